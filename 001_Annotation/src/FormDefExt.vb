''' <summary>
''' Tools > Default File Format: chooses the Save As entry that Save As preselects
''' (pparent.m_iDefExt, 1-based).
''' </summary>
Public Class FormDefExt
    Inherits ParamForm

    Private format As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "Default File Format"
        format = AddChoice("Save As format:", New String() {Form1.FIL_TIFF, Form1.FIL_BMP, Form1.FIL_BMP32, Form1.FIL_CALS, Form1.FIL_CCITT, Form1.FIL_MMR, Form1.FIL_GAMMA, Form1.FIL_BICOM, Form1.FIL_DIALOGIC}, 0)
    End Sub

    Private Sub FormDefExt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        format.SelectedIndex = pparent.m_iDefExt - 1
    End Sub

    Protected Overrides Function Accept() As Boolean
        pparent.m_iDefExt = format.SelectedIndex + 1
        Return True
    End Function
End Class
