Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MenuOnlineHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCombineDIB As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuECut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuECopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTSplitTiff As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTReorderingChanges As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTInsertImage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTDeleteImage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTInsMoveImg As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTCutImg As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTCropImg As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTDefFileFormat As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuImage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCascade As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuViewImage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVNormal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVFittoWindow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVFittoWidth As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVScaleDPI As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVCenter As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVZoom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVMagnify As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVPageNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVPagePrev As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVRulers As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVToolBar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVToolBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIConvert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuICMonotoGray As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIC8to24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIHalftone As System.Windows.Forms.MenuItem
    Friend WithEvents MenuISkew As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIScale As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents printDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents fontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents openButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents saveButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents printButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ShowNormalButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ShowDPIButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ShowWidthButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ShowWindowButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ShowCenterButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ZoomInButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ZoomoutButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents ZoomButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents MagnifyButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents PageNextButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents PagePrevButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Rotate90Button As System.Windows.Forms.ToolBarButton
    Friend WithEvents Rotate270Button As System.Windows.Forms.ToolBarButton
    Friend WithEvents FlipHorButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents FlipVertButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents InvertButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents CleanSlowButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents CleanFastButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents DimensionButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents AboutButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ExitButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents AnnoImageList As System.Windows.Forms.ImageList
    Friend WithEvents BiTwain As AxBITWAINLib.AxBiTwain
    Friend WithEvents MenuAcquire As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSelectTWAIN As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIDimension As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIRotate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIFlip As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIInvert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEUndo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEUImage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEUSet As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPrinterSetup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIR270 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIR180 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIR90 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIFVert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIFHoriz As System.Windows.Forms.MenuItem
    Friend WithEvents MenuICFast As System.Windows.Forms.MenuItem
    Friend WithEvents MenuICSlow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIClean As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIC32to24 As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuFile = New System.Windows.Forms.MenuItem
        Me.MenuOpen = New System.Windows.Forms.MenuItem
        Me.MenuClose = New System.Windows.Forms.MenuItem
        Me.MenuSave = New System.Windows.Forms.MenuItem
        Me.MenuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuPrinterSetup = New System.Windows.Forms.MenuItem
        Me.MenuPrint = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuAcquire = New System.Windows.Forms.MenuItem
        Me.MenuSelectTWAIN = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuCombineDIB = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.MenuItemEdit = New System.Windows.Forms.MenuItem
        Me.MenuEUndo = New System.Windows.Forms.MenuItem
        Me.MenuEUImage = New System.Windows.Forms.MenuItem
        Me.MenuEUSet = New System.Windows.Forms.MenuItem
        Me.MenuECut = New System.Windows.Forms.MenuItem
        Me.MenuECopy = New System.Windows.Forms.MenuItem
        Me.MenuEPaste = New System.Windows.Forms.MenuItem
        Me.MenuViewImage = New System.Windows.Forms.MenuItem
        Me.MenuVNormal = New System.Windows.Forms.MenuItem
        Me.MenuVFittoWindow = New System.Windows.Forms.MenuItem
        Me.MenuVFittoWidth = New System.Windows.Forms.MenuItem
        Me.MenuVScaleDPI = New System.Windows.Forms.MenuItem
        Me.MenuVCenter = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuVZoom = New System.Windows.Forms.MenuItem
        Me.MenuVZoomIn = New System.Windows.Forms.MenuItem
        Me.MenuVZoomOut = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuIRotate = New System.Windows.Forms.MenuItem
        Me.MenuIR90 = New System.Windows.Forms.MenuItem
        Me.MenuIR180 = New System.Windows.Forms.MenuItem
        Me.MenuIR270 = New System.Windows.Forms.MenuItem
        Me.MenuIFlip = New System.Windows.Forms.MenuItem
        Me.MenuIFHoriz = New System.Windows.Forms.MenuItem
        Me.MenuIFVert = New System.Windows.Forms.MenuItem
        Me.MenuIInvert = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuVRulers = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuVToolBar = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuVMagnify = New System.Windows.Forms.MenuItem
        Me.MenuView = New System.Windows.Forms.MenuItem
        Me.MenuVToolBar1 = New System.Windows.Forms.MenuItem
        Me.MenuImage = New System.Windows.Forms.MenuItem
        Me.MenuIHalftone = New System.Windows.Forms.MenuItem
        Me.MenuIScale = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuIConvert = New System.Windows.Forms.MenuItem
        Me.MenuICMonotoGray = New System.Windows.Forms.MenuItem
        Me.MenuIC8to24 = New System.Windows.Forms.MenuItem
        Me.MenuIC32to24 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuIDimension = New System.Windows.Forms.MenuItem
        Me.MenuTools = New System.Windows.Forms.MenuItem
        Me.MenuVPageNext = New System.Windows.Forms.MenuItem
        Me.MenuVPagePrev = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuTInsertImage = New System.Windows.Forms.MenuItem
        Me.MenuTDeleteImage = New System.Windows.Forms.MenuItem
        Me.MenuTInsMoveImg = New System.Windows.Forms.MenuItem
        Me.MenuTReorderingChanges = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuTCutImg = New System.Windows.Forms.MenuItem
        Me.MenuTCropImg = New System.Windows.Forms.MenuItem
        Me.MenuISkew = New System.Windows.Forms.MenuItem
        Me.MenuIClean = New System.Windows.Forms.MenuItem
        Me.MenuICSlow = New System.Windows.Forms.MenuItem
        Me.MenuICFast = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.MenuTDefFileFormat = New System.Windows.Forms.MenuItem
        Me.MenuTSplitTiff = New System.Windows.Forms.MenuItem
        Me.MenuWindow = New System.Windows.Forms.MenuItem
        Me.MenuCascade = New System.Windows.Forms.MenuItem
        Me.MenuTile = New System.Windows.Forms.MenuItem
        Me.MenuHelp = New System.Windows.Forms.MenuItem
        Me.MenuOnlineHelp = New System.Windows.Forms.MenuItem
        Me.MenuAbout = New System.Windows.Forms.MenuItem
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolBar = New System.Windows.Forms.ToolBar
        Me.openButton = New System.Windows.Forms.ToolBarButton
        Me.saveButton = New System.Windows.Forms.ToolBarButton
        Me.printButton = New System.Windows.Forms.ToolBarButton
        Me.Sep1 = New System.Windows.Forms.ToolBarButton
        Me.ShowNormalButton = New System.Windows.Forms.ToolBarButton
        Me.ShowDPIButton = New System.Windows.Forms.ToolBarButton
        Me.ShowWidthButton = New System.Windows.Forms.ToolBarButton
        Me.ShowWindowButton = New System.Windows.Forms.ToolBarButton
        Me.ShowCenterButton = New System.Windows.Forms.ToolBarButton
        Me.Sep2 = New System.Windows.Forms.ToolBarButton
        Me.ZoomInButton = New System.Windows.Forms.ToolBarButton
        Me.ZoomoutButton = New System.Windows.Forms.ToolBarButton
        Me.ZoomButton = New System.Windows.Forms.ToolBarButton
        Me.MagnifyButton = New System.Windows.Forms.ToolBarButton
        Me.Sep3 = New System.Windows.Forms.ToolBarButton
        Me.PageNextButton = New System.Windows.Forms.ToolBarButton
        Me.PagePrevButton = New System.Windows.Forms.ToolBarButton
        Me.Sep4 = New System.Windows.Forms.ToolBarButton
        Me.Rotate90Button = New System.Windows.Forms.ToolBarButton
        Me.Rotate270Button = New System.Windows.Forms.ToolBarButton
        Me.FlipHorButton = New System.Windows.Forms.ToolBarButton
        Me.FlipVertButton = New System.Windows.Forms.ToolBarButton
        Me.InvertButton = New System.Windows.Forms.ToolBarButton
        Me.Sep5 = New System.Windows.Forms.ToolBarButton
        Me.CleanSlowButton = New System.Windows.Forms.ToolBarButton
        Me.CleanFastButton = New System.Windows.Forms.ToolBarButton
        Me.Sep6 = New System.Windows.Forms.ToolBarButton
        Me.DimensionButton = New System.Windows.Forms.ToolBarButton
        Me.AboutButton = New System.Windows.Forms.ToolBarButton
        Me.Sep7 = New System.Windows.Forms.ToolBarButton
        Me.ExitButton = New System.Windows.Forms.ToolBarButton
        Me.printDialog = New System.Windows.Forms.PrintDialog
        Me.fontDialog = New System.Windows.Forms.FontDialog
        Me.AnnoImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.BiTwain = New AxBITWAINLib.AxBiTwain
        CType(Me.BiTwain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFile, Me.MenuItemEdit, Me.MenuViewImage, Me.MenuView, Me.MenuImage, Me.MenuTools, Me.MenuWindow, Me.MenuHelp})
        '
        'MenuFile
        '
        Me.MenuFile.Index = 0
        Me.MenuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOpen, Me.MenuClose, Me.MenuSave, Me.MenuSaveAs, Me.MenuItem5, Me.MenuPrinterSetup, Me.MenuPrint, Me.MenuItem8, Me.MenuAcquire, Me.MenuSelectTWAIN, Me.MenuItem3, Me.MenuCombineDIB, Me.MenuItem20, Me.MenuExit})
        Me.MenuFile.Text = "&File"
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 0
        Me.MenuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuOpen.Text = "&Open..."
        '
        'MenuClose
        '
        Me.MenuClose.Index = 1
        Me.MenuClose.Text = "&Close"
        '
        'MenuSave
        '
        Me.MenuSave.Index = 2
        Me.MenuSave.Text = "&Save"
        '
        'MenuSaveAs
        '
        Me.MenuSaveAs.Index = 3
        Me.MenuSaveAs.Text = "Save &As..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 4
        Me.MenuItem5.Text = "-"
        '
        'MenuPrinterSetup
        '
        Me.MenuPrinterSetup.Index = 5
        Me.MenuPrinterSetup.Text = "Printer Setup"
        '
        'MenuPrint
        '
        Me.MenuPrint.Index = 6
        Me.MenuPrint.Text = "&Print..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 7
        Me.MenuItem8.Text = "-"
        '
        'MenuAcquire
        '
        Me.MenuAcquire.Index = 8
        Me.MenuAcquire.Text = "Ac&quire"
        '
        'MenuSelectTWAIN
        '
        Me.MenuSelectTWAIN.Index = 9
        Me.MenuSelectTWAIN.Text = "Select &TWAIN Source"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 10
        Me.MenuItem3.Text = "-"
        '
        'MenuCombineDIB
        '
        Me.MenuCombineDIB.Index = 11
        Me.MenuCombineDIB.Text = "Combine DIB"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 12
        Me.MenuItem20.Text = "-"
        '
        'MenuExit
        '
        Me.MenuExit.Index = 13
        Me.MenuExit.Text = "E&xit"
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.Index = 1
        Me.MenuItemEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEUndo, Me.MenuECut, Me.MenuECopy, Me.MenuEPaste})
        Me.MenuItemEdit.Text = "&Edit"
        '
        'MenuEUndo
        '
        Me.MenuEUndo.Index = 0
        Me.MenuEUndo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEUImage, Me.MenuEUSet})
        Me.MenuEUndo.Text = "&Undo"
        '
        'MenuEUImage
        '
        Me.MenuEUImage.Index = 0
        Me.MenuEUImage.Text = "Undo &Image"
        '
        'MenuEUSet
        '
        Me.MenuEUSet.Index = 1
        Me.MenuEUSet.Text = "&Set Undo Level"
        '
        'MenuECut
        '
        Me.MenuECut.Index = 1
        Me.MenuECut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.MenuECut.Text = "Cut  Ctrl+X"
        '
        'MenuECopy
        '
        Me.MenuECopy.Index = 2
        Me.MenuECopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuECopy.Text = "Copy  Ctrl+C"
        '
        'MenuEPaste
        '
        Me.MenuEPaste.Index = 3
        Me.MenuEPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.MenuEPaste.Text = "Paste  Ctrl+V"
        '
        'MenuViewImage
        '
        Me.MenuViewImage.Index = 2
        Me.MenuViewImage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuVNormal, Me.MenuVFittoWindow, Me.MenuVFittoWidth, Me.MenuVScaleDPI, Me.MenuVCenter, Me.MenuItem7, Me.MenuVZoom, Me.MenuVZoomIn, Me.MenuVZoomOut, Me.MenuItem13, Me.MenuIRotate, Me.MenuIFlip, Me.MenuIInvert, Me.MenuItem17, Me.MenuVRulers, Me.MenuItem16, Me.MenuVToolBar, Me.MenuItem19, Me.MenuVMagnify})
        Me.MenuViewImage.Text = "&View"
        '
        'MenuVNormal
        '
        Me.MenuVNormal.Index = 0
        Me.MenuVNormal.Text = "Show &Normal"
        '
        'MenuVFittoWindow
        '
        Me.MenuVFittoWindow.Index = 1
        Me.MenuVFittoWindow.Text = "Fit to &Window"
        '
        'MenuVFittoWidth
        '
        Me.MenuVFittoWidth.Index = 2
        Me.MenuVFittoWidth.Text = "Fit into W&idth"
        '
        'MenuVScaleDPI
        '
        Me.MenuVScaleDPI.Index = 3
        Me.MenuVScaleDPI.Text = "Scale &DPI"
        '
        'MenuVCenter
        '
        Me.MenuVCenter.Index = 4
        Me.MenuVCenter.Text = "&Center Image"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 5
        Me.MenuItem7.Text = "-"
        '
        'MenuVZoom
        '
        Me.MenuVZoom.Index = 6
        Me.MenuVZoom.Text = "&Zoom"
        '
        'MenuVZoomIn
        '
        Me.MenuVZoomIn.Index = 7
        Me.MenuVZoomIn.Text = "Zoom &In"
        '
        'MenuVZoomOut
        '
        Me.MenuVZoomOut.Index = 8
        Me.MenuVZoomOut.Text = "Zoom &Out"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 9
        Me.MenuItem13.Text = "-"
        '
        'MenuIRotate
        '
        Me.MenuIRotate.Index = 10
        Me.MenuIRotate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuIR90, Me.MenuIR180, Me.MenuIR270})
        Me.MenuIRotate.Text = "&Rotate"
        '
        'MenuIR90
        '
        Me.MenuIR90.Index = 0
        Me.MenuIR90.Text = "&90"
        '
        'MenuIR180
        '
        Me.MenuIR180.Index = 1
        Me.MenuIR180.Text = "&180"
        '
        'MenuIR270
        '
        Me.MenuIR270.Index = 2
        Me.MenuIR270.Text = "&270"
        '
        'MenuIFlip
        '
        Me.MenuIFlip.Index = 11
        Me.MenuIFlip.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuIFHoriz, Me.MenuIFVert})
        Me.MenuIFlip.Text = "&Flip"
        '
        'MenuIFHoriz
        '
        Me.MenuIFHoriz.Index = 0
        Me.MenuIFHoriz.Text = "&Horizontal"
        '
        'MenuIFVert
        '
        Me.MenuIFVert.Index = 1
        Me.MenuIFVert.Text = "&Vertical"
        '
        'MenuIInvert
        '
        Me.MenuIInvert.Index = 12
        Me.MenuIInvert.Text = "&Invert"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 13
        Me.MenuItem17.Text = "-"
        '
        'MenuVRulers
        '
        Me.MenuVRulers.Index = 14
        Me.MenuVRulers.Text = "&Rulers"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 15
        Me.MenuItem16.Text = "-"
        '
        'MenuVToolBar
        '
        Me.MenuVToolBar.Checked = True
        Me.MenuVToolBar.Index = 16
        Me.MenuVToolBar.Text = "&Toolbar"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 17
        Me.MenuItem19.Text = "-"
        '
        'MenuVMagnify
        '
        Me.MenuVMagnify.Index = 18
        Me.MenuVMagnify.Text = "Magnify &Glass"
        '
        'MenuView
        '
        Me.MenuView.Index = 3
        Me.MenuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuVToolBar1})
        Me.MenuView.Text = "&View"
        '
        'MenuVToolBar1
        '
        Me.MenuVToolBar1.Checked = True
        Me.MenuVToolBar1.Index = 0
        Me.MenuVToolBar1.Text = "&Toolbar"
        '
        'MenuImage
        '
        Me.MenuImage.Index = 4
        Me.MenuImage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuIHalftone, Me.MenuIScale, Me.MenuItem1, Me.MenuIConvert, Me.MenuItem4, Me.MenuIDimension})
        Me.MenuImage.Text = "&Image"
        '
        'MenuIHalftone
        '
        Me.MenuIHalftone.Index = 0
        Me.MenuIHalftone.Text = "&Halftoning Image"
        '
        'MenuIScale
        '
        Me.MenuIScale.Index = 1
        Me.MenuIScale.Text = "Sc&aling Image"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'MenuIConvert
        '
        Me.MenuIConvert.Index = 3
        Me.MenuIConvert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuICMonotoGray, Me.MenuIC8to24, Me.MenuIC32to24})
        Me.MenuIConvert.Text = "&Convert to"
        '
        'MenuICMonotoGray
        '
        Me.MenuICMonotoGray.Index = 0
        Me.MenuICMonotoGray.Text = "&Monochrome to Grayscale"
        '
        'MenuIC8to24
        '
        Me.MenuIC8to24.Index = 1
        Me.MenuIC8to24.Text = "8 &Bit Per Pixel Image to 24"
        '
        'MenuIC32to24
        '
        Me.MenuIC32to24.Index = 2
        Me.MenuIC32to24.Text = "32 Bit &Per Pixel Image to 24"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.Text = "-"
        '
        'MenuIDimension
        '
        Me.MenuIDimension.Index = 5
        Me.MenuIDimension.Text = "Dim&ensions"
        '
        'MenuTools
        '
        Me.MenuTools.Index = 5
        Me.MenuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuVPageNext, Me.MenuVPagePrev, Me.MenuItem18, Me.MenuTInsertImage, Me.MenuTDeleteImage, Me.MenuTInsMoveImg, Me.MenuTReorderingChanges, Me.MenuItem2, Me.MenuTCutImg, Me.MenuTCropImg, Me.MenuISkew, Me.MenuIClean, Me.MenuItem23, Me.MenuTDefFileFormat, Me.MenuTSplitTiff})
        Me.MenuTools.Text = "&Tools"
        '
        'MenuVPageNext
        '
        Me.MenuVPageNext.Index = 0
        Me.MenuVPageNext.Text = "Page &Forward"
        '
        'MenuVPagePrev
        '
        Me.MenuVPagePrev.Index = 1
        Me.MenuVPagePrev.Text = "Page &Backward"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 2
        Me.MenuItem18.Text = "-"
        '
        'MenuTInsertImage
        '
        Me.MenuTInsertImage.Index = 3
        Me.MenuTInsertImage.Text = "Insert Image"
        '
        'MenuTDeleteImage
        '
        Me.MenuTDeleteImage.Index = 4
        Me.MenuTDeleteImage.Text = "Delete Image"
        '
        'MenuTInsMoveImg
        '
        Me.MenuTInsMoveImg.Index = 5
        Me.MenuTInsMoveImg.Text = "Insert/Move Image"
        '
        'MenuTReorderingChanges
        '
        Me.MenuTReorderingChanges.Index = 6
        Me.MenuTReorderingChanges.Text = "Reordering Changes"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 7
        Me.MenuItem2.Text = "-"
        '
        'MenuTCutImg
        '
        Me.MenuTCutImg.Index = 8
        Me.MenuTCutImg.RadioCheck = True
        Me.MenuTCutImg.Text = "Cut Image"
        '
        'MenuTCropImg
        '
        Me.MenuTCropImg.Index = 9
        Me.MenuTCropImg.RadioCheck = True
        Me.MenuTCropImg.Text = "Crop Image"
        '
        'MenuISkew
        '
        Me.MenuISkew.Index = 10
        Me.MenuISkew.Text = "&Skew Image"
        '
        'MenuIClean
        '
        Me.MenuIClean.Index = 11
        Me.MenuIClean.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuICSlow, Me.MenuICFast})
        Me.MenuIClean.Text = "C&lean Image"
        '
        'MenuICSlow
        '
        Me.MenuICSlow.Index = 0
        Me.MenuICSlow.Text = "For& Every Pixel"
        '
        'MenuICFast
        '
        Me.MenuICFast.Index = 1
        Me.MenuICFast.Text = "For &Specified Pixels"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 12
        Me.MenuItem23.Text = "-"
        '
        'MenuTDefFileFormat
        '
        Me.MenuTDefFileFormat.Index = 13
        Me.MenuTDefFileFormat.Text = "Default File Format"
        '
        'MenuTSplitTiff
        '
        Me.MenuTSplitTiff.Index = 14
        Me.MenuTSplitTiff.Text = "Split TIFF File"
        '
        'MenuWindow
        '
        Me.MenuWindow.Index = 6
        Me.MenuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCascade, Me.MenuTile})
        Me.MenuWindow.Text = "&Window"
        '
        'MenuCascade
        '
        Me.MenuCascade.Index = 0
        Me.MenuCascade.Text = "&Cascade"
        '
        'MenuTile
        '
        Me.MenuTile.Index = 1
        Me.MenuTile.Text = "&Tile"
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 7
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOnlineHelp, Me.MenuAbout})
        Me.MenuHelp.Text = "&Help"
        '
        'MenuOnlineHelp
        '
        Me.MenuOnlineHelp.Index = 0
        Me.MenuOnlineHelp.Text = "&Online Help"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 1
        Me.MenuAbout.Text = "&About"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Silver
        Me.ImageList.Images.SetKeyName(0, "")
        Me.ImageList.Images.SetKeyName(1, "")
        Me.ImageList.Images.SetKeyName(2, "")
        Me.ImageList.Images.SetKeyName(3, "")
        Me.ImageList.Images.SetKeyName(4, "")
        Me.ImageList.Images.SetKeyName(5, "")
        Me.ImageList.Images.SetKeyName(6, "")
        Me.ImageList.Images.SetKeyName(7, "")
        Me.ImageList.Images.SetKeyName(8, "")
        Me.ImageList.Images.SetKeyName(9, "")
        Me.ImageList.Images.SetKeyName(10, "")
        Me.ImageList.Images.SetKeyName(11, "")
        Me.ImageList.Images.SetKeyName(12, "")
        Me.ImageList.Images.SetKeyName(13, "")
        Me.ImageList.Images.SetKeyName(14, "")
        Me.ImageList.Images.SetKeyName(15, "")
        Me.ImageList.Images.SetKeyName(16, "")
        Me.ImageList.Images.SetKeyName(17, "")
        Me.ImageList.Images.SetKeyName(18, "")
        Me.ImageList.Images.SetKeyName(19, "")
        Me.ImageList.Images.SetKeyName(20, "")
        Me.ImageList.Images.SetKeyName(21, "")
        Me.ImageList.Images.SetKeyName(22, "")
        Me.ImageList.Images.SetKeyName(23, "")
        Me.ImageList.Images.SetKeyName(24, "")
        '
        'ToolBar
        '
        Me.ToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.openButton, Me.saveButton, Me.printButton, Me.Sep1, Me.ShowNormalButton, Me.ShowDPIButton, Me.ShowWidthButton, Me.ShowWindowButton, Me.ShowCenterButton, Me.Sep2, Me.ZoomInButton, Me.ZoomoutButton, Me.ZoomButton, Me.MagnifyButton, Me.Sep3, Me.PageNextButton, Me.PagePrevButton, Me.Sep4, Me.Rotate90Button, Me.Rotate270Button, Me.FlipHorButton, Me.FlipVertButton, Me.InvertButton, Me.Sep5, Me.CleanSlowButton, Me.CleanFastButton, Me.Sep6, Me.DimensionButton, Me.AboutButton, Me.Sep7, Me.ExitButton})
        Me.ToolBar.DropDownArrows = True
        Me.ToolBar.ImageList = Me.ImageList
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.ShowToolTips = True
        Me.ToolBar.Size = New System.Drawing.Size(656, 28)
        Me.ToolBar.TabIndex = 1
        '
        'openButton
        '
        Me.openButton.ImageIndex = 11
        Me.openButton.Name = "openButton"
        Me.openButton.ToolTipText = "Open Image"
        '
        'saveButton
        '
        Me.saveButton.ImageIndex = 16
        Me.saveButton.Name = "saveButton"
        Me.saveButton.ToolTipText = "Save Image"
        '
        'printButton
        '
        Me.printButton.ImageIndex = 13
        Me.printButton.Name = "printButton"
        Me.printButton.ToolTipText = "Print"
        '
        'Sep1
        '
        Me.Sep1.Name = "Sep1"
        Me.Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ShowNormalButton
        '
        Me.ShowNormalButton.ImageIndex = 19
        Me.ShowNormalButton.Name = "ShowNormalButton"
        Me.ShowNormalButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ShowNormalButton.ToolTipText = "Pixel to Pixel View"
        '
        'ShowDPIButton
        '
        Me.ShowDPIButton.ImageIndex = 18
        Me.ShowDPIButton.Name = "ShowDPIButton"
        Me.ShowDPIButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ShowDPIButton.ToolTipText = "Scale the Image to DPI"
        '
        'ShowWidthButton
        '
        Me.ShowWidthButton.ImageIndex = 20
        Me.ShowWidthButton.Name = "ShowWidthButton"
        Me.ShowWidthButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ShowWidthButton.ToolTipText = "Fit the Image to Width"
        '
        'ShowWindowButton
        '
        Me.ShowWindowButton.ImageIndex = 21
        Me.ShowWindowButton.Name = "ShowWindowButton"
        Me.ShowWindowButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ShowWindowButton.ToolTipText = "Show Image to Fit to th Window Proportionally"
        '
        'ShowCenterButton
        '
        Me.ShowCenterButton.ImageIndex = 17
        Me.ShowCenterButton.Name = "ShowCenterButton"
        Me.ShowCenterButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ShowCenterButton.ToolTipText = "Show Image on Center of the Window"
        '
        'Sep2
        '
        Me.Sep2.Name = "Sep2"
        Me.Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ZoomInButton
        '
        Me.ZoomInButton.ImageIndex = 23
        Me.ZoomInButton.Name = "ZoomInButton"
        Me.ZoomInButton.ToolTipText = "Increase Image Size"
        '
        'ZoomoutButton
        '
        Me.ZoomoutButton.ImageIndex = 24
        Me.ZoomoutButton.Name = "ZoomoutButton"
        Me.ZoomoutButton.ToolTipText = "Decrease Image Size"
        '
        'ZoomButton
        '
        Me.ZoomButton.ImageIndex = 22
        Me.ZoomButton.Name = "ZoomButton"
        Me.ZoomButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.ZoomButton.ToolTipText = "Toogle Zoom Mode"
        '
        'MagnifyButton
        '
        Me.MagnifyButton.ImageIndex = 9
        Me.MagnifyButton.Name = "MagnifyButton"
        Me.MagnifyButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.MagnifyButton.ToolTipText = "show/Hide Magnify Glass"
        '
        'Sep3
        '
        Me.Sep3.Name = "Sep3"
        Me.Sep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'PageNextButton
        '
        Me.PageNextButton.ImageIndex = 10
        Me.PageNextButton.Name = "PageNextButton"
        Me.PageNextButton.ToolTipText = "View Next Image"
        '
        'PagePrevButton
        '
        Me.PagePrevButton.ImageIndex = 12
        Me.PagePrevButton.Name = "PagePrevButton"
        Me.PagePrevButton.ToolTipText = "View Previous Image"
        '
        'Sep4
        '
        Me.Sep4.Name = "Sep4"
        Me.Sep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'Rotate90Button
        '
        Me.Rotate90Button.ImageIndex = 15
        Me.Rotate90Button.Name = "Rotate90Button"
        Me.Rotate90Button.ToolTipText = "Rotate Image by 90 Degree"
        '
        'Rotate270Button
        '
        Me.Rotate270Button.ImageIndex = 14
        Me.Rotate270Button.Name = "Rotate270Button"
        Me.Rotate270Button.ToolTipText = "Rotate Image by 270 Degree"
        '
        'FlipHorButton
        '
        Me.FlipHorButton.ImageIndex = 6
        Me.FlipHorButton.Name = "FlipHorButton"
        Me.FlipHorButton.ToolTipText = "Flip Image Horizontally"
        '
        'FlipVertButton
        '
        Me.FlipVertButton.ImageIndex = 5
        Me.FlipVertButton.Name = "FlipVertButton"
        Me.FlipVertButton.ToolTipText = "Flip Image Vertically"
        '
        'InvertButton
        '
        Me.InvertButton.ImageIndex = 8
        Me.InvertButton.Name = "InvertButton"
        Me.InvertButton.ToolTipText = "Invert Image Bit by Bit"
        '
        'Sep5
        '
        Me.Sep5.Name = "Sep5"
        Me.Sep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'CleanSlowButton
        '
        Me.CleanSlowButton.ImageIndex = 2
        Me.CleanSlowButton.Name = "CleanSlowButton"
        Me.CleanSlowButton.ToolTipText = "Cleaning Image for Every Pixel"
        '
        'CleanFastButton
        '
        Me.CleanFastButton.ImageIndex = 1
        Me.CleanFastButton.Name = "CleanFastButton"
        Me.CleanFastButton.ToolTipText = "Cleaning Image for Specified Pixels"
        '
        'Sep6
        '
        Me.Sep6.Name = "Sep6"
        Me.Sep6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'DimensionButton
        '
        Me.DimensionButton.ImageIndex = 3
        Me.DimensionButton.Name = "DimensionButton"
        Me.DimensionButton.ToolTipText = "View Color, Dimension and Resolution Information About the Current Image"
        '
        'AboutButton
        '
        Me.AboutButton.ImageIndex = 0
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.ToolTipText = "About"
        '
        'Sep7
        '
        Me.Sep7.Name = "Sep7"
        Me.Sep7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ExitButton
        '
        Me.ExitButton.ImageIndex = 4
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.ToolTipText = "Quit the Application"
        '
        'AnnoImageList
        '
        Me.AnnoImageList.ImageStream = CType(resources.GetObject("AnnoImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.AnnoImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.AnnoImageList.Images.SetKeyName(0, "")
        Me.AnnoImageList.Images.SetKeyName(1, "")
        Me.AnnoImageList.Images.SetKeyName(2, "")
        Me.AnnoImageList.Images.SetKeyName(3, "")
        Me.AnnoImageList.Images.SetKeyName(4, "")
        Me.AnnoImageList.Images.SetKeyName(5, "")
        Me.AnnoImageList.Images.SetKeyName(6, "")
        Me.AnnoImageList.Images.SetKeyName(7, "")
        Me.AnnoImageList.Images.SetKeyName(8, "")
        Me.AnnoImageList.Images.SetKeyName(9, "")
        Me.AnnoImageList.Images.SetKeyName(10, "")
        Me.AnnoImageList.Images.SetKeyName(11, "")
        Me.AnnoImageList.Images.SetKeyName(12, "")
        Me.AnnoImageList.Images.SetKeyName(13, "")
        Me.AnnoImageList.Images.SetKeyName(14, "")
        Me.AnnoImageList.Images.SetKeyName(15, "")
        Me.AnnoImageList.Images.SetKeyName(16, "")
        Me.AnnoImageList.Images.SetKeyName(17, "")
        Me.AnnoImageList.Images.SetKeyName(18, "")
        Me.AnnoImageList.Images.SetKeyName(19, "")
        Me.AnnoImageList.Images.SetKeyName(20, "")
        Me.AnnoImageList.Images.SetKeyName(21, "")
        Me.AnnoImageList.Images.SetKeyName(22, "")
        Me.AnnoImageList.Images.SetKeyName(23, "")
        Me.AnnoImageList.Images.SetKeyName(24, "")
        Me.AnnoImageList.Images.SetKeyName(25, "")
        Me.AnnoImageList.Images.SetKeyName(26, "")
        '
        'BiTwain
        '
        Me.BiTwain.Enabled = True
        Me.BiTwain.Location = New System.Drawing.Point(472, 56)
        Me.BiTwain.Name = "BiTwain"
        Me.BiTwain.OcxState = CType(resources.GetObject("BiTwain.OcxState"), System.Windows.Forms.AxHost.State)
        Me.BiTwain.Size = New System.Drawing.Size(64, 16)
        Me.BiTwain.TabIndex = 7
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 318)
        Me.Controls.Add(Me.BiTwain)
        Me.Controls.Add(Me.ToolBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "TIFF Sample VB.NET Sample"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.BiTwain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
