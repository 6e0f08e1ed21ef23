''' <summary>
''' Runs the frequency filters, image replacement, and line and punch-hole removal on small
''' synthetic pages, then checks the pixels the view shows. Levels reads the shown page row by row,
''' so pixel (x, y) of a 32-pixel-wide page sits at index y * 32 + x. Answers to each dialog are
''' registered before the menu click that opens it and drive the dialog's own buttons, often with
''' invalid input first. The recorded message texts are compared at the end, which proves each bad
''' value was refused before the valid run.
''' </summary>
Public Class FilterTests
    ''' <summary>A 32 x 32 grey page: a white square in the middle of a black one.</summary>
    Private Shared Function OpenSquare(ByVal main As Form1) As AnnoView
        ' The page is white where x and y both lie in 8 to 23: a 16 by 16 square centred on a
        ' black 32 by 32 page.
        Return OpenFile(main, MakeGreyTiff(32, 32, 8, 100, Function(x, y) If(x >= 8 AndAlso x < 24 AndAlso y >= 8 AndAlso y < 24, 255, 0)))
    End Function

    Private Shared Function Levels(ByVal view As AnnoView) As Integer()
        Using image = Shown(view)
            ' The position is x = i Mod width and y = i \ width; for example, index 529 is (17,
            ' 16), the pixel right of centre. Only red is read, which is enough for grey levels.
            Return Enumerable.Range(0, image.Width * image.Height).Select(Function(i) CInt(image.GetPixel(i Mod image.Width, i \ image.Width).R)).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub FourierShowsTheSpectrumByTheMethodChosen()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim spectra As New List(Of Integer())
                   For Each method In {0, 1}
                       ' A fresh page is opened for each method because the transform replaces the
                       ' view's image, and the second run must start from the square, not from the
                       ' first spectrum.
                       Dim view = OpenSquare(main)
                       Ui.Answer(Sub(dialog)
                                     CType(dialog, FormFourier).Combo.SelectedIndex = method
                                     CType(dialog, FormFourier).Button1.PerformClick()
                                 End Sub)
                       main.MenuIFourier.PerformClick()
                       Assert.True(view.GetDocument.isDirty)
                       spectra.Add(Levels(view))
                   Next
                   ' The constant term, at the centre, is the brightest.
                   Assert.Equal(255, spectra(0)(16 * 32 + 16))
                   Assert.Equal(255, spectra(1)(16 * 32 + 16))
                   ' Method 0 must make the pixel right of the centre brighter than method 1 does.
                   Assert.True(spectra(0)(16 * 32 + 17) > spectra(1)(16 * 32 + 17))
               End Sub)
    End Sub

    ''' <summary>A degradation image: one black point, which degrades nothing.</summary>
    Private Shared Function Point() As String
        ' A 3 by 3 image, black only at the centre pixel (1, 1).
        Return MakeImage(3, 3, Sub(g) g.FillRectangle(Brushes.Black, 1, 1, 1, 1))
    End Function

    <Fact>
    Public Sub WienerAndInverseFiltersUndoTheDegradation()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenSquare(main)
                   Dim before = Levels(view)
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormWiener)
                                 ' ChooseFile is set before Button3 so that the browse dialog it
                                 ' opens returns this file.
                                 Ui.ChooseFile(Point())
                                 form.Button3.PerformClick()
                                 ' With no noise, the Wiener filter must give back the page level
                                 ' for level.
                                 form.EDTNoise.Text = "0.0"
                                 form.Button1.PerformClick()
                             End Sub)
                   main.MenuIWiener.PerformClick()
                   Assert.Equal(before, Levels(view))
                   For Each method In {0, 1}
                       Ui.Answer(Sub(dialog)
                                     Dim form = CType(dialog, FormFFTInverse)
                                     ' The path is typed straight into the box, so no browse
                                     ' dialog is needed.
                                     form.EDTFile.Text = Point()
                                     form.Combo.SelectedIndex = method
                                     form.Button1.PerformClick()
                                 End Sub)
                       main.MenuIInverse.PerformClick()
                       ' Each run starts from the previous result, which already equals before, so
                       ' the same levels are expected every time.
                       Assert.Equal(before, Levels(view))
                   Next
                   ' With noise the Wiener filter damps: the white square comes back darker.
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormWiener)
                                 form.EDTFile.Text = Point()
                                 form.EDTNoise.Text = "1"
                                 form.Button1.PerformClick()
                             End Sub)
                   main.MenuIWiener.PerformClick()
                   ' The centre, 255 before, must fall between 100 and 160.
                   Assert.InRange(Levels(view)(16 * 32 + 16), 100, 160)
               End Sub)
    End Sub

    <Fact>
    Public Sub FilterDialogsCheckTheirFields()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   OpenSquare(main)
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormWiener)
                                 ' The first click, with no file, stops at the file check; the OK
                                 ' registered by Press answers its message.
                                 Ui.Press("OK")
                                 form.Button1.PerformClick()
                                 form.EDTFile.Text = Point()
                                 ' Non-numeric noise brings the second, two-line message expected
                                 ' below.
                                 form.EDTNoise.Text = "much"
                                 Ui.Press("OK")
                                 form.Button1.PerformClick()
                                 ' Button2 closes the dialog, which the refused clicks left open.
                                 form.Button2.PerformClick()
                             End Sub)
                   main.MenuIWiener.PerformClick()
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormFFTInverse)
                                 form.EDTFile.Text = Point()
                                 ' A negative multiplier is refused by the nSpec < 0 check, which
                                 ' exits without closing the dialog, so Button2 closes it.
                                 form.EDTSpec.Text = "-5"
                                 Ui.Press("OK")
                                 form.Button1.PerformClick()
                                 form.Button2.PerformClick()
                             End Sub)
                   main.MenuIInverse.PerformClick()
                   ' Three messages in this order prove that each invalid input was refused and
                   ' that no other message box appeared.
                   Assert.Equal({"Please select the image of the degradation function.",
                                 "Please enter integer between 0 and 10000 to the Spectral Multiplier edit box." & vbCrLf & "Please enter double to the Noise/Signal Ratio edit box.",
                                 "Please enter integer between 0 and 10000."}, Ui.Messages.ToArray())
               End Sub)
    End Sub

    <Fact>
    Public Sub ReplaceImageLoadsAnotherFile()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenSquare(main)
                   Dim other = MakeTiff(1)
                   Ui.Answer(Sub(dialog)
                                 Ui.ChooseFile(other)
                                 CType(dialog, frmAddDIB).BtnBrowse.PerformClick()
                                 ' Button1 replaces the square with the 40-pixel-wide page that
                                 ' BtnBrowse picked up.
                                 CType(dialog, frmAddDIB).Button1.PerformClick()
                             End Sub)
                   main.MenuTReplaceImage.PerformClick()
                   Assert.Equal(40, view.Tiff.ImageWidth)
                   Assert.True(view.GetDocument.isDirty)
               End Sub)
    End Sub

    <Fact>
    Public Sub RemoveLinesWhitensTheLinesAndKeepsTheRest()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   ' A 1-bit 40 by 30 page: a black row at y 10, a black column at x 5, and a
                   ' black 4 by 4 block from 20 to 23.
                   Dim view = OpenFile(main, MakeGreyTiff(40, 30, 1, 100, Function(x, y) If(y = 10 OrElse x = 5 OrElse (x >= 20 AndAlso x < 24 AndAlso y >= 20 AndAlso y < 24), 0, 255)))
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, frmlineRemover)
                                 ' A value of 150 is out of range and brings the one message; 80
                                 ' then runs the removal.
                                 form.TXTPercent.Text = "150"
                                 Ui.Press("OK")
                                 form.Button1.PerformClick()
                                 form.TXTPercent.Text = "80"
                                 form.Button1.PerformClick()
                             End Sub)
                   main.MenuTRemoveLines.PerformClick()
                   Using image = Shown(view)
                       Assert.Equal(255, CInt(image.GetPixel(30, 10).R))
                       Assert.Equal(255, CInt(image.GetPixel(5, 25).R))
                       ' The row and the column become white, while the small block, which is no
                       ' line, stays black.
                       Assert.Equal(0, CInt(image.GetPixel(21, 21).R))
                   End Using
                   Assert.Equal({"Please integer between 0 and 100 into Edit Box."}, Ui.Messages.ToArray())
                   Assert.True(view.GetDocument.isDirty)
               End Sub)
    End Sub

    <Fact>
    Public Sub RemovePunchHolesWhitensHolesOfTheStandardOrCustomSize()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   ' At 100 dpi a 5 mm hole is 20 pixels across, a 10 mm hole 39.
                   Dim hole = Function(x As Integer, y As Integer, cx As Integer, cy As Integer, r As Double) (x - cx) ^ 2 + (y - cy) ^ 2 <= r * r
                   Dim view = OpenFile(main, MakeGreyTiff(400, 300, 1, 100, Function(x, y) If(hole(x, y, 20, 60, 9.8) OrElse hole(x, y, 40, 200, 19.6) OrElse (x >= 200 AndAlso x < 220 AndAlso y >= 100 AndAlso y < 104), 0, 255)))
                   ' OK as the dialog opens must remove only the 5 mm hole at (20, 60); the 10 mm
                   ' hole and the 20 by 4 bar stay.
                   Ui.Answer(Sub(dialog) CType(dialog, FormPunchHole).buttonOK.PerformClick())
                   main.MenuTRemovePunchHoles.PerformClick()
                   Assert.False(IsBlack(view, 20, 60))
                   Assert.True(IsBlack(view, 40, 200))
                   Assert.True(IsBlack(view, 210, 101))
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormPunchHole)
                                 form.rdCustom.Checked = True
                                 ' A custom size of 0 is refused with the 1 to 64 message; 10 then
                                 ' removes the 10 mm hole.
                                 form.textBox1.Text = "0"
                                 Ui.Press("OK")
                                 form.buttonOK.PerformClick()
                                 form.textBox1.Text = "10"
                                 form.buttonOK.PerformClick()
                             End Sub)
                   main.MenuTRemovePunchHoles.PerformClick()
                   Assert.False(IsBlack(view, 40, 200))
                   Assert.Equal({"Please enter an integer between 1 and 64."}, Ui.Messages.ToArray())
               End Sub)
    End Sub

End Class
