' Stand-in for the frame's interface library PWID (namespace PWID.Interfaces): only the members that
' the add-in calls. The host frame's stand-in (namespace Frame) implements them.
Imports System.Collections.ObjectModel
Imports PWID.Classes
Imports PWID.Enumerations
Imports PWID.EventArgs

Namespace PWID.Interfaces

    Public Interface IPACTwareInfomation
        ReadOnly Property Name As String
    End Interface

    Public Interface IPACTwareDescriptor
        ReadOnly Property Id As String
    End Interface

    Public Interface IPACTwareErrorHandler
    End Interface

    ''' <summary>The host window that holds a user interface.</summary>
    Public Interface IPACTwareWindow
        Function BeginSetCaption(id As String, caption As String, callback As AsyncCallback, state As Object) As IAsyncResult
        Function BeginUnload(id As String, callback As AsyncCallback, state As Object) As IAsyncResult
    End Interface

    Public Interface IPACTwareSystemInformation
        ReadOnly Property CurrentUserRegistryPath As String
        ''' <summary>The program folder, ending with a separator.</summary>
        ReadOnly Property Path As String
    End Interface

    Public Interface IPACTwareUiKernel
        ReadOnly Property PACTwareKernel As IPACTwareKernel
        ReadOnly Property SystemInformation As IPACTwareSystemInformation
        ''' <summary>Shows the node's window of that type modally.</summary>
        Sub ShowModalWindow(node As IPACTwareCatalogueNode, type As PACTwareEnumUserinterfaceType, param As String)
    End Interface

    Public Interface IPACTwareCatalogue
        ReadOnly Property Collection As ReadOnlyCollection(Of IPACTwareCatalogueNode)
    End Interface

    Public Interface IPACTwareUpdateManager
        Event UpdateInfoChanged As EventHandler(Of PACTwareEventBaseArgs)
        ReadOnly Property UpdateCatalogue As IPACTwareCatalogue
    End Interface

    Public Interface IPACTwareCatalogueNode
        ReadOnly Property Id As String
        ReadOnly Property DTMId As String
        ReadOnly Property Vendor As String
        ReadOnly Property Group As String
        ReadOnly Property Description As String
        ReadOnly Property Visible As Boolean
        ReadOnly Property PrivateNode As Boolean
        ReadOnly Property RequiredProtocols As ReadOnlyCollection(Of PACTwareProtocol)
        ReadOnly Property SupportedProtocols As ReadOnlyCollection(Of PACTwareProtocol)
        Event SetVisibleEvent As EventHandler(Of PACTwareEventActionBaseArgs)
        Function BeginSetVisible(id As String, visible As Boolean, callback As AsyncCallback, state As Object) As IAsyncResult
    End Interface

    Public Interface IPACTwareControlInformation
        Function BeginGetUserInterfaceInfo(type As PACTwareEnumUserinterfaceType, param As String, callback As AsyncCallback, state As Object) As IAsyncResult
        ''' <summary>Nothing when the node has no such window.</summary>
        Function EndGetUserInterfaceInfo(result As IAsyncResult) As Object
    End Interface

    Public Interface IPACTwareProjectNode
        ReadOnly Property CatalogueObject As IPACTwareCatalogueNode
    End Interface

    Public Interface IPACTwareAction
        Event ScanDeviceCatalogueEvent As EventHandler(Of PACTwareEventActionBaseArgs)
        Event NewProjectEvent As EventHandler(Of PACTwareEventActionBaseArgs)
    End Interface

    Public Interface IPACTwareUserInterfaceAction
        Function ProjectAddCatalogueNode(id As String, projectNode As IPACTwareProjectNode, node As IPACTwareCatalogueNode) As IPACTwareProjectNode
    End Interface

    Public Interface IPACTwareUserInterface
        ReadOnly Property Action As IPACTwareUserInterfaceAction
    End Interface

    Public Interface IPACTwareKernel
        ReadOnly Property UserRole As seEnumPACTwareUserProfile
        ReadOnly Property Catalogue As IPACTwareCatalogue
        ReadOnly Property UpdateManager As IPACTwareUpdateManager
        ReadOnly Property SelectedCatalogueNode As IPACTwareCatalogueNode
        ReadOnly Property SelectedProjectNode As IPACTwareProjectNode
        ReadOnly Property UserInterface As IPACTwareUserInterface
        ReadOnly Property Action As IPACTwareAction
        Event SetSelectedCatalogueNodeEvent As EventHandler(Of PACTwareEventActionCatalogueNodeArgs)
        Event SetSelectedProjectNodeEvent As EventHandler(Of PACTwareEventActionProjectNodeArgs)
        Function BeginSetSelectedCatalogueNode(id As String, node As IPACTwareCatalogueNode, callback As AsyncCallback, state As Object) As IAsyncResult
        Function BeginSetSelectedUpdateManagerCatalogueNode(id As String, node As IPACTwareCatalogueNode, callback As AsyncCallback, state As Object) As IAsyncResult
    End Interface

End Namespace
