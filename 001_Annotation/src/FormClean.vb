''' <summary>
''' Tools > Clean Image: removes black specks up to the size given. With method True every pixel
''' of the image is examined; with False only those of the rectangle given.
''' </summary>
Public Class FormClean
    Inherits ParamForm

    Public method As Boolean
    Private speck, leftBox, topBox, rightBox, bottomBox As TextBox

    Public Sub New()
        MyBase.New()
        Text = "Clean Image"
        speck = AddField("Largest speck (pixels):", "4")
    End Sub

    Private Sub FormClean_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not method Then
            leftBox = AddField("Left:", "0")
            topBox = AddField("Top:", "0")
            rightBox = AddField("Right:", CStr(ActiveView().Tiff.ImageWidth))
            bottomBox = AddField("Bottom:", CStr(ActiveView().Tiff.ImageHeight))
        End If
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim size As Double
        Dim area() As Double = {0, 0, ActiveView().Tiff.ImageWidth, ActiveView().Tiff.ImageHeight}
        If Not ReadNumber(speck, 1, 100, size) Then Return False
        If Not method Then
            Dim boxes() As TextBox = {leftBox, topBox, rightBox, bottomBox}
            For i As Integer = 0 To 3
                If Not ReadNumber(boxes(i), 0, area(2 + (i Mod 2)), area(i)) Then Return False
            Next
        End If
        Dim objScan As Object = CreateObject("BIDIB.BIDIBCtrl.1")
        ShowResult(objScan.CleanDIB(ActiveView().Tiff.hDib, CInt(size), CInt(area(0)), CInt(area(1)), CInt(area(2)), CInt(area(3))))
        Return True
    End Function
End Class
