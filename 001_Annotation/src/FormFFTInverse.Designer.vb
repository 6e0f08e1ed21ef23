Option Strict Off
Option Explicit On
Partial Public Class FormFFTInverse
    Inherits System.Windows.Forms.Form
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.EDTFile = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.EDTSpec = New System.Windows.Forms.TextBox
        Me.Combo = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(80, 192)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "&OK"
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(264, 192)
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
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Spectral Multiplier:"
        '
        'EDTSpec
        '
        Me.EDTSpec.Location = New System.Drawing.Point(104, 110)
        Me.EDTSpec.MaxLength = 4
        Me.EDTSpec.Name = "EDTSpec"
        Me.EDTSpec.Size = New System.Drawing.Size(40, 20)
        Me.EDTSpec.TabIndex = 6
        Me.EDTSpec.Text = ""
        '
        'Combo
        '
        Me.Combo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo.Location = New System.Drawing.Point(8, 152)
        Me.Combo.Name = "Combo"
        Me.Combo.Size = New System.Drawing.Size(408, 21)
        Me.Combo.TabIndex = 7
        '
        'FormFFTInverse
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(426, 223)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Combo, Me.EDTSpec, Me.Label2, Me.Button3, Me.EDTFile, Me.Label1, Me.Button2, Me.Button1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormFFTInverse"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FFT-Inverse Filter Dialog"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
