Imports BitMiracle.LibTiff.Classic

Public Class FormatTests
    ''' <summary>A 1-bit page, 64 x 40 at 200 dpi, with a black diagonal band and a black block.</summary>
    Private Shared Function MonoPage() As String
        ' Black (level 0) where x and y differ by less than 3, a diagonal band five pixels across,
        ' or where x > 40 and y > 20, a 23 x 19 block in the bottom right corner; every other
        ' pixel is 255 and so becomes a set bit in the 1-bit page.
        Return MakeGreyTiff(64, 40, 1, 200, Function(x, y) If(Math.Abs(x - y) < 3 OrElse (x > 40 AndAlso y > 20), 0, 255))
    End Function

    Private Shared Function Bits(ByVal view As AnnoView) As String
        Using image = Shown(view)
            ' One character per pixel, row by row: pixel i sits at (i Mod width, i \ width), so in
            ' a 64-wide image i = 65 is (1, 1). Equal strings mean the same dark pattern in the
            ' same order; the width itself is not part of the string.
            Return String.Concat(Enumerable.Range(0, image.Width * image.Height).Select(Function(i) If(image.GetPixel(i Mod image.Width, i \ image.Width).R < 128, "1", "0")))
        End Using
    End Function

    ''' <summary>File > Save As with the entry given, then the answers to the dialogs that follow.</summary>
    Private Shared Sub SaveAs(ByVal main As Form1, ByVal name As String, ByVal entry As Integer, ByVal ParamArray thenAnswer() As Action(Of Form))
        ' The file choice and the replies are set up before the menu click that raises the
        ' dialogs, in the order the dialogs appear.
        Ui.ChooseFile(name, entry)
        For Each reply In thenAnswer
            Ui.Answer(reply)
        Next
        main.MenuSaveAs.PerformClick()
    End Sub

    Private Shared Function Press(ByVal button As String) As Action(Of Form)
        Return Sub(dialog) Ui.Button(dialog, button).PerformClick()
    End Function

    <Fact>
    Public Sub CalsSavesAndOpensAgainAndAsksAboutColour()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MonoPage())
                   Dim name = TempName(".cal")
                   ' Entry 4 writes the file that is checked below for the text rdensty: 0200,
                   ' matching the 200 dpi that MonoPage set.
                   SaveAs(main, name, 4)
                   Dim again = OpenFile(main, name, 1)
                   Assert.Equal(Bits(view), Bits(again))
                   Assert.Contains("rdensty: 0200", Text.Encoding.ASCII.GetString(File.ReadAllBytes(name)))
                   ' Save writes the format that Save As chose.
                   view.Activate()
                   ' A quarter turn makes the 64 x 40 page 40 wide, so a width of 40 on reopening
                   ' shows that plain Save wrote to the same name in the format Save As chose.
                   main.MenuIR90.PerformClick()
                   main.MenuSave.PerformClick()
                   Assert.Equal(40, OpenFile(main, name, 5).Tiff.ImageWidth)
                   OpenFile(main, MakeBmp(24), 4)
                   Dim colour = TempName(".cal")
                   ' The 24-bit BMP is not monochrome, so Save As asks first; No writes nothing,
                   ' and Yes writes a file whose width, 20, is the BMP's own.
                   SaveAs(main, colour, 4, Press("No"))
                   Assert.False(File.Exists(colour))
                   SaveAs(main, colour, 4, Press("Yes"))
                   Assert.Equal(20, OpenFile(main, colour, 5).Tiff.ImageWidth)
                   Assert.Equal({"The image must be Monochrome. Do you want to continue?", "The image must be Monochrome. Do you want to continue?"}, Ui.Messages.ToArray())
               End Sub)
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub CcittSavesEachSchemeAndOpensWithTheSameLayout(ByVal scheme As Integer)
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MonoPage())
                   Dim name = TempName(".raw")
                   ' A raw file keeps no size, so reopening takes two dialogs: the scheme, then
                   ' the offset, width and height (0, 64, 40 for the page written) and two combo
                   ' boxes left at index 0.
                   SaveAs(main, name, 5, Fill(scheme))
                   Dim again = OpenFile(main, name, 6, Fill(scheme), Fill("0", "64", "40", 0, 0))
                   Assert.Equal(Bits(view), Bits(again))
                   Assert.Equal(name & " - 1:1", again.Text)
               End Sub)
    End Sub

    ''' <summary>Each byte's bits in the other order.</summary>
    Private Shared Function Reversed(ByVal b As Byte) As Byte
        Dim r = 0
        For i As Integer = 0 To 7
            ' Bit i moves to bit 7 - i: &H01 becomes &H80 and &H0F becomes &HF0.
            If (b And (1 << i)) <> 0 Then r = r Or (&H80 >> i)
        Next
        Return CByte(r)
    End Function

    <Fact>
    Public Sub CcittReadsTheOffsetBitOrderAndByteOrderGiven()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MonoPage())
                   Dim name = TempName(".raw")
                   SaveAs(main, name, 5, Fill(2))
                   Dim data = File.ReadAllBytes(name)
                   Dim odd = data.Length Mod 2 = 1
                   ' An odd length gets one zero byte so that the swap, which reads index i Xor 1,
                   ' always has a partner: with five bytes, index 4 pairs with the added index 5.
                   If odd Then data = data.Concat({CByte(0)}).ToArray()
                   ' Seven bytes before the data, the bits of each byte reversed, each pair of bytes swapped.
                   Dim changed = Enumerable.Repeat(CByte(&HAA), 7).Concat(Enumerable.Range(0, data.Length).Select(Function(i) Reversed(data(i Xor 1)))).ToArray()
                   ' Output byte 7 + i holds data(i Xor 1) with its bits reversed, so output 7
                   ' comes from data 1 and output 8 from data 0.
                   File.WriteAllBytes(name, changed)
                   ' Offset 7 skips the added bytes, and the two combo boxes at index 1 undo the
                   ' bit reversal and the pair swap, giving back the saved pixels.
                   Assert.Equal(Bits(view), Bits(OpenFile(main, name, 6, Fill(2), Fill("7", "64", "40", 1, 1))))
                   Dim before = main.MdiChildren.Length
                   Dim wrong = OpenFile(main, name, 6, Fill(2), Fill("7", "64", "40", 0, 0))
                   ' With both left at index 0, the reader may refuse the file and open no new
                   ' window, or open one with other pixels; either outcome passes, and only a
                   ' match fails.
                   Assert.True(main.MdiChildren.Length = before OrElse Bits(wrong) <> Bits(view))
               End Sub)
    End Sub

    <Fact>
    Public Sub MmrFilesWithAndWithoutHeaderOpenAgain()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MonoPage())
                   Dim withHeader = TempName(".ica")
                   Dim raw = TempName(".ica")
                   SaveAs(main, withHeader, 6, Fill(1))
                   SaveAs(main, raw, 6, Fill(0))
                   ' With the header, one dialog is enough; the raw file below also needs the size
                   ' dialog.
                   Dim headed = OpenFile(main, withHeader, 7, Fill(1))
                   Assert.Equal(Bits(view), Bits(headed))
                   Assert.Equal(withHeader & " - 1:1", headed.Text)
                   main.MenuIR180.PerformClick()
                   ' Cancel is set up before Save, so the save dialog is dismissed and the rotated
                   ' document stays dirty; the next Save, answered with Fill(1), clears it.
                   Ui.Press("Cancel")
                   main.MenuSave.PerformClick()
                   Assert.True(headed.GetDocument.isDirty)
                   Ui.Answer(Fill(1))
                   main.MenuSave.PerformClick()
                   Assert.False(headed.GetDocument.isDirty)
                   ' Bits(headed) is taken after the half turn, so this compares the rotated view
                   ' with what Save wrote.
                   Assert.Equal(Bits(headed), Bits(OpenFile(main, withHeader, 7, Fill(1))))
                   Dim again = OpenFile(main, raw, 7, Fill(0), Fill("0", "64", "40", 0, 0))
                   Assert.Equal(Bits(view), Bits(again))
                   main.MenuIR180.PerformClick()
                   Ui.Answer(Fill(0))
                   main.MenuSave.PerformClick()
                   ' A half turn keeps the page at 64 x 40, so the same layout reads it;
                   ' Bits(again) is taken after the turn.
                   Dim rotated = OpenFile(main, raw, 7, Fill(0), Fill("0", "64", "40", 0, 0))
                   Assert.Equal(Bits(again), Bits(rotated))
               End Sub)
    End Sub

    <Fact>
    Public Sub TextFileBecomesAFaxPage()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = TempName(".txt")
                   File.WriteAllText(name, "HELLO" & vbTab & "FAX" & vbCrLf & "second line" & vbCrLf)
                   Dim view = OpenFile(main, name, 8, Sub(dialog)
                                                          Dim form = CType(dialog, FormText)
                                                          Assert.Equal(name, form.filename)
                                                          Ui.All(dialog).OfType(Of TextBox)().OrderBy(Function(c) c.Top).First().Text = "800"
                                                          Ui.Button(dialog, "OK").PerformClick()
                                                      End Sub)
                   Assert.Equal({800, 2200, 1}, {view.Tiff.ImageWidth, view.Tiff.ImageHeight, view.Tiff.ColorDepth})
                   Using image = Shown(view)
                       ' True when any pixel in the half-open box from (left, top) to (right,
                       ' bottom) has red below 128.
                       Dim black = Function(left As Integer, top As Integer, right As Integer, bottom As Integer) Enumerable.Range(top, bottom - top).Any(Function(y) Enumerable.Range(left, right - left).Any(Function(x) image.GetPixel(x, y).R < 128))
                       ' The two lines of text land in the bands 60..110 and 110..160, with
                       ' nothing in the top 55 rows or from row 200 down.
                       Assert.True(black(60, 60, 400, 110))
                       Assert.True(black(60, 110, 400, 160))
                       Assert.False(black(0, 0, 800, 55))
                       Assert.False(black(0, 200, 800, 2200))
                   End Using
               End Sub)
    End Sub

    Private Shared Function Tag(ByVal name As String, ByVal field As TiffTag) As Integer
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "r")
            Return tiff.GetField(field)(0).ToInt()
        End Using
    End Function

    <Theory>
    <InlineData(7, 9, 2)>
    <InlineData(8, 10, 1)>
    <InlineData(9, 11, 2)>
    Public Sub FaxTiffFilesSaveAtTheFaxWidthAndOpenAgain(ByVal saveEntry As Integer, ByVal openEntry As Integer, ByVal fillOrder As Integer)
        Ui.Run(Sub()
                   Dim main = StartMain()
                   ' The page is already 1-bit and 1728 wide, so saving it raises no question; the
                   ' only message recorded comes from the BMP.
                   Dim fax = MakeGreyTiff(1728, 30, 1, 200, Function(x, y) If(x < 100, 0, 255))
                   Dim view = OpenFile(main, fax)
                   Dim name = TempName(".tif")
                   SaveAs(main, name, saveEntry)
                   Assert.Equal(3, Tag(name, TiffTag.COMPRESSION))
                   ' Each save entry writes its own fill order: 2 for entries 7 and 9, and 1 for
                   ' entry 8, as the InlineData rows pair them.
                   Assert.Equal(fillOrder, Tag(name, TiffTag.FILLORDER))
                   Assert.Equal(0, Tag(name, TiffTag.PAGENUMBER))
                   Dim again = OpenFile(main, name, openEntry)
                   Assert.Equal(Bits(view), Bits(again))
                   OpenFile(main, MakeBmp(24), 4)
                   Dim scaled = TempName(".tif")
                   SaveAs(main, scaled, saveEntry, Press("Yes"))
                   Assert.Equal({"The image must be Monochrome and 1728 width. Do you want to continue?"}, Ui.Messages.ToArray())
                   Assert.Equal(1728, Tag(scaled, TiffTag.IMAGEWIDTH))
               End Sub)
    End Sub

    <Fact>
    Public Sub ModifyCurrentPageKeepsThePageCompression()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim page = OpenFile(main, MakeTiff(2))
                   Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(page.GetDocument.szFileName, "r")
                       Assert.Equal(5, tiff.GetField(TiffTag.COMPRESSION)(0).ToInt())
                   End Using
                   main.MenuIR180.PerformClick()
                   ' The rotated image's handle goes to ModifyCurrentPage, which must return
                   ' non-zero; the file is then read again for its compression and its pages.
                   Assert.NotEqual(0, page.ModifyCurrentPage(page.Tiff.hDib))
                   Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(page.GetDocument.szFileName, "r")
                       Assert.Equal(5, tiff.GetField(TiffTag.COMPRESSION)(0).ToInt())
                   End Using
                   ' Each page is one uniform grey, so the half turn leaves each first pixel's
                   ' level as it was; 40 and 80 show that both pages are still there, in order.
                   Assert.Equal({40, 80}, PageLevels(page.GetDocument.szFileName))
               End Sub)
    End Sub
End Class
