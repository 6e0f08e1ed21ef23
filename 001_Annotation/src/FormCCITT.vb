''' <summary>
''' Asks which CCITT scheme a headerless CCITT file is written or read in. nCompType holds the
''' library's compression code: 206 Group 3 1-D, 207 Group 3 2-D, 208 Group 4.
''' </summary>
Public Class FormCCITT
    Inherits ParamForm

    Public nCompType As Integer = 206
    Private scheme As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "CCITT Compression"
        scheme = AddChoice("Compression scheme:", New String() {"CCITT Group 3 1-D", "CCITT Group 3 2-D", "CCITT Group 4"}, 0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        nCompType = 206 + scheme.SelectedIndex
        Return True
    End Function
End Class
