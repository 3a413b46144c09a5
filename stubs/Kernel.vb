' Stand-in for the web-site editor's kernel libraries (LMHypKernelWrp10, KernManage, KernFileIO),
' which are not available here: just the members that the plug-in calls.
Namespace LMHypKernelWrp10

    ''' <summary>The editor's kernel: holds the page and every object by name.</summary>
    Public Class CLMKernel
        Public m_isjQueryMobileVersion As Boolean = False
        Public m_applicationLanguage As String = "en-US"
        Public ActiveParent As String
        Public ReadOnly Page As New CLMObject(Me, "LMPage.dll", "Page")
        Public Event Changed()
        Friend ReadOnly m_objects As New List(Of CLMObject)
        Private ReadOnly m_selected As New List(Of String)

        Public Function isjQueryMobileVersion() As Boolean
            Return m_isjQueryMobileVersion
        End Function

        Public Sub GetAppliactionLanguage(ByRef lng As String)
            lng = m_applicationLanguage
        End Sub

        ''' <summary>Creates an object of the named plug-in on the page and returns its name.</summary>
        Public Function AddObjectNoDlgDim0(ByVal name As String) As String
            Dim i As Integer = 1
            While m_objects.Exists(Function(o) o.objectname = name & i)
                i += 1
            End While
            Dim obj As New CLMObject(Me, name & ".dll", name & i)
            m_objects.Add(obj)
            obj.m_parent = Page
            Page.m_children.Add(obj)
            If name = "LMCanvas" Then
                obj.m_manage = New LMCanvas.OBJCanvas
            Else
                Dim plugin As Type = Reflection.Assembly.Load(name).GetTypes().First(Function(t) t.IsSubclassOf(GetType(KernelManageObject.CLMManageObject)))
                obj.m_manage = Activator.CreateInstance(plugin)
            End If
            obj.m_manage.Init(obj)
            Return obj.objectname
        End Function

        Public Sub GetObjectFromName(ByVal name As String, ByRef obj As CLMObject)
            obj = Find(name)
        End Sub

        ''' <summary>The object of that name, or Nothing.</summary>
        Friend Function Find(ByVal name As String) As CLMObject
            Return m_objects.Find(Function(o) o.objectname = name)
        End Function

        Public Sub SetEditVisibleStateToObject(ByVal name As String, ByVal state As Integer)
            Find(name).IsEditVisible = state <> 0
        End Sub

        Public Sub SelectObjectByName(ByVal name As String)
            If Not m_selected.Contains(name) Then m_selected.Add(name)
        End Sub

        Public Sub UnSelectAll()
            m_selected.Clear()
        End Sub

        ''' <summary>Deletes the selected objects that are not locked, with their children.</summary>
        Public Sub DeleteSelectObjets()
            For Each obj As CLMObject In m_objects.Where(Function(o) m_selected.Contains(o.objectname) AndAlso Not o.Lock).ToArray()
                obj.m_parent.m_children.Remove(obj)
                Delete(obj)
            Next
            m_selected.Clear()
        End Sub

        Private Sub Delete(ByVal obj As CLMObject)
            For Each child As CLMObject In obj.m_children
                Delete(child)
            Next
            m_objects.Remove(obj)
        End Sub

        ''' <summary>Moves the object one place toward the first of its parent's children.</summary>
        Public Sub ZorderUP(ByVal name As String)
            MoveAmongSiblings(name, -1)
        End Sub

        ''' <summary>Moves the object one place toward the last of its parent's children.</summary>
        Public Sub ZorderDOWN(ByVal name As String)
            MoveAmongSiblings(name, 1)
        End Sub

        Private Sub MoveAmongSiblings(ByVal name As String, ByVal offset As Integer)
            Dim obj As CLMObject = Find(name)
            Dim siblings As List(Of CLMObject) = obj.m_parent.m_children
            Dim i As Integer = siblings.IndexOf(obj)
            If i + offset < 0 OrElse i + offset >= siblings.Count Then Exit Sub
            siblings(i) = siblings(i + offset)
            siblings(i + offset) = obj
        End Sub

        ' The editor groups the undo steps between a begin and an end mark; the stand-in keeps only
        ' how many groups are open, and no undo steps.
        Public m_undoMarks As Integer

        Public Sub undopropertyMarkBegin(ByVal b As Boolean)
            m_undoMarks += 1
        End Sub

        Public Sub undopropertyMarkEnd(ByVal b As Boolean)
            m_undoMarks -= 1
        End Sub

        Public Sub PushUndoModifyObject(ByVal obj As CLMObject, ByVal b As Boolean)
        End Sub

        ' The refresh calls tell the editor's window to show the objects again.
        Public Sub RaiseEventObjectMoved(ByVal n As Integer)
            RaiseEvent Changed()
        End Sub

        Public Sub ReflectPropertyChange(ByVal name As String)
            RaiseEvent Changed()
        End Sub

        Public Sub ReflectSizeChange(ByVal name As String)
            RaiseEvent Changed()
        End Sub

        Public Sub PlaceFloatingBoxs()
        End Sub
    End Class

    Public Class CLMKernelClass
        Inherits CLMKernel
    End Class

    ''' <summary>The kernel's record of one object: its place, size and flags.</summary>
    Public Class CLMObject
        Public objectname As String
        Public dllname As String
        Public x, y, w, h As Integer
        Public floating As Integer
        Public margin_top, margin_bottom, margin_left, margin_right As Integer
        Public padding_top, padding_bottom, padding_left, padding_right As Integer
        Public IsFullWidth As Integer
        Public Lock As Boolean
        Public IsEditVisible As Boolean = True
        Public IsInitialyVisible As Boolean = True
        Public DelayApp As Integer
        Friend m_kernel As CLMKernel
        Friend m_parent As CLMObject
        Friend m_children As New List(Of CLMObject)
        Friend m_manage As KernelManageObject.CLMManageObject

        Public Sub New(ByVal kernel As CLMKernel, ByVal dll As String, ByVal name As String)
            m_kernel = kernel
            dllname = dll
            objectname = name
        End Sub

        Public Sub SetXYWH(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal refresh As Boolean)
            Me.x = x
            Me.y = y
            Me.w = w
            Me.h = h
        End Sub

        Public ReadOnly Property YRelativeToPage As Integer
            Get
                Return y + If(m_parent Is Nothing, 0, m_parent.YRelativeToPage)
            End Get
        End Property

        Public Sub GetKernel(ByRef kernel As CLMKernel)
            kernel = m_kernel
        End Sub

        Public Sub GetChildsName(ByRef names As String())
            names = m_children.Select(Function(c) c.objectname).ToArray()
        End Sub

        ''' <summary>Moves the named object under this one.</summary>
        Public Sub AddChild(ByVal name As String)
            Dim obj As CLMObject = m_kernel.Find(name)
            obj.m_parent.m_children.Remove(obj)
            obj.m_parent = Me
            m_children.Add(obj)
            obj.m_manage.OnParentChanged()
        End Sub

        Public Function GetParentObject() As Object
            Return m_parent
        End Function
    End Class
End Namespace

Namespace KernManage
    Public Class CKernelManage
        Public Function GetManageObjectFromName(ByVal kernel As LMHypKernelWrp10.CLMKernel, ByVal name As String) As KernelManageObject.CLMManageObject
            Dim obj As LMHypKernelWrp10.CLMObject = Nothing
            kernel.GetObjectFromName(name, obj)
            Return If(obj Is Nothing, Nothing, obj.m_manage)
        End Function
    End Class
End Namespace

Namespace KernFileIO
    ''' <summary>The editor's file access: the strings written, in order; LoadStringW reads them back one by one.</summary>
    Public Class KernFileIO
        Public ReadOnly Strings As New List(Of String)
        Private m_next As Integer

        Public Sub WriteString(ByVal text As String)
            Strings.Add(text)
        End Sub

        Public Sub LoadStringW(ByRef text As String)
            text = Strings(m_next)
            m_next += 1
        End Sub

        ''' <summary>Whether LoadStringW has read every string.</summary>
        Public ReadOnly Property AtEnd As Boolean
            Get
                Return m_next >= Strings.Count
            End Get
        End Property

        ''' <summary>Everything written, as one text (an exported file).</summary>
        Public Overrides Function ToString() As String
            Return String.Concat(Strings)
        End Function
    End Class
End Namespace
