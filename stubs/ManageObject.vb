' Stand-in for the web-site editor's object base class (KernelManageObject) and its canvas object
' (LMCanvas), which are not available here: just the members that the plug-in calls.
Namespace KernelManageObject

    ''' <summary>An editor object that adds nothing; plug-ins override what they need.</summary>
    Public Class CLMManageObject
        Protected m_privateobjectwrp As LMHypKernelWrp10.CLMObject
        Public SupportsApparition As Boolean
        ''' <summary>The property tabs, cached by dllname for every object of that kind.</summary>
        Public Shared m_tabelems As New Dictionary(Of String, Object)

        Public Overridable Sub Init(ByVal objet As Object)
            m_privateobjectwrp = objet
        End Sub

        Public Overridable ReadOnly Property ObjectName As String
            Get
                Return m_privateobjectwrp.objectname
            End Get
        End Property

        Public Overridable Function GetInfo() As String
            Return ""
        End Function

        Public Overridable Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Function SetPageMarkerTag() As String
            Return ""
        End Function

        Public Overridable Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        End Sub

        Public Overridable Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        End Sub

        Public Overridable Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
            fio.WriteString(strCSSObj)
            Return True
        End Function

        Public Overridable Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
            fio.WriteString("<div id='" & userid & "'>")
            Return True
        End Function

        Public Overridable Function ExportHTMLLayoutObjectNext(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameEnd As String, ByRef tab As Integer) As Boolean
            fio.WriteString("</div>")
            Return True
        End Function

        Public Overridable Function ExportDHTMLOtherScriptPre(ByVal fio As KernFileIO.KernFileIO, ByVal zindex As Integer, ByVal fiojs As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function

        Public Overridable Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
            Return True
        End Function

        Public Overridable Function GetPresetName() As String
            Return ""
        End Function

        Public Overridable Function GetPropertyClass() As Object
            Return Nothing
        End Function

        Public Overridable Sub ShowTabElement(ByVal tab As TabPage)
        End Sub

        Public Overridable Sub SetTabOptions(ByVal tab As Object)
        End Sub

        Public Overridable Sub SetTabActions(ByVal tab As Object)
        End Sub

        Public Overridable Sub SetTabPosition(ByVal tab As Object)
        End Sub

        Public Overridable Sub CopyFrom(ByVal obj As CLMManageObject)
        End Sub

        Public Overridable Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        End Sub

        Public Overridable Function WantLink() As Integer
            Return 3
        End Function

        Public Overridable Function WantDefaultMouseEvents() As Boolean
            Return False
        End Function

        Public Overridable Function WantDefaultVisualActions() As Boolean
            Return False
        End Function

        Public Overridable Function WantDefaultControlBarActions() As Boolean
            Return False
        End Function

        Public Overridable Sub ReGenerate()
        End Sub

        Public Overridable Sub OnParentChanged()
        End Sub

        Protected Overridable Sub ApplyPropertyBagToObject(ByRef jsonDataContent As LitJson.JsonData)
        End Sub

        ''' <summary>Applies a preset's property bag, given as JSON, to the object.</summary>
        Public Sub ApplyPropertyBag(ByVal json As String)
            ApplyPropertyBagToObject(LitJson.JsonMapper.ToObject(json))
        End Sub

        Public Sub SetIsFullWidth(ByVal kernel As LMHypKernelWrp10.CLMKernel, ByVal value As Boolean)
            m_privateobjectwrp.IsFullWidth = value
        End Sub

        ''' <summary>
        ''' Sets each property in the rule's declaration block, replacing one that is there or adding
        ''' it, and puts the selector in front when one is given.
        ''' </summary>
        Protected Function updateStrCSSObj(ByVal strCSSObj As String, ByVal properties As Dictionary(Of String, String), ByVal selector As String) As String
            Dim open As Integer = strCSSObj.IndexOf("{"c)
            Dim close As Integer = strCSSObj.LastIndexOf("}"c)
            Dim declarations As List(Of String) = strCSSObj.Substring(open + 1, close - open - 1).Split(";"c).Select(Function(d) d.Trim()).Where(Function(d) d <> "").ToList()
            For Each prop As KeyValuePair(Of String, String) In properties
                Dim i As Integer = declarations.FindIndex(Function(d) d.Split(":"c)(0).Trim().Equals(prop.Key, StringComparison.OrdinalIgnoreCase))
                Dim declaration As String = prop.Key & ":" & prop.Value
                If i < 0 Then declarations.Add(declaration) Else declarations(i) = declaration
            Next
            Dim head As String = If(String.IsNullOrEmpty(selector), strCSSObj.Substring(0, open), selector)
            Return head & "{" & String.Join(";", declarations) & ";}" & strCSSObj.Substring(close + 1)
        End Function
    End Class
End Namespace

Namespace LMCanvas

    ''' <summary>The editor's canvas object, which each slide is.</summary>
    Public Class OBJCanvas
        Inherits KernelManageObject.CLMManageObject

        Public m_Title As String = ""
        Public m_BackgroundColor1 As String = "GlobalColor1"
        Public m_BackgroundColor2 As String = "GlobalColor1"
        Public m_GradientStyle As Integer
        Public m_BodyBGFilename As String = ""
        Public validExtensions As String() = {"jpg", "jpeg", "png", "gif"}

        Public ReadOnly Property m_objectwrp As LMHypKernelWrp10.CLMObject
            Get
                Return m_privateobjectwrp
            End Get
        End Property

        Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
            For Each value As String In {m_Title, m_BackgroundColor1, m_BackgroundColor2, m_GradientStyle, m_BodyBGFilename}
                fio.WriteString(value)
            Next
            Return True
        End Function

        Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
            fio.LoadStringW(m_Title)
            fio.LoadStringW(m_BackgroundColor1)
            fio.LoadStringW(m_BackgroundColor2)
            fio.LoadStringW(m_GradientStyle)
            fio.LoadStringW(m_BodyBGFilename)
            Return True
        End Function

        ''' <summary>The file name the page uses for the background image; Nothing for a refused type.</summary>
        Public Function getImageFilenameForHTML() As String
            If Not validExtensions.Contains(IO.Path.GetExtension(m_BodyBGFilename).TrimStart("."c).ToLower()) Then Return Nothing
            Return IO.Path.GetFileName(m_BodyBGFilename)
        End Function
    End Class
End Namespace
