''' <summary>
''' Runs a grid window whose cells in column 3 are locked until double-clicked, and starts an
''' embedded tool from a button. Clicks on grid button cells are passed to the owner through
''' DataGridView1ButtonClick. A double-click on a value cell unlocks it, paints it white and opens
''' the editor. Leaving the cell turns a white background light gray, and any later single click
''' locks the cell again. Closing the form raises EEPROMFormClosed so the owner can react.
''' </summary>
Public Class EEPROMForm

    Public Event EEPROMFormClosed()

    Public Event DataGridView1ButtonClick(sender As DataGridView, e As DataGridViewCellEventArgs)

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

        Dim senderGrid = DirectCast(sender, DataGridView)

        ' Header clicks give a row or column index of -1, so both are checked before the column
        ' lookup; only clicks on button-column cells are passed outward.
        If e.ColumnIndex >= 0 AndAlso TypeOf senderGrid.Columns(e.ColumnIndex) Is DataGridViewButtonColumn AndAlso (e.RowIndex >= 0) Then

            RaiseEvent DataGridView1ButtonClick(senderGrid, e)

        End If

        ' A single click locks a value cell again, so a double-click unlock lasts only until the
        ' next click on that cell.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso (DataGridView1.CurrentCell.ColumnIndex = 3) Then ''''' READ ONLY VALUE CELLS ''''''

            With DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex) : .ReadOnly = True : End With

        End If
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso (DataGridView1.CurrentCell.ColumnIndex = 3) Then ''''' EDITABLE VALUE CELLS ''''''

            With DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)

                .ReadOnly = False
                .Style.SelectionBackColor = Color.White
                .Style.BackColor = Color.White

            End With

            ' Making the cell current before BeginEdit(True) puts the editor on this cell with its
            ' existing text selected.
            DataGridView1.CurrentCell = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex)
            DataGridView1.BeginEdit(True)

        End If

    End Sub

    Private Sub DataGridView1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellLeave

        ' Only cells painted white by a double-click are changed, so cells with any other
        ' background keep it.
        If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.White Then
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.LightGray
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The embedded resource bytes are written to an executable file in the application's
        ' startup folder.
        Dim tempAppName$ = Application.StartupPath + "\" + "appres.exe"
        ' FileMode.Create overwrites any earlier copy unless that copy is still running and locked,
        ' in which case it is started as it is; the Using block closes the file before it is started.
        Try
            Using myProcess As New System.IO.FileStream(tempAppName, System.IO.FileMode.Create)
                myProcess.Write(My.Resources.EEpromWriter4, 0, My.Resources.EEpromWriter4.Length)
            End Using
        Catch ex As System.IO.IOException
        End Try
        ' This runs even when the write failed with an IOException, so it starts whatever file
        ' already exists at that path.
        Process.Start(tempAppName)
    End Sub

    Private Sub EEPROMForm_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        RaiseEvent EEPROMFormClosed()
    End Sub

End Class
