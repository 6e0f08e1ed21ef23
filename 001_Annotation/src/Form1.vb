' Runs the main MDI window of an image viewer and editor: images are opened, scanned, pasted or
' combined into documents, each shown in a child view, and menu and toolbar commands act on the
' active view's display control or on late-bound imaging objects from CreateObject. The commands
' read ActiveMdiChild and cast it to AnnoView, so they expect a view to be open. UpdateMenu
' re-derives every item's state from that view's scale mode, alignment, zoom, page and color
' depth. New documents follow one order: EnableItems when no child exists yet, then CreateDocument
' and load, then UpdateMenu. Option Strict Off lets the late-bound calls and implicit casts
' compile.
Option Strict Off
Option Explicit On
Public Class Form1

    ''' <summary>
    ''' Set True in the constructor and cleared by the first Layout pass that finds test.tif next to
    ''' the executable, so that file is opened at most once per run.
    ''' </summary>
    Private m_bLoaded As Boolean
    ''' <summary>
    ''' Undo depth applied to each image opened through Open or Combine. MenuEUSet_Click overwrites
    ''' it with the level chosen in its dialog, so documents opened later inherit that choice.
    ''' </summary>
    Public UndoLevel As Short = 4
    ''' <summary>
    ''' Printer device value stored by PrinterSetup and passed by Print to PrintCommand. It stays at
    ''' the Integer default of 0 until printer setup has run.
    ''' </summary>
    Dim pDev As Integer
    ''' <summary>
    ''' Printer name taken from the setup dialog's combo box text and passed as it is to
    ''' PrepareToPrintEx. It is Nothing until PrinterSetup runs.
    ''' </summary>
    Dim PrinterName As String
    'Values for specifying type
    Public m_iDefExt As Integer
    ''' <summary>
    ''' Each EXT_ pattern pairs with the FIL_ description of the same suffix, in the description and
    ''' pattern form that Open and SaveAs spell out inline. Several TIFF variants share one pattern,
    ''' so only the filter index passed to the loader or saver tells them apart.
    ''' </summary>
    Public Const EXT_ALLIMG As String = "*.TIF;*.TIFF;*.BMP;*.CAL;*ICA;*.TXT;*.RAW"
    Public Const EXT_TIFF As String = "*.TIF;*.TIFF"
    Public Const EXT_ALL = "*.*"
    Public Const EXT_BMP = "*.BMP"
    Public Const EXT_CALS = "*.CAL"
    Public Const EXT_CCITT As String = "*.RAW"
    Public Const EXT_MMR As String = "*.ICA"
    Public Const EXT_TXT As String = "*.TXT"
    Public Const EXT_GAMMA As String = "*.TIF;*.TIFF"
    Public Const EXT_BICOM As String = "*.TIF;*.TIFF"
    Public Const EXT_DIALOGIC As String = "*.TIF;*.TIFF"

    Public Const FIL_ALLIMG As String = "All Image Formats"
    Public Const FIL_ALL As String = "All Files"
    Public Const FIL_TIFF As String = "TIFF File (*.TIF *.TIFF)"
    Public Const FIL_BMP As String = "Bitmap File (*.BMP)"
    ''' <summary>
    ''' Appears only in the Save As list, where it is entry 3. It shares the *.BMP pattern with
    ''' FIL_BMP, so only the filter index separates the two bitmap kinds.
    ''' </summary>
    Public Const FIL_BMP32 As String = "Bitmap File (32 bit) (*.BMP)"
    Public Const FIL_CALS As String = "CALS File (*.CAL)"
    Public Const FIL_CCITT As String = "CCITT File (*.RAW)"
    Public Const FIL_MMR As String = "IBM MMR File (*.ICA)"
    Public Const FIL_TXT As String = "Text File (*.TXT)"
    Public Const FIL_GAMMA As String = "GammaLink TIFF File (*.TIF *.TIFF)"
    Public Const FIL_BICOM As String = "Bicom/NMS TIFF File (*.TIF *.TIFF)"
    Public Const FIL_DIALOGIC As String = "Dialogic TIFF File (*.TIF *.TIFF)"
    Dim m_hPrintDlg As Integer

    ''' <summary>
    ''' Incremented by CreateDocument for each new document. Nothing in this form lowers it when a
    ''' view closes.
    ''' </summary>
    Public documentCount As Long
    ''' <summary>
    ''' Reference to this form that CreateDocument hands to each new AnnoDoc.
    ''' </summary>
    Public parentWindow As Form1 = Me

    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal message As Integer, ByVal lParam As Integer, ByVal wParam As Integer) As Integer
    Private Declare Function GlobalFree Lib "kernel32.dll" (ByVal handle As Long) As Integer

    ''' <summary>
    ''' Runs the message loop on the VB default instance of Form1. STAThread is required because the
    ''' form hosts ActiveX controls and uses the clipboard.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_bLoaded = True
        m_iDefExt = 1
        documentCount = 0
        ' The filter and clean-up dialogs: the frequency filters under Image, the others under
        ' Tools.
        MenuIFilters.MenuItems.AddRange(New MenuItem() {MenuIFourier, MenuIWiener, MenuIInverse})
        ' The submenu items come from field initializers, which run right after MyBase.New, so
        ' they already exist when these AddRange and Add calls run. Adding them after
        ' InitializeComponent appends them to the designer's Image and Tools menus.
        MenuImage.MenuItems.Add(MenuIFilters)
        MenuTools.MenuItems.AddRange(New MenuItem() {MenuTReplaceImage, MenuTRemoveLines, MenuTRemovePunchHoles})
        ' No child is open yet, so this call takes the DisableItems path and the window starts
        ' with only the no-document menus.
        UpdateMenu()
    End Sub

    Friend MenuIFilters As New MenuItem("F&ilters")
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to these items created in code.
    ''' </summary>
    Friend WithEvents MenuIFourier As New MenuItem("Fourier &Spectrum...")
    Friend WithEvents MenuIWiener As New MenuItem("&Wiener Filter...")
    Friend WithEvents MenuIInverse As New MenuItem("&Inverse Filter...")
    Friend WithEvents MenuTReplaceImage As New MenuItem("Re&place Image...")
    Friend WithEvents MenuTRemoveLines As New MenuItem("Remove &Lines...")
    Friend WithEvents MenuTRemovePunchHoles As New MenuItem("Remove Punc&h Holes...")

    ''' <summary>
    ''' Each filter dialog receives this form through pparent and runs modally. UpdateMenu runs once
    ''' the dialog closes, so the items match whatever image the view holds by then.
    ''' </summary>
    Private Sub MenuIFourier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIFourier.Click
        Dim dlg As New FormFourier
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub

    Private Sub MenuIWiener_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIWiener.Click
        Dim dlg As New FormWiener
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub

    Private Sub MenuIInverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIInverse.Click
        Dim dlg As New FormFFTInverse
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub

    Private Sub MenuTReplaceImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTReplaceImage.Click
        Dim dlg As New frmAddDIB
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub

    ''' <summary>
    ''' Unlike the filter dialogs, this one gets no parent, and only its bOK and Percent fields are
    ''' read. The late-bound BIDIB object returns a new handle or 0, and SetCleanedImage decides
    ''' whether that handle replaces the view's image.
    ''' </summary>
    Private Sub MenuTRemoveLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTRemoveLines.Click
        Dim dlg As New frmlineRemover
        dlg.ShowDialog()
        If dlg.bOK Then
            SetCleanedImage(CreateObject("BIDIB.BIDIBCtrl.1").RemoveLines(CType(ActiveMdiChild, AnnoView).Tiff.hDib, dlg.Percent))
        End If
    End Sub

    ''' <summary>
    ''' Passes the dialog's standard and custom choices straight to RemovePunchHoles along with the
    ''' current image handle. The result goes through SetCleanedImage in the same way as line
    ''' removal.
    ''' </summary>
    Private Sub MenuTRemovePunchHoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTRemovePunchHoles.Click
        Dim dlg As New FormPunchHole
        dlg.ShowDialog()
        If dlg.bOK Then
            SetCleanedImage(CreateObject("BIDIB.BIDIBCtrl.1").RemovePunchHoles(CType(ActiveMdiChild, AnnoView).Tiff.hDib, dlg.iStandard, dlg.iCustom))
        End If
    End Sub

    ''' <summary>
    ''' Shows a cleaned image in the active view and marks the document modified; 0 (the
    ''' operation failed) keeps the old image.
    ''' </summary>
    Private Sub SetCleanedImage(ByVal hDib As Integer)
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If hDib <> 0 Then
            ' The handle is stored first. The document is then flagged so that page changes prompt
            ' to save, and finally the control is redrawn through UpdateControl(0, 0, 0, 0), as
            ' the other image commands do.
            currView.Tiff.hDib = hDib
            currView.GetDocument.isDirty = True
            currView.Tiff.UpdateControl(0, 0, 0, 0)
        End If
    End Sub

    Private Sub AboutHelp()
        Dim frmAbt As New FormAbout
        frmAbt.ShowDialog()
    End Sub
    Private Sub MenuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        AboutHelp()
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        ExitApp()
    End Sub

    ''' <summary>
    ''' Closes child views one at a time by always closing index 0. MdiChildren returns a fresh
    ''' array on each read, so after a close the next view moves to index 0. The count is taken
    ''' once: with three views it makes three close attempts, and a view that stays open is tried
    ''' again. Application.Exit then ends the message loop.
    ''' </summary>
    Private Sub ExitApp()
        Dim i As Long
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(0).Close()
        Next
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub Tile()
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Private Sub Cascade()
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MenuTile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTile.Click
        Tile()
    End Sub
    Private Sub MenuCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCascade.Click
        Cascade()
    End Sub

    ''' <summary>
    ''' Creates and counts the AnnoDoc. Callers read ActiveMdiChild right after loading into it, so
    ''' they rely on the document's view having become the active child during that load.
    ''' </summary>
    Public Function CreateDocument() As AnnoDoc
        Dim ret As AnnoDoc
        ret = New AnnoDoc(Me.parentWindow)
        documentCount += 1
        Return ret
    End Function

    ''' <summary>
    ''' Puts the window into its no-document state: document menus are hidden, view and image
    ''' commands are disabled, and MenuView is shown in place of MenuViewImage. UpdateMenu calls it
    ''' whenever ActiveMdiChild is Nothing, so it also runs after the last view closes.
    ''' </summary>
    Public Sub DisableItems()
        MenuWindow.Visible = False
        MenuClose.Visible = False
        MenuSave.Visible = False
        MenuSaveAs.Visible = False
        MenuPrint.Visible = False
        MenuVNormal.Enabled = False
        ShowNormalButton.Enabled = False
        MenuVFittoWindow.Enabled = False
        ShowWindowButton.Enabled = False
        MenuVFittoWidth.Enabled = False
        ShowWidthButton.Enabled = False
        MenuVScaleDPI.Enabled = False
        ShowDPIButton.Enabled = False
        MenuVCenter.Enabled = False
        ShowCenterButton.Enabled = False
        MenuVZoom.Enabled = False
        ZoomButton.Enabled = False
        MenuVZoomIn.Enabled = False
        ZoomInButton.Enabled = False
        MenuVZoomOut.Enabled = False
        ZoomoutButton.Enabled = False
        MenuVPageNext.Enabled = False
        PageNextButton.Enabled = False
        MenuVPagePrev.Enabled = False
        PagePrevButton.Enabled = False
        MenuIDimension.Enabled = False
        DimensionButton.Enabled = False
        MenuVRulers.Enabled = False
        MenuVMagnify.Enabled = False
        MagnifyButton.Enabled = False
        MenuIConvert.Enabled = False
        MenuIC8to24.Enabled = False
        MenuICMonotoGray.Enabled = False
        MenuIHalftone.Enabled = False
        MenuISkew.Enabled = False
        MenuImage.Visible = False
        MenuTools.Visible = False
        MenuViewImage.Visible = False
        MenuView.Visible = True
        MenuItemEdit.Visible = False

        saveButton.Enabled = False
        printButton.Enabled = False
        CleanFastButton.Enabled = False
        CleanSlowButton.Enabled = False
        FlipHorButton.Enabled = False
        FlipVertButton.Enabled = False
        Rotate270Button.Enabled = False
        Rotate90Button.Enabled = False
        InvertButton.Enabled = False
    End Sub
    ''' <summary>
    ''' Inverse of DisableItems, switching every document command on. Callers run it only when no
    ''' child exists, just before the first document is created, and the UpdateMenu that follows
    ''' switches off whatever the actual image does not support.
    ''' </summary>
    Public Sub EnableItems()
        MenuWindow.Visible = True
        MenuClose.Visible = True
        MenuSave.Visible = True
        MenuSaveAs.Visible = True
        MenuPrint.Visible = True
        MenuVNormal.Visible = True
        ShowNormalButton.Enabled = True
        MenuVFittoWindow.Visible = True
        ShowDPIButton.Enabled = True
        ShowCenterButton.Enabled = True
        ShowWidthButton.Enabled = True
        ShowWindowButton.Enabled = True
        MenuVFittoWidth.Visible = True
        MenuVScaleDPI.Visible = True
        MenuVCenter.Visible = True
        MenuVZoom.Visible = True
        MenuImage.Visible = True
        MenuTools.Visible = True
        MenuViewImage.Visible = True
        MenuView.Visible = False
        ZoomButton.Enabled = True
        ZoomInButton.Enabled = True
        ZoomoutButton.Enabled = True
        MagnifyButton.Enabled = True
        Rotate270Button.Enabled = True
        Rotate90Button.Enabled = True
        InvertButton.Enabled = True
        CleanFastButton.Enabled = True
        CleanSlowButton.Enabled = True
        FlipHorButton.Enabled = True
        FlipVertButton.Enabled = True
        DimensionButton.Enabled = True
        PageNextButton.Enabled = True
        PagePrevButton.Enabled = True
        MenuItemEdit.Visible = True

        saveButton.Enabled = True
        printButton.Enabled = True
        MenuVNormal.Enabled = True
        MenuVFittoWindow.Enabled = True
        MenuVFittoWidth.Enabled = True
        MenuVScaleDPI.Enabled = True
        MenuVCenter.Enabled = True
        MenuVZoom.Enabled = True
        MenuVZoomIn.Enabled = True
        MenuVZoomOut.Enabled = True

        MenuVPageNext.Enabled = True
        MenuVPagePrev.Enabled = True
        MenuIDimension.Enabled = True
        MenuVRulers.Enabled = True
        MenuVMagnify.Enabled = True
        MenuIConvert.Enabled = True
        MenuIC8to24.Enabled = True
        MenuICMonotoGray.Enabled = True
        MenuIHalftone.Enabled = True
        MenuISkew.Enabled = True
    End Sub
    ''' <summary>
    ''' Rebuilds menu checks, toolbar pushed states and enabled flags from the active view. Zoom in,
    ''' zoom out and centering start enabled and are then narrowed by the scale mode. Every
    ''' depth-dependent command starts disabled and is turned back on by color depth. Because of
    ''' this reset order, repeated calls are harmless, and it has to run after anything that changes
    ''' the view's mode, page or image depth.
    ''' </summary>
    Public Sub UpdateMenu()
        Dim tmpView As AnnoView
        ' With Option Strict Off this assignment converts ActiveMdiChild implicitly. No child
        ' yields Nothing and therefore the disabled state.
        tmpView = ActiveMdiChild
        If tmpView Is Nothing Then
            DisableItems()
        Else
            MenuVZoomIn.Enabled = True
            MenuVZoomOut.Enabled = True
            ZoomInButton.Enabled = True
            ZoomoutButton.Enabled = True
            MenuVCenter.Enabled = True
            ShowCenterButton.Enabled = True
            'Update view entries
            If tmpView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_NORMAL Then
                MenuVScaleDPI.Checked = False
                MenuVNormal.Checked = True
                MenuVFittoWidth.Checked = False
                MenuVFittoWindow.Checked = False
                ShowDPIButton.Pushed = False
                ShowNormalButton.Pushed = True
                ShowWidthButton.Pushed = False
                ShowWindowButton.Pushed = False
                MenuVCenter.Enabled = False
                ShowCenterButton.Enabled = False
                ' Normal, DPI and width modes all force alignment back to none, so a centered
                ' image becomes uncentered when switched into one of them. Centering can stay on
                ' only in a mode none of these three tests matches, such as fit to window.
                tmpView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_NONE
            Else
                MenuVScaleDPI.Checked = False
                MenuVNormal.Checked = False
                MenuVFittoWidth.Checked = False
                MenuVFittoWindow.Checked = True
                ShowDPIButton.Pushed = False
                ShowNormalButton.Pushed = False
                ShowWidthButton.Pushed = False
                ShowWindowButton.Pushed = True
                MenuVZoomIn.Enabled = False
                MenuVZoomOut.Enabled = False
                ZoomInButton.Enabled = False
                ZoomoutButton.Enabled = False
            End If
            If tmpView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_DPI Then
                MenuVScaleDPI.Checked = True
                MenuVNormal.Checked = False
                MenuVFittoWidth.Checked = False
                MenuVFittoWindow.Checked = False
                ShowDPIButton.Pushed = True
                ShowNormalButton.Pushed = False
                ShowWidthButton.Pushed = False
                ShowWindowButton.Pushed = False
                MenuVCenter.Enabled = False
                ShowCenterButton.Enabled = False
                tmpView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_NONE
            End If
            If tmpView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_WIDTH Then
                MenuVScaleDPI.Checked = False
                MenuVNormal.Checked = False
                MenuVFittoWidth.Checked = True
                MenuVFittoWindow.Checked = False
                ShowDPIButton.Pushed = False
                ShowNormalButton.Pushed = False
                ShowWidthButton.Pushed = True
                ShowWindowButton.Pushed = False
                MenuVCenter.Enabled = False
                ShowCenterButton.Enabled = False
                tmpView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_NONE
            End If
            ' Read after the mode blocks, so the check reflects the alignment those blocks may
            ' just have forced to none.
            If tmpView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_CENTER Then
                MenuVCenter.Checked = True
                ShowCenterButton.Pushed = True
            Else
                MenuVCenter.Checked = False
                ShowCenterButton.Pushed = False
            End If
            ' Zoom and magnify are 0/1 toggles on the control, and only the value 1 counts as on
            ' for the check and the pushed state.
            If tmpView.Tiff.Zoom = 1 Then
                MenuVZoom.Checked = True
                ZoomButton.Pushed = True
            Else
                MenuVZoom.Checked = False
                ZoomButton.Pushed = False
            End If
            If tmpView.Tiff.Magnify = 1 Then
                MenuVMagnify.Checked = True
                MagnifyButton.Pushed = True
            Else
                MenuVMagnify.Checked = False
                MagnifyButton.Pushed = False
            End If
            ' Pages are zero-based. With m_nNumOfPages at 3, page 0 enables only next, page 1
            ' enables both, and page 2 enables only previous. A single-page image disables both.
            If tmpView.m_nCurrentImage < tmpView.m_nNumOfPages - 1 Then
                MenuVPageNext.Enabled = True
                PageNextButton.Enabled = True
            Else
                MenuVPageNext.Enabled = False
                PageNextButton.Enabled = False
            End If
            If tmpView.m_nCurrentImage > 0 Then
                MenuVPagePrev.Enabled = True
                PagePrevButton.Enabled = True
            Else
                MenuVPagePrev.Enabled = False
                PagePrevButton.Enabled = False
            End If
            ' Only the both-rulers value checks the item. Rulers toggles between both and none, so
            ' those are the two states normally seen here.
            If tmpView.Tiff.Rulers = BIDISPLib.enumRulers.DISPLAY_RULERS_BOTH Then
                MenuVRulers.Checked = True
            Else
                MenuVRulers.Checked = False
            End If

            ' Every depth-dependent command is switched off first, so the tests below only ever
            ' need to turn items on.
            MenuIC8to24.Enabled = False
            MenuICMonotoGray.Enabled = False
            MenuIHalftone.Enabled = False
            MenuICSlow.Enabled = False
            CleanSlowButton.Enabled = False
            MenuICFast.Enabled = False
            CleanFastButton.Enabled = False
            MenuIRotate.Enabled = False
            Rotate90Button.Enabled = False
            Rotate270Button.Enabled = False
            FlipHorButton.Enabled = False
            FlipVertButton.Enabled = False
            MenuIFlip.Enabled = False
            MenuIInvert.Enabled = False
            InvertButton.Enabled = False
            MenuIScale.Enabled = False
            MenuISkew.Enabled = False
            MenuIC32to24.Enabled = False

            ' Worked cases: depth 1 enables mono to gray, the rotate, flip, invert, scale and skew
            ' commands, and slow clean. Depth 8 enables 8 to 24, fast and slow clean, the same
            ' geometry commands, and halftone. Depth 24 enables only the geometry commands and
            ' halftone. Depth 32 enables only 32 to 24 and leaves the geometry commands off.
            Select Case tmpView.Tiff.ColorDepth
                Case 1
                    MenuICMonotoGray.Enabled = True
                Case 8
                    MenuIC8to24.Enabled = True
                    MenuICFast.Enabled = True
                    CleanFastButton.Enabled = True
            End Select
            If tmpView.Tiff.ColorDepth >= 1 And tmpView.Tiff.ColorDepth <= 24 Then
                MenuIRotate.Enabled = True
                Rotate90Button.Enabled = True
                Rotate270Button.Enabled = True
                FlipHorButton.Enabled = True
                FlipVertButton.Enabled = True
                MenuIFlip.Enabled = True
                MenuIInvert.Enabled = True
                InvertButton.Enabled = True
                MenuIScale.Enabled = True
                MenuISkew.Enabled = True
            End If
            If tmpView.Tiff.ColorDepth > 1 And tmpView.Tiff.ColorDepth <= 24 Then
                MenuIHalftone.Enabled = True
            End If
            If tmpView.Tiff.ColorDepth = 1 Or tmpView.Tiff.ColorDepth = 8 Then
                MenuICSlow.Enabled = True
                CleanSlowButton.Enabled = True
            End If
            If tmpView.Tiff.ColorDepth = 32 Then
                MenuIC32to24.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the file dialog, creates a document for the chosen file, and passes the dialog's
    ''' one-based FilterIndex to OpenDocument as the format choice. It then applies the undo level
    ''' and possibly normal scale before refreshing the menus.
    ''' </summary>
    Private Sub Open()
        Dim sFilter As String
        Dim dlg As OpenFileDialog
        Dim ret As DialogResult
        Dim tmpDoc As AnnoDoc
        Dim iWidth_V As Double
        Dim iHeight_V As Double
        Dim iWidth_P As Double
        Dim iHeight_P As Double
        Dim l_dX As Double
        Dim l_dY As Double
        Dim tmpView As AnnoView

        ' The entry order fixes the FilterIndex values OpenDocument receives: 1 all image formats,
        ' 2 all files, 3 TIFF, 4 BMP, and so on up to 11 for the last TIFF variant. Inserting or
        ' reordering entries changes what every later index means to the loader, and Form1_Layout
        ' relies on TIFF being 3.
        sFilter = "All Image Formats|*.TIF;*.TIFF;*.BMP;*.CAL;*ICA;*.TXT;*.RAW|"
        sFilter = sFilter & "All Files|*.*|"
        sFilter = sFilter & "TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Bitmap File (*.BMP)|*.BMP|"
        sFilter = sFilter & "CALS File (*.CAL)|*.CAL|"
        sFilter = sFilter & "CCITT File (*.RAW)|*.RAW|"
        sFilter = sFilter & "IBM MMR File (*.ICA)|*.ICA|"
        sFilter = sFilter & "Text File (*.TXT)|*.TXT|"
        sFilter = sFilter & "GammaLink TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Bicom/NMS TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Dialogic TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF"

        dlg = New OpenFileDialog
        dlg.Filter = sFilter
        dlg.FileName = ""
        dlg.DefaultExt = ".tif"
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.InitialDirectory = GetInitialOpenDir()
        ret = dlg.ShowDialog
        If ret = DialogResult.OK Then
            ' Tested before the document is created, because only the first document needs
            ' EnableItems.
            If ActiveMdiChild Is Nothing Then
                EnableItems()
            End If
            tmpDoc = CreateDocument()
            tmpDoc.OpenDocument(dlg.FileName, dlg.FilterIndex)
            ' Relies on OpenDocument leaving the new document's view active.
            tmpView = ActiveMdiChild
            If Me.MdiChildren.Length > 0 Then
                ' SetUndoLevel returns 0 on failure. The image stays open either way, and only a
                ' warning is shown.
                If tmpView.Tiff.SetUndoLevel(Me.UndoLevel) = 0 Then
                    MsgBox("Error setting undo level for image.", MsgBoxStyle.Exclamation)
                End If
                ' The image is switched to normal size only when the window is more than half the
                ' image size in both directions. Example: an 800 by 600 window over a 1200 by 1000
                ' image gives 0.67 and 0.6, so normal. A 2480 by 3508 image gives 0.32 and 0.17, so it
                ' keeps its opening mode. A zero image size gives Infinity or NaN in Double division
                ' rather than an error. A file that did not load has closed its view: nothing to size.
                iHeight_V = tmpView.Tiff.Height
                iHeight_P = tmpView.Tiff.ImageHeight
                l_dY = iHeight_V / iHeight_P
                iWidth_V = tmpView.Tiff.Width
                iWidth_P = tmpView.Tiff.ImageWidth
                l_dX = iWidth_V / iWidth_P
                If l_dY > 0.5 And l_dX > 0.5 Then
                    ShowNormal()
                End If
            End If
            ' Runs even when no view remains, so the items fall back to the disabled state.
            UpdateMenu()
        End If
    End Sub

    ''' <summary>
    ''' Closes whichever view is active. UpdateMenu then reads the next active child, or falls back
    ''' to DisableItems when the last view has closed.
    ''' </summary>
    Private Sub CloseView()
        Dim tmpView As AnnoView
        tmpView = CType(ActiveMdiChild, AnnoView)
        tmpView.Close()

        UpdateMenu()
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        Open()
    End Sub

    Private Sub MenuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClose.Click
        CloseView()
    End Sub

    ''' <summary>
    ''' Saves only when the control holds an image handle. With handle 0 nothing happens and no
    ''' message is shown.
    ''' </summary>
    Private Sub Save()
        Dim tmpView As AnnoView
        tmpView = CType(ActiveMdiChild, AnnoView)
        If tmpView.Tiff.hDib <> 0 Then
            tmpView.Save()
            UpdateMenu()
        End If
    End Sub
    Private Sub MenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' This list has no all-image or all-files entries, so its indexes differ from Open's: 1 TIFF,
    ''' 2 BMP, 3 32-bit BMP, 4 CALS, 5 CCITT, 6 MMR, and 7 to 9 the TIFF variants. The chosen
    ''' FilterIndex goes to currView.SaveAs, so index 3 here means 32-bit bitmap, whereas 3 in Open
    ''' means TIFF.
    ''' </summary>
    Private Sub SaveAs()
        Dim sFilter As String
        Dim ret As DialogResult
        Dim dlg As SaveFileDialog
        Dim currView As AnnoView
        sFilter = "TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Bitmap File (*.BMP)|*.BMP|"
        sFilter = sFilter & "Bitmap File (32 bit) (*.BMP)|*.BMP|"
        sFilter = sFilter & "CALS File (*.CAL)|*.CAL|"
        sFilter = sFilter & "CCITT File (*.RAW)|*.RAW|"
        sFilter = sFilter & "IBM MMR File (*.ICA)|*.ICA|"
        sFilter = sFilter & "GammaLink TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Bicom/NMS TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF|"
        sFilter = sFilter & "Dialogic TIFF File (*.TIF *.TIFF)|*.TIF;*.TIFF"
        currView = CType(ActiveMdiChild, AnnoView)
        dlg = New SaveFileDialog
        dlg.Filter = sFilter
        dlg.FilterIndex = m_iDefExt
        ret = dlg.ShowDialog
        If ret = DialogResult.OK Then
            currView.SaveAs(dlg.FileName, dlg.FilterIndex)

            UpdateMenu()
        End If

    End Sub
    Private Sub MenuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveAs.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' Prints the active image through a late-bound print object. It prepares with the device and
    ''' printer name stored by PrinterSetup, sends the image handle as one page, ends the job, and
    ''' releases the object. The installed-printer check comes first, so a machine with no printers
    ''' gets the message even when no image is loaded.
    ''' </summary>
    Private Sub PrintCommand(ByVal pDev As Integer)
        Dim hDib As Integer
        Dim hWnd As Integer
        Dim currView As AnnoView
        Dim numOfcopies As Short
        Dim intPrint(4) As Integer
        Dim objPrint As Object

        currView = CType(ActiveMdiChild, AnnoView)
        hDib = currView.Tiff.hDib
        hWnd = currView.Tiff.hWnd
        ' Only intPrint(0) is passed on, as the second PrintDIBPage argument.
        intPrint(0) = 1
        intPrint(1) = 1
        intPrint(2) = 1
        intPrint(3) = 1
        ' The view's page count is handed to PrepareToPrintEx as its fifth argument.
        numOfcopies = currView.m_nNumOfPages
        If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
            If hDib <> 0 Then
                objPrint = CreateObject("BIPRINT.BIPrintCtrl.1")
                objPrint.PrepareToPrintEx(pDev, Me.PrinterName, hWnd, currView.GetDocument.szFileName, _
                    numOfcopies, 1, True, False, False, False, False, _
                    False, False, True, False)
                objPrint.PrintDIBPage(hDib, intPrint(0), 1, 0, 0)
                objPrint.EndPrint()
                objPrint = Nothing
            End If
        Else
            MessageBox.Show("Before you can print, you need to install a printer." + ChrW(13) + ChrW(10) + "To do this, click Start, point to Settings, click Printers, and then double-click Add Printer.", "TIFF Sample")
        End If
    End Sub

    Private Sub Print()
        PrintCommand(Me.pDev)
    End Sub
    Private Sub MenuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrint.Click
        Print()
    End Sub

    ''' <summary>
    ''' The four scale commands share one pattern: redraw through UpdateControl, set ScaleMode on
    ''' the control, then call UpdateMenu, which also resets alignment for normal, DPI and width
    ''' modes.
    ''' </summary>
    Private Sub ShowNormal()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
        currView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_NORMAL
        UpdateMenu()
    End Sub
    Private Sub MenuVNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVNormal.Click
        ShowNormal()
    End Sub

    Private Sub ShowFittoWindow()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
        currView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_WINDOW
        UpdateMenu()
    End Sub

    Private Sub MenuVFittoWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVFittoWindow.Click
        ShowFittoWindow()
    End Sub

    Private Sub ShowFittoWidth()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
        currView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_WIDTH
        UpdateMenu()
    End Sub


    Private Sub MenuVFittoWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVFittoWidth.Click
        ShowFittoWidth()
    End Sub

    Private Sub ScaletoDPI()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
        currView.Tiff.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_DPI
        UpdateMenu()
    End Sub
    Private Sub MenuVScaleDPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVScaleDPI.Click
        ScaletoDPI()
    End Sub

    ''' <summary>
    ''' Toggles the control's alignment between centered and none. UpdateMenu then forces none in
    ''' normal, DPI and width modes, so in those modes the toggle would not last, which is why
    ''' UpdateMenu disables the command there.
    ''' </summary>
    Private Sub CenterImage()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
        If currView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_CENTER Then
            currView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_NONE
        Else
            currView.Tiff.Alignment = BIDISPLib.enumAlignment.DISPLAY_CENTER
        End If
        UpdateMenu()
    End Sub

    Private Sub MenuVCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVCenter.Click
        CenterImage()
    End Sub

    ''' <summary>
    ''' Zoom, magnify, crop and cut compete for the mouse on the control. Turning zoom on therefore
    ''' clears magnify, crop and cut along with their menu checks, and sets the zoom pointer.
    ''' Turning zoom off picks the crosshair if magnify is on, otherwise the default pointer.
    ''' </summary>
    Private Sub ZoomImage()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.Zoom = 1 Then
            currView.Tiff.Zoom = 0
            If currView.Tiff.Magnify = 1 Then
                currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_CROSSHAIR
            Else
                currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_DEFAULT
            End If
        Else
            currView.Tiff.Magnify = 0
            currView.Tiff.Zoom = 1
            currView.Tiff.Crop = 0
            currView.Tiff.Cut = 0
            ' Option Strict Off converts the 0 assigned to Checked into False.
            MenuTCropImg.Checked = 0
            MenuTCutImg.Checked = 0
            currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_ZOOM
        End If
        UpdateMenu()
    End Sub

    Private Sub MenuVZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVZoom.Click
        ZoomImage()
    End Sub

    ''' <summary>
    ''' Steps the control's zoom directly, without calling UpdateMenu. The command is reachable only
    ''' in normal mode, where UpdateMenu enables it.
    ''' </summary>
    Private Sub ZoomIn()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.ZoomIn()
    End Sub

    Private Sub MenuVZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVZoomIn.Click
        ZoomIn()
    End Sub

    Private Sub ZoomOut()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.ZoomOut()
    End Sub

    Private Sub MenuVZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVZoomOut.Click
        ZoomOut()
    End Sub

    ''' <summary>
    ''' Mirror of ZoomImage: turning magnify on clears zoom and uses the crosshair, and turning it
    ''' off restores the zoom pointer if zoom is still on. Unlike ZoomImage, it leaves crop and cut
    ''' as they are.
    ''' </summary>
    Private Sub Magnify()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.Magnify = 1 Then
            currView.Tiff.Magnify = 0
            If currView.Tiff.Zoom = 1 Then
                currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_ZOOM
            Else
                currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_DEFAULT
            End If
        Else
            currView.Tiff.Zoom = 0
            currView.Tiff.Magnify = 1
            currView.Tiff.MousePointer = BIDISPLib.enumMousePointer.DISPLAY_CROSSHAIR
        End If
        UpdateMenu()
    End Sub
    Private Sub MenuVMagnify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVMagnify.Click
        Magnify()
    End Sub

    ''' <summary>
    ''' A modified image is offered for saving before the page changes; answering No lets LoadPage
    ''' replace the edited page. The answer is held in the form's DialogResult property only for the
    ''' comparison. UpdateMenu follows so that next and previous match the new index, and on the
    ''' last page next is disabled, which keeps the index from passing the page count.
    ''' </summary>
    Private Sub PageForward()
        Dim currView As AnnoView
        Dim tmpDoc As AnnoDoc
        currView = CType(ActiveMdiChild, AnnoView)
        tmpDoc = currView.GetDocument
        If tmpDoc.isDirty Then
            Me.DialogResult = MessageBox.Show("Do you want to save the modified picture?", "Save", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (Me.DialogResult = DialogResult.Yes) Then
                currView.Save()
            End If
        End If
        currView.GetDocument.LoadPage(currView.m_nCurrentImage + 1)

        UpdateMenu()
    End Sub

    Private Sub MenuVPageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVPageNext.Click
        PageForward()
    End Sub

    ''' <summary>
    ''' Same save prompt and refresh as PageForward, one page back. The previous command is disabled
    ''' on page 0, so the index does not go below 0 through the menu.
    ''' </summary>
    Private Sub PageBackWard()
        Dim currView As AnnoView
        Dim tmpDoc As AnnoDoc
        currView = CType(ActiveMdiChild, AnnoView)
        tmpDoc = currView.GetDocument
        If tmpDoc.isDirty Then
            Me.DialogResult = MessageBox.Show("Do you want to save the modified picture?", "Save", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (Me.DialogResult = DialogResult.Yes) Then
                currView.Save()
            End If
        End If
        currView.GetDocument.LoadPage(currView.m_nCurrentImage - 1)
        UpdateMenu()
    End Sub

    Private Sub MenuVPagePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVPagePrev.Click
        PageBackWard()
    End Sub

    Private Sub Dimension()
        Dim dlg As FormInfo
        dlg = New FormInfo
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub
    Private Sub MenuIDimension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIDimension.Click
        Dimension()
    End Sub

    ''' <summary>
    ''' A Rulers value of 0 switches to both rulers, and any other value switches to none.
    ''' UpdateMenu checks the item only for both.
    ''' </summary>
    Private Sub Rulers()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.Rulers() = 0 Then
            currView.Tiff.Rulers = BIDISPLib.enumRulers.DISPLAY_RULERS_BOTH
        Else
            currView.Tiff.Rulers = BIDISPLib.enumRulers.DISPLAY_NO_RULERS
        End If
        UpdateMenu()
    End Sub
    Private Sub MenuVRulers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVRulers.Click
        Rulers()
    End Sub

    ''' <summary>
    ''' Both toolbar menu items are set from the negated visibility before it flips, which is the
    ''' new state: a visible toolbar gives checks of False and then hides. Both copies stay in step
    ''' whichever one was clicked.
    ''' </summary>
    Private Sub ProcToolBar()
        MenuVToolBar.Checked = Not ToolBar.Visible
        MenuVToolBar1.Checked = Not ToolBar.Visible
        ToolBar.Visible = Not ToolBar.Visible
    End Sub
    Private Sub MenuVToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVToolBar.Click
        ProcToolBar()
    End Sub
    Private Sub MenuVToolBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVToolBar1.Click
        ProcToolBar()
    End Sub

    ''' <summary>
    ''' FormConvert gets this form through pparent. The refresh afterwards lets the items follow any
    ''' change in color depth.
    ''' </summary>
    Private Sub ToGray()
        Dim dlg As FormConvert
        dlg = New FormConvert
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub
    Private Sub MenuICMonotoGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuICMonotoGray.Click
        ToGray()
    End Sub

    ''' <summary>
    ''' Converts the 8-bit image through a fresh BIDIB object, and a 0 result leaves the image as it
    ''' was. After a successful conversion UpdateMenu sees depth 24: 8 to 24 and both clean commands
    ''' turn off, while halftone and the geometry commands stay on.
    ''' </summary>
    Private Sub To24Bit()
        Dim objDib As Object
        Dim currView As AnnoView
        Dim hDib As Integer
        currView = CType(ActiveMdiChild, AnnoView)
        hDib = currView.Tiff.hDib
        If hDib <> 0 Then
            objDib = CreateObject("BIDIB.BIDIBCtrl.1")
            hDib = objDib.Convert8to24(hDib)
            objDib = Nothing
            If hDib <> 0 Then
                currView.Tiff.hDib = hDib
                UpdateMenu()
                currView.GetDocument.isDirty = True
            End If
        End If
    End Sub
    Private Sub MenuIC8to24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIC8to24.Click
        To24Bit()
    End Sub

    ''' <summary>
    ''' UpdateMenu offers halftone only for depths 2 through 24. The refresh afterwards picks up any
    ''' change of depth the dialog made.
    ''' </summary>
    Private Sub Halftone()
        Dim dlg As FormHalftone
        dlg = New FormHalftone
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub
    Private Sub MenuIHalftone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIHalftone.Click
        Halftone()
    End Sub

    Private Sub Skew()
        Dim dlg As FormSkew
        dlg = New FormSkew
        dlg.pparent = Me
        dlg.ShowDialog()
        UpdateMenu()
    End Sub
    Private Sub MenuISkew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuISkew.Click
        Skew()
    End Sub

    Private Sub ScaleProc()
        Dim dlg As FormScale
        dlg = New FormScale
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub
    Private Sub MenuIScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIScale.Click
        ScaleProc()
    End Sub

    ''' <summary>
    ''' bSlow becomes the dialog's method flag: True for the slow clean, which UpdateMenu offers for
    ''' depths 1 and 8, and False for the fast clean, offered for depth 8 only.
    ''' </summary>
    Private Sub CleanImage(ByVal bSlow As Boolean)
        Dim dlg As FormClean
        dlg = New FormClean
        dlg.method = bSlow
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' bHoriz selects the horizontal or vertical flip. The wait cursor covers only the late-bound
    ''' call. A 0 result keeps the old image and leaves the document flag unchanged.
    ''' </summary>
    Private Sub Flip(ByVal bHoriz As Boolean)
        Dim objDib As Object
        Dim currView As AnnoView
        Dim hDib As Integer
        currView = CType(ActiveMdiChild, AnnoView)
        hDib = currView.Tiff.hDib
        If hDib <> 0 Then
            Me.Cursor = Cursors.WaitCursor
            objDib = CreateObject("BIDIB.BIDIBCtrl.1")
            If bHoriz Then
                hDib = objDib.FlipDIBHorizontal(hDib)
            Else
                hDib = objDib.FlipDIBVertical(hDib)
            End If
            objDib = Nothing
            Me.Cursor = Cursors.Default
            If hDib <> 0 Then
                currView.Tiff.hDib = hDib
                currView.GetDocument.isDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the control's Invert display setting instead of producing a new image handle. The
    ''' redraw runs only when an image is loaded.
    ''' </summary>
    Private Sub Invert()
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.Invert = Not currView.Tiff.Invert
        If currView.Tiff.hDib <> 0 Then
            currView.Tiff.UpdateControl(0, 0, 0, 0)
            currView.Tiff.Refresh()
        End If

    End Sub
    Private Sub MenuIInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Invert()
    End Sub

    ''' <summary>
    ''' rot selects the call: 1 is 90, 2 is 180, 3 is 270, matching the toolbar and the three rotate
    ''' menu items. Any other value skips the Select, so the original handle is stored back and the
    ''' document is still flagged modified.
    ''' </summary>
    Private Sub Rotate(ByVal rot As Short)
        Dim objDib As Object
        Dim currView As AnnoView
        Dim hDib As Integer
        currView = CType(ActiveMdiChild, AnnoView)
        hDib = currView.Tiff.hDib
        If hDib <> 0 Then
            objDib = CreateObject("BIDIB.BIDIBCtrl.1")
            Select Case rot
                Case 1
                    hDib = objDib.RotateDIB90(hDib)
                Case 2
                    hDib = objDib.RotateDIB180(hDib)
                Case 3
                    hDib = objDib.RotateDIB270(hDib)
            End Select

            objDib = Nothing
            If hDib <> 0 Then
                currView.GetDocument.isDirty = True
                currView.Tiff.hDib = hDib
                currView.Tiff.UpdateControl(0, 0, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Buttons are matched by object identity. The toolbar has no 180-degree button, and clean slow
    ''' maps to True here just as it does from MenuICSlow.
    ''' </summary>
    Private Sub ToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar.ButtonClick
        If e.Button Is openButton Then
            Open()
        ElseIf e.Button Is saveButton Then
            Save()
        ElseIf e.Button Is printButton Then
            Print()
        ElseIf e.Button Is ShowNormalButton Then
            ShowNormal()
        ElseIf e.Button Is ShowDPIButton Then
            ScaletoDPI()
        ElseIf e.Button Is ShowWidthButton Then
            ShowFittoWidth()
        ElseIf e.Button Is ShowWindowButton Then
            ShowFittoWindow()
        ElseIf e.Button Is ShowCenterButton Then
            CenterImage()
        ElseIf e.Button Is ZoomInButton Then
            ZoomIn()
        ElseIf e.Button Is ZoomoutButton Then
            ZoomOut()
        ElseIf e.Button Is ZoomButton Then
            ZoomImage()
        ElseIf e.Button Is MagnifyButton Then
            Magnify()
        ElseIf e.Button Is PageNextButton Then
            PageForward()
        ElseIf e.Button Is PagePrevButton Then
            PageBackWard()
        ElseIf e.Button Is Rotate90Button Then
            Rotate(1)
        ElseIf e.Button Is Rotate270Button Then
            Rotate(3)
        ElseIf e.Button Is FlipHorButton Then
            Flip(True)
        ElseIf e.Button Is FlipVertButton Then
            Flip(False)
        ElseIf e.Button Is InvertButton Then
            Invert()
        ElseIf e.Button Is CleanSlowButton Then
            CleanImage(True)
        ElseIf e.Button Is CleanFastButton Then
            CleanImage(False)
        ElseIf e.Button Is DimensionButton Then
            Dimension()
        ElseIf e.Button Is AboutButton Then
            AboutHelp()
        ElseIf e.Button Is ExitButton Then
            ExitApp()
        End If
    End Sub
    ''' <summary>
    ''' Switching between views re-derives every item from the view that has just become active.
    ''' </summary>
    Private Sub Form1_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate
        UpdateMenu()
    End Sub
    ''' <summary>
    ''' ScanInit runs once at load. Status 0 and status 14 both let the program continue. Status 12
    ''' shows the missing-library message and any other status shows the general one; in either case
    ''' Action is set to 3 and the main form closes, which ends the application.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_iStat As Integer
        l_iStat = BiTwain.ScanInit()
        If l_iStat <> 0 And l_iStat <> 14 Then
            Select Case l_iStat
                Case 12
                    MessageBox.Show("The BiTiff.dll is missing.", "TIFF Sample", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Case Else
                    MessageBox.Show("Error inicializing BiTwain.dll.", "TIFF Sample", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Select
            BiTwain.Action = 3
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Action 3 is set before 1, the same value the Load failure path sets before closing.
    ''' </summary>
    Private Sub MenuSelectTWAIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSelectTWAIN.Click
        BiTwain.Action = 3
        BiTwain.Action = 1
    End Sub

    ''' <summary>
    ''' FileAcquire is cleared before Action 2 starts the acquisition. The image that results is
    ''' handled in BiTwain_Done.
    ''' </summary>
    Private Sub MenuAcquire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAcquire.Click
        BiTwain.FileAcquire = ""
        BiTwain.Action = 2
    End Sub

    ''' <summary>
    ''' Only a positive hDibOutput opens a document, and 0 or a negative value is ignored. The
    ''' handle becomes an Untitled document through SetDIB, following the EnableItems,
    ''' CreateDocument, UpdateMenu order that Open uses.
    ''' </summary>
    Private Sub BiTwain_Done(ByVal sender As Object, ByVal e As AxBITWAINLib._DBiTwainEvents_DoneEvent) Handles BiTwain.Done
        Dim tmpDoc As AnnoDoc
        If e.hDibOutput > 0 Then
            If ActiveMdiChild Is Nothing Then
                EnableItems()
            End If
            tmpDoc = CreateDocument()
            tmpDoc.SetDIB(e.hDibOutput, "Untitled")
            UpdateMenu()
        End If
    End Sub

    ''' <summary>
    ''' Errors from the scanning control are only reported, and no state changes.
    ''' </summary>
    Private Sub BiTwain_TwError(ByVal sender As Object, ByVal e As AxBITWAINLib._DBiTwainEvents_TwErrorEvent) Handles BiTwain.TwError
        MsgBox(e.errorStr, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub MenuIInvert_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIInvert.Click
        Invert()
    End Sub

    ''' <summary>
    ''' The rotate and flip menu items reuse the toolbar's codes: 1, 2 and 3 for 90, 180 and 270
    ''' degrees, and True for a horizontal flip.
    ''' </summary>
    Private Sub MenuIR180_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIR180.Click
        Rotate(2)
    End Sub

    Private Sub MenuIR90_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIR90.Click
        Rotate(1)
    End Sub

    Private Sub MenuIR270_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIR270.Click
        Rotate(3)
    End Sub

    Private Sub MenuIFHoriz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIFHoriz.Click
        Flip(True)
    End Sub

    Private Sub MenuIFVert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuIFVert.Click
        Flip(False)
    End Sub

    Private Sub MenuTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTools.Click

    End Sub

    Private Sub MenuICSlow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuICSlow.Click
        CleanImage(True)
    End Sub

    Private Sub MenuICFast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuICFast.Click
        CleanImage(False)
    End Sub

    ''' <summary>
    ''' UpdateMenu enables this command only for depth 32. The second test also covers a starting
    ''' handle of 0, because hDib is then still 0. After a successful conversion the image is
    ''' 24-bit, so UpdateMenu turns this item off and the geometry commands and halftone on.
    ''' </summary>
    Private Sub MenuIC32to24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIC32to24.Click
        Dim objDib As Object
        Dim currView As AnnoView
        Dim hDib As Integer
        currView = CType(ActiveMdiChild, AnnoView)
        hDib = currView.Tiff.hDib
        If hDib > 0 Then
            Me.Cursor = Cursors.WaitCursor
            objDib = CreateObject("BIDIB.BIDIBCtrl.1")
            hDib = objDib.Convert32BitDIBTo24Bit(hDib)
            objDib = Nothing
            Me.Cursor = Cursors.Default
        End If
        If hDib > 0 Then
            currView.Tiff.hDib = hDib
            currView.GetDocument.isDirty = True
            UpdateMenu()
        End If
    End Sub

    ''' <summary>
    ''' Derives an images folder from the startup path by lowercasing it and replacing every "bin"
    ''' with "images": c:\sample\bin\debug becomes c:\sample\images\debug. Replace acts on each
    ''' occurrence, so a folder named cabinet changes too. If the folder does not exist the result
    ''' is an empty string, which leaves the starting folder to the dialog's own default.
    ''' </summary>
    Private Function GetInitialOpenDir() As String
        Dim l_sRet As String

        l_sRet = Application.StartupPath
        l_sRet = l_sRet.ToLower().Replace("bin", "images")
        If System.IO.Directory.Exists(l_sRet) Then
            Return l_sRet
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Layout fires many times. m_bLoaded limits the test.tif open to the first pass that finds the
    ''' file, and clearing the flag before OpenDocument keeps a layout raised during the open from
    ''' starting a second one. If the file is absent, the check repeats on every layout at the cost
    ''' of one File.Exists call.
    ''' </summary>
    Private Sub Form1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        Dim curFile As String
        Dim tmpDoc As AnnoDoc
        curFile = Application.StartupPath + "\test.tif"
        If m_bLoaded And System.IO.File.Exists(curFile) Then
            m_bLoaded = False
            'Open test file
            If ActiveMdiChild Is Nothing Then
                EnableItems()
            End If
            tmpDoc = CreateDocument()
            ' TIF (3) is also the position of the TIFF entry in the Open filter list: 1 all image
            ' formats, 2 all files, 3 TIFF.
            tmpDoc.OpenDocument(curFile, FormatType.TIF)
            ' Maximizes the new document's view, reached through CurrentView rather than through
            ' ActiveMdiChild.
            tmpDoc.CurrentView.WindowState = FormWindowState.Maximized
            UpdateMenu()
        End If
    End Sub

    ''' <summary>
    ''' Image handle released with GlobalFree when the form closes; 0 means there is nothing to
    ''' release.
    ''' </summary>
    Private m_hDibDup As Integer

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_hDibDup > 0 Then
            GlobalFree(m_hDibDup)
            m_hDibDup = 0
        End If
    End Sub

    ''' <summary>
    ''' Computed each time the undo submenu opens, from the active view's count of stored undo
    ''' images; a count of 0 disables image undo.
    ''' </summary>
    Private Sub MenuEUndo_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEUndo.Popup
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        MenuEUImage.Enabled = (currView.Tiff.GetUndoDibsCount() > 0)
    End Sub

    Private Sub MenuEUAnnotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UpdateControl(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Hands undo to the control. The menus are not refreshed here, so a depth change caused by
    ''' undo shows at the next UpdateMenu.
    ''' </summary>
    Private Sub MenuEUImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEUImage.Click
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        currView.Tiff.UndoDIB(True)
    End Sub

    ''' <summary>
    ''' The combo box index is the undo level itself: level 4 selects index 4. The chosen index is
    ''' stored in UndoLevel for documents opened later and also applied to the active view now.
    ''' Cancelling leaves both unchanged.
    ''' </summary>
    Private Sub MenuEUSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEUSet.Click
        Dim dlg As UndoForm
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        dlg = New UndoForm
        dlg.comboBox1.SelectedIndex = currView.Tiff.GetUndoLevel()
        dlg.ShowDialog()
        If dlg.m_bOK = True Then
            UndoLevel = dlg.comboBox1.SelectedIndex
            If currView.Tiff.SetUndoLevel(UndoLevel) = 0 Then
                MsgBox("Error setting undo level for image.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the device value and printer name the dialog ends with, and PrintCommand uses both on
    ''' the next print.
    ''' </summary>
    Private Sub PrinterSetup()
        Dim dlg As frmPrinterChoose
        dlg = New frmPrinterChoose
        dlg.Shows()
        pDev = dlg.pDev
        PrinterName = dlg.comboBox1.Text
        dlg = Nothing
    End Sub

    Private Sub MenuPrinterSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrinterSetup.Click
        PrinterSetup()
    End Sub

    ''' <summary>
    ''' Closing the main window by any route goes through ExitApp, so the child views are closed and
    ''' the application exits.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        MenuExit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the help page with the shell's default handler for web addresses.
    ''' </summary>
    Private Sub MenuOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOnlineHelp.Click
        System.Diagnostics.Process.Start("http://help.imaging-sdk.example/Help/Tools/Document%20Imaging%20SDK%20webhelp/WebHelp/TIFF_VB_NET_Sample.htm")
    End Sub
    ''' <summary>
    ''' The source image is always loaded. Destination and mask are loaded only when their file
    ''' names are non-empty; otherwise 0 is passed. A positive result opens as an Untitled document
    ''' with the current undo level, following Open's order. Source and mask are dropped after the
    ''' call whatever the outcome, and the result handle is left to the new document.
    ''' </summary>
    Private Sub MenuCombineDIB_Click(sender As System.Object, e As System.EventArgs) Handles MenuCombineDIB.Click
        Dim l_hDestinationDIB As Long
        ' Assigning Nothing to a Long gives 0, and the following lines set all three handles to 0
        ' explicitly.
        Dim l_hSourceDIB As Long = Nothing
        Dim l_hMaskDIB As Long
        l_hSourceDIB = 0
        l_hMaskDIB = 0
        l_hDestinationDIB = 0
        Dim dlg As New FormCombineDIB
        dlg.ShowDialog()
        If dlg.bOK Then
            Dim objTemp As Object
            objTemp = CreateObject("BIDIB.BIDIBCtrl.1")
            l_hSourceDIB = objTemp.LoadDIBFromFile(dlg.szSourceFile)
            If Len(dlg.szDestFile) <> 0 Then
                l_hDestinationDIB = objTemp.LoadDIBFromFile(dlg.szDestFile)
            End If
            If Len(dlg.szMaskFile) <> 0 Then
                l_hMaskDIB = objTemp.LoadDIBFromFile(dlg.szMaskFile)
            End If
            l_hDestinationDIB = objTemp.CombineDIB(dlg.iOffsetX, dlg.iOffsetY, l_hDestinationDIB, l_hSourceDIB, l_hMaskDIB, dlg.iMode)
            If l_hDestinationDIB > 0 Then
                Dim tmpDoc As AnnoDoc
                If ActiveMdiChild Is Nothing Then
                    EnableItems()
                End If
                tmpDoc = CreateDocument()
                tmpDoc.SetDIB(l_hDestinationDIB, "Untitled")
                Dim l_CurrView As AnnoView
                l_CurrView = CType(ActiveMdiChild, AnnoView)
                If Me.MdiChildren.Length > 0 Then
                    If l_CurrView.Tiff.SetUndoLevel(Me.UndoLevel) = 0 Then
                        MsgBox("Error setting undo level for image.", MsgBoxStyle.Exclamation)
                    End If

                End If
                UpdateMenu()
            Else
                MsgBox("Error during combine images.", MsgBoxStyle.Exclamation)
            End If
            objTemp.DropDIB(l_hSourceDIB)
            objTemp.DropDIB(l_hMaskDIB)
            objTemp = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Clears the clipboard and puts the control's Picture on it as a bitmap. With no image handle,
    ''' a message is shown instead.
    ''' </summary>
    Private Sub MenuECopy_Click(sender As System.Object, e As System.EventArgs) Handles MenuECopy.Click

        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.hDib <> 0 Then
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetData(DataFormats.Bitmap, currView.Tiff.Picture)
        Else
            MsgBox("hdib not found", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' The new document is created empty and named Untitled, and the clipboard bitmap is assigned
    ''' to the new view's Picture. ActiveMdiChild is taken to be that view right after
    ''' CreateDocument.
    ''' </summary>
    Private Sub MenuEPaste_Click(sender As System.Object, e As System.EventArgs) Handles MenuEPaste.Click
        If ActiveMdiChild Is Nothing Then
            EnableItems()
        End If

        If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Bitmap) Then
            ' get a NEW document
            Dim newdoc As AnnoDoc

            newdoc = CreateDocument()
            newdoc.szFileName = "Untitled"

            Dim currView As AnnoView
            currView = CType(ActiveMdiChild, AnnoView)

            currView.Tiff.Picture = System.Windows.Forms.Clipboard.GetData(DataFormats.Bitmap)
            currView.Tiff.FileName = "Untitled"
            currView.Text = "Untitled"
        End If
    End Sub

    ''' <summary>
    ''' Copy followed by CloseView, which closes the active view and refreshes the menus. After this
    ''' the image survives only on the clipboard.
    ''' </summary>
    Private Sub MenuECut_Click(sender As System.Object, e As System.EventArgs) Handles MenuECut.Click
        ' copy it to the clipboard
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.hDib <> 0 Then
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetData(DataFormats.Bitmap, currView.Tiff.Picture)

            ' close this view  and doc
            CloseView()


        Else
            MsgBox("hdib not found", MsgBoxStyle.OkOnly)
        End If
    End Sub
    ''' <summary>
    ''' The active view is captured before the dialog, so the reload and the refresh act on the same
    ''' view. On success the document is reloaded from disk before the message, so the view shows
    ''' the file as it is after the split. The cursor is reset on both paths before any message box.
    ''' </summary>
    Private Sub MenuTSplitTiff_Click(sender As System.Object, e As System.EventArgs) Handles MenuTSplitTiff.Click
        Dim dlg As FormSplit
        Dim objTiff As Object
        Dim bResult As Boolean
        Dim currView As AnnoView

        dlg = New FormSplit
        currView = CType(ActiveMdiChild, AnnoView)
        dlg.pparentForm = Me
        dlg.ShowDialog()
        If dlg.m_bOK Then
            Me.Cursor = Cursors.WaitCursor
            objTiff = CreateObject("BITIFF.BITiffCtrl.1")
            bResult = objTiff.SplitTiffFile(dlg.m_szSrcFileName, dlg.m_szNewFileName, dlg.m_iSplitPage)
            objTiff = Nothing
            If bResult Then
                currView.ReloadDocument()
                Me.Cursor = Cursors.Default
                MsgBox("Successfully done.", MsgBoxStyle.Exclamation, "TIFF Sample")
            Else
                Me.Cursor = Cursors.Default
                MsgBox("There was an error during the split.", MsgBoxStyle.Exclamation, "TIFF Sample")
            End If
            currView.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the document's file on disk by its stored name, then reloads it into the view on
    ''' success. The wait cursor spans only the late-bound call.
    ''' </summary>
    Private Sub MenuTReorderingChanges_Click(sender As System.Object, e As System.EventArgs) Handles MenuTReorderingChanges.Click
        Dim objTiff As Object
        Dim bResult As Boolean
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        Me.Cursor = Cursors.WaitCursor
        objTiff = CreateObject("BITIFF.BITiffCtrl.1")
        bResult = objTiff.ReorderTiffFile(currView.GetDocument.szFileName)
        objTiff = Nothing
        Me.Cursor = Cursors.Default
        If bResult Then
            currView.ReloadDocument()
            MsgBox("Successfully done.", MsgBoxStyle.Exclamation, "TIFF Sample")
        Else
            MsgBox("There was an error during the reorder.", MsgBoxStyle.Exclamation, "TIFF Sample")
        End If
    End Sub

    Private Sub MenuTInsertImage_Click(sender As System.Object, e As System.EventArgs) Handles MenuTInsertImage.Click
        Dim dlg As FormInsertImage
        dlg = New FormInsertImage
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub

    Private Sub MenuTDeleteImage_Click(sender As System.Object, e As System.EventArgs) Handles MenuTDeleteImage.Click
        Dim dlg As FormDeleteImage
        dlg = New FormDeleteImage
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub

    Private Sub MenuTInsMoveImg_Click(sender As System.Object, e As System.EventArgs) Handles MenuTInsMoveImg.Click
        Dim dlg As FormInsertMove
        dlg = New FormInsertMove
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Cut and crop are exclusive selection modes on the control. Switching either one on clears
    ''' the other, and zoom too, along with their menu checks. Switching it off touches only its own
    ''' flag.
    ''' </summary>
    Private Sub MenuTCutImg_Click(sender As System.Object, e As System.EventArgs) Handles MenuTCutImg.Click
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.Cut = 0 Then
            currView.Tiff.Cut = 1
            MenuTCutImg.Checked = 1
            currView.Tiff.Crop = 0
            MenuTCropImg.Checked = 0
            currView.Tiff.Zoom = 0
            MenuVZoom.Checked = 0
        Else
            currView.Tiff.Cut = 0
            MenuTCutImg.Checked = 0
        End If
    End Sub

    ''' <summary>
    ''' Same rule as cut, with the roles of crop and cut swapped.
    ''' </summary>
    Private Sub MenuTCropImg_Click(sender As System.Object, e As System.EventArgs) Handles MenuTCropImg.Click
        Dim currView As AnnoView
        currView = CType(ActiveMdiChild, AnnoView)
        If currView.Tiff.Crop = 0 Then
            currView.Tiff.Crop = 1
            MenuTCropImg.Checked = 1
            currView.Tiff.Cut = 0
            MenuTCutImg.Checked = 0
            currView.Tiff.Zoom = 0
            MenuVZoom.Checked = 0
        Else
            currView.Tiff.Crop = 0
            MenuTCropImg.Checked = 0
        End If
    End Sub

    Private Sub MenuTDefFileFormat_Click(sender As System.Object, e As System.EventArgs) Handles MenuTDefFileFormat.Click
        Dim dlg As FormDefExt
        dlg = New FormDefExt
        dlg.pparent = Me
        dlg.ShowDialog()
    End Sub


End Class
