''' <summary>
''' Creates and shows the main form directly, pumps the message loop, and checks that an empty MDI
''' container starts with only its no-document menus and with saving disabled.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsWithTheNoDocumentMenus()
        Ui.Run(Sub()
                   Dim main As New Form1()
                   main.Show()
                   Ui.Pump()
                   Assert.True(main.IsMdiContainer)
                   Assert.Empty(main.MdiChildren)
                   Assert.False(main.MenuClose.Visible)
                   Assert.False(main.MenuImage.Visible)
                   Assert.True(main.MenuView.Visible)
                   Assert.False(main.saveButton.Enabled)
               End Sub)
    End Sub
End Class
