Partial Class FormInfo
	Inherits System.Windows.Forms.Form
	Private components As System.ComponentModel.IContainer
		Friend WithEvents groupBox3 As System.Windows.Forms.GroupBox
		Friend WithEvents label3 As System.Windows.Forms.Label
		Friend WithEvents bit As System.Windows.Forms.Label
		Friend WithEvents buttonClose As System.Windows.Forms.Button
		Friend WithEvents groupBox2 As System.Windows.Forms.GroupBox
		Friend WithEvents label2 As System.Windows.Forms.Label
		Friend WithEvents label1 As System.Windows.Forms.Label
		Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
		Friend WithEvents Lheight As System.Windows.Forms.Label
		Friend WithEvents Lwidth As System.Windows.Forms.Label
		Friend WithEvents fileName As System.Windows.Forms.TextBox
	''' <summary>
	''' Release resource 
	''' </summary>
	''' <param name="disposing"></param>
	Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub 'Dispose
	#Region "Windows Form Designer generated code"

	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormInfo))
        Me.groupBox3 = New System.Windows.Forms.GroupBox
        Me.label3 = New System.Windows.Forms.Label
        Me.bit = New System.Windows.Forms.Label
        Me.buttonClose = New System.Windows.Forms.Button
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.Lheight = New System.Windows.Forms.Label
        Me.Lwidth = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.fileName = New System.Windows.Forms.TextBox
        Me.groupBox3.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox3
        '
        Me.groupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.label3, Me.bit})
        Me.groupBox3.Location = New System.Drawing.Point(160, 72)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(128, 72)
        Me.groupBox3.TabIndex = 7
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Color"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(32, 32)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(24, 16)
        Me.label3.TabIndex = 4
        Me.label3.Text = "Bit:"
        '
        'bit
        '
        Me.bit.Location = New System.Drawing.Point(64, 32)
        Me.bit.Name = "bit"
        Me.bit.Size = New System.Drawing.Size(40, 16)
        Me.bit.TabIndex = 4
        Me.bit.Text = "label3"
        '
        'buttonClose
        '
        Me.buttonClose.Location = New System.Drawing.Point(208, 152)
        Me.buttonClose.Name = "buttonClose"
        Me.buttonClose.TabIndex = 6
        Me.buttonClose.Text = "&Close"
        '
        'groupBox2
        '
        Me.groupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Lheight, Me.Lwidth, Me.label2, Me.label1})
        Me.groupBox2.Location = New System.Drawing.Point(8, 72)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(136, 72)
        Me.groupBox2.TabIndex = 5
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Dimension"
        '
        'Lheight
        '
        Me.Lheight.Location = New System.Drawing.Point(64, 48)
        Me.Lheight.Name = "Lheight"
        Me.Lheight.Size = New System.Drawing.Size(56, 16)
        Me.Lheight.TabIndex = 3
        Me.Lheight.Text = "label3"
        '
        'Lwidth
        '
        Me.Lwidth.Location = New System.Drawing.Point(64, 24)
        Me.Lwidth.Name = "Lwidth"
        Me.Lwidth.Size = New System.Drawing.Size(56, 16)
        Me.Lwidth.TabIndex = 2
        Me.Lwidth.Text = "label3"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 48)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 16)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Height"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(40, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Width:"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.fileName})
        Me.groupBox1.Location = New System.Drawing.Point(8, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(280, 56)
        Me.groupBox1.TabIndex = 4
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "FileName"
        '
        'fileName
        '
        Me.fileName.Location = New System.Drawing.Point(8, 24)
        Me.fileName.Name = "fileName"
        Me.fileName.ReadOnly = True
        Me.fileName.Size = New System.Drawing.Size(264, 20)
        Me.fileName.TabIndex = 0
        Me.fileName.Text = "TextBox1"
        '
        'FormInfo
        '
        Me.AcceptButton = Me.buttonClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 183)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.groupBox3, Me.buttonClose, Me.groupBox2, Me.groupBox1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Information"
        Me.groupBox3.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class 'FormInfo
