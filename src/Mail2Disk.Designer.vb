Partial Public Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Gruppe_DISKAktionen As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents GroupDISKUeber As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupDISKEinstellungen As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Chk_gesamteEMailspeichern As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Chk_NurPDFAnzeigen As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Chk_NachSpeichernLöschen As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Chk_Zippen As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Chk_DoppelterDateinameAnpassen As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Chk_MeldungenAnzeigen As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Tab2 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Tab3 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents GroupFlowwerAktionen As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents GroupDUOAktionen As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents GroupFlowwerUeber As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents GroupDUOUeber As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents GroupDUOEinstellungen As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents EditBox1 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents EditBox2 As Microsoft.Office.Tools.Ribbon.RibbonEditBox
    Friend WithEvents Gallery1 As Microsoft.Office.Tools.Ribbon.RibbonGallery
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Box1 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
End Class
