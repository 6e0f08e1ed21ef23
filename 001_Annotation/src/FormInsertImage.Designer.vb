<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInsertImage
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
        Me.RBBefore = New System.Windows.Forms.RadioButton
        Me.RBAfter = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxPage = New System.Windows.Forms.TextBox
        Me.LabInsIndex = New System.Windows.Forms.Label
        Me.RBFast = New System.Windows.Forms.RadioButton
        Me.RBSlow = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabInsIndex)
        Me.GroupBox1.Controls.Add(Me.TextBoxPage)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.RBAfter)
        Me.GroupBox1.Controls.Add(Me.RBBefore)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(377, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Insert image into a TIFF file."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.RBSlow)
        Me.GroupBox2.Controls.Add(Me.RBFast)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 90)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Frame2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Insert Image"
        '
        'RBBefore
        '
        Me.RBBefore.AutoSize = True
        Me.RBBefore.Location = New System.Drawing.Point(89, 20)
        Me.RBBefore.Name = "RBBefore"
        Me.RBBefore.Size = New System.Drawing.Size(56, 17)
        Me.RBBefore.TabIndex = 1
        Me.RBBefore.Text = "Before"
        Me.RBBefore.UseVisualStyleBackColor = True
        '
        'RBAfter
        '
        Me.RBAfter.AutoSize = True
        Me.RBAfter.Checked = True
        Me.RBAfter.Location = New System.Drawing.Point(89, 62)
        Me.RBAfter.Name = "RBAfter"
        Me.RBAfter.Size = New System.Drawing.Size(47, 17)
        Me.RBAfter.TabIndex = 2
        Me.RBAfter.TabStop = True
        Me.RBAfter.Text = "After"
        Me.RBAfter.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(158, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "image number"
        '
        'TextBoxPage
        '
        Me.TextBoxPage.Location = New System.Drawing.Point(238, 43)
        Me.TextBoxPage.Name = "TextBoxPage"
        Me.TextBoxPage.Size = New System.Drawing.Size(61, 20)
        Me.TextBoxPage.TabIndex = 4
        '
        'LabInsIndex
        '
        Me.LabInsIndex.AutoSize = True
        Me.LabInsIndex.Location = New System.Drawing.Point(316, 43)
        Me.LabInsIndex.Name = "LabInsIndex"
        Me.LabInsIndex.Size = New System.Drawing.Size(37, 13)
        Me.LabInsIndex.TabIndex = 5
        Me.LabInsIndex.Text = "(1..32)"
        '
        'RBFast
        '
        Me.RBFast.AutoSize = True
        Me.RBFast.Checked = True
        Me.RBFast.Location = New System.Drawing.Point(9, 20)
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
        Me.RBSlow.Location = New System.Drawing.Point(9, 55)
        Me.RBSlow.Name = "RBSlow"
        Me.RBSlow.Size = New System.Drawing.Size(48, 17)
        Me.RBSlow.TabIndex = 1
        Me.RBSlow.Text = "Slow"
        Me.RBSlow.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(88, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(264, 35)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "If the 'Fast' method is selected, only the image indexes will be changed.  "
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(91, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(261, 32)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "The 'Slow' method will move and rearange the images in the TIFF file."
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(426, 32)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(426, 74)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormInsertImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 267)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FormInsertImage"
        Me.ShowIcon = False
        Me.Text = "Insert Image"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabInsIndex As System.Windows.Forms.Label
    Friend WithEvents TextBoxPage As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RBAfter As System.Windows.Forms.RadioButton
    Friend WithEvents RBBefore As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RBSlow As System.Windows.Forms.RadioButton
    Friend WithEvents RBFast As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button

End Class
