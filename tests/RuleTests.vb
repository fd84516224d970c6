Imports Xunit

''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests

    <Fact>
    Public Sub ListFilter_TypeVendorProtocolAndCompatibility()
        Using host As New TestHost(TestHost.CATALOGUE)
            ' The type rule: supports only = driver, requires and supports = gateway, requires only = device.
            host.Tab(2)
            host.SelectNode("Treiber")
            Assert.Equal("D1,D2", host.Rows())
            host.SelectNode("Gerät")
            Assert.Equal("U1,V1,V2", host.Rows())
            ' Vendors compare case-insensitively: ACME's D2 lists under Acme.
            host.Tab(0)
            host.SelectNode("Acme", "Treiber")
            Assert.Equal("D1,D2", host.Rows())
            Assert.Equal("Acme Treiber", host.UI.lblDesc.Text)
            ' Without a selected project node only entries that require no protocol fit.
            host.UI.chkOnlyCompatibleDevices.Checked = True
            host.Kernel.SelectProjectNode(Nothing)
            TestHost.Pump()
            host.SelectNode()
            Assert.Equal("D1,D2", host.Rows())
        End Using
    End Sub

    <Fact>
    Public Sub ProtocolTree_TwoProtocolsOfOneNameResolveToTheirOwnIds()
        Using host As New TestHost(TestHost.CATALOGUE)
            Dim tree As TreeView = host.Tab(3)
            Dim found As New List(Of String)
            For Each nod As TreeNode In tree.Nodes(0).Nodes.Cast(Of TreeNode)().Where(Function(n) n.Text = "Bus").ToList()
                tree.SelectedNode = nod
                TestHost.Pump()
                ' P1: driver D1 and gateway G1; P2: driver D2 and device V2; each node's own children.
                found.Add(host.Rows() & "|" & TestHost.Children(nod))
            Next
            Assert.Equal({"D1,G1|Gateway,Treiber", "D2,V2|Gerät,Treiber"}, found.OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub Rebuild_KeepsTheSelectedPathAndHiddenEntriesNeedTheLibraryAdmin()
        Using host As New TestHost(TestHost.CATALOGUE)
            host.SelectNode("Bolt", "Gateway")
            host.Kernel.RescanCatalogue()
            TestHost.Pump()
            Assert.Equal("All devices\Bolt\Gateway", host.UI.treeCompany.SelectedNode.FullPath)
            Assert.Equal("G1", host.Rows())
        End Using
        Dim registry As String = "Software\PWCatalogueTests\" & Guid.NewGuid().ToString("N")
        PWUtil5.clsRegistry.SaveSettingExt(registry, "Settings\{4B288AF5-5C9F-4092-A5B5-69E46B101BB5}\Catalog", "ShowHiddenDevices", "1")
        Using host As New TestHost(TestHost.CATALOGUE, "CBProjekt", registry)
            Assert.False(host.UI.pnlShowHidden.Visible)
            Assert.Equal("D1,D2,G1,U1,V1,V2", host.Rows())
        End Using
    End Sub

    <Fact>
    Public Sub Adding_NeedsTheProjectRoleAndAFittingProtocol()
        Using host As New TestHost(TestHost.CATALOGUE, "CBEichabteilung")
            Assert.False(host.ContextMenuOf("V1").MenuItems(1).Enabled)
            host.DoubleClick("V1")
            Assert.Empty(host.ProjectNode("G1").Children)
        End Using
        Using host As New TestHost(TestHost.CATALOGUE)
            ' The project node D1 supports Bus P1: G1 requires it; V1 (HART) and V2 (another Bus, P2) do not fit.
            host.Kernel.SelectProjectNode(host.ProjectNode("D1"))
            Assert.True(host.ContextMenuOf("G1").MenuItems(1).Enabled)
            Assert.False(host.ContextMenuOf("V1").MenuItems(1).Enabled)
            Assert.False(host.ContextMenuOf("V2").MenuItems(1).Enabled)
            ' With no project node only entries that require no protocol can be added.
            host.Kernel.SelectProjectNode(Nothing)
            Assert.True(host.ContextMenuOf("D1").MenuItems(1).Enabled)
            Assert.False(host.ContextMenuOf("V1").MenuItems(1).Enabled)
        End Using
    End Sub

End Class
