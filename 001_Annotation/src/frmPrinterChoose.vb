' Lists the installed printers so the user can pick one, and returns in pDev the value that
' AxBIPrint1.BiPrintSetup gives for the chosen name. The constructor fills the combo box and sets
' showable, which decides whether Shows opens the dialog at all. OK calls the setup only if
' Properties has not already set pDev, and Cancel resets pDev to 0.
Imports System.IO.Directory
Imports System.Runtime.InteropServices

Public Class frmPrinterChoose
    Public pDev As Integer

    Private showable As Boolean


    Public Sub New()
        MyBase.New()

        Dim printer As String

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
                MessageBox.Show("Before you can print, you need to install a printer." & Chr(13) & Chr(10) & "To do this, click Start, point to Settings, click Printers, and then double-click Add Printer.", "TIFF Sample")
                showable = False
                GoTo Finish
            Else
                For Each printer In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    comboBox1.Items.Add(printer)
                    ' Text is set on each pass, which leaves the last listed printer preselected.
                    comboBox1.Text = printer
                Next printer
                pDev = 0
            End If
            showable = True
        Catch e As System.ComponentModel.Win32Exception
            MessageBox.Show("Before you can print, you need to install a printer." & Chr(13) & Chr(10) & "To do this, click Start, point to Settings, click Printers, and then double-click Add Printer.", "TIFF Sample")
            showable = False
        End Try
Finish:
        ' Every path through the constructor reaches this label, so pDev starts at 0 whether or
        ' not printers were found.
        pDev = 0
    End Sub

    'BUTTON OK

    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        ' A nonzero pDev means Properties already ran the setup, so OK does not repeat it.
        If pDev = 0 Then
            pDev = AxBIPrint1.BiPrintSetup(comboBox1.Text, False)
        End If
        ' A modal dialog that is closed is hidden, not disposed: pDev stays readable after ShowDialog returns.
        Me.Close()
    End Sub

    'BUTTON CANCEL

    Private Sub button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button4.Click
        pDev = 0
        Me.Close()
    End Sub


    'BUTTON PROPERTIES

    Private Sub button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button3.Click
        pDev = AxBIPrint1.BiPrintSetup(comboBox1.Text, True)
    End Sub

    Public Sub Shows()
        If showable = True Then
            ShowDialog()
        End If
    End Sub
End Class
