' Runs a forward FFT on the image in the active annotation view through a BIFILTER COM object,
' using the method chosen in the combo box. A nonzero result handle replaces the view's image and
' marks its document dirty. pparent must refer to the main form before Button1 runs.
Option Strict Off
Option Explicit On
Public Class FormFourier
    Public pparent As Form1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()

    End Sub

    Private Sub FormFourier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Fill the combo boxes
        Combo.Items.Add("FFT processed by SIN and COS functions")
        Combo.Items.Add("FFT processed by Square Roots")
        Combo.SelectedIndex = 0

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim hDib As Integer
        Dim BIDib As Object
        Dim myview As AnnoView

        myview = pparent.ActiveMdiChild

        hDib = myview.Tiff.hDib
        Me.Cursor = Cursors.WaitCursor
        BIDib = CreateObject("BIFILTER.BIFilterCtrl.1")
        ' The combo index goes in unchanged: 0 for SIN and COS, 1 for Square Roots.
        hDib = BIDib.FreqDIBFFT(hDib, Combo.SelectedIndex)
        BIDib = Nothing
        Me.Cursor = Cursors.Default

        If hDib Then
            myview.Tiff.hDib = hDib
            myview.GetDocument.isDirty = True
        End If

        Me.Close()

    End Sub
End Class
