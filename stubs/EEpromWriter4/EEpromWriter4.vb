' Plain stand-in for EEpromWriter4, the host program that writes a head's EEPROM. The program
' carries it as the resource My.Resources.EEpromWriter4; the EEPROM window's button writes it out as
' appres.exe next to the program and starts it. The real tool can't be had here, so this one only
' opens a window that says what it is and writes nothing.

Module EEpromWriter4

    <STAThread>
    Sub Main()
        Dim window As New Form With {.Text = "EEpromWriter4 (stand-in)", .Width = 460, .Height = 160}
        window.Controls.Add(New Label With {
            .Dock = DockStyle.Fill,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Text = "Stand-in for the EEPROM writer tool (EEpromWriter4)." & Environment.NewLine &
                    "The real tool is not available here: nothing is written to the head."})
        Application.Run(window)
    End Sub

End Module
