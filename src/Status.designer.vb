<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Status
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWeaponID = New System.Windows.Forms.Label()
        Me.lblWeaponType = New System.Windows.Forms.Label()
        Me.lblWeaponfirmware = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblWeaponID
        '
        Me.lblWeaponID.AutoSize = True
        Me.lblWeaponID.Location = New System.Drawing.Point(25, 32)
        Me.lblWeaponID.Name = "lblWeaponID"
        Me.lblWeaponID.Size = New System.Drawing.Size(65, 13)
        Me.lblWeaponID.TabIndex = 0
        Me.lblWeaponID.Text = "Weapon ID:"
        '
        'lblWeaponType
        '
        Me.lblWeaponType.AutoSize = True
        Me.lblWeaponType.Location = New System.Drawing.Point(25, 57)
        Me.lblWeaponType.Name = "lblWeaponType"
        Me.lblWeaponType.Size = New System.Drawing.Size(74, 13)
        Me.lblWeaponType.TabIndex = 1
        Me.lblWeaponType.Text = "Weapon type:"
        '
        'lblWeaponfirmware
        '
        Me.lblWeaponfirmware.AutoSize = True
        Me.lblWeaponfirmware.Location = New System.Drawing.Point(25, 85)
        Me.lblWeaponfirmware.Name = "lblWeaponfirmware"
        Me.lblWeaponfirmware.Size = New System.Drawing.Size(93, 13)
        Me.lblWeaponfirmware.TabIndex = 2
        Me.lblWeaponfirmware.Text = "Weapon firmware:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(93, 147)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 60)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 235)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblWeaponfirmware)
        Me.Controls.Add(Me.lblWeaponType)
        Me.Controls.Add(Me.lblWeaponID)
        Me.Name = "Status"
        Me.Text = "Status"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWeaponID As System.Windows.Forms.Label
    Friend WithEvents lblWeaponType As System.Windows.Forms.Label
    Friend WithEvents lblWeaponfirmware As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
