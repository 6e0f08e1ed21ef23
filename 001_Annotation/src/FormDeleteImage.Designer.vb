<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDeleteImage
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
        Me.LabelDelIndex = New System.Windows.Forms.Label
        Me.TextBoxDelIndex = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.RBSlow = New System.Windows.Forms.RadioButton
        Me.RBFast = New System.Windows.Forms.RadioButton
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelDelIndex)
        Me.GroupBox1.Controls.Add(Me.TextBoxDelIndex)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(353, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delete an image from a TIFF file"
        '
        'LabelDelIndex
        '
        Me.LabelDelIndex.AutoSize = True
        Me.LabelDelIndex.Location = New System.Drawing.Point(239, 42)
        Me.LabelDelIndex.Name = "LabelDelIndex"
        Me.LabelDelIndex.Size = New System.Drawing.Size(37, 13)
        Me.LabelDelIndex.TabIndex = 2
        Me.LabelDelIndex.Text = "(1..32)"
        '
        'TextBoxDelIndex
        '
        Me.TextBoxDelIndex.Location = New System.Drawing.Point(186, 39)
        Me.TextBoxDelIndex.Name = "TextBoxDelIndex"
        Me.TextBoxDelIndex.Size = New System.Drawing.Size(45, 20)
        Me.TextBoxDelIndex.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Position of the image to be deleted:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.RBSlow)
        Me.GroupBox2.Controls.Add(Me.RBFast)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 155)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(353, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Save Method"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(93, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(239, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "The 'Slow' method will move and rearange the images in the TIFF file."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(90, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(242, 36)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "If the 'Fast' method is selected, only the image indexes will be changed.  "
        '
        'RBSlow
        '
        Me.RBSlow.AutoSize = True
        Me.RBSlow.Location = New System.Drawing.Point(10, 65)
        Me.RBSlow.Name = "RBSlow"
        Me.RBSlow.Size = New System.Drawing.Size(48, 17)
        Me.RBSlow.TabIndex = 1
        Me.RBSlow.Text = "Slow"
        Me.RBSlow.UseVisualStyleBackColor = True
        '
        'RBFast
        '
        Me.RBFast.AutoSize = True
        Me.RBFast.Checked = True
        Me.RBFast.Location = New System.Drawing.Point(10, 20)
        Me.RBFast.Name = "RBFast"
        Me.RBFast.Size = New System.Drawing.Size(45, 17)
        Me.RBFast.TabIndex = 0
        Me.RBFast.TabStop = True
        Me.RBFast.Text = "Fast"
        Me.RBFast.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(393, 25)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 2
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(393, 73)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'FormDeleteImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 292)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FormDeleteImage"
        Me.ShowIcon = False
        Me.Text = "FormDeleteImage"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDelIndex As System.Windows.Forms.Label
    Friend WithEvents TextBoxDelIndex As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RBSlow As System.Windows.Forms.RadioButton
    Friend WithEvents RBFast As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
End Class
