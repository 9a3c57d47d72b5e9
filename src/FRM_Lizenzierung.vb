Public Class FRM_Lizenzierung

    Private Sub FRM_Lizenzierung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txt_Seriennummer.Text = New SecurityManager().GetSerial().ToString
        If TRIAL Then
            lb_Status.Text = "Testversion: " & ANZAHLSPEICHERUNGEN_TRIAL.ToString & " von " & ANZAHLSPEICHERUNGEN_TRIAL_MAX.ToString & " Speicherungen verbraucht."
        Else
            lb_Status.Text = "Diese Installation ist lizenziert."
        End If
    End Sub

    ''' <summary>
    ''' A key that CheckKey accepts is written to LizenzKey.txt in the folder from which the ribbon's
    ''' Load reads it (the folder of the assembly's CodeBase), and the trial ends.
    ''' </summary>
    Private Sub Cmd_Freischalten_Click(sender As Object, e As EventArgs) Handles cmd_Freischalten.Click
        Dim key As Long
        If txt_Schluessel.Text.Trim = "" Then
            MsgBox("Bitte geben Sie Ihren Freischaltschlüssel ein.", MsgBoxStyle.Information, ADDINNAME & " - Registrierung")
            Exit Sub
        End If
        If Not Long.TryParse(txt_Schluessel.Text.Trim, key) OrElse Not New SecurityManager().CheckKey(key) Then
            MsgBox("Der Freischaltschlüssel ist ungültig.", MsgBoxStyle.Critical, ADDINNAME & " - Registrierung")
            Exit Sub
        End If

        Dim uri As New System.Uri(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)
        Dim seznam As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(uri.LocalPath), "LizenzKey.txt")
        System.IO.File.WriteAllText(seznam, key.ToString)
        TRIAL = False
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
