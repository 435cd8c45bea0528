''' <summary>
''' Reads a PCX file into a byte array, turns its fixed 128-byte header into a text report and fills
''' a colour palette for later display. Button1_Click drives the work: ProcessPCXFile parses the
''' header and finds where image data ends, then either BackgroundWorker1 lists every image byte or
''' ProcessImageDataWithoutShowing only loads the 256-color palette. The byte array, palette, header
''' fields, intEndOfImageData and the report string strTemp are shared between these methods, so
''' ProcessPCXFile must run first. An empty report text box marks a failed or pending read and keeps
''' the image window closed. The file name is restored from the current user's registry at load and
''' saved there at close.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Disables Process and Show Image while a file is read so a second run cannot start over the
    ''' shared buffers; Cancel is enabled here and switched off again on every path except the
    ''' background one.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Enabled = False
        btnShowImage.Enabled = False
        btnCancel.Enabled = True

        lblLengthOfText.Text = ""

        Call ProcessPCXFile()
        ' A file that ProcessPCXFile refuses leaves the text box empty, and nothing more is read.
        If TextBox1.Text = "" Then
            Button1.Enabled = True
            btnCancel.Enabled = False
            Exit Sub
        End If

        ' With image bytes shown, the listing runs on BackgroundWorker1 and the buttons are
        ' restored in RunWorkerCompleted; otherwise only the palette is loaded here and the
        ' buttons are restored at once.
        If chkDontShowImageData.Checked = False Then
            blnWorking = True
            BackgroundWorker1.RunWorkerAsync(2000)
        Else
            Call ProcessImageDataWithoutShowing()
            Button1.Enabled = True
            btnShowImage.Enabled = True
            btnCancel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' True from the start of a background run until RunWorkerCompleted; FormClosing reads it to
    ''' decide whether to ask the worker to cancel.
    ''' </summary>
    Dim blnWorking As Boolean

    ''' <summary>
    ''' Parses the header into fields and a text report and sets intEndOfImageData so later steps
    ''' know which bytes are pixel data; each early exit leaves TextBox1 empty.
    ''' </summary>
    Private Sub ProcessPCXFile()
        Dim i As Integer
        Dim intTemp As Integer

        ' Resets palette entries 1 through 768 before each file is read.
        For i = 1 To 768
            ColorPalette(i) = 0
        Next

        TextBox1.Text = ""
        Try
            fileContents = My.Computer.FileSystem.ReadAllBytes(txtFilename.Text)
        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Critical, "Process PCX File")
            Exit Sub
        End Try

        ' The header is read up to offset 127, so any file under 130 bytes is refused before
        ' indexing.
        If fileContents.Length < 130 Then
            MsgBox("File size is too small.", MsgBoxStyle.Critical, "Process PCX File")
            Exit Sub
        End If

        bytHeaderField = fileContents(0)
        ' A wrong first byte only raises a warning; parsing carries on and the report is still
        ' produced.
        If bytHeaderField <> 10 Then
            MsgBox("Header Field should be 10.", MsgBoxStyle.Critical, "Process PCX File")
        End If
        bytVersionNumber = fileContents(1)
        bytEncodingType = fileContents(2)
        bytBitsPerPixel = fileContents(3)

        bytMinimumX(0) = fileContents(4)
        bytMinimumX(1) = fileContents(5)
        ' Two-byte fields are little-endian: the high byte in hex without padding, then the low
        ' byte padded to two hex digits, so Val on "&H" and the string gives the value; bytes 3F
        ' 01 make "13F", shown as 319.
        strMinimumX = Hex(bytMinimumX(1)) & Strings.Right("0" & Hex(bytMinimumX(0)), 2)

        bytMinimumY(0) = fileContents(6)
        bytMinimumY(1) = fileContents(7)
        strMinimumY = Hex(bytMinimumY(1)) & Strings.Right("0" & Hex(bytMinimumY(0)), 2)

        bytMaximumX(0) = fileContents(8)
        bytMaximumX(1) = fileContents(9)
        strMaximumX = Hex(bytMaximumX(1)) & Strings.Right("0" & Hex(bytMaximumX(0)), 2)

        bytMaximumY(0) = fileContents(10)
        bytMaximumY(1) = fileContents(11)
        strMaximumY = Hex(bytMaximumY(1)) & Strings.Right("0" & Hex(bytMaximumY(0)), 2)

        bytHorizontalResolution(0) = fileContents(12)
        bytHorizontalResolution(1) = fileContents(13)
        strHorizontalResolution = Hex(bytHorizontalResolution(1)) & Strings.Right("0" & Hex(bytHorizontalResolution(0)), 2)

        bytVerticalResolution(0) = fileContents(14)
        bytVerticalResolution(1) = fileContents(15)
        strVerticalResolution = Hex(bytVerticalResolution(1)) & Strings.Right("0" & Hex(bytVerticalResolution(0)), 2)

        TextBox1.Text = "Header Field: " & bytHeaderField.ToString & vbCrLf
        TextBox1.Text = TextBox1.Text & "Version Number: " & bytVersionNumber.ToString & vbCrLf
        TextBox1.Text = TextBox1.Text & "Encoding Type: " & bytEncodingType.ToString & vbCrLf
        TextBox1.Text = TextBox1.Text & "Bits per pixel: " & bytBitsPerPixel.ToString & vbCrLf
        TextBox1.Text = TextBox1.Text & "MinimumX: " & strMinimumX & vbTab & Val("&H" & strMinimumX) & vbCrLf
        TextBox1.Text = TextBox1.Text & "MinimumY: " & strMinimumY & vbTab & Val("&H" & strMinimumY) & vbCrLf
        TextBox1.Text = TextBox1.Text & "MaximumX: " & strMaximumX & vbTab & Val("&H" & strMaximumX) & vbCrLf
        TextBox1.Text = TextBox1.Text & "MaximumY: " & strMaximumY & vbTab & Val("&H" & strMaximumY) & vbCrLf
        TextBox1.Text = TextBox1.Text & "Horiz Res: " & strHorizontalResolution & vbTab & Val("&H" & strHorizontalResolution) & vbCrLf
        TextBox1.Text = TextBox1.Text & "Vert Res: " & strVerticalResolution & vbTab & Val("&H" & strVerticalResolution) & vbCrLf

        TextBox1.Text = TextBox1.Text & vbCrLf
        TextBox1.Text = TextBox1.Text & "The EGA palette for 16-color images." & vbCrLf
        intTemp = 0
        ' Offsets 16 to 63 are 48 palette bytes copied into ColorPalette(0) to (47); the breaks
        ' after 31 and 47 print them as three rows of 16.
        For i = 16 To 63
            ColorPalette(intTemp) = fileContents(i)
            intTemp = intTemp + 1
            TextBox1.Text = TextBox1.Text & fileContents(i) & " "
            If i = 31 Then
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            If i = 47 Then
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
        Next
        TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf

        bytFirstReservedField = fileContents(64)
        TextBox1.Text = TextBox1.Text & "First Reserve Field: " & bytFirstReservedField.ToString & vbCrLf
        bytNumberColorPlanes = fileContents(65)
        TextBox1.Text = TextBox1.Text & "Number Color Planes: " & bytNumberColorPlanes.ToString & vbCrLf

        bytNumberBytesColorPlane(0) = fileContents(66)
        bytNumberBytesColorPlane(1) = fileContents(67)
        strNumberBytesColorPlane = Hex(bytNumberBytesColorPlane(1)) & Strings.Right("0" & Hex(bytNumberBytesColorPlane(0)), 2)
        TextBox1.Text = TextBox1.Text & "Number Bytes Color Plane: " & strNumberBytesColorPlane & vbTab & Val("&H" & strNumberBytesColorPlane) & vbCrLf

        bytModeConstruePalette(0) = fileContents(68)
        bytModeConstruePalette(1) = fileContents(69)
        strModeConstruePalette = Hex(bytModeConstruePalette(1)) & Strings.Right("0" & Hex(bytModeConstruePalette(0)), 2)
        TextBox1.Text = TextBox1.Text & "Mode Construe Palette: " & strModeConstruePalette & vbTab & Val("&H" & strModeConstruePalette) & vbCrLf

        bytHorizontalResolutionSourceScreen(0) = fileContents(70)
        bytHorizontalResolutionSourceScreen(1) = fileContents(71)
        strHorizontalResolutionSourceScreen = Hex(bytHorizontalResolutionSourceScreen(1)) & Strings.Right("0" & Hex(bytHorizontalResolutionSourceScreen(0)), 2)
        TextBox1.Text = TextBox1.Text & "Horizontal Resolution Source Screen: " & strHorizontalResolutionSourceScreen & vbTab & Val("&H" & strHorizontalResolutionSourceScreen) & vbCrLf

        bytVerticalResolutionSourceScreen(0) = fileContents(72)
        bytVerticalResolutionSourceScreen(1) = fileContents(73)
        strVerticalResolutionSourceScreen = Hex(bytVerticalResolutionSourceScreen(1)) & Strings.Right("0" & Hex(bytVerticalResolutionSourceScreen(0)), 2)
        TextBox1.Text = TextBox1.Text & "Vertical Resolution Source Screen: " & strVerticalResolutionSourceScreen _
            & vbTab & Val("&H" & strVerticalResolutionSourceScreen) & vbCrLf


        TextBox1.Text = TextBox1.Text & vbCrLf
        TextBox1.Text = TextBox1.Text & "The second reserved field." & vbCrLf
        ' Offsets 74 to 127 finish the header; breaks after 89, 105 and 121 print rows of 16 with
        ' a last row of 6.
        For i = 74 To 127
            TextBox1.Text = TextBox1.Text & fileContents(i) & " "
            If i = 89 Then
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            If i = 105 Then
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
            If i = 121 Then
                TextBox1.Text = TextBox1.Text & vbCrLf
            End If
        Next
        TextBox1.Text = TextBox1.Text & vbCrLf & vbCrLf

        ' The marker is the byte just before the last 768 bytes; for a 10000-byte file it is at
        ' index 9231, with the palette in 9232 to 9999. Files of 768 bytes or fewer get 0, which
        ' fails the marker test below.
        If fileContents.Length > 768 Then
            byt256ColorPaletteMarker = fileContents(fileContents.Length - 1 - 768)
        Else
            byt256ColorPaletteMarker = 0
        End If
        TextBox1.Text = TextBox1.Text & "256 Color Palette Marker: " & Hex(byt256ColorPaletteMarker) & vbTab & byt256ColorPaletteMarker.ToString & vbCrLf


        intEndOfImageData = fileContents.Length - 1

        ' For an 8-bit file with marker 12 the marker and 768 palette bytes are cut off: 10000
        ' bytes gives 9999 - 769 = 9230, the byte before the marker, which is why the palette
        ' readers start at intEndOfImageData + 2.
        If bytBitsPerPixel = 8 And byt256ColorPaletteMarker = 12 Then
            intEndOfImageData = intEndOfImageData - 769
        End If

    End Sub

    ''' <summary>
    ''' Builds a binary string with no leading zeros for a value from 0 to 255 by greedy subtraction
    ''' of powers of two from 128 down to 1. For 5, only 4 and 1 fit, giving "00000101", trimmed to
    ''' "101"; 0 returns "0" early because the trim needs a 1.
    ''' </summary>
    Private Function DecimalToBinary(n As Integer) As String
        Dim intBinary(2, 8) As Integer
        Dim intPowerOfTwo As Integer
        Dim strBinary As String
        Dim pref As Boolean
        Dim pos As Integer
        Dim i As Integer
        Dim j As Integer
        Dim result As Long

        If n = 0 Then
            DecimalToBinary = "0"
            Exit Function
        End If

        intPowerOfTwo = 1
        ' Row 1 holds the powers 1 to 128 in columns 1 to 8 and row 2 the matching bits; only
        ' columns 1 to 8 are read.
        intBinary(1, 1) = intPowerOfTwo
        For i = 2 To 8
            intPowerOfTwo = intPowerOfTwo * 2
            intBinary(1, i) = intPowerOfTwo
        Next

        For i = 1 To 8
            intBinary(2, i) = 0
        Next

        j = 0

        For i = 8 To 1 Step -1
            result = j + intBinary(1, i)
            If result <= n Then
                j = j + intBinary(1, i)
                intBinary(2, i) = 1
            End If
        Next

        strBinary = ""
        For i = 8 To 1 Step -1
            If intBinary(2, i) = 1 Then
                strBinary = strBinary & "1"
            Else
                strBinary = strBinary & "0"
            End If
        Next i

        ' pos is set at the first 1 found, so Mid from pos drops the leading zeros.
        pref = True
        For i = 1 To 8
            If Mid(strBinary, i, 1) = "1" Then
                If pref = True Then
                    pos = i
                    pref = False
                End If
            End If
        Next i

        strBinary = Mid(strBinary, pos)

        DecimalToBinary = strBinary

    End Function

    Private Sub btnShowImage_Click(sender As Object, e As EventArgs) Handles btnShowImage.Click
        ' An empty report means no file has been read since the last open, or the read failed, so
        ' the image window is not shown.
        If TextBox1.Text = "" Then
            Exit Sub
        End If
        frmShowImage.ShowDialog()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only asks the worker to stop; the text built so far in strTemp is appended now, and
        ' RunWorkerCompleted skips its own append when the run reports cancelled. Button1 stays
        ' disabled until that event fires.
        BackgroundWorker1.CancelAsync()

        TextBox1.Text = TextBox1.Text & strTemp & vbCrLf & vbCrLf
        TextBox1.SelectionStart = TextBox1.TextLength
        TextBox1.ScrollToCaret()
        btnCancel.Enabled = False
        lblLengthOfText.Text = "Length of text: " & TextBox1.TextLength
        btnShowImage.Enabled = True
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If blnWorking = True Then
            BackgroundWorker1.CancelAsync()
        End If
        ' Saves the last file name per user so Form1_Load can restore it; any registry failure is
        ' ignored.
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Telvelia.com\PCX Format\File", "Filename", txtFilename.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        ' Do some time-consuming work on this thread.
        Dim worker As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        ' The argument passed from Button1_Click is handed on to TimeConsumingOperation.
        Dim max As Integer = CInt(e.Argument)
        e.Result = TimeConsumingOperation(worker, max)
        ' Setting e.Cancel makes RunWorkerCompleted see Cancelled, so the partial text already
        ' added by btnCancel_Click is not appended twice.
        If worker.CancellationPending = True Then
            e.Cancel = True
        End If


    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        blnWorking = False
        ' An exception thrown in DoWork arrives here in e.Error and is shown in a message box
        ' rather than raised.
        If e.Error IsNot Nothing Then MsgBox(e.Error.Message, MsgBoxStyle.Critical, "Process PCX File")
        ' The worker only builds strTemp. The text box is updated here because RunWorkerCompleted
        ' runs on the UI thread. After Cancel, which has added the text already, it is not.
        If Not e.Cancelled Then TextBox1.Text = TextBox1.Text & strTemp & vbCrLf & vbCrLf
        Button1.Enabled = True
        btnShowImage.Enabled = True
        btnCancel.Enabled = False

    End Sub

    ''' <summary>
    ''' Builds strTemp with one line per image byte from offset 128 through intEndOfImageData: hex,
    ''' decimal and, unless chkDoNotShowBits is checked, an 8-digit binary form. It runs on the
    ''' worker thread and returns 0 in every case.
    ''' </summary>
    Private Function TimeConsumingOperation(bw As System.ComponentModel.BackgroundWorker, sleepPeriod As Integer) As Integer
        Dim i As Integer

        strTemp = vbCrLf & "Image Data" & vbCrLf
        For i = 128 To intEndOfImageData
            strTemp = strTemp & Hex(fileContents(i)) & vbTab & fileContents(i) & vbTab

            If chkDoNotShowBits.Checked = False Then
                strBinary = DecimalToBinary(fileContents(i))
                ' DecimalToBinary drops leading zeros, so zeros are added back to reach 8 digits:
                ' "101" gets five, "0" gets seven.
                intLength = 8 - strBinary.Length
                If intLength < 8 Then
                    strBinary = StrDup(intLength, "0") & strBinary
                End If
                strTemp = strTemp & strBinary & vbCrLf
            Else
                strTemp = strTemp & vbCrLf
            End If

            ' Cancellation is checked after each byte, so the listing stops within one byte of the
            ' request; the palette part below still runs.
            If bw.CancellationPending Then
                Exit For
            End If
        Next
        strTemp = strTemp & vbCrLf

        Dim intIndex As Integer
        intIndex = 0

        If bytBitsPerPixel = 8 And byt256ColorPaletteMarker = 12 Then
            strTemp = strTemp & "256-color palette" & vbCrLf
            ' Loads the 768 bytes after the marker into ColorPalette(0) to (767), replacing the 48
            ' header values, and lists them in the same format as the image bytes.
            For i = intEndOfImageData + 2 To fileContents.Length - 1

                ColorPalette(intIndex) = fileContents(i)
                intIndex = intIndex + 1

                strTemp = strTemp & Hex(fileContents(i)) & vbTab & fileContents(i) & vbTab

                If chkDoNotShowBits.Checked = False Then
                    strBinary = DecimalToBinary(fileContents(i))
                    intLength = 8 - strBinary.Length
                    If intLength < 8 Then
                        strBinary = StrDup(intLength, "0") & strBinary
                    End If
                    strTemp = strTemp & strBinary & vbCrLf
                Else
                    strTemp = strTemp & vbCrLf
                End If

            Next
            strTemp = strTemp & vbCrLf & vbCrLf
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Fills the 256-color palette without any text when the listing is turned off; for other files
    ''' ColorPalette keeps the 48 header values set by ProcessPCXFile.
    ''' </summary>
    Private Sub ProcessImageDataWithoutShowing()
        Dim i As Integer

        Dim intIndex As Integer
        intIndex = 0

        If bytBitsPerPixel = 8 And byt256ColorPaletteMarker = 12 Then
            For i = intEndOfImageData + 2 To fileContents.Length - 1

                ColorPalette(intIndex) = fileContents(i)
                intIndex = intIndex + 1
            Next

        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close raises FormClosing, which cancels any running worker and saves the file name.
        Close()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        strFilename = ""
        Try
            ' A missing key or value gives an empty name; errors reading the registry are ignored.
            strFilename = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Telvelia.com\PCX Format\File", "Filename", ""))
        Catch ex As Exception

        End Try
        txtFilename.Text = strFilename
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "PCX Files(*.PCX)|*.PCX|All files (*.*)|*.*"
        OpenFileDialog1.ShowDialog()
    End Sub

    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        txtFilename.Text = OpenFileDialog1.FileName
        ' Clearing the report marks the new file as unread, so Show Image does nothing until
        ' Process is run again.
        TextBox1.Text = ""
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub ProblemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProblemsToolStripMenuItem.Click
        MsgBox("Unfortunately not all PCX formats are supported by this program.", MsgBoxStyle.Information, "Problems")
    End Sub

    Private Sub SampleImagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SampleImagesToolStripMenuItem.Click
        ' Opens the sample images page with the system's default handler for web addresses.
        System.Diagnostics.Process.Start("https://www.fileformat.info/format/pcx/sample/index.htm")

    End Sub
End Class
