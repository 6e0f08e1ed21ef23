Imports System
Imports System.Drawing
Imports System.Windows.Forms
''' <summary>
'''Form of Information shows information of image .
''' </summary>
Public Class FormInfo
	'''''
	' Public member. Pointer to mdi parent of this form.
	'''''
	Public pparent As Form1
	''' <summary>
	''' Init the constructer of FormInfo.
	''' </summary>
	Public Sub New()
		InitializeComponent()
	End Sub 'New
	''' <summary>
	'''We click "Close" button ,then exit.
	''' </summary>
	Private Sub buttonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonClose.Click
		Close()
	End Sub 'buttonClose_Click
	''' <summary>
	'''Shows the information of the active image when the form loads.
	''' </summary>
	Private Sub FormInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim av As AnnoView
		av =CType(pparent.ActiveMdiChild,AnnoView)
		fileName.Text = av.GetDocument().szFileName
		' Base 10 gives plain decimal digits, so a width of 1024 shows "1024".
		Lwidth.Text = Convert.ToString(av.Tiff.ImageWidth, 10)
		Lheight.Text = Convert.ToString(av.Tiff.ImageHeight, 10)
		bit.Text = Convert.ToString(av.Tiff.ColorDepth, 10)
	End Sub 'FormInfo_Load

End Class 'FormInfo
