''' <summary>
''' NUnit tests that run on a single-threaded apartment and drive the PCX viewer's main form through
''' its controls. Before each test a new Form1 is shown, and after it that form is disposed. Each
''' test builds a small PCX file in the temp folder and points the form at it. Process clicks
''' Button1 and pumps messages until the button is enabled again. WithDialog runs a timer during a
''' blocking click, so it can reach the modal window that opens, check it and close it. MessageText
''' reads a Mono message box's text by reflection. The cancel test reads PCX_Format.strTemp directly
''' to see how far the listing has got.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class FormTests

    ''' <summary>
    ''' Every test and helper shares this field; it is replaced in OpenMainForm for each test.
    ''' </summary>
    Private form As PCX_Format.Form1

    <SetUp> Public Sub OpenMainForm()
        form = New PCX_Format.Form1
        ' Showing the form raises its Load event. It also makes its buttons visible, and
        ' Button.PerformClick does nothing for a control that cannot be selected.
        form.Show()
    End Sub

    <TearDown> Public Sub CloseMainForm()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Writes a PCX file into the temp folder: a 128-byte header for an 8-bit image with one
    ''' byte per pixel in each plane, the given run-length data, then marker 12 and the palette
    ''' when one is given.
    ''' </summary>
    Private Shared Function WritePcx(version As Byte, planes As Byte, width As Integer, height As Integer,
                                     data As Byte(), Optional palette As Byte() = Nothing) As String
        Dim header(127) As Byte
        header(0) = 10
        header(1) = version
        header(2) = 1
        header(3) = 8
        ' Xmax is width - 1 stored little-endian with Xmin left at 0; for width 260 the value is
        ' 259 = &H103, so byte 8 gets 3 and byte 9 gets 1.
        header(8) = (width - 1) And 255
        header(9) = (width - 1) >> 8
        header(10) = (height - 1) And 255
        header(11) = (height - 1) >> 8
        header(65) = planes
        ' Bytes per line equal the width because each pixel takes one byte per plane at 8 bits.
        header(66) = width And 255
        header(67) = width >> 8
        header(68) = 1
        Dim bytes As New List(Of Byte)(header)
        bytes.AddRange(data)
        If palette IsNot Nothing Then
            bytes.Add(12)
            bytes.AddRange(palette)
        End If
        ' A random name keeps files from separate tests and runs from colliding.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".pcx")
        File.WriteAllBytes(path, bytes.ToArray())
        Return path
    End Function

    ''' <summary>Palette index 1 is red (255, 0, 0) and index 2 blue (0, 0, 255); the rest are black.</summary>
    Private Shared Function RedBluePalette() As Byte()
        ' 256 entries of three bytes (red, green, blue), so entry n starts at byte 3n.
        Dim palette(767) As Byte
        ' Byte 3 is red of entry 1, and byte 8 (6 + 2) is blue of entry 2.
        palette(3) = 255
        palette(8) = 255
        Return palette
    End Function

    ''' <summary>A 2x2 image: a run of two red pixels, then one blue and one black.</summary>
    Private Shared Function WriteRedBlue() As String
        ' &HC2 has its top two bits set, so it is a run of &HC2 And &H3F = 2 copies of the next
        ' byte (1, red); 2 and 0 are below &HC0 and stand as single pixels.
        Return WritePcx(5, 1, 2, 2, {&HC2, 1, 2, 0}, RedBluePalette())
    End Function

    ''' <summary>
    ''' Clicks with click, and once a window titled title is shown runs inside on it, which must
    ''' close it. A window left open 5 seconds after that, or one standing in the way 10 seconds
    ''' after the click, is closed, so no modal window hangs the run; failures are raised here.
    ''' </summary>
    Private Shared Sub WithDialog(title As String, click As Action, inside As Action(Of Form))
        Dim found As Form = Nothing
        Dim failure As Exception = Nothing
        ' The dialog must appear within 10 seconds of the click.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(10)
        ' The Tick handler runs on the UI thread inside whatever message loop the click starts,
        ' such as a modal dialog's loop or Process's DoEvents loop.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' Only a visible window whose title matches exactly counts as the dialog.
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = title AndAlso f.Visible)
                If found Is Nothing AndAlso shown IsNot Nothing Then
                    found = shown
                    ' After the dialog is found, the checks have 5 seconds to close it before the
                    ' ElseIf branch steps in.
                    deadline = DateTime.Now.AddSeconds(5)
                    Try
                        inside(found)
                    Catch ex As Exception
                        ' Only the first failure is kept, and it is rethrown after the click
                        ' returns.
                        failure = If(failure, ex)
                        ' Closing the dialog ends its modal loop, so click can return even when a
                        ' check has failed.
                        found.Close()
                    End Try
                ElseIf DateTime.Now > deadline Then
                    ' The window on top was left open, or stands in the way: close it and fail.
                    Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                    ' The last entry in OpenForms is taken to be the window on top.
                    failure = If(failure, New AssertionException(top.Text & " was left open"))
                    top.Close()
                    ' The deadline restarts, so a further stray window is closed 5 seconds later
                    ' rather than on the next tick.
                    deadline = DateTime.Now.AddSeconds(5)
                End If
            End Sub
        timer.Start()
        ' Returns only when the modal window it opened has closed.
        click()
        ' Disposing the timer stops it ticking during later tests.
        timer.Dispose()
        Assert.IsNotNull(found, title & " was not shown")
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>The text of a Mono message box, which draws it itself.</summary>
    Private Shared Function MessageText(box As Form) As String
        ' Mono paints the message itself, with no label control to read, so the private instance
        ' field msgbox_text is read instead.
        Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    Private Sub Process(path As String)
        form.txtFilename.Text = path
        form.Button1.PerformClick()
        ' The wait is capped at 30 seconds so a run that never finishes cannot hang the test.
        Dim until As DateTime = DateTime.Now.AddSeconds(30)
        ' When the click shows an error and leaves Button1 enabled, the loop ends at once.
        While Not form.Button1.Enabled AndAlso DateTime.Now < until
            ' Pumping messages lets the form finish processing and re-enable Button1 on the UI
            ' thread.
            Application.DoEvents()
        End While
    End Sub

    Private Shared Sub AssertPixels(image As Image, ParamArray expected As Color())
        ' Copying into a Bitmap gives GetPixel access, whatever kind of Image the control holds.
        Dim bmp As New Bitmap(image)
        Dim actual As New List(Of Color)
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                ' Rebuilding each colour from its ARGB value drops known-colour names, so
                ' Color.Red compares equal to a pixel of 255, 0, 0; pixels are read row by row,
                ' top row first.
                actual.Add(Color.FromArgb(bmp.GetPixel(x, y).ToArgb()))
            Next
        Next
        Assert.AreEqual(expected.Select(Function(c) Color.FromArgb(c.ToArgb())), actual)
    End Sub

    <Test> Public Sub ExitSavesFilenameForNextStart()
        Assert.IsEmpty(form.txtFilename.Text)
        ' Exit is expected to store this path, and the next form's Load to restore it.
        form.txtFilename.Text = "/pictures/last.pcx"
        form.ExitToolStripMenuItem.PerformClick()
        Dim nextForm As New PCX_Format.Form1
        nextForm.Show()
        Assert.AreEqual("/pictures/last.pcx", nextForm.txtFilename.Text)
        nextForm.Dispose()
    End Sub

    <Test> Public Sub OpenSetsFilenameAndClearsOutput()
        Dim path As String = WriteRedBlue()
        form.TextBox1.Text = "old output"
        WithDialog("Open", AddressOf form.OpenToolStripMenuItem.PerformClick,
                   Sub(dialog)
                       ' In the file dialog, the combo box with empty text is taken as the file
                       ' name box.
                       dialog.Controls.OfType(Of ComboBox)().First(Function(b) b.Text = "").Text = path
                       dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                   End Sub)
        Assert.AreEqual(path, form.txtFilename.Text)
        ' Opening a file must also clear the previous output.
        Assert.IsEmpty(form.TextBox1.Text)
    End Sub

    <Test> Public Sub ProcessListsHeader()
        Process(WriteRedBlue())
        Dim text As String = form.TextBox1.Text
        StringAssert.Contains("Header Field: 10", text)
        StringAssert.Contains("Version Number: 5", text)
        StringAssert.Contains("Bits per pixel: 8", text)
        ' The pattern allows leading zeros in the hex column; tab then the decimal value follow.
        StringAssert.IsMatch("MaximumX: 0*1\t1", text)
        StringAssert.Contains("Number Color Planes: 1", text)
        StringAssert.IsMatch("Number Bytes Color Plane: 0*2\t2", text)
        ' The palette marker is listed as hex C and decimal 12.
        StringAssert.Contains("256 Color Palette Marker: C" & vbTab & "12", text)
        ' With the default settings, no image data is listed.
        StringAssert.DoesNotContain("Image Data", text)
    End Sub

    <Test> Public Sub ProcessRefusesMissingOrShortFileAndWarnsOfWrongHeaderField()
        Dim missing As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        WithDialog("Process PCX File", Sub() Process(missing),
                   Sub(box)
                       StringAssert.Contains(missing, MessageText(box))
                       box.Close()
                   End Sub)
        ' After the missing-file message, Button1 must be usable again.
        Assert.True(form.Button1.Enabled)

        Dim shortFile As String = IO.Path.GetTempFileName()
        ' New Byte(128) {} holds 129 bytes, one past the 128-byte header, and that is still
        ' expected to be too small.
        File.WriteAllBytes(shortFile, New Byte(128) {})
        WithDialog("Process PCX File", Sub() Process(shortFile),
                   Sub(box)
                       Assert.AreEqual("File size is too small.", MessageText(box))
                       box.Close()
                   End Sub)
        Assert.IsEmpty(form.TextBox1.Text)

        Dim path As String = WriteRedBlue()
        Dim bytes As Byte() = File.ReadAllBytes(path)
        ' A wrong first byte produces a warning, but the header listing and palette marker must
        ' still appear.
        bytes(0) = 7
        File.WriteAllBytes(path, bytes)
        WithDialog("Process PCX File", Sub() Process(path),
                   Sub(box)
                       Assert.AreEqual("Header Field should be 10.", MessageText(box))
                       box.Close()
                   End Sub)
        StringAssert.Contains("Header Field: 7", form.TextBox1.Text)
        StringAssert.Contains("256 Color Palette Marker: C", form.TextBox1.Text)
    End Sub

    <Test> Public Sub WorkerListsImageDataWithBitsAndPalette()
        form.chkDontShowImageData.Checked = False
        form.chkDoNotShowBits.Checked = False
        Process(WriteRedBlue())
        Dim text As String = form.TextBox1.Text
        StringAssert.Contains("Image Data", text)
        ' Each listed byte shows hex, decimal and binary: &HC2 = 194 = 11000010.
        StringAssert.Contains("C2" & vbTab & "194" & vbTab & "11000010", text)
        StringAssert.Contains("2" & vbTab & "2" & vbTab & "00000010", text)
        StringAssert.Contains("0" & vbTab & "0" & vbTab & "00000000", text)
        StringAssert.Contains("256-color palette", text)
        StringAssert.Contains("FF" & vbTab & "255" & vbTab & "11111111", text)
    End Sub

    <Test> Public Sub CancelStopsListingAndShowsLength()
        ' 20000 bytes, each 5, below &HC0 and so one pixel apiece, fill 200 x 100 pixels and make
        ' a listing long enough to cancel partway.
        Dim data(19999) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = 5
        Next
        form.chkDontShowImageData.Checked = False
        form.txtFilename.Text = WritePcx(5, 1, 200, 100, data, RedBluePalette())
        ' Clearing the shared text first means the loop below waits only for output from this run.
        PCX_Format.strTemp = Nothing
        form.Button1.PerformClick()
        Dim until As DateTime = DateTime.Now.AddSeconds(30)
        ' The "5 tab 5" pattern shows the data listing has started; Process is not used because it
        ' would wait for the end.
        While (PCX_Format.strTemp Is Nothing OrElse Not PCX_Format.strTemp.Contains("5" & vbTab & "5")) AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        form.btnCancel.PerformClick()
        StringAssert.StartsWith("Length of text: ", form.lblLengthOfText.Text)
        ' This loop shares the deadline above, so both waits together take at most 30 seconds.
        While Not form.Button1.Enabled AndAlso DateTime.Now < until
            Application.DoEvents()
        End While
        Assert.True(form.Button1.Enabled, "the listing did not stop")
        ' Each listed byte is "5, tab, 5, tab", four characters, so removing every occurrence
        ' shortens the text by 4 per byte; a 12-character drop means 3 bytes.
        Dim listed As Integer = (form.TextBox1.Text.Length - form.TextBox1.Text.Replace("5" & vbTab & "5" & vbTab, "").Length) \ 4
        Assert.Greater(listed, 0)
        ' Fewer bytes than the file holds shows the listing stopped early.
        Assert.Less(listed, data.Length)
        ' Splitting on "Image Data" gives one more piece than there are headings.
        Assert.AreEqual(1, form.TextBox1.Text.Split({"Image Data"}, StringSplitOptions.None).Length - 1, "the listing was added twice")
    End Sub

    <Test> Public Sub ShowImageDrawsPaletteImageWithSettings()
        Process(WriteRedBlue())
        WithDialog("Show Image", AddressOf form.btnShowImage.PerformClick,
                   Sub(shown)
                       Dim showImage = CType(shown, PCX_Format.frmShowImage)
                       ' The 2x2 image reads as red, red in the top row and blue, black in the
                       ' bottom row, as decoded in WriteRedBlue.
                       AssertPixels(showImage.PictureBox1.Image, Color.Red, Color.Red, Color.Blue, Color.Black)
                       showImage.StretchToFitToolStripMenuItem.PerformClick()
                       Assert.AreEqual(PictureBoxSizeMode.StretchImage, showImage.PictureBox1.SizeMode)
                       showImage.ZoomToolStripMenuItem.PerformClick()
                       Assert.AreEqual(PictureBoxSizeMode.Zoom, showImage.PictureBox1.SizeMode)
                       showImage.AutosizeToolStripMenuItem.PerformClick()
                       Assert.AreEqual(PictureBoxSizeMode.AutoSize, showImage.PictureBox1.SizeMode)
                       showImage.NormalToolStripMenuItem.PerformClick()
                       Assert.AreEqual(PictureBoxSizeMode.Normal, showImage.PictureBox1.SizeMode)
                       ' The form's own Exit item must close it; otherwise WithDialog closes it
                       ' and fails.
                       showImage.ExitToolStripMenuItem.PerformClick()
                   End Sub)
    End Sub

    <Test> Public Sub ShowImageKeepsLowByteDigitsOfWideImage()
        ' Four &HFF runs give 4 x 63 = 252 red pixels, &HC7 adds 7 more for 259, and the literal 2
        ' makes the 260th pixel blue.
        Process(WritePcx(5, 1, 260, 1, {&HFF, 1, &HFF, 1, &HFF, 1, &HFF, 1, &HC7, 1, 2}, RedBluePalette()))
        ' 259 is &H103, so both header bytes show up in the hex column.
        StringAssert.Contains("MaximumX: 103" & vbTab & "259", form.TextBox1.Text)
        WithDialog("Show Image", AddressOf form.btnShowImage.PerformClick,
                   Sub(shown)
                       AssertPixels(CType(shown, PCX_Format.frmShowImage).PictureBox1.Image,
                                    Enumerable.Repeat(Color.Red, 259).Concat({Color.Blue}).ToArray())
                       shown.Close()
                   End Sub)
    End Sub

    <Test> Public Sub ShowImageDrawsVersion5TwentyFourBitImage()
        ' Three planes and no palette: &HC2 &HC8 is a red run of two 200s, then greens 16, 32 and
        ' blues 48, 64 are literals, each plane 2 bytes long.
        Process(WritePcx(5, 3, 2, 1, {&HC2, &HC8, &H10, &H20, &H30, &H40}))
        WithDialog("Show Image", AddressOf form.btnShowImage.PerformClick,
                   Sub(shown)
                       AssertPixels(CType(shown, PCX_Format.frmShowImage).PictureBox1.Image,
                                    Color.FromArgb(200, 16, 48), Color.FromArgb(200, 32, 64))
                       shown.Close()
                   End Sub)

        ' Each plane of this line holds 2100 bytes: 33 runs of 63, then one of 21.
        Dim wide As New List(Of Byte)
        ' 33 x 63 = 2079, and &HD5 is a run of &HD5 - &HC0 = 21 more, filling 2100 exactly so that
        ' no run crosses into the next plane.
        For Each value As Byte In {200, 16, 48}
            For run As Integer = 1 To 33
                wide.AddRange({&HFF, value})
            Next
            wide.AddRange({&HD5, value})
        Next
        Process(WritePcx(5, 3, 2100, 1, wide.ToArray()))
        WithDialog("Show Image", AddressOf form.btnShowImage.PerformClick,
                   Sub(shown)
                       AssertPixels(CType(shown, PCX_Format.frmShowImage).PictureBox1.Image,
                                    Enumerable.Repeat(Color.FromArgb(200, 16, 48), 2100).ToArray())
                       shown.Close()
                   End Sub)
    End Sub

    <Test> Public Sub SaveAsPngWritesShownImage()
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".png")
        Process(WriteRedBlue())
        WithDialog("Show Image", AddressOf form.btnShowImage.PerformClick,
                   Sub(shown)
                       Dim showImage = CType(shown, PCX_Format.frmShowImage)
                       ' The Save As dialog is modal over the shown image. The outer timer already
                       ' has its window, so only this inner call handles the new one.
                       WithDialog("Save As", AddressOf showImage.SaveAsToolStripMenuItem.PerformClick,
                                  Sub(dialog)
                                      dialog.Controls.OfType(Of ComboBox)().First(Function(b) b.Text = "").Text = saved
                                      dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                                  End Sub)
                       ' The viewer is closed only after the file is written, so the outer call
                       ' does not time out.
                       shown.Close()
                   End Sub)
        ' Using releases the file once the checks finish.
        Using image As Image = Image.FromFile(saved)
            ' Saving must write PNG data, not just use the .png name.
            Assert.AreEqual(Imaging.ImageFormat.Png, image.RawFormat)
            AssertPixels(image, Color.Red, Color.Red, Color.Blue, Color.Black)
        End Using
    End Sub

    <Test> Public Sub AboutShowsTitleAndVersion()
        WithDialog("About PCX Format", AddressOf form.AboutToolStripMenuItem.PerformClick,
                   Sub(about)
                       Dim labels As String = String.Join(" ", about.Controls.OfType(Of Label)().Select(Function(l) l.Text))
                       StringAssert.Contains("PCX Format", labels)
                       ' The version text comes from the assembly information that the about box
                       ' reads on load.
                       StringAssert.Contains("Version 1.0.0.0", labels)
                       ' Closing through OK tests the button's own handler.
                       CType(about, PCX_Format.frmAbout).OKButton.PerformClick()
                   End Sub)
    End Sub

    <Test> Public Sub ProblemsTellsOfUnsupportedFormats()
        WithDialog("Problems", AddressOf form.ProblemsToolStripMenuItem.PerformClick,
                   Sub(box)
                       ' The message must match exactly.
                       Assert.AreEqual("Unfortunately not all PCX formats are supported by this program.", MessageText(box))
                       box.Close()
                   End Sub)
    End Sub

End Class
