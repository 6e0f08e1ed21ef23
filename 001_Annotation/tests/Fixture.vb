Imports System.Drawing.Imaging
Imports BitMiracle.LibTiff.Classic

''' <summary>
''' Test files, and what another reader (LibTiff.NET, System.Drawing) finds in them.
''' </summary>
Public Module Fixture
    ''' <summary>A new name in a folder of its own: the file dialogs draw thumbnails of a folder's images, slowly.</summary>
    Public Function TempName(ByVal extension As String) As String
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Return Path.Combine(folder, "image" & extension)
    End Function

    ''' <summary>A TIFF of 24-bit pages: page i is 40+i pixels wide, 30 high, grey level 40*(i+1).</summary>
    Public Function MakeTiff(ByVal pages As Integer, Optional ByVal name As String = Nothing) As String
        If name Is Nothing Then name = TempName(".tif")
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "w")
            For p As Integer = 0 To pages - 1
                Dim width = 40 + p
                tiff.SetField(TiffTag.IMAGEWIDTH, width)
                tiff.SetField(TiffTag.IMAGELENGTH, 30)
                tiff.SetField(TiffTag.BITSPERSAMPLE, 8)
                tiff.SetField(TiffTag.SAMPLESPERPIXEL, 3)
                tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB)
                tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                tiff.SetField(TiffTag.ROWSPERSTRIP, 30)
                tiff.SetField(TiffTag.COMPRESSION, Compression.LZW)
                Dim row(width * 3 - 1) As Byte
                For i As Integer = 0 To row.Length - 1
                    row(i) = CByte(40 * (p + 1))
                Next
                For y As Integer = 0 To 29
                    tiff.WriteScanline(row, y)
                Next
                tiff.WriteDirectory()
            Next
        End Using
        Return name
    End Function

    ''' <summary>A one-page TIFF of 16 x 16 pixels of the depth given: 1 (black and white), 8 (grey), 24 (RGB) or 32 (RGBA).</summary>
    Public Function MakeTiffOfDepth(ByVal depth As Integer) As String
        Dim name = TempName(".tif")
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "w")
            Dim samples = Math.Max(1, depth \ 8)
            tiff.SetField(TiffTag.IMAGEWIDTH, 16)
            tiff.SetField(TiffTag.IMAGELENGTH, 16)
            tiff.SetField(TiffTag.BITSPERSAMPLE, If(depth = 1, 1, 8))
            tiff.SetField(TiffTag.SAMPLESPERPIXEL, samples)
            tiff.SetField(TiffTag.PHOTOMETRIC, If(samples >= 3, Photometric.RGB, Photometric.MINISBLACK))
            tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
            If samples = 4 Then tiff.SetField(TiffTag.EXTRASAMPLES, 1, New Short() {CShort(ExtraSample.UNASSALPHA)})
            tiff.SetField(TiffTag.ROWSPERSTRIP, 16)
            Dim row((16 * depth + 7) \ 8 - 1) As Byte
            For y As Integer = 0 To 15
                tiff.WriteScanline(row, y)
            Next
        End Using
        Return name
    End Function

    ''' <summary>The grey level of each page's first pixel, in page order.</summary>
    Public Function PageLevels(ByVal name As String) As Integer()
        Dim levels As New List(Of Integer)
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "r")
            Do
                Dim width = tiff.GetField(TiffTag.IMAGEWIDTH)(0).ToInt()
                Dim height = tiff.GetField(TiffTag.IMAGELENGTH)(0).ToInt()
                Dim raster(width * height - 1) As Integer
                tiff.ReadRGBAImageOriented(width, height, raster, Orientation.TOPLEFT)
                levels.Add(raster(0) And &HFF)
            Loop While tiff.ReadDirectory()
        End Using
        Return levels.ToArray()
    End Function

    ''' <summary>A 24-bit BMP of that size, white, with what the test draws on it.</summary>
    Public Function MakeImage(ByVal width As Integer, ByVal height As Integer, ByVal draw As Action(Of Graphics)) As String
        Dim name = TempName(".bmp")
        Using image As New Bitmap(width, height, PixelFormat.Format24bppRgb)
            Using g = Graphics.FromImage(image)
                g.Clear(Color.White)
                draw(g)
            End Using
            image.Save(name, ImageFormat.Bmp)
        End Using
        Return name
    End Function

    ''' <summary>A one-page grey TIFF of 1 or 8 bits a pixel, at the resolution given, with the level (0..255) of each pixel.</summary>
    Public Function MakeGreyTiff(ByVal width As Integer, ByVal height As Integer, ByVal bits As Integer, ByVal dpi As Integer, ByVal level As Func(Of Integer, Integer, Integer)) As String
        Dim name = TempName(".tif")
        Using tiff = BitMiracle.LibTiff.Classic.Tiff.Open(name, "w")
            tiff.SetField(TiffTag.IMAGEWIDTH, width)
            tiff.SetField(TiffTag.IMAGELENGTH, height)
            tiff.SetField(TiffTag.BITSPERSAMPLE, bits)
            tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1)
            tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK)
            tiff.SetField(TiffTag.ROWSPERSTRIP, height)
            tiff.SetField(TiffTag.XRESOLUTION, CDbl(dpi))
            tiff.SetField(TiffTag.YRESOLUTION, CDbl(dpi))
            tiff.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
            For y As Integer = 0 To height - 1
                Dim row((width * bits + 7) \ 8 - 1) As Byte
                For x As Integer = 0 To width - 1
                    If bits = 8 Then
                        row(x) = CByte(level(x, y))
                    ElseIf level(x, y) >= 128 Then
                        row(x \ 8) = CByte(row(x \ 8) Or (&H80 >> (x Mod 8)))
                    End If
                Next
                tiff.WriteScanline(row, y)
            Next
        End Using
        Return name
    End Function

    ''' <summary>Whether the view's image is black at that pixel.</summary>
    Public Function IsBlack(ByVal view As AnnoView, ByVal x As Integer, ByVal y As Integer) As Boolean
        Using image = Shown(view)
            Return image.GetPixel(x, y).R < 128
        End Using
    End Function

    ''' <summary>A click on a toolbar button, as the toolbar reports it.</summary>
    Public Sub PressTool(ByVal main As Form1, ByVal button As ToolBarButton)
        main.GetType().GetMethod("ToolBar_ButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {main.ToolBar, New ToolBarButtonClickEventArgs(button)})
    End Sub

    ''' <summary>An answer that fills the dialog's boxes from the top (combo boxes by index) and presses OK.</summary>
    Public Function Fill(ByVal ParamArray values() As Object) As Action(Of Form)
        Return Sub(dialog)
                   Dim boxes = Ui.All(dialog).Where(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox).OrderBy(Function(c) c.Top).ToList()
                   For i As Integer = 0 To values.Length - 1
                       If TypeOf boxes(i) Is ComboBox Then
                           CType(boxes(i), ComboBox).SelectedIndex = CInt(values(i))
                       Else
                           boxes(i).Text = CStr(values(i))
                       End If
                   Next
                   Ui.Button(dialog, "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>The view's image as the clipboard would get it.</summary>
    Public Function Shown(ByVal view As AnnoView) As Bitmap
        Return CType(view.Tiff.Picture, Bitmap)
    End Function

    ''' <summary>A BMP of the depth given (24 or 32), 20 x 10, its left half red.</summary>
    Public Function MakeBmp(ByVal bits As Integer) As String
        Dim name = TempName(".bmp")
        Using image As New Bitmap(20, 10, If(bits = 32, PixelFormat.Format32bppArgb, PixelFormat.Format24bppRgb))
            Using g = Graphics.FromImage(image)
                g.Clear(Color.White)
                g.FillRectangle(Brushes.Red, 0, 0, 10, 10)
            End Using
            image.Save(name, ImageFormat.Bmp)
        End Using
        Return name
    End Function

    Public Function StartMain() As Form1
        Dim main As New Form1()
        main.Show()
        Ui.Pump()
        Return main
    End Function

    ''' <summary>File > Open with the entry of the Open list given (1 all image formats, 2 all files, 3 TIFF ...).</summary>
    Public Function OpenFile(ByVal main As Form1, ByVal name As String, Optional ByVal filterIndex As Integer = 3) As AnnoView
        Return OpenFile(main, name, filterIndex, New Action(Of Form)() {})
    End Function

    ''' <summary>File > Open, then the answers to the dialogs that follow.</summary>
    Public Function OpenFile(ByVal main As Form1, ByVal name As String, ByVal filterIndex As Integer, ByVal ParamArray thenAnswer() As Action(Of Form)) As AnnoView
        Ui.ChooseFile(name, filterIndex)
        For Each reply In thenAnswer
            Ui.Answer(reply)
        Next
        main.MenuOpen.PerformClick()
        Return CType(main.ActiveMdiChild, AnnoView)
    End Function
End Module
