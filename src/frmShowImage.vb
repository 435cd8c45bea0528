''' <summary>
''' Decodes the run-length pixel data of a PCX file already read into the shared module fields and
''' shows the result in PictureBox1, with menu commands to save it or change how it is scaled. On
''' load, the header fields choose one of two decoders. One handles palette images: MakeColors must
''' run first, turning the 768-byte ColorPalette into "r,g,b" strings that DisplayPCXImage looks up
''' for each index. The other, PCXVersion5, handles three-plane images whose red, green and blue
''' bytes are stored one plane after another on each scan line. Both build a Bitmap and hand it to
''' PictureBox1 only at the end, and the Save As handler writes that bitmap back out.
''' </summary>
Public Class frmShowImage

    ''' <summary>
    ''' Holds one "r,g,b" string per palette index; only indexes 0 to 255 can be looked up because
    ''' the index comes from a Byte, and the load handler fills every slot with "0,0,0" before
    ''' anything reads it.
    ''' </summary>
    Dim strRGBColors(769) As String


    Private Sub DisplayPCXImage()

        Dim intWidthOfImage As Integer
        Dim intHeightOfImage As Integer
        Dim intIntensity, intEncodedByte As Byte
        Dim i, j, intRed, intGreen, intBlue As Integer
        Dim intBytesColorPlane As Integer
        Dim flgEncodedByte, flgEncodedByteFound As Boolean
        Dim strEncodedByte() As String
        Dim x As Integer
        Dim y As Integer
        Dim bmpImage As Bitmap

        Try

            ' The header strings are parsed as hexadecimal by prefixing &H; the maxima are
            ' inclusive coordinates, which is why the bitmap is made one larger in each direction.
            intWidthOfImage = Val("&H" & strMaximumX)
            intHeightOfImage = Val("&H" & strMaximumY)
            ' Bytes per scan line is what wraps x to the next row, and it can exceed the image
            ' width, so the extra bytes at the end of a row are decoded but not painted.
            intBytesColorPlane = Val("&H" & strNumberBytesColorPlane)

            'create a bitmap to store the pictures color data
            bmpImage = New Bitmap(intWidthOfImage + 1, intHeightOfImage + 1)

            'Change the PB1 size to accomodate previous images
            PictureBox1.Width = 1245
            PictureBox1.Height = 800


            'initialize X,Y for beginning of drawing
            x = 0
            y = 0

            'Initialize flags
            flgEncodedByteFound = False


            'here we calculate the part of the file which contains the PCX image
            For i = 128 To intEndOfImageData

                ' Decoding starts after the 128-byte header and runs through intEndOfImageData;
                ' when the flag is set, this byte is the value that the previous run already used,
                ' so it is skipped.
                If flgEncodedByteFound = False Then

                    ' A byte with its top two bits set is a run marker: its low six bits are the
                    ' repeat count and the next byte is the palette index, so &HC3 followed by 7
                    ' paints three pixels of palette entry 7.
                    If fileContents(i) >= &HC0 Then
                        intEncodedByte = fileContents(i + 1)

                        ' Run colours come from the strings built by MakeColors, so that routine
                        ' must run before this one.
                        strEncodedByte = Split(strRGBColors(intEncodedByte), ",")

                        intRed = Val(strEncodedByte(0))
                        intGreen = Val(strEncodedByte(1))
                        intBlue = Val(strEncodedByte(2))

                        intIntensity = fileContents(i)
                        intIntensity = intIntensity - &HC0
                        j = 1
                        flgEncodedByte = False
                        ' The count is tested only after a pixel is painted, so a marker of
                        ' exactly &HC0 still paints one pixel.
                        While flgEncodedByte = False
                            ' This skips padding columns past the image width while x keeps
                            ' advancing, so the row still wraps at the scan line length.
                            If x <= intWidthOfImage Then
                                bmpImage.SetPixel(x, y, Color.FromArgb(intRed, intGreen, intBlue))
                            End If
                            x = x + 1
                            If x > intBytesColorPlane - 1 Then
                                x = 0
                                y = y + 1
                            End If

                            j = j + 1
                            If j > intIntensity Then
                                flgEncodedByte = True
                            End If
                        End While


                        ' This makes the next pass of the For loop skip the index byte read at i +
                        ' 1.
                        flgEncodedByteFound = True

                    Else

                        ' A byte below &HC0 is itself one palette index painted once, which means
                        ' indexes of &HC0 and above can only appear inside a run.
                        intIntensity = fileContents(i)


                        strEncodedByte = Split(strRGBColors(intIntensity), ",")

                        intRed = Val(strEncodedByte(0))
                        intGreen = Val(strEncodedByte(1))
                        intBlue = Val(strEncodedByte(2))

                        ' This is the same padding rule and row wrap as in the run branch, applied
                        ' to a single pixel.
                        If x <= intWidthOfImage Then
                            bmpImage.SetPixel(x, y, Color.FromArgb(intRed, intGreen, intBlue))
                        End If

                        x = x + 1
                        If x > intBytesColorPlane - 1 Then
                            x = 0
                            y = y + 1
                        End If

                    End If

                Else

                    flgEncodedByteFound = False
                End If

            Next


            'place drawn image onto the picture control
            PictureBox1.Image = bmpImage

        Catch exError As Exception
            ' Because PictureBox1.Image is set only after the loop finishes, an error such as
            ' reading past the end of fileContents leaves the control's previous image in place.
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Display Picture")
        End Try

    End Sub


    Private Sub MakeColors()
        'This piece of code gets what r,g,b values make up the 8-bit index
        'and sets up the colors used.
        'Get the 256 color palette from the last 768 bytes of the file
        Dim u As Integer = 0
        Dim y As Integer = 0

        ' u steps through the palette three bytes at a time and stops at 765, the start of the
        ' last triple, so exactly 256 entries are built; for example, u = 3 fills entry 1 from
        ' bytes 3, 4 and 5.
        Do While u <= 765

            strRGBColors(y) = ColorPalette(u).ToString & "," & ColorPalette(u + 1).ToString & "," & ColorPalette(u + 2).ToString
            y = y + 1
            u = u + 3

        Loop


    End Sub

    ''' <summary>
    ''' Each scan line holds a red plane, then a green plane, then a blue plane, each intByteCounter
    ''' bytes long; a row of pixels is drawn only once all three planes for that line have been
    ''' filled.
    ''' </summary>
    Private Sub PCXVersion5()

        Dim intWidthOfImage As Integer
        Dim intHeightOfImage As Integer
        Dim intIntensity, intEncodedByte As Byte
        Dim RedPlane(), GreenPlane(), BluePlane() As Byte
        Dim i, j, k As Integer
        Dim flgEncodedByte, flgEncodedByteFound As Boolean
        Dim x As Integer
        Dim y As Integer
        Dim bmpImage As Bitmap
        Dim intPlane As Integer

        Try

            intWidthOfImage = Val("&H" & strMaximumX)
            intHeightOfImage = Val("&H" & strMaximumY)

            'create a bitmap to store the pictures color data
            bmpImage = New Bitmap(intWidthOfImage + 1, intHeightOfImage + 1)

            'Change the PB1 size to accomodate previous images
            PictureBox1.Width = 1245
            PictureBox1.Height = 800

            ' ReDim takes an upper bound, so every plane gets room for whichever is larger, a full
            ' scan line or every column up to intWidthOfImage, and both the writes at x and the
            ' reads at k stay in range.
            Dim intByteCounter As Integer = Val("&H" & strNumberBytesColorPlane)
            'size the planes to hold a whole scan line and the image width
            ReDim RedPlane(Math.Max(intByteCounter, intWidthOfImage)), GreenPlane(Math.Max(intByteCounter, intWidthOfImage)), BluePlane(Math.Max(intByteCounter, intWidthOfImage))

            'initialize X,Y for beginning of drawing
            x = 0
            y = 0
            ' intPlane 1, 2 and 3 select red, green and blue, in the order the planes appear in
            ' the data.
            intPlane = 1

            'Initialize flags
            flgEncodedByteFound = False

            'here we calculate the part of the file which contains the PCX image
            For i = 128 To intEndOfImageData

                If flgEncodedByteFound = False Then

                    ' The run-length rule is the same as in DisplayPCXImage, but the value is
                    ' stored as a colour intensity for the current plane instead of being used as
                    ' a palette index.
                    If fileContents(i) >= &HC0 Then
                        intEncodedByte = fileContents(i + 1)

                        intIntensity = fileContents(i)
                        intIntensity = intIntensity - &HC0
                        j = 1
                        flgEncodedByte = False
                        While flgEncodedByte = False
                            Select Case intPlane
                                Case 1
                                    RedPlane(x) = intEncodedByte
                                Case 2
                                    GreenPlane(x) = intEncodedByte
                                Case 3
                                    BluePlane(x) = intEncodedByte
                            End Select
                            x = x + 1
                            ' When a plane's bytes are used up, decoding moves on to the next
                            ' plane; after blue, intPlane reaches 4 and the finished row is
                            ' painted.
                            If x > intByteCounter - 1 Then
                                intPlane = intPlane + 1
                                If intPlane = 4 Then
                                    For k = 0 To intWidthOfImage
                                        ' With a scan line of 4 bytes and a width of 3, bytes 0 to
                                        ' 3 fill red, 4 to 7 green and 8 to 11 blue, then columns
                                        ' 0 to 3 of row y are painted.
                                        bmpImage.SetPixel(k, y, Color.FromArgb(RedPlane(k), GreenPlane(k), BluePlane(k)))
                                    Next
                                    intPlane = 1
                                    y = y + 1
                                End If
                                ' x restarts at 0 for every plane, not only at each new row,
                                ' because every plane is indexed from the first column.
                                x = 0
                            End If

                            j = j + 1
                            If j > intIntensity Then
                                flgEncodedByte = True
                            End If
                        End While
                        ' As in the palette decoder, this skips the value byte that the run has
                        ' already consumed.
                        flgEncodedByteFound = True
                    Else
                        intEncodedByte = fileContents(i)
                        Select Case intPlane
                            Case 1
                                RedPlane(x) = intEncodedByte
                            Case 2
                                GreenPlane(x) = intEncodedByte
                            Case 3
                                BluePlane(x) = intEncodedByte
                        End Select
                        x = x + 1
                        If x > intByteCounter - 1 Then
                            intPlane = intPlane + 1
                            If intPlane = 4 Then
                                For k = 0 To intWidthOfImage
                                    bmpImage.SetPixel(k, y, Color.FromArgb(RedPlane(k), GreenPlane(k), BluePlane(k)))
                                Next
                                intPlane = 1
                                y = y + 1
                            End If
                            x = 0
                        End If
                    End If

                Else

                    flgEncodedByteFound = False
                End If

            Next

            'place drawn image onto the picture control
            PictureBox1.Image = bmpImage

        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Display Picture")
        End Try


    End Sub

    Private Sub frmShowImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        'Initialize string array strRGBColors
        For i = 0 To 768
            ' Every slot gets a default so that palette lookups never split an empty string;
            ' MakeColors later overwrites only 0 to 255.
            strRGBColors(i) = "0,0,0"
        Next

        'Check PCX version number
        If bytVersionNumber = 5 And byt256ColorPaletteMarker <> 12 Then
            PCXVersion5()
        Else
            MakeColors()
            DisplayPCXImage()
        End If

    End Sub


    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog result is not checked here, because the save itself happens in the FileOk
    ''' handler, which runs only when the user confirms a name.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "Bitmap (BMP) image format|*.BMP|Joint Photographic Experts Group (JPEG) image format|*.JPG|Portable Network Graphics (PNG) image format|*.PNG|Graphics Interchange Format (GIF) image format|*.GIF"
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Dim intLen As Integer = Len(SaveFileDialog1.FileName)
        Try

            ' The format comes from the last three characters of the name, compared in upper case,
            ' not from the selected filter; a missing image or a very short name raises an error
            ' that the Catch reports.
            Select Case UCase(Mid(SaveFileDialog1.FileName, intLen - 2))
                Case "BMP" : PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                Case "JPG" : PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Case "PNG" : PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Png)
                Case "GIF" : PictureBox1.Image.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                Case Else : MsgBox("Nothing was saved: the name must end in .bmp, .jpg, .png or .gif.", MsgBoxStyle.Exclamation, "Save As")
            End Select

        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Save As")
        End Try
    End Sub

    ''' <summary>
    ''' Size modes only change how the bitmap is shown; Save As always writes PictureBox1.Image at
    ''' its decoded size.
    ''' </summary>
    Private Sub StretchToFitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StretchToFitToolStripMenuItem.Click
        Try
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage        ''The image is stretched or shrunk to fit the size of the PictureBox.
        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Settings")
        End Try
    End Sub

    Private Sub ZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem.Click
        Try
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom                ''The image keeps the aspect ratio and is re-scaled to fit the PictureBox.
        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Settings")
        End Try
    End Sub

    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click
        Try
            PictureBox1.SizeMode = PictureBoxSizeMode.Normal              ''The image is placed in the upper-left corner and clipped if it is larger than the size of the PictureBox. This represents the default behavior of the PictureBox.
        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Settings")
        End Try
    End Sub

    Private Sub AutosizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutosizeToolStripMenuItem.Click
        Try
            PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize            ''The PictureBox is sized equal to the size of the image that it contains.
        Catch exError As Exception
            MsgBox(exError.Message, MsgBoxStyle.Exclamation, "Settings")
        End Try
    End Sub

End Class
