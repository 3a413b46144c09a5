Imports System.Runtime.InteropServices
Imports System.Resources

Public Class OBJDiaporama
    Inherits KernelManageObject.CLMManageObject

    ''' <summary>
    '''     navigation types constants
    ''' </summary>
    Public Enum NAVIGATION_TYPE
        ''' <summary>
        ''' These values are stored as integers in the saved JSON and mapped to slider options by
        ''' the get...Config functions. Renumbering them changes the meaning of existing saved
        ''' files.
        ''' </summary>
        NONE = 0
        ARROWS = 1
        BULLETS = 2
        TABS = 3
    End Enum

    Public Const BgBitmapStretch As Integer = 0
    Public Const BgBitmapKeepRatio As Integer = 1

    ''' <summary>
    ''' The stored value selects the autoplay delay in getAutoplayConfig. Any value other than 1 to
    ''' 5 leaves autoplay disabled.
    ''' </summary>
    Public Enum AUTOPLAY
        NONE = 0
        VERY_SLOW = 1
        SLOW = 2
        NORMAL = 3
        FAST = 4
        VERY_FAST = 5
    End Enum

    Public Enum LOOP_SWITCH
        NO = 0
        YES = 1
    End Enum

    Public Enum ORIENTATION
        HORIZONTAL = 0
        VERTICAL = 1
    End Enum

    Public m_kernelmanage As New KernManage.CKernelManage
    Private m_kernel As LMHypKernelWrp10.CLMKernel
    Public m_netcomclass As DiaporamaPropertyClass
    Public m_vbh As New LMWebCreatorKernelRes10.VBHelpers
    Public Event OnParentChange()

    ''' <summary>
    '''     This bitmap is the bitmap that will be shown when the object is place in a view
    ''' </summary>
    Public m_bmpDraw As Bitmap

    ''' <summary>
    '''     this bitmap will be shown when the layer is minimized
    ''' </summary>
    Public m_bmpThumbnail As Bitmap

    ''' <summary>
    '''     This Image contain the snapshot of the object.
    '''     If the object can produce a snapshot of itself, surcharge the CLMManageObject.HaveSnapShot() function 
    '''     to let know the IDE this object can do it.
    '''     Then, the IDE will ask the object to provide an image of itself calling the CLMManageObject.ProvideSnapShot method.
    '''     the IDE should draw this image if available when the object is out of view in the IDE.
    '''     Then, the IDE will display this image instead for user performance.
    '''     <see cref="KernelManageObject.CLMManageObject.ProvideSnapShot">See ProvideSnapShot</see>
    '''     </summary>
    Public m_snapShot As Image = Nothing

    Private m_snapShotIsReady As Boolean = False

    Public m_content As LitJson.JsonData

    Public m_extensibleChecked As Boolean = False
    Public m_extensibleEnabled As Boolean = True

    Private m_ResMan As New ResourceManager("LMDiaporama.strings", MyClass.GetType().Assembly)

    ''' <summary>
    '''     this function will set the m_content json object to a default state
    ''' </summary>
    Public Sub InitializeContent()
        m_content = New LitJson.JsonData()
        ' The default content uses arrows, no autoplay, horizontal slides and an empty titles
        ' object.
        m_content("navigationType") = NAVIGATION_TYPE.ARROWS
        m_content("autoplay") = AUTOPLAY.NONE
        m_content("orientation") = ORIENTATION.HORIZONTAL
        ' The titles object maps each child canvas name to its title string.
        m_content("titles") = LitJson.JsonMapper.ToObject("{}")
    End Sub

    Public Overrides Sub Init(ByVal objet As Object)
        m_privateobjectwrp = objet

        m_objectwrp.GetKernel(m_kernel)
        m_netcomclass = New DiaporamaPropertyClass(m_objectwrp, Me)

        m_bmpDraw = CType(m_ResMan.GetObject("ImageDraw"), Bitmap)
        m_bmpThumbnail = CType(m_ResMan.GetObject("ImageThumbnail"), Bitmap)
        ' Magenta pixels of the thumbnail bitmap become transparent.
        m_bmpThumbnail.MakeTransparent(Color.Magenta)

        SupportsApparition = True

        Dim iDefaultHeight As Integer
        Dim iDefaultWidth As Integer
        ' The default size depends on whether the kernel is the jQuery Mobile version; see
        ' GetDefaultWH.
        GetDefaultWH(iDefaultWidth, iDefaultHeight)

        m_objectwrp.w = iDefaultWidth
        m_objectwrp.h = iDefaultHeight

        InitializeContent()

        ' when use jQuery Mobile version, set Floating to 33% and full width extensible
        If m_kernel.isjQueryMobileVersion() Then

            m_objectwrp.floating = 1
            m_objectwrp.margin_top = 3
            m_objectwrp.margin_bottom = 3
            m_objectwrp.margin_left = 0
            m_objectwrp.margin_right = 0
            m_objectwrp.IsFullWidth = -1

        End If

    End Sub

    Public Overrides ReadOnly Property ObjectName() As String
        Get
            ' The name is empty until Init has set the object wrapper.
            Return If(m_objectwrp Is Nothing, "", m_objectwrp.objectname)
        End Get
    End Property

    Public ReadOnly Property m_objectwrp() As LMHypKernelWrp10.CLMObject
        Get
            Return m_privateobjectwrp
        End Get
    End Property

    Private Function getNavigationTypeConfig() As String
        Dim navTypeConf As String = "arrowsNav: false, controlNavigation: 'none'"
        Dim navType As Integer = NAVIGATION_TYPE.NONE
        Try
            ' A missing or non-integer value falls back to NONE here, which is not the ARROWS
            ' default set by InitializeContent. Unknown numbers keep the no-navigation string.
            navType = m_content("navigationType")
        Catch
        End Try
        Select Case navType
            Case NAVIGATION_TYPE.ARROWS
                navTypeConf = "arrowsNav: true, controlNavigation: 'none'"
            Case NAVIGATION_TYPE.BULLETS
                navTypeConf = "arrowsNav: false, controlNavigation: 'bullets'"
            Case NAVIGATION_TYPE.TABS
                navTypeConf = "arrowsNav: false, controlNavigation: 'tabs'"
        End Select
        Return navTypeConf
    End Function

    Private Function getAutoplayConfig() As String
        ' Delays are in milliseconds: 8000, 4000, 2000, 1000 and 200 from VERY_SLOW to VERY_FAST.
        ' Every case keeps pauseOnHover on and stopAtAction off.
        Dim autoplayConf As String = "autoplay: {enabled: false, delay: 0, stopAtAction:  false, pauseOnHover:  true}"
        Dim autoplay As Integer = OBJDiaporama.AUTOPLAY.NONE
        Try
            autoplay = m_content("autoplay")
        Catch
        End Try
        Select Case autoplay
            Case OBJDiaporama.AUTOPLAY.VERY_SLOW
                autoplayConf = "autoplay: {enabled: true, delay: 8000, stopAtAction:  false, pauseOnHover:  true}"
            Case OBJDiaporama.AUTOPLAY.SLOW
                autoplayConf = "autoplay: {enabled: true, delay: 4000, stopAtAction:  false, pauseOnHover:  true}"
            Case OBJDiaporama.AUTOPLAY.NORMAL
                autoplayConf = "autoplay: {enabled: true, delay: 2000, stopAtAction:  false, pauseOnHover:  true}"
            Case OBJDiaporama.AUTOPLAY.FAST
                autoplayConf = "autoplay: {enabled: true, delay: 1000, stopAtAction:  false, pauseOnHover:  true}"
            Case OBJDiaporama.AUTOPLAY.VERY_FAST
                autoplayConf = "autoplay: {enabled: true, delay: 200, stopAtAction:  false, pauseOnHover:  true}"
        End Select
        Return autoplayConf
    End Function


    Private Function getOrientationConfig() As String
        Dim orientationConfig As String = "slidesOrientation: 'horizontal'"
        Dim orientation As Integer = OBJDiaporama.ORIENTATION.HORIZONTAL
        Try
            ' A missing or unreadable value keeps horizontal, and any value other than VERTICAL is
            ' also treated as horizontal.
            orientation = m_content("orientation")
        Catch
        End Try
        Select Case orientation
            Case OBJDiaporama.ORIENTATION.VERTICAL
                orientationConfig = "slidesOrientation: 'vertical'"
        End Select
        Return orientationConfig
    End Function

    Public Overrides Function GetInfo() As String
        ' This is called for its side effect of pushing the stored titles onto the child canvases.
        ' The returned info is always empty.
        SetTitles()
        Return ""
    End Function

    ''' <summary>
    '''     this function will be ask to the kernel when it will be time to load content of the object
    '''     the fio parameter is a KernFileIO object that support all the data acces needed to load datas from disk.
    '''     (data type: int, string, char, boolean, no Object serialization)
    '''     you will have to put back those field in the exact order and sensitive field (upper/lower case) here.
    '''     the m_DataContent field of the object must be update from the datas.
    '''     <returns>the load correctly the object</returns>
    '''     <see cref="KernFileIO.KernFileIO">See KernFileIO</see>
    '''     <see cref="KernFileIO.KernFileIO.LoadInt">See KernFileIO.LoadInt</see>
    '''     <see cref="KernFileIO.KernFileIO.LoadString">See KernFileIO.LoadString</see>
    '''     <seealso cref="KernFileIO.KernFileIO.LoadChar">See KernFileIO.LoadChar</seealso>
    '''     <seealso cref="KernFileIO.KernFileIO.LoadBoolean">See KernFileIO.LoadBoolean</seealso>
    ''' </summary>
    Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Try
            Dim jsonStr As String = ""
            fio.LoadStringW(jsonStr)
            ' All settings are stored as one JSON string. If it is unreadable or not valid JSON,
            ' the exception is caught and Load returns False, with m_content left unchanged.
            m_content = LitJson.JsonMapper.ToObject(jsonStr)

            If Not m_kernel.isjQueryMobileVersion() Then
                Try
                    ' A missing or non-boolean key clears the flag instead of failing the load. In
                    ' the jQuery Mobile version the flag is not read at all.
                    m_extensibleChecked = m_content("m_extensibleChecked")
                    If m_extensibleChecked Then Call SetIsFullWidth(m_kernel, m_extensibleChecked)
                Catch ex As Exception
                    m_extensibleChecked = False
                End Try
            End If
        Catch
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function SetPageMarkerTag() As String
        Return "Diaporama {"
    End Function

    ''' <summary>
    '''     this method will be call by the kernel when it will be time to save the object and its content
    '''     the DataContent field contain all the data as a string to be save
    '''     the fio parameter is a KernFileIO object that support all the data acces to save datas to disk.
    '''     (data type: int, string, char, boolean, no Object serialization)
    '''     <returns>if success, retun true</returns>
    '''     <see cref="KernFileIO.KernFileIO">See KernFileIO</see>
    '''     <see cref="KernFileIO.KernFileIO.WriteInt">See KernFileIO.WriteInt</see>
    '''     <see cref="KernFileIO.KernFileIO.WriteString">See KernFileIO.WriteString</see>
    '''     <seealso cref="KernFileIO.KernFileIO.WriteChar">See KernFileIO.WriteChar</seealso>
    '''     <seealso cref="KernFileIO.KernFileIO.WriteBoolean">See KernFileIO.WriteBoolean</seealso>
    ''' </summary>
    Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        ' The flag is written into the JSON only outside the jQuery Mobile version, mirroring
        ' Load.
        If Not m_kernel.isjQueryMobileVersion Then m_content("m_extensibleChecked") = m_extensibleChecked
        Dim jsonStr As String = LitJson.JsonMapper.ToJson(m_content)
        fio.WriteString(jsonStr)

        Return True
    End Function

    ''' <summary>
    '''     Draw the layer at the correct place on the screen using graf and the wi and hi 
    '''     information set in the property m_DataCacheControlW and m_DataCacheControlH
    '''     <see cref="KernelManageObject.CLMManageObject.m_DataCacheControlW"> See m_DataCacheControlW</see>
    '''     <see cref="KernelManageObject.CLMManageObject.m_DataCacheControlH"> See m_DataCacheControlH</see>
    '''     <param name="graf">Graphics where the layer will be draw</param>
    '''     <param name="xi">Origin X of the layer on the Graphics</param>
    '''     <param name="yi">Origin Y of the layer on the Graphics</param>
    '''     <param name="wi">width of the layer on the Graphics</param>
    '''     <param name="hi">height of the layer on the Graphics</param>
    ''' </summary>
    Public Overrides Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
    End Sub

    ''' <summary>
    '''     function called to draw the thumbnail of the layer when it is minimized
    '''     <param name="graf"> Graphics where the layer will be draw</param>
    '''     <param name="wi">width of the layer on the Graphics</param>
    '''     <param name="hi">height of the layer on the Graphics</param>
    ''' </summary>
    ''' <remarks>Assembly:LMINTERFACE</remarks>
    Public Overrides Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        graf.DrawImage(m_bmpThumbnail, 0, 0, wi, hi)
    End Sub

    Public Function BuildCSSString(strCSSObj As String) As String
        strCSSObj += "#" & ObjectName & " .rsNav{position: absolute; bottom: 0px; z-index:10000;}" & vbCrLf
        strCSSObj += "#" & ObjectName & " .rsArrow { height: 32px !important; top: 50% !important; } " & vbCrLf

        ' The 100% canvas width is written only when IsFullWidth is exactly 1 and the kernel is
        ' the jQuery Mobile version.
        If m_objectwrp.IsFullWidth = 1 And m_kernel.isjQueryMobileVersion() Then
            strCSSObj += "#" & ObjectName & " .LMCanvas, #" & ObjectName & " .LMCanvas > .object-is-container {width: 100%;}" & vbCrLf   ' POUR ECHANGER ENTRE 100% ET PAGW
        End If

        ' The slider starts invisible so the page does not show the raw stacked slides before
        ' RoyalSlider has built them; the script from ExportToDHTML sets opacity back to 1 once
        ' the slider is initialised.
        strCSSObj += "#" & ObjectName & " {opacity:0}" & vbCrLf

        Return strCSSObj
    End Function

    ''' <summary>
    '''     <para>If the object is "extensible", this function is called to add the corrects css informations for an 
    '''     extensible object.</para>
    '''     <see cref="KernelManageObject.CLMManageObject.ExportCSSObject"> See ExportCSSObject.</see>
    ''' </summary>
    Public Overrides Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        If m_extensibleChecked Then
            If m_objectwrp.floating > 0 Then
                ' This copies the object's declaration block, from its first "{", under the
                ' placeholder selector. strCSSObj must contain "{"; otherwise IndexOf returns -1
                ' and Substring throws.
                Dim strOriPlaceholderCSSObj As String = "#" & userid & "_placeholder" & strCSSObj.Substring(strCSSObj.IndexOf("{"c))
                Dim DicOriPlaceholderCSSObj As Dictionary(Of String, String)

                DicOriPlaceholderCSSObj = New Dictionary(Of String, String)
                ' The placeholder is shown only when the object is initially visible and has no
                ' appearance delay. Otherwise it starts hidden like the object.
                DicOriPlaceholderCSSObj.Add("display", If(m_objectwrp.IsInitialyVisible And m_objectwrp.DelayApp = 0, "block", "none"))
                DicOriPlaceholderCSSObj.Add("position", "relative")
                DicOriPlaceholderCSSObj.Add("height", "auto")
                DicOriPlaceholderCSSObj.Add("padding-top", "0px")
                DicOriPlaceholderCSSObj.Add("padding-bottom", "0px")
                strOriPlaceholderCSSObj = updateStrCSSObj(strOriPlaceholderCSSObj, DicOriPlaceholderCSSObj, "#" & userid & "_placeholder")
                fio.WriteString(strOriPlaceholderCSSObj)

            End If

            Dim DicOriCSSObj = New Dictionary(Of String, String)
            DicOriCSSObj.Add("position", "absolute")
            DicOriCSSObj.Add("right", "0")
            DicOriCSSObj.Add("left", "0")
            ' The top is the object's Y relative to the page, because after the move to body the
            ' absolute position is taken from the page rather than the original parent.
            DicOriCSSObj.Add("top", m_objectwrp.YRelativeToPage & "px")
            DicOriCSSObj.Add("z-index", zindex)
            ' The outer height excludes the vertical padding, which is zeroed here and reapplied
            ' on the _extensible wrapper. For example, h=300 with 10px top and 10px bottom padding
            ' gives height:280px here, and the same 280px plus 20px of padding inside the wrapper.
            DicOriCSSObj.Add("height", m_objectwrp.h - m_objectwrp.padding_top - m_objectwrp.padding_bottom & "px")
            DicOriCSSObj.Add("padding-top", "0px")
            DicOriCSSObj.Add("padding-bottom", "0px")
            DicOriCSSObj.Add("padding-left", "0px")
            DicOriCSSObj.Add("padding-right", "0px")
            DicOriCSSObj.Add("margin-top", m_objectwrp.margin_top & "px")
            DicOriCSSObj.Add("margin-bottom", m_objectwrp.margin_bottom & "px")
            ' width:100% lets the slider follow the window, and min-width keeps it from shrinking
            ' below the designed width.
            DicOriCSSObj.Add("min-width", m_objectwrp.w & "px")
            DicOriCSSObj.Add("width", "100%")
            strCSSObj = updateStrCSSObj(strCSSObj, DicOriCSSObj, Nothing)

            ' The slider rules are appended only after the main block has been updated, in both
            ' branches, so updateStrCSSObj never sees them.
            strCSSObj = BuildCSSString(strCSSObj)

            ' The inner wrapper keeps the designed width and padding and is centred with
            ' margin:auto, so the content stays at its layout size inside the full-width band.
            fio.WriteString("#" & userid & "_extensible {position:relative;left:0px;height:" & m_objectwrp.h - m_objectwrp.padding_top - m_objectwrp.padding_bottom & "px;top:0px;width:" & m_objectwrp.w & "px;padding-top:" & m_objectwrp.padding_top & "px;padding-bottom:" & m_objectwrp.padding_bottom & "px;padding-right:" & m_objectwrp.padding_right & "px;padding-left:" & m_objectwrp.padding_left & "px;margin:auto; overflow:hidden}")

            If m_objectwrp.floating > 0 Then
                ' The placeholder wrapper takes the full h, padding included, so the space it
                ' reserves in the flow matches the object's total height.
                fio.WriteString("#" & userid & "_placeholder_extensible {position:relative;left:0px;height:" & m_objectwrp.h & "px;top:0px;width:" & m_objectwrp.w & "px;; margin:auto}")
            End If
        Else
            strCSSObj = BuildCSSString(strCSSObj)
        End If
        ' The object's own CSS is always written last, after any placeholder and wrapper rules.
        fio.WriteString(strCSSObj)
        Return True
    End Function

    ''' <summary>
    '''     this function will be called by the kernel when exporting to HTML layout mode.
    '''     You have to export the right HTML code in the fio object.
    '''     <see cref="KernelManageObject.CLMManageObject.ExportHTMLLayoutObjectPre"> See ExportHTMLLayoutObjectPre</see>
    '''     <see cref="KernelManageObject.CLMManageObject.ExportHTMLLayoutObjectNext"> See ExportHTMLLayoutObjectNext</see>
    ''' </summary>
    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        ' The placeholder markup pairs with the CSS written under the same condition in
        ' ExportCSSObject, except that in the jQuery Mobile version no placeholder is written.
        If m_extensibleChecked And m_objectwrp.floating > 0 And Not m_kernel.isjQueryMobileVersion() Then
            fio.WriteString("<div id='" & userid & "_placeholder'>")
            fio.WriteString("<div id='" & userid & "_placeholder_extensible'></div></div>")
        End If
        ' The id must be ObjectName, since the BuildCSSString rules and the royalSlider() call in
        ' ExportToDHTML select the element by that id.
        fio.WriteString("<div id='" & ObjectName & "' class='royalSlider rsDefaultInv'>")
        Return True
    End Function

    ''' <summary>
    '''     this function will be called by the kernel when exporting to presentation mode.
    '''     You have to export the right HTML code in the fio object.
    '''     <see cref="KernelManageObject.CLMManageObject.ExportHTMLLayoutObjectPre"> See ExportHTMLLayoutObjectPre</see>
    '''     <see cref="KernelManageObject.CLMManageObject.ExportHTMLLayoutObjectNext"> See ExportHTMLLayoutObjectNext</see>
    ''' </summary>
    Public Overrides Function ExportHTMLLayoutObjectNext(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameEnd As String, ByRef tab As Integer) As Boolean
        fio.WriteString("</div>")
        Return True
    End Function

    ''' <summary>
    '''     the other script to include in dhtml pages
    ''' </summary>
    ''' <param name="fio">fileio</param>
    ''' <param name="zindex">zindex</param>
    ''' <param name="fiojs">fileio of js</param>
    ''' <returns>return ok</returns>
    Public Overrides Function ExportDHTMLOtherScriptPre(fio As KernFileIO.KernFileIO, zindex As Integer, fiojs As KernFileIO.KernFileIO) As Boolean
        fio.WriteString("<!--[if lte IE 9]><link rel=""stylesheet"" href=""./jquery/royalslider/royalslider.ie8-9.css"" type=""text/css"" media=""all"" /><![endif]-->")
        Return True
    End Function

    ''' <summary>
    '''     <para>
    '''         this function will be call by the kernel when exporting to ajax presentation mode. You have to export the right javascript
    '''         function in the fio param.
    '''         You MUST export a line of HTML code with a Div tag with the id to nme of the object like he is done in this function (the
    '''         code of the object will be integrate at runtime but it is important that this Div stay here).
    '''         See ExportHTMLLayoutObjectPre() or ExportHTMLLayoutObjectNext() from KernelManageObject for more details.
    '''     </para>
    ''' </summary>
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean

        Dim diaporamaJSCode As String = "jQuery18(""#" & ObjectName & """).royalSlider(" &
            "{" &
                "imageAlignCenter: true," &
                "sliderDrag: false," &
                "sliderTouch: false," &
                "fadeinLoadedSlide: true," &
                "imageScaleMode:  'fit'," &
                "globalCaption: false," &
                "arrowsNavAutoHide: false," &
                "transitionType:  'move'," &
                "loop: true," &
                "loopRewind: false," &
                "randomizeSlides: false," &
                "navigateByClick: false," &
                "keyboardNavEnabled: false," &
                "transitionSpeed: 600," &
                "startSlideId: 0," &
                "thumbs: {" &
                    "orientation:  'horizontal'" &
                "}," &
                "fullscreen: {" &
                    "enabled: false," &
                    "nativeFS: false," &
                    "keyboardNav:  true" &
                "}," &
                "video: {" &
                    "autoHideBlocks: false," &
                    "autoHideArrows: false," &
                    "autoHideControlNav: false" &
                "}," &
                "visibleNearby: {" &
                    "enabled: false" &
                "}," &
                "block: {" &
                    "fadeEffect: false," &
                    "moveEffect:  'none'," &
                    "moveOffset: 400," &
                    "speed: 400," &
                    "delay: 0" &
                "}"
        ' Each getter returns one "key: value" fragment with no trailing comma. They are joined
        ' with commas, and the options object and call are closed here.
        diaporamaJSCode += "," & getNavigationTypeConfig() & "," & getAutoplayConfig() & "," & getOrientationConfig() & "});"

        Dim titlesStr As String = ""
        ' Per-slide titles are emitted only for the tabs navigation. The other types need no title
        ' markup.
        Dim navigationType As Integer = m_content("navigationType")
        If navigationType = NAVIGATION_TYPE.TABS Then
            Dim strarrayobject() As String
            m_objectwrp.GetChildsName(strarrayobject)
            For iobj As Integer = 0 To strarrayobject.Length - 1

                Dim objname As String = strarrayobject(iobj)

                Dim titleStr As String = ""
                Try
                    ' A slide with no stored title gets an empty tab label.
                    titleStr = m_content("titles")(objname)
                Catch
                    titleStr = ""
                End Try

                ' The title is text: HTML-encoded for the tab, then escaped for the script string.
                titlesStr += "$(""#" & objname & """).append(""<div class='rsTmb'>" & System.Web.HttpUtility.JavaScriptStringEncode(System.Net.WebUtility.HtmlEncode(titleStr)) & "</div>"");"


            Next


        End If
        ' This pairs with the opacity:0 rule written by BuildCSSString.
        Dim showDiaporamaStr As String = "$(""#" & ObjectName & """).css(""opacity"",""1"");"

        If m_kernel.isjQueryMobileVersion() = False Then
            ' move extensible object after the page content using append
            If m_extensibleChecked Then
                ' An extensible object is moved to the end of body so its absolute
                ' left:0/right:0/width:100% rules stretch over the page width. The placeholder
                ' written by ExportHTMLLayoutObjectPre keeps its original place in the flow. This
                ' line is written before the slider script.
                fio.WriteString("$('#" & userid & "').detach().appendTo('body');")
            End If
        End If

        ' The order matters. The tab titles are appended to each slide before royalSlider() runs,
        ' so the rsTmb blocks are already there when the slider builds its navigation. The opacity
        ' is restored only after the slider call.
        fio.WriteString(titlesStr & diaporamaJSCode & showDiaporamaStr)

        If m_kernel.isjQueryMobileVersion() Then
            fio.WriteString(strBaseParam)
        Else
            ' Outside the jQuery Mobile version the object is registered in the page's LMObjects
            ' array. In the mobile version the base parameters are written as they are.
            fio.WriteString("LMObjects[objindex++] = LMDiv(" + strBaseParam + ");")
        End If

        Return True
    End Function

    ''' <summary>
    '''     <para>
    '''         get the object preset name that will be used as Id for generic default object setup
    '''     </para>
    ''' </summary>
    Public Overrides Function GetPresetName() As String
        Return m_ResMan.GetString("RES_ABRVNAME")
    End Function

    ''' <summary>
    '''   this function should return the property class cacheable wrapper (CCW)
    ''' </summary>
    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function

    ''' <summary>
    '''     <para>
    '''         this function will build the form to edit in the object in the IDE
    '''         this form will be place in the TabControl object like tablayer.
    '''         Your form class MUST be derived from the CMustBeHide interface
    '''         <see cref="KernelManageObject.CMustBeHide">See CMustBeHide</see>
    '''     </para>
    ''' </summary>
    Public Overrides Sub ShowTabElement(ByVal tab As TabPage)
        Dim tabcontrol As TabDiaporama

        ' One tab control is cached per dllname and shared by every slideshow. A later instance
        ' reuses it and rebinds it through Reset.
        If Not m_tabelems.ContainsKey(m_objectwrp.dllname) Then

            tabcontrol = New TabDiaporama(Me, m_objectwrp)

            tabcontrol.BackColor = Color.FromKnownColor(KnownColor.Control)
            tabcontrol.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
            tabcontrol.Dock = DockStyle.Fill

            tabcontrol.Init()

            m_tabelems.Add(m_objectwrp.dllname, tabcontrol)
        Else

            tabcontrol = DirectCast(m_tabelems(m_objectwrp.dllname), TabDiaporama)

            tabcontrol.Reset(Me, m_objectwrp)

        End If
        tab.Controls.Add(tabcontrol)

    End Sub

    ''' <summary>
    '''     this function is call when this object tab is show in the IDE
    '''     this allow you do to any update you want in the tab object
    '''     <see cref="System.Windows.Forms.TabPage">See TabPage</see>
    ''' </summary>
    Public Overrides Sub SetTabOptions(ByVal tab As Object)
        tab.Init(m_objectwrp, m_ResMan.GetString("RES_ABRVNAME"))
        tab.Visible = True

    End Sub

    ''' <summary>
    '''     this function allow you to do a deep copy of any properties from obj to this
    '''     <example>
    '''     <code>
    '''          Dim newcontent As OBJDiaporama = CType(obj, OBJDiaporama)
    '''          Init()
    '''          m_netcomclass = New NETCOMDIAPORAMA(m_objectwrp)
    '''          End Sub
    '''     </code>
    '''     </example>
    ''' </summary>
    ''' <param name="obj">object to copy</param>
    ''' <remarks>Assembly:LMINTERFACE</remarks>
    Public Overrides Sub CopyFrom(ByVal obj As KernelManageObject.CLMManageObject)
        ' This throws InvalidCastException if obj is not an OBJDiaporama.
        Dim newcontent As OBJDiaporama = CType(obj, OBJDiaporama)
        ' The content is round-tripped through JSON so this object gets its own JsonData. Later
        ' edits to either copy do not affect the other.
        Dim jsonStr As String = LitJson.JsonMapper.ToJson(newcontent.m_content)
        m_content = LitJson.JsonMapper.ToObject(jsonStr)
        m_extensibleChecked = newcontent.m_extensibleChecked
        m_extensibleEnabled = newcontent.m_extensibleEnabled
        ' The copied extensible flag only takes effect on the object once full width is set again
        ' here.
        If m_extensibleChecked Then
            SetIsFullWidth(m_kernel, True)
        End If
    End Sub

    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        If m_kernel.isjQueryMobileVersion() = False Then
            ' Desktop default is 800x300; the jQuery Mobile default is 250x200.
            w = 800
            h = 300
        Else
            w = 250
            h = 200
        End If
    End Sub

    ''' <summary>
    '''     this function tell what kind of link/river this object will support to the kernel
    '''     <returns>0 = 1 sub layer, 1 = Sub Layer or River, 2 = River Only , 3 = no link </returns>
    '''     <seealso cref="KernelManageObject.CLMManageObject.WantLink">See WantLink</seealso>
    ''' </summary>
    Public Overrides Function WantLink() As Integer
        ' 0 means the object accepts only sub layers, which are the slide canvases.
        Return 0
    End Function

    ''' <summary>
    '''     this function tell whether the kernel will support or not the tags action
    '''     The kernel support 5 actions amont OnClick, MouseOver, MouseOut, MouseDown and MouseUp
    '''     that can be associate with some other predefined actions like the ShowLayer, the PlayWav, SetVar, etc...
    '''     it's some kind of javascript integrate to actions
    '''     <returns>true or false</returns>
    ''' </summary>
    Public Overrides Function WantDefaultMouseEvents() As Boolean
        Return False
    End Function

    ''' <summary>
    '''     this function tell if the kernel support or not the actions predefined that concern any object 
    '''     <see cref="INCLUDE_PREDEFINED">See INCLUDE_PREDEFINED</see>
    '''     <returns> true or false </returns>
    ''' </summary>
    Public Overrides Function WantDefaultVisualActions() As Boolean
        Return True
    End Function

    ''' <summary>
    '''     this function tell if the kernel support or not the actions predefined that concern Multimedia object
    '''     <see cref="INCLUDE_PREDEFINED">See INCLUDE_PREDEFINED</see>
    '''     <returns> true or false </returns>
    ''' </summary>
    Public Overrides Function WantDefaultControlBarActions() As Boolean
        Return False
    End Function

    ''' <summary>
    '''     this function is call when this object tab is show in the IDE
    '''     this allow you do hide any specific tab or tab item you want
    '''     <see cref="System.Windows.Forms.TabPage">See TabPage</see>
    ''' </summary>
    Public Overrides Sub SetTabActions(ByVal tab As Object)
        tab.Visible = False
    End Sub

    ''' <summary>
    '''     this function is call when this object tab is show in the IDE
    '''     this allow you do to hide unused field but mostly to have a correct update of the 
    '''     size field : if this object tab has a Tab to change size, you MUST call OnReflectSizeChange()
    '''     as declare in CLMManageObject (even if you don't subscribe to the OnReflectSizeChange event
    '''     <see cref="System.Windows.Forms.TabPage">See TabPage</see>
    ''' </summary>
    Public Overrides Sub SetTabPosition(ByVal tab As Object)
        tab.InitTP(m_objectwrp, True, True, True, False, False, True, True, True, True)
        tab.Visible = True
    End Sub


    ''' <summary>
    '''     this function allow to update the object content due to change in kernel layout
    '''     <example>
    '''     <code>
    '''          IDEKernel.GetObjectFromName(Titlefield.Value, objhypertext)
    '''          Titlefield.Value = objhypertext.GetHTMLTextContent()
    '''          Input.DataText = objhypertext.GetHTMLTextContent()
    '''     </code>
    '''     </example>
    ''' </summary>
    Public Overrides Sub ReGenerate()

        ' Children are resized to the slider first, then titles are applied. Only after that is
        ' the size change reflected and the floating boxes placed again, so the layout uses the
        ' new child sizes.
        maximizeChildren()
        SetTitles()
        m_kernel.ReflectSizeChange(ObjectName)
        m_kernel.PlaceFloatingBoxs()

    End Sub

    Private Sub maximizeChildren()
        Dim strarrayobject() As String
        Dim canvasobject As LMHypKernelWrp10.CLMObject
        m_objectwrp.GetChildsName(strarrayobject)
        For iobj As Integer = 0 To strarrayobject.Length - 1
            Dim objname As String = strarrayobject(iobj)
            m_kernel.GetObjectFromName(objname, canvasobject)
            If canvasobject IsNot Nothing Then
                ' Every slide covers the whole slideshow at 0,0, so all slides are stacked and
                ' only the edit-visible one is seen in the editor. Children that cannot be
                ' resolved are skipped.
                canvasobject.SetXYWH(0, 0, m_objectwrp.w, m_objectwrp.h, True)
            End If
        Next
    End Sub

    Private Sub SetTitles()
        Dim strarrayobject() As String
        Dim canvasobject As LMHypKernelWrp10.CLMObject
        m_objectwrp.GetChildsName(strarrayobject)
        For iobj As Integer = 0 To strarrayobject.Length - 1
            Dim objname As String = strarrayobject(iobj)
            Dim LMCanvasobj As LMCanvas.OBJCanvas = Nothing
            m_kernel.GetObjectFromName(objname, canvasobject)

            Try
                LMCanvasobj = CType(m_kernelmanage.GetManageObjectFromName(m_kernel, strarrayobject(iobj)), LMCanvas.OBJCanvas)
                ' A slide with no stored title has its title cleared; a child that is no canvas is skipped.
                LMCanvasobj.m_Title = m_content("titles")(objname)
            Catch ex As Exception
                If LMCanvasobj IsNot Nothing Then LMCanvasobj.m_Title = ""
            End Try

        Next
    End Sub

    ''' <summary>
    ''' This returns the index, in child order, of the first child that is edit-visible, or -1 if
    ''' none is.
    ''' </summary>
    Public Function getSelectedSlideIndex() As Integer
        Dim strarrayobject() As String
        Dim objobject As LMHypKernelWrp10.CLMObject
        m_objectwrp.GetChildsName(strarrayobject)
        For iobj As Integer = 0 To strarrayobject.Length - 1
            Dim objname As String = strarrayobject(iobj)
            m_kernel.GetObjectFromName(objname, objobject)

            If objobject.IsEditVisible Then
                Return iobj
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' This shows the named slide, makes it the active parent and hides every other child. An
    ''' unknown name changes nothing.
    ''' </summary>
    Public Sub selectSlide(slideObjName As String)
        Dim targetSlideObject As LMHypKernelWrp10.CLMObject
        m_kernel.GetObjectFromName(slideObjName, targetSlideObject)
        If targetSlideObject IsNot Nothing Then
            m_kernel.SetEditVisibleStateToObject(slideObjName, 1)
            m_kernel.ActiveParent = slideObjName

            Dim strarrayobject() As String
            Dim objobject As LMHypKernelWrp10.CLMObject
            m_objectwrp.GetChildsName(strarrayobject)
            For iobj As Integer = 0 To strarrayobject.Length - 1
                Dim objname As String = strarrayobject(iobj)
                If objname <> slideObjName Then
                    m_kernel.GetObjectFromName(objname, objobject)
                    If objobject IsNot Nothing Then
                        m_kernel.SetEditVisibleStateToObject(objname, 0)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The titles object is rebuilt from the current children. Entries for removed slides are
    ''' dropped, and new slides get an empty title, while existing titles are kept.
    ''' </summary>
    Public Sub resetTitles()
        Dim titlesJson As LitJson.JsonData = LitJson.JsonMapper.ToObject("{}")
        Dim strarrayobject() As String
        m_objectwrp.GetChildsName(strarrayobject)
        For iobj As Integer = 0 To strarrayobject.Length - 1
            Dim objname As String = strarrayobject(iobj)
            Try
                titlesJson(objname) = m_content("titles")(objname)
            Catch
                titlesJson(objname) = ""
            End Try
        Next
        m_content("titles") = titlesJson
    End Sub

    Public Sub AddNewSlide()
        ' The new slide is a canvas object. If the kernel cannot resolve it, nothing is added.
        Dim idcont As String = m_kernel.AddObjectNoDlgDim0("LMCanvas")
        Dim newobject As LMHypKernelWrp10.CLMObject
        m_kernel.GetObjectFromName(idcont, newobject)
        If newobject Is Nothing Then Exit Sub

        ' Slides must not float and are locked, so they stay at the position ReGenerate gives
        ' them.
        newobject.floating = 0
        m_objectwrp.AddChild(idcont)

        newobject.Lock = True
        ' ReGenerate sizes the new slide to the slideshow and refreshes titles and layout.
        ReGenerate()
    End Sub

    Public Overrides Sub OnParentChanged()
        ' Extensible (full width) is only allowed when the direct parent is the page. Moving into
        ' any other parent also clears the checked state.
        If IsParentThePage() Then
            m_extensibleEnabled = True
        Else
            m_extensibleChecked = False
            m_extensibleEnabled = False
        End If
        RaiseEvent OnParentChange()
    End Sub

    Public Function IsParentThePage() As Boolean
        Dim tmpObjwrp As LMHypKernelWrp10.CLMObject = CType(m_objectwrp.GetParentObject(), LMHypKernelWrp10.CLMObject)
        If tmpObjwrp Is Nothing Then
            Return False
        Else
            ' The page is recognised by its dll name, compared case-insensitively.
            If tmpObjwrp.dllname.ToUpper() = "LMPAGE.DLL" Then
                Return True
            End If

        End If
        Return False

    End Function

    Protected Overrides Sub ApplyPropertyBagToObject(ByRef jsonDataContent As LitJson.JsonData)
        MyBase.ApplyPropertyBagToObject(jsonDataContent)

        Try
            ' Only navigationType is taken from the property bag, as a number or a string. A "NULL"
            ' value is ignored, and a value that cannot be converted is silently skipped.
            If jsonDataContent.ContainsKey("navigationType") AndAlso jsonDataContent("navigationType").ToString() <> "NULL" Then
                m_content("navigationType") = CInt(jsonDataContent("navigationType").ToString())
            End If
        Catch
        End Try


    End Sub

End Class
