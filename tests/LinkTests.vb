''' <summary>
''' The jobs that use the serial link: listing ports, connecting and downloading, with the logger
''' stand-in on the other end of a pty pair.
''' </summary>
Public Class LinkTests

    ''' <summary>
    ''' The port list is filled by a click on the combo box, and the socat link at PortName has to
    ''' be among its entries.
    ''' </summary>
    <Fact>
    Public Sub ListPorts_ShowsTheLinkAndEnablesConnect()
        Using link As New LoggerLink(LoggerLink.Readings())
            link.ListPorts()
            Assert.Contains(LoggerLink.PortName, link.Form.cbbCOMPorts.Items.Cast(Of String)())
            Assert.True(link.Form.btnConnect.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectAndDisconnect_OpenAndCloseThePort()
        Using link As New LoggerLink(LoggerLink.Readings())
            link.Connect()
            Assert.Equal("Disconnect", link.Form.btnConnect.Text)
            Assert.True(link.Form.btnStartCapture.Enabled)
            Assert.False(link.Form.cbbCOMPorts.Enabled)

            link.Form.btnConnect.PerformClick()
            LoggerLink.WaitFor(Function() Not link.Form.SerialPort1.IsOpen, 5, "the port to close")
            Assert.Equal("Connect", link.Form.btnConnect.Text)
            Assert.False(link.Form.btnStartCapture.Enabled)
            Assert.True(link.Form.cbbCOMPorts.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' 70 readings of 16 bytes after the 16-byte header make 1136 bytes; 1K frames take the header
    ''' and 63 blocks, then 7, so 2 frames, while 128-byte frames take 7, then 8 per frame, so 9
    ''' frames; the byte count includes the &amp;HFF padding.
    ''' </summary>
    <Theory>
    <InlineData(True, 2, 2048)>
    <InlineData(False, 9, 1152)>
    Public Sub Download_WritesARowPerBlockAndCompletes(ByVal xmodem1k As Boolean, ByVal frames As Integer, ByVal bytes As Integer)
        Using link As New LoggerLink(LoggerLink.Readings())
            link.Form.chkXmodemType.Checked = xmodem1k
            link.Download()

            Dim lines() As String = link.Csv_lines()
            Assert.Equal(71, lines.Length)
            Assert.Equal("Date,Time,P1,P2,T1,T2", lines(0))
            ' Reading 0 is 0.250, 0.500, 0.75 and 0.25, written with two decimals; the last row is
            ' reading 69, 69 seconds after the first.
            Assert.Equal("03/14/26,10:00:00,0.25,0.50,0.75,0.25", lines(1))
            Assert.Equal("03/14/26,10:01:09,69.25,69.50,69.75,69.25", lines(70))

            Assert.Equal(If(xmodem1k, "c", "C"), Chr(link.Received_bytes()(0)))
            ' The readouts show the last reading.
            Assert.Equal("69.25", link.Form.lblP1.Text)
            Assert.Equal("69.75", link.Form.lblT1.Text)
            Assert.Equal("P1(bar)", link.Form.lblLabelP1.Text)
            Assert.Equal("P2(bar)", link.Form.lblLabelP2.Text)
            Assert.Equal("T1(C)", link.Form.lblLabelT1.Text)
            Assert.Equal("T2(C)", link.Form.lblLabelT2.Text)
            Assert.Equal("18.5V", link.Form.lblBattery.Text)
            ' The header's flash address is 1136 bytes, shown as 1.1Kb.
            Assert.Equal("1.1Kb", link.Form.lblCurrentFlash.Text)
            Assert.Equal(frames.ToString(), link.Form.lblPacketNo.Text)
            Assert.Equal(frames.ToString(), link.Form.lblACK.Text)
            Assert.Equal("0", link.Form.lblNakCount.Text)
            Assert.Equal(bytes.ToString(), link.Form.lblBytes.Text)
            Assert.Equal("Start Data Capture", link.Form.btnStartCapture.Text)
        End Using
    End Sub

End Class
