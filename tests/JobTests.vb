''' <summary>
''' The jobs beside the download itself: stopping a capture, timeouts, a cancelled folder dialog,
''' closing the window and a port that cannot be opened.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub StopDataCapture_SendsCanAndClosesTheFile()
        Using link As New LoggerLink(LoggerLink.Readings(), "--silent-after", "2")
            ' Unchecked selects 128-byte frames: frame 1 holds the 16-byte header and 7 blocks,
            ' frame 2 holds 8 blocks.
            link.Form.chkXmodemType.Checked = False
            link.Capture_frames(2)

            link.Form.btnStartCapture.PerformClick()
            LoggerLink.WaitFor(Function() link.Form.btnStartCapture.Text = "Start Data Capture", 5, "the capture to stop")
            Assert.Contains(24, link.Received_bytes())
            ' The header row and the 15 blocks of the two 128-byte frames.
            Assert.Equal(16, link.Csv_lines().Length)
            ' The capture ended by the click, not by a timeout.
            Assert.False(link.Form.lblTimeout.Visible)
        End Using
    End Sub

    <Theory>
    <InlineData(0, 99, 60)>
    <InlineData(1, 6, 25)>
    Public Sub Timeouts_RepeatTheLastSendThenStop(ByVal silent_after As Integer, ByVal repeated As Integer, ByVal seconds As Integer)
        Using link As New LoggerLink(LoggerLink.Readings(), "--silent-after", silent_after.ToString())
            link.Connect()
            link.StartCapture()
            LoggerLink.WaitFor(Function() link.Form.lblTimeout.Visible, seconds, "TIMEOUT")

            ' The first send and its 16 repeats.
            Assert.Equal(17, link.Received_bytes().Count(Function(b) b = repeated))
            Assert.Equal("Start Data Capture", link.Form.btnStartCapture.Text)
            If repeated = 6 Then Assert.Equal("17", link.Form.lblACK.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The folder dialog is closed instead of accepted; the one-second pump gives the program time
    ''' to act, yet no CSV file and no byte may appear.
    ''' </summary>
    <Fact>
    Public Sub CancelledFolderDialog_StartsNothing()
        Using link As New LoggerLink(LoggerLink.Readings())
            link.Connect()
            link.StartCapture(False)
            LoggerLink.Pump(1)
            Assert.Empty(Directory.GetFiles(link.Folder, "*.csv"))
            Assert.Empty(link.Received_bytes())
            Assert.Equal("Start Data Capture", link.Form.btnStartCapture.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheWindow_ClosesTheFileAndThePort()
        Using link As New LoggerLink(LoggerLink.Readings(), "--silent-after", "1")
            link.Form.chkXmodemType.Checked = False
            link.Capture_frames(1)
            Assert.False(link.Link_closed())

            link.Form.Close()
            LoggerLink.WaitFor(AddressOf link.Link_closed, 5, "the port to close")
            ' The header row and the 7 blocks of the first 128-byte frame.
            Assert.Equal(8, link.Csv_lines().Length)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectToAPortThatCannotBeOpened_SaysSoAndStaysUsable()
        Using link As New LoggerLink(LoggerLink.Readings())
            link.ListPorts()
            link.Form.cbbCOMPorts.SelectedItem = LoggerLink.PortName
            link.Unlink()

            ' The answer timer is armed before the click because the error dialog is modal and the
            ' click does not return until that dialog closes.
            link.AnswerDialog(False)
            link.Form.btnConnect.PerformClick()
            Assert.Contains("Problem connecting to COM port", link.Dialog_text)
            Assert.Equal("Connect", link.Form.btnConnect.Text)
            Assert.True(link.Form.cbbCOMPorts.Enabled)
            Assert.False(link.Form.btnStartCapture.Enabled)
        End Using
    End Sub

End Class
