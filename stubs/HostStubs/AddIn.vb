' Stand-in for the VSTO runtime's add-in types (Microsoft.Office.Tools.Outlook): the factory that the
' add-in loader hands to the add-in, and the base class of ThisAddIn. The host (stubs/OutlookStart)
' creates the add-in, starts it, takes its ribbons and shuts it down.
Imports System.ComponentModel
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools.Outlook

    Public Interface IFormRegion
    End Interface

    Public Class FormRegionCollectionBase
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of IFormRegion)

        Public Sub New(list As IList(Of IFormRegion))
            MyBase.New(list)
        End Sub
    End Class

    Public Class Factory
        Private ReadOnly _ribbonFactory As New RibbonFactory

        Public Function GetRibbonFactory() As RibbonFactory
            Return _ribbonFactory
        End Function
    End Class

    Public MustInherit Class OutlookAddInBase
        Inherits Component

        Private _ribbons As RibbonBase()

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Factory)
        End Sub

        ''' <summary>Called by the host once after creating the add-in, before Startup.</summary>
        Protected Overridable Sub Initialize()
        End Sub

        ''' <summary>The ribbons that the add-in creates itself.</summary>
        Protected Overridable Function CreateRibbonObjects() As RibbonBase()
            Return New RibbonBase() {}
        End Function

        Public ReadOnly Property Ribbons As RibbonBase()
            Get
                If _ribbons Is Nothing Then _ribbons = CreateRibbonObjects()
                Return _ribbons
            End Get
        End Property

        ''' <summary>What the add-in loader does: initialise, create the ribbons, raise Startup.</summary>
        Public Sub RunStartup()
            Initialize()
            Dim unused = Ribbons
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Sub RunShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        ' This host knows no form regions: every collection is empty.
        Public Function GetFormRegions() As IList(Of IFormRegion)
            Return New List(Of IFormRegion)
        End Function

        Public Function GetFormRegions(explorer As Microsoft.Office.Interop.Outlook.Explorer, type As Type) As FormRegionCollectionBase
            Return LeereSammlung(type)
        End Function

        Public Function GetFormRegions(inspector As Microsoft.Office.Interop.Outlook.Inspector, type As Type) As FormRegionCollectionBase
            Return LeereSammlung(type)
        End Function

        Private Function LeereSammlung(type As Type) As FormRegionCollectionBase
            Return DirectCast(Activator.CreateInstance(type, New Object() {GetFormRegions()}), FormRegionCollectionBase)
        End Function
    End Class

End Namespace
