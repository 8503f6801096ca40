<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start job: Form1, created and shown as the program starts it, has its initial state.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The shown form gets a DoEvents pass so that it finishes loading before the checks, and
    ''' Finally closes it even when a check fails.
    ''' </summary>
    <Fact>
    Public Sub Start_ShowsInitialState()
        Dim form As New GardeMex.Form1
        form.Show()
        Application.DoEvents()
        Try
            Assert.Equal(New Object() {"MM/DD/YY", "DD/MM/YY", "YY/MM/DD"}, form.cbbDateFormat.Items.Cast(Of Object).ToArray())
            Assert.Equal("MM/DD/YY", form.cbbDateFormat.Text)
            Assert.False(form.btnConnect.Enabled)
            Assert.False(form.btnStartCapture.Enabled)
            Assert.Equal("-----.--", form.lblP1.Text)
            Assert.Equal("-----.--", form.lblP2.Text)
            Assert.Equal("---.--", form.lblT1.Text)
            Assert.Equal("---.--", form.lblT2.Text)
            Assert.NotNull(form.PictureBox1.Image)
        Finally
            form.Close()
        End Try
    End Sub

End Class
