' Dialog that deletes one page from the TIFF file shown in the active MDI child view. Loading
' reads the page count and file name from that view, so pparent must be set first. OK checks the
' typed 1-based page number, then passes it zero-based to a late-bound COM control. On success it
' records the index, reloads the view and closes.
Option Strict Off
Imports System.Windows.Forms
Imports System

Public Class FormDeleteImage
    Public pparent As Form1
    Private iMaxPage As Integer
    Public DeletedPage As Integer
    Private view As AnnoView
    Private Sub FormDeleteImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        view = pparent.ActiveMdiChild
        iMaxPage = view.m_nNumOfPages
        Me.Text = Me.Text + " " + view.GetDocument().szFileName
        ' With 5 pages the label reads "(1...5)".
        Me.LabelDelIndex.Text = "(1..." + Trim(Str(iMaxPage)) + ")"
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Use the DeleteTiffImage method of the TIFF automation control to delete the images 
        ' specified in the interface.
        On Error GoTo errmsg
        Dim fastdelete As Boolean
        Dim myTiff As Object
        Dim ret As Boolean
        Dim d_from_pos As Double
        Dim i_from_pos As Long
        d_from_pos = Val(TextBoxDelIndex.Text)
        i_from_pos = Int(d_from_pos)
        ' Val("2.5") gives 2.5 but Int gives 2, so fractions fail the equality test; non-numeric
        ' text gives 0 and fails the lower bound.
        If i_from_pos <> d_from_pos Or i_from_pos < 1 Or i_from_pos > iMaxPage Then
            MsgBox("Image number must be an integer number between 1 and " & Str(iMaxPage) & " !")
            TextBoxDelIndex.Focus()
            Exit Sub
        End If
        ' Under Option Strict Off, 1 and 0 convert to True and False.
        If (RBFast.Checked) Then
            fastdelete = 1
        Else
            fastdelete = 0
        End If
        myTiff = CreateObject("BITIFF.BITiffCtrl.1")
        ret = myTiff.DeleteTiffImage(view.GetDocument().szFileName, i_from_pos - 1, fastdelete)
        myTiff = Nothing
        If (ret) Then
            MsgBox("csekkojjad ocsisajt")
            ' The zero-based index, so typing 3 stores 2.
            DeletedPage = i_from_pos - 1
            view.ReloadDocument()

            Me.Close()
        Else
' Reached when the control returns False or when any runtime error occurs after On Error; either
' way the dialog stays open.
errmsg:
            MsgBox("Error: " + Str(Err.Number))
            Exit Sub
        End If
    End Sub
End Class
