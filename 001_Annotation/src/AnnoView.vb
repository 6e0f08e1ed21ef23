' Shows one image document as an MDI child window and writes it back to disk. The view keeps its
' AnnoDoc and main Form1, both set by the two-argument constructor, and an embedded display
' control that holds the current image handle. Save and ModifyCurrentPage write to the document's
' own file and choose the writer by m_ImageType. SaveAs chooses the writer by a filter number,
' then points the document, the control and m_ImageType at the new file, so a later Save writes
' that same format. Mouse and key handlers refresh the control only while zoom and magnify are
' off, and crop and cut events open new documents through the main window.
Imports System.Drawing
Imports System.ComponentModel
Imports System.IO
Public Class AnnoView
    ''' <summary>
    ''' Page count of the open file, shown in the title; a successful SaveAs resets it to 1.
    ''' </summary>
    Public m_nNumOfPages As Short
    ''' <summary>
    ''' Zero-based index of the page shown; SetTitle displays it plus one, and TIFF writes insert at
    ''' this position.
    ''' </summary>
    Public m_nCurrentImage As Short
    ''' <summary>
    ''' Selects the writer that Save and ModifyCurrentPage use; a successful SaveAs overwrites it.
    ''' </summary>
    Public m_ImageType As Short ' an ImageType
    ''' <summary>
    ''' Set to -1 when the view loads.
    ''' </summary>
    Public CurrentRStamp As Short
    ''' <summary>
    ''' Only the two-argument constructor sets the document and the main window. The parameterless
    ''' one leaves both Nothing, so Save, SaveAs, the close handler and the crop and cut handlers
    ''' need the other constructor.
    ''' </summary>
    Dim myDoc As AnnoDoc
    Dim mainWin As Form1

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Makes the view an MDI child of parent and keeps parent for menu updates and for creating
    ''' documents from crop and cut results.
    ''' </summary>
    Public Sub New(ByVal doc As AnnoDoc, ByVal parent As Form1)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        myDoc = doc
        Me.MdiParent = parent
        mainWin = parent
    End Sub

    Public Function GetDocument() As AnnoDoc
        Return myDoc
    End Function

    ''' <summary>
    ''' The title is updated only while the control holds an image. For example, file a.tif with 3
    ''' pages and m_nCurrentImage 1 gives "a.tif - 3:2".
    ''' </summary>
    Public Sub SetTitle()
        If (Tiff.hDib <> 0) Then
            Dim sTitle As String
            sTitle = GetDocument.szFileName
            sTitle = sTitle & " - " & Convert.ToString(m_nNumOfPages, 10) & ":" & Convert.ToString(m_nCurrentImage + 1, 10)
            Me.Text = sTitle
        End If

    End Sub

    ''' <summary>
    ''' Writes the current image back to the document's own file in the format given by m_ImageType.
    ''' </summary>
    Public Sub Save()
        Dim bAns As Boolean = False
        Dim hDib As Integer
        Dim Command As Object
        ' The local Tiff shadows the display control, so the control is reached as Me.Tiff. Each
        ' writer object is created for one call and released right after.
        Dim Tiff As Object

        hDib = Me.Tiff.hDib
        ' A zero handle means no image, so nothing is written and the dirty flag is left as it is.
        If (hDib <> 0) Then
            ' TIFF and GammaLink pages are inserted into the TIFF file. Any other type writes
            ' nothing, and only a successful write marks the document clean.
            Select Case m_ImageType
                Case ImageType.TIFF, ImageType.GAMMA
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    ' The page is inserted at m_nCurrentImage with the fixed compression code 201.
                    ' ModifyCurrentPage instead keeps the page's own compression through
                    ' GetCompression.
                    bAns = Tiff.InsertTiffImage(myDoc.szFileName, hDib, 201, False, 1, m_nCurrentImage, False, True)
                    Tiff = Nothing
                    Exit Select
                Case ImageType.BMP
                    Command = CreateObject("BIDIB.BIDIBCtrl.1")
                    bAns = Command.SaveDIB(myDoc.szFileName, hDib)
                    Command = Nothing
                    Exit Select
                Case ImageType.CALS
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveCALS(myDoc.szFileName, hDib, 90, 270, False)
                    Tiff = Nothing
                    Exit Select
                Case ImageType.RAW
                    ' For RAW and MMR the user picks the compression in a dialog. Cancelling
                    ' leaves bAns False, so the document stays dirty.
                    Dim dlg As New FormCCITT
                    If dlg.ShowDialog = DialogResult.OK Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        bAns = Tiff.EncodeCcittImage(myDoc.szFileName, hDib, dlg.nCompType)
                        Tiff = Nothing
                        Exit Select
                    End If
                Case ImageType.MMR
                    Dim dlg As New FormIBMMMR
                    If dlg.ShowDialog = DialogResult.OK Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        bAns = Tiff.EncodeMMRImage(myDoc.szFileName, hDib, dlg.nCompType)
                        Tiff = Nothing
                        Exit Select
                    End If
                Case ImageType.BICOM
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveDIBInBicomTiffFile(myDoc.szFileName, hDib)
                    Tiff = Nothing
                Case ImageType.DIALOGIC
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveDIBInDialogicTiffFile(myDoc.szFileName, hDib, 206)
                    Tiff = Nothing
            End Select
            If bAns Then myDoc.isDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Writes the image to fileName in the format chosen by filter 1 to 9. Formats that need a
    ''' monochrome image, or one 1728 pixels wide, ask for confirmation first.
    ''' </summary>
    Public Sub SaveAs(ByVal fileName As String, ByVal filter As Integer)
        Dim bAns As Boolean = False
        Dim hDib As Integer
        Dim bIsOpen As Boolean
        Dim nRes As DialogResult
        Dim Command As Object
        ' As in Save, the local Tiff shadows the display control, so Me.Tiff is the control and
        ' Tiff is a short-lived writer object.
        Dim Tiff As Object
        Dim nWidth, nHeight As Integer
        Dim bContinue As Boolean

        bIsOpen = True
        hDib = Me.Tiff.hDib
        bContinue = False

        ' The extension is added only when the name has none. Filters outside 1 to 9 get no
        ' extension.
        If (Path.GetExtension(fileName).Length = 0) Then
            ' For example, "scan" with filter 6 becomes "scan.ica", while "scan.png" with filter 1
            ' is left as it is.
            Select Case filter
                Case 1
                    fileName += ".tif"
                Case 2
                    fileName += ".bmp"
                Case 3
                    fileName += ".bmp"
                Case 4
                    fileName += ".cal"
                Case 5
                    fileName += ".raw"
                Case 6
                    fileName += ".ica"
                Case 7
                    fileName += ".tif"
                Case 8
                    fileName += ".tif"
                Case 9
                    fileName += ".tif"
            End Select
        End If

        ' With no image handle nothing is written and the error box below is shown.
        If (hDib <> 0) Then
            Select Case filter
                Case 1
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveDIBInTiffFormat(fileName, hDib, 0, True)
                    If Not bAns Then
                        If Tiff.BiTiffGetLastError() = 0 Then
                            bIsOpen = False
                        End If
                    End If
                    Tiff = Nothing
                Case 2
                    Command = CreateObject("BIDIB.BIDIBCtrl.1")
                    bAns = Command.SaveDIB(fileName, hDib)
                    Command = Nothing
                Case 3
                    Command = CreateObject("BIDIB.BIDIBCtrl.1")
                    ' Filter 3 passes the control's extra hDib32 handle when it is positive,
                    ' otherwise 0.
                    If (Me.Tiff.hDib32 > 0) Then
                        bAns = Command.Save32BitDIB(fileName, hDib, Me.Tiff.hDib32)
                    Else
                        bAns = Command.Save32BitDIB(fileName, hDib, 0)
                    End If
                    Command = Nothing
                Case 4
                    nRes = DialogResult.Yes
                    ' Only Yes continues. No leaves bAns False, so the document is not pointed at
                    ' the new file.
                    If (Me.Tiff.ColorDepth > 1) Then nRes = MessageBox.Show("The image must be Monochrome. Do you want to continue?", "TIFF Sample", MessageBoxButtons.YesNo)
                    If nRes = DialogResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        bAns = Tiff.SaveCALS(fileName, hDib, 90, 270, False)
                        Tiff = Nothing
                        Me.Cursor = Cursors.Default
                    End If
                Case 5
                    ' Cancelling the compression dialog skips the write entirely, so bAns stays
                    ' False.
                    Dim Dlg As New FormCCITT
                    If Dlg.ShowDialog = DialogResult.OK Then
                        nRes = DialogResult.Yes
                        If (Me.Tiff.ColorDepth > 1) Then nRes = MsgBox("The image must be Monochrome. Do you want to continue?", MsgBoxStyle.YesNo, "Saving")
                        If nRes = DialogResult.Yes Then
                            Me.Cursor = Cursors.WaitCursor
                            Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                            bAns = Tiff.EncodeCcittImage(fileName, hDib, Dlg.nCompType)
                            Tiff = Nothing
                            Me.Cursor = Cursors.Default
                        End If
                    End If
                Case 6
                    Dim Dlg As New FormIBMMMR()
                    If Dlg.ShowDialog = DialogResult.OK Then
                        nRes = DialogResult.Yes
                        If (Me.Tiff.ColorDepth > 1) Then nRes = MsgBox("The image must be Monochrome. Do you want to continue?", MsgBoxStyle.YesNo, "Saving")
                        If nRes = DialogResult.Yes Then
                            Me.Cursor = Cursors.WaitCursor
                            Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                            bAns = Tiff.EncodeMMRImage(fileName, hDib, Dlg.nCompType)
                            Tiff = Nothing
                            Me.Cursor = Cursors.Default
                        End If
                    End If
                Case 7
                    nRes = DialogResult.Yes
                    ' Filters 7 to 9 share this flow. A colour image, or one whose width is not
                    ' 1728, prompts first; on Yes, an image of the wrong width is scaled to 1728
                    ' pixels wide at its current height.
                    If (Me.Tiff.ColorDepth > 1) Or Me.Tiff.ImageWidth <> 1728 Then nRes = MsgBox("The image must be Monochrome and 1728 width. Do you want to continue?", MsgBoxStyle.YesNo, "Saving")
                    If nRes = DialogResult.Yes Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        Me.Cursor = Cursors.WaitCursor

                        If Me.Tiff.ImageWidth <> 1728 Then
                            nHeight = Me.Tiff.ImageHeight
                            Command = CreateObject("BIDIB.BIDIBCtrl.1")
                            ' The result of ScaleDIB is kept in nWidth and used as the handle of
                            ' the scaled image.
                            nWidth = Command.ScaleDIB(hDib, 0, 1728, nHeight)
                            Command = Nothing
                            bContinue = True
                        End If
                        ' nWidth And bContinue is nonzero only when scaling ran and returned a
                        ' nonzero handle, because True is -1 and the And keeps nWidth. For
                        ' example, width 2480 scaled to handle 5000 writes 5000 and makes it the
                        ' control's image. Width 1728 leaves bContinue False, so hDib is written.
                        If (nWidth And bContinue) Then
                            Me.Tiff.hDib = nWidth
                            bAns = Tiff.SaveDIBInGammaTiffFile(fileName, nWidth, True)
                        Else
                            bAns = Tiff.SaveDIBInGammaTiffFile(fileName, hDib, True)
                        End If
                        ' Page numbers are updated only after a successful write, and that result
                        ' becomes the outcome used below.
                        If bAns Then bAns = Tiff.UpdatePageNumbers(fileName)
                        Me.Cursor = Cursors.Default
                        Tiff = Nothing
                    End If
                Case 8
                    nRes = DialogResult.Yes
                    If (Me.Tiff.ColorDepth > 1) Or Me.Tiff.ImageWidth <> 1728 Then nRes = MsgBox("The image must be Monochrome and 1728 width. Do you want to continue?", MsgBoxStyle.YesNo, "Saving")
                    If nRes = DialogResult.Yes Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        Me.Cursor = Cursors.WaitCursor

                        If Me.Tiff.ImageWidth <> 1728 Then
                            nHeight = Me.Tiff.ImageHeight
                            Command = CreateObject("BIDIB.BIDIBCtrl.1")
                            nWidth = Command.ScaleDIB(hDib, 0, 1728, nHeight)
                            Command = Nothing
                            bContinue = True
                        End If
                        ' Same handle test as for filter 7, here feeding the Bicom writer.
                        If (nWidth And bContinue) Then
                            Me.Tiff.hDib = nWidth
                            bAns = Tiff.SaveDIBInBicomTiffFile(fileName, nWidth)
                        Else
                            bAns = Tiff.SaveDIBInBicomTiffFile(fileName, hDib)
                        End If
                        If bAns Then bAns = Tiff.UpdatePageNumbers(fileName)
                        Me.Cursor = Cursors.Default
                        Tiff = Nothing
                    End If
                Case 9
                    nRes = DialogResult.Yes
                    If (Me.Tiff.ColorDepth > 1) Or Me.Tiff.ImageWidth <> 1728 Then nRes = MsgBox("The image must be Monochrome and 1728 width. Do you want to continue?", MsgBoxStyle.YesNo, "Saving")
                    If nRes = DialogResult.Yes Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        Me.Cursor = Cursors.WaitCursor

                        If Me.Tiff.ImageWidth <> 1728 Then
                            nHeight = Me.Tiff.ImageHeight
                            Command = CreateObject("BIDIB.BIDIBCtrl.1")
                            nWidth = Command.ScaleDIB(hDib, 0, 1728, nHeight)
                            Command = Nothing
                            bContinue = True
                        End If
                        ' Same handle test again; this writer also takes the Group 3 compression
                        ' mode from the display library's enumeration.
                        If (nWidth And bContinue) Then
                            Me.Tiff.hDib = nWidth
                            bAns = Tiff.SaveDIBInDialogicTiffFile(fileName, nWidth, BIDISPLib.enumCompressionModes.COMPRESSION_GROUP3)
                        Else
                            bAns = Tiff.SaveDIBInDialogicTiffFile(fileName, hDib, BIDISPLib.enumCompressionModes.COMPRESSION_GROUP3)
                        End If
                        If bAns Then bAns = Tiff.UpdatePageNumbers(fileName)
                        Me.Cursor = Cursors.Default
                        Tiff = Nothing
                    End If

            End Select

            'Update the Doc TYPE with the choice of the user
            If bAns Then
                ' A failed or cancelled write leaves the name, page counters and image type
                ' unchanged, and the document stays dirty.
                GetDocument.isDirty = False
                ' The view now stands for the file written, which holds this one page.
                GetDocument.szFileName = fileName
                Me.Tiff.FileName = fileName
                m_nNumOfPages = 1
                m_nCurrentImage = 0
                SetTitle()
                If (filter = 20) Then
                    m_ImageType = 22
                Else
                    ' Save dispatches on m_ImageType, so after a successful Save As the filter
                    ' is stored as the image type of its format, which the next Save writes.
                    ' Filter 20 is stored as 22.
                    m_ImageType = Choose(filter, ImageType.TIFF, ImageType.BMP, ImageType.BMP, ImageType.CALS, ImageType.RAW, ImageType.MMR, ImageType.GAMMA, ImageType.BICOM, ImageType.DIALOGIC)
                End If

            End If

        ElseIf bIsOpen Then
            MessageBox.Show("Error saving file.", "TIFF Sample", MessageBoxButtons.OK)
        End If

    End Sub

    ''' <summary>
    ''' Menu items are disabled through the main window only when it reports exactly one MDI child
    ''' while this view closes.
    ''' </summary>
    Private Sub AnnoView_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If mainWin.MdiChildren.Length = 1 Then
            mainWin.DisableItems()
        End If
    End Sub


    ''' <summary>
    ''' Fits the control to the client area and starts with crop and cut modes off.
    ''' </summary>
    Private Sub AnnoView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rc As System.Drawing.Rectangle
        rc = ClientRectangle
        'Re-size Tiff Control to fill entire client area:
        Me.Tiff.Height = rc.Height
        Me.Tiff.Width = rc.Width
        Me.Tiff.Left = rc.X
        Me.Tiff.Top = rc.Y

        CurrentRStamp = -1

        Tiff.Cut = False
        Tiff.Crop = 0

    End Sub

    ''' <summary>
    ''' Keeps the control filling the client area after every size change.
    ''' </summary>
    Private Sub AnnoView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim rc As System.Drawing.Rectangle
        rc = ClientRectangle
        'Re-size Tiff Control to fill entire client area:
        Me.Tiff.Height = rc.Height
        Me.Tiff.Width = rc.Width
        Me.Tiff.Left = rc.X
        Me.Tiff.Top = rc.Y

    End Sub

    ''' <summary>
    ''' Replaces the current page of the document's file with newDib, using the writer for
    ''' m_ImageType. It returns -1 on success and 0 otherwise, since CInt(True) is -1.
    ''' </summary>
    Public Function ModifyCurrentPage(ByVal newDib As Integer) As Integer

        Dim bAns As Boolean = False
        Dim Tiff As Object
        Dim Command As Object

        ' A zero handle writes nothing and returns 0.
        If newDib Then
            Select Case m_ImageType
                Case ImageType.TIFF, ImageType.GAMMA
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    ' Keeps the page's existing compression by reading it back from the file
                    ' before inserting.
                    bAns = Tiff.InsertTiffImage(myDoc.szFileName, newDib, GetCompression(), False, 1, m_nCurrentImage, False, True)
                    Tiff = Nothing
                Case ImageType.BMP
                    Command = CreateObject("BIDIB.BIDIBCtrl.1")
                    bAns = Command.SaveDIB(myDoc.szFileName, newDib)
                    Command = Nothing
                Case ImageType.CALS
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveCALS(myDoc.szFileName, newDib, 90, 270, False)
                    Tiff = Nothing
                Case ImageType.RAW
                    Dim dlg As New FormCCITT
                    ' Cancelling the dialog skips the write, so the function returns 0.
                    If dlg.ShowDialog = DialogResult.OK Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        bAns = Tiff.EncodeCcittImage(myDoc.szFileName, newDib, dlg.nCompType)
                        Tiff = Nothing
                    End If
                Case ImageType.MMR
                    Dim dlg As New FormIBMMMR
                    If dlg.ShowDialog = DialogResult.OK Then
                        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                        bAns = Tiff.EncodeMMRImage(myDoc.szFileName, newDib, dlg.nCompType)
                        Tiff = Nothing
                    End If
                Case ImageType.BICOM
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveDIBInBicomTiffFile(myDoc.szFileName, newDib)
                    Tiff = Nothing
                Case ImageType.DIALOGIC
                    Tiff = CreateObject("BITIFF.BITiffCtrl.1")
                    bAns = Tiff.SaveDIBInDialogicTiffFile(myDoc.szFileName, newDib, 206)
                    Tiff = Nothing
            End Select
        End If

        Return CInt(bAns)

    End Function

    ''' <summary>
    ''' These input handlers act only while zoom and magnify are both off. Each takes the control's
    ''' device context and releases it at once. Key down, mouse down, mouse up and double click also
    ''' redraw the control with zeroed coordinates.
    ''' </summary>
    Private Sub Tiff_KeyDownEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_KeyDownEvent) Handles Tiff.KeyDownEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            Dim hdc As Integer = 0
            Dim nWidth As Integer = 0
            Dim nTop As Integer = 0
            Dim nLeft As Integer = 0
            Dim nHeight As Integer = 0

            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
            Tiff.UpdateControl(nTop, nHeight, nWidth, nLeft)
        End If
    End Sub

    Private Sub Tiff_KeyPressEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_KeyPressEvent) Handles Tiff.KeyPressEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            Dim hdc As Integer
            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
        End If
    End Sub

    Private Sub Tiff_KeyUpEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_KeyUpEvent) Handles Tiff.KeyUpEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            Dim hdc As Integer
            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
        End If
    End Sub

    Private Sub Tiff_MouseDownEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_MouseDownEvent) Handles Tiff.MouseDownEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            ' The mouse capture taken here is released in the mouse-up handler.
            Tiff.SetCapture()
            Dim hdc As Integer
            Dim nWidth As Integer = 0
            Dim nTop As Integer = 0
            Dim nLeft As Integer = 0
            Dim nHeight As Integer = 0
            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
            Tiff.UpdateControl(nTop, nHeight, nWidth, nLeft)
        End If
    End Sub

    Private Sub Tiff_MouseMoveEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_MouseMoveEvent) Handles Tiff.MouseMoveEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            Dim hdc As Integer
            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
        End If

    End Sub


    Private Sub Tiff_MouseUpEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_MouseUpEvent) Handles Tiff.MouseUpEvent
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 Then
            Dim hdc As Integer
            Dim nWidth As Integer = 0
            Dim nTop As Integer = 0
            Dim nLeft As Integer = 0
            Dim nHeight As Integer = 0

            hdc = Tiff.GetDC
            Tiff.ReleaseCapture()
            Tiff.ReleaseDC(hdc)
            Tiff.UpdateControl(nTop, nHeight, nWidth, nLeft)

        Else
            ' While zoom or magnify is on, mouse up still redraws the control.
            Tiff.UpdateControl(0, 0, 0, 0)
        End If
    End Sub

    Private Sub Tiff_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tiff.DblClick
        ' Double click also requires mapping to be off.
        If (Tiff.Zoom = 0) And Tiff.Magnify = 0 And Tiff.Mapping = False Then
            Dim hdc As Integer
            Dim nWidth As Integer = 0
            Dim nTop As Integer = 0
            Dim nLeft As Integer = 0
            Dim nHeight As Integer = 0

            hdc = Tiff.GetDC
            Tiff.ReleaseDC(hdc)
            Tiff.UpdateControl(nTop, nHeight, nWidth, nLeft)

        End If
    End Sub

    ''' <summary>
    ''' Returns the library compression code that matches the current page's TIFF Compression tag
    ''' (259). It defaults to 201 when the tag can't be read or holds a value not listed below.
    ''' </summary>
    Private Function GetCompression() As Integer
        Dim Tiff As Object
        Dim nTmp As Integer
        Dim Comp As Integer
        GetCompression = 201
        Tiff = CreateObject("BITIFF.BITiffCtrl.1")
        nTmp = Tiff.GetNumericTagBuffer(GetDocument.szFileName, m_nCurrentImage, 259, Comp, 1)
        Tiff = Nothing
        If (nTmp > 0) Then
            ' TIFF codes are 1 none, 2 CCITT modified Huffman, 3 Group 3, 4 Group 4, 5 LZW, 32773
            ' PackBits, 6 old-style JPEG and 7 JPEG. For example, a Group 4 page (4) yields 208.
            Select Case Comp
                Case 1
                    GetCompression = 201
                Case 2
                    GetCompression = 205
                Case 3
                    GetCompression = 206
                Case 4
                    GetCompression = 208
                Case 5
                    GetCompression = 203
                Case 32773
                    GetCompression = 202
                Case 6
                    GetCompression = 210
                Case 7
                    GetCompression = 209
            End Select
        End If

    End Function

    ''' <summary>
    ''' Reopens the document's file through AnnoDoc.OpenDocument and then refreshes the title.
    ''' </summary>
    Public Sub ReloadDocument()
        GetDocument.OpenDocument(GetDocument.szFileName, -1)
        SetTitle()
    End Sub

    ''' <summary>
    ''' A positive handle from the crop opens as a new "Untitled" document. Crop mode and its menu
    ''' check are cleared either way.
    ''' </summary>
    Private Sub Tiff_CropEvent(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_CropEvent) Handles Tiff.CropEvent
        If e.hDib > 0 Then
            Dim doc As AnnoDoc = mainWin.CreateDocument
            doc.SetDIB(e.hDib, "Untitled")
            mainWin.UpdateMenu()
        End If
        mainWin.MenuTCropImg.Checked = False
        Tiff.Crop = 0
    End Sub

    ''' <summary>
    ''' Each positive piece of the cut becomes its own document. The menu is updated and cut mode is
    ''' cleared even when no piece was produced.
    ''' </summary>
    Private Sub Tiff_Cutting(ByVal sender As Object, ByVal e As AxBIDISPLib._DBIDispEvents_CuttingEvent) Handles Tiff.Cutting
        If (e.hDib1 > 0) Then
            Dim doc As AnnoDoc = mainWin.CreateDocument
            doc.SetDIB(e.hDib1, "Untitled1")
        End If
        If (e.hDib2 > 0) Then
            Dim doc As AnnoDoc = mainWin.CreateDocument
            doc.SetDIB(e.hDib2, "Untitled2")
        End If
        mainWin.UpdateMenu()
        mainWin.MenuTCutImg.Checked = False
        Tiff.Cut = False
    End Sub

End Class
