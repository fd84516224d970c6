' Hosts a device catalogue view that runs as the catalogue browser, as an add-device dialog (plain
' or from a topology scan), or as the catalogue administration dialog, with the mode chosen from
' the UI type text at initialisation. RefreshCatalogue snapshots the kernel's catalogue into
' m_CatList under m_LockObject and rebuilds four grouping trees: vendor, group, type and protocol.
' In catalogue mode the snapshot also holds update-manager entries that are not installed.
' Selecting a node in the active tree calls UpdateNode, which filters m_CatList into the device
' list, and SetTreeInfo, which labels the selection. Kernel events can arrive off the UI thread
' and are marshalled with BeginInvoke; list selections go back to the kernel unless
' m_BlockSelectedNode is set.
Imports System.Collections.ObjectModel
Imports PWID.Classes
Imports PWID.Enumerations
Imports PWID.Interfaces
Imports PWUtil5
Imports PWUtil.Catalogue.Classes
Imports PWUtil.Catalogue.Controls


''' <summary>
''' The lifecycle runs OnInitialized (mode, roles, settings, subscriptions), then OnLanguage (texts
''' and the first catalogue build), OnLoad, and finally OnUnload (settings and unsubscribing). The
''' handlers in between rely on m_Source and m_PWBO having been set during initialisation.
''' </summary>
Public Class ctrlDeviceCatalogue
    Inherits PWUtil5.ctrlPWBase

#Region "Private types"

	''' <summary>
	''' These are indexes of the fixed images at the start of imgTree, and CMAXIMAGE is how many
	''' there are. Vendor icons that RefreshCatalogue loads are appended from index CMAXIMAGE
	''' onward.
	''' </summary>
	Private Const CINTERFACE As Integer = 0
	Private Const CDEVICE As Integer = 1
	Private Const CGATEWAY As Integer = 2
	Private Const CBLOCK As Integer = 3
	Private Const CGROUP As Integer = 4
	Private Const CPACTWARE As Integer = 5
	Private Const CROOT As Integer = 6
	Private Const CMAXIMAGE As Integer = 7

    ' Don't change this values
	Private Const CTYPE_INTERFACE As Integer = CINTERFACE
	''' <summary>
	''' Node-type Tags use the same numbers as the matching images, so the tree builders set a type
	''' node's ImageIndex and its Tag to the same value.
	''' </summary>
	Private Const CTYPE_DEVICE As Integer = CDEVICE
	Private Const CTYPE_GATEWAY As Integer = CGATEWAY
	Private Const CTYPE_BLOCK As Integer = CBLOCK
	Private Const CTYPE_GROUP As Integer = CGROUP
	Private Const CTYPE_COMPANY As Integer = CPACTWARE
	''' <summary>
	''' These two values are used only as Tags. Protocol nodes use image CGROUP and root nodes use
	''' CROOT (CMAXIMAGE - 1). SetLanguage builds its type keys from these numbers.
	''' </summary>
	Private Const CTYPE_PROTOCOL As Integer = 6
	Private Const CTYPE_ROOT As Integer = 7

	Private Const BROAD_COL_MINWIDTH As Integer = 100
	Private Const NARROW_COL_MINWIDTH As Integer = 50

    ''' <summary>
    ''' These are the two heights of pnlModule: the admin height in CatalogueAdmin mode and the
    ''' normal height in every other mode.
    ''' </summary>
    Private Const BOTTOMAREA_NORMAL_HEIGHT As Integer = 56
    Private Const BOTTOMAREA_ADMIN_HEIGHT As Integer = 49

#End Region

#Region "Private const"

    ''' <summary>
    ''' Separates the tokens of the selection path that RefreshCatalogue records before clearing the
    ''' trees and that SelectNode splits afterwards to find the node again.
    ''' </summary>
    Private Const CNODE_PATH_DELIMITER As Char = ChrW(13)  '(Control.vb/tree (selected node))

#End Region

#Region "Private member"

	''' <summary>
	''' Holds the language of the last OnLanguage call. It stays 0 until the first call, which lets
	''' OnLanguage tell the first call apart from later language changes.
	''' </summary>
	Private m_CurrentLCID As Integer = 0

	''' <summary>
	''' Guards m_CatList. RefreshCatalogue replaces the list under this lock, and UpdateNode, the
	''' admin OK path and OnUnload read it under the same lock.
	''' </summary>
	Private m_LockObject As Object = New Object

	''' <summary>
	''' Set around programmatic assignments to ctrlDeviceList.SelectedItem, so that
	''' ctrlDeviceList_ItemSelected does not send that same selection back to the kernel.
	''' </summary>
	Private m_BlockSelectedNode As Boolean = False
	''' <summary>
	''' Set when a check state changes in admin mode. btOk_Click writes visibility back to the nodes
	''' only while this flag is set.
	''' </summary>
	Private m_CatalogChanged As Boolean = False
	''' <summary>
	''' Holds every catalogue entry built by RefreshCatalogue; the trees and the filtered list
	''' derive from it. It is Nothing until the first refresh, which therefore always reloads.
	''' </summary>
	Private m_CatList As List(Of clsCatalogueItem) = Nothing
	Private m_Mode As enumCtrlMode = enumCtrlMode.Catalogue
	Private m_TreeViewVisible As Boolean
	Private m_TreeViewWidth As Integer
	''' <summary>
	''' These are view filters read from settings. Hidden entries take effect only for users with
	''' m_UserFlags(4). Compatible-only and installed-only are stored only in catalogue mode; the
	''' other modes fix them to off and on.
	''' </summary>
	Private m_ShowHidden As Boolean
    Private m_OnlyCompatible As Boolean = False
    Private m_OnlyInstalled As Boolean = True
	''' <summary>
	''' Set by CatalogueNode_OnVisible when a node's visibility changes. The tree, tab and
	''' kernel-selection handlers rebuild only when they find it set, and RefreshCatalogue clears
	''' it.
	''' </summary>
	Private m_bDirty As Boolean = False

	Private m_AllDevicesStr As String
	Private m_DriverStr As String
	Private m_DeviceStr As String
	Private m_GatewayStr As String
	Private m_NoDevicesStr As String
	''' <summary>
	''' Holds the description texts, indexed by node-type Tag from 0 through CMAXIMAGE (7).
	''' SetLanguage fills the array and SetTreeInfo reads from it.
	''' </summary>
	Private m_TypeDescriptionStr(CMAXIMAGE) As String


	Private m_Source As clsAddin
	Private m_PWBO As PWID.Interfaces.IPACTwareKernel
	Private m_Language As clsControlLanguageHelper
	Private m_NameStr As String
	''' <summary>
	''' Holds protocol names keyed by protocol Id, in the same order the protocol tree's nodes were
	''' added. GetProtocolIdForTreeNode uses it to map a node back to its Id.
	''' </summary>
	Private m_ColProt As clsCollection
	''' <summary>
	''' The current user's registry path. LoadSettings and SaveSettings put a separate key for each
	''' mode under it.
	''' </summary>
	Private m_Section As String = ""
	''' <summary>
	''' Role flags set in OnInitialized. Index 3 grants adding entries to the project, and index 4
	''' allows showing hidden entries.
	''' </summary>
	Private m_UserFlags(5) As Boolean
    ''' <summary>
    ''' Stays True until the parent first becomes visible; at that point OnParentVisibleChanged
    ''' applies the tree state that LoadSettings read.
    ''' </summary>
    Private m_TreeViewWidthInit As Boolean = True

    ''' <summary>
    ''' Protocols of the selected project node's catalogue object. UpdateNode reads them for its
    ''' compatibility filter.
    ''' </summary>
    Private m_SupportedProtocols As ReadOnlyCollection(Of PACTwareProtocol) = Nothing

    ''' <summary>
    ''' Holds the instance running in plain catalogue mode, shared so that an admin dialog can
    ''' refresh it after changing visibility. It is cleared when that instance unloads.
    ''' </summary>
    Private Shared m_LoadedDeviceCatalog As ctrlDeviceCatalogue = Nothing

#End Region

#Region "Controls initialisation"

	''' <summary>
	''' Runs the designer setup first, then attaches the list's item events by hand. OnLanguage
	''' attaches the same four handlers to each replacement list, so a handler added here must also
	''' be added there.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        AddHandler ctrlDeviceList.ItemSelected, AddressOf ctrlDeviceList_ItemSelected
        AddHandler ctrlDeviceList.ItemDblClicked, AddressOf ctrlDeviceList_ItemDblClicked
        AddHandler ctrlDeviceList.ItemCheckedChanged, AddressOf ctrlDeviceList_ItemCheckedChanged
        AddHandler ctrlDeviceList.ItemShowContextMenu, AddressOf ctrlDeviceList_ItemShowContextMenu

    End Sub

#End Region

#Region "IPACTwareDescriptor"

    ''' <summary>
    ''' Each dialog mode reports its own class id constant. Catalogue mode and any mode not listed
    ''' here both report the catalogue control id.
    ''' </summary>
    Protected Overrides ReadOnly Property IPACTwareDescriptor_Id As System.String
        Get
            Select Case m_Mode
                Case enumCtrlMode.CatalogueAddDevice
                    Return CCLASSID_ADD_DEVICE

                Case enumCtrlMode.CatalogueAddDeviceFromTopologyScan
                    Return CCLASSID_ADD_DEVICE_TOPOLOGYSCAN

                Case enumCtrlMode.CatalogueAdmin
                    Return CCLASSID_CATALOGUE_ADMIN

                Case Else
                    Return CCLASSID_CATALOGUE_CONTROL

            End Select

        End Get
    End Property

#End Region

#Region "IPACTwareInfomation"

	''' <summary>
	''' Returns the source name that SetLanguage copies; it is unset until SetLanguage has run.
	''' </summary>
	Public Overrides ReadOnly Property IPACTwareInfomation_Name() As String
        Get
            Return m_NameStr
        End Get
    End Property


#End Region

#Region "Action"

	''' <summary>
	''' Raised when the catalogue is rescanned, possibly off the UI thread. It queues a forced
	''' reload so m_CatList is rebuilt from the kernel instead of being reused. Nothing is queued
	''' once the control is disposed or has no window handle.
	''' </summary>
	Private Sub Action_ScanDeviceCatalogue(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventActionBaseArgs)
		Try
            PWDebug.TraceIn()

			If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                Me.BeginInvoke(New Action(Of Boolean)(AddressOf RefreshCatalogue), True)
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
		End Try
	End Sub


	''' <summary>
	''' On a new project the list filter is reset. A call from another thread re-posts itself to the
	''' UI thread with the same arguments before the list is touched.
	''' </summary>
	Private Sub Action_NewProject(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventActionBaseArgs)
		Try
			If Me.IsDisposed Then Return
			If Not Me.IsHandleCreated Then Return
			If Me.InvokeRequired Then
				Me.BeginInvoke(New Action(Of Object, PWID.EventArgs.PACTwareEventActionBaseArgs)(AddressOf Action_NewProject), sender, e)
			Else
				ctrlDeviceList.ResetFilter()
			End If
		Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub

#End Region

#Region "PWBase"

	''' <summary>
	''' Runs only when base initialisation succeeds, and returns True only in that case. The order
	''' matters: m_Source and m_PWBO must be set before roles and settings are read. m_Mode must be
	''' set before SetMode, LoadSettings and the visibility rules read it.
	''' </summary>
	Protected Overrides Function OnInitialized() As Boolean
		Dim ret As Boolean = False

		Try
            PWDebug.TraceIn()

            If MyBase.OnInitialized() Then
                Dim str As String = ""

                ' UiTypInfo selects the mode. A value that is not a string leaves str empty, which
                ' falls through to catalogue mode.
                If TypeOf Me.UiTypInfo Is String Then
                    str = Me.UiTypInfo
                End If

				m_Source = DirectCast(Source, clsAddin)
				m_PWBO = m_Source.PWPOUiKernel.PACTwareKernel

				m_Section = m_Source.PWPOUiKernel.SystemInformation.CurrentUserRegistryPath


				' Benutzerrollen
                m_UserFlags(0) = m_PWBO.UserRole >= seEnumPACTwareUserProfile.CBMaschinenAndAnlagennahme
                ' Each flag is a threshold test on the user role: it is True when the role is at
                ' or above that threshold.
                m_UserFlags(1) = m_PWBO.UserRole >= seEnumPACTwareUserProfile.CBLeitwarte
                m_UserFlags(2) = m_PWBO.UserRole >= seEnumPACTwareUserProfile.CBEichabteilung
                m_UserFlags(3) = m_PWBO.UserRole >= seEnumPACTwareUserProfile.CBProjekt
                m_UserFlags(4) = m_PWBO.UserRole >= seEnumPACTwareUserProfile.CBLibAdmin

                Select Case str
                    Case CUIADDDEVICE
                        m_Mode = enumCtrlMode.CatalogueAddDevice
                    Case CUIADDDEVICETOPOLOGYSCAN
                        m_Mode = enumCtrlMode.CatalogueAddDeviceFromTopologyScan
                    Case CUICATALOGUEADMIN
                        m_Mode = enumCtrlMode.CatalogueAdmin
                    Case Else
                        'Default Mode ist Katalog
                        m_Mode = enumCtrlMode.Catalogue
                        ' Only the plain catalogue instance registers itself as the shared
                        ' instance; the dialog modes leave the shared reference unchanged.
                        m_LoadedDeviceCatalog = Me
                End Select

                ' The list receives the mode together with the add right, index 3.
                ctrlDeviceList.SetMode(m_Mode, m_UserFlags(3))

				'Settings ist optional erst mal nur die entsprechenden Ansichten
				LoadSettings()


				' Created after LoadSettings. SetLanguage, which OnLanguage calls, reads texts
				' through this helper.
				m_Language = New clsControlLanguageHelper(m_Source.MainLanguage, Me, ToolTip)

				' These kernel events may fire on other threads, so each handler marshals to the
				' UI thread. OnUnload removes every one of these subscriptions.
				AddHandler CType(m_PWBO, PWID.Interfaces.IPACTwareAction).ScanDeviceCatalogueEvent, AddressOf Action_ScanDeviceCatalogue
				AddHandler CType(m_PWBO, PWID.Interfaces.IPACTwareAction).NewProjectEvent, AddressOf Action_NewProject

				If m_PWBO.UpdateManager IsNot Nothing Then
					AddHandler m_PWBO.UpdateManager.UpdateInfoChanged, AddressOf IPACTwareUpdateManager_UpdateInfoChanged
				End If
				AddHandler m_PWBO.SetSelectedCatalogueNodeEvent, AddressOf Kernel_OnSelectCatalogueNode
				AddHandler m_PWBO.SetSelectedProjectNodeEvent, AddressOf Kernel_SetSelectedProjectNodeEvent

				' Visibility depends on the mode. Compatible-only appears only in catalogue mode,
				' and show-hidden only for m_UserFlags(4). The OK/Cancel panel appears only in the
				' dialogs, and the check buttons only in admin mode.
				chkOnlyCompatibleDevices.Visible = (m_Mode = enumCtrlMode.Catalogue)
				pnlShowHidden.Visible = m_UserFlags(4)

				pnlButtons.Visible = m_Mode <> enumCtrlMode.Catalogue
				lblModule.Visible = m_Mode <> enumCtrlMode.CatalogueAdmin
				lblDesc.Visible = m_Mode <> enumCtrlMode.CatalogueAdmin
				btCheck.Visible = m_Mode = enumCtrlMode.CatalogueAdmin
				btUncheck.Visible = m_Mode = enumCtrlMode.CatalogueAdmin
				btCheckAll.Visible = m_Mode = enumCtrlMode.CatalogueAdmin
				btUncheckAll.Visible = m_Mode = enumCtrlMode.CatalogueAdmin
				pnlDesc.Visible = m_Mode = enumCtrlMode.CatalogueAddDevice Or m_Mode = enumCtrlMode.CatalogueAddDeviceFromTopologyScan
				pnlModule.Visible = m_Mode <> enumCtrlMode.Catalogue
                ' The module area is shorter in admin mode, where the module and description
                ' labels are hidden.
                pnlModule.Height = If(m_Mode = enumCtrlMode.CatalogueAdmin, BOTTOMAREA_ADMIN_HEIGHT, BOTTOMAREA_NORMAL_HEIGHT)

                ' Reads the project node that is already selected, so the compatibility filter has
                ' protocols before the first project event arrives.
                SetSelectedProjectNode()

                ret = True
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try

		Return ret
    End Function


	''' <summary>
	''' Handles a project selection change from the kernel. The call is re-posted to the UI thread
	''' before SetSelectedProjectNode updates the cache and may refilter the list.
	''' </summary>
	Private Sub Kernel_SetSelectedProjectNodeEvent(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventActionProjectNodeArgs)
		Try
            PWDebug.TraceIn()

			If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
				If Me.InvokeRequired Then
					Me.BeginInvoke(New EventHandler(Of PWID.EventArgs.PACTwareEventActionProjectNodeArgs)(AddressOf Kernel_SetSelectedProjectNodeEvent), sender, e)
				Else
					SetSelectedProjectNode()
				End If
			End If

            PWDebug.TraceOut(Nothing)
		Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub


	''' <summary>
	''' Mirrors the kernel's catalogue selection into the list. A pending visibility change is
	''' rebuilt first so the node can be found, and m_BlockSelectedNode keeps
	''' ctrlDeviceList_ItemSelected from echoing the selection back.
	''' </summary>
	Private Sub Kernel_OnSelectCatalogueNode(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventActionCatalogueNodeArgs)
		Try
            PWDebug.TraceIn()

			If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
				If Me.InvokeRequired Then
					Me.BeginInvoke(New EventHandler(Of PWID.EventArgs.PACTwareEventActionCatalogueNodeArgs)(AddressOf Kernel_OnSelectCatalogueNode), sender, e)
				Else
					If m_bDirty Then
						RefreshCatalogue(False)
					End If
					If m_PWBO.SelectedCatalogueNode IsNot Nothing Then
						m_BlockSelectedNode = True
						ctrlDeviceList.SelectedItem = m_PWBO.SelectedCatalogueNode
						m_BlockSelectedNode = False
					End If
				End If
			End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

	''' <summary>
	''' Attached to every node's SetVisibleEvent in catalogue mode. It only marks the view dirty;
	''' the rebuild waits for the next tree selection, tab click or kernel catalogue selection.
	''' </summary>
	Public Sub CatalogueNode_OnVisible(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventActionBaseArgs)
		Try
            PWDebug.TraceIn()

			m_bDirty = True

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update-manager information changed, so the set of entries that are not installed may differ.
    ''' A forced reload is queued on the UI thread.
    ''' </summary>
    Private Sub IPACTwareUpdateManager_UpdateInfoChanged(ByVal sender As Object, ByVal e As PWID.EventArgs.PACTwareEventBaseArgs)
        Try
            PWDebug.TraceIn()

            If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                Me.BeginInvoke(New Action(Of Boolean)(AddressOf RefreshCatalogue), True)
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

#End Region

#Region "catalogue"

    ''' <summary>
    ''' The list's item count changed, so the path label with its shown and total counts is redrawn
    ''' for the active tree.
    ''' </summary>
    Private Sub ctrlDeviceList_ItemCountChanged(sender As Object, e As EventArgs) Handles ctrlDeviceList.ItemCountChanged
        Try
            PWDebug.TraceIn()

            SetTreeInfo(GetActivatedTree())

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' In catalogue mode the pick goes to the kernel as two selections. An installed entry sets the
    ''' catalogue node and clears the update-manager node, an update-manager entry does the reverse,
    ''' and no item clears both.
    ''' </summary>
    Private Sub ctrlDeviceList_ItemSelected(sender As Object, e As EventArgs)
        Try
            PWDebug.TraceIn()

            Dim catnod As IPACTwareCatalogueNode = ctrlDeviceList.SelectedItem

            If Not m_BlockSelectedNode Then
                Select Case m_Mode
                    Case enumCtrlMode.Catalogue
                        Dim catnw As IPACTwareCatalogueNode = Nothing
                        Dim udnod As IPACTwareCatalogueNode = Nothing
                        Dim item As clsCatalogueItem = ctrlDeviceList.SelectedCatalogueItem
                        If item IsNot Nothing Then
                            If item.UpdateManagerNodeFlag Then
                                udnod = item.Node
                            Else
                                catnw = item.Node
                            End If
                        End If

                        m_PWBO.BeginSetSelectedCatalogueNode(clsGuid.GetGuid(False), catnw, Nothing, Nothing)
                        m_PWBO.BeginSetSelectedUpdateManagerCatalogueNode(clsGuid.GetGuid(False), udnod, Nothing, Nothing)
                End Select
            End If

            ' The description label updates in every mode where it is shown, even while the
            ' selection is set programmatically.
            If lblModule.Visible Then
                If catnod Is Nothing Then
                    lblModule.Text = m_NoDevicesStr
                Else
                    lblModule.Text = catnod.Description
                End If
            End If

            ' Check and uncheck act on the selected entry, so they are enabled only while an entry
            ' is selected.
            btCheck.Enabled = catnod IsNot Nothing
            btUncheck.Enabled = catnod IsNot Nothing

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' A double-click confirms like OK in the add-device dialogs. In catalogue mode it adds the
    ''' entry to the project, queued with BeginInvoke so it runs after the list's event returns.
    ''' Admin mode ignores double-clicks.
    ''' </summary>
    Private Sub ctrlDeviceList_ItemDblClicked(sender As Object, e As EventArgs)
        Try
            PWDebug.TraceIn()

            If ctrlDeviceList.SelectedItem IsNot Nothing Then
                Select Case m_Mode

                    Case enumCtrlMode.CatalogueAddDevice, enumCtrlMode.CatalogueAddDeviceFromTopologyScan
                        btOk_Click(sender, e)

                    Case enumCtrlMode.Catalogue
                        BeginInvoke(New Action(Of IPACTwareCatalogueNode)(AddressOf AddNode), ctrlDeviceList.SelectedItem)

                End Select
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only records that something changed. btOk_Click later compares each item's Checked with its
    ''' node's visibility to decide what to write.
    ''' </summary>
    Private Sub ctrlDeviceList_ItemCheckedChanged(sender As Object, e As EventArgs)
        m_CatalogChanged = True
    End Sub


    ''' <summary>
    ''' Builds the context menu only in catalogue mode with a selected entry. The menu holds Info
    ''' and Add, and each item carries the node in its Tag for the click handler.
    ''' </summary>
    Private Sub ctrlDeviceList_ItemShowContextMenu(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            PWDebug.TraceIn()

            Dim catnod As IPACTwareCatalogueNode = ctrlDeviceList.SelectedItem

            If m_Mode = enumCtrlMode.Catalogue AndAlso catnod IsNot Nothing Then
                Dim project As IPACTwareProjectNode = m_PWBO.SelectedProjectNode
                Dim conInfo As IPACTwareControlInformation
                Dim mn As ContextMenu = New ContextMenu()
                Dim mni As MenuItem
                Dim enabled As Boolean = False

                ' EREF-2016-00163806 Anzeigen der Context-Menüs auch bei Katalogeinträgen ohne Oberfläche, die Deaktivierung wird abgefangen
                conInfo = TryCast(catnod, IPACTwareControlInformation)
                ' Info is enabled only when the node returns a result for a configuration-window
                ' UI request. A node without that interface, or a request that throws, leaves Info
                ' disabled.
                If conInfo IsNot Nothing Then
                    Dim asyRes As IAsyncResult = conInfo.BeginGetUserInterfaceInfo(PACTwareEnumUserinterfaceType.Configurationwindow, "", Nothing, Nothing)
                    If asyRes IsNot Nothing Then
                        Try
                            enabled = (conInfo.EndGetUserInterfaceInfo(asyRes) IsNot Nothing)
                        Catch ex As Exception
                            'NOP
                        End Try
                    End If
                End If

                mni = New MenuItem(m_Language.GetString("mnModuleInfo", "&Info"), AddressOf mnModuleInfo_Click)
                mni.Enabled = enabled
                mni.Tag = catnod
                mn.MenuItems.Add(mni)

                ' Add requires the add right. With no project node, only entries that require no
                ' protocol qualify. With a project node, its catalogue object must support at
                ' least one required protocol, compared by Id. For example, required {A, B} with
                ' supported {B} enables Add; a project node without a catalogue object disables
                ' it.
                enabled = m_UserFlags(3)

                If enabled Then
                    If project Is Nothing Then
                        If catnod.RequiredProtocols.Count > 0 Then
                            enabled = False
                        End If
                    Else
                        Dim psel As IPACTwareCatalogueNode = project.CatalogueObject
                        enabled = False
                        If psel IsNot Nothing Then
                            For i As Integer = 0 To catnod.RequiredProtocols.Count - 1
                                For j As Integer = 0 To psel.SupportedProtocols.Count - 1
                                    If catnod.RequiredProtocols(i).Id = psel.SupportedProtocols(j).Id Then
                                        enabled = True
                                        Exit For
                                    End If
                                Next
                                If enabled Then Exit For
                            Next
                        End If
                    End If
                End If

                mni = New MenuItem(m_Language.GetString("mnModuleAdd", "&Hinzufügen"), AddressOf mnModuleAdd_Click)
                mni.Enabled = enabled
                mni.Tag = catnod
                mn.MenuItems.Add(mni)


                ' The menu opens at the mouse position, relative to the list control that raised
                ' the event.
                mn.Show(ctrlDeviceList, e.Location)
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the entry under the kernel's selected project node. Without the add right, or with no
    ''' entry, nothing happens.
    ''' </summary>
    Private Sub AddNode(ByVal catnod As IPACTwareCatalogueNode)
        Try
            PWDebug.TraceIn()

            If m_UserFlags(3) AndAlso catnod IsNot Nothing Then
                m_PWBO.UserInterface.Action.ProjectAddCatalogueNode(clsGuid.GetGuid(False), m_PWBO.SelectedProjectNode, catnod)
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

#End Region

#Region "catalogue"

	''' <summary>
	''' Any tree selection first applies a pending rebuild, then refilters the list for the tree
	''' that raised the event.
	''' </summary>
	Private Sub Tree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeCompany.AfterSelect, treeTyp.AfterSelect, treeProtocoll.AfterSelect, treeGroup.AfterSelect
		Try
            PWDebug.TraceIn()

            If m_bDirty Then
			    RefreshCatalogue(False)
		    End If

            UpdateNode(DirectCast(sender, TreeView))
            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
        End Try
    End Sub


	''' <summary>
	''' Selects the node under the pointer for any mouse button, so a right click also changes the
	''' selection and therefore the list filter.
	''' </summary>
	Private Sub TreeMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeCompany.MouseDown, treeTyp.MouseDown, treeProtocoll.MouseDown, treeGroup.MouseDown
		Dim tree As TreeView = DirectCast(sender, TreeView)
		Dim node As TreeNode = tree.GetNodeAt(New Point(e.X, e.Y))
        If node IsNot Nothing Then tree.SelectedNode = node
	End Sub


	Private Sub ShowTreeView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleBar1.ButtonClick, btShowTreeView.Click
		m_TreeViewVisible = Not m_TreeViewVisible
		UpdateTreeView()
	End Sub


    ''' <summary>
    ''' m_TreeViewWidth holds the width to restore while the tree is collapsed; 0 means none is
    ''' held. Showing the tree restores that width once and resets it to 0. Hiding stores the
    ''' current width only if none is held, then hides the panel and disables the splitter.
    ''' Image 0 with the left arrow means visible; image 1 with the right arrow means hidden.
    ''' </summary>
    Private Sub UpdateTreeView()
        ' The splitter is disabled while the tree is collapsed, so the hidden left panel cannot be
        ' dragged.
        splitVertical.Enabled = m_TreeViewVisible
        pnlLeft.Visible = m_TreeViewVisible
        If m_TreeViewVisible Then
            If m_TreeViewWidth > 0 Then
                pnlLeft.Width = m_TreeViewWidth
                m_TreeViewWidth = 0
            End If
            pnlTree.Visible = True
        Else
            If m_TreeViewWidth = 0 Then
                m_TreeViewWidth = pnlLeft.Width
            End If
            pnlTree.Visible = False
        End If
		TitleBar1.ArrowButton = If(m_TreeViewVisible, Crownwood.DotNetMagic.Controls.ArrowButton.Left, Crownwood.DotNetMagic.Controls.ArrowButton.Right)
		btShowTreeView.ImageIndex = If(m_TreeViewVisible, 0, 1)
    End Sub

    ''' <summary>
    ''' Maps the tab index to its tree: 0 is vendor, 1 is group, 2 is type and 3 is protocol. Any
    ''' other index returns Nothing.
    ''' </summary>
    Private Function GetActivatedTree() As TreeView
        Dim tree As TreeView
        Select Case tabSort.SelectedIndex
            Case 0
                tree = treeCompany
            Case 1
                tree = treeGroup
            Case 2
                tree = treeTyp
            Case 3
                tree = treeProtocoll
            Case Else
                tree = Nothing
        End Select
        Return tree
    End Function

#End Region

#Region "Context menu"

    ''' <summary>
    ''' Opens the node's configuration window modally. The node comes from the clicked menu item's
    ''' Tag.
    ''' </summary>
    Private Sub mnModuleInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            PWDebug.TraceIn()

            Dim mni As MenuItem = TryCast(sender, MenuItem)
            If mni IsNot Nothing Then
                Dim catnod As IPACTwareCatalogueNode = TryCast(mni.Tag, IPACTwareCatalogueNode)
                If catnod IsNot Nothing Then
                    AsyncActionHelper.ShowModalWindow(m_Source.PWPOUiKernel, catnod, PACTwareEnumUserinterfaceType.Configurationwindow, "", Nothing)
                End If
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Goes through AddNode, so the add right is checked again at click time.
    ''' </summary>
    Private Sub mnModuleAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            PWDebug.TraceIn()

            Dim mni As MenuItem = TryCast(sender, MenuItem)
            If mni IsNot Nothing Then
                Dim catnod As IPACTwareCatalogueNode = TryCast(mni.Tag, IPACTwareCatalogueNode)
                If catnod IsNot Nothing Then
                    AddNode(catnod)
                End If
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

#End Region

#Region "Check/Uncheck handling"

    ''' <summary>
    ''' Hidden entries change the tree structure, so a full rebuild is needed. The inequality test
    ''' also stops a refresh when LoadSettings sets the box to the value the field already holds.
    ''' </summary>
    Private Sub chkShowHidden_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowHidden.CheckedChanged
		Try
            PWDebug.TraceIn()

            If m_ShowHidden <> chkShowHidden.Checked Then
			m_ShowHidden = chkShowHidden.Checked
			RefreshCatalogue(False)
		End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
        End Try
    End Sub

	''' <summary>
	''' The compatibility filter affects only the list, not the trees, so refiltering the active
	''' tree is enough.
	''' </summary>
	Private Sub chkOnlyCompatibleDevices_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnlyCompatibleDevices.CheckedChanged
		Try
			PWDebug.TraceIn()

			If m_OnlyCompatible <> chkOnlyCompatibleDevices.Checked Then
				m_OnlyCompatible = chkOnlyCompatibleDevices.Checked
                UpdateNode(GetActivatedTree())
			End If

			PWDebug.TraceOut(Nothing)
		Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub

	''' <summary>
	''' The type and vendor trees also depend on installed-only, so the trees are rebuilt rather
	''' than just refiltered.
	''' </summary>
	Private Sub chkOnlyInstalledDevices_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOnlyInstalledDevices.CheckedChanged
		Try
			PWDebug.TraceIn()

			If m_OnlyInstalled <> chkOnlyInstalledDevices.Checked Then
				m_OnlyInstalled = chkOnlyInstalledDevices.Checked
				RefreshCatalogue(False)
			End If

			PWDebug.TraceOut(Nothing)
		Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub
#End Region

#Region "CatalogueAddDevice"

	''' <summary>
	''' Confirms the dialog. The add-device modes publish the chosen entry to the kernel the same
	''' way catalogue selection does. Admin mode writes check states back as node visibility and
	''' refreshes the shared catalogue instance. Every mode then unloads the window.
	''' </summary>
	Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click
		Select Case m_Mode

			Case enumCtrlMode.CatalogueAddDevice, enumCtrlMode.CatalogueAddDeviceFromTopologyScan
				Dim catnod As IPACTwareCatalogueNode = Nothing
				Dim udnod As IPACTwareCatalogueNode = Nothing
				Dim item As clsCatalogueItem = ctrlDeviceList.SelectedCatalogueItem
                If item IsNot Nothing Then
                    If item.UpdateManagerNodeFlag Then
                        udnod = item.Node
                    Else
                        catnod = item.Node
                    End If
                End If

                m_PWBO.BeginSetSelectedCatalogueNode(clsGuid.GetGuid(False), catnod, Nothing, Nothing)
                m_PWBO.BeginSetSelectedUpdateManagerCatalogueNode(clsGuid.GetGuid(False), udnod, Nothing, Nothing)

            Case enumCtrlMode.CatalogueAdmin
                If m_CatalogChanged Then
                    m_CatalogChanged = False
                    Dim lst As List(Of clsCatalogueItem) = Nothing

                    ' Only the list reference is taken under the lock, and the loop runs outside
                    ' it. A reload assigns a new list to m_CatList rather than altering the one
                    ' taken here.
                    SyncLock m_LockObject
                        lst = m_CatList
                    End SyncLock

                    If lst IsNot Nothing Then
                        For Each item As clsCatalogueItem In lst
                            ' Only nodes whose state differs receive a visibility call, so
                            ' unchanged nodes raise nothing.
                            If item.Checked <> item.Node.Visible Then
                                item.Node.BeginSetVisible(clsGuid.GetGuid(False), item.Checked, Nothing, Nothing)
                            End If
                        Next
                        ' The shared instance rebuilds without a forced reload, reusing its own
                        ' list with the new visibility.
                        If m_LoadedDeviceCatalog IsNot Nothing Then
                            m_LoadedDeviceCatalog.RefreshCatalogue(False)
                        End If

                    End If
                End If

        End Select

		Wnd.BeginUnload(clsGuid.GetGuid(False), Nothing, Nothing)
	End Sub

	''' <summary>
	''' Cancel clears both kernel selections so no entry is left chosen, then unloads the window.
	''' </summary>
	Private Sub btCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
		m_PWBO.BeginSetSelectedCatalogueNode(clsGuid.GetGuid(False), Nothing, Nothing, Nothing)
		m_PWBO.BeginSetSelectedUpdateManagerCatalogueNode(clsGuid.GetGuid(False), Nothing, Nothing, Nothing)

		Wnd.BeginUnload(clsGuid.GetGuid(False), Nothing, Nothing)
	End Sub

    ''' <summary>
    ''' Check buttons set True and uncheck buttons set False. The All variants change every item;
    ''' the others change only the item whose node Id equals the selected node's. The list is then
    ''' shown again and the change is recorded for OK.
    ''' </summary>
    Private Sub btCheckUncheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCheckAll.Click, btUncheck.Click, btCheck.Click, btUncheckAll.Click
        Try
            PWDebug.TraceIn()

            Dim catlist As List(Of clsCatalogueItem) = m_CatList

            If catlist IsNot Nothing Then
                Dim bFlag As Boolean = (sender Is btCheck) Or (sender Is btCheckAll)

                    If sender Is btCheckAll Or sender Is btUncheckAll Then
                        For Each catitm As clsCatalogueItem In catlist
                            catitm.Checked = bFlag
                        Next
                    Else
                        Dim catnod As IPACTwareCatalogueNode = ctrlDeviceList.SelectedItem
                        If catnod IsNot Nothing Then
                            For Each catitm As clsCatalogueItem In catlist
                                If catitm.Node.Id = catnod.Id Then
                                    catitm.Checked = bFlag
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                ctrlDeviceList.SetDeviceList(catlist)
                m_CatalogChanged = True
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try

    End Sub

	''' <summary>
	''' Switching tabs applies a pending rebuild. A tree without a selection gets its root selected
	''' through SelectNode with an empty path, which also filters; otherwise the list is refiltered
	''' for the existing selection.
	''' </summary>
	Private Sub tabSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSort.Click
		Try
            PWDebug.TraceIn()

            If m_bDirty Then
			RefreshCatalogue(False)
            End If

			Dim tree As TreeView = GetActivatedTree()
			If IsNothing(tree.SelectedNode) Then
				SelectNode("")
			Else
				UpdateNode(tree)
			End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub

#End Region

#Region "Init Language functions"

    ''' <summary>
    ''' In the dialog modes, Enter and Escape are bound to OK and Cancel on the parent form; a
    ''' missing parent form is tolerated. The base OnLoad runs last, after the list has taken focus.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            PWDebug.TraceIn()

            If m_Mode <> enumCtrlMode.Catalogue Then
                Try
                    ParentForm.AcceptButton = btOk
                    ParentForm.CancelButton = btCancel
                Catch ex As Exception
                    'NOP
                End Try
            End If

            ctrlDeviceList.Select()

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try

        MyBase.OnLoad(e)
    End Sub

	Protected Overrides Sub OnLanguage()
		Try
            PWDebug.TraceIn()

			MyBase.OnLanguage()
			' The shared language object follows this control's language before SetLanguage reads
			' texts from it. SetLanguage(True) ends with a catalogue refresh, which builds the
			' catalogue on the first call.
			m_Source.MainLanguage.SetLanguageLcid(Me.Language, False)
			SetLanguage(True)

            ' m_CurrentLCID is 0 only before the first call, so the list control is recreated only
            ' on later language changes. Assigning the WithEvents field moves the ItemCountChanged
            ' handler to the new instance; its name (the key of its layout), the handlers that New
            ' adds, the mode and the language are given to it here, and UpdateNode refills it.
            If m_CurrentLCID <> 0 Then
                pnlList.SuspendLayout()
                pnlList.Controls.Remove(ctrlDeviceList)
                ctrlDeviceList.Dispose()
                ctrlDeviceList = New PWUtil.Catalogue.Controls.ctrlDeviceList()
                ctrlDeviceList.Name = "ctrlDeviceList"
                ctrlDeviceList.Dock = DockStyle.Fill
                AddHandler ctrlDeviceList.ItemSelected, AddressOf ctrlDeviceList_ItemSelected
                AddHandler ctrlDeviceList.ItemDblClicked, AddressOf ctrlDeviceList_ItemDblClicked
                AddHandler ctrlDeviceList.ItemCheckedChanged, AddressOf ctrlDeviceList_ItemCheckedChanged
                AddHandler ctrlDeviceList.ItemShowContextMenu, AddressOf ctrlDeviceList_ItemShowContextMenu
                ctrlDeviceList.SetMode(m_Mode, m_UserFlags(3))
                ctrlDeviceList.SetLanguage(m_Language)
                pnlList.Controls.Add(ctrlDeviceList)
                pnlList.ResumeLayout()
                UpdateNode(GetActivatedTree())
            End If

            ' Recorded after the swap check, so only later calls recreate the list.
            m_CurrentLCID = Me.Language
            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
			PWDebug.ShowException(ex)
		End Try
	End Sub

    Protected Overrides Sub OnParentVisibleChanged(ByVal e As System.EventArgs)
        Try
            PWDebug.TraceIn()

            MyBase.OnParentVisibleChanged(e)

            ' Applies the state that LoadSettings read, once. If the tree is shown, the loaded
            ' width is set and then cleared. If it is hidden, the loaded width is kept as the
            ' width to restore.
            If m_TreeViewWidthInit Then
                m_TreeViewWidthInit = False

			    UpdateTreeView()
		    End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

	' Speichert den Zustand der Childcontrols, ist abzuleiten und gibt
	' Standardmaessig False zurueck
	Protected Overrides Function OnUnload() As Boolean
		' Returns True only when the base unload succeeds. Only then are settings saved and the
		' handlers attached in OnInitialized and RefreshCatalogue removed, so the kernel and the
		' nodes stop calling into this control.
		Dim ret As Boolean = False
		Try
            PWDebug.TraceIn()

            If MyBase.OnUnload() Then
                SaveSettings()

                SyncLock m_LockObject
                    If m_CatList IsNot Nothing Then
                        For Each nod As clsCatalogueItem In m_CatList
                            RemoveHandler nod.Node.SetVisibleEvent, AddressOf CatalogueNode_OnVisible
                        Next
                    End If
                End SyncLock

                ' Only the catalogue instance clears the shared reference; closing a dialog leaves
                ' it in place.
                m_Source = Nothing
                If m_Mode = enumCtrlMode.Catalogue Then
                    m_LoadedDeviceCatalog = Nothing
                End If
                RemoveHandler m_PWBO.Action.ScanDeviceCatalogueEvent, AddressOf Action_ScanDeviceCatalogue
                RemoveHandler m_PWBO.Action.NewProjectEvent, AddressOf Action_NewProject
                RemoveHandler m_PWBO.SetSelectedCatalogueNodeEvent, AddressOf Kernel_OnSelectCatalogueNode
                RemoveHandler m_PWBO.SetSelectedProjectNodeEvent, AddressOf Kernel_SetSelectedProjectNodeEvent

                If m_PWBO.UpdateManager IsNot Nothing Then
                    RemoveHandler m_PWBO.UpdateManager.UpdateInfoChanged, AddressOf IPACTwareUpdateManager_UpdateInfoChanged
                End If

                ret = True
            End If

            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
		Return ret
	End Function

#End Region

#Region "Settings variables, settings loading"

	''' <summary>
	''' Each mode has its own settings key. By default admin mode shows hidden entries and catalogue
	''' mode always shows the tree; the dialogs read tree visibility with hidden as the default.
	''' </summary>
	Private Sub LoadSettings()
        Dim path As String
        Dim vstr As String = "0"
        Dim sstr As String = "0"

		Select Case m_Mode
            Case enumCtrlMode.CatalogueAdmin
                sstr = "1"
                path = CCATADMINSETTINGS

            Case enumCtrlMode.Catalogue
                vstr = "1"
                path = CCATALOGSETTINGS

            Case Else
                path = CADDDEVICESETTINGS
        End Select

        If m_Mode = enumCtrlMode.CatalogueAdmin Then
            ' SaveSettings stores the size as width, x, height, for example 800x600. The width is
            ' taken with NextString and the height from the remaining text; a part that is not
            ' numeric leaves that dimension unchanged.
            Dim str As String = clsRegistry.GetSettingExt(m_Section, path, CCONTROLSIZE, "")
            Dim w As String = clsStringUtil.NextString(str, "x")

            If IsNumeric(w) Then Me.Width = CInt(Val(w))
            If IsNumeric(str) Then Me.Height = CInt(Val(str))

        End If

        If m_Mode = enumCtrlMode.Catalogue Then
            ' Der Baum wird immer angezeigt
            m_TreeViewVisible = True
        Else
            ' nach Projektnachmessung / Einstellung über Registry
            m_TreeViewVisible = (Val(clsRegistry.GetSettingExt(m_Section, path, CTREEVIEWVIS, vstr)) <> 0.0)
        End If
        ' Reads the saved width, defaulting to the designer width, and caps it at 70% of the
        ' primary screen's working area. On an area 1920 pixels wide, a saved 1500 becomes 1344.
        m_TreeViewWidth = CInt(Val(clsRegistry.GetSettingExt(m_Section, path, CTREEVIEWWIDTH, pnlLeft.Width.ToString())))
        m_TreeViewWidth = CInt(Math.Min(Screen.PrimaryScreen.WorkingArea.Width * 0.7, m_TreeViewWidth))
        m_ShowHidden = (Val(clsRegistry.GetSettingExt(m_Section, path, CSHOWHIDDEN, sstr)) <> 0.0)
        ' Only catalogue mode stores these two filters. The dialogs always start with
        ' compatible-only off and installed-only on; update-manager entries are loaded only in
        ' catalogue mode anyway.
        If m_Mode = enumCtrlMode.Catalogue Then
            m_OnlyCompatible = (Val(clsRegistry.GetSettingExt(m_Section, path, CONLYCOMPATIBLE, "0")) <> 0.0)
            m_OnlyInstalled = (Val(clsRegistry.GetSettingExt(m_Section, path, CONLYINSTALLED, "0")) <> 0.0)
        Else
            m_OnlyCompatible = False
            m_OnlyInstalled = True
        End If

        ' The list's column layout is stored under the mode's key plus the list's name, and
        ' SaveLayout uses the same combined path.
        ctrlDeviceList.RestoreLayout(IO.Path.Combine(m_Section, path, ctrlDeviceList.Name))

        ' The fields are set before the boxes, so the CheckedChanged handlers see no difference
        ' and trigger no refresh here.
        chkShowHidden.Checked = m_ShowHidden
        chkOnlyCompatibleDevices.Checked = m_OnlyCompatible
        chkOnlyInstalledDevices.Checked = m_OnlyInstalled

    End Sub

    ''' <summary>
    ''' Writes to the same key for each mode that LoadSettings reads. The size is written only in
    ''' admin mode and the two filters only in catalogue mode.
    ''' </summary>
    Private Sub SaveSettings()
        Dim path As String
        Select Case m_Mode
            Case enumCtrlMode.CatalogueAdmin
                path = CCATADMINSETTINGS

            Case enumCtrlMode.Catalogue
                path = CCATALOGSETTINGS

            Case Else
                path = CADDDEVICESETTINGS
        End Select

        ' Problem: Wenn es vor dem Speichern Settings gab, bleiben die weg. Man pflegt immer einund das
        ' andere weg, das fdr dieses Ctrl nicht gilt.

        If m_Mode = enumCtrlMode.CatalogueAdmin Then
            clsRegistry.SaveSettingExt(m_Section, path, CCONTROLSIZE, Width & "x" & Height)
        End If
        clsRegistry.SaveSettingExt(m_Section, path, CTREEVIEWVIS, If(m_TreeViewVisible, "1", "0"))
        ' While the tree is hidden, pnlLeft is hidden, so the width kept from before hiding is
        ' stored instead.
        clsRegistry.SaveSettingExt(m_Section, path, CTREEVIEWWIDTH, CStr(If(m_TreeViewVisible, pnlLeft.Width, m_TreeViewWidth)))
        clsRegistry.SaveSettingExt(m_Section, path, CSHOWHIDDEN, If(m_ShowHidden, "1", "0"))
        ctrlDeviceList.SaveLayout(IO.Path.Combine(m_Section, path, ctrlDeviceList.Name))
        If m_Mode = enumCtrlMode.Catalogue Then
            clsRegistry.SaveSettingExt(m_Section, path, CONLYCOMPATIBLE, If(m_OnlyCompatible, "1", "0"))
            clsRegistry.SaveSettingExt(m_Section, path, CONLYINSTALLED, If(m_OnlyInstalled, "1", "0"))
        End If
    End Sub

	''' <summary>
	''' Caches the protocols supported by the selected project node's catalogue object for
	''' UpdateNode; Nothing means no project node is selected, and a node without a catalogue object
	''' supports none, as for the context menu's Add. The list is re-filtered here only when
	''' compatible-only is on.
	''' </summary>
	Private Sub SetSelectedProjectNode()
		Dim project As IPACTwareProjectNode = m_PWBO.SelectedProjectNode

		If project Is Nothing Then
			m_SupportedProtocols = Nothing
		ElseIf project.CatalogueObject Is Nothing Then
			m_SupportedProtocols = New List(Of PACTwareProtocol)().AsReadOnly()
		Else
			m_SupportedProtocols = project.CatalogueObject.SupportedProtocols
		End If

		' The trees do not depend on the project node; only the list does, and only while
		' compatible-only is on.
		If m_OnlyCompatible Then
            UpdateNode(GetActivatedTree())
		End If

	End Sub

#End Region

#Region "catalogue functions"

	''' <summary>
	''' Shows the selected node's full path with the list's shown and total counts, for example the
	''' path plus " (12/40 DTMs)" when 12 of 40 items pass. It also builds a description from the
	''' type texts. With no selection, both labels are cleared.
	''' </summary>
	Private Sub SetTreeInfo(ByVal tree As TreeView)
		If tree.SelectedNode Is Nothing Then
			lblPath.Text = ""
			lblDesc.Text = ""
		Else
			Dim str As String
			With tree.SelectedNode
                str = .FullPath

                str = str & " (" & ctrlDeviceList.ItemCount.ToString() & "/" & ctrlDeviceList.AllItemCount.ToString() & " DTMs)"

				lblPath.Text = " " & str
				ToolTip.SetToolTip(lblPath, .FullPath)

				Dim typ As Integer = CInt(.Tag)

				' The root gets its own type text, and protocol-tree nodes below the root get
				' none. Nodes directly under the root prefix vendor and group nodes with their
				' names. Deeper, a group node puts its own name first and every node adds its
				' parent's name in front, so a gateway node under vendor V reads V followed by the
				' gateway text.
				If IsNothing(.Parent) Then
					str = m_TypeDescriptionStr(typ)
				ElseIf tree Is treeProtocoll Then
					str = ""
				Else
					str = m_TypeDescriptionStr(typ)

					If CInt(.Parent.Tag) = CTYPE_ROOT Then
                        If (typ = CTYPE_COMPANY) Or (typ = CTYPE_GROUP) Then
                            str = .Text & " " & str
                        End If
                    Else
                        If typ = CTYPE_GROUP Then
                            str = .Text & " " & str
                        End If
                        str = .Parent.Text & " " & str
                    End If

                End If

                lblDesc.Text = str
            End With
        End If
    End Sub

	''' <summary>
	''' Loads each text from the language source, using the control's type name as the section and a
	''' default text when a key is missing. The dialog modes also set the window caption. The
	''' closing refresh rebuilds the trees so their nodes carry the new texts.
	''' </summary>
	Private Sub SetLanguage(Optional ByVal refreshcatalogueflag As Boolean = True)
        Dim sectionname As String
		Dim caption As String = ""

		m_Language.Update()

        sectionname = TypeName(Me)

		m_AllDevicesStr = m_Source.MainLanguage.GetString(sectionname, "AllDevices", "Alle Geräte")
        m_DriverStr = m_Source.MainLanguage.GetString(sectionname, "Driver", "Treiber")
        m_DeviceStr = m_Source.MainLanguage.GetString(sectionname, "Device", "Gerät")
        m_GatewayStr = m_Source.MainLanguage.GetString(sectionname, "Gateway", "Gateway")
        m_NoDevicesStr = m_Source.MainLanguage.GetString(sectionname, "NoDevices", "Keine Geräte zum Auswahl")
        ' The keys are "Type" and the number, such as "Type3". CTYPE_PROTOCOL gets no text, and
        ' SetTreeInfo leaves protocol nodes without a description.
        m_TypeDescriptionStr(CTYPE_INTERFACE) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_INTERFACE, "Treiber")
        m_TypeDescriptionStr(CTYPE_DEVICE) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_DEVICE, "Gerät(e)")
        m_TypeDescriptionStr(CTYPE_GATEWAY) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_GATEWAY, "Gateway(s)")
        m_TypeDescriptionStr(CTYPE_BLOCK) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_BLOCK, "Blockgerät(e)")
        m_TypeDescriptionStr(CTYPE_GROUP) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_GROUP, "DTM Komponente(n)")
        m_TypeDescriptionStr(CTYPE_COMPANY) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_COMPANY, "DTM Komponente(n)")
        m_TypeDescriptionStr(CTYPE_ROOT) = m_Source.MainLanguage.GetString(sectionname, "Type" & CTYPE_ROOT, "Alle Geräte")

        TabPageCompany.Title = m_Source.MainLanguage.GetString(sectionname, "TabPageCompany", "Hersteller")
        TabPageTyp.Title = m_Source.MainLanguage.GetString(sectionname, "TabPageTyp", "Typ")
        TabPageGroup.Title = m_Source.MainLanguage.GetString(sectionname, "TabPageGroup", "Gruppe")
        TabPageProtocol.Title = m_Source.MainLanguage.GetString(sectionname, "TabPageProtocol", "Protokoll")

        Select Case m_Mode
			Case enumCtrlMode.CatalogueAddDevice, enumCtrlMode.CatalogueAddDeviceFromTopologyScan
                caption = m_Source.MainLanguage.GetString(sectionname, "AddDevice", "Gerät für")
                Me.Wnd.BeginSetCaption(clsGuid.GetGuid(False), caption, Nothing, Nothing)
            Case enumCtrlMode.CatalogueAdmin
                caption = m_Source.MainLanguage.GetString(sectionname, "CatalogueAdmin", "Gerätekatalog Verwaltung")
                Me.Wnd.BeginSetCaption(clsGuid.GetGuid(False), caption, Nothing, Nothing)
        End Select

        ctrlDeviceList.SetLanguage(m_Language)

        TitleBar1.Text = m_Source.MainLanguage.GetString(sectionname, "TitleBar1", "Baum-Ansicht")

        m_NameStr = m_Source.Name

        If refreshcatalogueflag Then
            RefreshCatalogue(False)
        End If

	End Sub

    ''' <summary>
    ''' Rebuilds m_CatList when forced or when no list exists yet, then rebuilds all four trees from
    ''' it and restores the previous selection. Passing False reuses the list, which is enough when
    ''' only visibility, filters or texts changed.
    ''' </summary>
    Private Sub RefreshCatalogue(ByVal forcereload As Boolean)
        Try
            PWDebug.TraceIn()

            Dim catlst As List(Of clsCatalogueItem) = Nothing
            Dim oldlst As List(Of clsCatalogueItem)
            Dim bFlag As Boolean
            Dim trnod, subnod, curnod As TreeNode
            Dim tree As TreeView
            Dim colvendor, colgroup, colprot As clsCollection
            Dim index, subindex As Integer
            Dim nodetype, imgindex As Integer
            Dim coldriver, colsubdrv, colproto As Integer
            Dim iconfile As String
            Dim img As Image
            Dim nodetext As String
            Dim prot As PACTwareProtocol
            Dim showhidden As Boolean
            Dim selpath As String

            SyncLock m_LockObject

                If m_CatList Is Nothing Then
                    forcereload = True
                End If

                If forcereload Then
                    oldlst = m_CatList
                    ' Handlers on the old nodes are removed before the new list attaches its own,
                    ' so each reload leaves a node with a single handler.
                    If oldlst IsNot Nothing Then
                        If m_Mode = enumCtrlMode.Catalogue Then
                            For Each nod As clsCatalogueItem In oldlst
                                RemoveHandler nod.Node.SetVisibleEvent, AddressOf CatalogueNode_OnVisible
                            Next
                        End If
                    End If

                    m_CatList = New List(Of clsCatalogueItem)

                    For Each cat As IPACTwareCatalogueNode In m_PWBO.Catalogue.Collection
                        ' Installed entries are flagged False. In catalogue mode, each node's
                        ' visibility change marks the view dirty.
                        m_CatList.Add(New clsCatalogueItem(cat, False))
                        If m_Mode = enumCtrlMode.Catalogue Then
                            AddHandler cat.SetVisibleEvent, AddressOf CatalogueNode_OnVisible
                        End If
                    Next
                    ' Update-manager entries are added only when no installed entry has the same
                    ' DTMId. They are flagged True so that installed-only can hide them.
                    If m_Mode = enumCtrlMode.Catalogue Then
                        If m_PWBO.UpdateManager IsNot Nothing Then
                            catlst = New List(Of clsCatalogueItem)
                            For Each uncat As IPACTwareCatalogueNode In m_PWBO.UpdateManager.UpdateCatalogue.Collection
                                bFlag = True
                                For Each itm As clsCatalogueItem In m_CatList
                                    If itm.Node.DTMId = uncat.DTMId Then
                                        bFlag = False
                                        Exit For
                                    End If
                                Next
                                If bFlag Then
                                    catlst.Add(New clsCatalogueItem(uncat, True))
                                End If
                            Next
                            m_CatList.AddRange(catlst)

                        End If
                    End If
                    ' Admin mode carries check states across a reload by matching node Ids, so
                    ' checks made before a rescan are kept.
                    If m_Mode = enumCtrlMode.CatalogueAdmin AndAlso oldlst IsNot Nothing Then
                        For Each itm As clsCatalogueItem In m_CatList
                            For Each oitm As clsCatalogueItem In oldlst
                                If oitm.Node.Id = itm.Node.Id Then
                                    itm.Checked = oitm.Checked
                                    Exit For
                                End If
                            Next
                        Next
                    End If
                End If

                ' The rest of the method works on this snapshot outside the lock.
                catlst = m_CatList
            End SyncLock  'Object.RefreshCatalogue


            'Remove old images
            With imgTree.Images
                ' Images beyond the fixed set are vendor icons from the previous build. Dropping
                ' them keeps imgTree from growing with every refresh.
                While .Count > CMAXIMAGE
                    .RemoveAt(CMAXIMAGE)
                End While
            End With


            tree = GetActivatedTree()
            selpath = ""
            ' Records the selection from leaf to root. Type and root nodes store their Tag,
            ' because their text depends on the language; other nodes store their text. Each token
            ' is followed by the delimiter. For example, a gateway under vendor V gives 7, V, 2
            ' and a final empty token.
            If Not IsNothing(tree) AndAlso Not IsNothing(tree.SelectedNode) Then
                curnod = tree.SelectedNode

                While Not IsNothing(curnod)
                    nodetype = CInt(curnod.Tag)
                    If nodetype = CTYPE_INTERFACE Or nodetype = CTYPE_DEVICE Or nodetype = CTYPE_GATEWAY Or nodetype = CTYPE_BLOCK Or nodetype = CTYPE_ROOT Then
                        selpath = CStr(curnod.Tag) & CNODE_PATH_DELIMITER & selpath
                    Else
                        selpath = curnod.Text & CNODE_PATH_DELIMITER & selpath
                    End If
                    curnod = curnod.Parent
                End While

            End If


            ' Hidden entries count only when the box is on and the user has m_UserFlags(4).
            showhidden = (m_ShowHidden And m_UserFlags(4))

            ' A sorted tree orders siblings by text, so the order in which nodes are added does
            ' not set the display order.
            treeTyp.Sorted = True
            treeTyp.SuspendLayout()

            With treeTyp.Nodes
                .Clear()
                trnod = .Add(m_AllDevicesStr)
                ' Root nodes use image CROOT (6) but carry Tag CTYPE_ROOT (7).
                trnod.ImageIndex = CROOT
                trnod.SelectedImageIndex = CROOT
                trnod.Tag = CTYPE_ROOT

                With trnod.Nodes
                    coldriver = 0
                    colsubdrv = 0
                    colproto = 0

                    ' Classifies entries by their protocols. Required plus supported makes a
                    ' gateway, required only a device, and supported only a driver; entries with
                    ' neither are not counted. The scan stops once all three counts are nonzero,
                    ' because no further item can add a subnode.
                    For Each catitm As clsCatalogueItem In catlst
                        With catitm.Node
                            If (Not .PrivateNode) And (.Visible Or showhidden) Then

                                If m_OnlyInstalled Then
                                    bFlag = Not catitm.UpdateManagerNodeFlag
                                Else
                                    bFlag = True
                                End If

                                If bFlag Then
                                    If .RequiredProtocols.Count > 0 Then
                                        If .SupportedProtocols.Count > 0 Then
                                            colproto += 1
                                        Else
                                            colsubdrv += 1
                                        End If
                                    Else
                                        If .SupportedProtocols.Count > 0 Then
                                            coldriver += 1
                                        End If
                                    End If
                                    If coldriver > 0 And colsubdrv > 0 And colproto > 0 Then Exit For
                                End If
                            End If
                        End With
                    Next


                    ' A type subnode is created only when at least one entry of that type was
                    ' counted.
                    If coldriver > 0 Then
                        subnod = .Add(m_DriverStr)
                        subnod.ImageIndex = CTYPE_INTERFACE
                        subnod.SelectedImageIndex = CTYPE_INTERFACE
                        subnod.Tag = CTYPE_INTERFACE
                    End If


                    If colproto > 0 Then
                        subnod = .Add(m_GatewayStr)
                        subnod.ImageIndex = CTYPE_GATEWAY
                        subnod.SelectedImageIndex = CTYPE_GATEWAY
                        subnod.Tag = CTYPE_GATEWAY
                    End If

                    If colsubdrv > 0 Then
                        subnod = .Add(m_DeviceStr)
                        subnod.ImageIndex = CTYPE_DEVICE
                        subnod.SelectedImageIndex = CTYPE_DEVICE
                        subnod.Tag = CTYPE_DEVICE
                    End If
                End With
                trnod.Expand()
            End With 'treeTyp.Nodes

            treeTyp.ResumeLayout(False)

            treeCompany.Sorted = True
            treeCompany.SuspendLayout()

            With treeCompany.Nodes
                .Clear()

                colvendor = New clsCollection

                trnod = .Add(m_AllDevicesStr)
                trnod.ImageIndex = CROOT
                trnod.SelectedImageIndex = CROOT
                trnod.Tag = CTYPE_ROOT

                ' Builds one branch per vendor, each with driver, gateway and device subnodes
                ' under the same counting rules as the type tree.
                For index = 0 To catlst.Count - 1
                    With catlst(index).Node
                        If (Not .PrivateNode) And (.Visible Or showhidden) Then

                            ' The result of Add on the vendor-keyed collection decides whether
                            ' this item starts a new vendor node.
                            bFlag = colvendor.Add(.Vendor, .Vendor, Nothing, Nothing)

                            If bFlag AndAlso m_OnlyInstalled Then
                                bFlag = Not catlst(index).UpdateManagerNodeFlag
                            End If

                            If bFlag Then
                                nodetext = .Vendor
                                subnod = trnod.Nodes.Add(nodetext)
                                ' Vendor icons are listed in ICONS\ICONS.INI under the program
                                ' path. A missing entry or an unreadable file falls back to image
                                ' CPACTWARE.
                                iconfile = clsInifile.GetSettingIni(m_Source.PACTware.Path & "ICONS\ICONS.INI", "VENDORICONS", .Vendor, "")
                                If iconfile <> "" Then
                                    Try
                                        img = Image.FromFile(IO.Path.Combine(m_Source.PACTware.Path, "ICONS", iconfile))
                                        imgTree.Images.Add(img)
                                        img.Dispose()
                                        imgindex = imgTree.Images.Count - 1
                                    Catch ex As Exception
                                        imgindex = CPACTWARE
                                    End Try
                                Else
                                    imgindex = CPACTWARE
                                End If
                                subnod.ImageIndex = imgindex
                                subnod.SelectedImageIndex = imgindex
                                subnod.Tag = CTYPE_COMPANY

                                curnod = subnod

                                coldriver = 0
                                colsubdrv = 0
                                colproto = 0


                                ' The count starts at the item that created the vendor node and
                                ' includes every later item with the same vendor text.
                                For subindex = index To catlst.Count - 1
                                    With catlst(subindex).Node
                                        If .Vendor = nodetext Then
                                            If .RequiredProtocols.Count > 0 Then
                                                If .SupportedProtocols.Count > 0 Then
                                                    colproto += 1
                                                Else
                                                    colsubdrv += 1
                                                End If
                                            Else
                                                If .SupportedProtocols.Count > 0 Then
                                                    coldriver += 1
                                                End If
                                            End If
                                            If coldriver > 0 And colsubdrv > 0 And colproto > 0 Then Exit For
                                        End If
                                    End With
                                Next

                                'Sub Tree
                                With curnod.Nodes
                                    If coldriver > 0 Then
                                        subnod = .Add(m_DriverStr)
                                        subnod.ImageIndex = CTYPE_INTERFACE
                                        subnod.SelectedImageIndex = CTYPE_INTERFACE
                                        subnod.Tag = CTYPE_INTERFACE
                                    End If

                                    If colproto > 0 Then
                                        subnod = .Add(m_GatewayStr)
                                        subnod.ImageIndex = CTYPE_GATEWAY
                                        subnod.SelectedImageIndex = CTYPE_GATEWAY
                                        subnod.Tag = CTYPE_GATEWAY
                                    End If

                                    If colsubdrv > 0 Then
                                        subnod = .Add(m_DeviceStr)
                                        subnod.ImageIndex = CTYPE_DEVICE
                                        subnod.SelectedImageIndex = CTYPE_DEVICE
                                        subnod.Tag = CTYPE_DEVICE
                                    End If
                                End With
                            End If
                        End If
                    End With
                Next

                trnod.Expand()
            End With 'treeCompany.Nodes
            treeCompany.ResumeLayout(False)

            treeProtocoll.Sorted = True
            treeProtocoll.SuspendLayout()

            With treeProtocoll.Nodes
                .Clear()
                colprot = New clsCollection

                trnod = .Add(m_AllDevicesStr)
                trnod.ImageIndex = CROOT
                trnod.SelectedImageIndex = CROOT
                trnod.Tag = CTYPE_ROOT

                With trnod.Nodes
                    For Each catitm As clsCatalogueItem In catlst
                        With catitm.Node
                            If (Not .PrivateNode) And (.Visible Or showhidden) Then
                                ' Collects the protocols that visible entries require or support,
                                ' keyed by protocol Id.
                                For Each prot In .RequiredProtocols
                                    colprot.Add(prot, prot.Id, Nothing, Nothing)
                                Next

                                For Each prot In .SupportedProtocols
                                    colprot.Add(prot, prot.Id, Nothing, Nothing)
                                Next
                            End If
                        End With
                    Next

                    'alle anzeigen
                    m_ColProt = New clsCollection
                    ' Each collected protocol gets a node tagged CTYPE_PROTOCOL. m_ColProt records
                    ' each name and Id in the same order, so GetProtocolIdForTreeNode can resolve
                    ' names that repeat.
                    For index = 1 To colprot.Count
                        prot = DirectCast(colprot.Item(index, Nothing), PACTwareProtocol)

                        m_ColProt.Add(prot.Name, prot.Id, Nothing, Nothing)

                        subnod = .Add(prot.Name)
                        subnod.ImageIndex = CGROUP
                        subnod.SelectedImageIndex = CGROUP
                        subnod.Tag = CTYPE_PROTOCOL

                        curnod = subnod
                        coldriver = 0
                        colsubdrv = 0
                        colproto = 0

                        ' For each protocol, an entry that requires it counts as a gateway if it
                        ' also supports protocols, otherwise as a device. An entry that only
                        ' supports it counts as a gateway if it requires another protocol,
                        ' otherwise as a driver. For example, an entry requiring X and supporting
                        ' Y counts as a gateway under both X and Y.
                        For Each catitm As clsCatalogueItem In catlst
                            With catitm.Node
                                bFlag = False
                                For subindex = 0 To .RequiredProtocols.Count - 1
                                    If prot.Id = .RequiredProtocols(subindex).Id Then
                                        bFlag = True
                                        Exit For
                                    End If
                                Next
                                If bFlag Then
                                    If .SupportedProtocols.Count > 0 Then
                                        colproto += 1
                                    Else
                                        colsubdrv += 1
                                    End If
                                End If

                                If .RequiredProtocols.Count = 0 Or Not bFlag Then
                                    For subindex = 0 To .SupportedProtocols.Count - 1
                                        If prot.Id = .SupportedProtocols(subindex).Id Then
                                            If .RequiredProtocols.Count > 0 Then
                                                colproto += 1
                                            Else
                                                coldriver += 1
                                            End If
                                            Exit For
                                        End If
                                    Next

                                End If

                            End With
                        Next

                        'Sub Tree
                        With curnod.Nodes
                            If coldriver > 0 Then
                                subnod = .Add(m_DriverStr)
                                subnod.ImageIndex = CTYPE_INTERFACE
                                subnod.SelectedImageIndex = CTYPE_INTERFACE
                                subnod.Tag = CTYPE_INTERFACE
                            End If

                            If colproto > 0 Then
                                subnod = .Add(m_GatewayStr)
                                subnod.ImageIndex = CTYPE_GATEWAY
                                subnod.SelectedImageIndex = CTYPE_GATEWAY
                                subnod.Tag = CTYPE_GATEWAY
                            End If

                            If colsubdrv > 0 Then
                                subnod = .Add(m_DeviceStr)
                                subnod.ImageIndex = CTYPE_DEVICE
                                subnod.SelectedImageIndex = CTYPE_DEVICE
                                subnod.Tag = CTYPE_DEVICE
                            End If
                        End With

                    Next

                End With
                trnod.Expand()
            End With 'treeProtocoll.Nodes

            treeProtocoll.ResumeLayout(False)

            treeGroup.Sorted = True
            treeGroup.SuspendLayout()

            ' Follows the same pattern as vendors, keyed by group name, except that the count
            ' scans the whole list for the group.
            With treeGroup.Nodes
                .Clear()

                colgroup = New clsCollection

                trnod = .Add(m_AllDevicesStr)
                trnod.ImageIndex = CROOT
                trnod.SelectedImageIndex = CROOT
                trnod.Tag = CTYPE_ROOT

                For Each catitm As clsCatalogueItem In catlst
                    With catitm.Node
                        If (Not .PrivateNode) And (.Visible Or showhidden) Then
                            bFlag = colgroup.Add(.Group, .Group, Nothing, Nothing)

                            If bFlag Then
                                nodetext = .Group
                                subnod = trnod.Nodes.Add(nodetext)
                                subnod.ImageIndex = CGROUP
                                subnod.SelectedImageIndex = CGROUP
                                subnod.Tag = CGROUP

                                curnod = subnod
                                coldriver = 0
                                colsubdrv = 0
                                colproto = 0

                                For subindex = 0 To catlst.Count - 1
                                    With catlst(subindex).Node
                                        If .Group = nodetext Then
                                            If .RequiredProtocols.Count > 0 Then
                                                If .SupportedProtocols.Count > 0 Then
                                                    colproto += 1
                                                Else
                                                    colsubdrv += 1
                                                End If
                                            Else
                                                If .SupportedProtocols.Count > 0 Then
                                                    coldriver += 1
                                                End If
                                            End If
                                            If coldriver > 0 And colsubdrv > 0 And colproto > 0 Then Exit For
                                        End If
                                    End With
                                Next

                                'Sub Tree
                                With curnod.Nodes
                                    If coldriver > 0 Then
                                        subnod = .Add(m_DriverStr)
                                        subnod.ImageIndex = CTYPE_INTERFACE
                                        subnod.SelectedImageIndex = CTYPE_INTERFACE
                                        subnod.Tag = CTYPE_INTERFACE
                                    End If

                                    If colproto > 0 Then
                                        subnod = .Add(m_GatewayStr)
                                        subnod.ImageIndex = CTYPE_GATEWAY
                                        subnod.SelectedImageIndex = CTYPE_GATEWAY
                                        subnod.Tag = CTYPE_GATEWAY
                                    End If

                                    If colsubdrv > 0 Then
                                        subnod = .Add(m_DeviceStr)
                                        subnod.ImageIndex = CTYPE_DEVICE
                                        subnod.SelectedImageIndex = CTYPE_DEVICE
                                        subnod.Tag = CTYPE_DEVICE
                                    End If
                                End With
                            End If
                        End If
                    End With
                Next
                trnod.Expand()
            End With 'treeGroup.Nodes

            treeGroup.ResumeLayout(False)

            ' The add-device dialogs always open on the type tab.
            Select Case m_Mode
                Case enumCtrlMode.CatalogueAddDevice, enumCtrlMode.CatalogueAddDeviceFromTopologyScan
                    tabSort.SelectedTab = TabPageTyp
            End Select
            ' Cleared before reselecting, because SelectNode changes the tree selection and
            ' AfterSelect would otherwise see the flag and rebuild again.
            m_bDirty = False


            ' If the recorded path no longer resolves, for example because its vendor or type node
            ' is gone, the root is selected instead.
            If Not SelectNode(selpath) Then
                SelectNode("")
            End If

            '01.12.2022 die Anzeige innerhalb Grid war nicht korrekt
            m_BlockSelectedNode = True
            ' Puts the kernel's current catalogue selection back into the list without echoing it
            ' to the kernel.
            ctrlDeviceList.SelectedItem = m_PWBO.SelectedCatalogueNode
            m_BlockSelectedNode = False
            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the active tree from its root along the path tokens. Numeric tokens match a child by
    ''' Tag, other non-empty tokens match by Text, and empty tokens are skipped. The tree's
    ''' selection is set to where the walk ended (possibly Nothing) and the list is refiltered
    ''' either way. The function returns True only when every token resolved.
    ''' </summary>
    Private Function SelectNode(ByVal path As String) As Boolean

        Try
            PWDebug.TraceIn()

            Dim pathtokenlist As String()
            Dim ret As Boolean = False
            Dim act, nodetype As Integer
            Dim nodetext As String
            Dim treeview As TreeView
            Dim treenode As TreeNode


            treeview = GetActivatedTree()


            ' An empty tree keeps ret False and leaves the selection alone, but UpdateNode still
            ' runs.
            If treeview.GetNodeCount(False) > 0 Then
                pathtokenlist = path.Split(CNODE_PATH_DELIMITER)
                treenode = treeview.Nodes(0)
                For act = 0 To pathtokenlist.Length - 1
                    If IsNumeric(pathtokenlist(act)) Then
                        nodetype = Int32.Parse(pathtokenlist(act))
                        ' The walk already starts at Nodes(0), so the root token does not move it.
                        If nodetype <> CTYPE_ROOT Then
                            treenode = treenode.FirstNode

                            While Not IsNothing(treenode)
                                If CInt(treenode.Tag) = nodetype Then Exit While
                                treenode = treenode.NextNode
                            End While
                        End If

                    Else
                        nodetext = pathtokenlist(act)
                        If nodetext.Length > 0 Then
                            treenode = treenode.FirstNode

                            While Not IsNothing(treenode)
                                If treenode.Text = nodetext Then Exit While
                                treenode = treenode.NextNode
                            End While
                        End If

                    End If

                    ' The walk stops at the first token without a match, leaving treenode Nothing.
                    If IsNothing(treenode) Then Exit For
                Next
                ret = Not IsNothing(treenode)
                If treeview.SelectedNode IsNot treenode Then
                    treeview.SelectedNode = treenode
                End If
            End If

            UpdateNode(treeview)
            SelectNode = ret

        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters m_CatList for the given tree's selected node and hands the result to the list. The
    ''' selection sets at most a vendor, group, type and protocol filter. Each entry must also be
    ''' public, visible or allowed while hidden, pass installed-only, and pass compatibility where
    ''' that applies. With no selection, or no list, the result is empty.
    ''' </summary>
    Private Sub UpdateNode(ByVal tree As TreeView)
        Try
            PWDebug.TraceIn()

            Dim catlist As New List(Of clsCatalogueItem)

            SyncLock m_LockObject
                Dim coldevice As List(Of clsCatalogueItem) = m_CatList

                If (tree.SelectedNode IsNot Nothing) AndAlso (coldevice IsNot Nothing) Then
                    Dim seltype, selParent As Integer
                    Dim onlycompatible As Boolean = m_OnlyCompatible
                    Dim otherhidden As Boolean = m_ShowHidden And m_UserFlags(4)
                    Dim index As Integer
                    Const CSELECTNONE As String = ""
                    Dim selectedcompany As String = CSELECTNONE
                    Dim selectedgroup As String = CSELECTNONE
                    Dim selectedtype As Integer = -1
                    Dim selectedprotocol As String = CSELECTNONE
                    Dim supprot As ReadOnlyCollection(Of PACTwareProtocol) = m_SupportedProtocols
                    Dim flag As Boolean

                    ' A node directly under the root filters by itself; a deeper node filters by
                    ' itself and its parent, so a gateway under vendor V gives vendor V and type
                    ' gateway. The root sets no filter.
                    With tree.SelectedNode
                        seltype = CInt(.Tag)
                        If .Parent IsNot Nothing Then
                            selParent = CInt(.Parent.Tag)
                            If selParent = CTYPE_ROOT Then
                                If seltype = CTYPE_COMPANY Then
                                    selectedcompany = .Text
                                ElseIf seltype = CTYPE_GROUP Then
                                    selectedgroup = .Text
                                ElseIf seltype = CTYPE_PROTOCOL Then
                                    selectedprotocol = GetProtocolIdForTreeNode(tree.SelectedNode)
                                Else
                                    selectedtype = seltype
                                End If
                            Else
                                If seltype = CTYPE_GROUP Then
                                    selectedgroup = .Text
                                ElseIf seltype = CTYPE_PROTOCOL Then
                                    selectedprotocol = GetProtocolIdForTreeNode(tree.SelectedNode)
                                Else
                                    selectedtype = seltype
                                End If
                                If selParent = CTYPE_COMPANY Then
                                    selectedcompany = .Parent.Text
                                ElseIf selParent = CTYPE_GROUP Then
                                    selectedgroup = .Parent.Text
                                ElseIf selParent = CTYPE_PROTOCOL Then
                                    selectedprotocol = GetProtocolIdForTreeNode(tree.SelectedNode.Parent)
                                End If
                            End If
                        End If
                    End With


                    For Each catitm As clsCatalogueItem In coldevice
                        With catitm.Node
                            flag = (Not .PrivateNode) AndAlso (.Visible OrElse otherhidden)

                            If flag AndAlso m_OnlyInstalled Then
                                flag = Not catitm.UpdateManagerNodeFlag
                            End If

                            If flag Then
                                'im Pfad steht ev. ein Protokoll ?
                                If selectedprotocol <> CSELECTNONE Then
                                    ' Protocols match by Id, ignoring case, against both supported
                                    ' and required protocols.
                                    flag = False
                                    For index = 0 To .SupportedProtocols.Count - 1
                                        If selectedprotocol.Equals(.SupportedProtocols(index).Id, StringComparison.InvariantCultureIgnoreCase) Then
                                            flag = True
                                            Exit For
                                        End If
                                    Next index

                                    If Not flag Then
                                        For index = 0 To .RequiredProtocols.Count - 1
                                            If selectedprotocol.Equals(.RequiredProtocols(index).Id, StringComparison.InvariantCultureIgnoreCase) Then
                                                flag = True
                                                Exit For
                                            End If
                                        Next index
                                    End If
                                End If
                            End If

                            If flag Then
                                flag = False
                                ' The vendor is compared ignoring case, and the group exactly.
                                If selectedcompany = CSELECTNONE OrElse String.Compare(selectedcompany, .Vendor, True) = 0 Then
                                    If selectedgroup = CSELECTNONE OrElse selectedgroup = .Group Then
                                        ' An entry with no protocols of either kind gets type -1
                                        ' and passes any type filter.
                                        Dim catalogtype As Integer = -1
                                        If .RequiredProtocols.Count > 0 Then
                                            If .SupportedProtocols.Count > 0 Then
                                                catalogtype = CTYPE_GATEWAY
                                            Else
                                                catalogtype = CTYPE_DEVICE
                                            End If
                                        Else
                                            If .SupportedProtocols.Count > 0 Then
                                                catalogtype = CTYPE_INTERFACE
                                            End If
                                        End If

                                        If selectedtype >= 0 And catalogtype >= 0 Then
                                            If catalogtype = selectedtype Then flag = True
                                        Else
                                            flag = True
                                        End If
                                    End If
                                End If
                            End If
                            If flag Then
                                ' Applies in the add-device dialogs or with compatible-only. With
                                ' a project node, the entry must require a protocol the node
                                ' supports, so one that requires none fails. With no project node,
                                ' only entries that require nothing pass.
                                If m_Mode = enumCtrlMode.CatalogueAddDevice OrElse m_Mode = enumCtrlMode.CatalogueAddDeviceFromTopologyScan OrElse onlycompatible Then
                                    If supprot IsNot Nothing Then
                                        flag = False
                                        For Each prot As PACTwareProtocol In supprot
                                            For Each subprot As PACTwareProtocol In .RequiredProtocols

                                                If prot.Id = subprot.Id Then
                                                    flag = True
                                                    Exit For 'Protokoll found
                                                End If
                                            Next

                                            If flag Then Exit For 'Protokoll found
                                        Next
                                    Else
                                        flag = .RequiredProtocols.Count = 0
                                    End If
                                End If
                            End If

                            If flag Then
                                catlist.Add(catitm)
                            End If
                        End With
                    Next
                End If
            End SyncLock 'Object.RefreshCatalogue

            ' The list is set even when empty, which clears it when nothing is selected.
            ctrlDeviceList.SetDeviceList(catlist)

            SetTreeInfo(tree)


            PWDebug.TraceOut(Nothing)
        Catch ex As Exception
            PWDebug.ShowException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Id for a protocol node even when several protocols share a display name. The
    ''' node's rank among same-named siblings is matched to the same rank among same-named entries
    ''' in m_ColProt. With siblings P and P, the second has rank 2 and gets the second P's key. With
    ''' no match it returns an empty string, which UpdateNode treats as no protocol filter.
    ''' </summary>
    Private Function GetProtocolIdForTreeNode(ByVal protNode As TreeNode) As String
        Dim nodenumber = 0
        For Each currentnode As TreeNode In protNode.Parent.Nodes
            If currentnode.Text = protNode.Text Then
                nodenumber += 1
                If currentnode Is protNode Then Exit For
            End If
        Next
        For index As Integer = 1 To m_ColProt.Count
            If CStr(m_ColProt.Item(index, Nothing)) = protNode.Text Then
                nodenumber -= 1
                If nodenumber = 0 Then
                    GetProtocolIdForTreeNode = m_ColProt.Key(index)
                    Exit Function
                End If
            End If
        Next
        Return ""
    End Function

#End Region

End Class
