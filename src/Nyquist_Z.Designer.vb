<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Nyquist_Z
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
        Me.ZGC_Nyquist_Z = New ZedGraph.ZedGraphControl()
        Me.SuspendLayout()
        '
        'ZGC_Nyquist_Z
        '
        Me.ZGC_Nyquist_Z.Location = New System.Drawing.Point(21, 33)
        Me.ZGC_Nyquist_Z.Name = "ZGC_Nyquist_Z"
        Me.ZGC_Nyquist_Z.ScrollGrace = 0R
        Me.ZGC_Nyquist_Z.ScrollMaxX = 0R
        Me.ZGC_Nyquist_Z.ScrollMaxY = 0R
        Me.ZGC_Nyquist_Z.ScrollMaxY2 = 0R
        Me.ZGC_Nyquist_Z.ScrollMinX = 0R
        Me.ZGC_Nyquist_Z.ScrollMinY = 0R
        Me.ZGC_Nyquist_Z.ScrollMinY2 = 0R
        Me.ZGC_Nyquist_Z.Size = New System.Drawing.Size(401, 306)
        Me.ZGC_Nyquist_Z.TabIndex = 0
        '
        'Nyquist_Z
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 367)
        Me.Controls.Add(Me.ZGC_Nyquist_Z)
        Me.Name = "Nyquist_Z"
        Me.Text = "Nyquist (Impedance)"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ZGC_Nyquist_Z As ZedGraph.ZedGraphControl
End Class
