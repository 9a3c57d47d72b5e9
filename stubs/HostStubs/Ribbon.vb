' Stand-in for the VSTO runtime's ribbon types (Microsoft.Office.Tools.Ribbon, Microsoft.Office.Core).
' It holds the ribbon that the add-in builds; the Outlook stand-in window (stubs/OutlookStart) draws it
' and raises its events.
Imports System.ComponentModel
Imports System.Drawing

Namespace Microsoft.Office.Core

    ''' <summary>
    ''' Holds a ribbon as plain lists: a RibbonBase owns Tabs, each tab its Groups, each group its
    ''' Items, and a RibbonBox nests further Items. Each ribbon adds itself to its factory's Ribbons
    ''' when constructed. That list is how the host enumerates the ribbons and how
    ''' RibbonCollectionBase finds one by type, taking the first ribbon in the list that is a T.
    ''' Events fire only when the host calls the Perform and Raise methods; nothing here reacts to a
    ''' property change.
    ''' </summary>
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType = RibbonControlIdType.Custom
    End Class

    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Label As String

        ''' <summary>
        ''' These layout calls do nothing in this stub, unlike VSTO, where they suspend and resume
        ''' the component's layout logic.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property ScreenTip As String
        Public Property SuperTip As String
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public Property Visible As Boolean = True
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public Property DialogLauncher As RibbonDialogLauncher
        Public ReadOnly Property Items As New List(Of RibbonControl)
        Public Event DialogLauncherClick(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>What the host does when the group's launcher is clicked.</summary>
        Public Sub PerformDialogLauncherClick()
            RaiseEvent DialogLauncherClick(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonDialogLauncher
        Inherits RibbonComponent
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonControl
        Public Property Checked As Boolean
        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        ''' <summary>As in Office, the box flips before its Click is raised.</summary>
        Public Sub PerformClick()
            Checked = Not Checked
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonEditBox
        Inherits RibbonControl
        Public Property Text As String
        Public Property MaxLength As Integer
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonBox
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonDropDownItem
        Inherits RibbonComponent
    End Class

    Public Class RibbonGallery
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)
    End Class

    Public Class RibbonFactory
        ''' <summary>The ribbons made with this factory, in the order they were made.</summary>
        Public ReadOnly Property Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function

        Public Function CreateRibbonCheckBox() As RibbonCheckBox
            Return New RibbonCheckBox
        End Function

        Public Function CreateRibbonEditBox() As RibbonEditBox
            Return New RibbonEditBox
        End Function

        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function

        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox
        End Function

        Public Function CreateRibbonGallery() As RibbonGallery
            Return New RibbonGallery
        End Function

        Public Function CreateRibbonDialogLauncher() As RibbonDialogLauncher
            Return New RibbonDialogLauncher
        End Function

        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function
    End Class

    Public MustInherit Class RibbonBase
        Inherits Component

        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String

        Public Event Load(sender As Object, e As RibbonUIEventArgs)
        Public Event Close(sender As Object, e As EventArgs)

        Protected Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub

        ''' <summary>Raised by the host when its window shows the ribbon.</summary>
        Public Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        ''' <summary>Raised by the host when its window closes.</summary>
        Public Sub RaiseClose()
            RaiseEvent Close(Me, EventArgs.Empty)
        End Sub
    End Class

    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly _factory As RibbonFactory

        Protected Sub New(factory As RibbonFactory)
            _factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return _factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function

        ''' <summary>The host has one window, so every explorer or inspector sees the same ribbons.</summary>
        Protected Function GetRibbonContextCollection(Of T As RibbonCollectionBase)(context As Object) As T
            Return DirectCast(CObj(Me), T)
        End Function
    End Class

End Namespace
