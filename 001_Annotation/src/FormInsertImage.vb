''' <summary>
''' Dialog that inserts the active AnnoView document's image (m_hDib) into that document's TIFF file
''' as a new page. On load it reads the page count from the parent form's active MDI child, shows
''' the valid range and defaults to the last page. OK validates the page number, turns the
''' Before/After choice into an insert position and calls the BITIFF COM control uncompressed. On
''' success it increments the view's page count. pparent must be set before the dialog is shown,
''' because both handlers read its ActiveMdiChild.
''' </summary>
Public Class FormInsertImage
    Public pparent As Form1
    'parent form reference

    ' in meantime NO compression will be used
    Const TCOMP_NOCOMP = 201
    Const TCOMP_PACKBITS = 202
    Const TCOMP_LZW = 203
    Const TCOMP_LZW_DIFF = 204
    Const TCOMP_CCITTG2 = 205
    Const TCOMP_CCITTG31D = 206
    Const TCOMP_CCITTG32D = 207
    Const TCOMP_CCITTG4 = 208
    Const TCOMP_JPEG = 209

    Const NORM_BIT_ORDER = 1
    Const REV_BIT_ORDER = 2

    ''' <summary>
    ''' Set in Load and used in OK as the upper bound for an accepted page number.
    ''' </summary>
    Dim iMaxPage As Integer

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Dim bBefore As Boolean
        Dim bFast As Boolean
        Dim oTif As Object
        Dim hDib As Long
        Dim indexs As Long
        Dim indexd As Long
        Dim brc As Boolean
        Dim dblPage As Double


        Dim pForm As AnnoView
        pForm = pparent.ActiveMdiChild
        hDib = pForm.GetDocument.m_hDib

        'check for the valid page number

        On Error GoTo EH
        dblPage = Val(TextBoxPage.Text)
        indexs = Int(dblPage)
        ' Val gives 0 for non-numeric text, so it fails the lower bound. "2.5" fails because Int
        ' gives 2.
        If (indexs <> dblPage) Or (indexs < 1) Or (indexs > iMaxPage) Then
            MsgBox("Image number must be an integer number between 1 and " & Trim(Str(iMaxPage)) & " !", MsgBoxStyle.Exclamation)
            Me.TextBoxPage.Focus()
            Exit Sub
        End If

        bFast = RBFast.Checked
        bBefore = RBBefore.Checked
        ' For example, page 3 gives position 2 with Before and 3 with After.
        If bBefore Then
            indexd = indexs - 1
        Else
            indexd = indexs
        End If

        Me.Cursor = Cursors.WaitCursor
        ' These stay disabled on a normal exit because the form closes. The error path re-enables
        ' them so the user can retry.
        Me.BtnOK.Enabled = False
        Me.BtnCancel.Enabled = False
        oTif = CreateObject("BITIFF.BITiffCtrl.1")
        brc = oTif.InsertTiffImage(pForm.GetDocument.szFileName, hDib, TCOMP_NOCOMP, True, 1, indexd, bFast, False)
        oTif = Nothing
        Me.Cursor = Cursors.Default
        If brc = True Then
            ' Keeps the view's count in step so the next dialog's range includes the new page.
            pForm.m_nNumOfPages = pForm.m_nNumOfPages + 1
            MsgBox("OK")
        Else
            MsgBox("Insert Image aborted or error!", MsgBoxStyle.Exclamation)
        End If
        Me.Close()
        Exit Sub
EH:
        Me.Cursor = Cursors.Default
        Me.BtnOK.Enabled = True
        Me.BtnCancel.Enabled = True
        MsgBox("Error: " & Str(Err.Number), MsgBoxStyle.Exclamation)
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub FormInsertImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim doc As AnnoView
        doc = pparent.ActiveMdiChild
        iMaxPage = doc.m_nNumOfPages
        LabInsIndex.Text = "(1..." & Trim(Str(iMaxPage)) & ")"
        TextBoxPage.Text = Trim(Str(iMaxPage))


    End Sub
End Class
