''' <summary>
''' Asks how a text file becomes a fax page: page size in pixels, margins, typeface and point
''' size, resolution, line spacing and tab width. The caller sets filename.
''' </summary>
Public Class FormText
    Inherits ParamForm

    Public filename As String
    Public PageWidth As Integer = 1728
    Public PageLength As Integer = 2200
    Public Xmargin As Integer = 60
    Public Ymargin As Integer = 60
    Public TypeFace As String = "Courier New"
    Public FontPointSize As Integer = 10
    Public XDPI As Integer = 204
    Public YDPI As Integer = 196
    Public LineSpace As Integer = 0
    ' Tab stops in characters; the library reads the first.
    Public TabArray() As Integer = New Integer() {8}
    Public Flags As Integer = 0
    Private boxes() As TextBox
    Private typeFaceBox As TextBox

    Public Sub New()
        MyBase.New()
        Text = "Text to Fax Page"
        ' Order matters: Accept pairs box i with lows(i), highs(i) and the field assigned from
        ' values(i). The texts come from the field initializers while New runs, so fields the
        ' caller sets later are not shown in the boxes.
        boxes = New TextBox() {AddField("Page width (pixels):", CStr(PageWidth)), AddField("Page length (pixels):", CStr(PageLength)), _
            AddField("Left margin (pixels):", CStr(Xmargin)), AddField("Top margin (pixels):", CStr(Ymargin)), _
            AddField("Point size:", CStr(FontPointSize)), AddField("Horizontal DPI:", CStr(XDPI)), AddField("Vertical DPI:", CStr(YDPI)), _
            AddField("Line spacing (pixels):", CStr(LineSpace)), AddField("Tab width (characters):", CStr(TabArray(0)))}
        typeFaceBox = AddField("Typeface:", TypeFace)
    End Sub

    Protected Overrides Function Accept() As Boolean
        Dim values(boxes.Length - 1) As Double
        Dim highs() As Double = {20000, 40000, 5000, 5000, 500, 1200, 1200, 1000, 100}
        Dim lows() As Double = {16, 16, 0, 0, 1, 50, 50, 0, 1}
        ' The loop returns at the first refused box, before any assignment below, so a refused OK
        ' leaves every public field as it was; for example, a page width of 10 is below 16 and
        ' nothing is stored.
        For i As Integer = 0 To boxes.Length - 1
            If Not ReadNumber(boxes(i), lows(i), highs(i), values(i)) Then Return False
        Next
        PageWidth = CInt(values(0))
        PageLength = CInt(values(1))
        Xmargin = CInt(values(2))
        Ymargin = CInt(values(3))
        FontPointSize = CInt(values(4))
        XDPI = CInt(values(5))
        YDPI = CInt(values(6))
        LineSpace = CInt(values(7))
        ' This writes into the existing array, so a caller holding this TabArray sees the new
        ' width.
        TabArray(0) = CInt(values(8))
        ' The typeface is taken as typed, with no check.
        TypeFace = typeFaceBox.Text
        Return True
    End Function
End Class
