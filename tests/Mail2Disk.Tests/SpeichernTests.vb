Imports System.IO
Imports System.IO.Compression
Imports Xunit

''' <summary>
''' Each test gets a fresh temporary mailbox and registry settings from MitSitzung. It writes its
''' mails (and any target folders) before Starten, clicks ribbon controls, and then checks two
''' things: the file names that Dateien returns sorted, and the dialog texts the timer collected in
''' Meldungen.
''' </summary>
Public Class EMailSpeichernTests

    <Fact>
    Public Sub Nur_PDF_speichert_beide_PDF_und_nicht_das_docx()
        MitSitzung({},
            Sub(s)
                ' With the default NurPDFAnzeigen=1, only the two PDFs are expected. The "inline:"
                ' prefix makes bild.pdf a part linked by Content-ID, yet it is still saved here
                ' because EmbeddedAnhaengeNichtSpeichern is not set.
                s.Mail("Rechnung", "rechnung.pdf", "inline:bild.pdf", "brief.docx")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Equal({"bild.pdf", "rechnung.pdf"}, s.Dateien())
                ' The count "(2)" in the message matches the two PDFs; the docx is left out.
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Ihre Anlagen (2) wurden erfolgreich"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Eingebettete_Anhaenge_werden_ausgelassen()
        ' EmbeddedAnhaengeNichtSpeichern=1 drops the "inline:" part, so only the regular
        ' attachment remains.
        MitSitzung({"EmbeddedAnhaengeNichtSpeichern=1"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf", "inline:bild.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Equal({"rechnung.pdf"}, s.Dateien())
            End Sub)
    End Sub

    <Fact>
    Public Sub Gesamte_EMail_wird_als_MSG_gespeichert()
        ' Saving twice hits a .MSG file that already exists. Without DoppelterDateinameAnpassen,
        ' the test expects a single file, a success message for each click and no error text.
        MitSitzung({"GesamteEMailSpeichern=1"},
            Sub(s)
                s.Mail("Angebot 12", "angebot.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                s.Klick(s.Ribbon.cmd_Ausführen)
                ' The name is the subject plus ".MSG", keeping the space in "Angebot 12".
                Assert.Equal({"Angebot 12.MSG"}, s.Dateien())
                Assert.Equal(2, s.Meldungen.Where(Function(m) m.Contains("wurden erfolgreich im .MSG Format")).Count())
                Assert.DoesNotContain(s.Meldungen, Function(m) m.Contains("Fehler"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Zippen_legt_die_Anhaenge_in_ein_Zip_und_ein_zweites_bekommt_einen_neuen_Namen()
        ' Both attachments go into one archive named after the subject. With
        ' DoppelterDateinameAnpassen, the second click must add another file rather than
        ' overwrite, hence two files, one of them "Belege.Zip".
        MitSitzung({"DateienZippen=1", "DoppelterDateinameAnpassen=1"},
            Sub(s)
                s.Mail("Belege", "a.pdf", "b.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Equal(2, s.Dateien().Length)
                Assert.Contains("Belege.Zip", s.Dateien())
                ' Only the first archive is opened, and its entry names are sorted so the check
                ' does not depend on entry order.
                Using zip = ZipFile.OpenRead(Path.Combine(s.Ablage, "Belege.Zip"))
                    Assert.Equal({"a.pdf", "b.pdf"}, zip.Entries.Select(Function(x) x.Name).OrderBy(Function(x) x))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Doppelter_Dateiname_bekommt_beim_zweiten_Speichern_einen_neuen_Namen()
        MitSitzung({"DoppelterDateinameAnpassen=1"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                s.Klick(s.Ribbon.cmd_Ausführen)
                Dim dateien = s.Dateien()
                Assert.Equal(2, dateien.Length)
                Assert.Contains("rechnung.pdf", dateien)
                ' The renamed copy must be the base name, a hyphen, digit groups of two, two and
                ' four separated by hyphens, an underscore, then groups of two, two and at least
                ' three digits, and the original extension.
                Assert.Matches("^rechnung-\d\d-\d\d-\d{4}_\d\d-\d\d-\d\d\d+\.pdf$", dateien.First(Function(d) d <> "rechnung.pdf"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Verschieben_legt_die_EMail_in_den_Zielordner()
        ' The target is written as a mailbox path beginning with "\\Postfach". The matching
        ' "Erledigt" directory is created under Posteingang, so the mail file is expected to move
        ' there and leave the inbox empty.
        MitSitzung({"NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Erledigt"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                Directory.CreateDirectory(Path.Combine(s.Posteingang, "Erledigt"))
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Empty(Directory.GetFiles(s.Posteingang))
                Assert.Single(Directory.GetFiles(Path.Combine(s.Posteingang, "Erledigt")))
            End Sub)
    End Sub

    <Fact>
    Public Sub Fehlender_Zielordner_meldet_den_Fehler_und_die_EMail_bleibt()
        ' The target folder is never created, so moving must fail. The test expects an error
        ' naming the path, the mail to stay in the inbox although NachSpeichernEMailLoeschen=1 is
        ' also set, and the attachment saved anyway.
        MitSitzung({"NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Fehlt", "NachSpeichernEMailLoeschen=1"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Beim Verschieben der E-Mail in den Ordner \\Postfach\Posteingang\Fehlt"))
                Assert.Single(Directory.GetFiles(s.Posteingang))
                Assert.Equal({"rechnung.pdf"}, s.Dateien())
            End Sub)
    End Sub

    <Fact>
    Public Sub Loeschen_legt_die_EMail_auch_ohne_Meldungen_in_den_Papierkorb()
        ' MeldungenAnzeigen=0 must suppress every dialog, so Meldungen, which the timer fills from
        ' each visible form, stays empty. The mail file is expected in the mailbox's "Gelöschte
        ' Elemente" folder.
        MitSitzung({"NachSpeichernEMailLoeschen=1", "MeldungenAnzeigen=0"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Empty(s.Meldungen)
                Assert.Empty(Directory.GetFiles(s.Posteingang))
                Assert.Single(Directory.GetFiles(Path.Combine(s.Wurzel, "Postfach", "Postfach", "Gelöschte Elemente")))
            End Sub)
    End Sub

    <Fact>
    Public Sub EMail_ohne_Anlage_wird_nach_Ja_als_MSG_gespeichert()
        MitSitzung({},
            Sub(s)
                s.Mail("Nur Text")
                s.Starten()
                ' The answer is registered before the click. The timer gives "Ja" to the first
                ' dialog whose text contains "keine Anlage"; an unmatched Yes/No box would get No
                ' instead, and nothing would be written.
                s.Bei("keine Anlage", Sitzung.Ja)
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Equal({"Nur Text.MSG"}, s.Dateien())
            End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Auswahl_wird_es_gemeldet()
        MitSitzung({},
            Sub(s)
                ' No mail exists, so the click finds nothing selected.
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Es wurde keine E-Mail ausgewählt"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Speicherort_wird_gefragt_und_nichts_geschrieben()
        ' The empty value overrides the default storage folder because the test's settings are
        ' concatenated after the defaults and written later to the same registry value.
        MitSitzung({"EMailSpeichernUnter="},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Es wurde noch kein Speicherort"))
                Assert.Empty(s.Dateien())
                Assert.Single(Directory.GetFiles(s.Posteingang))
            End Sub)
    End Sub

    <Fact>
    Public Sub Ohne_Speicherart_wird_gefragt_und_nichts_geschrieben()
        ' NurPDFAnzeigen=0 together with the default GesamteEMailSpeichern=0 leaves no save mode,
        ' so a prompt is expected and no file.
        MitSitzung({"NurPDFAnzeigen=0"},
            Sub(s)
                s.Mail("Rechnung", "rechnung.pdf")
                s.Starten()
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Contains(s.Meldungen, Function(m) m.Contains("noch keine Einstellungen getroffen"))
                Assert.Empty(s.Dateien())
            End Sub)
    End Sub

    <Fact>
    Public Sub Menueband_Kontrollkaestchen_gilt_fuer_das_naechste_Speichern()
        MitSitzung({},
            Sub(s)
                s.Mail("Belege", "a.pdf")
                s.Starten()
                ' No DateienZippen value is in the registry, so the checkbox alone must make the
                ' next save produce an archive.
                s.Klick(s.Ribbon.Chk_Zippen)
                Assert.True(s.Ribbon.Chk_Zippen.Checked)
                s.Klick(s.Ribbon.cmd_Ausführen)
                Assert.Equal({"Belege.Zip"}, s.Dateien())
            End Sub)
    End Sub

End Class

''' <summary>
''' Tests of the ribbon commands that save several mails at once, each over the three mails from
''' DreiMails.
''' </summary>
Public Class AlleEMailsSpeichernTests

    ''' <summary>Three mails, two with a PDF and one without.</summary>
    Private Shared Sub DreiMails(s As Sitzung)
        ' "Erste" has a PDF and a docx; with PDF-only saving, only a.pdf is expected from it.
        s.Mail("Erste", "a.pdf", "a.docx")
        s.Mail("Zweite", "b.pdf")
        s.Mail("Ohne PDF", "c.txt")
    End Sub

    ''' <summary>
    ''' After Button4 or Button5, the add-in's shared flags must again match the settings: PDF-only
    ''' on, whole mail off, MSG fallback on.
    ''' </summary>
    Private Shared Sub Einstellungen_wie_vorher(s As Sitzung)
        Assert.True(Global.Mail2Disk.NUR_PDF_ANHÄNGE_SPEICHERN)
        Assert.False(Global.Mail2Disk.GESAMTE_EMAIL_SPEICHERN)
        Assert.True(Global.Mail2Disk.MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN)
    End Sub

    <Fact>
    Public Sub Alle_EMails_speichern_mit_MSG_Ersatz_und_Verschieben()
        ' With the MSG fallback on, the mail without a PDF becomes its subject plus ".MSG". All
        ' three mails move into the nested target folder, which exists beforehand.
        MitSitzung({"MultiSelectPDFohneAnhangAlsMSGspeichern=1", "NachSpeichernEMailVerschieben=1", "NachSpeichernVerschiebenNach=\\Postfach\Posteingang\Erledigt\2026"},
            Sub(s)
                DreiMails(s)
                Directory.CreateDirectory(Path.Combine(s.Posteingang, "Erledigt", "2026"))
                s.Starten()
                s.Klick(s.Ribbon.Button3)
                ' Dateien sorts with the de-DE culture of the UI thread, so "a.pdf" comes before
                ' "Ohne PDF.MSG"; an ordinal sort would reverse them, since "O" precedes "a".
                Assert.Equal({"a.pdf", "b.pdf", "Ohne PDF.MSG"}, s.Dateien())
                Assert.Empty(Directory.GetFiles(s.Posteingang))
                Assert.Equal(3, Directory.GetFiles(Path.Combine(s.Posteingang, "Erledigt", "2026")).Length)
                Assert.Contains(s.Meldungen, Function(m) m.Contains("Es wurden (3) E-Mails erfolgreich"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Als_PDF_speichern_laesst_die_EMail_ohne_PDF_aus_und_loescht_sie_nicht()
        MitSitzung({"MultiSelectPDFohneAnhangAlsMSGspeichern=1", "NachSpeichernEMailLoeschen=1"},
            Sub(s)
                DreiMails(s)
                s.Starten()
                ' Button5 skips the mail without a PDF despite the MSG fallback, and deleting
                ' applies only to the two saved mails, leaving one in the inbox.
                s.Klick(s.Ribbon.Button5)
                Assert.Equal({"a.pdf", "b.pdf"}, s.Dateien())
                Assert.Single(Directory.GetFiles(s.Posteingang))
                Einstellungen_wie_vorher(s)
            End Sub)
    End Sub

    <Fact>
    Public Sub Als_MSG_speichern_schreibt_jede_EMail()
        MitSitzung({"MultiSelectPDFohneAnhangAlsMSGspeichern=1"},
            Sub(s)
                DreiMails(s)
                s.Starten()
                s.Klick(s.Ribbon.Button4)
                ' Button4 writes every mail as .MSG named after its subject, whatever its
                ' attachments.
                Assert.Equal({"Erste.MSG", "Ohne PDF.MSG", "Zweite.MSG"}, s.Dateien())
                Einstellungen_wie_vorher(s)
            End Sub)
    End Sub

    <Fact>
    Public Sub Als_PDF_sonst_MSG_speichern()
        MitSitzung({"MultiSelectPDFohneAnhangAlsMSGspeichern=0"},
            Sub(s)
                DreiMails(s)
                s.Starten()
                s.Klick(s.Ribbon.Button6)
                Assert.Equal({"a.pdf", "b.pdf", "Ohne PDF.MSG"}, s.Dateien())
                ' The flag was set to 0, yet Button6 still saved the PDF-less mail as .MSG, and
                ' the flag must still read false afterwards.
                Assert.False(Global.Mail2Disk.MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN)
            End Sub)
    End Sub

End Class
