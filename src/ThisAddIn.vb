Public Class ThisAddIn

    ''' <summary>
    ''' Reads whether the MAIL2DISK tab is shown; the ribbon's Load applies it. Only "1" turns it on,
    ''' and a missing value counts as "1".
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Dim KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Mail2DiskAktivieren", "1")
        If IsNothing(KeyValue) Then KeyValue = "1"
        Variablen.Mail2DiskAktivieren = (KeyValue.ToString = "1")
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    End Sub

End Class
