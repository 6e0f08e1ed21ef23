' Dialog that reloads the image of the parent window's active AnnoView from a file, by default the
' view's own file, or else one picked by browsing. The file's extension decides which COM control
' and method turn it into a DIB handle. A positive handle replaces the view's image and marks its
' document changed. pparent must be set before the form loads, because Load already reads the
' active child.
Imports system.Windows.Forms

Public Class frmAddDIB
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region
    Public pparent As Form1
    ''' <summary>
    ''' Path loaded by Button1_Click; only Load and browsing set it, so text typed into EDTFile is
    ''' not read.
    ''' </summary>
    Dim szFile As String
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrowse.Click
        Dim FileDlg As OpenFileDialog
        Dim hr As DialogResult

        FileDlg = New OpenFileDialog

        FileDlg.Filter = "Tiff Files (*.tif)|*.tif;*.tiff|Bitmap Files (*.bmp)|*.bmp|CALS Files (*.cal)|*.cal|All Files (*.*)|*.*"
        FileDlg.FileName = ""
        FileDlg.DefaultExt = ".tif"
        FileDlg.CheckFileExists = True
        FileDlg.CheckPathExists = True

        hr = FileDlg.ShowDialog()
        If hr = DialogResult.OK Then
            szFile = Filedlg.FileName
            EDTFile.Text = szFile
        End If
    End Sub

    Private Sub frmAddDIB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim pt As AnnoView

        pt = pparent.ActiveMdiChild
        szFile = pt.Tiff.FileName
        EDTFile.Text = szFile
        Label1.Text = szFile
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim bitiffCtrl As Object
        Dim bidibCtrl As Object
        Dim szFileExt As String
        Dim hDib2 As Integer
        Dim hDib As Integer
        Dim pt As AnnoView

        ' Last three characters in upper case: scan.tiff gives IFF and page.cal gives CAL; szFile
        ' needs at least three characters or Substring throws.
        szFileExt = szFile.ToUpper.Substring(szFile.Length - 3, 3)

        'Get the image
        pt = pparent.ActiveMdiChild
        hDib = pt.Tiff.hDib

        ' An extension that matches no case leaves hDib2 at 0, so nothing is replaced and the form
        ' just closes.
        Select Case szFileExt

            Case "TIF", "IFF"

                'Create the Tiff Object
                bitiffCtrl = CreateObject("BITIFF.BITiffCtrl.1")
                hDib2 = bitiffCtrl.LoadTiffIntoDIB(szFile, 0, False)
                bitiffCtrl = Nothing

            Case "BMP"

                'Create the DIB Access Control
                bidibCtrl = CreateObject("BIDIB.BIDIBCtrl.1")
                hDib2 = bidibCtrl.LoadDIBFromFile(szFile)
                bidibCtrl = Nothing

            Case "CAL"

                'Create the Tiff Object
                bitiffCtrl = CreateObject("BITIFF.BITiffCtrl.1")
                hDib2 = bitiffCtrl.LoadCALS(szFile, False)
                bitiffCtrl = Nothing
        End Select

        ' Zero or a negative handle means the load failed, and the view keeps its current image.
        If (hDib2 > 0) Then
            pt.Tiff.hDib = hDib2
            pt.GetDocument().isDirty = True
        End If
        Me.Close()
    End Sub

End Class
