' Stand-in for the device list of the frame's catalogue library PWUtil.Catalogue.
Imports PWID.Interfaces
Imports PWUtil.Catalogue.Classes
Imports PWUtil5

Namespace PWUtil.Catalogue.Controls

    ''' <summary>A grid of catalogue entries (one row an entry) under a search box that filters the
    ''' rows; in admin mode each row has a check box bound to clsCatalogueItem.Checked.</summary>
    Public Class ctrlDeviceList
        Inherits UserControl

        Public Event ItemSelected As EventHandler
        Public Event ItemDblClicked As EventHandler
        Public Event ItemCheckedChanged As EventHandler
        Public Event ItemShowContextMenu As MouseEventHandler
        Public Event ItemCountChanged As EventHandler

        Private ReadOnly m_List As New ListView()
        Private ReadOnly m_SearchPanel As New Panel()
        Private ReadOnly m_Search As New TextBox()
        Private m_Items As New List(Of clsCatalogueItem)
        Private m_Mode As enumCtrlMode = enumCtrlMode.Catalogue
        Private m_SearchPanelVisible As Boolean = True
        Private m_ItemCount As Integer
        Private m_AllItemCount As Integer
        ''' <summary>The node last reported through ItemSelected.</summary>
        Private m_Selected As IPACTwareCatalogueNode
        ''' <summary>Set while the code fills or selects, so the list's own events are ignored.</summary>
        Private m_Filling As Boolean

        Public Sub New()
            m_List.Dock = DockStyle.Fill
            m_List.View = View.Details
            m_List.FullRowSelect = True
            m_List.HideSelection = False
            m_List.MultiSelect = False
            m_List.Columns.Add("Beschreibung", 200)
            m_List.Columns.Add("Hersteller", 120)
            m_List.Columns.Add("Gruppe", 100)
            m_List.Columns.Add("Protokoll", 100)
            m_Search.Dock = DockStyle.Fill
            m_SearchPanel.Dock = DockStyle.Top
            m_SearchPanel.Height = m_Search.PreferredHeight + 4
            m_SearchPanel.Padding = New Padding(2)
            m_SearchPanel.Controls.Add(m_Search)
            Controls.Add(m_List)
            Controls.Add(m_SearchPanel)
            AddHandler m_List.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
            AddHandler m_List.ItemChecked, AddressOf List_ItemChecked
            AddHandler m_List.MouseDoubleClick, AddressOf List_MouseDoubleClick
            AddHandler m_List.MouseUp, AddressOf List_MouseUp
            AddHandler m_Search.TextChanged, Sub() Fill()
        End Sub

        ''' <summary>The grid; a row's Tag is its clsCatalogueItem.</summary>
        Public ReadOnly Property List As ListView
            Get
                Return m_List
            End Get
        End Property

        ''' <summary>The search box above the grid.</summary>
        Public ReadOnly Property SearchBox As TextBox
            Get
                Return m_Search
            End Get
        End Property

        Public Property SearchPanelVisible As Boolean
            Get
                Return m_SearchPanelVisible
            End Get
            Set(value As Boolean)
                m_SearchPanelVisible = value
                m_SearchPanel.Visible = value
            End Set
        End Property

        ''' <summary>The shown node that is selected; setting a node not shown (or Nothing) clears the selection.</summary>
        Public Property SelectedItem As IPACTwareCatalogueNode
            Get
                Dim item As clsCatalogueItem = SelectedCatalogueItem
                Return If(item Is Nothing, Nothing, item.Node)
            End Get
            Set(value As IPACTwareCatalogueNode)
                m_Filling = True
                SelectRow(FindRow(value))
                m_Filling = False
                CheckSelection()
            End Set
        End Property

        Public ReadOnly Property SelectedCatalogueItem As clsCatalogueItem
            Get
                If m_List.SelectedItems.Count = 0 Then Return Nothing
                Return CType(m_List.SelectedItems(0).Tag, clsCatalogueItem)
            End Get
        End Property

        ''' <summary>The number of rows shown.</summary>
        Public ReadOnly Property ItemCount As Integer
            Get
                Return m_ItemCount
            End Get
        End Property

        ''' <summary>The number of entries handed in.</summary>
        Public ReadOnly Property AllItemCount As Integer
            Get
                Return m_AllItemCount
            End Get
        End Property

        ''' <summary>Shows the entries (filtered by the search text), keeping the selected node if it is still shown.</summary>
        Public Sub SetDeviceList(list As List(Of clsCatalogueItem))
            m_Items = If(list, New List(Of clsCatalogueItem))
            Fill()
        End Sub

        ''' <summary>Empties the search box and shows all rows.</summary>
        Public Sub ResetFilter()
            If m_Search.Text = "" Then Fill() Else m_Search.Text = ""
        End Sub

        ''' <summary>Check boxes in CatalogueAdmin mode only.</summary>
        Public Sub SetMode(mode As enumCtrlMode, canAdd As Boolean)
            m_Mode = mode
            Fill()
        End Sub

        Public Sub SetLanguage(helper As clsControlLanguageHelper)
            Dim keys() As String = {"ColDescription", "ColVendor", "ColGroup", "ColProtocol"}
            Dim defaults() As String = {"Beschreibung", "Hersteller", "Gruppe", "Protokoll"}
            For i As Integer = 0 To keys.Length - 1
                m_List.Columns(i).Text = helper.GetString(keys(i), defaults(i))
            Next
        End Sub

        ''' <summary>Stores the column widths under the key path (which holds the section).</summary>
        Public Sub SaveLayout(path As String)
            For i As Integer = 0 To m_List.Columns.Count - 1
                clsRegistry.SaveSettingExt(path, "", "Column" & i & "Width", CStr(m_List.Columns(i).Width))
            Next
        End Sub

        Public Sub RestoreLayout(path As String)
            For i As Integer = 0 To m_List.Columns.Count - 1
                Dim col As ColumnHeader = m_List.Columns(i)
                col.Width = CInt(Val(clsRegistry.GetSettingExt(path, "", "Column" & i & "Width", CStr(col.Width))))
            Next
        End Sub

        ''' <summary>Rebuilds the rows from m_Items, the search text and the mode.</summary>
        Private Sub Fill()
            Dim node As IPACTwareCatalogueNode = SelectedItem
            Dim filter As String = m_Search.Text.Trim()
            m_Filling = True
            m_List.BeginUpdate()
            m_List.Items.Clear()
            m_List.CheckBoxes = (m_Mode = enumCtrlMode.CatalogueAdmin)
            For Each item As clsCatalogueItem In m_Items
                Dim protocols As IEnumerable(Of String) =
                    item.Node.RequiredProtocols.Concat(item.Node.SupportedProtocols).Select(Function(p) p.Name)
                Dim row As New ListViewItem({item.Node.Description, item.Node.Vendor, item.Node.Group, String.Join(", ", protocols)})
                If filter <> "" AndAlso Not row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Any(
                        Function(s) s.Text IsNot Nothing AndAlso s.Text.IndexOf(filter, StringComparison.OrdinalIgnoreCase) >= 0) Then
                    Continue For
                End If
                row.Tag = item
                row.Checked = m_List.CheckBoxes AndAlso item.Checked
                m_List.Items.Add(row)
            Next
            SelectRow(FindRow(node))
            m_List.EndUpdate()
            m_Filling = False

            If m_ItemCount <> m_List.Items.Count OrElse m_AllItemCount <> m_Items.Count Then
                m_ItemCount = m_List.Items.Count
                m_AllItemCount = m_Items.Count
                RaiseEvent ItemCountChanged(Me, EventArgs.Empty)
            End If
            CheckSelection()
        End Sub

        ''' <summary>The row of the node (the same object first, else the same Id), or Nothing.</summary>
        Private Function FindRow(node As IPACTwareCatalogueNode) As ListViewItem
            If node Is Nothing Then Return Nothing
            Dim rows As List(Of ListViewItem) = m_List.Items.Cast(Of ListViewItem)().ToList()
            Return If(rows.FirstOrDefault(Function(r) CType(r.Tag, clsCatalogueItem).Node Is node),
                      rows.FirstOrDefault(Function(r) CType(r.Tag, clsCatalogueItem).Node.Id = node.Id))
        End Function

        Private Sub SelectRow(row As ListViewItem)
            m_List.SelectedItems.Clear()
            If row Is Nothing Then Return
            row.Selected = True
            row.Focused = True
            row.EnsureVisible()
        End Sub

        ''' <summary>Raises ItemSelected when the selected node differs from the one last reported.</summary>
        Private Sub CheckSelection()
            Dim node As IPACTwareCatalogueNode = SelectedItem
            If node Is m_Selected Then Return
            m_Selected = node
            RaiseEvent ItemSelected(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A click on another row first empties the selection, so an empty one is checked
        ''' only after the click is done.</summary>
        Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
            If m_Filling Then Return
            If m_List.SelectedItems.Count = 0 AndAlso IsHandleCreated Then
                BeginInvoke(New MethodInvoker(AddressOf CheckSelection))
            Else
                CheckSelection()
            End If
        End Sub

        Private Sub List_ItemChecked(sender As Object, e As ItemCheckedEventArgs)
            Dim item As clsCatalogueItem = TryCast(e.Item.Tag, clsCatalogueItem)
            If m_Filling OrElse item Is Nothing OrElse Not m_List.CheckBoxes OrElse item.Checked = e.Item.Checked Then Return
            item.Checked = e.Item.Checked
            RaiseEvent ItemCheckedChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub List_MouseDoubleClick(sender As Object, e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso m_List.GetItemAt(e.X, e.Y) IsNot Nothing Then
                RaiseEvent ItemDblClicked(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>A right-click selects the row under the mouse, then asks for the context menu
        ''' at the mouse position in this control's coordinates.</summary>
        Private Sub List_MouseUp(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Right Then Return
            Dim row As ListViewItem = m_List.GetItemAt(e.X, e.Y)
            If row IsNot Nothing Then SelectedItem = CType(row.Tag, clsCatalogueItem).Node
            Dim pt As Point = PointToClient(m_List.PointToScreen(e.Location))
            RaiseEvent ItemShowContextMenu(Me, New MouseEventArgs(e.Button, e.Clicks, pt.X, pt.Y, e.Delta))
        End Sub

    End Class

End Namespace
