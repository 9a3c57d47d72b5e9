Imports System.IO
Imports Xunit

''' <summary>Runs against the flowwer stand-in that test.sh starts (FLOWWER_INSTANZ, FLOWWER_TOKEN,
''' FLOWWER_ABLAGE).</summary>
Public Class FlowwerTests

    ''' <summary>
    ''' Each test uploads mail attachments to flowwer and checks three places: the files that
    ''' arrived for the instance under FLOWWER_ABLAGE, the mail files left in the session's inbox,
    ''' and the messages the add-in showed. A test first empties the arrival folder, then starts a
    ''' session with its settings given as "Name=Value" strings, and clicks a flowwer ribbon button.
    ''' Where the upload runs on after the click, the test waits with WarteBis for a closing message
    ''' before asserting.
    ''' </summary>
    Private Shared ReadOnly Instanz As String = Environment.GetEnvironmentVariable("FLOWWER_INSTANZ")
    Private Shared ReadOnly Token As String = Environment.GetEnvironmentVariable("FLOWWER_TOKEN")

    ''' <summary>What arrived at the stand-in, emptied before each test.</summary>
    Private Shared Function Angekommen() As String()
        Dim ordner = Path.Combine(Environment.GetEnvironmentVariable("FLOWWER_ABLAGE"), Instanz)
        ' Names are sorted so the arrays compare regardless of directory order; a folder not yet
        ' created counts as nothing arrived.
        Return If(Directory.Exists(ordner), Directory.GetFiles(ordner).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray(), {})
    End Function

    ''' <summary>A PDF whose name is longer than the file system allows: saving it fails.</summary>
    Private Shared ReadOnly ZuLang As String = New String("x"c, 300) & ".pdf"

    Private Shared Sub Leeren()
        For Each datei In Angekommen()
            File.Delete(Path.Combine(Environment.GetEnvironmentVariable("FLOWWER_ABLAGE"), Instanz, datei))
        Next
    End Sub

    <Fact>
    Public Sub PDF_Anhang_senden_laedt_beide_PDF_hoch_und_verschiebt_die_EMail()
        Leeren()
        MitSitzung({"FlowwerInstanz=" & Instanz, "FlowwerToken=" & Token, "NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Erledigt", "NurPDFAnzeigen=0"},
            Sub(s)
                s.Mail("Rechnung", "r1.pdf", "r2.pdf", "notiz.txt")
                Directory.CreateDirectory(Path.Combine(s.Posteingang, "Erledigt"))
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_Speichern)
                s.WarteBis(Function() s.Meldungen.Any(Function(m) m.Contains("erfolgreich im Verzeichnis")))
                Assert.Equal({"r1.pdf", "r2.pdf"}, Angekommen())
                Assert.Empty(Directory.GetFiles(s.Posteingang))
                Assert.Single(Directory.GetFiles(Path.Combine(s.Posteingang, "Erledigt")))
                ' There is one success message per uploaded PDF: r1.pdf and r2.pdf give 2, while
                ' notiz.txt is neither uploaded nor counted.
                Assert.Equal(2, s.Meldungen.Where(Function(m) m.Contains("Upload wurde erfolgreich beendet")).Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub Falsches_Token_meldet_Unauthorized_und_die_EMail_bleibt()
        Leeren()
        ' Deletion after saving is switched on, so a mail still lying in the inbox shows that a
        ' failed upload keeps it.
        MitSitzung({"FlowwerInstanz=" & Instanz, "FlowwerToken=falsch", "NachSpeichernEMailLoeschen=1"},
            Sub(s)
                s.Mail("Rechnung", "r1.pdf")
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_Speichern)
                s.WarteBis(Function() s.Meldungen.Any(Function(m) m.Contains("Upload wurde mit Fehler beendet")))
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Upload wurde mit Fehler beendet") AndAlso m.Contains("Unauthorized"))
                Assert.Empty(Angekommen())
                Assert.Single(Directory.GetFiles(s.Posteingang))
            End Sub)
    End Sub

    <Fact>
    Public Sub Zu_langer_Name_meldet_den_Fehler_sendet_den_Rest_und_die_EMail_bleibt()
        Leeren()
        MitSitzung({"FlowwerInstanz=" & Instanz, "FlowwerToken=" & Token, "NachSpeichernEMailLoeschen=1"},
            Sub(s)
                s.Mail("Rechnung", ZuLang, "r1.pdf")
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_Speichern)
                s.WarteBis(Function() s.Meldungen.Any(Function(m) m.Contains("Upload wurde erfolgreich beendet")))
                ' The too-long attachment fails at SaveAsFile, yet r1.pdf after it is still
                ' uploaded, and the mail is kept although deletion is on.
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Fehler in: currentAttachment.SaveAsFile"))
                Assert.Equal({"r1.pdf"}, Angekommen())
                Assert.Single(Directory.GetFiles(s.Posteingang))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Token_wird_nichts_gesendet()
        Leeren()
        MitSitzung({"FlowwerInstanz=" & Instanz},
            Sub(s)
                s.Mail("Rechnung", "r1.pdf")
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_Speichern)
                ' No waiting is used here: the missing-token message is already present when the
                ' click returns, and nothing is written to disk or uploaded.
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Es ist kein Token vorhanden"))
                Assert.Empty(s.Dateien())
                Assert.Empty(Angekommen())
            End Sub)
    End Sub

    <Fact>
    Public Sub Alle_Anhaenge_senden_laesst_die_EMail_ohne_PDF_liegen()
        Leeren()
        MitSitzung({"FlowwerInstanz=" & Instanz, "FlowwerToken=" & Token, "NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Erledigt", "NurPDFAnzeigen=0"},
            Sub(s)
                s.Mail("Erste", "a.pdf", "a.txt")
                s.Mail("Zweite", "b.pdf")
                Dim ohne = s.Mail("Ohne PDF", "c.txt")
                Directory.CreateDirectory(Path.Combine(s.Posteingang, "Erledigt"))
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_AlleSpeichern)
                s.WarteBis(Function() s.Meldungen.Any(Function(m) m.Contains("erfolgreich im Verzeichnis")))
                Assert.Equal({"a.pdf", "b.pdf"}, Angekommen())
                ' Two of the three mails have a PDF: a.pdf and b.pdf arrive, a.txt does not, both
                ' of those mails move to Erledigt, and only the mail without a PDF stays. The
                ' messages report "1 E-Mail enthält keinen PDF Anhang" and "(2)" successes.
                Assert.Equal({ohne}, Directory.GetFiles(s.Posteingang))
                Assert.Equal(2, Directory.GetFiles(Path.Combine(s.Posteingang, "Erledigt")).Length)
                Assert.Contains(s.Meldungen, Function(m) m.StartsWith("1 E-Mail enthält keinen PDF Anhang"))
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Es wurden (2) E-Mails erfolgreich"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Alle_Anhaenge_senden_laesst_die_EMails_mit_Fehler_liegen()
        Leeren()
        MitSitzung({"FlowwerInstanz=" & Instanz, "FlowwerToken=falsch", "NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Erledigt"},
            Sub(s)
                s.Mail("Zu lang", ZuLang)
                s.Mail("Rechnung", "r.pdf")
                s.Mail("Ohne PDF", "c.txt")
                Directory.CreateDirectory(Path.Combine(s.Posteingang, "Erledigt"))
                s.Starten()
                s.Klick(s.Ribbon.CMD_Aktion_Flowwer_AlleSpeichern)
                ' With a wrong token and a too-long name no mail succeeds: the test waits for the
                ' notice about the mail without a PDF, and all three mails remain in the inbox.
                s.WarteBis(Function() s.Meldungen.Any(Function(m) m.StartsWith("1 E-Mail enthält keinen PDF Anhang")))
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Unauthorized"))
                Assert.Equal(3, Directory.GetFiles(s.Posteingang).Length)
            End Sub)
    End Sub

End Class
