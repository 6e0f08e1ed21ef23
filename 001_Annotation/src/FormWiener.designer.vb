Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormWiener
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EDTFile As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EDTSpec As System.Windows.Forms.TextBox
    Friend WithEvents Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents EDTNoise As System.Windows.Forms.TextBox
#End Region 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EDTFile = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EDTSpec = New System.Windows.Forms.TextBox()
        Me.Combo = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EDTNoise = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(80, 224)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(264, 224)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Degradation Function Image :"
        '
        'EDTFile
        '
        Me.EDTFile.Enabled = False
        Me.EDTFile.Location = New System.Drawing.Point(8, 32)
        Me.EDTFile.Name = "EDTFile"
        Me.EDTFile.Size = New System.Drawing.Size(408, 20)
        Me.EDTFile.TabIndex = 3
        Me.EDTFile.Text = ""
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(176, 64)
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Browse"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Spectral Multiplier:"
        '
        'EDTSpec
        '
        Me.EDTSpec.Location = New System.Drawing.Point(112, 142)
        Me.EDTSpec.MaxLength = 4
        Me.EDTSpec.Name = "EDTSpec"
        Me.EDTSpec.Size = New System.Drawing.Size(40, 20)
        Me.EDTSpec.TabIndex = 6
        Me.EDTSpec.Text = ""
        '
        'Combo
        '
        Me.Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo.Location = New System.Drawing.Point(8, 184)
        Me.Combo.Name = "Combo"
        Me.Combo.Size = New System.Drawing.Size(408, 21)
        Me.Combo.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Noise/Signal Ratio:"
        '
        'EDTNoise
        '
        Me.EDTNoise.Location = New System.Drawing.Point(112, 110)
        Me.EDTNoise.MaxLength = 4
        Me.EDTNoise.Name = "EDTNoise"
        Me.EDTNoise.Size = New System.Drawing.Size(40, 20)
        Me.EDTNoise.TabIndex = 9
        Me.EDTNoise.Text = ""
        '
        'FormWiener
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(426, 263)
        Me.ControlBox = False
        Me.Controls.Add(Me.EDTNoise)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Combo)
        Me.Controls.Add(Me.EDTSpec)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.EDTFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormWiener"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FFT-Wiener Filter Dialog"
        Me.ResumeLayout(False)

    End Sub
End Class
