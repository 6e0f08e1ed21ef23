''' <summary>
''' Dialog that gathers a source TIFF file, a name for a new TIFF file and a split page, and leaves
''' the results in its public fields. Load prefills the source from the active AnnoView child when
''' it shows a TIFF, and the source browse button recounts pages through a COM TIFF control. The
''' split page list always runs from 1 to one less than the page count. OK validates the new name,
''' path and page before setting m_bOK and closing, while Cancel clears the file names and sets the
''' split page to -1.
''' </summary>
Public Class FormSplit

    'The parent form
    Public pparentForm As Form1

    ''' <summary>
    ''' Result fields; m_bOK becomes True only after OK passes every check, so a dialog closed any
    ''' other way leaves it False.
    ''' </summary>
    Public m_szNewFileName, m_szSrcFileName As String
    Public m_iNumOfPages, m_iSplitPage As Integer
    Public m_bOK As Boolean

    Private Sub FormSplit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim M_FormAnno As AnnoView
        Dim I As Integer

        M_FormAnno = CType(pparentForm.ActiveMdiChild, AnnoView)

        ' Reset first, so a non-TIFF child returns with empty names, zero pages and an empty page
        ' list.
        m_szNewFileName = String.Empty
        m_szSrcFileName = String.Empty
        m_iNumOfPages = 0
        m_iSplitPage = 0
        m_bOK = False

        If M_FormAnno.m_ImageType <> ImageType.TIFF Then
            Exit Sub
        End If

        TextBoxSrc.Text = M_FormAnno.Tiff.FileName
        m_iNumOfPages = M_FormAnno.m_nNumOfPages
        m_szSrcFileName = M_FormAnno.Tiff.FileName

        If M_FormAnno.m_nNumOfPages = 1 Then
            ComboBoxSplitPage.Items.Add("1")
        Else
            ' With 5 pages this lists 1 to 4, the same range the OK check accepts.
            For I = 1 To m_iNumOfPages - 1 Step 1
                ComboBoxSplitPage.Items.Add(CStr(I))
            Next I
        End If

        ComboBoxSplitPage.SelectedIndex = 0
        Exit Sub

    End Sub

    Private Sub ButtonSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSrc.Click

        Dim Obj As Object

        'Get Source TIFF file
        OpenFileDialog1.CheckFileExists = True
        ErrorProvider1.SetError(TextBoxSrc, "")
        TextBoxSrc.Text = String.Empty
        m_szSrcFileName = String.Empty
        ComboBoxSplitPage.Items.Clear()
        ComboBoxSplitPage.ResetText()
        ButtonOK.Enabled = False
        m_iNumOfPages = 0
        m_iSplitPage = 0

        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        ' Dir returns an empty string when the chosen file cannot be found, so nothing is filled
        ' in.
        If Dir(OpenFileDialog1.FileName) = "" Then
            Exit Sub
        End If

        TextBoxSrc.Text = OpenFileDialog1.FileName
        m_szSrcFileName = OpenFileDialog1.FileName

        ' The control is created by its ProgID only to count the images, then released straight
        ' away.
        Obj = CreateObject("BITIFF.BITiffCtrl.1")
        m_iNumOfPages = Obj.GetNumberOfImagesInTiffFile(OpenFileDialog1.FileName)
        Obj = Nothing

        If m_iNumOfPages <= 1 Then
            ErrorProvider1.SetError(TextBoxSrc, "Number of pages less than 2!")
        Else
            For i As Integer = 1 To m_iNumOfPages - 1 Step 1
                ComboBoxSplitPage.Items.Add(CStr(i))
            Next i

            ComboBoxSplitPage.SelectedIndex = 0
            ' OK is enabled only if a new file name was picked before, so both names are needed.
            If m_szNewFileName <> String.Empty Then
                ButtonOK.Enabled = True
            End If
        End If

    End Sub

    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        'Get the second TIFF File

        ButtonOK.Enabled = False
        ' The new file may not exist yet, so the dialog must accept a name for a file that has not
        ' been created.
        OpenFileDialog1.CheckFileExists = False

        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            ' A cancelled browse keeps both files, and OK is back as the source browse sets it.
            ButtonOK.Enabled = (m_szNewFileName <> String.Empty And m_iNumOfPages > 1)
            Exit Sub
        End If

        ' An empty name leaves OK disabled, as set at the top of this handler.
        If OpenFileDialog1.FileName = "" Then
            Exit Sub
        End If

        m_szNewFileName = OpenFileDialog1.FileName
        TextBoxNew.Text = OpenFileDialog1.FileName

        ButtonOK.Enabled = True
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        m_szNewFileName = String.Empty
        m_szSrcFileName = String.Empty
        ' -1 marks a cancelled split, unlike the 0 that Load and the source browse leave behind.
        m_iSplitPage = -1

        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim FindPos As Long

        ' Read from the text box, so a typed name overrides the browsed one.
        m_szNewFileName = TextBoxNew.Text
        ' Text that is no whole number gives 0, which the page check below refuses.
        Integer.TryParse(ComboBoxSplitPage.Text, m_iSplitPage)

        ErrorProvider1.Clear()

        If Len(m_szNewFileName) = 0 Then
            MsgBox("You must specify the New TIFF File.", MsgBoxStyle.Exclamation, "TIFF Sample")
            TextBoxNew.Focus()
            Exit Sub
        End If

        ' For "C:\my.dir\out" the last dot is at index 5 and the last slash at 9, so ".tif" is
        ' appended.
        FindPos = m_szNewFileName.LastIndexOf(".")
        ' A dot in a folder name is no extension.
        If FindPos <= 0 Or FindPos < m_szNewFileName.LastIndexOfAny("\/".ToCharArray()) Then
            'No type found!
            m_szNewFileName = m_szNewFileName & ".tif"
        Else
            'Check the extension
            If LCase(m_szNewFileName.Substring(FindPos + 1)) <> "tif" Then
                ErrorProvider1.SetError(TextBoxNew, "You can create only TIFF file (.tif).")
                MsgBox("You can create only TIFF file (.tif).", MsgBoxStyle.Exclamation, "TIFF Sample")
                TextBoxNew.Focus()
                Exit Sub
            End If
        End If

        ' Compared without case and after any ".tif" was added, so "A.TIF" and "a.tif" count as
        ' the same file.
        If LCase(m_szNewFileName) = LCase(m_szSrcFileName) Then
            ErrorProvider1.SetError(TextBoxNew, "The two TIFF files must be different.")
            MsgBox("The two TIFF files must be different.", MsgBoxStyle.Exclamation, "TIFF Sample")
            TextBoxNew.Focus()
            Exit Sub
        End If

        'Check the path
        FindPos = InStrRev(m_szNewFileName, "\")
        If FindPos > 0 AndAlso Dir(m_szNewFileName.Substring(0, FindPos - 1), vbDirectory) = "" Then
            MsgBox("The '" & m_szNewFileName.Substring(0, FindPos - 1) & "' path does not exist.", MsgBoxStyle.Exclamation, "TIFF Sample")
            TextBoxNew.Focus()
            Exit Sub
        End If

        'Verify the file name
        If Dir(m_szNewFileName) <> "" Then
            If MsgBox("The '" & m_szNewFileName & "' file will be overwritten." & vbCrLf & "Do you want to continue?", CType(MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, MsgBoxStyle), "TIFF Sample") <> MsgBoxResult.Yes Then
                TextBoxNew.Focus()
                Exit Sub
            End If
        End If

        'Now Validate the SplitPage
        If (m_iSplitPage < 1) Or (m_iSplitPage >= m_iNumOfPages) Then
            ErrorProvider1.SetError(ComboBoxSplitPage, "The Image number must be between 1 and " & m_iNumOfPages - 1 & ".")
            MsgBox("Invalid page number entered." & vbCrLf & "The Image number must be between 1 and " & m_iNumOfPages - 1 & ".", MsgBoxStyle.Exclamation, "TIFF Sample")
            ComboBoxSplitPage.Focus()
            Exit Sub
        End If

        m_bOK = True
        Me.Close()

    End Sub

End Class
