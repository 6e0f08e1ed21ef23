''' <summary>
''' Printing on the machine's printer: CUPS with its PDF printer, which writes each job as a PDF
''' into the PDF folder of the home folder (.ci/run sets it up).
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' Printed looks in this folder; when the folder does not exist, no job counts as written.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ''' <summary>
    ''' Reads Form1's private instance field pDev by reflection. GetField returns Nothing when there
    ''' is no such field, and the call then fails with a null reference.
    ''' </summary>
    Private Shared Function Device(ByVal main As Form1) As Integer
        Return CInt(main.GetType().GetField("pDev", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main))
    End Function

    ''' <summary>The PDF files written since the given time (CUPS may reuse a job's file name).</summary>
    Private Shared Function Printed(ByVal since As DateTime) As String()
        ' Filters by last write time rather than by name, so earlier jobs' files are ignored. A
        ' missing folder yields an empty array.
        Return If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf").Where(Function(job) File.GetLastWriteTime(job) >= since).ToArray(), New String() {})
    End Function

    ''' <summary>
    ''' The chooser must list 'PDF', and choosing it sets a nonzero device on the main form. A
    ''' second visit through button3 and button4 leaves the device at 0.
    ''' </summary>
    <Fact>
    Public Sub PrinterSetupListsThePrintersAndKeepsTheChoice()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim listed As String() = Nothing
                   Ui.Answer(Sub(dialog)
                                 Dim choose = CType(dialog, frmPrinterChoose)
                                 listed = choose.comboBox1.Items.Cast(Of String)().ToArray()
                                 choose.comboBox1.Text = "PDF"
                                 choose.button1.PerformClick()
                             End Sub)
                   main.MenuPrinterSetup.PerformClick()
                   Assert.Contains("PDF", listed)
                   Assert.NotEqual(0, Device(main))
                   Ui.Answer(Sub(dialog)
                                 Dim choose = CType(dialog, frmPrinterChoose)
                                 ' Queued inside the answer, ahead of the click on button3, which
                                 ' opens a further modal dialog that this answer closes.
                                 Ui.Answer(Sub(settings) settings.Close())
                                 choose.button3.PerformClick()
                                 Assert.Equal(0, choose.pDev)
                                 choose.button4.PerformClick()
                             End Sub)
                   main.MenuPrinterSetup.PerformClick()
                   Assert.Equal(0, Device(main))
               End Sub)
    End Sub

    ''' <summary>
    ''' Two jobs are expected: one from the Print menu before any setup, and one from the toolbar's
    ''' print button after the chooser is accepted with button1.
    ''' </summary>
    <Fact>
    Public Sub PrintSendsThePageToThePrinter()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   OpenFile(main, MakeImage(200, 100, Sub(g) g.FillRectangle(Brushes.Black, 0, 0, 100, 100)), 4)
                   ' Taken before the first print, so that only this test's PDF files count.
                   Dim before = DateTime.Now
                   main.MenuPrint.PerformClick()
                   Ui.Answer(Sub(dialog) CType(dialog, frmPrinterChoose).button1.PerformClick())
                   main.MenuPrinterSetup.PerformClick()
                   PressTool(main, main.printButton)
                   ' Polls every 200 ms for up to 60 seconds, because the jobs are written by the
                   ' print system, not by the call that prints.
                   Dim until = DateTime.Now.AddSeconds(60)
                   While Printed(before).Length < 2 AndAlso DateTime.Now < until
                       Threading.Thread.Sleep(200)
                   End While
                   Dim jobs = Printed(before)
                   Assert.Equal(2, jobs.Length)
                   ' Gives the job files a further second before their bytes are read.
                   Threading.Thread.Sleep(1000)
                   For Each job In jobs
                       ' '/Image' is the PDF name for an image object, so each job must carry a
                       ' picture.
                       Assert.Contains("/Image", Text.Encoding.ASCII.GetString(File.ReadAllBytes(job)))
                   Next
               End Sub)
    End Sub
End Class

''' <summary>Run with no printer: .ci/run points CUPS_SERVER at no server for this class.</summary>
<Trait("Printer", "None")>
Public Class NoPrinterTests
    ''' <summary>
    ''' With no printer, setup and print each show the same message once. Each is answered by an OK
    ''' queued before its click.
    ''' </summary>
    <Fact>
    Public Sub SetupAndPrintSayThatAPrinterIsNeeded()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim message = "Before you can print, you need to install a printer." & vbCrLf & "To do this, click Start, point to Settings, click Printers, and then double-click Add Printer."
                   Ui.Press("OK")
                   main.MenuPrinterSetup.PerformClick()
                   OpenFile(main, MakeBmp(24), 4)
                   Ui.Press("OK")
                   main.MenuPrint.PerformClick()
                   Assert.Equal({message, message}, Ui.Messages.ToArray())
               End Sub)
    End Sub
End Class
