''' <summary>
''' Fills a status dialog from the Weapon_data bytes, which must be set before the form loads; OK
''' closes it with an OK result.
''' </summary>
Public Class Status

    Private Sub Status_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        ' Little-endian 16-bit ID: bytes 52 and 18 give 52 + 18*256 = 4660.
        Dim weapon_ID As Integer = Weapon_data(0) + Weapon_data(1) * 256
        lblWeaponID.Text = "WeaponID: " & Str(weapon_ID)
        ' Type codes other than 0, 1 and 5 leave the label's designer text.
        If Weapon_data(2) = 0 Then
            lblWeaponType.Text = "Weapon type: RAPTOR"
        End If

        If Weapon_data(2) = 1 Then
            lblWeaponType.Text = "Weapon type: RAPTOR II"
        End If


        If Weapon_data(2) = 5 Then
            lblWeaponType.Text = "Weapon type: RAPTOR II fejpánt"
        End If


        ' Byte 4 shows as major and byte 3 as minor.
        lblWeaponfirmware.Text = "Weapon firmware: " & Str(Weapon_data(4)) & "." & Str(Weapon_data(3))
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
