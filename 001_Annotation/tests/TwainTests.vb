''' <summary>
''' Selects a TWAIN source and acquires a page. The queued answer reads the names in the selection
''' dialog's first ListBox, picks 'Virtual Flatbed' and presses Select. No answer is queued for the
''' acquire, so it must open no modal dialog; it has to open an untitled 850 x 1100 document.
''' </summary>
Public Class TwainTests
    <Fact>
    Public Sub SelectSourceAndAcquireOpenTheScannedPage()
        Ui.Run(Sub()
                   Dim main = StartMain()
                   Dim offered As String() = Nothing
                   Ui.Answer(Sub(dialog)
                                 Dim list = Ui.All(dialog).OfType(Of ListBox)().First()
                                 offered = list.Items.Cast(Of String)().ToArray()
                                 list.SelectedItem = "Virtual Flatbed"
                                 Ui.Button(dialog, "Select").PerformClick()
                             End Sub)
                   main.MenuSelectTWAIN.PerformClick()
                   Assert.Equal({"Virtual Scanner", "Virtual Flatbed"}, offered)
                   main.MenuAcquire.PerformClick()
                   Dim view = CType(main.ActiveMdiChild, AnnoView)
                   Assert.Equal("Untitled - 0:1", view.Text)
                   Assert.Equal(850, view.Tiff.ImageWidth)
                   Assert.Equal(1100, view.Tiff.ImageHeight)
                   Assert.True(main.MenuClose.Visible)
               End Sub)
    End Sub
End Class
