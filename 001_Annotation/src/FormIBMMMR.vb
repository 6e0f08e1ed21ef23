''' <summary>
''' Asks the kind of an IBM MMR file: 0 raw MMR data, laid out as FormCCITTParam then asks, or 1
''' an MMR file whose header gives its size.
''' </summary>
Public Class FormIBMMMR
    Inherits ParamForm

    Public nCompType As Integer = 1
    Private kind As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "IBM MMR"
        kind = AddChoice("MMR data:", New String() {"Raw MMR data", "MMR file with header"}, 1)
    End Sub

    Protected Overrides Function Accept() As Boolean
        nCompType = kind.SelectedIndex
        Return True
    End Function
End Class
