Imports System.IO
Imports System.Windows.Forms
Imports Mail2Disk
Imports Xunit

''' <summary>
''' Each test drives the add-in's dialogs through a session. It starts the add-in, hands Bei what to
''' do with the named form, then clicks the ribbon control that should open that form. Afterwards it
''' checks what the dialog changed: the stored settings read with Wert, the add-in's globals such as
''' SPEICHERORT and TRIAL, and the ribbon's state. A second Starten stands for the next start, so
''' values asserted after it must come from what was stored, not from the dialog.
''' </summary>
Public Class EinstellungenTests

    <Fact>
    Public Sub Alle_Einstellungen_speichert_und_der_naechste_Start_liest_sie()
        MitSitzung({},
            Sub(s)
                Dim neu = Path.Combine(s.Wurzel, "Neu")
                Directory.CreateDirectory(neu)
                s.Starten()
                s.Bei("FRM_Einstellungen",
                    Sub(f)
                        Dim dlg = DirectCast(f, FRM_Einstellungen)
                        ' The dialog shows the location with a trailing backslash, while the
                        ' stored setting has none: saving "…\Neu" stores exactly that text, and
                        ' SPEICHERORT becomes "…\Neu\".
                        Assert.Equal(s.Ablage & "\", dlg.txt_Speicherort.Text)
                        dlg.txt_Speicherort.Text = neu
                        dlg.chk_DateienZippen.Checked = True
                        dlg.chk_NachSpeichernEMailVerschieben.Checked = True
                        dlg.txt_NachSpeichernVerschiebenNach.Text = "\\Postfach\Posteingang\Erledigt"
                        ' Unchecking chk_Button2 is expected to hide Button3, not Button2, while
                        ' cmd_Ausführen stays visible.
                        dlg.chk_Button2.Checked = False
                        dlg.cmd_Speichern.PerformClick()
                    End Sub)
                ' The dialog is opened here by Button2, and in the next tests by the group's
                ' dialog launcher and by Button12, so each entry point is covered.
                s.Klick(s.Ribbon.Button2)
                Assert.Equal(neu, s.Wert("EMailSpeichernUnter"))
                Assert.Equal("1", s.Wert("DateienZippen"))
                Assert.Equal("\\Postfach\Posteingang\Erledigt", s.Wert("NachSpeichernVerschiebenNach"))
                Assert.Equal(neu & "\", SPEICHERORT)
                Assert.True(DATEIEN_ZIPPEN And NACH_SPEICHERN_EMAIL_VERSCHIEBEN)
                Assert.True(s.Ribbon.Chk_Zippen.Checked)
                Assert.False(s.Ribbon.Button3.Visible)
                Assert.True(s.Ribbon.cmd_Ausführen.Visible)

                s.Starten()
                Assert.Equal(neu & "\", SPEICHERORT)
                Assert.Equal("\\Postfach\Posteingang\Erledigt", NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH)
                Assert.True(s.Ribbon.Chk_Zippen.Checked)
                Assert.False(s.Ribbon.Button3.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Abbrechen_aendert_nichts()
        MitSitzung({},
            Sub(s)
                s.Starten()
                s.Bei("FRM_Einstellungen",
                    Sub(f)
                        Dim dlg = DirectCast(f, FRM_Einstellungen)
                        ' Cancel must discard all of this: the stored location stays s.Ablage, and
                        ' DateienZippen stays unset, so Wert gives Nothing.
                        dlg.txt_Speicherort.Text = ""
                        dlg.chk_DateienZippen.Checked = True
                        dlg.chk_Button1.Checked = False
                        dlg.cmd_Abbrechen.PerformClick()
                    End Sub)
                ' The launcher is raised through the window's Klicken, the same path the drawn
                ' "..." button takes, so the ribbon is redrawn afterwards.
                s.Fenster.Klicken(AddressOf s.Ribbon.GroupDISKEinstellungen.PerformDialogLauncherClick)
                Assert.Equal(s.Ablage, s.Wert("EMailSpeichernUnter"))
                Assert.Null(s.Wert("DateienZippen"))
                Assert.Equal(s.Ablage & "\", SPEICHERORT)
                Assert.False(DATEIEN_ZIPPEN)
                Assert.True(s.Ribbon.cmd_Ausführen.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Flowwer_API_Zugang_speichert_Instanz_und_Token()
        MitSitzung({},
            Sub(s)
                s.Starten()
                s.Bei("FRM_Einstellungen",
                    Sub(f)
                        Dim dlg = DirectCast(f, FRM_Einstellungen)
                        dlg.txt_FlowwerInstanz.Text = "kunde"
                        dlg.txt_FlowwerToken.Text = "geheim"
                        dlg.cmd_Speichern.PerformClick()
                    End Sub)
                s.Klick(s.Ribbon.Button12)
                Assert.Equal("kunde", s.Wert("FlowwerInstanz"))
                ' The token is checked through the global FlowwerToken, the instance through the
                ' stored setting.
                Assert.Equal("geheim", FlowwerToken)
            End Sub)
    End Sub

End Class

Public Class UeberTests

    <Fact>
    Public Sub Information_zeigt_die_Version_auf_beiden_Reitern()
        MitSitzung({},
            Sub(s)
                Dim versionen As New List(Of String)
                Dim lesen As Action(Of Form) =
                    Sub(f)
                        versionen.Add(DirectCast(f, FRM_Ueber).lb_Version.Text)
                        f.Close()
                    End Sub
                s.Starten()
                s.Bei("FRM_Ueber", lesen)
                s.Klick(s.Ribbon.cmd_Ueber)
                s.Bei("FRM_Ueber", lesen)
                s.Klick(s.Ribbon.Button7)
                Dim v = GetType(FRM_Ueber).Assembly.GetName().Version
                Assert.Equal({"Version " & v.Major & "." & v.Minor & "." & v.Build, "Version " & v.Major & "." & v.Minor & "." & v.Build}, versionen)
            End Sub)
    End Sub

End Class

Public Class LizenzierungTests

    <Fact>
    Public Sub Registrierung_zeigt_die_Seriennummer_und_weist_leere_und_falsche_Schluessel_ab()
        MitSitzung({},
            Sub(s)
                Dim serien As New List(Of String)
                Dim pruefen As Action(Of Form) =
                    Sub(f)
                        Dim dlg = DirectCast(f, FRM_Lizenzierung)
                        serien.Add(dlg.txt_Seriennummer.Text)
                        ' Each pass tries three keys. An empty key gives the "Bitte geben Sie..."
                        ' prompt, and "0" and "kein Schlüssel" each give an "ungültig" message.
                        ' Two passes make the expected counts 2 and 4.
                        dlg.cmd_Freischalten.PerformClick()
                        dlg.txt_Schluessel.Text = "0"
                        dlg.cmd_Freischalten.PerformClick()
                        dlg.txt_Schluessel.Text = "kein Schlüssel"
                        dlg.cmd_Freischalten.PerformClick()
                        dlg.cmd_Schliessen.PerformClick()
                    End Sub
                s.Starten()
                s.Bei("FRM_Lizenzierung", pruefen)
                s.Klick(s.Ribbon.Button1)
                s.Bei("FRM_Lizenzierung", pruefen)
                s.Klick(s.Ribbon.Button8)
                ' Both dialogs must show the serial that a new SecurityManager computes, so the
                ' serial has to be the same on every call.
                Dim serial = New SecurityManager().GetSerial().ToString()
                Assert.Equal({serial, serial}, serien)
                Assert.Equal(2, s.Meldungen.Where(Function(m) m.Contains("Bitte geben Sie Ihren Freischaltschlüssel ein")).Count)
                Assert.Equal(4, s.Meldungen.Where(Function(m) m.Contains("ungültig")).Count)
                ' Rejected keys leave the add-in in trial mode, keep Button1 visible and write no
                ' licence file.
                Assert.True(TRIAL)
                Assert.True(s.Ribbon.Button1.Visible)
                Assert.False(File.Exists(Sitzung.LizenzDatei))
            End Sub)
    End Sub

End Class

Public Class TrialTests

    <Fact>
    Public Sub Speichern_zaehlt_und_der_naechste_Start_liest_den_Zaehler()
        MitSitzung({},
            Sub(s)
                s.Mail("Rechnung", "a.pdf", "b.pdf")
                s.Starten()
                Assert.Equal(0, ANZAHLSPEICHERUNGEN_TRIAL)
                s.Klick(s.Ribbon.cmd_Ausführen)
                Dim gespeichert = CStr(s.Wert("Speicherungen"))
                ' The counter counts attachments, so one mail with two PDFs gives 2. It is stored
                ' encoded: the raw setting is not "2", but AnzahlDecoding turns it back into 2.
                Assert.Equal(2, s.Ribbon.AnzahlDecoding(gespeichert))
                Assert.NotEqual("2", gespeichert)
                s.Starten()
                Assert.Equal(2, ANZAHLSPEICHERUNGEN_TRIAL)
            End Sub)
    End Sub

    <Fact>
    Public Sub Nach_30_Speicherungen_bietet_jeder_Speicherknopf_die_Registrierung_an()
        MitSitzung({},
            Sub(s)
                s.Mail("Rechnung", "a.pdf")
                s.Starten()
                ' The counter is set to 30 and the add-in is started again, so it reads the limit
                ' at start.
                s.Ribbon.AnzahlEncoding(30)
                s.Starten()
                For Each knopf In {s.Ribbon.cmd_Ausführen, s.Ribbon.Button3, s.Ribbon.Button4, s.Ribbon.Button5, s.Ribbon.Button6}
                    ' The answer Ja to the expiry prompt is registered anew before each of the
                    ' five save buttons. Each answer leads to a message naming FRM_Lizenzierung,
                    ' no file is saved, and the counter stays at 30.
                    s.Bei("Trial Version ist abgelaufen", Sitzung.Ja)
                    s.Klick(knopf)
                Next
                Assert.Equal(5, s.Meldungen.Where(Function(m) m.Contains("FRM_Lizenzierung")).Count)
                Assert.Empty(s.Dateien())
                Assert.Equal(30, ANZAHLSPEICHERUNGEN_TRIAL)
            End Sub)
    End Sub

End Class
