''' <summary>
''' Image > Convert to > Monochrome to Grayscale: turns the active 1-bit image into an 8-bit grey
''' one, each grey pixel averaging a square of the given size.
''' </summary>
Public Class FormConvert
    Inherits ParamForm

    Private factor As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "Monochrome to Grayscale"
        factor = AddChoice("Reduction:", New String() {"1:1", "1:2", "1:3", "1:4"}, 0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim objScan As Object = CreateObject("BIDIB.BIDIBCtrl.1")
        ShowResult(objScan.ConvertMonoToGray(ActiveView().Tiff.hDib, factor.SelectedIndex + 1))
        Return True
    End Function
End Class
