''' <summary>
''' The rules that the download rests on: frame checks, date formats, units, signs, dead sensors,
''' short blocks and the header block.
''' </summary>
Public Class RuleTests

    <Theory>
    <InlineData("--bad-crc", 1)>
    <InlineData("--bad-block", 1)>
    <InlineData("--lost-ack", 0)>
    Public Sub BadOrResentFrame_IsWrittenOnce(ByVal fault As String, ByVal naks As Integer)
        Using link As New LoggerLink(LoggerLink.Readings(), fault, "2")
            link.Form.chkXmodemType.Checked = False
            link.Download()

            Assert.Equal(naks.ToString(), link.Form.lblNakCount.Text)
            Assert.Equal(naks, link.Received_bytes().Count(Function(b) b = 21))
            Dim lines() As String = link.Csv_lines()
            Assert.Equal(71, lines.Length)
            Assert.Equal(71, lines.Distinct().Count())
        End Using
    End Sub

    ''' <summary>
    ''' Index 1 puts the day first and index 2 the year first, here for 14 March 2026.
    ''' </summary>
    <Theory>
    <InlineData(1, "14/03/26")>
    <InlineData(2, "26/03/14")>
    Public Sub DateFormat_OrdersTheRowsAndLabel(ByVal format As Integer, ByVal expected As String)
        Using link As New LoggerLink(LoggerLink.Readings(2))
            link.Form.cbbDateFormat.SelectedIndex = format
            link.Download()

            Assert.Equal(expected & ",10:00:00,0.25,0.50,0.75,0.25", link.Csv_lines()(1))
            Assert.Equal(expected, link.Form.lblDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PsiAndFahrenheitFlags_ConvertValuesAndLabels()
        Dim readings() As String = {"2026-03-14 10:00:00 2.000 1.000 25.00 -10.00", "2026-03-14 10:00:01 2.000 1.000 25.00 -10.00"}
        Using link As New LoggerLink(readings, "--psi", "--fahrenheit")
            link.Download()

            Assert.Equal("03/14/26,10:00:00,29.01,14.50,77.00,14.00", link.Csv_lines()(1))
            Assert.Equal("P1(psi)", link.Form.lblLabelP1.Text)
            Assert.Equal("P2(psi)", link.Form.lblLabelP2.Text)
            Assert.Equal("T1(F)", link.Form.lblLabelT1.Text)
            Assert.Equal("T2(F)", link.Form.lblLabelT2.Text)
            Assert.Equal("29.01", link.Form.lblP1.Text)
            Assert.Equal("14.00", link.Form.lblT2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Rows_GiveSignsDeadSensorsAndShortBlocks()
        ' Negative values go out in two's complement, e.g. -12.250 bar as -12250 in three bytes;
        ' "dead" sets the dead bit for its sensor pair; the last line, without temperatures, makes
        ' a 12-byte block whose row ends after P2.
        Dim readings() As String = {
            "2026-03-14 10:00:00 -0.100 -12.250 -1.00 -0.25",
            "2026-03-14 10:00:01 1.000 dead 20.00 dead",
            "2026-03-14 10:00:02 dead 2.000 dead 21.00",
            "2026-03-14 10:00:03 1.000 2.000"}
        Using link As New LoggerLink(readings)
            link.Download()

            Assert.Equal(New String() {
                "Date,Time,P1,P2,T1,T2",
                "03/14/26,10:00:00,-0.10,-12.25,-1.00,-0.25",
                "03/14/26,10:00:01,1.00,----.--,20.00,--.--",
                "03/14/26,10:00:02,----.--,2.00,--.--,21.00",
                "03/14/26,10:00:03,1.00,2.00,"}, link.Csv_lines())
            Assert.Equal("----.--", link.Form.lblP2.Text)
            Assert.Equal("--.--", link.Form.lblT2.Text)
        End Using
    End Sub

    ''' <summary>
    ''' 100 readings give a flash address of 100 × 16 + 16 = 1616 bytes (1.6Kb) and 62500 readings
    ''' give 1000016 bytes (1.0Mb); with the overflow flag the address is still 1616, yet 33Mb is
    ''' shown. Of the three batteries only 12.5V is shown red and bold.
    ''' </summary>
    <Theory>
    <InlineData("12.5", 100, "", "1.6Kb", True)>
    <InlineData("17.0", 62500, "", "1.0Mb", False)>
    <InlineData("18.5", 100, "--flash-overflow", "33Mb", False)>
    Public Sub HeaderBlock_ShowsBatteryAndFlashUsed(ByVal battery As String, ByVal count As Integer, ByVal flag As String, ByVal flash As String, ByVal low As Boolean)
        Using link As New LoggerLink(LoggerLink.Readings(count), "--battery", battery, flag, "--silent-after", "1")
            link.Capture_frames(1)

            Assert.Equal(battery & "V", link.Form.lblBattery.Text)
            Assert.Equal(If(low, Color.Red, Color.Black), link.Form.lblBattery.ForeColor)
            Assert.Equal(low, link.Form.lblBattery.Font.Bold)
            Assert.Equal(flash, link.Form.lblCurrentFlash.Text)
        End Using
    End Sub

End Class
