Partial Class FormPunchHole
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents textBox1 As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents rdCustom As System.Windows.Forms.RadioButton
    Friend WithEvents rdUSA1132 As System.Windows.Forms.RadioButton
    Friend WithEvents rdUSA932 As System.Windows.Forms.RadioButton
    Friend WithEvents rdUSA14 As System.Windows.Forms.RadioButton
    Friend WithEvents rdEU As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormPunchHole))
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.rdCustom = New System.Windows.Forms.RadioButton()
        Me.rdUSA1132 = New System.Windows.Forms.RadioButton()
        Me.rdUSA932 = New System.Windows.Forms.RadioButton()
        Me.rdUSA14 = New System.Windows.Forms.RadioButton()
        Me.rdEU = New System.Windows.Forms.RadioButton()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(186, 176)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.TabIndex = 5
        Me.buttonCancel.Text = "&Cancel"
        '
        'buttonOK
        '
        Me.buttonOK.Location = New System.Drawing.Point(34, 176)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.TabIndex = 4
        Me.buttonOK.Text = "&OK"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.label2, Me.textBox1, Me.label1, Me.rdCustom, Me.rdUSA1132, Me.rdUSA932, Me.rdUSA14, Me.rdEU})
        Me.groupBox1.Location = New System.Drawing.Point(10, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(272, 152)
        Me.groupBox1.TabIndex = 3
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Select Standard"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(232, 120)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(32, 16)
        Me.label2.TabIndex = 7
        Me.label2.Text = "mm."
        '
        'textBox1
        '
        Me.textBox1.Enabled = False
        Me.textBox1.Location = New System.Drawing.Point(192, 118)
        Me.textBox1.MaxLength = 2
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(32, 20)
        Me.textBox1.TabIndex = 6
        Me.textBox1.Text = "1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(96, 120)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(96, 16)
        Me.label1.TabIndex = 5
        Me.label1.Text = "Diameter of Hole:"
        '
        'rdCustom
        '
        Me.rdCustom.Location = New System.Drawing.Point(16, 120)
        Me.rdCustom.Name = "rdCustom"
        Me.rdCustom.Size = New System.Drawing.Size(64, 16)
        Me.rdCustom.TabIndex = 4
        Me.rdCustom.Text = "Custom"
        '
        'rdUSA1132
        '
        Me.rdUSA1132.Location = New System.Drawing.Point(16, 96)
        Me.rdUSA1132.Name = "rdUSA1132"
        Me.rdUSA1132.Size = New System.Drawing.Size(128, 16)
        Me.rdUSA1132.TabIndex = 3
        Me.rdUSA1132.Text = "American 11/32 Inch"
        '
        'rdUSA932
        '
        Me.rdUSA932.Location = New System.Drawing.Point(16, 72)
        Me.rdUSA932.Name = "rdUSA932"
        Me.rdUSA932.Size = New System.Drawing.Size(128, 16)
        Me.rdUSA932.TabIndex = 2
        Me.rdUSA932.Text = "American 9/32 Inch"
        '
        'rdUSA14
        '
        Me.rdUSA14.Location = New System.Drawing.Point(16, 48)
        Me.rdUSA14.Name = "rdUSA14"
        Me.rdUSA14.Size = New System.Drawing.Size(128, 16)
        Me.rdUSA14.TabIndex = 1
        Me.rdUSA14.Text = "American 1/4 Inch"
        '
        'rdEU
        '
        Me.rdEU.Checked = True
        Me.rdEU.Location = New System.Drawing.Point(16, 24)
        Me.rdEU.Name = "rdEU"
        Me.rdEU.Size = New System.Drawing.Size(104, 16)
        Me.rdEU.TabIndex = 0
        Me.rdEU.TabStop = True
        Me.rdEU.Text = "European 5 mm"
        '
        'FormPunchHole
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 207)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.buttonCancel, Me.buttonOK, Me.groupBox1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPunchHole"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Punch Hole Dialog..."
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
