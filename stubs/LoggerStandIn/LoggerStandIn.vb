''' <summary>
''' Stand-in for the pressure and temperature logger (the device is not rebuilt here). It plays the
''' logger's side of the memory download over a serial port, in practice one end of a pty pair, so
''' that GardeMex can be run and tested without the device. Every frame is computed from the
''' readings file: a 16-byte header block, then one data block per reading, padded with &amp;HFF.
'''
''' Usage: mono LoggerStandIn.exe PORT READINGS [--psi] [--fahrenheit] [--battery VOLTS]
'''        [--flash-overflow] [--bad-crc N] [--bad-block N] [--lost-ack N] [--silent-after N]
''' READINGS holds a line per reading, in bar and degrees C: "yyyy-MM-dd HH:mm:ss P1 P2 T1 T2", or
''' without T1 and T2 for a 12-byte block; "dead" marks a dead sensor pair (P1/T1 or P2/T2).
''' --bad-crc N spoils the CRC of frame N the first time it is sent, --bad-block N the complement of
''' its block number; --lost-ack N takes the first ACK of frame N as lost and sends the frame again;
''' --silent-after N answers nothing once frame N is sent (0: not even the request). Each byte
''' received is printed as "RX n".
''' </summary>
Module LoggerStandIn
    Dim port As SerialPort
    Dim memory As New List(Of Byte)
    Dim block_lengths As New List(Of Integer)
    Dim bad_crc_frame As Integer = -1
    Dim bad_block_frame As Integer = -1
    Dim lost_ack_frame As Integer = -1
    Dim silent_after As Integer = -1

    Sub Main(ByVal args() As String)
        Dim flags As Byte = 0
        Dim battery As Double = 18.5
        Dim i As Integer

        For i = 2 To args.Length - 1
            Select Case args(i)
                Case "--psi"
                    flags = flags Or &H4
                Case "--fahrenheit"
                    flags = flags Or &H2
                Case "--flash-overflow"
                    flags = flags Or &H20
                Case "--battery"
                    i += 1
                    battery = Double.Parse(args(i), CultureInfo.InvariantCulture)
                Case "--bad-crc"
                    i += 1
                    bad_crc_frame = Integer.Parse(args(i))
                Case "--bad-block"
                    i += 1
                    bad_block_frame = Integer.Parse(args(i))
                Case "--lost-ack"
                    i += 1
                    lost_ack_frame = Integer.Parse(args(i))
                Case "--silent-after"
                    i += 1
                    silent_after = Integer.Parse(args(i))
            End Select
        Next

        For Each line As String In File.ReadAllLines(args(1))
            If line.Trim() <> "" And Not line.StartsWith("#") Then
                add_reading(line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
            End If
        Next

        ' The header block: type 01 in the top bits, the flags, the flash address (the number of
        ' bytes the logger holds) and the battery in tenths of a volt.
        Dim header(15) As Byte
        Dim flash_address As Integer = memory.Count + 16
        header(0) = &H40
        header(1) = flags
        header(2) = (flash_address >> 24) And &HFF
        header(3) = (flash_address >> 16) And &HFF
        header(4) = (flash_address >> 8) And &HFF
        header(5) = flash_address And &HFF
        header(7) = CByte(Math.Round(battery * 10))
        memory.InsertRange(0, header)
        block_lengths.Insert(0, 16)

        port = New SerialPort(args(0), 115200, Parity.None, 8, StopBits.One)
        port.Open()
        Console.WriteLine("ready")

        Do
            Select Case read_byte()
                Case &H63 ' c asks for 1K frames
                    send_memory(1024)
                Case &H43 ' C asks for 128-byte frames
                    send_memory(128)
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Adds one data block: the type byte (&amp;HC for 16 bytes, &amp;H10 P1/T1 dead, &amp;H20 P2/T2
    ''' dead), the packed date, hours, minutes, P1, seconds, P2 and, in 16-byte blocks, T1 and T2.
    ''' </summary>
    Private Sub add_reading(ByVal fields() As String)
        Dim stamp As DateTime = DateTime.ParseExact(fields(0) & " " & fields(1), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Dim block(15) As Byte
        Dim block_length As Integer = If(fields.Length > 4, 16, 12)
        Dim packed_date As Integer = (stamp.Day << 11) Or (stamp.Month << 7) Or (stamp.Year Mod 100)

        If block_length = 16 Then block(0) = &HC
        If fields(2) = "dead" Or (block_length = 16 AndAlso fields(4) = "dead") Then block(0) = block(0) Or &H10
        If fields(3) = "dead" Or (block_length = 16 AndAlso fields(5) = "dead") Then block(0) = block(0) Or &H20
        block(1) = packed_date >> 8
        block(2) = packed_date And &HFF
        block(3) = stamp.Hour
        block(4) = stamp.Minute
        put_value(block, 5, 3, fields(2), 1000)
        block(8) = stamp.Second
        put_value(block, 9, 3, fields(3), 1000)
        If block_length = 16 Then
            put_value(block, 12, 2, fields(4), 100)
            put_value(block, 14, 2, fields(5), 100)
        End If

        memory.AddRange(block.Take(block_length))
        block_lengths.Add(block_length)
    End Sub

    ''' <summary>
    ''' Writes value × scale as a two's complement number of count bytes, high byte first.
    ''' </summary>
    Private Sub put_value(ByVal block() As Byte, ByVal index As Integer, ByVal count As Integer, ByVal value As String, ByVal scale As Integer)
        If value = "dead" Then Return
        Dim raw As Integer = CInt(Math.Round(Double.Parse(value, CultureInfo.InvariantCulture) * scale))
        For i As Integer = 0 To count - 1
            block(index + i) = (raw >> (8 * (count - 1 - i))) And &HFF
        Next
    End Sub

    Private Function read_byte() As Integer
        Dim value As Integer = port.ReadByte()
        Console.WriteLine("RX " & value)
        Return value
    End Function

    ''' <summary>
    ''' Sends the memory in frames of payload_size bytes. No block is split between frames: where
    ''' the next one does not fit, the rest of the frame is padded with &amp;HFF, which ends the
    ''' program's walk through that frame. Then EOT and ETB, each answered by ACK.
    ''' </summary>
    Private Sub send_memory(ByVal payload_size As Integer)
        Dim frames As New List(Of List(Of Byte))
        Dim position As Integer = 0
        Dim payload As New List(Of Byte)
        Dim reply As Integer

        For Each block_length As Integer In block_lengths
            If payload.Count + block_length > payload_size Then
                frames.Add(payload)
                payload = New List(Of Byte)
            End If
            payload.AddRange(memory.Skip(position).Take(block_length))
            position += block_length
        Next
        frames.Add(payload)

        For frame_number As Integer = 1 To frames.Count
            Do While frames(frame_number - 1).Count < payload_size
                frames(frame_number - 1).Add(&HFF)
            Loop
            Dim spoil_crc As Boolean = (frame_number = bad_crc_frame)
            Dim spoil_block As Boolean = (frame_number = bad_block_frame)
            Dim lose_ack As Boolean = (frame_number = lost_ack_frame)
            If frame_number > silent_after And silent_after >= 0 Then
                Do
                    read_byte()
                Loop
            End If
            Do
                send_frame(frame_number, frames(frame_number - 1), spoil_crc, spoil_block)
                spoil_crc = False
                spoil_block = False
                reply = read_byte()
                If reply = 24 Then Return ' CAN
                If reply = 6 And lose_ack Then
                    lose_ack = False
                    reply = 0
                End If
            Loop Until reply = 6
        Next

        For Each control_byte As Byte In New Byte() {4, &H17} ' EOT, then ETB
            port.Write(New Byte() {control_byte}, 0, 1)
            Do
                reply = read_byte()
                If reply = 24 Then Return
            Loop Until reply = 6
        Next
    End Sub

    Private Sub send_frame(ByVal frame_number As Integer, ByVal payload As List(Of Byte), ByVal spoil_crc As Boolean, ByVal spoil_block As Boolean)
        Dim frame As New List(Of Byte)
        Dim crc As Integer = 0

        frame.Add(If(payload.Count = 1024, 2, 1)) ' STX or SOH
        frame.Add(frame_number And &HFF)
        frame.Add((255 - (frame_number And &HFF)) Xor If(spoil_block, 1, 0))
        frame.AddRange(payload)

        ' CRC-16, polynomial &H1021, start 0, over the payload only.
        For Each data_byte As Byte In payload
            crc = crc Xor (CInt(data_byte) << 8)
            For bit As Integer = 1 To 8
                If (crc And &H8000) <> 0 Then
                    crc = ((crc << 1) Xor &H1021) And &HFFFF
                Else
                    crc = (crc << 1) And &HFFFF
                End If
            Next
        Next
        If spoil_crc Then crc = crc Xor 1
        frame.Add(crc >> 8)
        frame.Add(crc And &HFF)
        port.Write(frame.ToArray(), 0, frame.Count)
    End Sub
End Module
