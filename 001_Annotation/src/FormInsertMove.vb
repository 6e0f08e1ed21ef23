Option Explicit On 
Public Class FormInsertMove
    'Reference to main form
    Public pparent As Form1
    Private iMaxPage As Integer
    Public DeletedPage As Integer
    Private view As AnnoView

    'Compression types
    Private Const TCOMP_NOCOMP As Integer = 201
    Private Const TCOMP_PACKBITS As Integer = 202
    Private Const TCOMP_LZW As Integer = 203
    Private Const TCOMP_LZW_DIFF As Integer = 204
    Private Const TCOMP_CCITTG2 As Integer = 205
    Private Const TCOMP_CCITTG31D As Integer = 206
    Private Const TCOMP_CCITTG32D As Integer = 207
    Private Const TCOMP_CCITTG4 As Integer = 208
    Private Const TCOMP_JPEG As Integer = 209

    'Bit orders
    Private Const NORM_BIT_ORDER As Integer = 1
    Private Const REV_BIT_ORDER As Integer = 2


    Private Sub FormInsertMove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' pparent must be set before the form is shown, since Load reads it.
        view = CType(pparent.ActiveMdiChild, AnnoView)
        'only one child can be open at a time, so no
        'other Annotation windows could be open

        iMaxPage = view.m_nNumOfPages
        'Find the maximum page number.
        Me.Text = Me.Text & " " & view.GetDocument.szFileName

        LabelImgFrom.Text = "(1..." & Str(iMaxPage) & ")"
        'Display the maximum page number.
        LabelImgTo.Text = "(1..." & Str(iMaxPage) & ")"
        'Display the maximum page number.
        TextBoxImgFrom.Text = Str(view.m_nCurrentImage + 1)
        'Display the current page number.
        TextBoxImgTo.Text = Str(iMaxPage)

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()    ' Unload the form.
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        On Error GoTo ErrorBtnOK

        Dim FAST As Boolean
        Dim PBITiff As Object
        Dim DibHandle As Long
        Dim ret As Boolean

        Dim dblFrom As Double
        Dim numfrom As Long
        Dim dblTo As Double
        Dim numto As Long

        'Get the page numbers
        dblFrom = Val(TextBoxImgFrom.Text)
        numfrom = Int(dblFrom)
        dblTo = Val(TextBoxImgTo.Text)
        numto = Int(dblTo)

        ' Int differing from Val rejects fractions such as 2.5; empty or non-numeric text gives 0
        ' and fails the lower bound.
        If (numfrom <> dblFrom) Or (numfrom < 1) Or (numfrom > iMaxPage) Then
            ' Str puts a leading space before positive numbers, so Trim$ removes it here.
            MsgBox("Image number must be an integer number between 1 and " & Trim$(Str(iMaxPage)) & " !", MsgBoxStyle.Exclamation)
            'Check for valid image page number.
            TextBoxImgFrom.Focus()
            'If not valid, set back the focus (on the text box),
            Exit Sub
            '   then exit and wait for revised user input.
        End If

        If (numto <> dblTo) Or (numto < 1) Or (numto > iMaxPage) Then
            MsgBox("Image number must be an integer number between 1 and " & Trim$(Str(iMaxPage)) & " !", MsgBoxStyle.Exclamation)
            'Check for valid image page number.
            TextBoxImgTo.Focus()
            'If not valid, set back the focus (on the text box),
            Exit Sub
            '   then exit and wait for revised user input.
        End If

        If (numfrom = numto) Then
            MsgBox("Image 'from position' and 'to position' must be different!", MsgBoxStyle.Exclamation)
            'Check for valid image page number.
            TextBoxImgFrom.Focus()
            'If not valid, set back the focus (on the text box),
            Exit Sub
            '   then exit and wait for revised user input.
        End If

        If RBFast.Checked = True Then
            FAST = True 'quick save method
        Else
            FAST = False 'slow save method
        End If

        ' The object is late bound, so these method names are only checked at run time.
        PBITiff = CreateObject("BITIFF.BITiffCtrl.1")

        DibHandle = PBITiff.LoadTiffIntoDIB(view.GetDocument.szFileName, numfrom - 1, False)

        ' Page indexes are zero-based, as the "numfrom - 1" load shows. Moving forward, the copy
        ' goes in after the target, so the source index is not shifted and is deleted at numfrom -
        ' 1. Example: page 2 to 5 inserts at index 5, deletes index 1, and the copy ends at index
        ' 4, which is page 5.
        If numfrom < numto Then
            ' Always reinserted with TCOMP_NOCOMP, whatever the page's original compression.
            ret = PBITiff.InsertTiffImage(view.GetDocument.szFileName, _
                  DibHandle, TCOMP_NOCOMP, False, 1, numto, FAST, False)

            ' A failed insert leaves the source page where it is.
            If Not ret Then
                MsgBox("Error in 'Insert/Move' (insert) method")
            Else
                ret = PBITiff.DeleteTiffImage(view.GetDocument.szFileName, numfrom - 1, FAST)

                If Not ret Then MsgBox("Error in 'Insert/Move' (delete) method") Else view.ReloadDocument()
            End If

        Else
            ' Moving backward, the copy goes in before the source, shifting it one place, so it is
            ' deleted at numfrom. Example: page 5 to 2 inserts at index 1, and the old page 5 is
            ' then at index 5.
            ret = PBITiff.InsertTiffImage(view.GetDocument.szFileName, _
                  DibHandle, TCOMP_NOCOMP, False, 1, numto - 1, FAST, False)

            If Not ret Then
                MsgBox("Error in 'Insert/Move' (insert2) method")
            Else
                ret = PBITiff.DeleteTiffImage(view.GetDocument.szFileName, numfrom, FAST)
                If Not ret Then
                    MsgBox("Error in 'Insert/Move' (delete2) method")
                Else
                    view.ReloadDocument()
                    MsgBox("csekkold meg kiccsavo")
                End If
            End If
        End If
        Me.Close()
        Exit Sub

ErrorBtnOK:
        MsgBox("Error: " & Str(Err.Number()))
        Exit Sub

    End Sub

End Class
