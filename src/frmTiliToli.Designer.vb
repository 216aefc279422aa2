<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTiliToli
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.lblAllapot = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblAllapot
        '
        Me.lblAllapot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAllapot.AutoSize = True
        Me.lblAllapot.Location = New System.Drawing.Point(12, 440)
        Me.lblAllapot.Name = "lblAllapot"
        Me.lblAllapot.Size = New System.Drawing.Size(38, 13)
        Me.lblAllapot.TabIndex = 0
        Me.lblAllapot.Text = "Címke"
        '
        'frmTiliToli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(492, 462)
        Me.Controls.Add(Me.lblAllapot)
        Me.Name = "frmTiliToli"
        Me.Text = "Tili-toli"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAllapot As System.Windows.Forms.Label
End Class
