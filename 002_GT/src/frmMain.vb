' Generates random two-bar exercises of note letters, draws them on a five-line staff in pb, and
' walks a highlight through them one row at a time, playing each highlighted note's sound when
' chkAudio is checked. Everything runs through the shared Nts table, where iCurrent marks the last
' filled row and iProgress the highlighted one. nextBar or aMinorPentatonic fills Nts and queues a
' repaint. pb_Paint then draws every row and copies the highlighted letter into strProgress, which
' is what Button1, timerGT and timerProgress test before moving iProgress on. Moving past the last
' row calls nextBar again, which also restarts the external gt.exe process; closing the form stops
' it.
Imports System.Media ' Get .NET access to sound player
Imports System.Runtime.InteropServices
Imports System.IO

Public Class frmMain

    ''' <summary>
    ''' Note table of 21 rows by 4 columns: column 0 holds the letter E to D, or "" for a row that
    ''' only takes up space; column 1 holds the band "0", "1" or "2" that picks the vertical
    ''' position; column 2 holds "#" or ""; column 3 holds the duration name that pb_Paint uses to
    ''' choose an image.
    ''' </summary>
    Dim Nts(20, 3) As String
    ''' <summary>
    ''' Index of the last filled row in Nts, or -1 when nothing is filled; pb_Paint draws rows 0 to
    ''' iCurrent.
    ''' </summary>
    Dim iCurrent As Short = -1
    ''' <summary>
    ''' Letter number (1 to 7) of the last note generated. It outlives each call, so a new bar never
    ''' opens on the letter that ended the previous one.
    ''' </summary>
    Dim iLast As Short = -1
    ''' <summary>
    ''' Letter of the previous note from nextNote, shown in lblPrev on the following call.
    ''' </summary>
    Dim strPrev As String
    ''' <summary>
    ''' Row being highlighted. It starts at 0 and wraps to 0 when it passes iCurrent.
    ''' </summary>
    Dim iProgress As Short
    ''' <summary>
    ''' Letter of the highlighted row, set only by pb_Paint; "" on a blank row or right after a
    ''' step, so the handlers use it to tell whether the highlight has reached a note yet.
    ''' </summary>
    Dim strProgress As String
    ''' <summary>
    ''' Number of the last sound chosen (for example "13"), or a file path after nextNote; Button2
    ''' looks up a resource named after it.
    ''' </summary>
    Dim strWave As String
    ''' <summary>
    ''' Stem-up and stem-down images for the row being painted, chosen from column 3 of Nts.
    ''' </summary>
    Dim imgNt, imgNtDown As Image
    ''' <summary>
    ''' The detector that nextBar started. Under Mono a process is named after the runtime that
    ''' runs it, so GetProcessesByName("GT") does not find gt.exe there.
    ''' </summary>
    Dim oDetector As Process

    ''' <summary>
    ''' Stops every process named GT, plus the detector that nextBar started, so none is left
    ''' running after the window closes.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim oProcess As Process
        For Each oProcess In Process.GetProcessesByName("GT")
            oProcess.Kill()
        Next oProcess
        If oDetector IsNot Nothing AndAlso Not oDetector.HasExited Then oDetector.Kill()

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nextBar()
    End Sub

    ''' <summary>
    ''' Refills Nts with two bars and starts a new detector. The outer loop runs once per bar, and
    ''' the inner loops add notes until the bar's length reaches exactly 1. Every note draws a
    ''' random letter and band until the pair is playable under the checkboxes, then writes one row
    ''' for the note and blank rows for the rest of its length.
    ''' </summary>
    Private Sub nextBar()

        Dim dblDuration, dblNtLength As Decimal
        Dim c, k As Short
        Dim bPlayable As Boolean

        Dim oProcess As Process
        For Each oProcess In Process.GetProcessesByName("GT")
            oProcess.Kill()
        Next oProcess
        If oDetector IsNot Nothing AndAlso Not oDetector.HasExited Then oDetector.Kill()

        ' Starts a fresh detector only after the kills above, so at most one instance from this
        ' form runs at a time.
        oDetector = Process.Start("gt.exe")

        ' With no string box checked, only open strings can be played, as in nextNote.
        If Not cb6.Checked And Not cb5.Checked And Not cb4.Checked And Not cb3.Checked _
                And Not cb2.Checked And Not cb1.Checked Then cbOpen.Checked = True

        ' Overwrites the table from row 0; rows past the new iCurrent keep old data, but pb_Paint
        ' never reaches them.
        iCurrent = -1
        Dim strLast As String = ""

        ' k starts at 0 as a local Short, so this loop builds exactly two bars.
        Do Until k = 2

            ' Clear everything

            dblDuration = 0

            ' Decimal arithmetic keeps sums such as 0.25 + 0.25 + 0.25 + 0.25 exact, so this
            ' equality test ends the bar instead of drifting past 1.
            Do Until dblDuration = 1

                ' get a length - make sure it will fit

                dblNtLength = 2

                ' dblNtLength starts at 2 so the body runs at least once; a length is drawn again
                ' while it would overflow the bar.
                Do Until dblDuration + dblNtLength <= 1

                    ' First of all pick a length

                    Randomize()
                    ' c is fixed at 1, so every note is a quarter (0.25). Each bar then takes four
                    ' notes of two rows each, 8 rows per bar and 16 in all (iCurrent = 15), within
                    ' the 21 rows of Nts.
                    c = 1
                    If c = 0 Then
                        dblNtLength = 0.125
                    ElseIf c = 1 Or c = 2 Then
                        dblNtLength = 0.25
                    ElseIf c = 3 Or c = 4 Then
                        dblNtLength = 0.5
                    ElseIf c = 5 Then
                        dblNtLength = 1
                    End If

                Loop

' Target of the GoTo below; a rejected pair draws both the band and the letter again.
restart:
                ' Next create a random letter but don't repeat last letter AND it MUST be playable

                bPlayable = False

                ' Int(3 * Rnd()) gives 0, 1 or 2 with roughly equal odds, stored as text to match
                ' column 1 of Nts.
                Dim strSt As String = CInt(Int(3 * Rnd())).ToString  ' String (0, 1 or 2)
                ' Letter number 1 to 7 for E F G A B C D, redrawn until it differs from iLast, so
                ' no two notes in a row share a letter.
                Dim j As Integer = Int(7 * Rnd() + 1)
                Do Until j <> iLast
                    j = Int(7 * Rnd() + 1)
                Loop

                If j = 1 Then
                    strLast = "E"
                ElseIf j = 2 Then
                    strLast = "F"
                ElseIf j = 3 Then
                    strLast = "G"
                ElseIf j = 4 Then
                    strLast = "A"
                ElseIf j = 5 Then
                    strLast = "B"
                ElseIf j = 6 Then
                    strLast = "C"
                ElseIf j = 7 Then
                    strLast = "D"
                End If

                ' Check nt = 6

                If Not cbOpen.Checked Then
                    ' A letter and band pair is kept if any checked string can reach it.
                    If cb6.Checked And strSt = "0" Then bPlayable = True

                    ' Check nt = 5

                    If cb5.Checked And strSt = "0" And InStr("A B C D", strLast) > 0 Then bPlayable = True
                    If cb5.Checked And strSt = "1" And InStr("E F G", strLast) > 0 Then bPlayable = True

                    ' Check nt = 4

                    If cb4.Checked And strSt = "0" And InStr("D", strLast) > 0 Then bPlayable = True
                    If cb4.Checked And strSt = "1" And InStr("E F G A B C", strLast) > 0 Then bPlayable = True

                    ' Check nt = 3

                    If cb3.Checked And strSt = "1" And InStr("G A B C D", strLast) > 0 Then bPlayable = True
                    If cb3.Checked And strSt = "2" And InStr("E F", strLast) > 0 Then bPlayable = True

                    ' Check nt = 2

                    If cb2.Checked And strSt = "1" And InStr("B C D", strLast) > 0 Then bPlayable = True
                    If cb2.Checked And strSt = "2" And InStr("E F G A", strLast) > 0 Then bPlayable = True

                    ' Check nt = 1

                    If cb1.Checked And strSt = "2" Then bPlayable = True
                Else    ' Only open strings
                    If strSt = "0" And InStr("E A D", strLast) > 0 Then
                        bPlayable = True
                    ElseIf strSt = "1" And InStr("G B", strLast) > 0 Then
                        bPlayable = True
                    ElseIf strSt = "2" And InStr("E", strLast) > 0 Then
                        bPlayable = True
                    End If
                End If

                ' Loops until some checked box accepts the pair; cbOpen was forced on above when
                ' no string box is checked, so at least one pair is always accepted.
                If Not bPlayable Then GoTo restart   ' Start over

                ' iLast is updated only for an accepted note, so rejected draws do not change the
                ' no-repeat rule.
                iLast = j

                If c = 0 Then  ' Just one QUAVER, but double up whole structure for accuracy

                    iCurrent += 1
                    Nts(iCurrent, 0) = strLast
                    Nts(iCurrent, 1) = strSt
                    Nts(iCurrent, 3) = "eighth"
                    dblDuration += dblNtLength

                ElseIf c = 1 Or c = 2 Then  ' Just one QUARTER

                    ' A quarter takes one note row plus one blank row. The blank row gives the
                    ' spacing on the staff and the extra step the highlight passes through.
                    iCurrent += 1
                    Nts(iCurrent, 0) = strLast
                    Nts(iCurrent, 1) = strSt
                    Nts(iCurrent, 3) = "quarter"
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    ' The integer 0 is stored as the string "0"; the row's letter is "", so
                    ' pb_Paint and playWave skip it.
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    dblDuration += dblNtLength

                ElseIf c = 3 Or c = 4 Then  ' HALF
                    iCurrent += 1
                    Nts(iCurrent, 0) = strLast
                    Nts(iCurrent, 1) = strSt
                    Nts(iCurrent, 3) = "half"
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    dblDuration += dblNtLength

                ElseIf c = 5 Then  ' WHOLE
                    iCurrent += 1
                    Nts(iCurrent, 0) = strLast
                    Nts(iCurrent, 1) = strSt
                    Nts(iCurrent, 3) = "whole"
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    iCurrent += 1
                    Nts(iCurrent, 0) = ""
                    Nts(iCurrent, 1) = 0
                    Nts(iCurrent, 3) = ""
                    dblDuration += dblNtLength

                End If

            Loop
            k += 1

        Loop

        ' Only queues a repaint; pb_Paint runs later and sets strProgress for the current
        ' iProgress.
        pb.Invalidate()

    End Sub

    ''' <summary>
    ''' Redraws the staff and every row of Nts, and sets strProgress for the highlighted row as a
    ''' side effect. Row i sits at x = (i + 1) * 27. Its y comes from the letter and band: each step
    ''' up the alphabet within a band is 5 pixels higher, and each band is 35 pixels above the one
    ''' below.
    ''' </summary>
    Private Sub pb_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pb.Paint

        Dim gBMP As Graphics = e.Graphics

        gBMP.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Two-pixel bar line at x 249 to 250, between the first 8 rows and the rest.
        gBMP.DrawLine(Pens.Black, 249, 50, 249, 90)
        gBMP.DrawLine(Pens.Black, 250, 50, 250, 90)
        gBMP.DrawLine(Pens.Black, 0, 50, 500, 50)
        gBMP.DrawLine(Pens.Black, 0, 60, 500, 60)
        gBMP.DrawLine(Pens.Black, 0, 70, 500, 70)
        gBMP.DrawLine(Pens.Black, 0, 80, 500, 80)
        gBMP.DrawLine(Pens.Black, 0, 90, 500, 90)

        Dim i, x As Short
        Dim myFont As New Font("Arial", 17, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Pixel)

        Dim k As Short
        Dim xoff, y, xPicoff As Short

        For i = 0 To iCurrent

            ' Draw letters

            If Nts(i, 3) = "whole" Then
                ' Stem-up images are drawn 26 pixels above the note's base y; the whole-note image
                ' has no stem, so it gets no shift.
                k = 0
            Else
                k = 26
            End If
            If Nts(i, 3) = "eighth" Then
                imgNt = My.Resources.eighth
                imgNtDown = My.Resources.eighthb
                xPicoff = 9
                xoff = 0
            ElseIf Nts(i, 3) = "quarter" Then
                imgNt = My.Resources.quarter
                imgNtDown = My.Resources.quarterb
                xPicoff = 0
                xoff = 0
            ElseIf Nts(i, 3) = "half" Then
                imgNt = My.Resources.half
                imgNtDown = My.Resources.halfb
                xPicoff = 0
                xoff = 0
            ElseIf Nts(i, 3) = "whole" Then
                imgNt = My.Resources.whole
                imgNtDown = My.Resources.whole
                xPicoff = 2
                xoff = 2
            End If

            ' Rows 8 and up are pushed 35 pixels right to clear the bar line: row 7 lands at 216
            ' and row 8 at 9 * 27 + 35 = 278.
            If i < 8 Then x = (i + 1) * 27 Else x = (i + 1) * 27 + 35

            ' Paint sets strProgress for the row at iProgress and plays its sound once: a
            ' repaint on the same row, such as on uncovering the window, finds it already set.
            If i = iProgress Then
                ' Button1, timerGT and timerProgress clear strProgress before a step, and a blank
                ' row lies between notes, so bNew is true whenever the highlight arrives on a
                ' note, even one that repeats the previous letter.
                Dim bNew As Boolean = strProgress <> Nts(i, 0)
                strProgress = Nts(i, 0)
                gBMP.DrawRectangle(Pens.BlueViolet, x - 2, 0, 16, 141)
                If bNew Then Call playWave()
            End If

            ' Blank rows draw nothing, but they still take up their x slot.
            If Not Nts(i, 0) = "" Then
                If Nts(i, 1) = "0" Then
                    If Nts(i, 0) = "E" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        gBMP.DrawLine(Pens.Black, x - 3, 110, x + 15, 110)
                        gBMP.DrawLine(Pens.Black, x - 3, 120, x + 15, 120)
                        ' Example: band 0 E is the lowest note, three ledger lines below the
                        ' staff, with its image at 121 - 26 = 95.
                        y = 121 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "F" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        gBMP.DrawLine(Pens.Black, x - 3, 110, x + 15, 110)
                        gBMP.DrawLine(Pens.Black, x - 3, 120, x + 15, 120)
                        y = 116 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "G" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        gBMP.DrawLine(Pens.Black, x - 3, 110, x + 15, 110)
                        y = 111 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "A" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        gBMP.DrawLine(Pens.Black, x - 3, 110, x + 15, 110)
                        y = 106 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "B" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        y = 101 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "C" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 100, x + 15, 100)
                        y = 96 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "D" Then
                        y = 91 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    End If

                ElseIf Nts(i, 1) = "1" Then
                    If Nts(i, 0) = "E" Then
                        y = 86 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "F" Then
                        y = 81 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "G" Then
                        y = 76 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "A" Then
                        y = 71 - k
                        gBMP.DrawImage(imgNt, x - xoff, y)
                    ElseIf Nts(i, 0) = "B" Then
                        ' From band 1 B upward, notes use stem-down images at a fixed y, so k
                        ' plays no part and xPicoff lines the image up instead.
                        y = 66
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "C" Then
                        y = 61
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "D" Then
                        y = 56
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    End If
                ElseIf Nts(i, 1) = "2" Then
                    If Nts(i, 0) = "E" Then
                        y = 51
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "F" Then
                        y = 46
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "G" Then
                        y = 41
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "A" Then
                        y = 36
                        ' Band 2 A and above need ledger lines over the staff, at y 40 and then
                        ' 30.
                        gBMP.DrawLine(Pens.Black, x - 3, 40, x + 15, 40)
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "B" Then
                        y = 31
                        gBMP.DrawLine(Pens.Black, x - 3, 40, x + 15, 40)
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "C" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 40, x + 15, 40)
                        gBMP.DrawLine(Pens.Black, x - 3, 30, x + 15, 30)
                        y = 26
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    ElseIf Nts(i, 0) = "D" Then
                        gBMP.DrawLine(Pens.Black, x - 3, 40, x + 15, 40)
                        gBMP.DrawLine(Pens.Black, x - 3, 30, x + 15, 30)
                        y = 21
                        gBMP.DrawImage(imgNtDown, x - xPicoff, y)
                    End If
                End If

                ' Draws column 2, the "#" or "", to the left of the note head; y is the value just
                ' set for this row.
                gBMP.DrawString(Nts(i, 2), myFont, Brushes.Black, x - 14, y - 4)

            End If

        Next i
        ' The font is created on every paint, so it is disposed here each time.
        myFont.Dispose()

    End Sub

    ''' <summary>
    ''' Moves the highlight on by one row; passing the last row wraps to 0 and builds a new
    ''' exercise.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' On click progress to next TIME and compare any output from GT if necessary

        strProgress = ""
        iProgress += 1
        If iProgress > iCurrent Then
            iProgress = 0
            nextBar()
        End If
        ' The repaint has not run yet when the test below is made, so strProgress is still the ""
        ' set above and the timer is switched on; timerProgress then finishes the step once the
        ' paint has set strProgress.
        pb.Invalidate()

        If strProgress <> "" Then
            timerProgress.Enabled = False
        Else
            timerProgress.Enabled = True
        End If

    End Sub

    Private Sub timerGT_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerGT.Tick

        ' Reads the value stored under the "GT" application, "Note" section and "Note" key through
        ' the VB settings store, with "" when it is absent.
        Dim strNote As String = GetSetting("GT", "Note", "Note", "")
        lblNote.Text = strNote
        ' A match moves on just as Button1 does. An absent value ("") also matches a blank row, so
        ' blank rows pass through here too.
        If strProgress = strNote Then
            strProgress = ""
            iProgress += 1
            If iProgress > iCurrent Then
                iProgress = 0
                nextBar()
            End If
            pb.Invalidate()

            If strProgress <> "" Then
                timerProgress.Enabled = False
            Else
                timerProgress.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills one quarter-note row per call at the next index, wrapping after row 7. It uses the
    ''' same playability rules as nextBar, can add a sharp, and sets strWave to a file path for that
    ''' note.
    ''' </summary>
    Sub nextNote()

        ' If new level ignore all checkboxes if necessary
        If Not cb6.Checked And Not cb5.Checked And Not cb4.Checked And Not cb3.Checked _
                And Not cb2.Checked And Not cb1.Checked Then
            ' No string box checked forces open strings; open strings checked clears every string
            ' box, so the two modes never hold together after this.
            cbOpen.Checked = True
        ElseIf cbOpen.Checked Then
            cb1.Checked = False
            cb2.Checked = False
            cb3.Checked = False
            cb4.Checked = False
            cb5.Checked = False
            cb6.Checked = False
        End If

        ' Rotate the string and only here may it be "open string only"

        iCurrent += 1
        Dim bPlayable As Boolean

        ' Wrapping to row 0 also stops every GT process.
        If iCurrent > 7 Then
            iCurrent = 0
            Dim oProcess As Process
            For Each oProcess In Process.GetProcessesByName("GT")
                oProcess.Kill()
            Next oProcess
        End If
        ' Try dice

restart:
        Randomize()
        Dim j As Integer = Int(7 * Rnd() + 1)
        Do Until j <> iLast
            j = Int(7 * Rnd() + 1)
        Loop
        Dim strNt As String = CInt(Int(3 * Rnd())).ToString  ' String (0, 1 or 2)

        If j = 1 Then
            Nts(iCurrent, 0) = "E"
        ElseIf j = 2 Then
            Nts(iCurrent, 0) = "F"
        ElseIf j = 3 Then
            Nts(iCurrent, 0) = "G"
        ElseIf j = 4 Then
            Nts(iCurrent, 0) = "A"
        ElseIf j = 5 Then
            Nts(iCurrent, 0) = "B"
        ElseIf j = 6 Then
            Nts(iCurrent, 0) = "C"
        ElseIf j = 7 Then
            Nts(iCurrent, 0) = "D"
        End If
        Nts(iCurrent, 1) = strNt

        ' Check nt = 6

        If Not cbOpen.Checked Then
            If cb6.Checked And strNt = "0" Then bPlayable = True

            ' Check nt = 5

            If cb5.Checked And strNt = "0" And InStr("A B C D", Nts(iCurrent, 0)) > 0 Then bPlayable = True
            If cb5.Checked And strNt = "1" And InStr("E F G", Nts(iCurrent, 0)) > 0 Then bPlayable = True

            ' Check nt = 4

            If cb4.Checked And strNt = "0" And InStr("D", Nts(iCurrent, 0)) > 0 Then bPlayable = True
            If cb4.Checked And strNt = "1" And InStr("E F G A B C", Nts(iCurrent, 0)) > 0 Then bPlayable = True

            ' Check nt = 3

            If cb3.Checked And strNt = "1" And InStr("G A B C D", Nts(iCurrent, 0)) > 0 Then bPlayable = True
            If cb3.Checked And strNt = "2" And InStr("E F", Nts(iCurrent, 0)) > 0 Then bPlayable = True

            ' Check nt = 2

            If cb2.Checked And strNt = "1" And InStr("B C D", Nts(iCurrent, 0)) > 0 Then bPlayable = True
            If cb2.Checked And strNt = "2" And InStr("E F G A", Nts(iCurrent, 0)) > 0 Then bPlayable = True

            ' Check nt = 1

            If cb1.Checked And strNt = "2" Then bPlayable = True
        Else    ' Only open strings
            If strNt = "0" And InStr("E A D", Nts(iCurrent, 0)) > 0 Then
                bPlayable = True
            ElseIf strNt = "1" And InStr("G B", Nts(iCurrent, 0)) > 0 Then
                bPlayable = True
            ElseIf strNt = "2" And InStr("E", Nts(iCurrent, 0)) > 0 Then
                bPlayable = True
            End If
        End If

        If Not bPlayable Then GoTo restart

        lblPrev.Text = strPrev
        iLast = j

        Nts(iCurrent, 2) = ""
        If cbSharps.Checked Then
            ' Check if B or E
            If Not Nts(iCurrent, 0) = "B" And Not Nts(iCurrent, 0) = "E" Then
                ' Int(5 * Rnd()) is 0 to 4, so a letter other than B or E becomes sharp about one
                ' time in five.
                If CInt(Int(5 * Rnd())).ToString = 3 Then Nts(iCurrent, 2) = "#"
            End If
        End If
        Nts(iCurrent, 3) = "quarter"

        ' Sound numbers leave a gap where a sharp can fall: F is 2 and G is 4, so F# becomes 3
        ' through the +1 below. E to F and B to C have no gap, which matches the rule that B and E
        ' never get a sharp. Each band is 12 above the one before (E is 1, 13, 25).
        If Not Nts(iCurrent, 0) = "" Then

            ' Get strWave for sound

            If Nts(iCurrent, 1) = "0" Then
                If Nts(iCurrent, 0) = "E" Then
                    strWave = "1"
                ElseIf Nts(iCurrent, 0) = "F" Then
                    strWave = "2"
                ElseIf Nts(iCurrent, 0) = "G" Then
                    strWave = "4"
                ElseIf Nts(iCurrent, 0) = "A" Then
                    strWave = "6"
                ElseIf Nts(iCurrent, 0) = "B" Then
                    strWave = "8"
                ElseIf Nts(iCurrent, 0) = "C" Then
                    strWave = "9"
                ElseIf Nts(iCurrent, 0) = "D" Then
                    strWave = "11"
                End If

            ElseIf Nts(iCurrent, 1) = "1" Then
                If Nts(iCurrent, 0) = "E" Then
                    strWave = "13"
                ElseIf Nts(iCurrent, 0) = "F" Then
                    strWave = "14"
                ElseIf Nts(iCurrent, 0) = "G" Then
                    strWave = "16"
                ElseIf Nts(iCurrent, 0) = "A" Then
                    strWave = "18"
                ElseIf Nts(iCurrent, 0) = "B" Then
                    strWave = "20"
                ElseIf Nts(iCurrent, 0) = "C" Then
                    strWave = "21"
                ElseIf Nts(iCurrent, 0) = "D" Then
                    strWave = "23"
                End If

            ElseIf Nts(iCurrent, 1) = "2" Then
                If Nts(iCurrent, 0) = "E" Then
                    strWave = "25"
                ElseIf Nts(iCurrent, 0) = "F" Then
                    strWave = "26"
                ElseIf Nts(iCurrent, 0) = "G" Then
                    strWave = "28"
                ElseIf Nts(iCurrent, 0) = "A" Then
                    strWave = "30"
                ElseIf Nts(iCurrent, 0) = "B" Then
                    strWave = "32"
                ElseIf Nts(iCurrent, 0) = "C" Then
                    strWave = "33"
                ElseIf Nts(iCurrent, 0) = "D" Then
                    strWave = "35"
                End If

            End If
        End If

        ' Example: band 1 G is "16", and G# becomes "17".
        If Nts(iCurrent, 2) = "#" Then strWave = (CInt(strWave) + 1).ToString ' Sharp goes up 1 note

        ' Applied after the sharp step, so the path holds the adjusted number.
        strWave = "c:\notes\" & strWave & ".wav"
        Try
            If Not strWave = "" Then

            End If

        Catch ex As System.Exception
            Debugger.Break()
        End Try

        ' Saved after lblPrev is shown, so the label shows the note before this one.
        strPrev = Nts(iCurrent, 0).ToString
        pb.Invalidate()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Looks up a resource named "_" plus strWave; after playWave, strWave holds a bare number
        ' such as "13", giving "_13".
        If Not strWave = "" Then My.Computer.Audio.Play(My.Resources.ResourceManager.GetStream("_" & strWave), AudioPlayMode.Background)

    End Sub

    Private Sub lblNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblNote.Click

    End Sub

    ''' <summary>
    ''' Builds a new random exercise straight away without moving iProgress.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        nextBar()
    End Sub

    ''' <summary>
    ''' Fills Nts with a fixed six-note exercise instead of a random one: each note is a quarter
    ''' followed by a blank row, so 12 rows in all (iCurrent = 11).
    ''' </summary>
    Private Sub aMinorPentatonic()

        iCurrent = -1

        Dim i As Short
        Dim strLast As String = ""
        Dim strSt As String = "0"

        ' A Minor Pentatonic scale: (A C D E G A)

        For i = 0 To 5

            If i = 0 Then
                strLast = "A"
            ElseIf i = 1 Then
                strLast = "C"
            ElseIf i = 2 Then
                strLast = "D"
            ElseIf i = 3 Then
                strLast = "E"
                ' strSt is not reset per pass, so it stays "1" for E, G and the final A, while A,
                ' C and D keep "0".
                strSt = "1"
            ElseIf i = 4 Then
                strLast = "G"
                strSt = "1"
            ElseIf i = 5 Then
                strLast = "A"
                strSt = "1"
            End If

            ' Just one QUARTER
            iCurrent += 1
            Nts(iCurrent, 0) = strLast
            Nts(iCurrent, 1) = strSt
            Nts(iCurrent, 3) = "quarter"
            iCurrent += 1
            Nts(iCurrent, 0) = ""
            Nts(iCurrent, 1) = 0
            Nts(iCurrent, 3) = ""

        Next i

        pb.Invalidate()

    End Sub

    ''' <summary>
    ''' Finishes a step started by Button1 or timerGT. Once the repaint has landed on a note
    ''' (strProgress set) the timer stops; otherwise it moves one more row, which passes over blank
    ''' rows at the timer's interval.
    ''' </summary>
    Private Sub timerProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerProgress.Tick

        ' On enter Progress is already displayed

        If strProgress <> "" Then
            timerProgress.Enabled = False
            Exit Sub
        End If

        ' Same advance and wrap as Button1, so a bar with a blank row after each note still
        ' reaches every note.
        iProgress += 1
        If iProgress > iCurrent Then
            iProgress = 0
            nextBar()
        End If
        pb.Invalidate()

        If strProgress <> "" Then timerProgress.Enabled = False

    End Sub

    ''' <summary>
    ''' Plays the built-in sound for the highlighted row's band and letter and records its number in
    ''' strWave. Only pb_Paint calls it, and only when strProgress has just changed, so one arrival
    ''' plays one sound.
    ''' </summary>
    Public Sub playWave()

        'Play wav file each time
        If Not chkAudio.Checked Then Exit Sub

        If Not strProgress = "" Then

            ' Band and letter choose the same numbers as nextNote, but here they are played from
            ' the _N resources and not from files.
            If Nts(iProgress, 1) = "0" Then
                If strProgress = "E" Then
                    strWave = "1"
                    My.Computer.Audio.Play(My.Resources._1, AudioPlayMode.Background)
                ElseIf strProgress = "F" Then
                    strWave = "2"
                    My.Computer.Audio.Play(My.Resources._2, AudioPlayMode.Background)
                ElseIf strProgress = "G" Then
                    strWave = "4"
                    My.Computer.Audio.Play(My.Resources._4, AudioPlayMode.Background)
                ElseIf strProgress = "A" Then
                    strWave = "6"
                    My.Computer.Audio.Play(My.Resources._6, AudioPlayMode.Background)
                ElseIf strProgress = "B" Then
                    strWave = "8"
                    My.Computer.Audio.Play(My.Resources._8, AudioPlayMode.Background)
                ElseIf strProgress = "C" Then
                    strWave = "9"
                    My.Computer.Audio.Play(My.Resources._9, AudioPlayMode.Background)
                ElseIf strProgress = "D" Then
                    strWave = "11"
                    My.Computer.Audio.Play(My.Resources._11, AudioPlayMode.Background)
                End If

            ElseIf Nts(iProgress, 1) = "1" Then
                If strProgress = "E" Then
                    strWave = "13"
                    My.Computer.Audio.Play(My.Resources._13, AudioPlayMode.Background)
                ElseIf strProgress = "F" Then
                    strWave = "14"
                    My.Computer.Audio.Play(My.Resources._14, AudioPlayMode.Background)
                ElseIf strProgress = "G" Then
                    strWave = "16"
                    My.Computer.Audio.Play(My.Resources._16, AudioPlayMode.Background)
                ElseIf strProgress = "A" Then
                    strWave = "18"
                    My.Computer.Audio.Play(My.Resources._18, AudioPlayMode.Background)
                ElseIf strProgress = "B" Then
                    strWave = "20"
                    My.Computer.Audio.Play(My.Resources._20, AudioPlayMode.Background)
                ElseIf strProgress = "C" Then
                    strWave = "21"
                    My.Computer.Audio.Play(My.Resources._21, AudioPlayMode.Background)
                ElseIf strProgress = "D" Then
                    strWave = "23"
                    My.Computer.Audio.Play(My.Resources._23, AudioPlayMode.Background)
                End If

            ElseIf Nts(iProgress, 1) = "2" Then
                If strProgress = "E" Then
                    strWave = "25"
                    My.Computer.Audio.Play(My.Resources._25, AudioPlayMode.Background)
                ElseIf strProgress = "F" Then
                    strWave = "26"
                    My.Computer.Audio.Play(My.Resources._26, AudioPlayMode.Background)
                ElseIf strProgress = "G" Then
                    strWave = "28"
                    My.Computer.Audio.Play(My.Resources._28, AudioPlayMode.Background)
                ElseIf strProgress = "A" Then
                    strWave = "30"
                    My.Computer.Audio.Play(My.Resources._30, AudioPlayMode.Background)
                ElseIf strProgress = "B" Then
                    strWave = "32"
                    My.Computer.Audio.Play(My.Resources._32, AudioPlayMode.Background)
                ElseIf strProgress = "C" Then
                    strWave = "33"
                    My.Computer.Audio.Play(My.Resources._33, AudioPlayMode.Background)
                ElseIf strProgress = "D" Then
                    strWave = "35"
                    My.Computer.Audio.Play(My.Resources._35, AudioPlayMode.Background)
                End If
            End If
        End If


        ' The sharp adjustment comes after the sound has played, so it changes only strWave, which
        ' Button2 then uses.
        If Nts(iProgress, 2) = "#" Then strWave = (CInt(strWave) + 1).ToString ' Sharp goes up 1 note

        Try
            If Not strWave = "" Then

            End If
        Catch ex As System.Exception
        End Try

    End Sub

End Class
