' Part of the host frame's stand-in (not the host program): a catalogue entry, a project node and a
' catalogue (a list of entries), as the frame file describes them.
Imports System.Collections.ObjectModel
Imports System.Xml.Linq
Imports PWID.Classes
Imports PWID.Enumerations
Imports PWID.EventArgs
Imports PWID.Interfaces

Namespace Frame

    ''' <summary>A catalogue entry read from an &lt;entry&gt; element of the frame file.</summary>
    Public Class clsCatalogueNode
        Implements IPACTwareCatalogueNode, IPACTwareControlInformation

        Private m_Visible As Boolean

        Public Event SetVisibleEvent As EventHandler(Of PACTwareEventActionBaseArgs) Implements IPACTwareCatalogueNode.SetVisibleEvent

        ''' <summary>Attributes id, dtmid, vendor, group, description, visible (default true), private,
        ''' configwindow (both default false); child elements required and supported (id, name).</summary>
        Public Sub New(entry As XElement)
            Id = entry.@id
            DTMId = entry.@dtmid
            Vendor = entry.@vendor
            Group = entry.@group
            Description = entry.@description
            m_Visible = If(CType(entry.Attribute("visible"), Boolean?), True)
            PrivateNode = If(CType(entry.Attribute("private"), Boolean?), False)
            HasConfigurationWindow = If(CType(entry.Attribute("configwindow"), Boolean?), False)
            RequiredProtocols = Protocols(entry, "required")
            SupportedProtocols = Protocols(entry, "supported")
        End Sub

        Private Shared Function Protocols(entry As XElement, name As String) As ReadOnlyCollection(Of PACTwareProtocol)
            Return (From p In entry.Elements(name) Select New PACTwareProtocol(p.@id, p.@name)).ToList().AsReadOnly()
        End Function

        Public ReadOnly Property Id As String Implements IPACTwareCatalogueNode.Id
        Public ReadOnly Property DTMId As String Implements IPACTwareCatalogueNode.DTMId
        Public ReadOnly Property Vendor As String Implements IPACTwareCatalogueNode.Vendor
        Public ReadOnly Property Group As String Implements IPACTwareCatalogueNode.Group
        Public ReadOnly Property Description As String Implements IPACTwareCatalogueNode.Description
        Public ReadOnly Property PrivateNode As Boolean Implements IPACTwareCatalogueNode.PrivateNode
        Public ReadOnly Property RequiredProtocols As ReadOnlyCollection(Of PACTwareProtocol) Implements IPACTwareCatalogueNode.RequiredProtocols
        Public ReadOnly Property SupportedProtocols As ReadOnlyCollection(Of PACTwareProtocol) Implements IPACTwareCatalogueNode.SupportedProtocols
        ''' <summary>Whether the entry has a configuration window (frame file: configwindow).</summary>
        Public ReadOnly Property HasConfigurationWindow As Boolean

        Public ReadOnly Property Visible As Boolean Implements IPACTwareCatalogueNode.Visible
            Get
                Return m_Visible
            End Get
        End Property

        ''' <summary>Sets the visibility at once (not written to the frame file) and raises SetVisibleEvent.</summary>
        Public Function BeginSetVisible(id As String, visible As Boolean, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareCatalogueNode.BeginSetVisible
            m_Visible = visible
            RaiseEvent SetVisibleEvent(Me, New PACTwareEventActionBaseArgs())
            Return New clsAsyncResult(Nothing, callback, state)
        End Function

        ''' <summary>The result is the window's type (frmConfiguration) when the entry has one, else Nothing.</summary>
        Public Function BeginGetUserInterfaceInfo(type As PACTwareEnumUserinterfaceType, param As String, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareControlInformation.BeginGetUserInterfaceInfo
            Return New clsAsyncResult(If(HasConfigurationWindow, GetType(frmConfiguration), Nothing), callback, state)
        End Function

        Public Function EndGetUserInterfaceInfo(result As IAsyncResult) As Object Implements IPACTwareControlInformation.EndGetUserInterfaceInfo
            Return DirectCast(result, clsAsyncResult).Result
        End Function

        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class

    ''' <summary>A node of the project: a catalogue entry and the nodes below it.</summary>
    Public Class clsProjectNode
        Implements IPACTwareProjectNode

        Public Sub New(catalogueObject As IPACTwareCatalogueNode)
            Me.CatalogueObject = catalogueObject
        End Sub

        Public ReadOnly Property CatalogueObject As IPACTwareCatalogueNode Implements IPACTwareProjectNode.CatalogueObject
        Public ReadOnly Property Children As New List(Of clsProjectNode)

        Public Overrides Function ToString() As String
            Return CatalogueObject.Description
        End Function
    End Class

    ''' <summary>A fixed list of catalogue entries.</summary>
    Public Class clsCatalogue
        Implements IPACTwareCatalogue

        Public Sub New(nodes As IEnumerable(Of IPACTwareCatalogueNode))
            Collection = nodes.ToList().AsReadOnly()
        End Sub

        Public ReadOnly Property Collection As ReadOnlyCollection(Of IPACTwareCatalogueNode) Implements IPACTwareCatalogue.Collection
    End Class

End Namespace
