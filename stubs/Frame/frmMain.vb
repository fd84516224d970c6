' Part of the host frame's stand-in (not the host program): the main window with the project tree,
' the catalogue and a menu with the frame's actions.
Imports PWID.Interfaces
Imports PWUtil5

Namespace Frame

    ''' <summary>The project tree beside the catalogue UI; the menu opens the add-in's dialogs and
    ''' runs the kernel's actions.</summary>
    Public Class frmMain
        Inherits frmHost

        ' The class ids the frame asks the add-in for.
        Public Const CCLASSID_CATALOGUE_CONTROL As String = "{BE1C0D03-51CB-4727-8CE7-3ABE197A13A2}"
        Public Const CCLASSID_ADD_DEVICE As String = "{2B9452B1-1C0B-4836-8E30-DA78F9175F59}"
        Public Const CCLASSID_ADD_DEVICE_TOPOLOGYSCAN As String = "{1BD0A45A-5983-4c56-B1A8-74795FA37088}"
        Public Const CCLASSID_CATALOGUE_ADMIN As String = "{4EFCDD6B-1DF9-4EE6-8040-BD733F7CA97A}"

        Private ReadOnly m_Factory As Func(Of String, IPACTwareWindow, ctrlPWBase)
        Private ReadOnly m_Split As New SplitContainer With {.Dock = DockStyle.Fill}
        Private ReadOnly m_Tree As New TreeView With {.Name = "treeProject", .Dock = DockStyle.Fill, .HideSelection = False}
        Private ReadOnly m_Menu As New MenuStrip

        ''' <summary>Opens the catalogue UI in itself.</summary>
        Public Sub New(kernel As clsKernel, factory As Func(Of String, IPACTwareWindow, ctrlPWBase))
            MyBase.New(kernel, factory)
            m_Factory = factory
            Text = "Frame"
            StartPosition = FormStartPosition.WindowsDefaultLocation
            ClientSize = New Size(1000, 600)
            m_Split.Panel1.Controls.Add(m_Tree)
            Controls.Add(m_Split)
            m_Split.SplitterDistance = 220

            Dim mn As New ToolStripMenuItem("&Device")
            mn.DropDownItems.Add("&Add device...", Nothing, Sub() AddDeviceDialog(CCLASSID_ADD_DEVICE))
            mn.DropDownItems.Add("Add device from &topology scan...", Nothing, Sub() AddDeviceDialog(CCLASSID_ADD_DEVICE_TOPOLOGYSCAN))
            mn.DropDownItems.Add("&Catalogue admin...", Nothing, Sub() OpenDialog(CCLASSID_CATALOGUE_ADMIN))
            m_Menu.Items.Add(mn)
            mn = New ToolStripMenuItem("&Catalogue")
            mn.DropDownItems.Add("&Rescan catalogue", Nothing, Sub() m_Kernel.RescanCatalogue())
            mn.DropDownItems.Add("&Update information", Nothing, Sub() m_Kernel.UpdateInformation())
            m_Menu.Items.Add(mn)
            mn = New ToolStripMenuItem("&Project")
            mn.DropDownItems.Add("&New project", Nothing, Sub() m_Kernel.NewProject())
            m_Menu.Items.Add(mn)
            mn = New ToolStripMenuItem("&Language")
            mn.DropDownItems.Add("&English", Nothing, Sub() SetLanguage(1033))
            mn.DropDownItems.Add("&Deutsch", Nothing, Sub() SetLanguage(1031))
            m_Menu.Items.Add(mn)
            Controls.Add(m_Menu)
            MainMenuStrip = m_Menu

            AddHandler m_Tree.AfterSelect, AddressOf Tree_AfterSelect
            AddHandler m_Kernel.ProjectChanged, AddressOf Kernel_ProjectChanged
            FillProjectTree()
            Open(CCLASSID_CATALOGUE_CONTROL)
        End Sub

        ''' <summary>The UI fills the right-hand side.</summary>
        Protected Overrides Sub PlaceUI(ui As ctrlPWBase)
            ui.Dock = DockStyle.Fill
            m_Split.Panel2.Controls.Add(ui)
        End Sub

        ''' <summary>Shows the add-in's UI for the class id modally in a new host window.</summary>
        Public Function OpenDialog(classId As String) As DialogResult
            Using frm As New frmHost(m_Kernel, m_Factory)
                If frm.Open(classId) Is Nothing Then Return DialogResult.None
                Return frm.ShowDialog(Me)
            End Using
        End Function

        ''' <summary>Clears the catalogue selection, shows the add-device dialog, then adds the picked entry
        ''' below the selected project node; returns the new project node, Nothing when none was picked.</summary>
        Public Function AddDeviceDialog(classId As String) As IPACTwareProjectNode
            m_Kernel.BeginSetSelectedCatalogueNode(clsGuid.GetGuid(False), Nothing, Nothing, Nothing)
            OpenDialog(classId)
            If m_Kernel.SelectedCatalogueNode Is Nothing Then Return Nothing
            Return m_Kernel.ProjectAddCatalogueNode(clsGuid.GetGuid(False), m_Kernel.SelectedProjectNode, m_Kernel.SelectedCatalogueNode)
        End Function

        ''' <summary>Gives the open UIs (and those opened later) another language.</summary>
        Public Sub SetLanguage(lcid As Integer)
            m_Kernel.Lcid = lcid
            For Each frm As frmHost In Application.OpenForms.OfType(Of frmHost)().ToList()
                If frm.UI IsNot Nothing Then frm.UI.ChangeLanguage(lcid)
            Next
        End Sub

        ''' <summary>Shows the kernel's project, its selected node selected.</summary>
        Public Sub FillProjectTree()
            m_Tree.BeginUpdate()
            m_Tree.Nodes.Clear()
            AddTreeNodes(m_Tree.Nodes, m_Kernel.ProjectNodes)
            m_Tree.ExpandAll()
            m_Tree.EndUpdate()
        End Sub

        Private Sub AddTreeNodes(nodes As TreeNodeCollection, list As List(Of clsProjectNode))
            For Each pn As clsProjectNode In list
                Dim tn As TreeNode = nodes.Add(pn.ToString())
                tn.Tag = pn
                If pn Is m_Kernel.SelectedProjectNode Then m_Tree.SelectedNode = tn
                AddTreeNodes(tn.Nodes, pn.Children)
            Next
        End Sub

        Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs)
            If e.Node.Tag IsNot m_Kernel.SelectedProjectNode Then m_Kernel.SelectProjectNode(DirectCast(e.Node.Tag, clsProjectNode))
        End Sub

        Private Sub Kernel_ProjectChanged(sender As Object, e As System.EventArgs)
            FillProjectTree()
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            RemoveHandler m_Kernel.ProjectChanged, AddressOf Kernel_ProjectChanged
            MyBase.OnFormClosed(e)
        End Sub
    End Class

End Namespace
