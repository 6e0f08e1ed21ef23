''' <summary>
''' Image > Halftoning: turns the active image into a 1-bit one by the method chosen (0 ordered
''' dither, 1 error diffusion, 2 threshold).
''' </summary>
Public Class FormHalftone
    Inherits ParamForm

    Private method As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "Halftoning"
        method = AddChoice("Method:", New String() {"Ordered dither", "Error diffusion", "Threshold"}, 0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim objScan As Object = CreateObject("BIDIB.BIDIBCtrl.1")
        ShowResult(objScan.HalftoneDIB(ActiveView().Tiff.hDib, method.SelectedIndex))
        Return True
    End Function
End Class
