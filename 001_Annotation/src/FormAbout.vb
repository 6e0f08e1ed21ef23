''' <summary>
''' Help > About.
''' </summary>
Public Class FormAbout
    Inherits ParamForm

    Public Sub New()
        MyBase.New()
        Text = "About TIFF Sample"
        AddField("TIFF Sample VB.NET Sample", "Viewer and editor of TIFF, BMP, CALS, CCITT, MMR and fax images").ReadOnly = True
        ' Only OK stays; the base Accept returns True, so OK simply closes the dialog.
        buttonCancel.Visible = False
    End Sub
End Class
