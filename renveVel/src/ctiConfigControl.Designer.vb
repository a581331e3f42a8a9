<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctiConfigControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctiConfigControl))
        Me.AxetLine1 = New AxetTT37.AxetLine()
        Me.cbLines = New System.Windows.Forms.ComboBox()
        CType(Me.AxetLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxetLine1
        '
        Me.AxetLine1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxetLine1.Location = New System.Drawing.Point(0, 0)
        Me.AxetLine1.Name = "AxetLine1"
        Me.AxetLine1.OcxState = CType(resources.GetObject("AxetLine1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxetLine1.Size = New System.Drawing.Size(24, 24)
        Me.AxetLine1.TabIndex = 0
        Me.AxetLine1.Visible = False
        '
        'cbLines
        '
        Me.cbLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbLines.FormattingEnabled = True
        Me.cbLines.Location = New System.Drawing.Point(0, 0)
        Me.cbLines.Name = "cbLines"
        Me.cbLines.Size = New System.Drawing.Size(150, 21)
        Me.cbLines.TabIndex = 1
        '
        'ctiConfigControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbLines)
        Me.Controls.Add(Me.AxetLine1)
        Me.Name = "ctiConfigControl"
        Me.Size = New System.Drawing.Size(150, 21)
        CType(Me.AxetLine1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AxetLine1 As AxetTT37.AxetLine
    Friend WithEvents cbLines As System.Windows.Forms.ComboBox

End Class
