Imports System.Collections
Imports System.Reflection
Imports Frame
Imports PWCATALOGUE
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does the host's part for a test, as the example does: a frame file of the test's own, the kernel,
''' the add-in, and one UI opened by class id in a shown host window. Acts as a user would (tree
''' nodes, tabs, rows, clicks) and reads the control, the list and the kernel.
''' </summary>
Friend Class TestHost
    Implements IDisposable

    Public Const CATALOGUE As String = "{BE1C0D03-51CB-4727-8CE7-3ABE197A13A2}"
    Public Const ADD_DEVICE As String = "{2B9452B1-1C0B-4836-8E30-DA78F9175F59}"
    Public Const TOPOLOGYSCAN As String = "{1BD0A45A-5983-4c56-B1A8-74795FA37088}"
    Public Const ADMIN As String = "{4EFCDD6B-1DF9-4EE6-8040-BD733F7CA97A}"

    ''' <summary>Drivers D1 (Acme), D2 (ACME) on two protocols named Bus; gateway G1 (Bus P1 to HART,
    ''' with a configuration window); devices V1 (HART), V2 (Bus P2), hidden H1, private X1; update
    ''' entries U1 and U2 (U2 has V1's DTMId); project D1 with G1 below, G1 selected.</summary>
    Private Const CFRAME As String = "<frame role='{0}' lcid='1033' registry='{1}' path='.'><catalogue>" &
        "<entry id='D1' dtmid='T1' vendor='Acme' group='Com' description='D1'><supported id='P1' name='Bus'/></entry>" &
        "<entry id='D2' dtmid='T2' vendor='ACME' group='Com' description='D2'><supported id='P2' name='Bus'/></entry>" &
        "<entry id='G1' dtmid='T3' vendor='Bolt' group='Com' description='G1' configwindow='true'><required id='P1' name='Bus'/><supported id='P3' name='HART'/></entry>" &
        "<entry id='V1' dtmid='T4' vendor='Acme' group='Pressure' description='V1'><required id='P3' name='HART'/></entry>" &
        "<entry id='V2' dtmid='T5' vendor='Bolt' group='Pressure' description='V2'><required id='P2' name='Bus'/></entry>" &
        "<entry id='H1' dtmid='T6' vendor='Bolt' group='Level' description='H1' visible='false'><required id='P3' name='HART'/></entry>" &
        "<entry id='X1' dtmid='T7' vendor='Bolt' group='Level' description='X1' private='true'><required id='P3' name='HART'/></entry>" &
        "</catalogue><update>" &
        "<entry id='U1' dtmid='T8' vendor='Bolt' group='Level' description='U1'><required id='P3' name='HART'/></entry>" &
        "<entry id='U2' dtmid='T4' vendor='Acme' group='Pressure' description='U2'><required id='P3' name='HART'/></entry>" &
        "</update><project><node entry='D1'><node entry='G1' selected='true'/></node></project></frame>"

    Private Const CLANGUAGE As String = "[clsAddin]" & vbLf & "Name=Device catalogue" & vbLf & "[ctrlDeviceCatalogue]" & vbLf &
        "AllDevices=All devices" & vbLf & "TabPageCompany=Vendor" & vbLf & "AddDevice=Device for" & vbLf & "btOk=Done"

    Public ReadOnly Folder As String
    Public ReadOnly Kernel As clsKernel
    Public ReadOnly Addin As clsAddin
    Public ReadOnly Window As frmHost
    Public ReadOnly UI As ctrlDeviceCatalogue

    ''' <param name="registry">The settings key; a new one when Nothing.</param>
    Public Sub New(classId As String, Optional role As String = "CBLibAdmin", Optional registry As String = Nothing)
        Folder = IO.Path.Combine(IO.Path.GetTempPath(), "pwcat" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "LANGUAGE"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "ICONS"))
        If registry Is Nothing Then registry = "Software\PWCatalogueTests\" & Guid.NewGuid().ToString("N")
        IO.File.WriteAllText(FrameFile, String.Format(CFRAME, role, registry))
        IO.File.WriteAllText(IO.Path.Combine(Folder, "LANGUAGE", "1033.INI"), CLANGUAGE)
        IO.File.WriteAllText(IO.Path.Combine(Folder, "ICONS", "ICONS.INI"), "[VENDORICONS]" & vbLf & "Acme=a.bmp")
        Using bmp As New Bitmap(16, 16)
            bmp.Save(IO.Path.Combine(Folder, "ICONS", "a.bmp"), Imaging.ImageFormat.Bmp)
        End Using
        Kernel = New clsKernel(FrameFile)
        Addin = New clsAddin(Kernel)
        Window = New frmHost(Kernel, AddressOf Addin.CreateUserInterface)
        UI = OpenIn(Window, classId)
    End Sub

    ''' <summary>A second UI of the same add-in in a window of its own.</summary>
    Public Function Open(classId As String) As ctrlDeviceCatalogue
        Return OpenIn(New frmHost(Kernel, AddressOf Addin.CreateUserInterface), classId)
    End Function

    Private Shared Function OpenIn(window As frmHost, classId As String) As ctrlDeviceCatalogue
        Dim ui As ctrlDeviceCatalogue = DirectCast(window.Open(classId), ctrlDeviceCatalogue)
        window.Show()
        Pump()
        Return ui
    End Function

    Public ReadOnly Property FrameFile As String
        Get
            Return IO.Path.Combine(Folder, "frame.xml")
        End Get
    End Property

    Public Sub EditFrame(edit As Func(Of String, String))
        IO.File.WriteAllText(FrameFile, edit(IO.File.ReadAllText(FrameFile)))
    End Sub

    Public Shared Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>The descriptions of the rows shown, sorted.</summary>
    Public Shared Function Rows(ui As ctrlDeviceCatalogue) As String
        Return String.Join(",", ui.ctrlDeviceList.List.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text).OrderBy(Function(s) s))
    End Function

    Public Function Rows() As String
        Return Rows(UI)
    End Function

    Public Function Row(description As String) As ListViewItem
        Return UI.ctrlDeviceList.List.Items.Cast(Of ListViewItem)().First(Function(r) r.Text = description)
    End Function

    ''' <summary>Clicks a row.</summary>
    Public Sub Pick(description As String)
        Row(description).Selected = True
        Pump()
    End Sub

    ''' <summary>Double-clicks a row; its first click picks it.</summary>
    Public Sub DoubleClick(description As String)
        Pick(description)
        Dim r As Rectangle = Row(description).Bounds
        Raise(UI.ctrlDeviceList.List, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, r.X + 5, r.Y + r.Height \ 2, 0))
        Pump()
    End Sub

    ''' <summary>Right-clicks a row and returns the context menu that opened (closed again), Nothing when none did.</summary>
    Public Function ContextMenuOf(description As String) As Menu
        Dim captured As Menu = Nothing
        ' The menu runs a loop of its own, so another thread finds its window and closes it.
        Dim watcher As New Threading.Thread(
            Sub()
                Dim hwnd As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Hwnd")
                Dim windows As IDictionary = CType(hwnd.GetField("windows", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), IDictionary)
                For i As Integer = 1 To 100
                    Threading.Thread.Sleep(50)
                    Dim list As ArrayList
                    SyncLock windows
                        list = New ArrayList(windows.Values)
                    End SyncLock
                    For Each h As Object In list
                        Dim c As Control = Control.FromHandle(CType(hwnd.GetProperty("Handle").GetValue(h, Nothing), IntPtr))
                        If c IsNot Nothing AndAlso c.GetType().Name = "PopUpWindow" AndAlso c.Visible Then
                            captured = CType(c.GetType().GetField("menu", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), Menu)
                            c.Hide()
                            Return
                        End If
                    Next
                Next
            End Sub)
        watcher.Start()
        Dim r As Rectangle = Row(description).Bounds
        Raise(UI.ctrlDeviceList.List, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, r.X + 5, r.Y + r.Height \ 2, 0))
        watcher.Join()
        Pump()
        Return captured
    End Function

    ''' <summary>Calls a control's protected OnXxx, as a user's click would.</summary>
    Public Shared Sub Raise(target As Control, method As String, e As System.EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Clicks the tab.</summary>
    Public Function Tab(index As Integer) As TreeView
        UI.tabSort.SelectedIndex = index
        Raise(UI.tabSort, "OnClick", System.EventArgs.Empty)
        Pump()
        Return DirectCast(UI.tabSort.TabPages(index).Controls(0), TreeView)
    End Function

    ''' <summary>The node of the active tree at the path of texts below the root.</summary>
    Public Function Node(ParamArray path As String()) As TreeNode
        Dim tree As TreeView = DirectCast(UI.tabSort.SelectedTab.Controls(0), TreeView)
        Dim nod As TreeNode = tree.Nodes(0)
        For Each text As String In path
            nod = nod.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = text)
        Next
        Return nod
    End Function

    ''' <summary>Clicks the node of the active tree.</summary>
    Public Sub SelectNode(ParamArray path As String())
        Dim nod As TreeNode = Node(path)
        nod.TreeView.SelectedNode = nod
        Pump()
    End Sub

    Public Shared Function Children(nod As TreeNode) As String
        Return String.Join(",", nod.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

    Public Function ProjectNode(id As String) As clsProjectNode
        Dim all As New List(Of clsProjectNode)
        Dim walk As Action(Of List(Of clsProjectNode)) = Sub(l)
                                                             For Each p As clsProjectNode In l
                                                                 all.Add(p)
                                                                 walk(p.Children)
                                                             Next
                                                         End Sub
        walk(Kernel.ProjectNodes)
        Return all.First(Function(p) p.CatalogueObject.Id = id)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
            f.Dispose()
        Next
        Pump()
        Try
            IO.Directory.Delete(Folder, True)
        Catch ex As IO.IOException
        End Try
    End Sub

End Class
