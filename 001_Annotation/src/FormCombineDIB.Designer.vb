<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCombineDIB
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TextBoxSrc = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBoxDest = New System.Windows.Forms.TextBox()
        Me.TextBoxMask = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.TextBoxY = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBTransparent = New System.Windows.Forms.RadioButton()
        Me.RBOpaque = New System.Windows.Forms.RadioButton()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Bitmap (*.bmp) | *.bmp|All Fiels (*.*)|*.*"
        Me.OpenFileDialog1.Title = "Select Bitmap File"
        '
        'TextBoxSrc
        '
        Me.TextBoxSrc.Location = New System.Drawing.Point(27, 34)
        Me.TextBoxSrc.Name = "TextBoxSrc"
        Me.TextBoxSrc.Size = New System.Drawing.Size(339, 20)
        Me.TextBoxSrc.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(390, 34)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Browse..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBoxDest
        '
        Me.TextBoxDest.Location = New System.Drawing.Point(27, 76)
        Me.TextBoxDest.Name = "TextBoxDest"
        Me.TextBoxDest.Size = New System.Drawing.Size(339, 20)
        Me.TextBoxDest.TabIndex = 2
        '
        'TextBoxMask
        '
        Me.TextBoxMask.Location = New System.Drawing.Point(27, 121)
        Me.TextBoxMask.Name = "TextBoxMask"
        Me.TextBoxMask.Size = New System.Drawing.Size(339, 20)
        Me.TextBoxMask.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(390, 76)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Browse..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(390, 121)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Browse..."
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Source:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Destination:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Mask:"
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(111, 179)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(36, 20)
        Me.TextBoxX.TabIndex = 9
        Me.TextBoxX.Text = "0"
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(313, 179)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(45, 20)
        Me.TextBoxY.TabIndex = 10
        Me.TextBoxY.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(108, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "X Offset Of Pixels"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(313, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Y Offset Of Pixels"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBTransparent)
        Me.GroupBox1.Controls.Add(Me.RBOpaque)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 225)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(438, 63)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mode"
        '
        'RBTransparent
        '
        Me.RBTransparent.AutoSize = True
        Me.RBTransparent.Location = New System.Drawing.Point(286, 30)
        Me.RBTransparent.Name = "RBTransparent"
        Me.RBTransparent.Size = New System.Drawing.Size(82, 17)
        Me.RBTransparent.TabIndex = 1
        Me.RBTransparent.TabStop = True
        Me.RBTransparent.Text = "Transparent"
        Me.RBTransparent.UseVisualStyleBackColor = True
        '
        'RBOpaque
        '
        Me.RBOpaque.AutoSize = True
        Me.RBOpaque.Checked = True
        Me.RBOpaque.Location = New System.Drawing.Point(84, 30)
        Me.RBOpaque.Name = "RBOpaque"
        Me.RBOpaque.Size = New System.Drawing.Size(63, 17)
        Me.RBOpaque.TabIndex = 0
        Me.RBOpaque.TabStop = True
        Me.RBOpaque.Text = "Opaque"
        Me.RBOpaque.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(111, 310)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 14
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(320, 310)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 15
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'FormCombineDIB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 345)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBoxY)
        Me.Controls.Add(Me.TextBoxX)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBoxMask)
        Me.Controls.Add(Me.TextBoxDest)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBoxSrc)
        Me.Name = "FormCombineDIB"
        Me.Text = "Combine DIB"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TextBoxSrc As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxDest As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMask As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBTransparent As System.Windows.Forms.RadioButton
    Friend WithEvents RBOpaque As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
End Class
