Imports System.IO
Imports System.IO.Ports
Imports System.Threading


''' <summary>
''' The main form connects to the logger and requests an XMODEM download. It decodes each frame into
''' CSV rows and live readings, and uses tmrMsec to drive timeouts and cancel.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form
    Public Delegate Sub myDelegate()
    Dim fileopen As Boolean
    Dim cancel As Boolean
    Dim started As Boolean
    Dim sent_C As Boolean
    Dim sent_ack As Boolean
    Dim sent_nak As Boolean
    Dim sent_CAN As Boolean
    Dim timeout As Boolean
    Dim filewriter As StreamWriter
    Dim filename As String
    Dim full_filename As String
    Dim results As DialogResult
    Dim rxbuffer(4096) As Byte
    Dim rxcount As Integer
    Dim xmodem_size As Integer
    Dim nak_count As Integer
    Dim ack_count As Integer
    Dim packet_number As UInt32
    Dim bytes_received As UInt32
    Dim current_flash_address As UInt32
    Dim elapsed_time As Double
    Dim punits As Boolean
    Dim tunits As Boolean
    Dim memov As Boolean
    Dim eflashov As Boolean
    Dim eflashbits1 As Byte
    Dim eflashbits2 As Byte
    Dim retries As Byte
    Dim last_block As Byte
    Dim pollThread As Thread

    Private WithEvents Serialport As System.IO.Ports.SerialPort

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the writer flushes rows still buffered.
        If fileopen = True Then
            filewriter.Close()
        End If

        If (SerialPort1.IsOpen = True) Then
            Try
                ' Close runs on a separate thread so the UI thread is not held by Close while a
                ' DataReceived handler waits in Invoke for the UI thread.
                Dim myThread As New Threading.Thread(AddressOf closeserialport)
                myThread.Start()
                cbbCOMPorts.Enabled = True
                btnConnect.Text = "Connect"
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        btnConnect.Enabled = False
        fileopen = False
        btnStartCapture.Enabled = False
        cancel = False
        sent_C = False
        sent_ack = False
        sent_nak = False
        timeout = False
        started = False
        sent_CAN = False
        nak_count = 0
        ack_count = 0

        cbbDateFormat.Enabled = True
        cbbDateFormat.Items.Add("MM/DD/YY")
        cbbDateFormat.Items.Add("DD/MM/YY")
        cbbDateFormat.Items.Add("YY/MM/DD")
        cbbDateFormat.SelectedIndex = 0

        lblBytes.Text = ""
        lblComplete.Text = ""
        lblElapsedTime.Text = ""
        lblPacketNo.Text = ""

        bytes_received = 0
        packet_number = 0
        rxcount = 0

        lblP1.Text = "-----.--"
        lblP2.Text = "-----.--"
        lblT1.Text = "---.--"
        lblT2.Text = "---.--"



    End Sub

    Private Sub cbbCOMPorts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbCOMPorts.Click

        cbbCOMPorts.Items.Clear()
        Try
            For portcount = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                cbbCOMPorts.Items.Add(My.Computer.Ports.SerialPortNames(portcount))
            Next
            ' With no ports, SelectedIndex = 0 throws and the catch reports it. Connect is then
            ' not enabled by this call.
            cbbCOMPorts.SelectedIndex = 0
            btnConnect.Enabled = True
        Catch ex As Exception
            MsgBox("No COM ports available")

        End Try

    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click

        bytes_received = 0
        elapsed_time = 0
        packet_number = 0
        rxcount = 0

        lblPacketNo.Text = ""
        lblElapsedTime.Text = ""
        lblBytes.Text = ""
        lblTime.Text = ""
        lblDate.Text = ""
        lblCurrentFlash.Text = ""
        lblComplete.Text = ""
        pgbBytesReceived.Value = 0
        lblCurrentFlash.Text = ""
        tmrMsec.Stop()

        If (btnConnect.Text = "Connect") Then
            ' change to disconnect

            If (SerialPort1.IsOpen = True) Then
                Try
                    Dim myThread As New Threading.Thread(AddressOf closeserialport)
                    myThread.Start()
                    cbbCOMPorts.Enabled = True
                    btnConnect.Text = "Connect"
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

            Try

                ' These settings (115200 baud, 8 data bits, no parity, 1 stop bit) must match the
                ' logger.
                With SerialPort1
                    .PortName = cbbCOMPorts.Text
                    .BaudRate = 115200
                    .Parity = IO.Ports.Parity.None
                    .DataBits = 8
                    .StopBits = 1
                    .NewLine = vbCrLf
                End With
                SerialPort1.Open()

                ' Mono's SerialPort never raises DataReceived, so there a thread calls the handler
                ' while bytes are waiting. One thread serves every connection.
                If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso (pollThread Is Nothing OrElse Not pollThread.IsAlive) Then
                    pollThread = New Thread(AddressOf pollserialport)
                    pollThread.IsBackground = True
                    pollThread.Start()
                End If

                cbbCOMPorts.Enabled = False
                btnConnect.Text = "Disconnect"
                btnStartCapture.Enabled = True

                rxcount = 0

            Catch ex As Exception
                MsgBox("Problem connecting to COM port" & ex.Message)
            End Try

        Else
            ' The capture stops first so the file is closed before the port.
            stopCapture()

            Try
                Dim myThread As New Threading.Thread(AddressOf closeserialport)
                myThread.Start()
                cbbCOMPorts.Enabled = True
                btnConnect.Text = "Connect"
                btnStartCapture.Enabled = False
                lblTimeout.Visible = False
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If

    End Sub


    Private Sub closeserialport()
        SerialPort1.Close()
    End Sub

    Private Sub pollserialport()
        Try
            While SerialPort1.IsOpen
                If SerialPort1.BytesToRead > 0 Then
                    DataReceived(SerialPort1, Nothing)
                Else
                    Thread.Sleep(1)
                End If
            End While
        Catch ex As Exception
            ' The port was closed between IsOpen and BytesToRead.
        End Try
    End Sub

    Private Sub DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived

        Try
            ' Until a capture starts, incoming bytes are thrown away so they cannot be taken for
            ' the start of a frame.
            If started = False Then

                rxcount = 0
                SerialPort1.DiscardInBuffer()
            Else
                ' Appends whatever has arrived at rxcount. A frame may arrive over several events,
                ' and process_rxbuffer decides when it is whole.
                rxcount += SerialPort1.Read(rxbuffer, rxcount, 1500)
                ' DataReceived runs on a worker thread, so process_rxbuffer is invoked onto the UI
                ' thread because it touches labels, timers and the file writer.
                lblP1.Invoke(New myDelegate(AddressOf process_rxbuffer))
            End If

        Catch ex As Exception
            MsgBox("Data receive event error. " & ex.Message)
        End Try

    End Sub


    Private Sub tmrSeconds_Tick(sender As Object, e As EventArgs) Handles tmrSeconds.Tick
        elapsed_time += 1
        ' Seconds are added to midnight and shown as HH:mm:ss, so 3725 gives 01:02:05. The display
        ' wraps after 24 hours.
        lblElapsedTime.Text = Format(DateAdd("s", elapsed_time, "00:00:00"), "HH:mm:ss")

    End Sub

    ''' <summary>
    ''' Computes the CRC-16 with polynomial &amp;H1021 and a zero start value over the payload only,
    ''' bytes 3 to xmodem_size - 3. That skips the three header bytes and the two CRC bytes, so a
    ''' 1029-byte frame covers bytes 3 to 1026, which is 1024 bytes.
    ''' </summary>
    Public Function Calc_Checksum() As UInt16
        Dim temp As UInt16
        Dim last_index As UInt16
        Dim Crc As UInt16
        Dim j As UInt16

        Crc = 0
        last_index = xmodem_size - 3

        ' UInt16 shifts drop any bit pushed past bit 15, which keeps Crc within 16 bits without a
        ' mask.
        For j = 3 To last_index
            temp = rxbuffer(j)
            temp = temp << 8
            Crc = Crc Xor temp
            For temp = 1 To 8
                If (Crc And &H8000) Then
                    Crc = Crc << 1
                    Crc = Crc Xor &H1021
                Else
                    Crc = Crc << 1
                End If
            Next temp
        Next j
        Return Crc

    End Function


    Sub process_rxbuffer()
        Try
            ' A count past the frame size no longer lines up with a frame, so the buffer restarts
            ' from zero.
            If rxcount > xmodem_size Then
                rxcount = 0
            End If

            If rxcount = xmodem_size Then
                Dim checksum As UInt16
                Dim checksum_true As UInt16

                tmrMsec.Stop()

                ' The first complete frame after a request restarts the packet count and the
                ' elapsed-time clock.
                If sent_C = True Then
                    sent_C = False
                    packet_number = 0 ' reset the packet numer when first packet of data  received
                    elapsed_time = 0
                    tmrSeconds.Start()
                End If

                checksum = rxbuffer(xmodem_size - 2)
                checksum = checksum << 8
                checksum += rxbuffer(xmodem_size - 1)

                checksum_true = Calc_Checksum()

                ' Byte 1 is the block number and byte 2 must be its bitwise complement. Both that
                ' check and the CRC must pass before the payload is decoded and written to the
                ' file.
                If rxbuffer(1) = Not (rxbuffer(2)) And (checksum = checksum_true) Then

                    ' A block number equal to the last good one is the logger resending a block
                    ' whose ACK it missed. It is acknowledged again but not counted or written
                    ' twice.
                    If packet_number = 0 Or rxbuffer(1) <> last_block Then
                        last_block = rxbuffer(1)
                        packet_number += 1
                        ' The 5 subtracted covers the 3 header and 2 CRC bytes, so only payload
                        ' bytes are counted.
                        bytes_received += rxcount - 5
                        lblBytes.Text = bytes_received
                        lblPacketNo.Text = packet_number
                        lblPkt.Text = packet_number
                        process_packet()
                    End If

                    Dim progress_bytes As Single = bytes_received
                    ' Progress is kept in tenths of a percent to match the bar's Maximum of 1000.
                    ' 524288 bytes received against a flash address of 1048576 gives 500.
                    progress_bytes = progress_bytes / current_flash_address
                    progress_bytes = progress_bytes * 1000

                    ' the check below and the capped 1000 helps when the flash overflow latch is set
                    If progress_bytes > 1000 Then
                        progress_bytes = 1000
                    End If
                    pgbBytesReceived.Value = progress_bytes
                    rxcount = 0
                    ' Each good or bad frame rearms the one-second reply timeout with 16 retries.
                    tmrMsec.Interval = 1000

                    ' While cancelling, no ACK or NAK is sent; the timer tick sends CAN instead.
                    If cancel = False Then
                        System.Threading.Thread.Sleep(2)
                        sent_ack = True
                        sent_nak = False
                        retries = 16
                        ack_count += 1
                        lblACK.Text = ack_count
                        SerialPort1.Write(Chr(6))
                    End If
                    tmrMsec.Start()
                Else ' packet failed checksum
                    rxcount = 0
                    tmrMsec.Interval = 1000

                    If cancel = False Then
                        System.Threading.Thread.Sleep(2)
                        sent_nak = True
                        sent_ack = False
                        retries = 16
                        nak_count += 1
                        lblNakCount.Text = nak_count
                        SerialPort1.Write(Chr(21))
                    End If
                    tmrMsec.Start()
                End If


            ElseIf rxcount = 1 Then
                ' Only a lone byte is examined as a control byte here. EOT gets an ACK and rearms
                ' the one-second timeout, while ETB ends the whole transfer.
                If rxbuffer(0) = &H4 Then ' final packet in sequence detected
                    tmrMsec.Stop()
                    retries = 16
                    tmrMsec.Interval = 1000
                    tmrMsec.Start()
                    rxcount = 0
                    SerialPort1.DiscardInBuffer()
                    sent_ack = True
                    SerialPort1.Write(Chr(&H6))

                ElseIf rxbuffer(0) = &H17 Then ' data transfer done detected 
                    tmrMsec.Stop()
                    SerialPort1.Write(Chr(&H6))
                    tmrSeconds.Stop()
                    started = False
                    pgbBytesReceived.Value = 0
                    lblComplete.Text = "COMPLETE"
                    If fileopen = True Then
                        filewriter.Close()
                        fileopen = False
                    End If
                    btnStartCapture.Text = "Start Data Capture"

                End If
            End If
        Catch ex As Exception
            MsgBox("Data receive delegate error. " & ex.Message)
        End Try


    End Sub

    Private Sub process_packet()

        Dim packet_index As UInt16
        ' block_index is local and starts at 0 on every call, so the first data block in a frame
        ' does not update the labels. It then counts 4, 3, 2, 1, 0 and wraps, so labels update on
        ' the second data block and on every fifth one after it.
        Dim block_index As UInt16
        Dim block_type As Byte
        Dim block_length As Byte
        Dim temp24bit As UInt32
        Dim p1 As Single
        Dim p2 As Single
        Dim t1 As Single
        Dim t2 As Single

        packet_index = 3

        ' Blocks start after the 3-byte header and stop before the 2 CRC bytes. The top two bits
        ' of the type byte pick the kind: 00 is data, 01 is a header, and anything else ends the
        ' walk for this frame.
        While packet_index < (xmodem_size - 2)

            block_type = rxbuffer(packet_index)

            If (block_type And &HC0) = 0 Then
                '-----------------------------------------------------------------------------------------
                ' Blocks for 6000NE
                '-----------------------------------------------------------------------------------------
                Dim day As Byte
                Dim month As Byte
                Dim year As Byte
                Dim minutes As Byte
                Dim hours As Byte
                Dim seconds As Byte
                Dim temp16bit As UInt16
                Dim csv_row As String
                Dim field_text As String

                ' Determine the length of this data block
                If (block_type And &HC) = 0 Then
                    ' 12 bytes long
                    block_length = 12
                Else
                    ' 16 bytes long
                    block_length = 16
                End If

                ' bytes 2,3 = date
                temp16bit = rxbuffer(packet_index + 1)
                ' The packed date holds the year in bits 0-6, the month in bits 7-10 and the day
                ' in bits 11-15.
                temp16bit = (temp16bit << 8) + rxbuffer(packet_index + 2)
                year = temp16bit And &H7F
                month = (temp16bit >> 7) And &HF
                day = (temp16bit >> 11)

                ' Format the date according to the selected date format
                csv_row = ""
                Select Case cbbDateFormat.SelectedIndex
                    Case 0 ' month/day/year
                        csv_row = Format(month, "00") & "/" & Format(day, "00") & "/" & Format(year, "00")
                    Case 1 ' day/month/year
                        csv_row = Format(day, "00") & "/" & Format(month, "00") & "/" & Format(year, "00")
                    Case 2 ' year/month/day
                        csv_row = Format(year, "00") & "/" & Format(month, "00") & "/" & Format(day, "00")
                End Select
                'print the date only if it is the last data block in the packet.  This prevents too frequent update of date field.
                If block_index = 4 Then
                    lblDate.Text = csv_row
                End If

                'bytes 4,5,9 = time
                hours = rxbuffer(packet_index + 3)
                minutes = rxbuffer(packet_index + 4)
                seconds = rxbuffer(packet_index + 8)
                field_text = Format(hours, "00") & ":" & Format(minutes, "00") & ":" & Format(seconds, "00")
                csv_row = csv_row & "," & field_text & ","
                'print the time only if it is the last data block in the packet.  This prevents too frequent update of time field
                If block_index = 4 Then
                    lblTime.Text = field_text
                End If

                ' bytes 6,7,8 = p1
                If (block_type And &H10) = 0 Then
                    ' When the top bit is set, &HFF00 shifted left twice fills the top byte,
                    ' giving a 32-bit two's complement value, and Not + 1 yields its magnitude.
                    ' Bytes FF FF 9C give 100, so P1 is -0.100 bar.
                    If rxbuffer(packet_index + 5) And &H80 Then
                        temp24bit = &HFF00
                    Else
                        temp24bit = &H0
                    End If
                    temp24bit += rxbuffer(packet_index + 5)
                    temp24bit = temp24bit << 8
                    temp24bit = temp24bit + rxbuffer(packet_index + 6)
                    temp24bit = temp24bit << 8
                    temp24bit = temp24bit + rxbuffer(packet_index + 7)
                    If rxbuffer(packet_index + 5) And &H80 Then
                        temp24bit = Not (temp24bit)
                        temp24bit = temp24bit + 1
                        p1 = temp24bit
                        p1 = -p1
                    Else
                        p1 = temp24bit
                    End If
                    ' Raw pressure is in thousandths of a bar, and psi = bar × 14.503774. A raw
                    ' 2000 gives 2.00 bar or 29.01 psi.
                    p1 = p1 / 1000
                    ' apply selected units (bar or psi)
                    If punits = True Then
                        p1 = p1 * 14.503774
                    End If
                    field_text = Format(p1, "0.00")

                Else
                    ' p1 sample is dead so set the value to value to dash
                    field_text = "----.--"

                End If
                csv_row = csv_row & field_text & ","
                'print the pressure only if it is the last data block in the packet.  This prevents too frequent update of pressure fields
                If block_index = 4 Then
                    ' change the label according to the selected pressure unit
                    If punits = True Then
                        lblLabelP1.Text = "P1(psi)"
                    Else
                        lblLabelP1.Text = "P1(bar)"
                    End If
                    lblP1.Text = field_text
                End If

                ' bytes 10,11,12 = p2
                If (block_type And &H20) = 0 Then
                    If rxbuffer(packet_index + 9) And &H80 Then
                        temp24bit = &HFF00
                    Else
                        temp24bit = &H0
                    End If
                    temp24bit += rxbuffer(packet_index + 9)
                    temp24bit = temp24bit << 8
                    temp24bit = temp24bit + rxbuffer(packet_index + 10)
                    temp24bit = temp24bit << 8
                    temp24bit = temp24bit + rxbuffer(packet_index + 11)
                    If rxbuffer(packet_index + 9) And &H80 Then
                        temp24bit = Not (temp24bit)
                        temp24bit = temp24bit + 1
                        p2 = temp24bit
                        p2 = -p2
                    Else
                        p2 = temp24bit
                    End If
                    p2 = p2 / 1000
                    ' apply selected units (bar or psi)
                    If punits = True Then
                        p2 = p2 * 14.503774
                    End If
                    field_text = Format(p2, "0.00")

                Else
                    ' p2 is dead so set the format to dash
                    field_text = "----.--"
                End If
                csv_row = csv_row & field_text & ","
                'print the pressure only if it is the last data block in the packet.  This prevents too frequent update of pressure fields.
                If block_index = 4 Then
                    ' change the label according to the selected pressure unit
                    If punits = True Then
                        lblLabelP2.Text = "P2(psi)"
                    Else
                        lblLabelP2.Text = "P2(bar)"
                    End If
                    lblP2.Text = field_text
                End If


                'bytes 13,14,15,16= t1 and t2
                If block_length = 16 Then
                    ' t1
                    If (block_type And &H10) = 0 Then
                        ' Temperature is a signed 16-bit value in hundredths of a degree Celsius.
                        ' &H09C4 = 2500 gives 25.00 C or 77.00 F, and &HFF9C gives -1.00 C.
                        temp16bit = rxbuffer(packet_index + 12)
                        temp16bit = temp16bit << 8
                        temp16bit = temp16bit + rxbuffer(packet_index + 13)
                        If rxbuffer(packet_index + 12) And &H80 Then
                            temp16bit = Not (temp16bit)
                            temp16bit = temp16bit + 1
                            t1 = temp16bit
                            t1 = -t1
                        Else
                            t1 = temp16bit
                        End If
                        t1 = t1 / 100
                        ' apply selected units (C or F)
                        If tunits = True Then
                            t1 = t1 * 1.8
                            t1 += 32
                        End If
                        field_text = Format(t1, "0.00")

                    Else
                        ' t1 is dead so set the format to dash
                        field_text = "--.--"

                    End If
                    csv_row = csv_row & field_text & ","
                    'print the temperature only if it is the last data block in the packet.  This prevents too frequent update of temperature fields.
                    If block_index = 4 Then
                        ' change the label according to the selected temperature unit
                        If tunits = True Then
                            lblLabelT1.Text = "T1(F)"
                        Else
                            lblLabelT1.Text = "T1(C)"
                        End If
                        lblT1.Text = field_text
                    End If

                    ' t2
                    If (block_type And &H20) = 0 Then
                        temp16bit = rxbuffer(packet_index + 14)
                        temp16bit = temp16bit << 8
                        temp16bit = temp16bit + rxbuffer(packet_index + 15)
                        If rxbuffer(packet_index + 14) And &H80 Then
                            temp16bit = Not (temp16bit)
                            temp16bit = temp16bit + 1
                            t2 = temp16bit
                            t2 = -t2
                        Else
                            t2 = temp16bit
                        End If
                        t2 = t2 / 100
                        ' apply selected units (C or F)
                        If tunits = True Then
                            t2 = t2 * 1.8
                            t2 += 32
                        End If

                        field_text = Format(t2, "0.00")

                    Else
                        ' t2 is dead so set the format to dash
                        field_text = "--.--"

                    End If
                    csv_row = csv_row & field_text
                    'print the temperature only if it is the last data block in the packet.  This prevents too frequent update of temperature fields
                    If block_index = 4 Then
                        ' change the label according to the selected temperature unit
                        If tunits = True Then
                            lblLabelT2.Text = "T2(F)"
                        Else
                            lblLabelT2.Text = "T2(C)"
                        End If
                        lblT2.Text = field_text
                    End If

                Else
                    ' 12-byte blocks carry no temperatures, so their CSV row ends after the P2
                    ' field and its comma.
                    If block_index = 4 Then
                        lblT1.Text = "---.--"
                        lblT2.Text = "---.--"
                    End If

                End If

                ' if the file is open, write the data to the file
                csv_row = csv_row & vbCrLf
                ' Rows are written only while a capture file is open. Decoding and display still
                ' happen otherwise.
                If fileopen = True Then
                    filewriter.Write(csv_row)
                End If


                ' Advancing by block_length keeps the walk aligned. A wrong length bit would
                ' misread every later block in the frame.
                packet_index = packet_index + block_length

                If block_index = 0 Then
                    block_index = 4
                Else
                    block_index = block_index - 1
                End If

            ElseIf (block_type And &HC0) = &H40 Then
                '----------------------------------------------------------------------------------------------------------
                ' Header block to determine current flash address, flash overflow, tunits, punits
                '----------------------------------------------------------------------------------------------------------
                decode_header(packet_index)

                ' Header blocks always take 16 bytes.
                packet_index = packet_index + 16
            Else
                ' An invalid block was detected so jump to the end of the Xmodem frame
                packet_index = xmodem_size
            End If

        End While

    End Sub

    ''' <summary>
    ''' Decodes a 16-byte header block starting at i. The unit flags it sets apply to data blocks
    ''' decoded after it, including later blocks in the same frame.
    ''' </summary>
    Private Sub decode_header(ByVal i As UInt16)
        Dim flashbattery As Single
        'bytes 0,1 = flash bits and status flags

        eflashbits1 = rxbuffer(i) And &HF
        eflashbits2 = rxbuffer(i + 1)

        ' Byte 1 holds the flags: bit 0 is memory overflow, bit 1 Fahrenheit, bit 2 psi and bit 5
        ' flash overflow.
        memov = (eflashbits2 And &H1) <> 0
        tunits = (eflashbits2 And &H2) <> 0
        punits = (eflashbits2 And &H4) <> 0
        eflashov = (eflashbits2 And &H20) <> 0

        ' bytes 2,3,4,5 = flash address
        current_flash_address = rxbuffer(i + 2)
        current_flash_address = current_flash_address << 8
        current_flash_address += rxbuffer(i + 3)
        current_flash_address = current_flash_address << 8
        current_flash_address += rxbuffer(i + 4)
        current_flash_address = current_flash_address << 8
        current_flash_address += rxbuffer(i + 5)

        If eflashov = True Then
            lblCurrentFlash.Text = "33Mb" 'Flash is full whichever flash size is indeed
        ElseIf current_flash_address > 1000000 Then
            flashbattery = current_flash_address
            lblCurrentFlash.Text = Format(flashbattery / (1024 * 1024), "0.0") & "Mb"
        Else
            flashbattery = current_flash_address
            lblCurrentFlash.Text = Format(flashbattery / 1024, "0.0") & "Kb"
        End If

        ' Byte 7 is the battery voltage in tenths of a volt, so 125 shows 12.5V. Anything under
        ' 17.0V is shown red and bold.
        flashbattery = rxbuffer(i + 7)
        flashbattery = flashbattery / 10.0F

        lblBattery.Text = Format(flashbattery, "0.0") & "V"

        ' set the label to red if battery is dead
        If flashbattery < 17.0F Then
            lblBattery.ForeColor = Color.Red
            lblBattery.Font = New System.Drawing.Font(lblBattery.Font, FontStyle.Bold)
        Else
            lblBattery.ForeColor = Color.Black
            lblBattery.Font = New System.Drawing.Font(lblBattery.Font, FontStyle.Regular)
        End If

    End Sub


    Private Sub btnStartCapture_Click(sender As Object, e As EventArgs) Handles btnStartCapture.Click

        If btnStartCapture.Text = "Start Data Capture" Then
            bytes_received = 0
            elapsed_time = 0
            packet_number = 0
            rxcount = 0
            ack_count = 0
            nak_count = 0
            lblPacketNo.Text = ""
            lblElapsedTime.Text = ""
            lblBytes.Text = ""
            lblTime.Text = ""
            lblDate.Text = ""
            lblCurrentFlash.Text = ""
            lblComplete.Text = ""
            lblTimeout.Visible = False
            lblACK.Text = "0"
            lblNakCount.Text = "0"
            lblPkt.Text = "0"

            Try
                results = FolderBrowserDialog1.ShowDialog()
            Catch ex As Exception
                MsgBox("Problem selecting folder. " & ex.Message)

            End Try
            Try
                If results = DialogResult.OK Then

                    ' The name carries the time to the second, and StreamWriter overwrites an
                    ' existing file. Two captures started in the same second into the same folder
                    ' would leave only the second.
                    filename = Format(Now, "6000 DATA yyMMdd HHmmss") & ".csv"
                    lblFilename.Text = filename
                    full_filename = FolderBrowserDialog1.SelectedPath & "\" & filename
                    filewriter = New StreamWriter(full_filename)

                    ' The header row matches the six fields written for each data block.
                    filewriter.Write("Date," & "Time," & "P1," & "P2," & "T1," & "T2" & vbCrLf)

                    lblP1.Text = "-----.--"
                    lblP2.Text = "-----.--"
                    lblT1.Text = "---.--"
                    lblT2.Text = "---.--"

                    lblComplete.Text = ""

                    fileopen = True
                    btnStartCapture.Text = "Stop Data Capture"
                    rxcount = 0

                    ' Stale bytes are dropped before the request so the first frame lands at index
                    ' 0.
                    SerialPort1.DiscardInBuffer()

                    started = True

                    ' start a strem of uploading
                    sent_C = True
                    tmrMsec.Stop()
                    retries = 16
                    tmrMsec.Interval = 3000
                    tmrMsec.Start()

                    If chkXmodemType.Checked = True Then
                        SerialPort1.Write("c")
                        ' 1029 is 3 header bytes plus 1024 payload plus 2 CRC bytes, and 133 below
                        ' is 3 + 128 + 2. process_rxbuffer treats a frame as whole only at exactly
                        ' this count, so the size must match the request character sent.
                        xmodem_size = 1029
                    Else
                        SerialPort1.Write("C")
                        xmodem_size = 133
                    End If

                ElseIf results = DialogResult.Cancel Then

                    fileopen = False

                End If

            Catch ex As Exception
                MsgBox("Problem opening file" & ex.Message)
                If fileopen = True Then
                    filewriter.Close()
                End If
                fileopen = False
            End Try

        Else
            ' We are currently doing a data capture and the user is trying cancel
            cancel = True
            tmrMsec.Stop()
            ' Cancelling only sets the flag here. The tick after 500 ms sends CAN, and the tick
            ' after that calls stopCapture.
            tmrMsec.Interval = 500
            tmrMsec.Start()

        End If

    End Sub

    ''' <summary>
    ''' Resets counters, labels and the progress bar and closes the capture file. The serial port
    ''' stays open.
    ''' </summary>
    Public Sub stopCapture()
        started = False
        tmrSeconds.Stop() 'Stop the timing
        btnStartCapture.Text = "Start Data Capture" 'Change the name of the button)
        lblP1.Text = "-----.--"
        lblP2.Text = "-----.--"
        lblT1.Text = "---.--"
        lblT2.Text = "---.--"
        If fileopen = True Then
            filewriter.Close()
            fileopen = False
        End If
        bytes_received = 0
        elapsed_time = 0
        packet_number = 0
        lblPacketNo.Text = ""
        lblElapsedTime.Text = ""
        lblBytes.Text = ""
        lblTime.Text = ""
        lblDate.Text = ""
        lblCurrentFlash.Text = ""
        lblComplete.Text = ""
        pgbBytesReceived.Value = 0
        rxcount = 0
    End Sub

    ''' <summary>
    ''' tmrMsec drives every retry. When cancelling, the first tick sends CAN and the next one stops
    ''' the capture. After C or c it resends the request every 3 s, and after ACK or NAK it repeats
    ''' the last reply every second. With retries at 16, a stalled transfer gives up after 16
    ''' repeats and shows TIMEOUT.
    ''' </summary>
    Private Sub tmrMsec_Tick(sender As Object, e As EventArgs) Handles tmrMsec.Tick

        If cancel Then
            If sent_CAN = True Then
                sent_CAN = False
                tmrMsec.Stop()
                cancel = False
                stopCapture()
            Else
                sent_CAN = True
                SerialPort1.Write(Chr(24))

            End If
        ElseIf sent_C Then ' Timer was initiated after sending a C or c
            If retries = 0 Then ' stop the data logging and tell user that time has expired
                sent_C = False
                stopCapture()
                lblTimeout.Visible = True
                tmrMsec.Stop()
            Else
                If chkXmodemType.Checked = True Then
                    SerialPort1.Write(Chr(&H63))
                    xmodem_size = 1029
                Else
                    SerialPort1.Write(Chr(&H43))
                    xmodem_size = 133
                End If
                tmrMsec.Stop()
                tmrMsec.Interval = 3000
                tmrMsec.Start()
                retries -= 1
            End If
        ElseIf (sent_ack Or sent_nak) Then ' Timer wa initiated after sending ACK or NAK
            'Potential types of errors is if there is a data glitch and the transmission time outs
            'If retries still remain, try to resend followed by time out counter being set
            rxcount = 0
            ' Any partial frame has just been dropped, so the logger's resend is read into an
            ' empty buffer.
            If (retries = 0) Then
                sent_nak = False
                sent_ack = False
                tmrMsec.Stop()
                lblTimeout.Visible = True
                stopCapture()
            Else
                If sent_ack Then
                    SerialPort1.Write(Chr(6))
                    ack_count += 1
                    lblACK.Text = ack_count
                End If
                If sent_nak Then
                    SerialPort1.Write(Chr(21))
                    nak_count += 1
                    lblNakCount.Text = nak_count
                End If
                retries -= 1
            End If
        End If

    End Sub

End Class
