Partial Public Class Mail2Disk
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Each field is declared WithEvents, so a method anywhere in this partial class can bind to a
    ''' button's events with a Handles clause, and Friend lets other code in the same assembly reach
    ''' the buttons.
    ''' </summary>
    Friend WithEvents cmd_Ausführen As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Ueber As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button6 As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' Assigning a new button to any of these fields moves existing Handles bindings from the old
    ''' instance to the new one.
    ''' </summary>
    Friend WithEvents CMD_Aktion_Flowwer_Speichern As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CMD_Aktion_Flowwer_AlleSpeichern As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Aktion_DUO_Speichern As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Aktion_DUO_AlleSpeichern As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Aktion_DUO_AlleSpeichernPDF As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Aktion_DUO_AlleSpeichernMSG As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cmd_Aktion_DUO_AlleSpeichernPDFMSG As Microsoft.Office.Tools.Ribbon.RibbonButton
    ''' <summary>
    ''' A field holds Nothing until a button is assigned, so reading its properties before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents Button7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button8 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button9 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button10 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button11 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button12 As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
