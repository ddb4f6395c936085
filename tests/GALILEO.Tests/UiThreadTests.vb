''' <summary>Checks the test setup itself: the program loads, and a form runs, clicks and closes under Xvfb.</summary>
Public Class UiThreadTests
    <Fact> Public Sub ProgramAssemblyLoads()
        Assert.Equal("GALILEO", Reflection.Assembly.Load("GALILEO").GetName().Name)
    End Sub

    <Fact> Public Sub ClickOnFormRunningOnItsOwnThread()
        Using ui As New UiThread(Function()
                                     Dim f As New Form With {.Text = "probe"}
                                     Dim b As New Button With {.Name = "Go"}
                                     Dim l As New Label With {.Name = "Out", .Top = 40}
                                     AddHandler b.Click, Sub() l.Text = "clicked"
                                     f.Controls.AddRange({b, l})
                                     Return f
                                 End Function)
            Dim go = ui.Find(Of Button)("Go"), out = ui.Find(Of Label)("Out")
            ui.Run(Sub() go.PerformClick())
            ui.WaitFor(Function() out.Text = "clicked")
            Assert.Equal("probe", ui.Run(Function() ui.Form.Text))
        End Using
    End Sub
End Class
