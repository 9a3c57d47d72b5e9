' Runs when the ribbon loads and reads the add-in's per-user settings from one registry key into
' shared variables, some qualified with Variablen, and mirrors several of them onto ribbon check
' boxes. Most settings follow one pattern: read a value with a default, replace Nothing with a
' fallback, then either test the text against "1" or keep it as a string. The button flags are
' written back to the registry the first time they are found unset, and then applied through
' ButtonVerhaltenAnpassen. After that the license step looks for a key file beside the add-in
' assembly; if none is accepted, it falls back to a domain-name test and a decoded trial save
' counter. One Try covers all of these steps, so the first exception ends loading and shows one
' informational message.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.IO
Imports System.Windows.Forms
Imports System.Management
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase


    ''' <summary>
    ''' Load handler for the ribbon. The globals filled here are what the other ribbon handlers
    ''' later read as the user's saved choices.
    ''' </summary>
    Private Sub MailToDisk_ribbon_Load(sender As Object, e As RibbonUIEventArgs) Handles MyBase.Load

        ' Tab visibility is set before the Try, so it applies even if the registry reads below
        ' fail. The settings are loaded even when the tab is hidden.
        If Variablen.Mail2DiskAktivieren = False Then
            Me.Tab1.Visible = False
        Else : Me.Tab1.Visible = True
        End If

        ' All steps share this one Try. An exception in any read therefore skips every step after
        ' it, including the button adjustment and the license check.
        Try


            '-------------------------------------------------------------------------------------------------------------------------
            ' Einstelllen nach Programmstart einlesen
            '------------------------------------------------------------------------------------------------------------------------- 
            Dim KeyValue
            ' Registry.GetValue returns the given default when the value name is missing, but
            ' Nothing when the key itself does not exist. That is why every read is followed by an
            ' IsNothing fallback. Example: on a profile where the Einstellungen key was never
            ' created, this returns Nothing and the next line turns it into "0".
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "GesamteEMailSpeichern", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' Only the exact text "1" turns the option on; "0", "true" or any other text leaves it
            ' off. ToString lets a numeric registry value 1 match as well.
            If KeyValue.ToString = "1" Then
                GESAMTE_EMAIL_SPEICHERN = True
                ' The check box is set from the same value as the variable, so the ribbon shows
                ' the loaded state.
                Chk_gesamteEMailspeichern.Checked = True
            Else
                GESAMTE_EMAIL_SPEICHERN = False
                Chk_gesamteEMailspeichern.Checked = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Einstelllen nach Programmstart einlesen
            '-------------------------------------------------------------------------------------------------------------------------
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "AlleAnlagenSpeichern", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' The two attachment flags are always set as opposites, so exactly one of them is True
            ' after loading. No check box is updated for this pair.
            If KeyValue.ToString = "1" Then
                ALLE_ANLAGEN_SPEICHERN = True
                NUR_AUSGEWÄHLTE_ANLAGEN_SPEICHERN = False
            Else
                ALLE_ANLAGEN_SPEICHERN = False
                NUR_AUSGEWÄHLTE_ANLAGEN_SPEICHERN = True
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' nur die PDF-Anhänge speichern
            '-------------------------------------------------------------------------------------------------------------------------

            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "NurPDFAnzeigen", "1")
            ' This setting defaults to "1", unlike most others. A missing value name yields "1"
            ' and turns PDF-only on, while a missing key yields Nothing and the fallback "0" turns
            ' it off.
            If IsNothing(KeyValue) Then KeyValue = "0"
            If KeyValue.ToString = "1" Then
                NUR_PDF_ANHÄNGE_SPEICHERN = True
                Chk_NurPDFAnzeigen.Checked = True
            Else
                NUR_PDF_ANHÄNGE_SPEICHERN = False
                Chk_NurPDFAnzeigen.Checked = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' NachSpeichernEMailLoeschen
            '-------------------------------------------------------------------------------------------------------------------------

            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "NachSpeichernEMailLoeschen", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' Deleting after saving is mirrored on its own check box; the move option below has no
            ' check box in this method.
            If KeyValue.ToString = "1" Then
                NACH_SPEICHERN_EMAIL_LÖSCHEN = True
                Chk_NachSpeichernLöschen.Checked = True
            Else
                NACH_SPEICHERN_EMAIL_LÖSCHEN = False
                Chk_NachSpeichernLöschen.Checked = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' NachSpeichernEMailVerschieben
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "NachSpeichernEMailVerschieben", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            If KeyValue.ToString = "1" Then
                ' Only the variable is set for the move option. The target folder comes from a
                ' separate string value read further down.
                NACH_SPEICHERN_EMAIL_VERSCHIEBEN = True
            Else
                NACH_SPEICHERN_EMAIL_VERSCHIEBEN = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' EmbeddedAnhaengeNichtSpeichern
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "EmbeddedAnhaengeNichtSpeichern", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            If KeyValue.ToString = "1" Then
                ' Like the move option, this flag is set only in the variable, with no ribbon
                ' control updated.
                EMBEDDED_ANHÄNGE_NICHT_SPEICHERN = True
            Else
                EMBEDDED_ANHÄNGE_NICHT_SPEICHERN = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' MeldungenAnzeigen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "MeldungenAnzeigen", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' The messages flag uses the same "1" test and is mirrored on its own check box.
            If KeyValue.ToString = "1" Then
                MELDUNGENANZEIGEN = True
                Chk_MeldungenAnzeigen.Checked = True
            Else
                MELDUNGENANZEIGEN = False
                Chk_MeldungenAnzeigen.Checked = False
            End If


            '-------------------------------------------------------------------------------------------------------------------------
            ' DoppelterDateinameAnpassen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "DoppelterDateinameAnpassen", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' The duplicate-name flag is read and mirrored the same way; how names are adjusted is
            ' decided elsewhere from this variable.
            If KeyValue.ToString = "1" Then
                DOPPELTERDATEINAMEANPASSEN = True
                Chk_DoppelterDateinameAnpassen.Checked = True
            Else
                DOPPELTERDATEINAMEANPASSEN = False
                Chk_DoppelterDateinameAnpassen.Checked = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' NachSpeichernEMail verschieben nach
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "NachSpeichernVerschiebenNach", "")
            ' String settings keep the raw text instead of a "1" test. A missing key or an empty
            ' value both end as empty text.
            If IsNothing(KeyValue) Then KeyValue = ""
            If KeyValue.ToString = "" Then
                NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH = ""

            Else
                ' Any non-empty text is taken as the move target without checking that it exists.
                NACH_SPEICHERN_EMAIL_VERSCHIEBEN_NACH = KeyValue.ToString
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' dateienzippen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "DateienZippen", "0")
            If IsNothing(KeyValue) Then KeyValue = "0"
            ' The zip flag is mirrored on its check box like the other yes/no options.
            If KeyValue.ToString = "1" Then
                DATEIEN_ZIPPEN = True
                Chk_Zippen.Checked = True
            Else
                DATEIEN_ZIPPEN = False
                Chk_Zippen.Checked = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' speicherort
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "EMailSpeichernUnter", "")
            If IsNothing(KeyValue) Then KeyValue = ""
            ' The save location is read as text here. Its trailing backslash is added only at the
            ' end of the method.
            If KeyValue.ToString = "" Then
                SPEICHERORT = ""

            Else
                SPEICHERORT = KeyValue.ToString
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' MultiSelectPDFohneAnhangAlsMSGspeichern
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "MultiSelectPDFohneAnhangAlsMSGspeichern", "1")
            ' This setting also defaults to "1", so it is on when only the value name is missing
            ' and off when the key is missing.
            If IsNothing(KeyValue) Then KeyValue = "0"
            If KeyValue.ToString = "1" Then
                MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = True
            Else
                MULTISELECTPDFOHNEANHANGALSMSGSPEICHERN = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Flowwer Instanz - Anschrift
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "FlowwerInstanz", "")
            If IsNothing(KeyValue) Then KeyValue = ""
            ' The instance and token values are stored as read, with empty text as the fallback;
            ' no "1" test applies to them.
            Variablen.FlowwerInstanz = KeyValue

            '-------------------------------------------------------------------------------------------------------------------------
            ' FlowwerToken
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "FlowwerToken", "")
            If IsNothing(KeyValue) Then KeyValue = ""
            Variablen.FlowwerToken = KeyValue

            '-------------------------------------------------------------------------------------------------------------------------
            ' FTP User checken
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "FTPUser", "")
            If IsNothing(KeyValue) Then KeyValue = ""
            ' The FTP user name is kept as text, empty when nothing is stored.
            If KeyValue.ToString = "" Then
                FTP_User = ""
            Else
                FTP_User = KeyValue.ToString
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button1 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button1", "2")
            ' Button values use "2" as a "not yet set" marker. Both a missing value name and a
            ' missing key end up as "2".
            If IsNothing(KeyValue) Then KeyValue = "2"
            ' On first run the marker is replaced by "1" in the registry, but this run's flag is
            ' still computed from the in-memory "2". Example: on a fresh profile KeyValue is "2",
            ' the registry gets "1" and Button1 is False; on the next load "1" is read and Button1
            ' becomes True.
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button1", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button1 = True
            Else
                BUTTON_VERHALTEN.Button1 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button2 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button2", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            ' For Button2 the value written on first run is "2" itself. The registry therefore
            ' keeps the marker, and Button2 stays False on later loads until something else stores
            ' "1".
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button2", "2")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button2 = True
            Else
                BUTTON_VERHALTEN.Button2 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button3 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button3", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            ' Button3 through Button6 and ButtonE repeat the Button1 pattern: they are False on
            ' the very first load and True afterwards unless another value is stored.
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button3", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button3 = True
            Else
                BUTTON_VERHALTEN.Button3 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button4 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button4", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button4", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button4 = True
            Else
                BUTTON_VERHALTEN.Button4 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button5 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button5", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button5", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button5 = True
            Else
                BUTTON_VERHALTEN.Button5 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Button6 überprüfen
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button6", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Button6", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Button6 = True
            Else
                BUTTON_VERHALTEN.Button6 = False
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' Einstellungen auslesen -  ButtonE
            '------------------------------------------------------------------------------------------------------------------------- 
            KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "ButtonE", "2")
            If IsNothing(KeyValue) Then KeyValue = "2"
            ' ButtonE drives BUTTON_VERHALTEN.Einstellungen. All seven button flags are set before
            ' ButtonVerhaltenAnpassen runs, so it sees the complete set.
            If KeyValue = "2" Then My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "ButtonE", "1")
            If KeyValue.ToString = "1" Then
                BUTTON_VERHALTEN.Einstellungen = True
            Else
                BUTTON_VERHALTEN.Einstellungen = False
            End If


            '-------------------------------------------------------------------------------------------------------------------------
            ' Button-Verhalten anpassen
            '-------------------------------------------------------------------------------------------------------------------------
            Call ButtonVerhaltenAnpassen()
            '-------------------------------------------------------------------------------------------------------------------------
            ' Lizenz überprüfen 
            '-------------------------------------------------------------------------------------------------------------------------

            ' 04.01.2020
            ' funktionierndes Lizenz-Modell 
            Dim key As String = "0"
            ' The license file is looked for next to the add-in assembly. Its folder is taken from
            ' CodeBase rather than Location.
            Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim filename As String = assembly.Location
            Dim uri As New System.Uri(assembly.CodeBase)
            Dim assemblypath As String = System.IO.Path.GetDirectoryName(uri.LocalPath.ToString())

            Dim seznam As String = assemblypath
            ' GetDirectoryName returns no trailing separator except for a drive root such as
            ' "C:\". The check adds one only when needed, giving "C:\AddIn\LizenzKey.txt" in the
            ' example above.
            If Not seznam.EndsWith("\") Then
                seznam = seznam & "\"
            End If
            seznam = seznam & "LizenzKey.txt"

            ' Without the file, key stays "0". Its length of 1 fails the length test below, so no
            ' key check runs.
            If File.Exists(seznam) Then
                ' The whole file content, including any trailing line break, is passed on as the
                ' key.
                key = My.Computer.FileSystem.ReadAllText(seznam)
            End If

            ' Trial is assumed first. It is cleared only by an accepted key or the domain test
            ' below; every other path leaves trial mode on.
            TRIAL = True

            ' Keys of one or two characters are treated like no key and never reach
            ' SecurityManager.
            If key.Length > 2 Then
                Dim LIZENZhelpClass As New SecurityManager
                ' When CheckKey accepts the key, Button1 and Button8 are disabled and hidden; in
                ' trial mode they stay as the ribbon defines them.
                If LIZENZhelpClass.CheckKey(key) Then
                    TRIAL = False
                    Me.Button1.Enabled = False
                    Me.Button1.Visible = False
                    Me.Button8.Enabled = False
                    Me.Button8.Visible = False
                End If
            End If


            ' wenn Trial noch aktiv, überprüfen, ob es sich um eine interne Maschine handelt
            ' die Domäne also mit d00 beginnt
            If TRIAL Then
                ' The domain name is lowercased before the prefix test, so the match ignores case:
                ' "D00ABC" and "d00abc" both clear TRIAL.
                Dim domainname As String = LCase(System.Environment.UserDomainName).ToString
                If domainname.StartsWith("d00") Then
                    TRIAL = False
                End If
            End If

            ' Zählung der Speicherungen unter MyTrial vornehmen
            If TRIAL Then
                ' The save count is stored as encoded text and turned into a number by
                ' AnzahlDecoding. When the value is missing, the built-in encoded default is
                ' decoded instead. The count is read only while TRIAL is still set.
                KeyValue = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\GARVENIA\EMail2Disk\Einstellungen", "Speicherungen", "Rg+mLx+wRzA=")
                ANZAHLSPEICHERUNGEN_TRIAL = AnzahlDecoding(KeyValue.ToString)
            End If

            '-------------------------------------------------------------------------------------------------------------------------
            ' überprüfen, ob Backslash vorhanden, wenn Speichervariable nicht gefüllt
            '-------------------------------------------------------------------------------------------------------------------------
            If Variablen.SPEICHERORT.EndsWith("\") = False Then
                Variablen.SPEICHERORT = Variablen.SPEICHERORT & "\"
            End If
            ' An empty save location would have become "\" in the step above. This line resets it
            ' to empty, so "not set" stays recognisable as empty text.
            If Variablen.SPEICHERORT = "\" Then Variablen.SPEICHERORT = ""

        Catch
            ' The message appears once for whichever read failed first. The ADDINNAME text is used
            ' in the title, and settings read before the failure keep their loaded values.
            MsgBox("Beim Start Ihres Add-Ins Mail2DISK ist beim Auslesen der Registry- Werte ein Fehler aufgetreten. " &
                   "Möglicherweise ist der volle Funktionsumfang der Anwendung nicht gewährleistet.", vbInformation + vbOKOnly,
                   ADDINNAME & " - Fehler in Add-In MAIL2DISK")
        End Try


    End Sub

End Class
