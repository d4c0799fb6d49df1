' Finds an adapter among the virtual COM ports listed in the registry, then polls a range of
' numbered units through it and lists each unit's type and firmware version. CheckSerialPort
' probes each port, and its result goes into the shared Active_port, which the status buttons and
' Timer1 read; "." in Active_port means no adapter is known. Each status request sends a lead byte
' 192, then a command byte followed by the unit number in two bytes, and expects a six-byte reply
' in Weapon_data. Timer1 is started once an adapter is found and sends a single &HFD byte on every
' tick.
Imports System.IO.Ports

Public Class Form1

    'Tools
    Function CheckSerialPort() As String

        Dim oResults(0 To 255) As String
        Dim portNo As Byte
        Dim port_name, strKey As String
        Dim sp As New SerialPort
        Dim type_text As String = ""
        Dim oResultCount As Byte

        Dim Serial_data(0 To 13) As Byte
        Dim time_start As Double
        Dim Blok As Byte
        Dim elapsed As Double

        If sp.IsOpen Then
            sp.Close()
        End If

        oResultCount = 0
        ' Only values named \Device\VCP0 to \Device\VCP254 under SERIALCOMM are gathered, so other
        ' serial ports are never probed; each value found is a port name.
        For portNo = 0 To 254
            strKey = "VCP" & portNo
            port_name = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\HARDWARE\DEVICEMAP\SERIALCOMM", "\Device\" & strKey, Nothing)
            If Not port_name = Nothing Then
                oResults(oResultCount) = port_name
                oResultCount = oResultCount + 1
            End If
        Next

        If oResultCount = 0 Then
            strKey = "."
            CheckSerialPort = strKey
            Exit Function
        End If

        strKey = "."

        For portNo = 0 To oResultCount - 1
            sp.PortName = oResults(portNo)
            sp.BaudRate = 115200
            ' Each listed port is opened in turn at 115200 baud; a port that fails to open throws
            ' out of the function.
            sp.Open()

            Serial_data(0) = &HAA
            time_start = Timer
            elapsed = 0
            sp.Write(Serial_data, 0, 1)
            ' bytecounter is the shared module field, so it is reset before the wait so that a
            ' count left from the previous port cannot end the wait early.
            bytecounter = 0
            ' Waits up to 2 seconds of Timer time, which counts in seconds from midnight, for the
            ' four-byte reply. The time taken is counted modulo a day, so that it stays right when
            ' a wait passes midnight.
            While (elapsed < 2 And bytecounter < 4)
                elapsed = (Timer - time_start + 86400) Mod 86400
                bytecounter = sp.BytesToRead
            End While

            ' Only a count of exactly four is taken as an answer.
            If bytecounter = 4 Then
                ' Clearing the buffer first removes the &HAA request byte before the reply is read
                ' into it.
                For Blok = 0 To 4
                    Serial_data(Blok) = 0
                Next

                For Blok = 0 To bytecounter - 1
                    Serial_data(Blok) = sp.ReadByte
                Next

                strKey = oResults(portNo)
                ' Byte 1 is the adapter type and only 5 is recognised; for any other value,
                ' type_text keeps its earlier text and adapter_type and adapter_baud stay as they
                ' were.
                If Serial_data(1) = 5 Then
                    type_text = "Type: Raptor II HS"
                    adapter_type = 5
                    adapter_baud = 115200
                End If

                lblType.Text = type_text
                ' Byte 3 is the major part and byte 2 the minor part; bytes 2=7 and 3=1 give
                ' "Firmware:  1. 7", because Str puts a space before a positive number.
                lblFirmware.Text = "Firmware: " & Str(Serial_data(3)) & "." & Str(Serial_data(2))

            End If
            sp.Close()
        Next

        CheckSerialPort = strKey
    End Function

    ''' <summary>
    ''' Packs 0 to 99 into two-digit BCD by testing the weights 80, 40, 20 and 10 for the tens
    ''' nibble and 8, 4, 2 and 1 for the units nibble; a step adds its bit when Mod leaves less than
    ''' it was given. For 45: 45 Mod 40 = 5 adds 64, 5 Mod 4 = 1 adds 4, and the last 1 is added,
    ''' giving 69, which is &amp;H45.
    ''' </summary>
    Public Function DecimalToBCD(ByVal DecValue As Integer) As Byte
        Dim Maradek As Integer
        Dim Osztando As Integer
        Dim Eredmeny As Byte

        Osztando = DecValue
        Maradek = Osztando Mod 80
        If Maradek < Osztando Then Eredmeny += 128
        Osztando = Maradek
        Maradek = Osztando Mod 40
        If Maradek < Osztando Then Eredmeny += 64
        Osztando = Maradek
        Maradek = Osztando Mod 20
        If Maradek < Osztando Then Eredmeny += 32
        Osztando = Maradek
        Maradek = Osztando Mod 10
        If Maradek < Osztando Then Eredmeny += 16
        Osztando = Maradek
        Maradek = Osztando Mod 8
        If Maradek < Osztando Then Eredmeny += 8
        Osztando = Maradek
        Maradek = Osztando Mod 4
        If Maradek < Osztando Then Eredmeny += 4
        Osztando = Maradek
        Maradek = Osztando Mod 2
        If Maradek < Osztando Then Eredmeny += 2
        Eredmeny += Maradek
        DecimalToBCD = Eredmeny
    End Function

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        message_no = 1
        ' "." is the value that the status buttons and the adapter check treat as no adapter.
        Active_port = "."
    End Sub

    Private Sub btnCheck_adapter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck_adapter.Click
        Active_port = CheckSerialPort()
        ' The timer runs only while a port is known, because each tick opens Active_port.
        If Active_port = "." Then
            lblAdapter.Text = "No adapter!"
            Timer1.Stop()
        Else
            lblAdapter.Text = Active_port
            Timer1.Start()
        End If
    End Sub

    Private Sub btnWeapon_status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWeapon_status.Click
        Dim eddig As Double
        Dim elapsed As Double
        Dim Counter As UShort, Echo_no As UShort
        Dim Item_text As String
        Dim tempsor(0 To 2) As Byte
        Dim Raptor_no As Integer

        lbCheckedNo.Items.Clear()

        ' Units are polled one after another on the UI thread, each after a half-second pause, so
        ' the form does not respond until the whole range is done.
        For Raptor_no = Me.nudFrom.Value To Me.nudTo.Value


            eddig = Timer
            elapsed = 0
            Do Until elapsed >= 0.5
                elapsed = (Timer - eddig + 86400) Mod 86400
            Loop

            weapon_program(0) = 192
            ' The unit number is sent low byte first; 300 gives 300 Mod 256 = 44 and (300 - 44) /
            ' 256 = 1.
            weapon_program(1) = Raptor_no Mod 256
            weapon_program(2) = CType((Raptor_no - weapon_program(1)) / 256, Byte)
            tempsor(0) = Raptor_no Mod 16

            ' Numbers that are multiples of 16, such as 16 or 32, are skipped and get no list
            ' entry.
            If (tempsor(0) >= 1) Then

                For Counter = 3 To 28
                    weapon_program(Counter) = 0
                Next Counter

                ' tempsor is reused as the one-byte lead 192, which goes out before the three-byte
                ' request.
                tempsor(0) = 192
                'Port kiválasztása
                If Active_port = "." Then
                    MsgBox("Please check the adapter!", MsgBoxStyle.Critical, "RAPTOR II status checker")
                    Exit Sub
                End If


                ' The port is opened and closed again for every unit, at the baud rate set by
                ' CheckSerialPort.
                Using sp = My.Computer.Ports.OpenSerialPort(Active_port, adapter_baud)

                    eddig = Timer
                    elapsed = 0
                    sp.Write(tempsor, 0, 1)

                    eddig = Timer
                    elapsed = 0
                    sp.Write(weapon_program, 0, 3)

                    While (elapsed < 2 And sp.BytesToRead < 6)
                        elapsed = (Timer - eddig + 86400) Mod 86400
                    End While

                    ' Bytes that have not come within the 2 seconds read as zeros, so a unit that
                    ' does not answer is listed as FAILURE.
                    For Counter = 0 To 5
                        Weapon_data(Counter) = If(sp.BytesToRead > 0, sp.ReadByte, 0)
                    Next Counter

                    ' Bytes 0 and 1 echo the unit number low byte first, byte 2 is the type and
                    ' bytes 4 and 3 the version; byte 5 must be &H80 for the answer to count.
                    Echo_no = Weapon_data(0) + Weapon_data(1) * 256
                    If (Echo_no = Raptor_no And Weapon_data(5) = &H80) Then
                        Item_text = Str(Echo_no)

                        If Weapon_data(2) = 1 Then Item_text = Item_text & "   RAPTOR II/2S marker"
                        If Weapon_data(2) = 6 Then Item_text = Item_text & "   RAPTOR 2SE marker"
                        Item_text = Item_text & "   ver." & Str(Weapon_data(4)) & "." & Str(Weapon_data(3))

                        lbCheckedNo.Items.Add(Item_text)
                    Else
                        Item_text = Str(Raptor_no) & "  FAILURE!"
                        lbCheckedNo.Items.Add(Item_text)
                    End If


                End Using



            End If

        Next Raptor_no
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping the timer before the write and starting it after the port is closed makes the
        ' 500 ms interval count from the end of each write.
        Dim Temprow(0 To 9) As Byte


        Timer1.Stop()
        Timer1.Interval = 500

        Temprow(0) = &HFD

        Using sp = My.Computer.Ports.OpenSerialPort(Active_port, adapter_baud)

            sp.Write(Temprow, 0, 1)

        End Using

        Timer1.Start()

    End Sub

    Private Sub btnHead_status_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHead_status.Click
        Dim eddig As Double
        Dim elapsed As Double
        Dim Counter As UShort, Echo_no As UShort
        Dim Item_text As String
        Dim tempsor(0 To 2) As Byte
        Dim Raptor_no As Integer

        lbCheckedNo.Items.Clear()

        For Raptor_no = Me.nudFrom.Value To Me.nudTo.Value


            eddig = Timer
            elapsed = 0
            Do Until elapsed >= 0.5
                elapsed = (Timer - eddig + 86400) Mod 86400
            Loop

            ' Same exchange as the weapon check, but with command 193; the lead byte stays 192,
            ' and type codes 5 and 6 are named in the list.
            weapon_program(0) = 193
            weapon_program(1) = Raptor_no Mod 256
            weapon_program(2) = CType((Raptor_no - weapon_program(1)) / 256, Byte)
            tempsor(0) = Raptor_no Mod 16

            If (tempsor(0) >= 1) Then

                For Counter = 3 To 28
                    weapon_program(Counter) = 0
                Next Counter

                tempsor(0) = 192
                'Port kiválasztása
                If Active_port = "." Then
                    MsgBox("Please check the adapter!", MsgBoxStyle.Critical, "RAPTOR II status checker")
                    Exit Sub
                End If


                Using sp = My.Computer.Ports.OpenSerialPort(Active_port, adapter_baud)

                    eddig = Timer
                    elapsed = 0
                    sp.Write(tempsor, 0, 1)

                    eddig = Timer
                    elapsed = 0
                    sp.Write(weapon_program, 0, 3)

                    While (elapsed < 2 And sp.BytesToRead < 6)
                        elapsed = (Timer - eddig + 86400) Mod 86400
                    End While

                    For Counter = 0 To 5
                        Weapon_data(Counter) = If(sp.BytesToRead > 0, sp.ReadByte, 0)
                    Next Counter

                    ' As in the weapon check, reply bytes that are missing read as zero, so the
                    ' echo does not match and the unit is listed as FAILURE.
                    Echo_no = Weapon_data(0) + Weapon_data(1) * 256
                    If (Echo_no = Raptor_no And Weapon_data(5) = &H80) Then
                        Item_text = Str(Echo_no)

                        If Weapon_data(2) = 5 Then Item_text = Item_text & "   RAPTOR II/2S headset"
                        If Weapon_data(2) = 6 Then Item_text = Item_text & "   RAPTOR 2SE weapon"
                        Item_text = Item_text & "   ver." & Str(Weapon_data(4)) & "." & Str(Weapon_data(3))

                        lbCheckedNo.Items.Add(Item_text)
                    Else
                        Item_text = Str(Raptor_no) & "  FAILURE!"
                        lbCheckedNo.Items.Add(Item_text)
                    End If


                End Using



            End If

        Next Raptor_no
    End Sub

    Private Sub lbCheckedNo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCheckedNo.DoubleClick
        ' Shows the Status form modally whenever the list is double-clicked and disposes it when
        ' it closes; the selected entry is not passed to it.
        Using Status_form As New Status
            Status_form.ShowDialog()
        End Using
    End Sub
End Class
