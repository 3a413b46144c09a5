' Stand-in for the web-site editor's window, which is not available here: it loads the plug-in
' (LMDiaporama.dll, beside Host.exe) and does the editor's part of each job, and no more.
' Start: Host.exe [--mobile] [--preset FILE] [FILE]

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.Run(New HostWindow(args))
    End Sub
End Module

Public Class HostWindow
    Inherits Form

    Private WithEvents m_kernel As New CLMKernelClass
    Private ReadOnly m_preset As String
    Private ReadOnly m_tree As New TreeView With {.Dock = DockStyle.Left, .Width = 300, .HideSelection = False, .ImageList = New ImageList}
    Private ReadOnly m_tabs As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly m_ownTab As New TabPage
    Private ReadOnly m_options As New OptionsTab With {.Name = "Options"}
    Private ReadOnly m_position As New PositionTab With {.Name = "Position"}
    Private ReadOnly m_actions As New EditorTab With {.Name = "Actions"}
    Private ReadOnly m_editorTabs As EditorTab() = {m_options, m_position, m_actions}
    Private m_refreshing As Boolean

    Public Sub New(ByVal args As String())
        Text = "Web-site editor (stand-in)"
        Size = New Size(960, 700)
        m_kernel.m_isjQueryMobileVersion = args.Contains("--mobile")
        Dim i As Integer = Array.IndexOf(args, "--preset")
        If i >= 0 Then m_preset = args(i + 1)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        For Each action As KeyValuePair(Of String, Action) In New Dictionary(Of String, Action) From {
                {"Insert slideshow", AddressOf InsertSlideshow}, {"Add slide", AddressOf AddSlide},
                {"Copy slideshow", AddressOf CopySlideshow}, {"Move into a box", AddressOf MoveIntoBox},
                {"Move to the page", AddressOf MoveToPage}, {"Save", AddressOf SaveAs},
                {"Open", AddressOf OpenFile}, {"Export", AddressOf ExportPage}}
            Dim button As New Button With {.Text = action.Key, .AutoSize = True}
            AddHandler button.Click, Sub() action.Value.Invoke()
            buttons.Controls.Add(button)
        Next
        For Each tab As EditorTab In m_editorTabs
            tab.Dock = DockStyle.Fill
        Next
        m_tabs.TabPages.Add(m_ownTab)
        Controls.Add(m_tabs)
        Controls.Add(m_tree)
        Controls.Add(buttons)
        AddHandler m_tree.AfterSelect, AddressOf ShowTabs
        Dim file As String = args.Where(Function(a, n) Not a.StartsWith("--") AndAlso (n = 0 OrElse args(n - 1) <> "--preset")).LastOrDefault()
        If file IsNot Nothing Then LoadPage(file)
        RefreshTree(Nothing, True)
    End Sub

    Private ReadOnly Property Selected As CLMObject
        Get
            Return If(m_tree.SelectedNode Is Nothing, Nothing, m_tree.SelectedNode.Tag)
        End Get
    End Property

    ''' <summary>The selected slideshow, or Nothing (with a message) when another object is selected.</summary>
    Private Function SelectedSlideshow() As Object
        If Selected Is Nothing OrElse Selected.dllname <> "LMDiaporama.dll" Then
            MessageBox.Show(Me, "Select a slideshow first.")
            Return Nothing
        End If
        Return Selected.m_manage
    End Function

    Private Function Insert(ByVal kind As String) As CLMObject
        Return m_kernel.Find(m_kernel.AddObjectNoDlgDim0(kind))
    End Function

    Private Sub InsertSlideshow()
        Dim obj As CLMObject = Insert("LMDiaporama")
        If m_preset IsNot Nothing Then obj.m_manage.ApplyPropertyBag(IO.File.ReadAllText(m_preset))
        RefreshTree(obj, True)
    End Sub

    Private Sub AddSlide()
        Dim slideshow As Object = SelectedSlideshow()
        If slideshow Is Nothing Then Exit Sub
        slideshow.AddNewSlide()
        RefreshTree(Selected, True)
    End Sub

    Private Sub CopySlideshow()
        Dim slideshow As Object = SelectedSlideshow()
        If slideshow Is Nothing Then Exit Sub
        Dim copy As CLMObject = Insert("LMDiaporama")
        copy.m_manage.CopyFrom(slideshow)
        RefreshTree(copy, True)
    End Sub

    Private Sub MoveIntoBox()
        If SelectedSlideshow() Is Nothing Then Exit Sub
        Dim moved As CLMObject = Selected
        Dim box As CLMObject = Insert("LMCanvas")
        box.SetXYWH(moved.x, moved.y, moved.w, moved.h, True)
        moved.SetXYWH(0, 0, moved.w, moved.h, True)
        box.AddChild(moved.objectname)
        RefreshTree(moved, True)
    End Sub

    Private Sub MoveToPage()
        If SelectedSlideshow() Is Nothing Then Exit Sub
        Dim moved As CLMObject = Selected
        moved.SetXYWH(moved.m_parent.x + moved.x, moved.YRelativeToPage, moved.w, moved.h, True)
        m_kernel.Page.AddChild(moved.objectname)
        RefreshTree(moved, True)
    End Sub

    ''' <summary>Every object under the parent, parents before their children.</summary>
    Private Iterator Function AllObjects(ByVal parent As CLMObject) As IEnumerable(Of CLMObject)
        For Each child As CLMObject In parent.m_children.ToArray()
            Yield child
            For Each grandchild As CLMObject In AllObjects(child)
                Yield grandchild
            Next
        Next
    End Function

    Private Sub SaveAs()
        Using dialog As New SaveFileDialog With {.Filter = "Pages|*.page", .InitialDirectory = Environment.CurrentDirectory}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim fio As New KernFileIO.KernFileIO
            For Each obj As CLMObject In AllObjects(m_kernel.Page)
                fio.WriteString(IO.Path.GetFileNameWithoutExtension(obj.dllname))
                fio.WriteString(obj.objectname)
                fio.WriteString(If(obj.m_parent Is m_kernel.Page, "", obj.m_parent.objectname))
                fio.WriteString(String.Join(",", obj.x, obj.y, obj.w, obj.h, obj.floating, obj.margin_top, obj.margin_bottom, obj.margin_left,
                    obj.padding_top, obj.padding_bottom, obj.padding_left, obj.padding_right, obj.IsFullWidth, CInt(obj.Lock),
                    CInt(obj.IsEditVisible), CInt(obj.IsInitialyVisible), obj.DelayApp))
                obj.m_manage.Save(fio)
            Next
            IO.File.WriteAllText(dialog.FileName, LitJson.JsonMapper.ToJson(fio.Strings))
        End Using
    End Sub

    Private Sub OpenFile()
        Using dialog As New OpenFileDialog With {.Filter = "Pages|*.page", .InitialDirectory = Environment.CurrentDirectory}
            If dialog.ShowDialog(Me) = DialogResult.OK Then LoadPage(dialog.FileName)
            RefreshTree(Nothing, True)
        End Using
    End Sub

    ''' <summary>Rebuilds the page from a saved file, each object through its own Load.</summary>
    Private Sub LoadPage(ByVal file As String)
        m_kernel.UnSelectAll()
        For Each obj As CLMObject In m_kernel.Page.m_children.ToArray()
            obj.Lock = False
            m_kernel.SelectObjectByName(obj.objectname)
        Next
        m_kernel.DeleteSelectObjets()
        Dim fio As New KernFileIO.KernFileIO
        fio.Strings.AddRange(LitJson.JsonMapper.ToObject(Of List(Of String))(IO.File.ReadAllText(file)))
        Dim kind As String = "", name As String = "", parentName As String = "", values As String = ""
        While Not fio.AtEnd
            fio.LoadStringW(kind)
            fio.LoadStringW(name)
            fio.LoadStringW(parentName)
            fio.LoadStringW(values)
            Dim obj As CLMObject = Insert(kind)
            obj.objectname = name
            If parentName <> "" Then m_kernel.Find(parentName).AddChild(name)
            Dim v As Integer() = values.Split(","c).Select(Function(n) CInt(n)).ToArray()
            obj.SetXYWH(v(0), v(1), v(2), v(3), False)
            obj.floating = v(4) : obj.margin_top = v(5) : obj.margin_bottom = v(6) : obj.margin_left = v(7)
            obj.padding_top = v(8) : obj.padding_bottom = v(9) : obj.padding_left = v(10) : obj.padding_right = v(11)
            obj.IsFullWidth = v(12) : obj.Lock = v(13) : obj.IsEditVisible = v(14) : obj.IsInitialyVisible = v(15) : obj.DelayApp = v(16)
            If Not obj.m_manage.Load(fio) Then MessageBox.Show(Me, name & " could not be loaded.")
        End While
    End Sub

    ''' <summary>Writes index.html of the page into a folder, from each object's exports.</summary>
    Private Sub ExportPage()
        Using dialog As New FolderBrowserDialog With {.SelectedPath = Environment.CurrentDirectory}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim objects As List(Of CLMObject) = AllObjects(m_kernel.Page).ToList()
            Dim html As New KernFileIO.KernFileIO
            html.WriteString("<!DOCTYPE html>" & vbLf & "<html><head><meta charset='utf-8'>" & vbLf & "<style>" & vbLf)
            For zindex As Integer = 0 To objects.Count - 1
                Dim obj As CLMObject = objects(zindex)
                Dim rule As String = "#" & obj.objectname & " {position:absolute;left:" & obj.x & "px;top:" & obj.y & "px;width:" & obj.w & "px;height:" & obj.h & "px;z-index:" & zindex & "}"
                obj.m_manage.ExportCSSObject(html, rule, "", obj.objectname, zindex, obj.IsInitialyVisible, obj.x, obj.y, obj.w, obj.h)
                html.WriteString(vbLf)
            Next
            html.WriteString("</style>" & vbLf)
            Dim scripts As New KernFileIO.KernFileIO
            For zindex As Integer = 0 To objects.Count - 1
                objects(zindex).m_manage.ExportDHTMLOtherScriptPre(html, zindex, scripts)
            Next
            html.WriteString(vbLf & "</head><body>" & vbLf)
            ExportLayout(html, m_kernel.Page)
            html.WriteString(vbLf & "<script>" & vbLf)
            For Each obj As CLMObject In objects
                html.WriteString("/* " & obj.m_manage.SetPageMarkerTag() & " */" & vbLf)
                obj.m_manage.GetInfo()
                obj.m_manage.ExportToDHTML(html, obj.objectname, "'" & obj.objectname & "'")
                html.WriteString(vbLf)
            Next
            html.WriteString(scripts.ToString() & "</script>" & vbLf & "</body></html>" & vbLf)
            IO.File.WriteAllText(IO.Path.Combine(dialog.SelectedPath, "index.html"), html.ToString())
        End Using
    End Sub

    Private Sub ExportLayout(ByVal html As KernFileIO.KernFileIO, ByVal parent As CLMObject)
        For Each obj As CLMObject In parent.m_children
            obj.m_manage.ExportHTMLLayoutObjectPre(html, "", "", "", obj.objectname, 0)
            ExportLayout(html, obj)
            obj.m_manage.ExportHTMLLayoutObjectNext(html, "", 0)
            html.WriteString(vbLf)
        Next
    End Sub

    Private Sub KernelChanged() Handles m_kernel.Changed
        If IsHandleCreated Then BeginInvoke(Sub() RefreshTree(Selected, False))
    End Sub

    ''' <summary>Shows the layer tree of the page again, selects the given object and, when asked, shows its tabs.</summary>
    Private Sub RefreshTree(ByVal selection As CLMObject, ByVal showTabs As Boolean)
        m_refreshing = True
        m_tree.BeginUpdate()
        m_tree.Nodes.Clear()
        m_tree.ImageList.Images.Clear()
        AddNodes(m_tree.Nodes, m_kernel.Page)
        m_tree.ExpandAll()
        m_tree.EndUpdate()
        m_tree.SelectedNode = m_tree.Nodes.Find(If(selection Is Nothing, "", selection.objectname), True).FirstOrDefault()
        m_refreshing = False
        If showTabs Then Me.ShowTabs(Nothing, Nothing)
    End Sub

    Private Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal parent As CLMObject)
        For Each obj As CLMObject In parent.m_children
            Dim thumbnail As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(thumbnail)
                obj.m_manage.DrawThumbnail(g, 16, 16)
            End Using
            m_tree.ImageList.Images.Add(thumbnail)
            Dim text As String = obj.objectname
            Dim canvas As LMCanvas.OBJCanvas = TryCast(obj.m_manage, LMCanvas.OBJCanvas)
            If canvas IsNot Nothing AndAlso canvas.m_Title <> "" Then text &= " - " & canvas.m_Title
            text &= If(obj.IsEditVisible, "", " (hidden)") & If(obj.Lock, " (locked)", "")
            Dim node As TreeNode = nodes.Add(obj.objectname, text, m_tree.ImageList.Images.Count - 1, m_tree.ImageList.Images.Count - 1)
            node.Tag = obj
            AddNodes(node.Nodes, obj)
        Next
    End Sub

    ''' <summary>Shows the selected object's own tab, and the editor's tabs as the object sets them.</summary>
    Private Sub ShowTabs(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If m_refreshing Then Exit Sub
        m_kernel.UnSelectAll()
        m_ownTab.Controls.Clear()
        While m_tabs.TabPages.Count > 1
            m_tabs.TabPages.RemoveAt(1)
        End While
        If Selected Is Nothing Then Exit Sub
        m_kernel.SelectObjectByName(Selected.objectname)
        Dim manage As KernelManageObject.CLMManageObject = Selected.m_manage
        m_ownTab.Text = If(manage.GetPresetName() = "", Selected.objectname, manage.GetPresetName())
        manage.ShowTabElement(m_ownTab)
        For Each tab As EditorTab In m_editorTabs
            tab.Visible = False
        Next
        manage.SetTabOptions(m_options)
        manage.SetTabPosition(m_position)
        manage.SetTabActions(m_actions)
        For Each tab As EditorTab In m_editorTabs
            If tab.Shown Then
                m_tabs.TabPages.Add(tab.Name)
                m_tabs.TabPages(m_tabs.TabPages.Count - 1).Controls.Add(tab)
            End If
        Next
    End Sub
End Class
