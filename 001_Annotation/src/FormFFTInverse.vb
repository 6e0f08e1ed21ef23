' Applies a frequency-domain inverse filter to the image in the active annotation view, using a
' second image file as the degradation function. Button3 picks that file, and the user chooses an
' FFT method and enters a spectrum value. Button1 then loads the file through a BIDIB COM object
' and passes both DIB handles to a BIFILTER COM object. pparent must refer to the main form before
' Button1 runs.
Option Strict Off
Option Explicit On
Public Class FormFFTInverse
    Public pparent As Form1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FormFFTInverse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Fill the combo boxes
        Combo.Items.Add("FFT processed by SIN and COS functions")
        Combo.Items.Add("FFT processed by Square Roots")
        ' Index 0 is the SIN and COS method; Button1 turns this index into the filter's mode
        ' argument.
        Combo.SelectedIndex = 0

        EDTSpec.Text = "2000"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FileDialog As New OpenFileDialog
        Dim Rc As DialogResult

        ' The chosen file is not opened here; its path only fills EDTFile and is loaded when
        ' Button1 runs.
        FileDialog.Filter = "Tiff Files (*.tif)|*.tif;*.tiff|Bitmap Files (*.bmp)|*.bmp|Jpeg Files (*.jpg)|*.jpg|GIF Files (*.gif)|*.gif"
        FileDialog.FileName = ""
        FileDialog.DefaultExt = ".tif"
        FileDialog.CheckFileExists = True
        FileDialog.CheckPathExists = True
        Rc = FileDialog.ShowDialog()
        If Rc = DialogResult.OK Then
            EDTFile.Text = FileDialog.FileName
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim hDib1, hDib As Integer
        Dim nSpec As Integer
        Dim BIDib, BIFilter As Object
        Dim myview As AnnoView

        On Error GoTo L0
        Err.Clear()
        If Len(EDTFile.Text) = 0 Then
            MsgBox("Please select the image of the degradation function.", MsgBoxStyle.Information)
            Exit Sub
        End If

        nSpec = CInt(EDTSpec.Text)
        ' Only negative values stop here; any non-negative integer goes on to the filter.
        If nSpec < 0 Then
            MsgBox("Please enter integer between 0 and 10000.", MsgBoxStyle.Exclamation)
            EDTSpec.Focus()
            Exit Sub
        End If

        ' This is a late-bound conversion under Option Strict Off, so the active MDI child must be
        ' an AnnoView.
        myview = pparent.ActiveMdiChild

        hDib = myview.Tiff.hDib
        Me.Cursor = Cursors.WaitCursor

        BIDib = CreateObject("BIDIB.BIDIBCtrl.1")
        hDib1 = BIDib.LoadImageIntoDIB(EDTFile.Text, 0)
        BIDib = Nothing
        ' A zero or negative handle means the load failed, so the filter is never called.
        If hDib1 <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Error loading image.", MsgBoxStyle.Information)
            Exit Sub
        End If

        BIFilter = CreateObject("BIFILTER.BIFilterCtrl.1")
        ' 1 - SelectedIndex maps SIN and COS (index 0) to mode 1 and Square Roots (index 1) to
        ' mode 0, unlike FormFourier, which passes the index unchanged.
        hDib = BIFilter.FreqDIBInverse(hDib, hDib1, 1 - Combo.SelectedIndex, nSpec)
        BIFilter = Nothing
        Me.Cursor = Cursors.Default

        ' An Integer tests True when nonzero, so a zero result leaves the view's image as it was.
        If hDib Then
            myview.Tiff.hDib = hDib
            myview.GetDocument.isDirty = True
        End If

        Me.Close()

' A successful run also reaches this label, with Err.Number 0, and falls into Case Else. Error 13
' comes from CInt on empty or non-numeric text; any other error is shown.
L0:

        Select Case Err.Number
            Case 13
                MsgBox("Please enter integer between 0 and 10000.", MsgBoxStyle.Exclamation)
                Me.Cursor = Cursors.Default
                EDTSpec.Focus()
            Case Is <> 0
                MsgBox("Error: " & Str(Err.Number), MsgBoxStyle.Exclamation)
                Me.Cursor = Cursors.Default
            Case Else

        End Select

    End Sub
End Class
