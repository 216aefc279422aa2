<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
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
        Me.lblSorDb = New System.Windows.Forms.Label
        Me.lblOszlopDb = New System.Windows.Forms.Label
        Me.nudSorDb = New System.Windows.Forms.NumericUpDown
        Me.nudOszlopDb = New System.Windows.Forms.NumericUpDown
        Me.lblKep = New System.Windows.Forms.Label
        Me.btnKezdes = New System.Windows.Forms.Button
        Me.ofdKepValasztas = New System.Windows.Forms.OpenFileDialog
        Me.btnTallozas = New System.Windows.Forms.Button
        Me.chkSzamozas = New System.Windows.Forms.CheckBox
        CType(Me.nudSorDb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOszlopDb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSorDb
        '
        Me.lblSorDb.AutoSize = True
        Me.lblSorDb.Location = New System.Drawing.Point(32, 57)
        Me.lblSorDb.Name = "lblSorDb"
        Me.lblSorDb.Size = New System.Drawing.Size(71, 13)
        Me.lblSorDb.TabIndex = 0
        Me.lblSorDb.Text = "Sorok száma:"
        '
        'lblOszlopDb
        '
        Me.lblOszlopDb.AutoSize = True
        Me.lblOszlopDb.Location = New System.Drawing.Point(32, 85)
        Me.lblOszlopDb.Name = "lblOszlopDb"
        Me.lblOszlopDb.Size = New System.Drawing.Size(87, 13)
        Me.lblOszlopDb.TabIndex = 1
        Me.lblOszlopDb.Text = "Oszlopok száma:"
        '
        'nudSorDb
        '
        Me.nudSorDb.Location = New System.Drawing.Point(132, 55)
        Me.nudSorDb.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudSorDb.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudSorDb.Name = "nudSorDb"
        Me.nudSorDb.Size = New System.Drawing.Size(40, 20)
        Me.nudSorDb.TabIndex = 2
        Me.nudSorDb.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'nudOszlopDb
        '
        Me.nudOszlopDb.Location = New System.Drawing.Point(132, 83)
        Me.nudOszlopDb.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudOszlopDb.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudOszlopDb.Name = "nudOszlopDb"
        Me.nudOszlopDb.Size = New System.Drawing.Size(40, 20)
        Me.nudOszlopDb.TabIndex = 3
        Me.nudOszlopDb.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'lblKep
        '
        Me.lblKep.Location = New System.Drawing.Point(32, 26)
        Me.lblKep.Name = "lblKep"
        Me.lblKep.Size = New System.Drawing.Size(195, 18)
        Me.lblKep.TabIndex = 4
        Me.lblKep.Text = "Kép: nincs kiválasztva"
        '
        'btnKezdes
        '
        Me.btnKezdes.Location = New System.Drawing.Point(233, 111)
        Me.btnKezdes.Name = "btnKezdes"
        Me.btnKezdes.Size = New System.Drawing.Size(75, 23)
        Me.btnKezdes.TabIndex = 5
        Me.btnKezdes.Text = "Kezdés"
        Me.btnKezdes.UseVisualStyleBackColor = True
        '
        'ofdKepValasztas
        '
        Me.ofdKepValasztas.FileName = "OpenFileDialog1"
        Me.ofdKepValasztas.Title = "Válasszon képet!"
        '
        'btnTallozas
        '
        Me.btnTallozas.Location = New System.Drawing.Point(233, 21)
        Me.btnTallozas.Name = "btnTallozas"
        Me.btnTallozas.Size = New System.Drawing.Size(75, 23)
        Me.btnTallozas.TabIndex = 6
        Me.btnTallozas.Text = "Tallózás..."
        Me.btnTallozas.UseVisualStyleBackColor = True
        '
        'chkSzamozas
        '
        Me.chkSzamozas.AutoSize = True
        Me.chkSzamozas.Checked = True
        Me.chkSzamozas.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSzamozas.Location = New System.Drawing.Point(35, 115)
        Me.chkSzamozas.Name = "chkSzamozas"
        Me.chkSzamozas.Size = New System.Drawing.Size(117, 17)
        Me.chkSzamozas.TabIndex = 7
        Me.chkSzamozas.Text = "Lapkák számozása"
        Me.chkSzamozas.UseVisualStyleBackColor = True
        '
        'frmMenu
        '
        Me.AcceptButton = Me.btnKezdes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 152)
        Me.Controls.Add(Me.chkSzamozas)
        Me.Controls.Add(Me.btnTallozas)
        Me.Controls.Add(Me.btnKezdes)
        Me.Controls.Add(Me.lblKep)
        Me.Controls.Add(Me.nudOszlopDb)
        Me.Controls.Add(Me.nudSorDb)
        Me.Controls.Add(Me.lblOszlopDb)
        Me.Controls.Add(Me.lblSorDb)
        Me.Name = "frmMenu"
        Me.Text = "Tili-toli - Menü"
        CType(Me.nudSorDb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOszlopDb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSorDb As System.Windows.Forms.Label
    Friend WithEvents lblOszlopDb As System.Windows.Forms.Label
    Friend WithEvents nudSorDb As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudOszlopDb As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblKep As System.Windows.Forms.Label
    Friend WithEvents btnKezdes As System.Windows.Forms.Button
    Friend WithEvents ofdKepValasztas As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnTallozas As System.Windows.Forms.Button
    Friend WithEvents chkSzamozas As System.Windows.Forms.CheckBox
End Class
