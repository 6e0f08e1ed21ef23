''' <summary>
''' A dialog for choosing a punch-hole setting, whose public fields the caller reads after it
''' closes. Each radio handler stores a code in iStandard (0 to 3 for the fixed options, 4 for
''' custom) and enables textBox1 only for custom. OK checks the custom text and, if it passes,
''' stores it in iCustom, sets bOK to True and closes. Cancel sets bOK to False and closes.
''' </summary>
Public Class FormPunchHole

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public iStandard As Integer
    Public iCustom As Integer
    Public bOK As Boolean

    Private Sub FormPunchHole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        iStandard = 0
    End Sub

    Private Sub rdEU_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdEU.CheckedChanged
        iStandard = 0
        textBox1.Enabled = False
    End Sub

    Private Sub rdUSA14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUSA14.CheckedChanged
        iStandard = 1
        textBox1.Enabled = False
    End Sub

    Private Sub rdUSA932_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUSA932.CheckedChanged
        iStandard = 2
        textBox1.Enabled = False
    End Sub

    Private Sub rdUSA1132_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdUSA1132.CheckedChanged
        iStandard = 3
        textBox1.Enabled = False
    End Sub

    Private Sub rdCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdCustom.CheckedChanged
        iStandard = 4
        textBox1.Enabled = True
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        bOK = False
        Me.Close()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click

        If iStandard = 4 Then
            Try
                ' Convert.ToInt16 throws on empty, non-numeric or too-large text such as "70000",
                ' so the catch shows the message and keeps the dialog open.
                iCustom = Convert.ToInt16(textBox1.Text, 10)
            Catch
                MessageBox.Show("Please enter an integer between 1 and 64.", "TIFF Sample", MessageBoxButtons.OK)
                textBox1.Focus()
                Return
            End Try

            ' "0" or "65" parse without error but are rejected here, and the form stays open.
            If iCustom < 1 Or iCustom > 64 Then
                MessageBox.Show("Please enter an integer between 1 and 64.", "TIFF Sample", MessageBoxButtons.OK)
                textBox1.Focus()
                Return
            End If
        End If

        ' Reached only for a fixed option or a custom value from 1 to 64.
        bOK = True
        Me.Close()

    End Sub

End Class
