Public Class FormLineWidth

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Zero-based list index, set before showing: points = wwidth + 1, so 2 means 3 point.
    ''' </summary>
    Public wwidth As Integer

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        wwidth = Me.listBox.SelectedIndex
        Me.Close()
    End Sub

    Private Sub FormLineWidth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        listBox.SelectedIndex = wwidth
    End Sub

End Class
