''' <summary>
''' The update checks: whether the version the server names is newer than the installed one, part by
''' part as numbers, so 1.10 is newer than 1.9. The server's text may end with a new line; a text that
''' is no version is not newer.
''' </summary>
Friend Module UpdateVersion
    Function IsNewerVersion(installed As String, latest As String) As Boolean
        Dim latestVersion As Version = Nothing
        Return Version.TryParse(latest.Trim(), latestVersion) AndAlso latestVersion > Version.Parse(installed)
    End Function
End Module
