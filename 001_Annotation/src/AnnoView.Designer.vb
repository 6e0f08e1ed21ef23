Partial Class AnnoView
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

    Friend WithEvents Tiff As AxBIDISPLib.AxBIDisp

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnnoView))
        Me.Tiff = New AxBIDISPLib.AxBIDisp()
        CType(Me.Tiff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tiff
        '
        Me.Tiff.Location = New System.Drawing.Point(48, 56)
        Me.Tiff.Name = "Tiff"
        Me.Tiff.OcxState = CType(resources.GetObject("Tiff.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Tiff.Size = New System.Drawing.Size(100, 50)
        Me.Tiff.TabIndex = 0
        '
        'AnnoView
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(712, 525)
        Me.Controls.Add(Me.Tiff)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "AnnoView"
        Me.ShowInTaskbar = False
        Me.Text = "AnnoView"
        CType(Me.Tiff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
