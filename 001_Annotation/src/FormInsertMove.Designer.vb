<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInsertMove
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxImgFrom = New System.Windows.Forms.TextBox
        Me.TextBoxImgTo = New System.Windows.Forms.TextBox
        Me.LabelImgFrom = New System.Windows.Forms.Label
        Me.LabelImgTo = New System.Windows.Forms.Label
        Me.RBFast = New System.Windows.Forms.RadioButton
        Me.RBSlow = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelImgTo)
        Me.GroupBox1.Controls.Add(Me.LabelImgFrom)
        Me.GroupBox1.Controls.Add(Me.TextBoxImgTo)
        Me.GroupBox1.Controls.Add(Me.TextBoxImgFrom)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(353, 127)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Move an image from one position to another position"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.RBSlow)
        Me.GroupBox2.Controls.Add(Me.RBFast)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 176)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(353, 116)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Save Method"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Move image from position:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Move image to position:"
        '
        'TextBoxImgFrom
        '
        Me.TextBoxImgFrom.Location = New System.Drawing.Point(154, 28)
        Me.TextBoxImgFrom.Name = "TextBoxImgFrom"
        Me.TextBoxImgFrom.Size = New System.Drawing.Size(57, 20)
        Me.TextBoxImgFrom.TabIndex = 2
        '
        'TextBoxImgTo
        '
        Me.TextBoxImgTo.Location = New System.Drawing.Point(154, 80)
        Me.TextBoxImgTo.Name = "TextBoxImgTo"
        Me.TextBoxImgTo.Size = New System.Drawing.Size(57, 20)
        Me.TextBoxImgTo.TabIndex = 3
        '
        'LabelImgFrom
        '
        Me.LabelImgFrom.AutoSize = True
        Me.LabelImgFrom.Location = New System.Drawing.Point(231, 31)
        Me.LabelImgFrom.Name = "LabelImgFrom"
        Me.LabelImgFrom.Size = New System.Drawing.Size(37, 13)
        Me.LabelImgFrom.TabIndex = 4
        Me.LabelImgFrom.Text = "(1..32)"
        '
        'LabelImgTo
        '
        Me.LabelImgTo.AutoSize = True
        Me.LabelImgTo.Location = New System.Drawing.Point(231, 83)
        Me.LabelImgTo.Name = "LabelImgTo"
        Me.LabelImgTo.Size = New System.Drawing.Size(37, 13)
        Me.LabelImgTo.TabIndex = 5
        Me.LabelImgTo.Text = "(1..32)"
        '
        'RBFast
        '
        Me.RBFast.AutoSize = True
        Me.RBFast.Checked = True
        Me.RBFast.Location = New System.Drawing.Point(23, 32)
        Me.RBFast.Name = "RBFast"
        Me.RBFast.Size = New System.Drawing.Size(45, 17)
        Me.RBFast.TabIndex = 0
        Me.RBFast.TabStop = True
        Me.RBFast.Text = "Fast"
        Me.RBFast.UseVisualStyleBackColor = True
        '
        'RBSlow
        '
        Me.RBSlow.AutoSize = True
        Me.RBSlow.Location = New System.Drawing.Point(23, 79)
        Me.RBSlow.Name = "RBSlow"
        Me.RBSlow.Size = New System.Drawing.Size(48, 17)
        Me.RBSlow.TabIndex = 1
        Me.RBSlow.Text = "Slow"
        Me.RBSlow.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(100, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 32)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "If the 'Fast' method is selected, only the image indexes will be changed.  "
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(100, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(237, 34)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "The 'Slow' method will move and rearange the images in the TIFF file."
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(397, 34)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(397, 86)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormInsertMove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 336)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FormInsertMove"
        Me.ShowIcon = False
        Me.Text = "Insert/Move Image"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelImgTo As System.Windows.Forms.Label
    Friend WithEvents LabelImgFrom As System.Windows.Forms.Label
    Friend WithEvents TextBoxImgTo As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxImgFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RBSlow As System.Windows.Forms.RadioButton
    Friend WithEvents RBFast As System.Windows.Forms.RadioButton
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
