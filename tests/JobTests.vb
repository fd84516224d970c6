Imports PWID.Interfaces
Imports Xunit

''' <summary>One test a job, through the add-in as the host joins it.</summary>
Public Class JobTests

    <Fact>
    Public Sub Start_EachUiOpensByClassIdAndReportsItsIdAndTheAddinsName()
        ' Each class id gets its own host, with a fresh temp folder and a fresh settings key, so
        ' no UI sees state left by the one before.
        For Each id As String In {TestHost.CATALOGUE, TestHost.ADD_DEVICE, TestHost.TOPOLOGYSCAN, TestHost.ADMIN}
            Using host As New TestHost(id)
                Assert.Equal(id, DirectCast(host.UI, IPACTwareDescriptor).Id)
                ' The name comes from the [clsAddin] section of the 1033 language file that
                ' TestHost writes, so all four UIs report the same add-in name.
                Assert.Equal("Device catalogue", DirectCast(host.UI, IPACTwareInfomation).Name)
                Assert.Null(host.Addin.CreateUserInterface("{00000000-0000-0000-0000-000000000000}", host.Window))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Catalogue_FourTreesFromTheKernelFilterTheListAndFillTheLabels()
        Using host As New TestHost(TestHost.CATALOGUE)
            ' The rows are sorted by TestHost.Rows, not shown in list order; H1 is hidden, X1 is
            ' private, and U2 shares V1's DTMId, so none of them appear.
            Assert.Equal("Acme,Bolt", TestHost.Children(host.Node()))
            Assert.Equal("D1,D2,G1,U1,V1,V2", host.Rows())
            host.SelectNode("Bolt")
            ' Bolt owns G1, V2, H1 and X1 in the catalogue and U1 in the updates, and only the
            ' three visible, non-private ones remain.
            Assert.Equal("G1,U1,V2", host.Rows())
            ' Both counts are 3 here, matching the three rows G1, U1 and V2.
            Assert.Equal(" All devices\Bolt (3/3 DTMs)", host.UI.lblPath.Text)
            Assert.Equal("Bolt DTM Komponente(n)", host.UI.lblDesc.Text)
            host.Tab(1)
            ' Level is listed even though H1 is hidden and X1 is private, because the update entry
            ' U1 is in group Level.
            Assert.Equal("Com,Level,Pressure", TestHost.Children(host.Node()))
            host.SelectNode("Pressure")
            ' U2 is also in group Pressure but is still left out, as on the first tab.
            Assert.Equal("V1,V2", host.Rows())
            host.Tab(2)
            host.SelectNode("Gateway")
            ' G1 is the only entry that both requires and supports a protocol.
            Assert.Equal("G1", host.Rows())
            Assert.Equal("Gateway(s)", host.UI.lblDesc.Text)
            host.Tab(3)
            ' The two protocols named Bus (P1 and P2) stay separate nodes because their ids
            ' differ; HART is P3.
            Assert.Equal("Bus,Bus,HART", TestHost.Children(host.Node()))
        End Using
    End Sub

    <Fact>
    Public Sub Filters_ShowHiddenOnlyInstalledOnlyCompatible()
        Using host As New TestHost(TestHost.CATALOGUE)
            host.UI.chkShowHidden.Checked = True
            ' Turning on hidden entries adds H1 but not the private X1.
            Assert.Equal("D1,D2,G1,H1,U1,V1,V2", host.Rows())
            host.UI.chkOnlyInstalledDevices.Checked = True
            ' U1, an update entry, is the only row dropped as not installed.
            Assert.Equal("D1,D2,G1,H1,V1,V2", host.Rows())
            ' The selected project node G1 supports HART.
            host.UI.chkOnlyCompatibleDevices.Checked = True
            ' G1 supports only P3, so only the entries requiring P3 stay; D1 and D2 require
            ' nothing and still drop out while a project node is selected.
            Assert.Equal("H1,V1", host.Rows())
        End Using
    End Sub

    <Fact>
    Public Sub Selection_PickedEntryGoesToTheKernelAndTheKernelsSelectionShows()
        Using host As New TestHost(TestHost.CATALOGUE)
            host.Pick("V1")
            ' A picked catalogue entry becomes the kernel's selected catalogue node.
            Assert.Equal("V1", host.Kernel.SelectedCatalogueNode.Id)
            host.Pick("U1")
            ' An update entry goes to the update-manager selection and clears the catalogue
            ' selection instead.
            Assert.Null(host.Kernel.SelectedCatalogueNode)
            Assert.Equal("U1", host.Kernel.SelectedUpdateManagerCatalogueNode.Id)
            host.Kernel.BeginSetSelectedCatalogueNode("", host.Kernel.FindCatalogueNode("G1"), Nothing, Nothing)
            ' Pump runs the pending window messages, so any posted update has reached the list
            ' before SelectedItem is read.
            TestHost.Pump()
            Assert.Equal("G1", host.UI.ctrlDeviceList.SelectedItem.Id)
        End Using
    End Sub

    <Fact>
    Public Sub AddToProject_DoubleClickAndContextMenuAddUnderTheSelectedProjectNode()
        Using host As New TestHost(TestHost.CATALOGUE)
            host.DoubleClick("V1")
            ' ContextMenuOf raises a right click and lets its watcher thread hide the popup, so
            ' the menu comes back with items that can still be clicked.
            Dim menu As Menu = host.ContextMenuOf("V1")
            Assert.True(menu.MenuItems(1).Enabled)
            menu.MenuItems(1).PerformClick()
            ' G1 has no children in the frame file, so exactly the two adds are expected: one by
            ' double-click and one by menu item 1.
            Assert.Equal({"V1", "V1"}, host.ProjectNode("G1").Children.Select(Function(p) p.CatalogueObject.Id))
        End Using
    End Sub

    <Fact>
    Public Sub Info_OpensTheConfigurationWindowAndIsDisabledWithoutOne()
        Using host As New TestHost(TestHost.CATALOGUE)
            ' Item 0 depends on the entry having a configuration window; V1 has none, while G1 has
            ' configwindow='true'.
            Assert.False(host.ContextMenuOf("V1").MenuItems(0).Enabled)
            Dim info As MenuItem = host.ContextMenuOf("G1").MenuItems(0)
            Assert.True(info.Enabled)
            Dim shown As IPACTwareCatalogueNode = Nothing
            ' The Tick runs on the UI thread, so it can find the configuration window while
            ' PerformClick is still inside the window's message loop; shown is read with no Pump
            ' after the click.
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim cfg As Frame.frmConfiguration = Application.OpenForms.OfType(Of Frame.frmConfiguration)().FirstOrDefault()
                                       If cfg IsNot Nothing Then
                                           ' Stopping first keeps a later tick from closing
                                           ' another window or overwriting shown.
                                           timer.Stop()
                                           shown = cfg.Node
                                           cfg.Close()
                                       End If
                                   End Sub
            timer.Start()
            info.PerformClick()
            Assert.Equal("G1", shown.Id)
        End Using
    End Sub

    <Fact>
    Public Sub AddDeviceDialogs_OkOrDoubleClickHandThePickOverCancelClearsIt()
        Using host As New TestHost(TestHost.ADD_DEVICE)
            ' This title comes from the AddDevice key of the language file.
            Assert.Equal("Device for", host.Window.Text)
            Assert.Same(host.UI.TabPageTyp, host.UI.tabSort.SelectedTab)
            ' Only entries that fit the selected project node G1 (HART).
            Assert.Equal("V1", host.Rows())
            host.Pick("V1")
            ' Ok hands the pick to the kernel and then disposes the host window.
            host.UI.btOk.PerformClick()
            TestHost.Pump()
            Assert.Equal("V1", host.Kernel.SelectedCatalogueNode.Id)
            Assert.True(host.Window.IsDisposed)

            ' The topology-scan UI opens in a second window on the same kernel, so the V1
            ' selection from the dialog above is still set.
            Dim scan As PWCATALOGUE.ctrlDeviceCatalogue = host.Open(TestHost.TOPOLOGYSCAN)
            Assert.Equal("Device for", scan.ParentForm.Text)
            ' Cancel clears the kernel's selection rather than leaving the old pick.
            scan.btCancel.PerformClick()
            TestHost.Pump()
            Assert.Null(host.Kernel.SelectedCatalogueNode)
            Assert.True(scan.IsDisposed)
        End Using
        Using host As New TestHost(TestHost.TOPOLOGYSCAN)
            ' In this mode a double-click alone hands over the pick and closes the window.
            host.DoubleClick("V1")
            Assert.Equal("V1", host.Kernel.SelectedCatalogueNode.Id)
            Assert.True(host.Window.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub CatalogueAdmin_ChecksWriteVisibilityBackAndRefreshTheCatalogue()
        ' Both host blocks share this key, so the second block reads what the first one saved.
        Dim registry As String = "Software\PWCatalogueTests\" & Guid.NewGuid().ToString("N")
        Using host As New TestHost(TestHost.ADMIN, registry:=registry)
            Dim catalogue As PWCATALOGUE.ctrlDeviceCatalogue = host.Open(TestHost.CATALOGUE)
            ' The admin list shows the hidden H1 but not the update entry U1, and each row's check
            ' mirrors the entry's visibility.
            Assert.Equal("D1,D2,G1,H1,V1,V2", host.Rows())
            Assert.False(host.Row("H1").Checked)
            host.Pick("V1")
            host.UI.btUncheck.PerformClick()
            Assert.False(host.Row("V1").Checked)
            host.UI.btUncheckAll.PerformClick()
            Assert.True(host.UI.ctrlDeviceList.List.Items.Cast(Of ListViewItem)().All(Function(r) Not r.Checked))
            host.UI.btCheckAll.PerformClick()
            Assert.True(host.UI.ctrlDeviceList.List.Items.Cast(Of ListViewItem)().All(Function(r) r.Checked))
            ' After Check all, two rows differ from their visibility: H1 is checked but hidden,
            ' and V2 is unchecked but visible.
            host.Row("V2").Checked = False

            ' Only the entries whose check differs from their visibility are written back.
            Dim written As New List(Of String)
            For Each nod As IPACTwareCatalogueNode In host.Kernel.Catalogue.Collection
                ' Every catalogue node records its own id when a visibility write reaches it.
                AddHandler nod.SetVisibleEvent, Sub(s, e) written.Add(DirectCast(s, IPACTwareCatalogueNode).Id)
            Next
            ' This size is saved on close and restored by the second host below.
            host.Window.ClientSize = New Size(700, 420)
            host.UI.btOk.PerformClick()
            TestHost.Pump()
            ' The writes are sorted first, so the order in which they happen is not tested.
            Assert.Equal({"H1", "V2"}, written.OrderBy(Function(s) s))
            Assert.True(host.Kernel.FindCatalogueNode("H1").Visible)
            Assert.False(host.Kernel.FindCatalogueNode("V2").Visible)
            ' The catalogue UI in the other window refreshes: H1 now shows, V2 is gone, and the
            ' update entry U1 stays.
            Assert.Equal("D1,D2,G1,H1,U1,V1", TestHost.Rows(catalogue))
        End Using
        Using host As New TestHost(TestHost.ADMIN, registry:=registry)
            Assert.Equal(New Size(700, 420), host.UI.Size)
        End Using
    End Sub

    <Fact>
    Public Sub KernelEvents_RescanUpdateNewProjectProjectNodeAndVisibility()
        Using host As New TestHost(TestHost.CATALOGUE)
            ' EditFrame rewrites the frame file on disk, and RescanCatalogue reads it again, so
            ' the new vendor Nova appears.
            host.EditFrame(Function(x) x.Replace("</catalogue>", "<entry id='N1' dtmid='T9' vendor='Nova' group='Com' description='N1'><supported id='P1' name='Bus'/></entry></catalogue>"))
            host.Kernel.RescanCatalogue()
            TestHost.Pump()
            Assert.Equal("Acme,Bolt,Nova", TestHost.Children(host.Node()))
            host.EditFrame(Function(x) x.Replace("</update>", "<entry id='U3' dtmid='T10' vendor='Bolt' group='Com' description='U3'/></update>"))
            host.Kernel.UpdateInformation()
            TestHost.Pump()
            ' Both additions show: N1 from the rescan and U3 from the update information.
            Assert.Equal("D1,D2,G1,N1,U1,U3,V1,V2", host.Rows())

            host.UI.ctrlDeviceList.SearchBox.Text = "V1"
            Assert.Equal("V1", host.Rows())
            host.Kernel.NewProject()
            TestHost.Pump()
            ' A new project clears the search text that limited the list to V1.
            Assert.Equal("", host.UI.ctrlDeviceList.SearchBox.Text)

            host.UI.chkOnlyCompatibleDevices.Checked = True
            ' U1 and V1 are the visible entries that require P3 (HART).
            Assert.Equal("U1,V1", host.Rows())
            ' A project node without a catalogue object supports no protocol.
            host.Kernel.SelectProjectNode(New Frame.clsProjectNode(Nothing))
            TestHost.Pump()
            Assert.Equal("", host.Rows())
            host.Kernel.SelectProjectNode(host.ProjectNode("D1"))
            TestHost.Pump()
            ' D1 supports only P1, which G1 requires; V2 requires P2 and drops out.
            Assert.Equal("G1", host.Rows())

            ' A visibility change only marks the catalogue; the next click rebuilds it.
            host.Kernel.FindCatalogueNode("G1").BeginSetVisible("", False, Nothing, Nothing)
            Assert.Equal("G1", host.Rows())
            host.SelectNode("Bolt")
            ' After the rebuild G1 is hidden, and each of Bolt's remaining entries fails the D1
            ' compatibility filter.
            Assert.Equal("", host.Rows())
        End Using
    End Sub

    <Fact>
    Public Sub TreePane_ShowsAndHidesInTheDialogsAndKeepsItsWidth()
        Using host As New TestHost(TestHost.ADD_DEVICE)
            ' In the add-device dialog the tree pane starts hidden, and btShowTreeView toggles it.
            Assert.False(host.UI.pnlLeft.Visible)
            host.UI.btShowTreeView.PerformClick()
            Assert.True(host.UI.pnlLeft.Visible AndAlso host.UI.pnlTree.Visible)
            host.UI.pnlLeft.Width = 300
            host.UI.btShowTreeView.PerformClick()
            Assert.False(host.UI.pnlLeft.Visible)
            host.UI.btShowTreeView.PerformClick()
            ' Hiding and showing the pane keeps the width the user set.
            Assert.Equal(300, host.UI.pnlLeft.Width)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_TreeFiltersAndListLayoutOfEachModePersist()
        Dim registry As String = "Software\PWCatalogueTests\" & Guid.NewGuid().ToString("N")
        Using host As New TestHost(TestHost.CATALOGUE, registry:=registry)
            host.UI.chkShowHidden.Checked = True
            host.UI.chkOnlyCompatibleDevices.Checked = True
            host.UI.chkOnlyInstalledDevices.Checked = True
            host.UI.pnlLeft.Width = 280
            host.UI.ctrlDeviceList.List.Columns(0).Width = 77
            ' The dialog keeps its own pane state, so 260 must not overwrite the catalogue's 280.
            Dim dialog As PWCATALOGUE.ctrlDeviceCatalogue = host.Open(TestHost.ADD_DEVICE)
            dialog.btShowTreeView.PerformClick()
            dialog.pnlLeft.Width = 260
        End Using
        Using host As New TestHost(TestHost.CATALOGUE, registry:=registry)
            Assert.True(host.UI.chkShowHidden.Checked AndAlso host.UI.chkOnlyCompatibleDevices.Checked AndAlso host.UI.chkOnlyInstalledDevices.Checked)
            ' The restored filters give the same result as the G1 case in
            ' Filters_ShowHiddenOnlyInstalledOnlyCompatible.
            Assert.Equal("H1,V1", host.Rows())
            Assert.Equal(280, host.UI.pnlLeft.Width)
            Assert.Equal(77, host.UI.ctrlDeviceList.List.Columns(0).Width)
            Dim dialog As PWCATALOGUE.ctrlDeviceCatalogue = host.Open(TestHost.ADD_DEVICE)
            Assert.True(dialog.pnlTree.Visible)
            Assert.Equal(260, dialog.pnlLeft.Width)
        End Using
    End Sub

    <Fact>
    Public Sub Language_TextsTitlesCaptionsAndAChangeRebuildsAJoinedList()
        Dim registry As String = "Software\PWCatalogueTests\" & Guid.NewGuid().ToString("N")
        Using host As New TestHost(TestHost.CATALOGUE, registry:=registry)
            Assert.Equal("Vendor", host.UI.TabPageCompany.Title)
            ' The 1033 file has no TabPageGroup key, so this title is not taken from it.
            Assert.Equal("Gruppe", host.UI.TabPageGroup.Title)
            Assert.Equal("Done", host.UI.btOk.Text)
            Assert.Equal("All devices", host.Node().Text)
            Assert.Equal("Device for", host.Open(TestHost.ADD_DEVICE).ParentForm.Text)

            Dim list As Object = host.UI.ctrlDeviceList
            ' 1031 is the German LCID; the change replaces the device-list control, and the checks
            ' after it show that the new list is wired to the kernel, the project and the
            ' settings.
            host.UI.ChangeLanguage(1031)
            TestHost.Pump()
            Assert.NotSame(list, host.UI.ctrlDeviceList)
            Assert.Equal("Hersteller", host.UI.TabPageCompany.Title)
            Assert.Equal("Alle Geräte", host.Node().Text)
            Assert.Equal("D1,D2,G1,U1,V1,V2", host.Rows())
            host.Pick("V1")
            Assert.Equal("V1", host.Kernel.SelectedCatalogueNode.Id)
            host.DoubleClick("V1")
            Assert.Equal("V1", host.ProjectNode("G1").Children.Single().CatalogueObject.Id)
            Assert.True(host.ContextMenuOf("V1").MenuItems(1).Enabled)
            host.UI.ctrlDeviceList.List.Columns(0).Width = 77
        End Using
        Using host As New TestHost(TestHost.CATALOGUE, registry:=registry)
            Assert.Equal(77, host.UI.ctrlDeviceList.List.Columns(0).Width)
        End Using
    End Sub

    <Fact>
    Public Sub VendorIcons_FromIconsIniElseImage5()
        Using host As New TestHost(TestHost.CATALOGUE)
            ' There are eight images, and Acme's node uses the last one, index 7, because
            ' ICONS.INI names a bitmap for Acme; Bolt has no entry and falls back to image 5.
            Assert.Equal(8, host.UI.imgTree.Images.Count)
            Assert.Equal(7, host.Node("Acme").ImageIndex)
            Assert.Equal(5, host.Node("Bolt").ImageIndex)
        End Using
    End Sub

End Class
