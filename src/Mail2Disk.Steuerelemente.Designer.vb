Partial Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mail2Disk))
		Dim RibbonDialogLauncherImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher()
		Dim RibbonDialogLauncherImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher()
		Dim RibbonDialogLauncherImpl3 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher()
		Dim RibbonDialogLauncherImpl4 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = Me.Factory.CreateRibbonDialogLauncher()
		Dim RibbonDropDownItemImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
		Dim RibbonDropDownItemImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
		Dim RibbonDropDownItemImpl3 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
		Dim RibbonDropDownItemImpl4 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
		Me.Tab1 = Me.Factory.CreateRibbonTab()
		Me.Gruppe_DISKAktionen = Me.Factory.CreateRibbonGroup()
		Me.cmd_Ausführen = Me.Factory.CreateRibbonButton()
		Me.Button3 = Me.Factory.CreateRibbonButton()
		Me.Button5 = Me.Factory.CreateRibbonButton()
		Me.Button4 = Me.Factory.CreateRibbonButton()
		Me.Button6 = Me.Factory.CreateRibbonButton()
		Me.GroupDISKEinstellungen = Me.Factory.CreateRibbonGroup()
		Me.Chk_gesamteEMailspeichern = Me.Factory.CreateRibbonCheckBox()
		Me.Chk_NurPDFAnzeigen = Me.Factory.CreateRibbonCheckBox()
		Me.Chk_NachSpeichernLöschen = Me.Factory.CreateRibbonCheckBox()
		Me.Chk_Zippen = Me.Factory.CreateRibbonCheckBox()
		Me.Chk_DoppelterDateinameAnpassen = Me.Factory.CreateRibbonCheckBox()
		Me.Chk_MeldungenAnzeigen = Me.Factory.CreateRibbonCheckBox()
		Me.Button2 = Me.Factory.CreateRibbonButton()
		Me.GroupDISKUeber = Me.Factory.CreateRibbonGroup()
		Me.cmd_Ueber = Me.Factory.CreateRibbonButton()
		Me.Button1 = Me.Factory.CreateRibbonButton()
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.Tab2 = Me.Factory.CreateRibbonTab()
		Me.GroupFlowwerAktionen = Me.Factory.CreateRibbonGroup()
		Me.CMD_Aktion_Flowwer_Speichern = Me.Factory.CreateRibbonButton()
		Me.CMD_Aktion_Flowwer_AlleSpeichern = Me.Factory.CreateRibbonButton()
		Me.Group1 = Me.Factory.CreateRibbonGroup()
		Me.Button12 = Me.Factory.CreateRibbonButton()
		Me.GroupFlowwerUeber = Me.Factory.CreateRibbonGroup()
		Me.Button7 = Me.Factory.CreateRibbonButton()
		Me.Button8 = Me.Factory.CreateRibbonButton()
		Me.Tab3 = Me.Factory.CreateRibbonTab()
		Me.GroupDUOAktionen = Me.Factory.CreateRibbonGroup()
		Me.cmd_Aktion_DUO_Speichern = Me.Factory.CreateRibbonButton()
		Me.cmd_Aktion_DUO_AlleSpeichern = Me.Factory.CreateRibbonButton()
		Me.cmd_Aktion_DUO_AlleSpeichernPDF = Me.Factory.CreateRibbonButton()
		Me.cmd_Aktion_DUO_AlleSpeichernMSG = Me.Factory.CreateRibbonButton()
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG = Me.Factory.CreateRibbonButton()
		Me.GroupDUOEinstellungen = Me.Factory.CreateRibbonGroup()
		Me.Button11 = Me.Factory.CreateRibbonButton()
		Me.EditBox1 = Me.Factory.CreateRibbonEditBox()
		Me.EditBox2 = Me.Factory.CreateRibbonEditBox()
		Me.Separator1 = Me.Factory.CreateRibbonSeparator()
		Me.Box1 = Me.Factory.CreateRibbonBox()
		Me.Gallery1 = Me.Factory.CreateRibbonGallery()
		Me.GroupDUOUeber = Me.Factory.CreateRibbonGroup()
		Me.Button9 = Me.Factory.CreateRibbonButton()
		Me.Button10 = Me.Factory.CreateRibbonButton()
		Me.Tab1.SuspendLayout()
		Me.Gruppe_DISKAktionen.SuspendLayout()
		Me.GroupDISKEinstellungen.SuspendLayout()
		Me.GroupDISKUeber.SuspendLayout()
		Me.Tab2.SuspendLayout()
		Me.GroupFlowwerAktionen.SuspendLayout()
		Me.Group1.SuspendLayout()
		Me.GroupFlowwerUeber.SuspendLayout()
		Me.Tab3.SuspendLayout()
		Me.GroupDUOAktionen.SuspendLayout()
		Me.GroupDUOEinstellungen.SuspendLayout()
		Me.Box1.SuspendLayout()
		Me.GroupDUOUeber.SuspendLayout()
		Me.SuspendLayout()
		'
		'Tab1
		'
		Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
		Me.Tab1.Groups.Add(Me.Gruppe_DISKAktionen)
		Me.Tab1.Groups.Add(Me.GroupDISKEinstellungen)
		Me.Tab1.Groups.Add(Me.GroupDISKUeber)
		Me.Tab1.Label = "MAIL2DISK"
		Me.Tab1.Name = "Tab1"
		Me.Tab1.Visible = False
		'
		'Gruppe_DISKAktionen
		'
		Me.Gruppe_DISKAktionen.Items.Add(Me.cmd_Ausführen)
		Me.Gruppe_DISKAktionen.Items.Add(Me.Button3)
		Me.Gruppe_DISKAktionen.Items.Add(Me.Button5)
		Me.Gruppe_DISKAktionen.Items.Add(Me.Button4)
		Me.Gruppe_DISKAktionen.Items.Add(Me.Button6)
		Me.Gruppe_DISKAktionen.Label = "Aktionen"
		Me.Gruppe_DISKAktionen.Name = "Gruppe_DISKAktionen"
		'
		'cmd_Ausführen
		'
		Me.cmd_Ausführen.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Ausführen.Image = CType(resources.GetObject("cmd_Ausführen.Image"), System.Drawing.Image)
		Me.cmd_Ausführen.Label = "E-Mail speichern"
		Me.cmd_Ausführen.Name = "cmd_Ausführen"
		Me.cmd_Ausführen.ScreenTip = "Speichert die aktuell markierte E-Mail mit den vorbelegten Einstellungen ab"
		Me.cmd_Ausführen.ShowImage = True
		'
		'Button3
		'
		Me.Button3.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
		Me.Button3.Label = "Alle E-Mails speichern"
		Me.Button3.Name = "Button3"
		Me.Button3.ScreenTip = "Speichert alle E-Mails im Ordner mit den vorbelegten Einstellungen ab"
		Me.Button3.ShowImage = True
		'
		'Button5
		'
		Me.Button5.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
		Me.Button5.Label = "E-Mails als PDF speichern"
		Me.Button5.Name = "Button5"
		Me.Button5.ScreenTip = "Speichert alle E-Mail Anhänge im Ordner als PDF Datei"
		Me.Button5.ShowImage = True
		'
		'Button4
		'
		Me.Button4.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
		Me.Button4.Label = "E-Mails als .MSG speichern"
		Me.Button4.Name = "Button4"
		Me.Button4.ScreenTip = "Speichert alle E-Mails samt Anhängen im Ordner als MSG Datei"
		Me.Button4.ShowImage = True
		'
		'Button6
		'
		Me.Button6.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
		Me.Button6.Label = "E-Mails speichern als PDF, sonst .MSG"
		Me.Button6.Name = "Button6"
		Me.Button6.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird di" &
    "e E-Mail als MSG Datei  gespeichert"
		Me.Button6.ShowImage = True
		'
		'GroupDISKEinstellungen
		'
		Me.GroupDISKEinstellungen.DialogLauncher = RibbonDialogLauncherImpl1
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_gesamteEMailspeichern)
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_NurPDFAnzeigen)
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_NachSpeichernLöschen)
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_Zippen)
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_DoppelterDateinameAnpassen)
		Me.GroupDISKEinstellungen.Items.Add(Me.Chk_MeldungenAnzeigen)
		Me.GroupDISKEinstellungen.Items.Add(Me.Button2)
		Me.GroupDISKEinstellungen.Label = "Einstellungen"
		Me.GroupDISKEinstellungen.Name = "GroupDISKEinstellungen"
		'
		'Chk_gesamteEMailspeichern
		'
		Me.Chk_gesamteEMailspeichern.Label = "gesamte E-Mail Speichern (.MSG)"
		Me.Chk_gesamteEMailspeichern.Name = "Chk_gesamteEMailspeichern"
		Me.Chk_gesamteEMailspeichern.ScreenTip = "Die gesamte E-Mail mit allen Anhängen wird als .MSG Datei gespeichert"
		'
		'Chk_NurPDFAnzeigen
		'
		Me.Chk_NurPDFAnzeigen.Label = "Nur PDF Anhänge speichern"
		Me.Chk_NurPDFAnzeigen.Name = "Chk_NurPDFAnzeigen"
		Me.Chk_NurPDFAnzeigen.ScreenTip = "Es werden nur PDF Anhänge gespeichert"
		'
		'Chk_NachSpeichernLöschen
		'
		Me.Chk_NachSpeichernLöschen.Label = "nach Speichern E-Mail löschen"
		Me.Chk_NachSpeichernLöschen.Name = "Chk_NachSpeichernLöschen"
		Me.Chk_NachSpeichernLöschen.ScreenTip = "E-Mail nach dem Speichern löschen. Diese Einstellung ist nicht empfohlen"
		'
		'Chk_Zippen
		'
		Me.Chk_Zippen.Label = "Datei(en) zippen (komprimieren)"
		Me.Chk_Zippen.Name = "Chk_Zippen"
		Me.Chk_Zippen.ScreenTip = "E-Mail bzw. Anhänge werden als .ZIP Datei abgelegt. Dies verkleinert die Dateigr" &
    "öße"
		'
		'Chk_DoppelterDateinameAnpassen
		'
		Me.Chk_DoppelterDateinameAnpassen.Label = "doppelte Dateinamen vermeiden"
		Me.Chk_DoppelterDateinameAnpassen.Name = "Chk_DoppelterDateinameAnpassen"
		Me.Chk_DoppelterDateinameAnpassen.ScreenTip = "Wenn eine Datei oder Anhang bereits im Zielverzeichnis existiert wird ein eindeut" &
    "iger Dateiname vergeben."
		'
		'Chk_MeldungenAnzeigen
		'
		Me.Chk_MeldungenAnzeigen.Label = "Meldungen anzeigen"
		Me.Chk_MeldungenAnzeigen.Name = "Chk_MeldungenAnzeigen"
		Me.Chk_MeldungenAnzeigen.ScreenTip = "Statusmeldungen, Programmmeldungen werden angezeigt. Diese Option kann bei fortg" &
    "schrittener Nutzung deaktiviertw werden"
		'
		'Button2
		'
		Me.Button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
		Me.Button2.Label = "Alle Einstellungen"
		Me.Button2.Name = "Button2"
		Me.Button2.ScreenTip = "Öffnet das Fenster Einstellungen"
		Me.Button2.ShowImage = True
		'
		'GroupDISKUeber
		'
		Me.GroupDISKUeber.Items.Add(Me.cmd_Ueber)
		Me.GroupDISKUeber.Items.Add(Me.Button1)
		Me.GroupDISKUeber.Label = "Über"
		Me.GroupDISKUeber.Name = "GroupDISKUeber"
		'
		'cmd_Ueber
		'
		Me.cmd_Ueber.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Ueber.Image = CType(resources.GetObject("cmd_Ueber.Image"), System.Drawing.Image)
		Me.cmd_Ueber.Label = "  Information"
		Me.cmd_Ueber.Name = "cmd_Ueber"
		Me.cmd_Ueber.ScreenTip = "Informationen und Kontaktdaten über den Autor"
		Me.cmd_Ueber.ShowImage = True
		'
		'Button1
		'
		Me.Button1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
		Me.Button1.Label = "  Registrierung"
		Me.Button1.Name = "Button1"
		Me.Button1.ScreenTip = "Aktivierung und Freischaltung von MAIL2DISK"
		Me.Button1.ShowImage = True
		'
		'Tab2
		'
		Me.Tab2.Groups.Add(Me.GroupFlowwerAktionen)
		Me.Tab2.Groups.Add(Me.Group1)
		Me.Tab2.Groups.Add(Me.GroupFlowwerUeber)
		Me.Tab2.Label = "MAIL2flowwer"
		Me.Tab2.Name = "Tab2"
		'
		'GroupFlowwerAktionen
		'
		Me.GroupFlowwerAktionen.Items.Add(Me.CMD_Aktion_Flowwer_Speichern)
		Me.GroupFlowwerAktionen.Items.Add(Me.CMD_Aktion_Flowwer_AlleSpeichern)
		Me.GroupFlowwerAktionen.Label = "Aktionen"
		Me.GroupFlowwerAktionen.Name = "GroupFlowwerAktionen"
		'
		'CMD_Aktion_Flowwer_Speichern
		'
		Me.CMD_Aktion_Flowwer_Speichern.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.CMD_Aktion_Flowwer_Speichern.Image = CType(resources.GetObject("CMD_Aktion_Flowwer_Speichern.Image"), System.Drawing.Image)
		Me.CMD_Aktion_Flowwer_Speichern.Label = "PDF Anhang an flowwer senden"
		Me.CMD_Aktion_Flowwer_Speichern.Name = "CMD_Aktion_Flowwer_Speichern"
		Me.CMD_Aktion_Flowwer_Speichern.ScreenTip = "Speichert die aktuell markierte E-Mail mit den vorbelegten Einstellungen ab"
		Me.CMD_Aktion_Flowwer_Speichern.ShowImage = True
		Me.CMD_Aktion_Flowwer_Speichern.SuperTip = "Speichert die aktuell markierte E-Mail mit den vorbelegten Einstellungen ab"
		'
		'CMD_Aktion_Flowwer_AlleSpeichern
		'
		Me.CMD_Aktion_Flowwer_AlleSpeichern.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.CMD_Aktion_Flowwer_AlleSpeichern.Image = CType(resources.GetObject("CMD_Aktion_Flowwer_AlleSpeichern.Image"), System.Drawing.Image)
		Me.CMD_Aktion_Flowwer_AlleSpeichern.Label = "Alle E-Mail Anhänge an flowwer senden"
		Me.CMD_Aktion_Flowwer_AlleSpeichern.Name = "CMD_Aktion_Flowwer_AlleSpeichern"
		Me.CMD_Aktion_Flowwer_AlleSpeichern.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		Me.CMD_Aktion_Flowwer_AlleSpeichern.ShowImage = True
		Me.CMD_Aktion_Flowwer_AlleSpeichern.SuperTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		'
		'Group1
		'
		Me.Group1.DialogLauncher = RibbonDialogLauncherImpl2
		Me.Group1.Items.Add(Me.Button12)
		Me.Group1.Label = "Einstellungen"
		Me.Group1.Name = "Group1"
		'
		'Button12
		'
		Me.Button12.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button12.Image = CType(resources.GetObject("Button12.Image"), System.Drawing.Image)
		Me.Button12.Label = "Flowwer API Zugang"
		Me.Button12.Name = "Button12"
		Me.Button12.ScreenTip = "Informationen und Kontaktdaten über den Autor"
		Me.Button12.ShowImage = True
		'
		'GroupFlowwerUeber
		'
		Me.GroupFlowwerUeber.DialogLauncher = RibbonDialogLauncherImpl3
		Me.GroupFlowwerUeber.Items.Add(Me.Button7)
		Me.GroupFlowwerUeber.Items.Add(Me.Button8)
		Me.GroupFlowwerUeber.Label = "Über"
		Me.GroupFlowwerUeber.Name = "GroupFlowwerUeber"
		'
		'Button7
		'
		Me.Button7.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
		Me.Button7.Label = "  Information"
		Me.Button7.Name = "Button7"
		Me.Button7.ScreenTip = "Informationen und Kontaktdaten über den Autor"
		Me.Button7.ShowImage = True
		'
		'Button8
		'
		Me.Button8.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
		Me.Button8.Label = "  Registrierung"
		Me.Button8.Name = "Button8"
		Me.Button8.ScreenTip = "Aktivierung und Freischaltung von MAIL2DISK"
		Me.Button8.ShowImage = True
		'
		'Tab3
		'
		Me.Tab3.Groups.Add(Me.GroupDUOAktionen)
		Me.Tab3.Groups.Add(Me.GroupDUOEinstellungen)
		Me.Tab3.Groups.Add(Me.GroupDUOUeber)
		Me.Tab3.Label = "MAIL2DUO"
		Me.Tab3.Name = "Tab3"
		Me.Tab3.Visible = False
		'
		'GroupDUOAktionen
		'
		Me.GroupDUOAktionen.Items.Add(Me.cmd_Aktion_DUO_Speichern)
		Me.GroupDUOAktionen.Items.Add(Me.cmd_Aktion_DUO_AlleSpeichern)
		Me.GroupDUOAktionen.Items.Add(Me.cmd_Aktion_DUO_AlleSpeichernPDF)
		Me.GroupDUOAktionen.Items.Add(Me.cmd_Aktion_DUO_AlleSpeichernMSG)
		Me.GroupDUOAktionen.Items.Add(Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG)
		Me.GroupDUOAktionen.Label = "Aktionen"
		Me.GroupDUOAktionen.Name = "GroupDUOAktionen"
		'
		'cmd_Aktion_DUO_Speichern
		'
		Me.cmd_Aktion_DUO_Speichern.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Aktion_DUO_Speichern.Image = CType(resources.GetObject("cmd_Aktion_DUO_Speichern.Image"), System.Drawing.Image)
		Me.cmd_Aktion_DUO_Speichern.Label = "PDF Anhang an DUO senden"
		Me.cmd_Aktion_DUO_Speichern.Name = "cmd_Aktion_DUO_Speichern"
		Me.cmd_Aktion_DUO_Speichern.ScreenTip = "Speichert die aktuell markierte E-Mail mit den vorbelegten Einstellungen ab"
		Me.cmd_Aktion_DUO_Speichern.ShowImage = True
		Me.cmd_Aktion_DUO_Speichern.SuperTip = "Speichert die aktuell markierte E-Mail mit den vorbelegten Einstellungen ab"
		'
		'cmd_Aktion_DUO_AlleSpeichern
		'
		Me.cmd_Aktion_DUO_AlleSpeichern.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Aktion_DUO_AlleSpeichern.Image = CType(resources.GetObject("cmd_Aktion_DUO_AlleSpeichern.Image"), System.Drawing.Image)
		Me.cmd_Aktion_DUO_AlleSpeichern.Label = "Alle E-Mail Anhänge an DUO senden"
		Me.cmd_Aktion_DUO_AlleSpeichern.Name = "cmd_Aktion_DUO_AlleSpeichern"
		Me.cmd_Aktion_DUO_AlleSpeichern.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		Me.cmd_Aktion_DUO_AlleSpeichern.ShowImage = True
		Me.cmd_Aktion_DUO_AlleSpeichern.SuperTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		'
		'cmd_Aktion_DUO_AlleSpeichernPDF
		'
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.Image = CType(resources.GetObject("cmd_Aktion_DUO_AlleSpeichernPDF.Image"), System.Drawing.Image)
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.Label = "Alle E-Mail Anhänge an DUO senden"
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.Name = "cmd_Aktion_DUO_AlleSpeichernPDF"
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.ShowImage = True
		Me.cmd_Aktion_DUO_AlleSpeichernPDF.SuperTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		'
		'cmd_Aktion_DUO_AlleSpeichernMSG
		'
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.Image = CType(resources.GetObject("cmd_Aktion_DUO_AlleSpeichernMSG.Image"), System.Drawing.Image)
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.Label = "Alle E-Mail Anhänge an DUO senden"
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.Name = "cmd_Aktion_DUO_AlleSpeichernMSG"
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.ShowImage = True
		Me.cmd_Aktion_DUO_AlleSpeichernMSG.SuperTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		'
		'cmd_Aktion_DUO_AlleSpeichernPDFMSG
		'
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.Image = CType(resources.GetObject("cmd_Aktion_DUO_AlleSpeichernPDFMSG.Image"), System.Drawing.Image)
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.Label = "Alle E-Mail Anhänge an DUO senden"
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.Name = "cmd_Aktion_DUO_AlleSpeichernPDFMSG"
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.ScreenTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.ShowImage = True
		Me.cmd_Aktion_DUO_AlleSpeichernPDFMSG.SuperTip = "Speichert alle E-Mail Anhänge als PDF Datei, falls kein Anhang vorhanden wird die" &
    " E-Mail als MSG Datei  gespeichert"
		'
		'GroupDUOEinstellungen
		'
		Me.GroupDUOEinstellungen.DialogLauncher = RibbonDialogLauncherImpl4
		Me.GroupDUOEinstellungen.Items.Add(Me.Button11)
		Me.GroupDUOEinstellungen.Items.Add(Me.EditBox1)
		Me.GroupDUOEinstellungen.Items.Add(Me.EditBox2)
		Me.GroupDUOEinstellungen.Items.Add(Me.Separator1)
		Me.GroupDUOEinstellungen.Items.Add(Me.Box1)
		Me.GroupDUOEinstellungen.Label = "DATEV Connect online Einstellungen"
		Me.GroupDUOEinstellungen.Name = "GroupDUOEinstellungen"
		'
		'Button11
		'
		Me.Button11.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button11.Image = CType(resources.GetObject("Button11.Image"), System.Drawing.Image)
		Me.Button11.Label = "  DATEV Connect online"
		Me.Button11.Name = "Button11"
		Me.Button11.ScreenTip = "Informationen und Kontaktdaten über den Autor"
		Me.Button11.ShowImage = True
		'
		'EditBox1
		'
		Me.EditBox1.Label = "Berater.Nr.:"
		Me.EditBox1.MaxLength = 8
		Me.EditBox1.Name = "EditBox1"
		Me.EditBox1.Text = Nothing
		'
		'EditBox2
		'
		Me.EditBox2.Label = "Mdt  .Nr.:    "
		Me.EditBox2.MaxLength = 8
		Me.EditBox2.Name = "EditBox2"
		Me.EditBox2.Text = Nothing
		'
		'Separator1
		'
		Me.Separator1.Name = "Separator1"
		'
		'Box1
		'
		Me.Box1.Items.Add(Me.Gallery1)
		Me.Box1.Name = "Box1"
		'
		'Gallery1
		'
		RibbonDropDownItemImpl1.Label = "Rechnungseingang"
		RibbonDropDownItemImpl2.Label = "Rechnungsausgang"
		RibbonDropDownItemImpl3.Label = "Kasse"
		RibbonDropDownItemImpl4.Label = "Sonstige"
		Me.Gallery1.Items.Add(RibbonDropDownItemImpl1)
		Me.Gallery1.Items.Add(RibbonDropDownItemImpl2)
		Me.Gallery1.Items.Add(RibbonDropDownItemImpl3)
		Me.Gallery1.Items.Add(RibbonDropDownItemImpl4)
		Me.Gallery1.Label = "Belegtyp"
		Me.Gallery1.Name = "Gallery1"
		'
		'GroupDUOUeber
		'
		Me.GroupDUOUeber.Items.Add(Me.Button9)
		Me.GroupDUOUeber.Items.Add(Me.Button10)
		Me.GroupDUOUeber.Label = "Über"
		Me.GroupDUOUeber.Name = "GroupDUOUeber"
		'
		'Button9
		'
		Me.Button9.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
		Me.Button9.Label = "  Information"
		Me.Button9.Name = "Button9"
		Me.Button9.ScreenTip = "Informationen und Kontaktdaten über den Autor"
		Me.Button9.ShowImage = True
		'
		'Button10
		'
		Me.Button10.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
		Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
		Me.Button10.Label = "  Registrierung"
		Me.Button10.Name = "Button10"
		Me.Button10.ScreenTip = "Aktivierung und Freischaltung von MAIL2DISK"
		Me.Button10.ShowImage = True
		'
		'Mail2Disk
		'
		Me.Name = "Mail2Disk"
		Me.RibbonType = "Microsoft.Outlook.Explorer, Microsoft.Outlook.Mail.Read"
		Me.Tabs.Add(Me.Tab1)
		Me.Tabs.Add(Me.Tab2)
		Me.Tabs.Add(Me.Tab3)
		Me.Tab1.ResumeLayout(False)
		Me.Tab1.PerformLayout()
		Me.Gruppe_DISKAktionen.ResumeLayout(False)
		Me.Gruppe_DISKAktionen.PerformLayout()
		Me.GroupDISKEinstellungen.ResumeLayout(False)
		Me.GroupDISKEinstellungen.PerformLayout()
		Me.GroupDISKUeber.ResumeLayout(False)
		Me.GroupDISKUeber.PerformLayout()
		Me.Tab2.ResumeLayout(False)
		Me.Tab2.PerformLayout()
		Me.GroupFlowwerAktionen.ResumeLayout(False)
		Me.GroupFlowwerAktionen.PerformLayout()
		Me.Group1.ResumeLayout(False)
		Me.Group1.PerformLayout()
		Me.GroupFlowwerUeber.ResumeLayout(False)
		Me.GroupFlowwerUeber.PerformLayout()
		Me.Tab3.ResumeLayout(False)
		Me.Tab3.PerformLayout()
		Me.GroupDUOAktionen.ResumeLayout(False)
		Me.GroupDUOAktionen.PerformLayout()
		Me.GroupDUOEinstellungen.ResumeLayout(False)
		Me.GroupDUOEinstellungen.PerformLayout()
		Me.Box1.ResumeLayout(False)
		Me.Box1.PerformLayout()
		Me.GroupDUOUeber.ResumeLayout(False)
		Me.GroupDUOUeber.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
End Class
