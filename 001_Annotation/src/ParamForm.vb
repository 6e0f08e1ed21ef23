''' <summary>
''' Base of the small parameter dialogs (FormCCITT, FormScale and the others): fields laid out
''' one under another, with OK and Cancel. OK calls Accept, which checks and stores the fields
''' and returns False to keep the dialog open.
''' </summary>
Public Class ParamForm
    Inherits System.Windows.Forms.Form

    Public pparent As Form1
    Private nextTop As Integer = 12
    Protected WithEvents buttonOK As New Button
    Protected WithEvents buttonCancel As New Button

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        buttonOK.Text = "OK"
        buttonCancel.Text = "Cancel"
        buttonCancel.DialogResult = DialogResult.Cancel
        AcceptButton = buttonOK
        CancelButton = buttonCancel
        Controls.Add(buttonOK)
        Controls.Add(buttonCancel)
    End Sub

    Protected Function AddField(ByVal caption As String, ByVal value As String) As TextBox
        Dim box As New TextBox
        box.Text = value
        AddRow(caption, box)
        Return box
    End Function

    Protected Function AddChoice(ByVal caption As String, ByVal items() As String, ByVal selected As Integer) As ComboBox
        Dim box As New ComboBox
        box.DropDownStyle = ComboBoxStyle.DropDownList
        box.Items.AddRange(items)
        box.SelectedIndex = selected
        AddRow(caption, box)
        Return box
    End Function

    Private Sub AddRow(ByVal caption As String, ByVal box As Control)
        Dim label As New Label
        label.Text = caption
        label.Location = New Point(12, nextTop + 3)
        label.Size = New Size(150, 20)
        box.Location = New Point(170, nextTop)
        box.Width = 170
        Controls.Add(label)
        Controls.Add(box)
        nextTop += 30
        buttonOK.Location = New Point(170, nextTop + 8)
        buttonCancel.Location = New Point(260, nextTop + 8)
        ClientSize = New Size(355, nextTop + 44)
    End Sub

    ''' <summary>
    ''' Reads a whole number between low and high from the box; otherwise says so, puts the
    ''' focus there and returns False.
    ''' </summary>
    Protected Function ReadNumber(ByVal box As TextBox, ByVal low As Double, ByVal high As Double, ByRef value As Double) As Boolean
        If IsNumeric(box.Text) AndAlso CDbl(box.Text) >= low AndAlso CDbl(box.Text) <= high Then
            value = CDbl(box.Text)
            Return True
        End If
        MsgBox("Please enter a number between " & low & " and " & high & ".", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        box.Focus()
        Return False
    End Function

    Protected Overridable Function Accept() As Boolean
        Return True
    End Function

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        If Accept() Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    ''' <summary>The view whose image the dialog works on.</summary>
    Protected Function ActiveView() As AnnoView
        Return CType(pparent.ActiveMdiChild, AnnoView)
    End Function

    ''' <summary>Shows the new image in the active view and marks the document modified; 0 keeps the old one.</summary>
    Protected Sub ShowResult(ByVal hDib As Integer)
        If hDib <> 0 Then
            ActiveView().Tiff.hDib = hDib
            ActiveView().GetDocument.isDirty = True
        End If
    End Sub
End Class
