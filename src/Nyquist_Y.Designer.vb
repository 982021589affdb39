<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Nyquist_Y
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ZGC_Nyquist_Y = New ZedGraph.ZedGraphControl()
        Me.SuspendLayout()
        '
        'ZGC_Nyquist_Y
        '
        Me.ZGC_Nyquist_Y.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ZGC_Nyquist_Y.Location = New System.Drawing.Point(26, 35)
        Me.ZGC_Nyquist_Y.Name = "ZGC_Nyquist_Y"
        Me.ZGC_Nyquist_Y.ScrollGrace = 0R
        Me.ZGC_Nyquist_Y.ScrollMaxX = 0R
        Me.ZGC_Nyquist_Y.ScrollMaxY = 0R
        Me.ZGC_Nyquist_Y.ScrollMaxY2 = 0R
        Me.ZGC_Nyquist_Y.ScrollMinX = 0R
        Me.ZGC_Nyquist_Y.ScrollMinY = 0R
        Me.ZGC_Nyquist_Y.ScrollMinY2 = 0R
        Me.ZGC_Nyquist_Y.Size = New System.Drawing.Size(352, 297)
        Me.ZGC_Nyquist_Y.TabIndex = 0
        '
        'Nyquist_Y
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 376)
        Me.Controls.Add(Me.ZGC_Nyquist_Y)
        Me.Name = "Nyquist_Y"
        Me.Text = "Nyquist (Admittance)"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ZGC_Nyquist_Y As ZedGraph.ZedGraphControl
End Class
