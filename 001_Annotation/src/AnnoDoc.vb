' Holds one loaded image document for the annotation window. OpenDocument picks a format, decodes
' the file into a DIB handle through COM controls created at run time, and hands that handle to
' the current view's Tiff control. The constructor creates the first view and makes it current, so
' CurrentView is set before OpenDocument, LoadPage or SetDIB run. LoadPage reloads another page of
' the same file into that view, UpdateAllViews repaints the other views after one changes, and
' SetDIB swaps in an image made elsewhere. A zero handle after opening closes the view.
Imports System
Imports Microsoft.VisualBasic

Public Class AnnoDoc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handle of the DIB decoded by OpenDocument; zero means nothing was loaded, and OpenDocument
    ''' then closes the view.
    ''' </summary>
    Public m_hDib As Integer
    ''' <summary>
    ''' View that OpenDocument, LoadPage and SetDIB act on; the constructor sets it to the first
    ''' view.
    ''' </summary>
    Public CurrentView As AnnoView
    Public mainWin As Form1
    Public docID As Long
    ''' <summary>
    ''' Every view of this document, stored as AnnoView items; UpdateAllViews walks this list.
    ''' </summary>
    Public viewList As New ArrayList
    Public isDirty As Boolean = False
    ''' <summary>
    ''' Path given to OpenDocument, which LoadPage reuses to read other pages; SetDIB overwrites it
    ''' with a caption.
    ''' </summary>
    Public szFileName As String

    Public Sub New(ByVal MainWindow As Form1)
        MyBase.New()
        ' Numbers the document one past the main window's current document count, so a count of 2
        ' gives docID 3.
        docID = MainWindow.documentCount + 1
        Dim newChild As New AnnoView(Me, MainWindow)
        viewList.Add(newChild)
        CurrentView = newChild
        newChild.Show()
        mainWin = MainWindow
    End Sub

    Public Sub OpenDocument(ByVal fileName As String, ByVal format As Int32)
        szFileName = fileName
        ' Formats 1, 2 (all image formats, all files) and UNDEFINED are resolved from the file
        ' extension. If that also gives UNDEFINED, no case below matches, m_hDib keeps its current
        ' value, and the view is closed.
        If ((format = 1) Or (format = 2) Or (format = FormatType.UNDEFINED)) Then
            format = SearchFileFormat(fileName)
        End If

        Select Case format
            Case FormatType.TIF, FormatType.TIF_GAMMA, FormatType.TIF_BICOM, FormatType.TIF_DIALOGIC
                Dim bv As Object
                bv = CreateObject("BITIFF.BITiffCtrl.1")
                ' Only page 0 is decoded here; the page count read next lets LoadPage accept the
                ' later pages.
                m_hDib = bv.LoadTiffIntoDIB(fileName, 0, False)
                CurrentView.m_nNumOfPages = bv.GetNumberOfImagesInTiffFile(fileName)
                ' Maps the file format to the view's image type. LoadPage reads this type to choose
                ' its loader.
                If (FormatType.TIF = format) Then
                    CurrentView.m_ImageType = ImageType.TIFF
                ElseIf (FormatType.TIF_BICOM = format) Then
                    CurrentView.m_ImageType = ImageType.BICOM
                ElseIf (FormatType.TIF_DIALOGIC = format) Then
                    CurrentView.m_ImageType = ImageType.DIALOGIC
                ElseIf (FormatType.TIF_GAMMA = format) Then
                    CurrentView.m_ImageType = ImageType.GAMMA
                End If
                CurrentView.m_nCurrentImage = 0
                bv = Nothing
            Case FormatType.BMP
                Dim objBMP As Object
                Dim lphDib32 As Int32
                objBMP = CreateObject("BIDIB.BIDIBCtrl.1")
                ' A 32-bit bitmap is loaded at full depth and then converted to a 24-bit copy for
                ' display, with the 32-bit handle kept on the Tiff control. A failed 32-bit load
                ' sets m_hDib to zero, so the view is closed below.
                If (objBMP.GetBMPBitDepth(fileName) = 32) Then
                    lphDib32 = objBMP.Load32BitDIB(fileName)
                    If (lphDib32 > 0) Then
                        m_hDib = objBMP.Convert32BitDIBTo24Bit(lphDib32)
                        CurrentView.Tiff.hDib32 = lphDib32
                    Else
                        m_hDib = 0
                    End If
                Else
                    m_hDib = objBMP.LoadDIBFromFile(fileName)
                End If
                CurrentView.m_ImageType = ImageType.BMP
                CurrentView.m_nCurrentImage = 0
                objBMP = Nothing
            Case FormatType.CAL
                Dim objTiff As Object
                objTiff = CreateObject("BITIFF.BITiffCtrl.1")
                m_hDib = objTiff.LoadCALS(fileName, False)
                CurrentView.m_nNumOfPages = 1
                CurrentView.m_ImageType = ImageType.CALS
                CurrentView.m_nCurrentImage = 0
                objTiff = Nothing
            Case FormatType.RAW
                Dim dlgCcitt As FormCCITT
                dlgCcitt = New FormCCITT
                ' Raw CCITT data is read with a compression type from the first dialog and offset,
                ' size and bit and byte order from the second; cancelling either leaves m_hDib
                ' unchanged.
                If (dlgCcitt.ShowDialog() = DialogResult.OK) Then
                    Dim newCcittParam As FormCCITTParam
                    newCcittParam = New FormCCITTParam
                    If (newCcittParam.ShowDialog() = DialogResult.OK) Then
                        Dim objRaw As Object
                        objRaw = CreateObject("BITIFF.BITiffCtrl.1")
                        m_hDib = objRaw.DecodeCcittImageFrom(fileName, dlgCcitt.nCompType, newCcittParam.loffset, newCcittParam.lWidth, newCcittParam.lHeight, newCcittParam.nBitOrder, newCcittParam.nByteOrder)
                        objRaw = Nothing
                        CurrentView.m_nNumOfPages = 1
                        CurrentView.m_ImageType = ImageType.RAW
                        CurrentView.m_nCurrentImage = 0
                    End If
                End If
            Case FormatType.ICA
                Dim dlgMmr As FormIBMMMR
                dlgMmr = New FormIBMMMR
                If (dlgMmr.ShowDialog() = DialogResult.OK) Then
                    Dim objIcaRaw As Object
                    objIcaRaw = CreateObject("BITIFF.BITiffCtrl.1")
                    ' Compression type 0 needs the same layout dialog as raw CCITT; any other type
                    ' is decoded with all layout values set to zero.
                    If (0 = dlgMmr.nCompType) Then
                        Dim newMyCcittParam As FormCCITTParam
                        newMyCcittParam = New FormCCITTParam
                        If (newMyCcittParam.ShowDialog() = DialogResult.OK) Then
                            m_hDib = objIcaRaw.DecodeMMRImage(fileName, dlgMmr.nCompType, newMyCcittParam.loffset, newMyCcittParam.lWidth, newMyCcittParam.lHeight, newMyCcittParam.nBitOrder, newMyCcittParam.nByteOrder)
                            CurrentView.m_nNumOfPages = 1
                            CurrentView.m_ImageType = ImageType.MMR
                            CurrentView.m_nCurrentImage = 0
                        End If
                    Else
                        m_hDib = objIcaRaw.DecodeMMRImage(fileName, dlgMmr.nCompType, 0, 0, 0, 0, 0)
                        CurrentView.m_nNumOfPages = 1
                        CurrentView.m_ImageType = ImageType.MMR
                        CurrentView.m_nCurrentImage = 0
                    End If
                    objIcaRaw = Nothing
                End If
            Case FormatType.TXT
                Dim TextParams As Int32() = New Int32(1) {}
                Dim newtextform As New FormText
                newtextform.filename = fileName
                If (newtextform.ShowDialog() = DialogResult.OK) Then
                    Dim objImgTxt As Object
                    objImgTxt = CreateObject("BITIFF.BITiffCtrl.1")
                    ' Renders the text file to a fax page DIB, taking page size, margins,
                    ' typeface, point size, resolution, line spacing, tabs and flags from the
                    ' dialog.
                    m_hDib = objImgTxt.CreateDIBFaxPageFromASCII(1, TextParams(0), fileName, newtextform.PageWidth, newtextform.PageLength, newtextform.Xmargin, newtextform.Ymargin, newtextform.TypeFace, newtextform.FontPointSize, newtextform.XDPI, newtextform.YDPI, newtextform.LineSpace, newtextform.TabArray(0), newtextform.Flags)
                    CurrentView.m_nNumOfPages = 1
                    CurrentView.m_ImageType = ImageType.TXT
                    CurrentView.m_nCurrentImage = 0
                    objImgTxt = Nothing
                End If
        End Select
        ' For a new document m_hDib starts at zero, so a cancelled dialog or a failed decode ends
        ' here and closes the view.
        If (m_hDib = 0) Then
            CurrentView.m_nNumOfPages = 0
            CurrentView.m_ImageType = ImageType.UNDEFINED
            CurrentView.Close()
            mainWin.Refresh()
        Else
            ' On success the handle and path go to the view's control, which is refreshed from the
            ' origin before the title is set.
            CurrentView.Tiff.hDib = m_hDib
            CurrentView.Tiff.FileName = fileName
            CurrentView.Tiff.UpdateControl(0, 0, 0, 0)
            CurrentView.SetTitle()
            mainWin.Refresh()
        End If
    End Sub

    Public Sub UpdateAllViews(ByVal sender As AnnoView)
        ' The sender is skipped because it already shows the change. Invalidate followed by Update
        ' makes each other view repaint at once instead of waiting for the message queue.
        For i As Long = 0 To viewList.Count - 1
            Dim AnnoView As AnnoView
            AnnoView = CType(viewList.Item(i), AnnoView)
            If (False = AnnoView.Equals(sender)) Then
                AnnoView.Invalidate()
                AnnoView.Update()
            End If
        Next
    End Sub

    Public Sub LoadPage(ByVal page As Short)
        ' Image type 22 is read through the DIB control's page loader, and every other type goes
        ' through the TIFF loader.
        Select Case CurrentView.m_ImageType
            Case 22
                ' Only pages 0 through m_nNumOfPages - 1 are loaded, so with 3 pages a request for
                ' page 3 or -1 does nothing. A zero handle from the loader also leaves the current
                ' page in place.
                If ((page < CurrentView.m_nNumOfPages) And (page > -1)) Then
                    Dim objbmp As Object
                    Dim ldib As Integer
                    objbmp = CreateObject("BIDIB.BIDIBCtrl.1")
                    ldib = objbmp.LoadImageIntoDIB(szFileName, page)
                    objbmp = Nothing
                    If (ldib <> 0) Then
                        CurrentView.m_nCurrentImage = page
                        CurrentView.Tiff.hDib = ldib
                        CurrentView.Tiff.UpdateControl(0, 0, 0, 0)
                        CurrentView.SetTitle()
                    End If
                End If
            Case Else
                If ((page < CurrentView.m_nNumOfPages) And (page > -1)) Then
                    Dim objPage As Object
                    Dim ldib As Integer
                    objPage = CreateObject("BITIFF.BITiffCtrl.1")
                    ldib = objPage.LoadTiffIntoDIB(szFileName, page, False)
                    objPage = Nothing
                    If (ldib <> 0) Then
                        CurrentView.m_nCurrentImage = page
                        CurrentView.Tiff.hDib = ldib
                        CurrentView.Tiff.UpdateControl(0, 0, 0, 0)
                        CurrentView.SetTitle()
                        ' Only this branch reapplies the main window's undo level after a new page
                        ' is loaded.
                        CurrentView.Tiff.SetUndoLevel(mainWin.UndoLevel)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shows a DIB produced elsewhere in the current view and stores the caption in szFileName
    ''' before SetTitle updates the title.
    ''' </summary>
    Public Sub SetDIB(ByVal hDib As Int32, ByVal szCaption As String)
        CurrentView.Tiff.hDib = hDib
        szFileName = szCaption
        CurrentView.SetTitle()
        mainWin.Refresh()
    End Sub


    Private Function SearchFileFormat(ByVal file As String) As Int32
        Dim szExt As String
        Dim fileFormat As Int32 = FormatType.UNDEFINED

        ' Uppercases and compares only the last four characters, so both ".tif" and ".tiff" map to
        ' TIF. A name shorter than four characters makes Substring throw. An unrecognised ending
        ' returns UNDEFINED.
        szExt = file.ToUpper.Substring(file.Length - 4, 4)
        ' For example, "scan.tiff" gives "TIFF" and "a.TIF" gives ".TIF", so both map to TIF,
        ' while "photo.jpeg" gives "JPEG" and stays UNDEFINED.
        Select Case szExt
            Case "TIFF"
                fileFormat = FormatType.TIF
            Case ".TIF"
                fileFormat = FormatType.TIF
            Case ".BMP"
                fileFormat = FormatType.BMP
            Case ".CAL"
                fileFormat = FormatType.CAL
            Case ".RAW"
                fileFormat = FormatType.RAW
            Case ".ICA"
                fileFormat = FormatType.ICA
            Case ".TXT"
                fileFormat = FormatType.TXT
        End Select
        Return fileFormat
    End Function

End Class
