Imports System.IO.File
Imports System.Net

Public Class SWUpdaterForm
    Public Event DownloadComplete() ' notifies the update state

    Private _ActiveDownloader As System.Net.WebClient ' download in progress, if any

    ' update button click, allows user to compile informations for
    ' software upgrade
    Private Sub UpdateBTN_Click(sender As System.Object, e As System.EventArgs) Handles UpdateBTN.Click
        Dim LatestVersion As String = String.Empty

        Dim FileToDownload As String

        Me.SaveFileDialog1.Filter = "ZIP Files (*.zip*)|*.zip"
        Me.SaveFileDialog1.ValidateNames = True
        Me.SaveFileDialog1.CreatePrompt = False
        Me.SaveFileDialog1.OverwritePrompt = True
        Me.SaveFileDialog1.FileName = "GALILEO.zip"

        ' save file GUI definition
        If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If Not Me.SaveFileDialog1.FileName = "" Then

                Dim _Downloader As New System.Net.WebClient

                FileToDownload = Me.SaveFileDialog1.FileName

                ' check in the cloud if a newer version is available
                Dim url As String = My.Settings.UpdateServer & "/latest/File.txt?dl=1"

                Try
                    ' gets the latest version in the cloud
                    LatestVersion = _Downloader.DownloadString(url)

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    Exit Sub
                End Try

                AddHandler _Downloader.DownloadProgressChanged, AddressOf client_ProgressChanged
                AddHandler _Downloader.DownloadFileCompleted, AddressOf client_DownloadCompleted
                _ActiveDownloader = _Downloader

                _Downloader.DownloadFileAsync(New Uri(LatestVersion), FileToDownload)

                ' disable button when download started
                Me.Label5.Visible = True
                Me.UpdateBTN.Enabled = False


            End If

        End If

    End Sub

    ' download progress handler, receives the actual and total byte received and creates the download progress on screen
    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        Dim MbIn As Double = Double.Parse(e.BytesReceived.ToString)
        Dim MbOut As Double = Double.Parse(e.TotalBytesToReceive.ToString)
        If MbOut = -1.0 Then
            MbOut = 4000000.0
        End If
        Dim percentage As Double = (MbIn / MbOut) * 100.0
        If percentage > 100.0 Then
            percentage = 100.0
        End If
        Me.ProgressBar1.Value = Integer.Parse(Math.Truncate(percentage).ToString)

    End Sub

    ' download is completed, enables user to browse other GUI menus
    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        If e.Cancelled Then
            Exit Sub
        End If
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
            Me.Label5.Visible = False
            Me.UpdateBTN.Enabled = True
            Exit Sub
        End If

        MessageBox.Show("Download Complete")
        Me.Label5.Visible = False
        Me.UpdateBTN.Enabled = True
        RaiseEvent DownloadComplete()
        Me.Close()

    End Sub


    ' cancel button click
    Private Sub CancelBTN_Click(sender As System.Object, e As System.EventArgs) Handles CancelBTN.Click

        RaiseEvent DownloadComplete()
        Me.Close()

    End Sub

    ' closing the window, by Cancel or its title bar, stops a download still running
    Private Sub SWUpdaterForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        If _ActiveDownloader IsNot Nothing Then
            RemoveHandler _ActiveDownloader.DownloadProgressChanged, AddressOf client_ProgressChanged
            _ActiveDownloader.CancelAsync()
        End If

    End Sub
End Class
