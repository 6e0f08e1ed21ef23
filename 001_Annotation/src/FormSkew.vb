''' <summary>
''' Image > Skew: turns the active image by the angle given, in degrees (positive clockwise).
''' </summary>
Public Class FormSkew
    Inherits ParamForm

    Private angle As TextBox

    Public Sub New()
        MyBase.New()
        Text = "Skew"
        angle = AddField("Angle (degrees):", "0")
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim value As Double
        If Not ReadNumber(angle, -360, 360, value) Then Return False
        Dim objScan As Object = CreateObject("BIDIB.BIDIBCtrl.1")
        ShowResult(objScan.SkewDIB(ActiveView().Tiff.hDib, value))
        Return True
    End Function
End Class
