''' <summary>
''' Stand-in for the RAPTOR II HS adapter, which these machines lack. It serves one end of a
''' pseudo-terminal pair, registers the other end as \Device\VCP0 the way the adapter's driver
''' would, and answers Form1's wire protocol from a units file (stubs/units.txt). Each request
''' that it receives is written as one line of hex bytes to its output.
''' Arguments: its own end, the end that it registers, the units file.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Dim adapter(0 To 3) As Byte
        ' "192 301" (marker) or "193 33" (headset) gives model, minor, major.
        Dim units As New Dictionary(Of String, Byte())

        For Each line As String In IO.File.ReadAllLines(args(2))
            Dim fields As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If fields.Length = 0 OrElse fields(0).StartsWith("#") Then Continue For
            Dim version As String() = fields(fields.Length - 1).Split("."c)
            If fields(0) = "adapter" Then
                adapter = New Byte() {&HAA, CByte(fields(1)), CByte(version(1)), CByte(version(0))}
            Else
                Dim command As Integer = If(fields(0) = "marker", 192, 193)
                ' A "silent" unit keeps no reply and sends nothing back.
                units(command & " " & CInt(fields(1))) = If(fields(2) = "silent", New Byte() {},
                                                            New Byte() {CByte(fields(2)), CByte(version(1)), CByte(version(0))})
            End If
        Next

        ' Mono's FileStream shares one buffer between reads and writes, so each way has its own.
        Dim port As New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim answer As New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
        key.SetValue("\Device\VCP0", args(1))
        key.Flush()
        key.Close()

        Do
            Dim first As Integer = port.ReadByte()
            If first < 0 Then Exit Do
            Dim request As Byte() = {CByte(first)}
            Dim reply As Byte() = {}

            If first = &HAA Then
                reply = adapter
            ElseIf first = &HC0 Then
                ' Command (192 marker, 193 headset), then the unit number low byte first.
                request = {CByte(first), CByte(port.ReadByte()), CByte(port.ReadByte()), CByte(port.ReadByte())}
                Dim unit As Byte() = Nothing
                If units.TryGetValue(request(1) & " " & (request(2) + request(3) * 256), unit) Then
                    If unit.Length > 0 Then reply = {request(2), request(3), unit(0), unit(1), unit(2), &H80}
                Else
                    ' A number that the units file lacks: the echo and a status byte other than &H80.
                    reply = {request(2), request(3), 0, 0, 0, 0}
                End If
            End If

            Console.WriteLine(BitConverter.ToString(request).Replace("-", " "))
            answer.Write(reply, 0, reply.Length)
            answer.Flush()
        Loop
    End Sub

End Module
