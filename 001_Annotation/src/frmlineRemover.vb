Public Class frmlineRemover

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Percent As Short
    Public bOK As Boolean

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error GoTo Err_Button1_Click

        Err.Clear()

        Percent = CInt(TXTPercent.Text)

        ' Raise 13 so an out-of-range number shows the same message as unconvertible text.
        If Percent < 0 Or Percent > 100 Then Err.Raise(13)

        bOK = True

        Me.Close()

Exit_Button1_Click:

        Exit Sub

Err_Button1_Click:

        ' 6: a whole number too large for Percent.
        If Err.Number = 13 Or Err.Number = 6 Then
            MsgBox("Please integer between 0 and 100 into Edit Box.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            TXTPercent.Focus()
        End If

        Resume Exit_Button1_Click

    End Sub

    Private Sub frmlineRemover_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset on each load so Cancel or closing the window leaves bOK False.
        bOK = False

    End Sub
End Class
