''' <summary>
''' Checks how the document view paints and what its view, edit, image and window commands do. Most
''' tests use one 200 x 100 page, black on its left half, in a 400 x 300 client area. Scale is
''' measured from screenshots of the display control: BlackEnd finds where the black half ends on a
''' row, so 100 means scale 1 and 200 means scale 2. Commands come from menu items or toolbar
''' buttons, mouse work from Ui.Drag, and each dialog is answered through Ui, queued before the
''' click that opens it.
''' </summary>
Public Class ViewTests
    ''' <summary>A view of a 200 x 100 page, left half black, right half white, in a 400 x 300 window.</summary>
    Private Shared Function OpenPage(ByVal main As Form1) As AnnoView
        Dim name = TempName(".bmp")
        Using image As New Bitmap(200, 100)
            Using g = Graphics.FromImage(image)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Black, 0, 0, 100, 100)
            End Using
            image.Save(name, Imaging.ImageFormat.Bmp)
        End Using
        Dim view = OpenFile(main, name, 4)
        ' A maximized child would not keep the client size set next.
        view.WindowState = FormWindowState.Normal
        view.ClientSize = New Size(400, 300)
        ' Lets the view lay out and paint at its new size before anything is measured.
        Ui.Pump()
        Return view
    End Function

    ''' <summary>Where the page's black half ends on the screen, along the row given.</summary>
    Private Shared Function BlackEnd(ByVal view As AnnoView, Optional ByVal row As Integer = 50) As Integer
        ' Skips the light pixels before the page (red value 64 or more), then the dark run. It
        ' returns the first light x after that run, or the width if the row never turns light
        ' again. At scale 1 with no offset the black covers x 0 to 99, so the result is 100.
        Using shot = Ui.Shot(view.Tiff)
            Dim x = 0
            While x < shot.Width AndAlso shot.GetPixel(x, row).R >= 64
                x += 1
            End While
            While x < shot.Width AndAlso shot.GetPixel(x, row).R < 64
                x += 1
            End While
            Return x
        End Using
    End Function

    ''' <summary>
    ''' FitToWidth in a 400-wide window doubles the 200-wide page, ending the black near 200. In 600
    ''' x 200, fitting the window takes the smaller ratio (200 / 100 = 2 against 600 / 200 = 3), so
    ''' the black ends at 200. Centring then shifts the 400-wide page by (600 - 400) / 2 = 100, to
    ''' 300.
    ''' </summary>
    <Fact>
    Public Sub ViewModesPaintThePageAtTheirScale()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   main.MenuVNormal.PerformClick()
                   Assert.True(main.MenuVNormal.Checked)
                   Assert.Equal(100, BlackEnd(view))
                   main.MenuVFittoWidth.PerformClick()
                   Assert.True(main.MenuVFittoWidth.Checked)
                   Assert.InRange(BlackEnd(view), 198, 202)
                   ' A window twice the page's height and three times its width: the page fits by its height.
                   view.ClientSize = New Size(600, 200)
                   main.MenuVFittoWindow.PerformClick()
                   Assert.True(main.MenuVFittoWindow.Checked)
                   Assert.Equal(200, BlackEnd(view))
                   PressTool(main, main.ShowCenterButton)
                   Assert.True(main.MenuVCenter.Checked)
                   Assert.Equal(300, BlackEnd(view))
                   main.MenuVNormal.PerformClick()
                   ' Normal scale turns centring off, so the page is back at x 0.
                   Assert.False(main.MenuVCenter.Enabled)
                   Assert.Equal(100, BlackEnd(view))
                   main.MenuVScaleDPI.PerformClick()
                   Assert.True(main.MenuVScaleDPI.Checked)
               End Sub)
    End Sub

    ''' <summary>
    ''' The Paint handler records the image rectangle each time the display paints, so each check
    ''' sees the state the last command left. In 400 x 300, fitting gives scale min(2, 3) = 2, a 400
    ''' x 200 rectangle; centring puts it at y = (300 - 200) / 2 = 50.
    ''' </summary>
    <Fact>
    Public Sub ViewModesRepaintRightAfterTheCommand()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   Dim painted As RectangleF
                   AddHandler view.Tiff.Paint, Sub(s, e) painted = view.Tiff.ImageRectangle()
                   main.MenuVFittoWindow.PerformClick()
                   ' Lets the paint caused by the command run before painted is read.
                   Ui.Pump()
                   Assert.Equal(400, painted.Width)
                   PressTool(main, main.ShowCenterButton)
                   Ui.Pump()
                   Assert.Equal(50, painted.Y)
                   main.MenuVNormal.PerformClick()
                   Ui.Pump()
                   Assert.Equal(New RectangleF(0, 0, 200, 100), painted)
               End Sub)
    End Sub

    <Fact>
    Public Sub AKeyInTheViewGoesToTheViewAndTheProgramGoesOn()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   ' A typed "a", as the message loop offers it to the focused display before dispatching it.
                   Assert.False(view.Tiff.PreProcessMessage(Message.Create(view.Tiff.Handle, &H100, New IntPtr(Keys.A), IntPtr.Zero)))
                   Assert.False(view.Tiff.PreProcessMessage(Message.Create(view.Tiff.Handle, &H102, New IntPtr(AscW("a"c)), IntPtr.Zero)))
                   Assert.True(main.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub ZoomMagnifyRulersToolbarAndInvert()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   main.MenuVNormal.PerformClick()
                   ' Zooming in from scale 1 doubles the page, so the black ends at 200.
                   main.MenuVZoomIn.PerformClick()
                   Assert.Equal(200, BlackEnd(view))
                   main.MenuVZoomOut.PerformClick()
                   main.MenuVZoom.PerformClick()
                   Assert.Equal(BIDISPLib.enumMousePointer.DISPLAY_ZOOM, view.Tiff.MousePointer)
                   ' In zoom mode a left click at one point, a drag of length zero, zooms in, and
                   ' a right click zooms back out.
                   Ui.Drag(view.Tiff, New Point(10, 10), New Point(10, 10))
                   Assert.Equal(200, BlackEnd(view))
                   Ui.Drag(view.Tiff, New Point(10, 10), New Point(10, 10), MouseButtons.Right)
                   Assert.Equal(100, BlackEnd(view))
                   ' Magnify replaces zoom as the mouse mode.
                   main.MenuVMagnify.PerformClick()
                   Assert.True(main.MenuVMagnify.Checked)
                   Assert.False(main.MenuVZoom.Checked)
                   Assert.Equal(BIDISPLib.enumMousePointer.DISPLAY_CROSSHAIR, view.Tiff.MousePointer)
                   main.MenuVRulers.PerformClick()
                   Assert.True(main.MenuVRulers.Checked)
                   ' The rulers shift the page right by 116 - 100 = 16 pixels at scale 1.
                   Assert.Equal(116, BlackEnd(view))
                   main.MenuVToolBar.PerformClick()
                   Assert.False(main.ToolBar.Visible)
                   main.MenuIInvert.PerformClick()
                   Using shot = Ui.Shot(view.Tiff)
                       ' Pixel (90, 80) lies in the black half even with the ruler offset, so
                       ' after inverting it reads white, 255.
                       Assert.Equal(255, shot.GetPixel(90, 80).R)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' In Normal mode screen pixels are page pixels, so a drag from (90, 10) to (130, 30) crops a
    ''' 40 x 20 region into a new untitled view. Crop mode ends after one use.
    ''' </summary>
    <Fact>
    Public Sub CropHandsTheMarkedRegionToANewDocument()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   main.MenuVNormal.PerformClick()
                   main.MenuTCropImg.PerformClick()
                   Ui.Drag(view.Tiff, New Point(90, 10), New Point(130, 30))
                   Dim crop = CType(main.ActiveMdiChild, AnnoView)
                   Assert.NotSame(view, crop)
                   Assert.Equal("Untitled - 0:1", crop.Text)
                   Assert.Equal(40, crop.Tiff.ImageWidth)
                   Assert.Equal(20, crop.Tiff.ImageHeight)
                   Assert.False(main.MenuTCropImg.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub CutHandsBothPiecesAsDocuments()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   main.MenuVNormal.PerformClick()
                   main.MenuTCutImg.PerformClick()
                   ' A horizontal drag at y 40 across the full width splits the 100-pixel height
                   ' into 40 and 60. The views are sorted by their text, so the order they open in
                   ' does not matter.
                   Ui.Drag(view.Tiff, New Point(0, 40), New Point(199, 40))
                   Dim pieces = main.MdiChildren.Cast(Of AnnoView)().Where(Function(v) v IsNot view).Select(Function(v) v.Text & " " & v.Tiff.ImageWidth & "x" & v.Tiff.ImageHeight).OrderBy(Function(t) t).ToArray()
                   Assert.Equal({"Untitled1 - 0:1 200x40", "Untitled2 - 0:1 200x60"}, pieces)
                   Assert.False(main.MenuTCutImg.Checked)
               End Sub)
    End Sub

    ''' <summary>Opens the menu, as a click on it does.</summary>
    Private Shared Sub Popup(ByVal menu As MenuItem)
        ' OnPopup is protected, so it is called by reflection; the undo item's Enabled state is
        ' read only after it has run.
        menu.GetType().GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(menu, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' With one undo level kept, rotating 200 x 100 by 90 gives 100 x 200, and the flip replaces
    ''' that image. One undo brings back the rotated 100 x 200 image and leaves nothing more to
    ''' undo.
    ''' </summary>
    <Fact>
    Public Sub UndoBringsBackReplacedImagesUpToTheLevel()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenPage(main)
                   Ui.Answer(Sub(dialog)
                                 Dim undo = CType(dialog, UndoForm)
                                 undo.comboBox1.SelectedIndex = 1
                                 undo.button2.PerformClick()
                             End Sub)
                   main.MenuEUSet.PerformClick()
                   Assert.Equal(1, view.Tiff.GetUndoLevel())
                   main.MenuIR90.PerformClick()
                   main.MenuIFVert.PerformClick()
                   Popup(main.MenuEUndo)
                   Assert.True(main.MenuEUImage.Enabled)
                   main.MenuEUImage.PerformClick()
                   Assert.Equal(100, view.Tiff.ImageWidth)
                   Assert.Equal(200, view.Tiff.ImageHeight)
                   Popup(main.MenuEUndo)
                   Assert.False(main.MenuEUImage.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyAndCutPutThePictureOnTheClipboard()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   OpenPage(main)
                   Clipboard.Clear()
                   main.MenuECopy.PerformClick()
                   Assert.True(Clipboard.ContainsData(DataFormats.Bitmap))
                   Clipboard.Clear()
                   ' Cut also closes the only document, leaving no MDI child.
                   main.MenuECut.PerformClick()
                   Assert.True(Clipboard.ContainsData(DataFormats.Bitmap))
                   Assert.Empty(main.MdiChildren)
               End Sub)
    End Sub

    ''' <summary>
    ''' Tiling two views stacks them, with the same Left and a different Top; cascading offsets
    ''' their Left. The About answer checks the dialog's type before closing it.
    ''' </summary>
    <Fact>
    Public Sub WindowsCascadeAndTileAndAboutOpens()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim first = OpenPage(main)
                   Dim second = OpenPage(main)
                   main.MenuTile.PerformClick()
                   Assert.NotEqual(first.Top, second.Top)
                   Assert.Equal(first.Left, second.Left)
                   main.MenuCascade.PerformClick()
                   Assert.NotEqual(first.Left, second.Left)
                   Ui.Answer(Sub(dialog)
                                 Assert.IsType(Of FormAbout)(dialog)
                                 dialog.Close()
                             End Sub)
                   main.MenuAbout.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Each row gives a colour depth and whether mono-to-gray, 8-to-24, halftone and rotate should
    ''' be enabled for it. 32-to-24 is expected to be enabled at depth 32 only.
    ''' </summary>
    <Theory>
    <InlineData(1, True, False, False, True)>
    <InlineData(8, False, True, True, True)>
    <InlineData(24, False, False, True, True)>
    <InlineData(32, False, False, False, False)>
    Public Sub MenusFollowTheColourDepth(ByVal depth As Integer, ByVal monoToGray As Boolean, ByVal eightTo24 As Boolean, ByVal halftone As Boolean, ByVal rotate As Boolean)
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim view = OpenFile(main, MakeTiffOfDepth(depth))
                   Assert.Equal(depth, view.Tiff.ColorDepth)
                   Assert.Equal(monoToGray, main.MenuICMonotoGray.Enabled)
                   Assert.Equal(eightTo24, main.MenuIC8to24.Enabled)
                   Assert.Equal(halftone, main.MenuIHalftone.Enabled)
                   Assert.Equal(rotate, main.MenuIRotate.Enabled)
                   Assert.Equal(depth = 32, main.MenuIC32to24.Enabled)
               End Sub)
    End Sub
End Class
