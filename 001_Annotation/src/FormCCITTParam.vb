''' <summary>
''' Asks how to read headerless CCITT or MMR data: where it starts in the file, the page size in
''' pixels, the bit order within a byte (0: most significant bit first, 1: least) and the byte
''' order of the data (0: Intel, 1: Motorola).
''' </summary>
Public Class FormCCITTParam
    Inherits ParamForm

    Public loffset As Integer = 0
    Public lWidth As Integer = 1728
    Public lHeight As Integer = 2200
    Public nBitOrder As Integer = 0
    Public nByteOrder As Integer = 0
    Private offsetBox, widthBox, heightBox As TextBox
    Private bitOrderBox, byteOrderBox As ComboBox

    Public Sub New()
        MyBase.New()
        Text = "CCITT Parameters"
        offsetBox = AddField("Offset (bytes):", CStr(loffset))
        widthBox = AddField("Width (pixels):", CStr(lWidth))
        heightBox = AddField("Height (pixels):", CStr(lHeight))
        bitOrderBox = AddChoice("Bit order:", New String() {"Most significant bit first", "Least significant bit first"}, 0)
        byteOrderBox = AddChoice("Byte order:", New String() {"Intel (low-high)", "Motorola (high-low)"}, 0)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim value As Double
        If Not ReadNumber(offsetBox, 0, Integer.MaxValue, value) Then Return False
        loffset = CInt(value)
        If Not ReadNumber(widthBox, 1, 65535, value) Then Return False
        lWidth = CInt(value)
        If Not ReadNumber(heightBox, 1, 65535, value) Then Return False
        lHeight = CInt(value)
        nBitOrder = bitOrderBox.SelectedIndex
        nByteOrder = byteOrderBox.SelectedIndex
        Return True
    End Function
End Class
