Public Class FormCombineDIB
    Public szSourceFile As String
    Public szDestFile As String
    Public szMaskFile As String
    Public iOffsetX As Integer
    Public iOffsetY As Integer
    Public iMode As Integer
    Public bOK As Boolean

    ' Clears the variables containing the information.
    Public Sub Clear()
        ' Offsets and mode are not reset here and keep their last values.
        szSourceFile = String.Empty
        szDestFile = String.Empty
        szMaskFile = String.Empty
        bOK = False
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim BIDIB As Object
        Dim lHandle As Long, lHeight As Long, lWidth As Long

        ' Get the file names and place them in variables.
        szSourceFile = TextBoxSrc.Text
        szDestFile = TextBoxDest.Text
        szMaskFile = TextBoxMask.Text

        ' Check the file names to insure that they are not null and that
        ' the files exist.

        If (szSourceFile = String.Empty) Then
            MsgBox("The Source file editbox is empty.", MsgBoxStyle.Exclamation)
            TextBoxSrc.Focus()
            Exit Sub
        ElseIf (szDestFile = String.Empty) Then
            MsgBox("The Destination file editbox is empty.", MsgBoxStyle.Exclamation)
            TextBoxDest.Focus()
            Exit Sub
        ElseIf (szMaskFile = String.Empty) Then
            MsgBox("The Mask file editbox is empty.", MsgBoxStyle.Exclamation)
            TextBoxMask.Focus()
            Exit Sub
        ElseIf (Dir(szSourceFile) = "") Then
            MsgBox("The Source file does not exist.", MsgBoxStyle.Exclamation)
            TextBoxSrc.Focus()
            Exit Sub
        ElseIf (Dir(szDestFile) = "") Then
            MsgBox("The Destination file does not exist.", MsgBoxStyle.Exclamation)
            TextBoxDest.Focus()
            Exit Sub
        ElseIf (Dir(szMaskFile) = "") Then
            MsgBox("The Mask file does not exist.", MsgBoxStyle.Exclamation)
            TextBoxMask.Focus()
            Exit Sub
        End If

        ' Get the size information for the destination image.
        BIDIB = CreateObject("BIDIB.BIDIBCtrl.1")

        lHandle = BIDIB.LoadDIBFromFile(szDestFile)
        ' A zero handle means the destination could not be loaded, and its size is unknown.
        If (lHandle <> 0) Then
            lWidth = BIDIB.GetDIBWidth(lHandle)
            lHeight = BIDIB.GetDIBHeight(lHandle)
            BIDIB.DropDIB(lHandle)
        Else
            MsgBox("Error getting size information about the destination image.", MsgBoxStyle.Exclamation)
            BIDIB.DropDIB(lHandle)
            BIDIB = Nothing
            Exit Sub
        End If
        BIDIB = Nothing

        ' Get the remaining information.
        On Error GoTo FormCombineDIB_Err
        ' The error handler is set only after the file and size checks, so only the conversions
        ' and the range checks below can reach it.
        iOffsetX = CInt(TextBoxX.Text)
        iOffsetY = CInt(TextBoxY.Text)

        ' Make sure the offset is valid.
        If ((iOffsetX < 0) Or (iOffsetX > (lWidth - 1))) Then
            MsgBox("The X offset must be between 0 and " & Str(lWidth - 1) & ".", MsgBoxStyle.Exclamation)
            TextBoxX.Focus()
            Exit Sub
        ElseIf ((iOffsetY < 0) Or (iOffsetY > (lHeight - 1))) Then
            MsgBox("The y offset must be between 0 and " & Str(lHeight - 1) & ".", MsgBoxStyle.Exclamation)
            TextBoxY.Focus()
            Exit Sub
        Else
            If (RBOpaque.Checked = True) Then
                ' Callers read iMode as 0 for opaque and 1 for transparent.
                iMode = 0 'Opaque
            Else
                iMode = 1 'transparent
            End If

            ' Set the ok variable and unload the form.
            bOK = True
            ' bOK becomes True only here, so callers should test it after the form closes. Cancel
            ' and every failed check leave it unchanged.
            Me.Close()
        End If

        Exit Sub

FormCombineDIB_Err:

        ' Error 13 is a type mismatch, raised when CInt cannot convert the text in either offset
        ' box, and error 6 an overflow, raised when the number is too large for an Integer.
        If (Err.Number = 13) Or (Err.Number = 6) Then
            ' Invalid integer.
            MsgBox("The offset values must me integer.", MsgBoxStyle.Exclamation)
            TextBoxX.Focus()
            Exit Sub
        End If
        ' Any other error continues at the statement after the one that failed.
        Resume Next
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Just cancel out.
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then TextBoxSrc.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then TextBoxDest.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then TextBoxMask.Text = OpenFileDialog1.FileName
    End Sub
End Class
