<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_Einstellungen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_Speicherort = New System.Windows.Forms.TextBox()
        Me.cmd_Durchsuchen = New System.Windows.Forms.Button()
        Me.chk_GesamteEMailSpeichern = New System.Windows.Forms.CheckBox()
        Me.chk_NurPDFAnzeigen = New System.Windows.Forms.CheckBox()
        Me.chk_AlleAnlagenSpeichern = New System.Windows.Forms.CheckBox()
        Me.chk_EmbeddedAnhaengeNichtSpeichern = New System.Windows.Forms.CheckBox()
        Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern = New System.Windows.Forms.CheckBox()
        Me.chk_DateienZippen = New System.Windows.Forms.CheckBox()
        Me.chk_DoppelterDateinameAnpassen = New System.Windows.Forms.CheckBox()
        Me.chk_MeldungenAnzeigen = New System.Windows.Forms.CheckBox()
        Me.chk_NachSpeichernEMailLoeschen = New System.Windows.Forms.CheckBox()
        Me.chk_NachSpeichernEMailVerschieben = New System.Windows.Forms.CheckBox()
        Me.txt_NachSpeichernVerschiebenNach = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_FlowwerInstanz = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_FlowwerToken = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chk_Button1 = New System.Windows.Forms.CheckBox()
        Me.chk_Button2 = New System.Windows.Forms.CheckBox()
        Me.chk_Button3 = New System.Windows.Forms.CheckBox()
        Me.chk_Button4 = New System.Windows.Forms.CheckBox()
        Me.chk_Button5 = New System.Windows.Forms.CheckBox()
        Me.chk_ButtonE = New System.Windows.Forms.CheckBox()
        Me.chk_Mail2DiskAktivieren = New System.Windows.Forms.CheckBox()
        Me.cmd_Speichern = New System.Windows.Forms.Button()
        Me.cmd_Abbrechen = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Speicherort für E-Mails und Anhänge:"
        '
        'txt_Speicherort
        '
        Me.txt_Speicherort.Location = New System.Drawing.Point(15, 30)
        Me.txt_Speicherort.Name = "txt_Speicherort"
        Me.txt_Speicherort.Size = New System.Drawing.Size(380, 20)
        '
        'cmd_Durchsuchen
        '
        Me.cmd_Durchsuchen.Location = New System.Drawing.Point(400, 28)
        Me.cmd_Durchsuchen.Name = "cmd_Durchsuchen"
        Me.cmd_Durchsuchen.Size = New System.Drawing.Size(35, 28)
        Me.cmd_Durchsuchen.Text = "..."
        Me.cmd_Durchsuchen.UseVisualStyleBackColor = True
        '
        'chk_GesamteEMailSpeichern
        '
        Me.chk_GesamteEMailSpeichern.AutoSize = True
        Me.chk_GesamteEMailSpeichern.Location = New System.Drawing.Point(15, 60)
        Me.chk_GesamteEMailSpeichern.Name = "chk_GesamteEMailSpeichern"
        Me.chk_GesamteEMailSpeichern.Text = "gesamte E-Mail speichern (.MSG)"
        '
        'chk_NurPDFAnzeigen
        '
        Me.chk_NurPDFAnzeigen.AutoSize = True
        Me.chk_NurPDFAnzeigen.Location = New System.Drawing.Point(15, 82)
        Me.chk_NurPDFAnzeigen.Name = "chk_NurPDFAnzeigen"
        Me.chk_NurPDFAnzeigen.Text = "nur PDF Anhänge speichern"
        '
        'chk_AlleAnlagenSpeichern
        '
        Me.chk_AlleAnlagenSpeichern.AutoSize = True
        Me.chk_AlleAnlagenSpeichern.Location = New System.Drawing.Point(15, 104)
        Me.chk_AlleAnlagenSpeichern.Name = "chk_AlleAnlagenSpeichern"
        Me.chk_AlleAnlagenSpeichern.Text = "alle Anlagen speichern"
        '
        'chk_EmbeddedAnhaengeNichtSpeichern
        '
        Me.chk_EmbeddedAnhaengeNichtSpeichern.AutoSize = True
        Me.chk_EmbeddedAnhaengeNichtSpeichern.Location = New System.Drawing.Point(15, 126)
        Me.chk_EmbeddedAnhaengeNichtSpeichern.Name = "chk_EmbeddedAnhaengeNichtSpeichern"
        Me.chk_EmbeddedAnhaengeNichtSpeichern.Text = "eingebettete Anhänge nicht speichern"
        '
        'chk_MultiSelectPDFohneAnhangAlsMSGspeichern
        '
        Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern.AutoSize = True
        Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Location = New System.Drawing.Point(15, 148)
        Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Name = "chk_MultiSelectPDFohneAnhangAlsMSGspeichern"
        Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern.Text = "mehrere E-Mails: ohne PDF Anhang als .MSG speichern"
        '
        'chk_DateienZippen
        '
        Me.chk_DateienZippen.AutoSize = True
        Me.chk_DateienZippen.Location = New System.Drawing.Point(15, 170)
        Me.chk_DateienZippen.Name = "chk_DateienZippen"
        Me.chk_DateienZippen.Text = "Datei(en) zippen (komprimieren)"
        '
        'chk_DoppelterDateinameAnpassen
        '
        Me.chk_DoppelterDateinameAnpassen.AutoSize = True
        Me.chk_DoppelterDateinameAnpassen.Location = New System.Drawing.Point(15, 192)
        Me.chk_DoppelterDateinameAnpassen.Name = "chk_DoppelterDateinameAnpassen"
        Me.chk_DoppelterDateinameAnpassen.Text = "doppelte Dateinamen vermeiden"
        '
        'chk_MeldungenAnzeigen
        '
        Me.chk_MeldungenAnzeigen.AutoSize = True
        Me.chk_MeldungenAnzeigen.Location = New System.Drawing.Point(15, 214)
        Me.chk_MeldungenAnzeigen.Name = "chk_MeldungenAnzeigen"
        Me.chk_MeldungenAnzeigen.Text = "Meldungen anzeigen"
        '
        'chk_NachSpeichernEMailLoeschen
        '
        Me.chk_NachSpeichernEMailLoeschen.AutoSize = True
        Me.chk_NachSpeichernEMailLoeschen.Location = New System.Drawing.Point(15, 236)
        Me.chk_NachSpeichernEMailLoeschen.Name = "chk_NachSpeichernEMailLoeschen"
        Me.chk_NachSpeichernEMailLoeschen.Text = "nach Speichern E-Mail löschen"
        '
        'chk_NachSpeichernEMailVerschieben
        '
        Me.chk_NachSpeichernEMailVerschieben.AutoSize = True
        Me.chk_NachSpeichernEMailVerschieben.Location = New System.Drawing.Point(15, 258)
        Me.chk_NachSpeichernEMailVerschieben.Name = "chk_NachSpeichernEMailVerschieben"
        Me.chk_NachSpeichernEMailVerschieben.Text = "nach Speichern E-Mail verschieben nach (z.B. \\Postfach\Posteingang\Erledigt):"
        '
        'txt_NachSpeichernVerschiebenNach
        '
        Me.txt_NachSpeichernVerschiebenNach.Location = New System.Drawing.Point(15, 280)
        Me.txt_NachSpeichernVerschiebenNach.Name = "txt_NachSpeichernVerschiebenNach"
        Me.txt_NachSpeichernVerschiebenNach.Size = New System.Drawing.Size(420, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 315)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "flowwer Instanz:"
        '
        'txt_FlowwerInstanz
        '
        Me.txt_FlowwerInstanz.Location = New System.Drawing.Point(130, 312)
        Me.txt_FlowwerInstanz.Name = "txt_FlowwerInstanz"
        Me.txt_FlowwerInstanz.Size = New System.Drawing.Size(305, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 341)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "flowwer Token:"
        '
        'txt_FlowwerToken
        '
        Me.txt_FlowwerToken.Location = New System.Drawing.Point(130, 338)
        Me.txt_FlowwerToken.Name = "txt_FlowwerToken"
        Me.txt_FlowwerToken.Size = New System.Drawing.Size(305, 20)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 372)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Schaltflächen im Menüband anzeigen:"
        '
        'chk_Button1
        '
        Me.chk_Button1.AutoSize = True
        Me.chk_Button1.Location = New System.Drawing.Point(15, 392)
        Me.chk_Button1.Name = "chk_Button1"
        Me.chk_Button1.Text = "E-Mail speichern"
        '
        'chk_Button2
        '
        Me.chk_Button2.AutoSize = True
        Me.chk_Button2.Location = New System.Drawing.Point(15, 414)
        Me.chk_Button2.Name = "chk_Button2"
        Me.chk_Button2.Text = "Alle E-Mails speichern"
        '
        'chk_Button3
        '
        Me.chk_Button3.AutoSize = True
        Me.chk_Button3.Location = New System.Drawing.Point(15, 436)
        Me.chk_Button3.Name = "chk_Button3"
        Me.chk_Button3.Text = "E-Mails als PDF speichern"
        '
        'chk_Button4
        '
        Me.chk_Button4.AutoSize = True
        Me.chk_Button4.Location = New System.Drawing.Point(230, 392)
        Me.chk_Button4.Name = "chk_Button4"
        Me.chk_Button4.Text = "E-Mails als .MSG speichern"
        '
        'chk_Button5
        '
        Me.chk_Button5.AutoSize = True
        Me.chk_Button5.Location = New System.Drawing.Point(230, 414)
        Me.chk_Button5.Name = "chk_Button5"
        Me.chk_Button5.Text = "E-Mails speichern als PDF, sonst .MSG"
        '
        'chk_ButtonE
        '
        Me.chk_ButtonE.AutoSize = True
        Me.chk_ButtonE.Location = New System.Drawing.Point(230, 436)
        Me.chk_ButtonE.Name = "chk_ButtonE"
        Me.chk_ButtonE.Text = "Einstellungen im Menüband"
        '
        'chk_Mail2DiskAktivieren
        '
        Me.chk_Mail2DiskAktivieren.AutoSize = True
        Me.chk_Mail2DiskAktivieren.Location = New System.Drawing.Point(15, 466)
        Me.chk_Mail2DiskAktivieren.Name = "chk_Mail2DiskAktivieren"
        Me.chk_Mail2DiskAktivieren.Text = "Registerkarte MAIL2DISK anzeigen (ab dem nächsten Start)"
        '
        'cmd_Speichern
        '
        Me.cmd_Speichern.Location = New System.Drawing.Point(175, 500)
        Me.cmd_Speichern.Name = "cmd_Speichern"
        Me.cmd_Speichern.Size = New System.Drawing.Size(125, 28)
        Me.cmd_Speichern.Text = "Speichern"
        Me.cmd_Speichern.UseVisualStyleBackColor = True
        '
        'cmd_Abbrechen
        '
        Me.cmd_Abbrechen.Location = New System.Drawing.Point(310, 500)
        Me.cmd_Abbrechen.Name = "cmd_Abbrechen"
        Me.cmd_Abbrechen.Size = New System.Drawing.Size(125, 28)
        Me.cmd_Abbrechen.Text = "Abbrechen"
        Me.cmd_Abbrechen.UseVisualStyleBackColor = True
        Me.cmd_Abbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FRM_Einstellungen
        '
        Me.AcceptButton = Me.cmd_Speichern
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_Abbrechen
        Me.ClientSize = New System.Drawing.Size(450, 540)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_Speicherort)
        Me.Controls.Add(Me.cmd_Durchsuchen)
        Me.Controls.Add(Me.chk_GesamteEMailSpeichern)
        Me.Controls.Add(Me.chk_NurPDFAnzeigen)
        Me.Controls.Add(Me.chk_AlleAnlagenSpeichern)
        Me.Controls.Add(Me.chk_EmbeddedAnhaengeNichtSpeichern)
        Me.Controls.Add(Me.chk_MultiSelectPDFohneAnhangAlsMSGspeichern)
        Me.Controls.Add(Me.chk_DateienZippen)
        Me.Controls.Add(Me.chk_DoppelterDateinameAnpassen)
        Me.Controls.Add(Me.chk_MeldungenAnzeigen)
        Me.Controls.Add(Me.chk_NachSpeichernEMailLoeschen)
        Me.Controls.Add(Me.chk_NachSpeichernEMailVerschieben)
        Me.Controls.Add(Me.txt_NachSpeichernVerschiebenNach)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_FlowwerInstanz)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_FlowwerToken)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chk_Button1)
        Me.Controls.Add(Me.chk_Button2)
        Me.Controls.Add(Me.chk_Button3)
        Me.Controls.Add(Me.chk_Button4)
        Me.Controls.Add(Me.chk_Button5)
        Me.Controls.Add(Me.chk_ButtonE)
        Me.Controls.Add(Me.chk_Mail2DiskAktivieren)
        Me.Controls.Add(Me.cmd_Speichern)
        Me.Controls.Add(Me.cmd_Abbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Einstellungen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txt_Speicherort As TextBox
    Friend WithEvents cmd_Durchsuchen As Button
    Friend WithEvents chk_GesamteEMailSpeichern As CheckBox
    Friend WithEvents chk_NurPDFAnzeigen As CheckBox
    Friend WithEvents chk_AlleAnlagenSpeichern As CheckBox
    Friend WithEvents chk_EmbeddedAnhaengeNichtSpeichern As CheckBox
    Friend WithEvents chk_MultiSelectPDFohneAnhangAlsMSGspeichern As CheckBox
    Friend WithEvents chk_DateienZippen As CheckBox
    Friend WithEvents chk_DoppelterDateinameAnpassen As CheckBox
    Friend WithEvents chk_MeldungenAnzeigen As CheckBox
    Friend WithEvents chk_NachSpeichernEMailLoeschen As CheckBox
    Friend WithEvents chk_NachSpeichernEMailVerschieben As CheckBox
    Friend WithEvents txt_NachSpeichernVerschiebenNach As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_FlowwerInstanz As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_FlowwerToken As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents chk_Button1 As CheckBox
    Friend WithEvents chk_Button2 As CheckBox
    Friend WithEvents chk_Button3 As CheckBox
    Friend WithEvents chk_Button4 As CheckBox
    Friend WithEvents chk_Button5 As CheckBox
    Friend WithEvents chk_ButtonE As CheckBox
    Friend WithEvents chk_Mail2DiskAktivieren As CheckBox
    Friend WithEvents cmd_Speichern As Button
    Friend WithEvents cmd_Abbrechen As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
End Class
