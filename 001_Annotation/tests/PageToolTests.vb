''' <summary>
''' Drives the Tools menu's page commands (insert, delete, insert/move, reorder and split) on TIFF
''' files made by MakeTiff, through the modal dialogs those commands open. Each test queues its
''' answers with Ui.Answer and Ui.Press before the menu click that opens the first dialog. There is
''' one answer per modal window, in the order the windows appear, and that includes the message box
''' that follows a command. An answer that itself opens another dialog queues that dialog's answer
''' just before its click. Results are read from the file through PageLevels, from the view's page
''' count and title, and from the message texts Ui collects.
''' </summary>
Public Class PageToolTests
    ''' <summary>
    ''' Only queues the answer for the next FormInsertImage; the caller still clicks the menu that
    ''' opens it. The two radio buttons get opposite values, so just one position is chosen.
    ''' </summary>
    Private Shared Sub InsertAt(ByVal page As String, ByVal before As Boolean)
        Ui.Answer(Sub(dialog)
                      Dim insert = CType(dialog, FormInsertImage)
                      insert.TextBoxPage.Text = page
                      insert.RBBefore.Checked = before
                      insert.RBAfter.Checked = Not before
                      insert.BtnOK.PerformClick()
                  End Sub)
    End Sub

    ''' <summary>
    ''' With three pages reading 40, 80 and 120, inserting before page 2 puts the new page, which
    ''' reads 40, at index 1. Inserting after page 4 of the four pages then appends it as the fifth.
    ''' </summary>
    <Fact>
    Public Sub InsertImageGoesBeforeOrAfterThePageGiven()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   Dim view = OpenFile(main, name)
                   main.MenuVPageNext.PerformClick()
                   InsertAt("2", True)
                   ' Answers the message box shown after the insert, so it is queued after
                   ' InsertAt's answer for the dialog.
                   Ui.Press("OK")
                   main.MenuTInsertImage.PerformClick()
                   Assert.Equal({40, 40, 80, 120}, PageLevels(name))
                   InsertAt("4", False)
                   Ui.Press("OK")
                   main.MenuTInsertImage.PerformClick()
                   Assert.Equal({40, 40, 80, 120, 40}, PageLevels(name))
                   ' The open view's own count follows both inserts: 3 + 2 = 5.
                   Assert.Equal(5, view.m_nNumOfPages)
               End Sub)
    End Sub

    ''' <summary>
    ''' Every refused entry must leave the file as it was and show its message. The seven expected
    ''' texts at the end come in the order the dialogs were answered.
    ''' </summary>
    <Fact>
    Public Sub PageNumbersOutOfRangeOrFractionsOrEmptyAreRefused()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   OpenFile(main, name)
                   Ui.Answer(Sub(dialog)
                                 Dim insert = CType(dialog, FormInsertImage)
                                 ' Each wrong entry (a fraction, an empty box, a page past the
                                 ' last of three) shows an error box. Its OK press is therefore
                                 ' queued before the click that shows it.
                                 For Each wrong In {"2.5", "", "4"}
                                     Ui.Press("OK")
                                     insert.TextBoxPage.Text = wrong
                                     insert.BtnOK.PerformClick()
                                 Next
                                 ' Cancel closes the dialog without inserting anything.
                                 insert.BtnCancel.PerformClick()
                             End Sub)
                   main.MenuTInsertImage.PerformClick()
                   Ui.Answer(Sub(dialog)
                                 Dim delete = CType(dialog, FormDeleteImage)
                                 Ui.Press("OK")
                                 ' Page 0 is below the range; the delete form's message has two
                                 ' spaces before the 3.
                                 delete.TextBoxDelIndex.Text = "0"
                                 delete.BtnOK.PerformClick()
                                 delete.BtnCancel.PerformClick()
                             End Sub)
                   main.MenuTDeleteImage.PerformClick()
                   Ui.Answer(Sub(dialog)
                                 Dim move = CType(dialog, FormInsertMove)
                                 Ui.Press("OK")
                                 ' From keeps the page 1 it opens with, so a destination of 1
                                 ' gives the 'must be different' message.
                                 move.TextBoxImgTo.Text = "1"
                                 move.BtnOK.PerformClick()
                                 ' A number too large for a page stops at its error.
                                 Ui.Press("OK")
                                 ' This entry's message is 'Error:  6'; 6 is Visual Basic's
                                 ' run-time Overflow error number.
                                 move.TextBoxImgFrom.Text = "1e30"
                                 move.BtnOK.PerformClick()
                                 move.BtnCancel.PerformClick()
                             End Sub)
                   main.MenuTInsMoveImg.PerformClick()
                   Ui.Answer(Sub(dialog)
                                 Dim split = CType(dialog, FormSplit)
                                 ' A new-file name is chosen through the file dialog ButtonNew
                                 ' opens, so the refusal comes from the page 'x' alone.
                                 split.ComboBoxSplitPage.Text = "x"
                                 Ui.ChooseFile(TempName(".tif"))
                                 split.ButtonNew.PerformClick()
                                 Ui.Press("OK")
                                 split.ButtonOK.PerformClick()
                                 split.ButtonCancel.PerformClick()
                             End Sub)
                   main.MenuTSplitTiff.PerformClick()
                   ' Insert uses this text for all three wrong entries; its upper bound follows
                   ' the three pages.
                   Dim wrongPage = "Image number must be an integer number between 1 and 3 !"
                   ' The split range ends at 2 for three pages. Splitting at page N keeps pages 1
                   ' to N, so N = 3 would leave nothing for the new file.
                   Assert.Equal({wrongPage, wrongPage, wrongPage, "Image number must be an integer number between 1 and  3 !", "Image 'from position' and 'to position' must be different!",
                                 "Error:  6", "Invalid page number entered." & vbCrLf & "The Image number must be between 1 and 2."}, Ui.Messages.ToArray())
                   ' The file is untouched after all the refusals.
                   Assert.Equal({40, 80, 120}, PageLevels(name))
               End Sub)
    End Sub

    ''' <summary>
    ''' Deleting page 2 of 40, 80, 120 leaves 40 and 120. The reloaded title ends ' - 2:1', its
    ''' first number following the page count as ' - 3:1' does for three pages.
    ''' </summary>
    <Fact>
    Public Sub DeleteImageRemovesThePageAndReloads()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   OpenFile(main, name)
                   Ui.Answer(Sub(dialog)
                                 CType(dialog, FormDeleteImage).TextBoxDelIndex.Text = "2"
                                 ' Queued before BtnOK is clicked, since that click shows the
                                 ' message box this press answers.
                                 Ui.Press("OK")
                                 CType(dialog, FormDeleteImage).BtnOK.PerformClick()
                             End Sub)
                   main.MenuTDeleteImage.PerformClick()
                   Assert.Equal({40, 120}, PageLevels(name))
                   Assert.EndsWith(" - 2:1", main.ActiveMdiChild.Text)
               End Sub)
    End Sub

    ''' <summary>Tools > Insert/Move Image of the page given to page 1, answering OK to the message that follows.</summary>
    Private Shared Sub MoveToFirst(ByVal main As Form1, ByVal page As String)
        ' The OK press is queued inside the answer, ahead of the click whose message it answers.
        ' When the move fails, that press answers the error message instead.
        Ui.Answer(Sub(dialog)
                      Dim move = CType(dialog, FormInsertMove)
                      move.TextBoxImgFrom.Text = page
                      move.TextBoxImgTo.Text = "1"
                      Ui.Press("OK")
                      move.BtnOK.PerformClick()
                  End Sub)
        main.MenuTInsMoveImg.PerformClick()
    End Sub

    ''' <summary>
    ''' On four pages 40, 80, 120, 160, moving page 1 to 3 gives 80, 120, 40, 160. Moving page 4 to
    ''' 1 then gives 160, 80, 120, 40.
    ''' </summary>
    <Fact>
    Public Sub InsertMoveMovesAPageForwardAndBackward()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(4)
                   Dim view = OpenFile(main, name)
                   Dim proposed As String = Nothing
                   Ui.Answer(Sub(dialog)
                                 Dim move = CType(dialog, FormInsertMove)
                                 ' The dialog opens with From already filled in as ' 1', leading
                                 ' space included.
                                 proposed = move.TextBoxImgFrom.Text
                                 move.TextBoxImgTo.Text = "3"
                                 move.BtnOK.PerformClick()
                             End Sub)
                   main.MenuTInsMoveImg.PerformClick()
                   Assert.Equal(" 1", proposed)
                   Assert.Equal({80, 120, 40, 160}, PageLevels(name))
                   ' The view reloads after the move, and its first page now reads 80, the old
                   ' page 2.
                   Using image = Shown(view)
                       Assert.Equal(80, CInt(image.GetPixel(0, 0).R))
                   End Using
                   MoveToFirst(main, "4")
                   Assert.Equal({160, 80, 120, 40}, PageLevels(name))
                   ' A page that cannot be read is not inserted, and so stays where it was.
                   Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "a")
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.IMAGEWIDTH, 8)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.IMAGELENGTH, 8)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.BITSPERSAMPLE, 8)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.SAMPLESPERPIXEL, 3)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.PHOTOMETRIC, BitMiracle.LibTiff.Classic.Photometric.RGB)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.PLANARCONFIG, BitMiracle.LibTiff.Classic.PlanarConfig.CONTIG)
                       tiff.SetField(BitMiracle.LibTiff.Classic.TiffTag.COMPRESSION, 60000)
                       tiff.WriteRawStrip(0, New Byte(191) {}, 192)
                   End Using
                   ' Reopened so that the view counts the fifth page before it is moved.
                   OpenFile(main, name)
                   MoveToFirst(main, "5")
                   ' The OK press queued by MoveToFirst answers this error message.
                   Assert.Equal("Error in 'Insert/Move' (insert2) method", Ui.Messages.Last())
                   Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "r")
                       ' Still five pages: the failed move neither dropped the page nor added a
                       ' copy of it.
                       Assert.Equal(5, tiff.NumberOfDirectories())
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Reordering with nothing changed rewrites the file with its pages in the same order and
    ''' reports success once.
    ''' </summary>
    <Fact>
    Public Sub ReorderingChangesRewritesTheFileInPageOrder()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   OpenFile(main, name)
                   ' Answers the 'Successfully done.' message.
                   Ui.Press("OK")
                   main.MenuTReorderingChanges.PerformClick()
                   Assert.Equal({"Successfully done."}, Ui.Messages.ToArray())
                   Assert.Equal({40, 80, 120}, PageLevels(name))
                   Assert.EndsWith(" - 3:1", main.ActiveMdiChild.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Splitting at page N keeps pages 1 to N in the source and writes the rest to the new file.
    ''' Three pages split at 2 give 40, 80 and 120. A four-page source chosen in the dialog, split
    ''' at 1, keeps 40 and gives 80, 120, 160.
    ''' </summary>
    <Fact>
    Public Sub SplitMovesTheLaterPagesToTheNewFile()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim name = MakeTiff(3)
                   Dim other = MakeTiff(4)
                   Dim firstNew = TempName(".tif")
                   Dim secondNew = TempName(".tif")
                   OpenFile(main, name)
                   Ui.Answer(Sub(dialog)
                                 Dim split = CType(dialog, FormSplit)
                                 split.ComboBoxSplitPage.SelectedItem = "2"
                                 ' Queued just before ButtonNew, whose file dialog takes it; the
                                 ' later OK press answers the message that follows ButtonOK.
                                 Ui.ChooseFile(firstNew)
                                 split.ButtonNew.PerformClick()
                                 Ui.Press("OK")
                                 split.ButtonOK.PerformClick()
                             End Sub)
                   main.MenuTSplitTiff.PerformClick()
                   Assert.Equal({40, 80}, PageLevels(name))
                   Assert.Equal({120}, PageLevels(firstNew))
                   ' The open view reloads with its two remaining pages.
                   Assert.EndsWith(" - 2:1", main.ActiveMdiChild.Text)
                   Ui.Answer(Sub(dialog)
                                 Dim split = CType(dialog, FormSplit)
                                 ' ButtonSrc picks a source other than the open file, through a
                                 ' file dialog of its own.
                                 Ui.ChooseFile(other)
                                 split.ButtonSrc.PerformClick()
                                 Ui.ChooseFile(secondNew)
                                 split.ButtonNew.PerformClick()
                                 ' The split page is picked only after the four-page source has
                                 ' been chosen.
                                 split.ComboBoxSplitPage.SelectedItem = "1"
                                 Ui.Press("OK")
                                 split.ButtonOK.PerformClick()
                             End Sub)
                   main.MenuTSplitTiff.PerformClick()
                   Assert.Equal({40}, PageLevels(other))
                   Assert.Equal({80, 120, 160}, PageLevels(secondNew))
               End Sub)
    End Sub
End Class
