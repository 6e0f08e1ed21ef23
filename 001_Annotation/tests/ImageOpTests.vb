''' <summary>
''' Checks the image operations behind Form1's menu items and one toolbar button. Each test opens a
''' picture it has just built, runs the operation and reads the view's size, depth, pixels and dirty
''' flag back through the fixture helpers. Every test runs inside Ui.Run. Any dialog an operation
''' raises gets a reply that is set up before the click that shows it. Messages collected on the way
''' are compared at the end. The Combine tests drive FormCombineDIB and check the new window it
''' opens or the messages its checks show.
''' </summary>
Public Class ImageOpTests
    ''' <summary>A 20 x 10 page with a black 2 x 2 mark in its top left corner.</summary>
    Private Shared Function OpenMarked(ByVal main As Form1) As AnnoView
        Return OpenFile(main, MakeImage(20, 10, Sub(g) g.FillRectangle(Brushes.Black, 0, 0, 2, 2)), 4)
    End Function

    <Fact>
    Public Sub RotateAndFlipMoveTheCorner()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenMarked(main)
                   ' The turns add up to 90 + 180 + 270 = 540 degrees, a half turn, and the two
                   ' flips add another half turn, so the mark ends where it began: (0,0), (9,0),
                   ' (0,19), (19,9), (0,9), (0,0).
                   main.MenuIR90.PerformClick()
                   ' A quarter turn swaps the sides, from 20 x 10 to 10 x 20, puts the top-left
                   ' mark at the top right and marks the document dirty.
                   Assert.Equal(10, view.Tiff.ImageWidth)
                   Assert.True(IsBlack(view, 9, 0))
                   Assert.True(view.GetDocument.isDirty)
                   main.MenuIR180.PerformClick()
                   Assert.True(IsBlack(view, 0, 19))
                   main.MenuIR270.PerformClick()
                   Assert.Equal(20, view.Tiff.ImageWidth)
                   Assert.True(IsBlack(view, 19, 9))
                   main.MenuIFHoriz.PerformClick()
                   Assert.True(IsBlack(view, 0, 9))
                   main.MenuIFVert.PerformClick()
                   Assert.True(IsBlack(view, 0, 0))
                   Assert.False(IsBlack(view, 0, 9))
               End Sub)
    End Sub

    <Fact>
    Public Sub ConvertToTurnsEachDepthInto24BitsOrGrey()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MakeGreyTiff(8, 8, 1, 200, Function(x, y) If((x + y) Mod 2 = 0, 255, 0)))
                   Ui.Answer(Sub(dialog)
                                 Ui.All(dialog).OfType(Of ComboBox)().First().SelectedIndex = 1
                                 Ui.Button(dialog, "OK").PerformClick()
                             End Sub)
                   ' Entry 1 of the combo box turns the 8 x 8 checkerboard into a 4-wide grey
                   ' page. Each 2 x 2 block holds two whites and two blacks, so a pixel near half
                   ' of 255 is expected, allowed 126..128.
                   main.MenuICMonotoGray.PerformClick()
                   Assert.Equal(8, view.Tiff.ColorDepth)
                   Assert.Equal(4, view.Tiff.ImageWidth)
                   Using image = Shown(view)
                       Assert.InRange(CInt(image.GetPixel(1, 1).R), 126, 128)
                   End Using
                   ' 8to24 is enabled at 8 bits and greyed out once the view is 24-bit.
                   Assert.True(main.MenuIC8to24.Enabled)
                   main.MenuIC8to24.PerformClick()
                   Assert.Equal(24, view.Tiff.ColorDepth)
                   Assert.False(main.MenuIC8to24.Enabled)
                   ' MakeTiffOfDepth(32) gives an RGB page with an extra alpha sample; dropping it
                   ' to 24 bits marks the document dirty.
                   view = OpenFile(main, MakeTiffOfDepth(32))
                   main.MenuIC32to24.PerformClick()
                   Assert.Equal(24, view.Tiff.ColorDepth)
                   Assert.True(view.GetDocument.isDirty)
               End Sub)
    End Sub

    <Fact>
    Public Sub HalftoneScaleAndSkew()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MakeGreyTiff(16, 16, 8, 100, Function(x, y) 128))
                   Ui.Answer(Fill("0"))
                   main.MenuIHalftone.PerformClick()
                   Assert.Equal(1, view.Tiff.ColorDepth)
                   Using image = Shown(view)
                       ' Level 128 everywhere halftones to exactly half of the 256 pixels being
                       ' white.
                       Dim whites = Enumerable.Range(0, 256).Count(Function(i) image.GetPixel(i Mod 16, i \ 16).R > 128)
                       Assert.Equal(128, whites)
                   End Using
                   Ui.Answer(Fill("40", "8"))
                   main.MenuIScale.PerformClick()
                   Assert.Equal({40, 8}, {view.Tiff.ImageWidth, view.Tiff.ImageHeight})
                   ' The first OK, with text that is not a number, raises the range message, which
                   ' is answered by the Press set up just before it. The second OK, with 90, goes
                   ' through, so exactly one message is recorded and the 40 x 8 page turns to 8 x
                   ' 40.
                   Ui.Answer(Sub(dialog)
                                 Dim angle = Ui.All(dialog).OfType(Of TextBox)().First()
                                 angle.Text = "a quarter"
                                 Ui.Press("OK")
                                 Ui.Button(dialog, "OK").PerformClick()
                                 angle.Text = "90"
                                 Ui.Button(dialog, "OK").PerformClick()
                             End Sub)
                   main.MenuISkew.PerformClick()
                   Assert.Equal({"Please enter a number between -360 and 360."}, Ui.Messages.ToArray())
                   Assert.Equal({8, 40}, {view.Tiff.ImageWidth, view.Tiff.ImageHeight})
               End Sub)
    End Sub

    <Fact>
    Public Sub CleanRemovesSpecksFromEveryPixelOrTheAreaGiven()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   ' Specks at (2,2) and (30,30), a 10 x 10 block at (15,2).
                   Dim level = Function(x As Integer, y As Integer) If((x = 2 AndAlso y = 2) OrElse (x = 30 AndAlso y = 30) OrElse (x >= 15 AndAlso x < 25 AndAlso y >= 2 AndAlso y < 12), 0, 255)
                   Dim view = OpenFile(main, MakeGreyTiff(40, 40, 1, 200, level))
                   ' Size 2, limited to an area given by (0,0) and (20,20), which holds the speck
                   ' at (2,2) but not the one at (30,30).
                   Ui.Answer(Fill("2", "0", "0", "20", "20"))
                   main.MenuICFast.PerformClick()
                   Assert.False(IsBlack(view, 2, 2))
                   Assert.True(IsBlack(view, 30, 30))
                   Ui.Answer(Fill("2"))
                   ' With only the size given, the slow clean removes the speck at (30,30) as
                   ' well, while (20,5), inside the 10 x 10 block, stays black and the page stays
                   ' 1-bit.
                   PressTool(main, main.CleanSlowButton)
                   Assert.False(IsBlack(view, 30, 30))
                   Assert.True(IsBlack(view, 20, 5))
                   Assert.Equal(1, view.Tiff.ColorDepth)
               End Sub)
    End Sub

    ''' <summary>
    ''' Fills every field of FormCombineDIB with the offset (5, 20) and one of the two radio
    ''' buttons, then runs Combine from the menu.
    ''' </summary>
    Private Shared Sub Combine(ByVal main As Form1, ByVal source As String, ByVal destination As String, ByVal mask As String, ByVal opaque As Boolean)
        Ui.Answer(Sub(dialog)
                      Dim form = CType(dialog, FormCombineDIB)
                      form.TextBoxSrc.Text = source
                      form.TextBoxDest.Text = destination
                      form.TextBoxMask.Text = mask
                      form.TextBoxX.Text = "5"
                      form.TextBoxY.Text = "20"
                      form.RBOpaque.Checked = opaque
                      form.RBTransparent.Checked = Not opaque
                      form.ButtonOK.PerformClick()
                  End Sub)
        main.MenuCombineDIB.PerformClick()
    End Sub

    <Fact>
    Public Sub CombineLaysTheSourceAtBothOffsetsOpaqueOrTransparent()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim destination = MakeImage(40, 40, Sub(g) g.Clear(Color.Red))
                   Dim source = MakeImage(10, 10, Sub(g) g.FillRectangle(Brushes.Black, 0, 0, 5, 10))
                   Dim mask = MakeImage(10, 10, Sub(g) g.Clear(Color.Black))
                   ' The 10 x 10 source lands at x 5..14, y 20..29 of the red 40 x 40 destination:
                   ' (5,20) takes the source's black left half, (12,20) its white right half, and
                   ' (5,5), outside the source, stays red. The result opens as a new untitled
                   ' window.
                   Combine(main, source, destination, mask, True)
                   Dim view = CType(main.ActiveMdiChild, AnnoView)
                   Assert.Equal("Untitled - 0:1", view.Text)
                   Using image = Shown(view)
                       Assert.Equal(Color.Black.ToArgb(), image.GetPixel(5, 20).ToArgb())
                       Assert.Equal(Color.White.ToArgb(), image.GetPixel(12, 20).ToArgb())
                       Assert.Equal(Color.Red.ToArgb(), image.GetPixel(5, 5).ToArgb())
                   End Using
                   ' Transparent lets the destination through where the source is white, so
                   ' (12,20) shows red while the black stays.
                   Combine(main, source, destination, mask, False)
                   Using image = Shown(CType(main.ActiveMdiChild, AnnoView))
                       Assert.Equal(Color.Black.ToArgb(), image.GetPixel(5, 20).ToArgb())
                       Assert.Equal(Color.Red.ToArgb(), image.GetPixel(12, 20).ToArgb())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CombineChecksItsFields()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim picture = MakeImage(10, 10, Sub(g) g.Clear(Color.Black))
                   Ui.Answer(Sub(dialog)
                                 Dim form = CType(dialog, FormCombineDIB)
                                 ' Each Press("OK") is set up before the OK click whose message it
                                 ' answers: first empty fields, then X 10 on a 10-wide picture
                                 ' whose top X is 9, then a value too large for an Integer.
                                 Ui.Press("OK")
                                 form.ButtonOK.PerformClick()
                                 form.TextBoxSrc.Text = picture
                                 form.TextBoxDest.Text = picture
                                 form.TextBoxMask.Text = picture
                                 form.TextBoxX.Text = "10"
                                 form.TextBoxY.Text = "0"
                                 Ui.Press("OK")
                                 form.ButtonOK.PerformClick()
                                 form.TextBoxX.Text = "99999999999"
                                 Ui.Press("OK")
                                 form.ButtonOK.PerformClick()
                                 form.ButtonCancel.PerformClick()
                             End Sub)
                   main.MenuCombineDIB.PerformClick()
                   Assert.Equal({"The Source file editbox is empty.", "The X offset must be between 0 and  9.", "The offset values must me integer."}, Ui.Messages.ToArray())
                   Assert.Empty(main.MdiChildren)
               End Sub)
    End Sub
End Class
