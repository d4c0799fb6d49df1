''' <summary>
''' Holds program-wide state shared by the forms: the chosen port, where "." means none, the adapter
''' baud rate and type, a message counter, and byte buffers such as weapon_program for requests and
''' Weapon_data for replies.
''' </summary>
Module Module1


    Public Possible_ports_counter As Byte
    Public Possible_ports(0 To 255) As String
    Public Active_port As String
    Public adapter_baud As Integer
    Public test_go As Boolean
    Public weapon_type As Byte
    Public adapter_type As Byte
    Public byte_counter As Integer
    Public bytecounter As Integer
    Public message_type As Byte
    Public Outgoing(0 To 64) As Byte
    Public Weapon_data(0 To 624) As Byte
    Public Weapon(0 To 2) As Byte
    Public last(0 To 4) As Byte
    Public weapon_program(0 To 1030) As Byte
    Public message_no As Integer
    Public Weapon_memory(0 To 1030) As Byte
    Public Adapter_memory(0 To 1030) As Byte
    Public adapter_packet_no As Integer
End Module
