' Captures microphone audio through winmm wave-in as 8-bit mono PCM at 44100 samples per second,
' finds the strongest frequency in each buffer and draws a tuning meter for the nearest note. The
' constructor opens the device and queues two buffers. Each filled buffer reaches waveInProc,
' which copies it into bytes, hands it back to the device and calls StartFFT. StartFFT fills the
' 1-based Doubles array, RealFFT and ComplexFFT transform it in place, GraphFFT picks the peak
' bin, and findNote turns that into a note name, octave and offset drawn on frmForm. These
' routines pass data through shared fields rather than parameters, so each pass overwrites the
' previous one's values.
Option Explicit On
Imports System
Imports System.Drawing

Friend Class clsGuitarTuner
    ''' <summary>
    ''' Laid out field for field like the Win32 WAVEFORMATEX that waveInOpen reads by position, so
    ''' field order and widths must stay as they are.
    ''' </summary>
    Public Structure WAVEFORMATEX
        Dim wFormatTag As Short
        Dim nChannels As Short
        Dim nSamplesPerSec As Integer
        Dim nAvgBytesPerSec As Integer
        Dim nBlockAlign As Short
        Dim wBitsPerSample As Short
        Dim cbSize As Short
    End Structure
    ''' <summary>
    ''' Each pointer is held as a 32-bit Integer, giving eight 4-byte fields, so Len and
    ''' Marshal.SizeOf both give 32 as the uSize passed with a header.
    ''' </summary>
    Public Structure WAVEHDR
        Dim lpData As Integer
        Dim dwBufferLength As Integer
        Dim dwBytesRecorded As Integer
        Dim dwUser As Integer
        Dim dwFlags As Integer
        Dim dwLoops As Integer
        Dim reserved As Integer
        Dim lpNext As Integer
    End Structure
    Public Structure WAVEINCAPS
        Dim wMid As Short
        Dim wPid As Short
        Dim vDriverVersion As Integer
        ''' <summary>
        ''' Fixed at 32 characters inline so the marshaled size matches the uSize given to
        ''' waveInGetDevCaps.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32)> Dim szpName() As Char
        Dim dwFormats As Integer
        Dim wChannels As Short
        Dim wReserved1 As Short
    End Structure


    Const WAVE_FORMAT_PCM As Integer = 1
    Const WAVE_MAPPER As Integer = - 1
    Const CALLBACK_FUNCTION As Integer = &H30000
    Public Const WIM_DATA As Integer = &H3C0
    ''' <summary>
    ''' Each buffer holds 8192 one-byte samples, about 0.186 s of audio at 44100 samples per second;
    ''' this also sets the transform length.
    ''' </summary>
    Const BUFFER_SIZE As Integer = 8192
    ''' <summary>
    ''' Declared above the arrays it sizes. Field initializers run in order, so if this came later
    ''' it would still be 0 there, and waveHeader and bufferAddress would have no elements.
    ''' </summary>
    Private NUMBER_OF_BUFFERS As Integer = 2
    Const SAMPLES_PER_SEC As Integer = 44100
    ''' <summary>
    ''' The meter panel spans x 17..472 and y 20..180 on frmForm.
    ''' </summary>
    Const TUNER_X As Integer = 17
    Const TUNER_Y As Integer = 20
    Const TUNER_WIDTH As Integer = 455
    Const TUNER_HEIGHT As Integer = 160

    Dim bmp As Bitmap
    Dim gfx As Graphics

    Private waveHeader(NUMBER_OF_BUFFERS - 1) As WAVEHDR
    ''' <summary>
    ''' Pins waveHeader while the device holds the headers' addresses.
    ''' </summary>
    Private headerHandle As System.Runtime.InteropServices.GCHandle

    ''' <summary>
    ''' Filled by waveInOpen and used by every later wave-in call, including the re-queue in
    ''' waveInProc.
    ''' </summary>
    Private waveInHandle As Integer

    Private bytes(BUFFER_SIZE - 1) As Byte
    ''' <summary>
    ''' The transform routines use this array 1-based: samples sit in 1..8192 and index 0 is never
    ''' read.
    ''' </summary>
    Private Doubles(BUFFER_SIZE) As Double
    ''' <summary>
    ''' GlobalAlloc handles kept so that stopWaveIn can free them; the locked addresses go into
    ''' waveHeader(ind).lpData.
    ''' </summary>
    Private bufferAddress(NUMBER_OF_BUFFERS - 1) As Integer

    Private frmForm As Form = New Form
    ''' <summary>
    ''' Kept in a field so the delegate stays reachable for as long as the tuner, while winmm keeps
    ''' calling the pointer made from it.
    ''' </summary>
    Private pCallback As waveCallbackProc = New waveCallbackProc(AddressOf waveInProc)

    ''' <summary>
    ''' Per-bin real part, imaginary part and magnitude, filled 1-based by GraphFFT with their
    ''' maxima beside them; only 1..BUFFER_SIZE/2 is used.
    ''' </summary>
    Private yi(BUFFER_SIZE * 2) As Double
    Private yimax As Double
    Private yr(BUFFER_SIZE * 2) As Double
    Private yrmax As Double
    Private ymod(BUFFER_SIZE * 2) As Double
    Private ymodmax As Double

    Public Declare Function waveInOpen Lib "winmm.dll" (ByRef hWaveIn As Integer, ByVal uDeviceID As Integer, ByRef lpFormat As WAVEFORMATEX, ByVal dwCallback As waveCallbackProc, ByVal dwInstance As UInteger, ByVal dwFlags As Integer) As Integer
    Public Declare Function waveInStart Lib "winmm.dll" (ByVal hWaveIn As Integer) As Integer
    Public Declare Function waveInStop Lib "winmm.dll" (ByVal hWaveIn As Integer) As Integer
    Public Declare Function waveInClose Lib "winmm.dll" (ByVal hWaveIn As Integer) As Integer
    Public Declare Function waveInReset Lib "winmm.dll" (ByVal hWaveIn As Integer) As Integer
    Public Declare Function waveInAddBuffer Lib "winmm.dll" (ByVal hWaveIn As Integer, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As Integer
    Public Declare Function waveInGetNumDevs Lib "winmm.dll" () As Integer
    Public Declare Function waveInGetDevCaps Lib "winmm.dll" Alias "waveInGetDevCapsA" (ByVal uDeviceID As Integer, ByRef lpCaps As WAVEINCAPS, ByVal uSize As Integer) As Integer
    Public Declare Function waveInPrepareHeader Lib "winmm.dll" (ByVal hWaveIn As Integer, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As UInteger) As Integer
    Public Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Public Declare Function GlobalLock Lib "kernel32" (ByVal addr As Integer) As Integer
    Public Declare Function GlobalFree Lib "kernel32" (ByVal addr As Integer) As Integer
    Public Declare Function waveInGetErrorText Lib "winmm.dll" Alias "waveInGetErrorTextA" (ByVal err As Integer, ByVal lpText As String, ByVal uSize As Integer) As Integer
    Public Declare Function waveInUnprepareHeader Lib "winmm.dll" (ByVal hWaveIn As Integer, ByRef lpWaveInHdr As WAVEHDR, ByVal uSize As Integer) As Integer

    ''' <summary>
    ''' The signature winmm calls under CALLBACK_FUNCTION; dwParam1 is ByRef so the WAVEHDR it
    ''' points to is read as a structure.
    ''' </summary>
    Public Delegate Sub waveCallbackProc( _
        ByVal hwi As Integer, _
        ByVal uMsg As UInt32, _
        ByVal dwInstance As Integer, _
        ByRef dwParam1 As WAVEHDR, _
        ByVal dwparam2 As Integer)


    Public Sub New()
        MyBase.New()
        ' Opens, queues and starts capture at once, so buffers can start arriving before New
        ' returns.
        openWaveDevice(WAVE_MAPPER)

        frmForm.Hide()
    End Sub

    Private Sub openWaveDevice(ByVal deviceID As Integer)
        ' Sized from frmForm before the form is resized below; StartFFT replaces gfx with the
        ' form's own Graphics when the first buffer arrives.
        bmp = New Bitmap(frmForm.Width, frmForm.Height, frmForm.CreateGraphics)
        gfx = Graphics.FromImage(bmp)

        Dim result As UInt32
        Dim ind As Integer
        Dim wFormat As WAVEFORMATEX

        wFormat.wFormatTag = WAVE_FORMAT_PCM
        wFormat.nChannels = 1
        wFormat.nSamplesPerSec = SAMPLES_PER_SEC
        wFormat.wBitsPerSample = 8
        ' 1 channel × 8 bits / 8 = 1 byte per frame, so nAvgBytesPerSec comes to 44100 and each
        ' buffer byte is one sample.
        wFormat.nBlockAlign = wFormat.nChannels * wFormat.wBitsPerSample / 8
        wFormat.nAvgBytesPerSec = wFormat.nSamplesPerSec * wFormat.nBlockAlign
        wFormat.cbSize = 0

        ' Opens the default mapper device and routes buffer events to pCallback; the dwInstance of
        ' 0 is never read by waveInProc.
        result = waveInOpen(waveInHandle, WAVE_MAPPER, wFormat, pCallback, 0, CALLBACK_FUNCTION)
        Call handlePotentialError(CInt(result))


        For ind = 0 To NUMBER_OF_BUFFERS - 1
            ' One block of BUFFER_SIZE bytes per buffer; GlobalLock gives the address the device
            ' writes samples into.
            bufferAddress(ind) = GlobalAlloc(&H40, BUFFER_SIZE)
            waveHeader(ind).lpData = GlobalLock(bufferAddress(ind))
            waveHeader(ind).dwBufferLength = BUFFER_SIZE
            waveHeader(ind).dwFlags = 0
            waveHeader(ind).dwLoops = 0
        Next

        ' Pinned before any header is prepared, because the device keeps pointing at these WAVEHDR
        ' elements until stopWaveIn unprepares them.
        headerHandle = System.Runtime.InteropServices.GCHandle.Alloc(waveHeader, System.Runtime.InteropServices.GCHandleType.Pinned)
        For ind = 0 To NUMBER_OF_BUFFERS - 1
            ' Each header is prepared before waveInAddBuffer queues it; both are queued so that
            ' one can fill while the other is being processed.
            result = waveInPrepareHeader(waveInHandle, waveHeader(ind), Len(waveHeader(ind)))
            Call handlePotentialError(CInt(result))
            result = waveInAddBuffer(waveInHandle, waveHeader(ind), Len(waveHeader(ind)))
            Call handlePotentialError(CInt(result))
        Next

        ' The form becomes 17·2 + 455 = 489 wide and 20 + 160 + 20 = 200 high, leaving a margin
        ' around the panel that findNote draws.
        frmForm.Width = (TUNER_X * 2) + TUNER_WIDTH
        frmForm.Height = TUNER_Y + TUNER_HEIGHT + 20

        ' Started last, once both buffers are queued.
        result = waveInStart(waveInHandle)
        Call handlePotentialError(CInt(result))
    End Sub

    Private Sub stopWaveIn()
        Dim result As Integer
        Dim ind As Integer

        ' Reset hands back any queued buffers, so no header is still with the device when it is
        ' unprepared below.
        result = waveInReset(waveInHandle)
        Call handlePotentialError(result)
        result = waveInStop(waveInHandle)
        Call handlePotentialError(result)

        For ind = 0 To NUMBER_OF_BUFFERS - 1
            result = waveInUnprepareHeader(waveInHandle, waveHeader(ind), Len(waveHeader(ind)))
            Call handlePotentialError(result)
            ' Freed only after its header is unprepared, so no prepared header points at released
            ' memory.
            GlobalFree(bufferAddress(ind))
        Next ind
        ' Unpinned only once every header has been unprepared.
        headerHandle.Free()

        waveInClose(waveInHandle)
    End Sub

    Private Sub handlePotentialError(ByVal result As Integer)
        Dim errorText As String
        Dim response As MsgBoxResult

        ' Any non-zero result counts as an error; 0 returns silently.
        If result Then
            ' A 256-character buffer for the ANSI message; null characters and padding are
            ' stripped before it is shown.
            errorText = Space(256)
            waveInGetErrorText(result, errorText, Len(errorText))
            errorText = Trim(Replace(errorText, vbNullChar, ""))
            MsgBox(errorText, MsgBoxStyle.Exclamation, "Error")
            ' End stops the process at once, without closing forms.
            response = MsgBox("Quit?", MsgBoxStyle.YesNo)
            ' On No, control returns to the caller, which carries on after the failed call.
            If response = MsgBoxResult.Yes Then
                End
            End If
        End If
    End Sub

    Public Sub waveInProc( _
        ByVal hwi As Integer, _
        ByVal uMsg As UInt32, _
        ByVal dwInstance As Integer, _
        ByRef dwParam1 As WAVEHDR, _
        ByVal dwparam2 As Integer)
        Dim result As Integer


        ' Other messages reaching the callback are ignored.
        If uMsg = WIM_DATA Then
            ' Copies the full BUFFER_SIZE bytes of the header's data into bytes, the array
            ' StartFFT reads.
            System.Runtime.InteropServices.Marshal.Copy _
            (dwParam1.lpData, bytes, 0, BUFFER_SIZE)

            ' Handed back before the transform so the two buffers keep cycling; a buffer that is
            ' not re-queued is never filled again, and capture halts once both have been returned.
            result = waveInAddBuffer(waveInHandle, dwParam1, System.Runtime.InteropServices.Marshal.SizeOf(dwParam1))
            Call handlePotentialError(result)

            Call StartFFT()

        End If
    End Sub

    Public Sub listWaveDevices()
        Dim ind, numDevices As ULong
        Dim caps As WAVEINCAPS

        ReDim caps.szpName(32)
        numDevices = waveInGetNumDevs()

        For ind = 0 To numDevices
            ' A message box with the device name is shown only for indices where waveInGetDevCaps
            ' returns 0.
            If (waveInGetDevCaps(CInt(ind), caps, System.Runtime.InteropServices.Marshal.SizeOf(caps)) = _
                0) Then
                MsgBox(caps.szpName, MsgBoxStyle.OkOnly, Nothing)
            End If
        Next
    End Sub

    Private Sub StartFFT()
        Dim ind As Integer
        ' Each buffer disposes the previous Graphics and draws straight onto frmForm.
        gfx.Dispose()
        gfx = frmForm.CreateGraphics
        For ind = 1 To BUFFER_SIZE
            ' 8-bit PCM is unsigned with silence at 128, so subtracting 128 centres each sample: 0
            ' → -128, 128 → 0, 255 → 127. Each sample lands one index above its byte.
            Doubles(ind) = bytes(ind - 1) - 128

        Next ind

        Dim lngN As Long

        ' The 8192 real samples are handled as 4096 complex points.
        lngN = BUFFER_SIZE \ 2
        Call RealFFT(lngN, 1)

        Call GraphFFT(lngN)

    End Sub

    ''' <summary>
    ''' Adds adjust to each of R, G and B, clamped to 0..255, so (200,200,200) with +70 gives
    ''' (255,255,255); the alpha of cColor is dropped and the result is opaque.
    ''' </summary>
    Public Function adjustColor(ByVal cColor As Color, ByVal adjust As Integer) As Color

        Dim r, g, b As Integer

        r = Math.Min(Math.Max(cColor.R + adjust, 0), &HFF)
        g = Math.Min(Math.Max(cColor.G + adjust, 0), &HFF)
        b = Math.Min(Math.Max(cColor.B + adjust, 0), &HFF)

        Return (Color.FromArgb(r, g, b))

    End Function

    ''' <summary>
    ''' With Isign 1, turns 2·N real values in Doubles(1..2N) into their positive-frequency spectrum
    ''' in place. ComplexFFT treats them as N complex pairs, then the loop separates the two
    ''' interleaved halves. Pair k then holds bin k, except that the first pair holds two real
    ''' terms. Any other Isign runs these steps in reverse order.
    ''' </summary>
    Public Sub RealFFT(ByVal N As Long, ByVal Isign As Integer)

        Dim C1 As Double
        Dim C2 As Double
        Dim STemp As Double
        Dim LTemp As Double
        Dim h1r As Double
        Dim h1i As Double
        Dim h2r As Double
        Dim h2i As Double
        Dim wrs As Single
        Dim wis As Single
        Dim theta As Double
        Dim wr As Double
        Dim wi As Double
        Dim wtemp As Double
        Dim j As Long
        Dim ind1 As Long
        Dim ind2 As Long
        Dim ind3 As Long
        Dim ind4 As Long
        Dim NP2 As Long

        ' θ = π/N, so for N = 4096 each loop pass turns the twiddle by π/4096.
        NP2 = 2 * N
        theta = Math.PI / N
        C1 = 0.5

        If Isign = 1 Then
            C2 = -0.5
            Call ComplexFFT(N, 1)
        Else
            C2 = 0.5
            theta = -theta
        End If

        ' LTemp is cos θ − 1 and STemp is sin θ, so each pass multiplies wr + i·wi by cos θ +
        ' i·sin θ without calling Sin or Cos again.
        LTemp = -2.0 * Math.Sin(0.5 * theta) ^ 2
        STemp = Math.Sin(theta)
        wr = 1.0 + LTemp
        wi = STemp

        ind4 = 2 * N + 3

        ' For N = 4096, j runs 2..2049. Pair j at 2j−1 and 2j is combined with its mirror at ind3
        ' = 2N + 3 − 2j, so j = 2 pairs 3,4 with 8191,8192, and at j = 2049 the middle pair is
        ' combined with itself.
        For j = 2 To N / 2 + 1
            ind1 = 2 * j - 1
            ind2 = ind1 + 1
            ind3 = NP2 + 3 - ind2
            ind4 = ind3 + 1
            ' The twiddles are rounded to Single for use, while the recurrence itself stays in
            ' Double.
            wrs = CSng(wr)
            wis = CSng(wi)
            h1r = C1 * (Doubles(ind1) + Doubles(ind3))
            h1i = C1 * (Doubles(ind2) - Doubles(ind4))
            h2r = -C2 * (Doubles(ind2) + Doubles(ind4))
            h2i = C2 * (Doubles(ind1) - Doubles(ind3))
            Doubles(ind1) = h1r + wrs * h2r - wis * h2i
            Doubles(ind2) = h1i + wrs * h2i + wis * h2r
            Doubles(ind3) = h1r - wrs * h2r + wis * h2i
            Doubles(ind4) = -h1i + wrs * h2i + wis * h2r
            wtemp = wr
            wr = wr * LTemp - wi * STemp + wr
            wi = wi * LTemp + wtemp * STemp + wi
        Next

        If Isign = 1 Then
            ' The first complex point's real and imaginary parts become their sum (the DC term)
            ' and their difference (the real term at the top frequency N), both packed into
            ' Doubles(1) and Doubles(2).
            h1r = Doubles(1)
            Doubles(1) = h1r + Doubles(2)
            Doubles(2) = h1r - Doubles(2)

        Else
            h1r = Doubles(1)
            Doubles(1) = C1 * (h1r + Doubles(2))
            Doubles(2) = C1 * (h1r - Doubles(2))

            ' No division by N is applied on this path.
            Call ComplexFFT(N, -1)

        End If

    End Sub

    ''' <summary>
    ''' In-place complex transform of numPoints values stored interleaved in Doubles(1..2·numPoints).
    ''' numPoints must be a power of two, and Isign sets the direction through the sign of Theta.
    ''' </summary>
    Public Sub ComplexFFT(ByVal numPoints As Long, ByVal Isign As Integer)

        Dim n As Long
        Dim mmax As Long
        Dim m As Long
        Dim i As Long
        Dim j As Long
        Dim Istep As Long
        Dim Theta As Double
        Dim Wtemp As Double
        Dim Wr As Double
        Dim Wi As Double
        Dim Wpr As Double
        Dim Wpi As Double
        Dim Tempr As Double
        Dim Tempi As Double

        ' n counts Doubles entries, two per complex point.
        n = 2 * numPoints
        j = 1

        ' Puts the pairs in bit-reversed index order. With 4 points, points 1 and 2 (positions 3
        ' and 5) swap while 0 and 3 stay; the j > i test makes each pair swap only once.
        For i = 1 To n Step 2
            If j > i Then
                Tempr = Doubles(j)
                Tempi = Doubles(j + 1)
                Doubles(j) = Doubles(i)
                Doubles(j + 1) = Doubles(i + 1)
                Doubles(i) = Tempr
                Doubles(i + 1) = Tempi

            End If
            m = n / 2
            Do While (m >= 2) And (j > m)
                j = j - m
                m = m / 2
            Loop
            j = j + m
        Next i

        mmax = 2

        ' Butterfly stages with mmax = 2, 4, 8, … until it reaches n. For n = 8192 that is 12
        ' stages, each merging transforms into ones twice as long.
        Do While n > mmax
            Istep = 2 * mmax
            Theta = 2 * Math.PI / (Isign * mmax)
            ' The same cos − 1 and sin recurrence as RealFFT, restarting from Wr = 1 and Wi = 0 in
            ' each stage.
            Wpr = -2.0 * Math.Sin(0.5 * Theta) ^ 2
            Wpi = Math.Sin(Theta)
            Wr = 1.0
            Wi = 0
            For m = 1 To mmax Step 2
                For i = m To n Step Istep
                    j = i + mmax
                    Tempr = CSng(Wr) * Doubles(j) - CSng(Wi) * Doubles(j + 1)
                    Tempi = CSng(Wr) * Doubles(j + 1) + CSng(Wi) * Doubles(j)
                    Doubles(j) = Doubles(i) - Tempr
                    Doubles(j + 1) = Doubles(i + 1) - Tempi
                    Doubles(i) = Doubles(i) + Tempr
                    Doubles(i + 1) = Doubles(i + 1) + Tempi

                Next i
                Wtemp = Wr
                Wr = Wr * Wpr - Wi * Wpi + Wr
                Wi = Wi * Wpr + Wtemp * Wpi + Wi
            Next m
            mmax = Istep
        Loop

    End Sub

    ''' <summary>
    ''' CurSamp is the number of bins, 4096 here; bin i sits at Doubles(2i+1) and Doubles(2i+2).
    ''' </summary>
    Public Sub GraphFFT(ByVal CurSamp As Long)

        Dim i As Long
        Dim f As Double
        Dim j As Single
        Dim yp As Double
        Dim ypmin As Double
        Dim ypi As Double
        Dim ypmax As Double
        Dim ypm As Double
        Dim yv As Single
        Dim ypmmin As Double


        yimax = 0
        yrmax = 0
        ymodmax = 0
        ' The bin-0 magnitude mixes the two packed real terms, but it still counts toward ymodmax.
        For i = 0 To CurSamp - 1
            yr(i + 1) = Doubles(i * 2 + 1)
            If Math.Abs(yr(i + 1)) > yrmax Then yrmax = Math.Abs(yr(i + 1))
            yi(i + 1) = Doubles(i * 2 + 2)
            If Math.Abs(yi(i + 1)) > yimax Then yimax = Math.Abs(yi(i + 1))
            ymod(i + 1) = (yr(i + 1) ^ 2 + yi(i + 1) ^ 2) ^ 0.5
            If ymod(i + 1) > ymodmax Then ymodmax = ymod(i + 1)
        Next

        Dim maxY As Double

        ' f = 2·4096/44100 ≈ 0.1858 bins per Hz, so i / f is the frequency of bin i in Hz; bin 82
        ' is about 441.4 Hz.
        f = 2 * CurSamp / SAMPLES_PER_SEC
        ypmax = gfx.VisibleClipBounds.Height * 2 / 3
        ypmin = gfx.VisibleClipBounds.Height / 8
        ypm = 1060 / Math.Log(456.14014405001126#)
        yp = 490.8
        ' Maps ymodmax onto the span from ypmax to ypmin. On silence every magnitude is 0, so ypi
        ' is infinite, each yv is NaN, no comparison passes and findNote is skipped.
        ypi = (ypmax - ypmin) / ymodmax
        maxY = 30000
        ypmmin = 0

        ' Starts at 1, leaving out the packed bin-0 pair. Because yv is smallest where the
        ' magnitude is largest, this keeps the first bin with the greatest magnitude and its j.
        For i = 1 To CurSamp - 1
            ' j is the natural log of the bin frequency over a fixed reference, scaled by ypm.
            j = Math.Log(i / (f * 0.964615822#)) * ypm
            yv = ypmax - (ymod(i + 1) * ypi)

            If yv < maxY Then
                maxY = yv
                ypmmin = j
            End If
        Next i
        ' 30000 marks that nothing was found; any finite yv is at most ypmax and passes.
        If maxY < 30000 Then
            Call findNote(ypmmin * 15)
        End If
    End Sub

    Public Sub findNote(ByVal X As Double)

        Dim note, numNote As Integer
        Dim B As Single
        Dim offset As Double
        Dim sign As Boolean
        Dim strNote As String = ""
        Dim more As Integer
        Dim rColor As Color
        Dim tColor As Color
        Dim brush As Brush
        Dim q As Integer
        Dim displayNote As String
        Dim xCenter, xRight, xLeft, xNote As Single
        Dim newX As Double
        Dim f As Font
        '-----------------------------------------------------------------------

        numNote = CInt((X - 15900) / 15)

        ' numNote counts tenths of a note step, so B has a resolution of 0.1. The rounding below
        ' is half-up: B = 2.5 gives 3, and B = -0.5 gives 0.
        B = numNote / 10
        If Math.Abs(B - Int(B)) < 0.001 Then
            sign = True
        Else
            sign = False
        End If

        more = 5

        note = CInt(Int(B))
        If B - note >= 0.5 Then
            note = note + 1
        End If

        newX = note * 10 * 15 + 15900

        ' a little vestige of an octave showing in the demoX program
        displayNote = CStr(note + 69)

        ' Folds note into 0..11 while counting octaves in more, which starts at 5: note 14 becomes
        ' 2 with more 6, and -13 becomes 11 with more 3.
        Do While note < 0
            note = note + 12
            more = more - 1
        Loop
        Do While note >= 12
            note = note - 12
            more = more + 1
        Loop

        ' Names start at A but octave numbers change at C, so A, A# and B belong to the octave
        ' below: note 0 gives A4 and note 3 gives C5.
        If note < 3 Then more = more - 1

        Select Case note

            Case 0
                strNote = "A"
            Case 12
                strNote = "A"
            Case 1
                strNote = "A#"
            Case 2
                strNote = "B"
            Case 3
                strNote = "C"
            Case 4
                strNote = "C#"
            Case 5
                strNote = "D"
            Case 6
                strNote = "D#"
            Case 7
                strNote = "E"
            Case 8
                strNote = "F"
            Case 9
                strNote = "F#"
            Case 10
                strNote = "G"
            Case 11
                strNote = "G#"

        End Select
        ' Stores the name in the per-user settings under GT/Note/Note, or clears it at octave 2
        ' and below; the needle and label below use the same cut-off.
        If more > 2 Then
            SaveSetting("GT", "Note", "Note", strNote)
        Else
            SaveSetting("GT", "Note", "Note", "")
        End If


        ' Int(B + 0.5) is B rounded as note was, so offset lies in -0.5..0.5 and is 0 on a note.
        offset = B - Int(B + 0.5)

        rColor = System.Drawing.SystemColors.ControlLight
        brush = New SolidBrush(rColor)
        gfx.FillRectangle(brush, New Rectangle(TUNER_X, TUNER_Y, TUNER_WIDTH, TUNER_HEIGHT))

        ' Light top and left edges with dark bottom and right edges give a raised frame.
        gfx.DrawLine(New Pen(adjustColor(rColor, 50), 2.0F), TUNER_X, TUNER_Y, TUNER_X + TUNER_WIDTH, TUNER_Y)
        gfx.DrawLine(New Pen(adjustColor(rColor, 50), 2.0F), TUNER_X, TUNER_Y, TUNER_X, TUNER_Y + TUNER_HEIGHT)
        gfx.DrawLine(New Pen(adjustColor(rColor, -30), 2.0F), TUNER_X, TUNER_Y + TUNER_HEIGHT, TUNER_X + TUNER_WIDTH, TUNER_Y + TUNER_HEIGHT)
        gfx.DrawLine(New Pen(adjustColor(rColor, -30), 2.0F), TUNER_X + TUNER_WIDTH, TUNER_Y, TUNER_X + TUNER_WIDTH, TUNER_Y + TUNER_HEIGHT)

        ' simple sliding utility:
        ' Upper Rectangle:
        rColor = Color.FromArgb(&H4D, &H73, &H4D)  ' holly green
        rColor = adjustColor(System.Drawing.SystemColors.Highlight, 70)  ' blueish
        brush = New SolidBrush(rColor)
        ' An inner strip from x 37 to 412 and y 35 to 85; its dark top-left and light bottom-right
        ' edges make it look sunken inside the raised panel.
        gfx.FillRectangle(brush, New Rectangle(37, 35, TUNER_WIDTH - 80, 50))

        gfx.DrawLine(New Pen(adjustColor(rColor, -30), 1.0F), 37, 35, TUNER_WIDTH - 43, 35)
        gfx.DrawLine(New Pen(adjustColor(rColor, -30), 1.0F), 37, 35, 37, 85)
        gfx.DrawLine(New Pen(adjustColor(rColor, 50), 1.0F), 37, 85, TUNER_WIDTH - 43, 85)
        gfx.DrawLine(New Pen(adjustColor(rColor, 50), 1.0F), TUNER_WIDTH - 43, 35, TUNER_WIDTH - 43, 85)

        ' vertical tickers:
        xCenter = 224.5
        ' An offset of −0.5 puts the needle at 224.5 − 177.5 = 47 (xLeft), and +0.5 puts it at 402
        ' (xRight). Since B moves in tenths, the needle moves in steps of 35.5 pixels.
        xNote = xCenter + (offset * 355)
        xRight = 402.0
        xLeft = 47.0
        tColor = adjustColor(System.Drawing.SystemColors.Highlight, 30)  ' blueish

        gfx.DrawLine(New Pen(tColor), xLeft, 60, xLeft, 80)
        gfx.DrawLine(New Pen(tColor), xRight, 60, xRight, 80)
        gfx.DrawLine(New Pen(tColor), xCenter, 60, xCenter, 80)


        Dim z As Single
        z = 8.875
        ' 41 ticks 8.875 pixels apart span 47 to 47 + 40·8.875 = 402, so each tick is 1/40 of a
        ' note step.
        For q = 0 To 40
            gfx.DrawLine(New Pen(tColor), 47 + (q * z), 70, 47 + (q * z), 80)

        Next q

        If more > 2 Then
            gfx.DrawLine(System.Drawing.Pens.Red, xNote, 60, xNote, 80)

            'showing octave
            f = New System.Drawing.Font(Me.frmForm.Font.FontFamily, 8 * 1.75F, FontStyle.Regular, GraphicsUnit.Pixel)
            tColor = adjustColor(System.Drawing.SystemColors.Highlight, -30)  ' blueish
            ' Draws a label such as "A4" at (47, 40) in a 14-pixel font of the form's font family.
            gfx.DrawString(strNote & CStr(more), f, New SolidBrush(tColor), 47, 40)

        End If

    End Sub
End Class
