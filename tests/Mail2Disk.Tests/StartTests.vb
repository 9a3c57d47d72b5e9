Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Checks what a start shows, depending on registry values and the licence file.
''' </summary>
Public Class StartTests

    Private Shared Function Reiter(s As Sitzung) As String()
        ' Single throws unless the window holds exactly one TabControl.
        Return s.Fenster.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()
    End Function

    <Fact>
    Public Sub Start_laedt_das_AddIn_und_zeigt_MAIL2DISK_nach_der_Einstellung()
        MitSitzung({"GesamteEMailSpeichern=1", "Mail2DiskAktivieren=1"},
            Sub(s)
                s.Starten()
                Assert.Equal({"MAIL2DISK", "MAIL2flowwer"}, Reiter(s))
                Assert.True(s.Ribbon.Chk_gesamteEMailspeichern.Checked)
                Assert.Empty(s.Meldungen)

                ' Changed between two starts; Starten resets the add-in's static fields, so the
                ' new value is read as on a fresh process.
                Microsoft.Win32.Registry.SetValue(Sitzung.EINSTELLUNGEN, "Mail2DiskAktivieren", "0")
                s.Starten()
                Assert.Equal({"MAIL2flowwer"}, Reiter(s))
            End Sub)
    End Sub

    <Fact>
    Public Sub Erster_Start_schreibt_die_Schaltflaechen_und_der_naechste_zeigt_sie()
        MitSitzung({},
            Sub(s)
                ' Removes the key the constructor just wrote, so the first start sees no settings
                ' and writes its own.
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\GARVENIA")
                s.Starten()
                Assert.Equal("1", s.Wert("Button1"))
                Assert.Equal("2", s.Wert("Button2"))
                Assert.False(s.Ribbon.cmd_Ausführen.Visible)
                s.Starten()
                Assert.True(s.Ribbon.cmd_Ausführen.Visible)
                Assert.False(s.Ribbon.Button3.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ungueltige_Lizenzdatei_laesst_die_Testversion()
        MitSitzung({},
            Sub(s)
                ' Invalid licence content must leave the trial state and Button1 visible.
                IO.File.WriteAllText(Sitzung.LizenzDatei, "123456")
                s.Starten()
                Assert.True(Global.Mail2Disk.TRIAL)
                Assert.True(s.Ribbon.Button1.Visible)
            End Sub)
    End Sub

End Class
