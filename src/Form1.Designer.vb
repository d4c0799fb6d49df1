<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Me.btnCheck_adapter = New System.Windows.Forms.Button
        Me.lblAdapter = New System.Windows.Forms.Label
        Me.btnWeapon_status = New System.Windows.Forms.Button
        Me.lblType = New System.Windows.Forms.Label
        Me.lblFirmware = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnHead_status = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.nudFrom = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.nudTo = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lbCheckedNo = New System.Windows.Forms.ListBox
        CType(Me.nudFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCheck_adapter
        '
        Me.btnCheck_adapter.Location = New System.Drawing.Point(28, 24)
        Me.btnCheck_adapter.Name = "btnCheck_adapter"
        Me.btnCheck_adapter.Size = New System.Drawing.Size(125, 50)
        Me.btnCheck_adapter.TabIndex = 50
        Me.btnCheck_adapter.Text = "Check RAPTOR II HS adapter"
        Me.btnCheck_adapter.UseVisualStyleBackColor = True
        '
        'lblAdapter
        '
        Me.lblAdapter.AutoSize = True
        Me.lblAdapter.Location = New System.Drawing.Point(43, 95)
        Me.lblAdapter.Name = "lblAdapter"
        Me.lblAdapter.Size = New System.Drawing.Size(60, 13)
        Me.lblAdapter.TabIndex = 51
        Me.lblAdapter.Text = "No adapter"
        '
        'btnWeapon_status
        '
        Me.btnWeapon_status.Location = New System.Drawing.Point(28, 184)
        Me.btnWeapon_status.Name = "btnWeapon_status"
        Me.btnWeapon_status.Size = New System.Drawing.Size(125, 50)
        Me.btnWeapon_status.TabIndex = 52
        Me.btnWeapon_status.Text = "Check status of RAPTOR II marker"
        Me.btnWeapon_status.UseVisualStyleBackColor = True
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(43, 123)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 53
        Me.lblType.Text = "Type"
        '
        'lblFirmware
        '
        Me.lblFirmware.AutoSize = True
        Me.lblFirmware.Location = New System.Drawing.Point(43, 146)
        Me.lblFirmware.Name = "lblFirmware"
        Me.lblFirmware.Size = New System.Drawing.Size(49, 13)
        Me.lblFirmware.TabIndex = 54
        Me.lblFirmware.Text = "Firmware"
        '
        'Timer1
        '
        '
        'btnHead_status
        '
        Me.btnHead_status.Location = New System.Drawing.Point(28, 325)
        Me.btnHead_status.Name = "btnHead_status"
        Me.btnHead_status.Size = New System.Drawing.Size(125, 50)
        Me.btnHead_status.TabIndex = 76
        Me.btnHead_status.Text = "Check status of RAPTOR II headset"
        Me.btnHead_status.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(29, 257)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 13)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "Equipment numbers:"
        '
        'nudFrom
        '
        Me.nudFrom.Location = New System.Drawing.Point(65, 282)
        Me.nudFrom.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudFrom.Name = "nudFrom"
        Me.nudFrom.Size = New System.Drawing.Size(66, 20)
        Me.nudFrom.TabIndex = 78
        Me.nudFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 284)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 79
        Me.Label3.Text = "From"
        '
        'nudTo
        '
        Me.nudTo.Location = New System.Drawing.Point(167, 282)
        Me.nudTo.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudTo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTo.Name = "nudTo"
        Me.nudTo.Size = New System.Drawing.Size(67, 20)
        Me.nudTo.TabIndex = 80
        Me.nudTo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(141, 284)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "To"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(334, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 13)
        Me.Label5.TabIndex = 82
        Me.Label5.Text = "Checked equipments"
        '
        'lbCheckedNo
        '
        Me.lbCheckedNo.FormattingEnabled = True
        Me.lbCheckedNo.Location = New System.Drawing.Point(337, 46)
        Me.lbCheckedNo.Name = "lbCheckedNo"
        Me.lbCheckedNo.Size = New System.Drawing.Size(286, 329)
        Me.lbCheckedNo.TabIndex = 83
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 421)
        Me.Controls.Add(Me.lbCheckedNo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.nudTo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nudFrom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnHead_status)
        Me.Controls.Add(Me.lblFirmware)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.btnWeapon_status)
        Me.Controls.Add(Me.lblAdapter)
        Me.Controls.Add(Me.btnCheck_adapter)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Raptor II tester"
        CType(Me.nudFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCheck_adapter As System.Windows.Forms.Button
    Friend WithEvents lblAdapter As System.Windows.Forms.Label
    Friend WithEvents btnWeapon_status As System.Windows.Forms.Button
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblFirmware As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnHead_status As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nudFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbCheckedNo As System.Windows.Forms.ListBox

End Class
