' Dialog that restores the image in the parent window's active AnnoView with a frequency-domain
' Wiener filter. Load fills in defaults, the browse button picks the degradation-function image,
' and the apply button reads the spectral multiplier and the noise/signal ratio. It then loads
' that image through a COM control, runs the filter, and swaps the result into the view's Tiff.
' pparent must be set before the apply button is used.
Imports System.Windows.Forms

Public Class FormWiener
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region
    ''' <summary>
    ''' Owning MDI form; its ActiveMdiChild is taken as the AnnoView whose image is filtered.
    ''' </summary>
    Public pparent As Form1

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FormWiener_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Combo.Items.Add("FFT processed by SIN and COS functions")
        Combo.Items.Add("FFT processed by Square Roots")
        ' Index 0 is the sine/cosine method; Button1_Click turns the index into the filter's
        ' method flag as 1 - index, so this default sends 1.
        Combo.SelectedIndex = 0

        EDTSpec.text = "2000"
        EDTNoise.text = "0.0"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FileDlg As OpenFileDialog
        Dim hr As DialogResult

        FileDlg = New OpenFileDialog

        FileDlg.Filter = "Tiff Files (*.tif)|*.tif;*.tiff|Bitmap Files (*.bmp)|*.bmp|Jpeg Files (*.jpg)|*.jpg|GIF Files (*.gif)|*.gif"
        FileDlg.FileName = ""
        FileDlg.DefaultExt = ".tif"
        FileDlg.CheckFileExists = True
        FileDlg.CheckPathExists = True

        hr = FileDlg.ShowDialog()
        If hr = DialogResult.OK Then
            EDTFile.text = Filedlg.FileName
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error jumps to ErrHandler below; a non-numeric entry in EDTSpec or EDTNoise
        ' makes CInt or CDbl raise error 13.
        On Error GoTo ErrHandler

        ' Clearing first matters because the normal path falls through into ErrHandler after
        ' Close; with Err.Number at 0, neither branch there shows a message.
        Err.clear()

        If (Len(EDTFile.text) = 0) Then
            MsgBox("Please select the image of the degradation function.", MsgBoxStyle.Information)
            Return
        End If

        Dim bifilterCtrl As Object
        Dim bidibCtrl As Object
        Dim hDibResult As Integer
        Dim hDib2 As Integer
        Dim hDib As Integer
        Dim dNoiseRatio As Double
        Dim nSpec As Integer
        Dim pt As AnnoView

        ' CInt rounds a decimal entry, so 2000.6 becomes 2001; only negative values are turned
        ' away below.
        nSpec = CInt(EDTSpec.text)
        dNoiseRatio = CDbl(EDTNoise.text)
        If (nSpec < 0) Then
            MsgBox("Please enter integer between 0 and 10000.", MsgBoxStyle.Exclamation)
            EDTSpec.Focus()
            Return
        End If

        'Get the image
        pt = pparent.ActiveMdiChild
        hDib = pt.Tiff.hDib
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Create the DIB Access Control
        bidibCtrl = CreateObject("BIDIB.BIDIBCtrl.1")
        ' A handle of 0 or less means the load failed, and the view is left unchanged.
        hDib2 = bidibCtrl.LoadImageIntoDIB(EDTFile.text, 0)
        bidibCtrl = Nothing
        If (hDib2 <= 0) Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("Error loading image.", MsgBoxStyle.Information)
            Return
        End If

        'Then apply the Wiener filter
        bifilterCtrl = CreateObject("BIFILTER.BIFilterCtrl.1")
        ' Arguments are the view's DIB, the degradation DIB, the noise ratio, the method flag (1
        ' for the sine/cosine entry, 0 for square roots) and the spectral multiplier. A result of
        ' 0 leaves the view's image as it was, though the form still closes.
        hDibResult = bifilterCtrl.FreqDIBWiener(hDib, hDib2, dNoiseRatio, 1 - Combo.SelectedIndex, nSpec)
        bifilterCtrl = Nothing
        Me.Cursor = System.Windows.Forms.Cursors.Default

        'Success?
        If (hDibResult <> 0) Then
            ' Replacing hDib and setting isDirty marks the document as holding unsaved changes.
            pt.Tiff.hDib = hDibResult
            pt.GetDocument().isDirty = True
        End If

        Me.Close()
ErrHandler:
        If (Err.Number() = 13) Then    ' Type mismatch
            MsgBox("Please enter integer between 0 and 10000 to the Spectral Multiplier edit box." + ControlChars.CrLf + "Please enter double to the Noise/Signal Ratio edit box.", MsgBoxStyle.Exclamation)
            ' Resetting the cursor here covers errors raised after the wait cursor was set, such
            ' as inside the COM calls.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        ElseIf (Err.Number() <> 0) Then
            MsgBox("Error: " & Str(Err.Number()), MsgBoxStyle.Exclamation)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub
End Class
