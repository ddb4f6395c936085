''' <summary>EEPROM_PW (D15's password and the temperature-graph option), the About box and the
''' settings kept per head serial (D18).</summary>
Public Class DialogsAndSettingsTests

    <Fact> Public Sub EEPROM_PW_PasswordsOpenRevealOrRefuse()
        Using ui As New UiThread(Function()
                                     Dim f As New Form With {.Width = 900, .Height = 600}
                                     f.Controls.Add(New Graph With {.Dock = DockStyle.Fill})
                                     Return f
                                 End Function)
            Dim g = ui.Run(Function() CType(ui.Form.Controls(0), Graph))
            Dim result As DialogResult = DialogResult.None
            ui.Form.BeginInvoke(New Action(Sub() result = GALILEO.My.MyProject.Forms.EEPROM_PW.ShowDialog()))
            ui.WaitFor(Function() GALILEO.My.MyProject.Forms.EEPROM_PW.Visible)
            ' A wrong password is refused and the box is cleared.
            Dim pw = ui.Run(Function() GALILEO.My.MyProject.Forms.EEPROM_PW)
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1234"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Assert.True(ui.Run(Function() pw.WrongPW_LBL.Visible AndAlso pw.Visible AndAlso pw.PW_TXTBOX.Text = ""))
            ' 1607 reveals the temperature option; ticking it adds the temperature axis to the graph.
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1607"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            Assert.True(ui.Run(Function() pw.EnableTempGraphCHBX.Visible AndAlso Not pw.WrongPW_LBL.Visible))
            ui.Run(Sub() pw.EnableTempGraphCHBX.Checked = True)
            Assert.Equal("Temperature [°C]", ui.Run(Function() g.Chart1.ChartAreas(0).AxisY2.Title))
            Assert.True(ui.Run(Function() g.TmaxTXT.Visible))
            ui.Run(Sub() pw.EnableTempGraphCHBX.Checked = False)
            Assert.Equal("", ui.Run(Function() g.Chart1.ChartAreas(0).AxisY2.Title))
            ' 1978 opens the EEPROM table: the dialog closes with OK.
            ui.Run(Sub()
                       pw.PW_TXTBOX.Text = "1978"
                       pw.OK_BTN.PerformClick()
                   End Sub)
            ui.WaitFor(Function() result <> DialogResult.None)
            Assert.Equal(DialogResult.OK, result)
        End Using
    End Sub

    <Fact> Public Sub INFOForm_ShowsVersionAndAsksForAnUpdateCheck()
        Using ui As New UiThread(Function() New INFOForm())
            Dim info = CType(ui.Form, INFOForm)
            Dim asked = 0
            AddHandler info.CheckNowForUpdates, Sub() asked += 1
            ui.Run(Sub()
                       ' The plain version, with no "+<commit hash>" that makes the text wrap and hide the number.
                       Assert.Matches("^GALILEO  version \d+(\.\d+)+$", info.Label1.Text)
                       Assert.False(info.Label2.Visible)
                       info.CheckNowUpdatesBTN.PerformClick()
                   End Sub)
            Assert.Equal(1, asked)
        End Using
    End Sub

    <Fact> Public Sub Settings_ComeBackUnderTheirHeadSerialOnly()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("GALILEO_SETTINGS", folder)
        Try
            Dim first As New GALILEO.My.MySettings() With {.SettingsKey = "111111"}
            first.Reload()
            first.MultiplyFactor = 3
            first.StatHours = "2"
            first.Save()
            Dim again As New GALILEO.My.MySettings() With {.SettingsKey = "111111"}
            again.Reload()
            Assert.Equal(3.0, again.MultiplyFactor)
            Assert.Equal("2", again.StatHours)
            ' What was never set keeps its default, so it still parses.
            Assert.Equal("1", again.StatMin)
            Dim other As New GALILEO.My.MySettings() With {.SettingsKey = "222222"}
            other.Reload()
            Assert.Equal(1.0, other.MultiplyFactor)
            Assert.Equal("0", other.StatHours)
        Finally
            Environment.SetEnvironmentVariable("GALILEO_SETTINGS", Nothing)
        End Try
    End Sub
End Class
