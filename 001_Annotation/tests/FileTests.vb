''' <summary>
''' Drives the main form on the UI thread through its file commands and page navigation, and checks
''' the views, menus and files that result. Each test starts a fresh main window, writes its own
''' TIFF or BMP files, and opens them by an Open-dialog entry number. The asserts cover view titles,
''' image width and colour depth, menu state, the document's dirty flag and the bytes written by
''' Save and Save As. Answers to dialogs and message boxes are registered before the menu click that
''' raises them, and the recorded message texts are compared at the end.
''' </summary>
Public Class FileTests
    <Fact>
    Public Sub OpenShowsPageOneOfATiffByEachEntry()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   For Each entry In New Integer() {1, 2, 3}
                       Dim view = OpenFile(main, name, entry)
                       ' The title ends in page count, then current page: three pages showing the
                       ' first gives " - 3:1".
                       Assert.Equal(name & " - 3:1", view.Text)
                       Assert.Equal(40, view.Tiff.ImageWidth)
                       Assert.Equal(24, view.Tiff.ColorDepth)
                   Next
                   ' Opening the same file again adds another view, so three views are left and
                   ' Close is shown.
                   Assert.Equal(3, main.MdiChildren.Length)
                   Assert.True(main.MenuClose.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenReadsBitmapsAndKeepsThe32BitImage()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MakeBmp(24), 4)
                   Assert.Equal(20, view.Tiff.ImageWidth)
                   Assert.Equal(24, view.Tiff.ColorDepth)
                   Assert.True(main.MenuIRotate.Enabled)
                   ' A 24-bit bitmap keeps no 32-bit handle, and the 32-to-24 conversion stays
                   ' disabled.
                   Assert.False(main.MenuIC32to24.Enabled)
                   Assert.Equal(0, view.Tiff.hDib32)
                   view = OpenFile(main, MakeBmp(32), 1)
                   ' A 32-bit bitmap is shown at 24 bits while its 32-bit image is kept in hDib32.
                   Assert.Equal(24, view.Tiff.ColorDepth)
                   Assert.NotEqual(0, view.Tiff.hDib32)
               End Sub)
    End Sub

    <Fact>
    Public Sub AFileThatDoesNotLoadClosesItsView()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = TempName(".tif")
                   File.WriteAllText(name, "not an image")
                   OpenFile(main, name)
                   ' Pump processes pending window messages, so the view's closing has happened
                   ' before the check.
                   Ui.Pump()
                   Assert.Empty(main.MdiChildren)
               End Sub)
    End Sub

    <Fact>
    Public Sub TestTifBesideTheProgramOpensAtStart()
        Ui.Run(Sub()
                   Dim name = Application.StartupPath & "\test.tif"
                   MakeTiff(2, Path.Combine(Application.StartupPath, "test.tif"))
                   Try
                       Dim main = StartMain()
                       Assert.Equal(name & " - 2:1", main.ActiveMdiChild.Text)
                   Finally
                       ' The file is deleted in Finally so that later tests, which also start the
                       ' main form, do not open it at start.
                       File.Delete(Path.Combine(Application.StartupPath, "test.tif"))
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub CloseAndExitCloseTheViews()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(1)
                   OpenFile(main, name)
                   main.MenuClose.PerformClick()
                   Ui.Pump()
                   Assert.Empty(main.MdiChildren)
                   ' With no view left, Close is hidden again; Exit then has to close both
                   ' remaining views.
                   Assert.False(main.MenuClose.Visible)
                   OpenFile(main, name)
                   OpenFile(main, name)
                   main.MenuExit.PerformClick()
                   Ui.Pump()
                   Assert.Empty(main.MdiChildren)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesTheCurrentPageBackInPlace()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   Dim view = OpenFile(main, name)
                   main.MenuVPageNext.PerformClick()
                   ' Page two is turned by 90 degrees, which marks the document modified until
                   ' Save.
                   main.MenuIR90.PerformClick()
                   Assert.True(view.GetDocument.isDirty)
                   main.MenuSave.PerformClick()
                   Assert.False(view.GetDocument.isDirty)
                   ' Save must rewrite only that page. All three pages keep their order, and page
                   ' two, index 1 for SetDirectory, now has a length of 41, which was its width
                   ' before the turn.
                   Assert.Equal(New Integer() {40, 80, 120}, PageLevels(name))
                   Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "r")
                       tiff.SetDirectory(1)
                       Assert.Equal(41, tiff.GetField(BitMiracle.LibTiff.Classic.TiffTag.IMAGELENGTH)(0).ToInt())
                   End Using
                   Dim bmp = MakeBmp(24)
                   view = OpenFile(main, bmp, 4)
                   main.MenuIFHoriz.PerformClick()
                   main.MenuSave.PerformClick()
                   Using image As New Bitmap(bmp)
                       ' After a horizontal flip, x maps to 19 - x in the 20-pixel-wide bitmap
                       ' saved in place, so column 0 must be white and column 19 red.
                       Assert.Equal(Color.White.ToArgb(), image.GetPixel(0, 0).ToArgb())
                       Assert.Equal(Color.Red.ToArgb(), image.GetPixel(19, 0).ToArgb())
                   End Using
               End Sub)
    End Sub

    ''' <summary>The one file that Save As wrote under that name (the dialog adds the entry's extension).</summary>
    Private Shared Function Saved(ByVal name As String) As String
        ' Single fails unless exactly one file matches, so each name may be saved only once.
        Return Directory.GetFiles(Path.GetDirectoryName(name), Path.GetFileName(name) & ".*").Single()
    End Function

    <Fact>
    Public Sub SaveAsWritesEachFormatThatOpensAgain()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MakeBmp(32), 4)
                   Dim name = TempName("")
                   For Each entry In New Integer() {1, 2, 3}
                       Ui.ChooseFile(name & entry, entry)
                       ' Each pass saves the 32-bit bitmap as name1, name2 and name3 under entries
                       ' 1 to 3.
                       main.MenuSaveAs.PerformClick()
                   Next
                   Using image As New Bitmap(Saved(name & "2"))
                       Assert.Equal(Color.Red.ToArgb(), image.GetPixel(0, 0).ToArgb())
                   End Using
                   Dim again = OpenFile(main, Saved(name & "1"))
                   Assert.Equal(20, again.Tiff.ImageWidth)
                   Assert.Equal(New Integer() {255}, PageLevels(Saved(name & "1")))
                   again = OpenFile(main, Saved(name & "3"), 4)
                   Assert.NotEqual(0, again.Tiff.hDib32)
                   ' Bytes 28 and 29 of a BMP hold the info header's bit count, and entry 3 must
                   ' keep 32 bits.
                   Assert.Equal(32, BitConverter.ToInt16(File.ReadAllBytes(Saved(name & "3")), 28))
                   ' A 1-bit page stays 1-bit.
                   Dim mono = TempName(".bmp")
                   Using image As New Bitmap(8, 8, Imaging.PixelFormat.Format1bppIndexed)
                       image.Save(mono, Imaging.ImageFormat.Bmp)
                   End Using
                   Assert.Equal(1, OpenFile(main, mono, 4).Tiff.ColorDepth)
                   Ui.ChooseFile(name & "4", 2)
                   main.MenuSaveAs.PerformClick()
                   ' The 1-bit page saved by entry 2 keeps a bit count of 1.
                   Assert.Equal(1, BitConverter.ToInt16(File.ReadAllBytes(Saved(name & "4")), 28))
               End Sub)
    End Sub

    <Fact>
    Public Sub DefaultFileFormatIsTheEntrySaveAsPreselects()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   OpenFile(main, MakeTiff(1))
                   Ui.Answer(Sub(dialog)
                                 ' Index 1 is the second format in FormDefExt's list, so m_iDefExt
                                 ' becomes 1 + 1 = 2, which is FIL_BMP there.
                                 Ui.All(dialog).OfType(Of ComboBox)().First().SelectedIndex = 1
                                 Ui.Button(dialog, "OK").PerformClick()
                             End Sub)
                   main.MenuTDefFileFormat.PerformClick()
                   Assert.Equal(2, main.m_iDefExt)
                   Dim name = TempName("")
                   ' No entry is chosen: the name gets the extension of the preselected one.
                   Ui.ChooseFile(name)
                   main.MenuSaveAs.PerformClick()
                   Assert.Equal(".bmp", Path.GetExtension(Saved(name)).ToLower())
               End Sub)
    End Sub

    <Fact>
    Public Sub PageForwardAndBackwardAskToSaveAModifiedPage()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   Dim view = OpenFile(main, name)
                   ' On page one Prev is disabled; after two Next clicks the title reads 3:3 and
                   ' Next is disabled.
                   Assert.False(main.MenuVPagePrev.Enabled)
                   main.MenuVPageNext.PerformClick()
                   main.MenuVPageNext.PerformClick()
                   Assert.Equal(name & " - 3:3", view.Text)
                   Assert.Equal(42, view.Tiff.ImageWidth)
                   Assert.False(main.MenuVPageNext.Enabled)
                   main.MenuIR180.PerformClick()
                   ' The rotation leaves the page modified, so the Prev click raises the save
                   ' prompt. The answer No is registered before the click, and the title still
                   ' moves to page two.
                   Ui.Press("No")
                   main.MenuVPagePrev.PerformClick()
                   Assert.Equal(name & " - 3:2", view.Text)
                   Assert.Equal(New String() {"Do you want to save the modified picture?"}, Ui.Messages.ToArray())
                   Assert.True(main.MenuVPageNext.Enabled)
                   Assert.True(main.MenuVPagePrev.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub DimensionsShowNameWidthHeightAndBits()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(1)
                   OpenFile(main, name)
                   Dim shown As String() = Nothing
                   Ui.Answer(Sub(dialog)
                                 Dim info = CType(dialog, FormInfo)
                                 shown = {info.fileName.Text, info.Lwidth.Text, info.Lheight.Text, info.bit.Text}
                                 dialog.Close()
                             End Sub)
                   main.MenuIDimension.PerformClick()
                   ' MakeTiff(1) gives a 40 by 30 24-bit page, shown with the full file name.
                   Assert.Equal({name, "40", "30", "24"}, shown)
               End Sub)
    End Sub
End Class
