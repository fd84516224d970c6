' Part of the host frame's stand-in (not the host program): the kernel. It answers the add-in from a
' frame file (user role, language, settings key, program folder, catalogue, update manager, project);
' Begin... calls take effect at once and events are raised on the calling thread.
Imports System.Xml.Linq
Imports PWID.Enumerations
Imports PWID.EventArgs
Imports PWID.Interfaces

Namespace Frame

    ''' <summary>The frame's kernel: also its action object, UI kernel, system information, user
    ''' interface (and its action object) and update manager.</summary>
    Public Class clsKernel
        Implements IPACTwareKernel, IPACTwareAction, IPACTwareUiKernel, IPACTwareSystemInformation,
            IPACTwareUserInterface, IPACTwareUserInterfaceAction, IPACTwareUpdateManager

        Private ReadOnly m_FrameFile As String
        Private m_Catalogue As clsCatalogue
        Private m_UpdateCatalogue As clsCatalogue
        Private m_SelectedCatalogueNode As IPACTwareCatalogueNode
        Private m_SelectedProjectNode As IPACTwareProjectNode
        Private m_SelectedUpdateManagerCatalogueNode As IPACTwareCatalogueNode
        Private m_ProjectNodes As List(Of clsProjectNode)

        Public Event SetSelectedCatalogueNodeEvent As EventHandler(Of PACTwareEventActionCatalogueNodeArgs) Implements IPACTwareKernel.SetSelectedCatalogueNodeEvent
        Public Event SetSelectedProjectNodeEvent As EventHandler(Of PACTwareEventActionProjectNodeArgs) Implements IPACTwareKernel.SetSelectedProjectNodeEvent
        Public Event ScanDeviceCatalogueEvent As EventHandler(Of PACTwareEventActionBaseArgs) Implements IPACTwareAction.ScanDeviceCatalogueEvent
        Public Event NewProjectEvent As EventHandler(Of PACTwareEventActionBaseArgs) Implements IPACTwareAction.NewProjectEvent
        Public Event UpdateInfoChanged As EventHandler(Of PACTwareEventBaseArgs) Implements IPACTwareUpdateManager.UpdateInfoChanged
        ''' <summary>The project tree changed (node added, project read again).</summary>
        Public Event ProjectChanged As EventHandler

        ''' <summary>Reads the frame file: &lt;frame role lcid registry path&gt; with &lt;catalogue&gt;,
        ''' &lt;update&gt; and &lt;project&gt;.</summary>
        Public Sub New(frameFile As String)
            m_FrameFile = IO.Path.GetFullPath(frameFile)
            Dim root As XElement = Load()
            UserRole = CType([Enum].Parse(GetType(seEnumPACTwareUserProfile), root.@role), seEnumPACTwareUserProfile)
            Lcid = CInt(root.@lcid)
            CurrentUserRegistryPath = root.@registry
            Path = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(m_FrameFile), If(root.@path, ".")))
            If Not Path.EndsWith(IO.Path.DirectorySeparatorChar) Then Path &= IO.Path.DirectorySeparatorChar
            ReadCatalogue()
            ReadUpdateInformation()
            ReadProject()
        End Sub

        Private Function Load() As XElement
            Return XDocument.Load(m_FrameFile).Root
        End Function

        Private Sub ReadCatalogue()
            m_Catalogue = New clsCatalogue(From e In Load().Elements("catalogue").Elements("entry") Select New clsCatalogueNode(e))
        End Sub

        Private Sub ReadUpdateInformation()
            m_UpdateCatalogue = New clsCatalogue(From e In Load().Elements("update").Elements("entry") Select New clsCatalogueNode(e))
        End Sub

        Private Sub ReadProject()
            m_ProjectNodes = New List(Of clsProjectNode)
            m_SelectedProjectNode = Nothing
            ReadProjectNodes(Load().Element("project"), m_ProjectNodes)
        End Sub

        Private Sub ReadProjectNodes(parentElement As XElement, list As List(Of clsProjectNode))
            If parentElement Is Nothing Then Return
            For Each e As XElement In parentElement.Elements("node")
                Dim node As New clsProjectNode(FindCatalogueNode(e.@entry))
                list.Add(node)
                If If(CType(e.Attribute("selected"), Boolean?), False) Then m_SelectedProjectNode = node
                ReadProjectNodes(e, node.Children)
            Next
        End Sub

        ''' <summary>The catalogue entry with that id, Nothing when there is none.</summary>
        Public Function FindCatalogueNode(id As String) As IPACTwareCatalogueNode
            Return m_Catalogue.Collection.FirstOrDefault(Function(n) n.Id = id)
        End Function

#Region "Frame state"

        ''' <summary>The LCID the host windows give their user interfaces (frame file: lcid).</summary>
        Public Property Lcid As Integer
        ''' <summary>The project's root nodes, each with its children.</summary>
        Public ReadOnly Property ProjectNodes As List(Of clsProjectNode)
            Get
                Return m_ProjectNodes
            End Get
        End Property

        ''' <summary>Set by BeginSetSelectedUpdateManagerCatalogueNode.</summary>
        Public ReadOnly Property SelectedUpdateManagerCatalogueNode As IPACTwareCatalogueNode
            Get
                Return m_SelectedUpdateManagerCatalogueNode
            End Get
        End Property

        Public ReadOnly Property UserRole As seEnumPACTwareUserProfile Implements IPACTwareKernel.UserRole
        Public ReadOnly Property CurrentUserRegistryPath As String Implements IPACTwareSystemInformation.CurrentUserRegistryPath
        ''' <summary>The program folder, absolute, ending with a separator.</summary>
        Public ReadOnly Property Path As String Implements IPACTwareSystemInformation.Path

        Public ReadOnly Property Catalogue As IPACTwareCatalogue Implements IPACTwareKernel.Catalogue
            Get
                Return m_Catalogue
            End Get
        End Property

        Public ReadOnly Property UpdateCatalogue As IPACTwareCatalogue Implements IPACTwareUpdateManager.UpdateCatalogue
            Get
                Return m_UpdateCatalogue
            End Get
        End Property

        Public ReadOnly Property SelectedCatalogueNode As IPACTwareCatalogueNode Implements IPACTwareKernel.SelectedCatalogueNode
            Get
                Return m_SelectedCatalogueNode
            End Get
        End Property

        Public ReadOnly Property SelectedProjectNode As IPACTwareProjectNode Implements IPACTwareKernel.SelectedProjectNode
            Get
                Return m_SelectedProjectNode
            End Get
        End Property

        Public ReadOnly Property UpdateManager As IPACTwareUpdateManager Implements IPACTwareKernel.UpdateManager
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property UserInterface As IPACTwareUserInterface Implements IPACTwareKernel.UserInterface
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property UserInterfaceAction As IPACTwareUserInterfaceAction Implements IPACTwareUserInterface.Action
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Action As IPACTwareAction Implements IPACTwareKernel.Action
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property PACTwareKernel As IPACTwareKernel Implements IPACTwareUiKernel.PACTwareKernel
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property SystemInformation As IPACTwareSystemInformation Implements IPACTwareUiKernel.SystemInformation
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "Calls of the add-in"

        ''' <summary>Sets the selection and raises SetSelectedCatalogueNodeEvent.</summary>
        Public Function BeginSetSelectedCatalogueNode(id As String, node As IPACTwareCatalogueNode, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareKernel.BeginSetSelectedCatalogueNode
            m_SelectedCatalogueNode = node
            RaiseEvent SetSelectedCatalogueNodeEvent(Me, New PACTwareEventActionCatalogueNodeArgs(node))
            Return New clsAsyncResult(Nothing, callback, state)
        End Function

        ''' <summary>Sets SelectedUpdateManagerCatalogueNode; raises no event.</summary>
        Public Function BeginSetSelectedUpdateManagerCatalogueNode(id As String, node As IPACTwareCatalogueNode, callback As AsyncCallback, state As Object) As IAsyncResult Implements IPACTwareKernel.BeginSetSelectedUpdateManagerCatalogueNode
            m_SelectedUpdateManagerCatalogueNode = node
            Return New clsAsyncResult(Nothing, callback, state)
        End Function

        ''' <summary>Adds a project node for the entry below projectNode (a root when Nothing), raises ProjectChanged.</summary>
        Public Function ProjectAddCatalogueNode(id As String, projectNode As IPACTwareProjectNode, node As IPACTwareCatalogueNode) As IPACTwareProjectNode Implements IPACTwareUserInterfaceAction.ProjectAddCatalogueNode
            Dim parent As clsProjectNode = DirectCast(projectNode, clsProjectNode)
            Dim added As New clsProjectNode(node)
            If parent Is Nothing Then m_ProjectNodes.Add(added) Else parent.Children.Add(added)
            RaiseEvent ProjectChanged(Me, System.EventArgs.Empty)
            Return added
        End Function

        ''' <summary>A plain modal window that names the entry.</summary>
        Public Sub ShowModalWindow(node As IPACTwareCatalogueNode, type As PACTwareEnumUserinterfaceType, param As String) Implements IPACTwareUiKernel.ShowModalWindow
            Using frm As New frmConfiguration(node)
                frm.ShowDialog()
            End Using
        End Sub

#End Region

#Region "Frame actions"

        ''' <summary>Sets SelectedProjectNode and raises SetSelectedProjectNodeEvent.</summary>
        Public Sub SelectProjectNode(node As IPACTwareProjectNode)
            m_SelectedProjectNode = node
            RaiseEvent SetSelectedProjectNodeEvent(Me, New PACTwareEventActionProjectNodeArgs(node))
        End Sub

        ''' <summary>Reads the catalogue again (new node objects), raises ScanDeviceCatalogueEvent.</summary>
        Public Sub RescanCatalogue()
            ReadCatalogue()
            RaiseEvent ScanDeviceCatalogueEvent(Me, New PACTwareEventActionBaseArgs())
        End Sub

        ''' <summary>Reads the update manager's entries again, raises UpdateInfoChanged.</summary>
        Public Sub UpdateInformation()
            ReadUpdateInformation()
            RaiseEvent UpdateInfoChanged(Me, New PACTwareEventBaseArgs())
        End Sub

        ''' <summary>Reads the project again; raises ProjectChanged, SetSelectedProjectNodeEvent
        ''' (the file's selected node) and NewProjectEvent.</summary>
        Public Sub NewProject()
            ReadProject()
            RaiseEvent ProjectChanged(Me, System.EventArgs.Empty)
            SelectProjectNode(m_SelectedProjectNode)
            RaiseEvent NewProjectEvent(Me, New PACTwareEventActionBaseArgs())
        End Sub

#End Region

    End Class

End Namespace
