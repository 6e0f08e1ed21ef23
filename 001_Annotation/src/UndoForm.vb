''' <summary>
''' Two-button dialog: button1 sets m_bOK to False and button2 sets it True, then each closes the
''' form so the caller can read m_bOK afterwards.
''' </summary>
Public Class UndoForm

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

    Public m_bOK As Boolean

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        m_bOK = False
        Me.Close()
    End Sub

    Private Sub button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button2.Click
        m_bOK = True
        Me.Close()
    End Sub
End Class
