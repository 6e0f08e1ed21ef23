''' <summary>
''' Image > Scaling: scales the active image to the width and height given, in pixels.
''' </summary>
Public Class FormScale
    Inherits ParamForm

    Private widthBox, heightBox As TextBox

    Public Sub New()
        MyBase.New()
        Text = "Scaling"
        widthBox = AddField("Width (pixels):", "")
        heightBox = AddField("Height (pixels):", "")
    End Sub

    ''' <summary>
    ''' The boxes are filled here rather than in New because ActiveView goes through pparent, which
    ''' the caller can only set after New returns.
    ''' </summary>
    Private Sub FormScale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        widthBox.Text = CStr(ActiveView().Tiff.ImageWidth)
        heightBox.Text = CStr(ActiveView().Tiff.ImageHeight)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim newWidth, newHeight As Double
        ' ReadNumber lets fractions through and CInt then rounds to even, so 40.5 becomes 40; a
        ' refused box returns False and keeps the dialog open.
        If Not ReadNumber(widthBox, 1, 20000, newWidth) Then Return False
        If Not ReadNumber(heightBox, 1, 20000, newHeight) Then Return False
        Dim objScan As Object = CreateObject("BIDIB.BIDIBCtrl.1")
        ShowResult(objScan.ScaleDIB(ActiveView().Tiff.hDib, 0, CInt(newWidth), CInt(newHeight)))
        Return True
    End Function
End Class
