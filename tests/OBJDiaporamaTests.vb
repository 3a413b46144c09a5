''' <summary>
''' Tests the slideshow object as the editor drives it through a kernel. The tests cover creation
''' defaults for the desktop and mobile editions, saving and loading its JSON settings, and copying.
''' They also cover HTML, CSS and script export, adding, regenerating and selecting slides, and the
''' full-width option that depends on the slideshow's parent being the page. xUnit builds a new
''' instance for each test, so every test gets a fresh m_kernel. Slides and wrappers are looked up
''' by name through Helpers, because the slideshow keeps only child names.
''' </summary>
Public Class OBJDiaporamaTests
    Private ReadOnly m_kernel As New CLMKernelClass

    ''' <summary>Creates a slideshow the way the editor does, through the kernel.</summary>
    Private Function NewSlideshow(Optional ByVal mobile As Boolean = False) As OBJDiaporama
        ' The flag is set before creation because the defaults depend on it: 800 by 300 and not
        ' floating on desktop, 250 by 200 and floating in the mobile edition.
        m_kernel.m_isjQueryMobileVersion = mobile
        Return Helpers.NewSlideshow(m_kernel)
    End Function

    <Fact>
    Public Sub CreateSetsDefaultsAndPresetName()
        Dim d = NewSlideshow()
        Assert.Equal({800, 300, 0}, {d.m_objectwrp.w, d.m_objectwrp.h, d.m_objectwrp.floating})
        Assert.Equal(1, CInt(d.m_content("navigationType")))
        Assert.Equal(0, CInt(d.m_content("autoplay")))
        Assert.Equal(0, CInt(d.m_content("orientation")))
        Assert.Equal("Slideshow", d.GetPresetName())

        Dim m = NewSlideshow(True)
        ' In the mobile edition, full width is on from the start; -1 is True held as an Integer.
        Assert.Equal({250, 200, 1, -1}, {m.m_objectwrp.w, m.m_objectwrp.h, m.m_objectwrp.floating, m.m_objectwrp.IsFullWidth})
    End Sub

    <Fact>
    Public Sub SaveThenLoadBringsTheSettingsBack()
        Dim d = NewSlideshow()
        d.AddNewSlide()
        Dim slide As String = Slides(d)(0)
        ' Titles are a JSON object keyed by slide name, so a title belongs to that slide's name
        ' and not to its position.
        d.m_content("titles")(slide) = "First"
        d.m_content("navigationType") = 3
        d.m_content("autoplay") = 4
        d.m_content("orientation") = 1
        d.m_extensibleChecked = True
        Dim fio As New KernFileIO.KernFileIO
        ' Save writes into the in-memory KernFileIO, and Load on a second slideshow reads the same
        ' object back.
        Assert.True(d.Save(fio))

        Dim loaded = NewSlideshow()
        Assert.True(loaded.Load(fio))
        ' Comparing both contents serialised as JSON covers every key at once, not only the four
        ' set above.
        Assert.Equal(LitJson.JsonMapper.ToJson(d.m_content), LitJson.JsonMapper.ToJson(loaded.m_content))
        Assert.Equal("First", CStr(loaded.m_content("titles")(slide)))
        Assert.True(loaded.m_extensibleChecked)
        ' A loaded full-width flag also sets the wrapper's IsFullWidth, not just
        ' m_extensibleChecked.
        Assert.Equal(-1, loaded.m_objectwrp.IsFullWidth)

        ' A slideshow without slides saves an empty titles object that loads back.
        fio = New KernFileIO.KernFileIO
        NewSlideshow().Save(fio)
        Assert.True(NewSlideshow().Load(fio))

        ' The mobile edition neither writes nor reads the full-width flag.
        Dim mobile = NewSlideshow(True)
        fio = New KernFileIO.KernFileIO
        ' The JSON carries m_extensibleChecked true, yet the mobile slideshow must keep it False
        ' because it ignores that key.
        fio.WriteString("{""navigationType"":0,""m_extensibleChecked"":true}")
        Assert.True(mobile.Load(fio))
        Assert.False(mobile.m_extensibleChecked)

        ' The snapshot shows that a failed parse returns False and leaves m_content as it was.
        Dim before As String = LitJson.JsonMapper.ToJson(loaded.m_content)
        fio = New KernFileIO.KernFileIO
        fio.WriteString("not json")
        Assert.False(loaded.Load(fio))
        Assert.Equal(before, LitJson.JsonMapper.ToJson(loaded.m_content))
    End Sub

    <Fact>
    Public Sub CopyFromGivesAnIndependentCopy()
        Dim d = NewSlideshow()
        d.m_content("autoplay") = 2
        d.m_extensibleChecked = True
        Dim copy = NewSlideshow()
        ' After the copy, the source's autoplay changes from 2 to 5 while the copy keeps 2, so the
        ' two do not share content.
        copy.CopyFrom(d)
        d.m_content("autoplay") = 5
        Assert.Equal(2, CInt(copy.m_content("autoplay")))
        Assert.True(copy.m_extensibleChecked)
        Assert.Equal(-1, copy.m_objectwrp.IsFullWidth)
    End Sub

    <Fact>
    Public Sub ExportHTMLAndCSS()
        Dim d = NewSlideshow()
        Dim id As String = d.ObjectName
        Dim fio As New KernFileIO.KernFileIO
        ' Pre writes the opening tag and Next the closing one; with no slides and no full width,
        ' the div is empty.
        d.ExportHTMLLayoutObjectPre(fio, "", "", "", id, 0)
        d.ExportHTMLLayoutObjectNext(fio, "", 0)
        Assert.Equal("<div id='" & id & "' class='royalSlider rsDefaultInv'></div>", fio.ToString())

        fio = New KernFileIO.KernFileIO
        Dim rule As String = "#" & id & " {left:5px;top:7px;width:800px;height:300px}"
        ' The 3 comes out as z-index:3 in the full-width rule below, and 5, 7, 800 and 300 as
        ' left, top, width and height.
        d.ExportCSSObject(fio, rule, "", id, 3, True, 5, 7, 800, 300)
        Assert.StartsWith(rule, fio.ToString())
        Assert.EndsWith("#" & id & " {opacity:0}" & vbCrLf, fio.ToString())
        Assert.Contains(" .rsNav{position: absolute;", fio.ToString())

        fio = New KernFileIO.KernFileIO
        d.ExportDHTMLOtherScriptPre(fio, 0, Nothing)
        Assert.Contains("royalslider.ie8-9.css", fio.ToString())

        ' Full width with floating: a placeholder in the flow and the object stretched over the page.
        d.m_extensibleChecked = True
        d.m_objectwrp.floating = 1
        d.m_objectwrp.y = 40
        d.m_objectwrp.padding_top = 10
        d.m_objectwrp.padding_bottom = 10
        fio = New KernFileIO.KernFileIO
        d.ExportHTMLLayoutObjectPre(fio, "", "", "", id, 0)
        Assert.StartsWith("<div id='" & id & "_placeholder'><div id='" & id & "_placeholder_extensible'></div></div>", fio.ToString())
        fio = New KernFileIO.KernFileIO
        d.ExportCSSObject(fio, rule, "", id, 3, True, 5, 7, 800, 300)
        ' Full width splits the output into four rules: placeholder, extensible wrapper, inner
        ' placeholder and the object itself.
        Assert.Equal(4, fio.Strings.Count)
        Assert.Equal("#" & id & "_placeholder{left:5px;top:7px;width:800px;height:auto;display:block;position:relative;padding-top:0px;padding-bottom:0px;}", fio.Strings(0))
        ' Worked numbers: the height of 300 minus the paddings of 10 and 10 gives 280px. The
        ' padding moves onto this wrapper, so the placeholder above gets 0px.
        Assert.StartsWith("#" & id & "_extensible {position:relative;left:0px;height:280px;top:0px;width:800px;padding-top:10px;", fio.Strings(1))
        Assert.StartsWith("#" & id & "_placeholder_extensible {position:relative;left:0px;height:300px;", fio.Strings(2))
        ' The top of 40px comes from the wrapper's y, not from the 7 passed in. A width of 100%
        ' with min-width 800px stretches the object over the page without shrinking it below its
        ' size.
        Assert.StartsWith("#" & id & " {left:0;top:40px;width:100%;height:280px;position:absolute;right:0;z-index:3;", fio.Strings(3))
        Assert.Contains("min-width:800px;", fio.Strings(3))
    End Sub

    <Fact>
    Public Sub ExportToDHTMLFollowsTheSettings()
        Dim d = NewSlideshow()
        d.AddNewSlide()
        Dim slide As String = Slides(d)(0)
        d.m_content("titles")(slide) = "First"
        ' Expected fragments, indexed by navigationType: 0 none, 1 arrows, 2 bullets, 3 tabs.
        Dim expected As String() = {"arrowsNav: false, controlNavigation: 'none'", "arrowsNav: true, controlNavigation: 'none'",
            "arrowsNav: false, controlNavigation: 'bullets'", "arrowsNav: false, controlNavigation: 'tabs'"}
        For navigation As Integer = 0 To 3
            d.m_content("navigationType") = navigation
            Dim fio As New KernFileIO.KernFileIO
            Assert.True(d.ExportToDHTML(fio, d.ObjectName, "base"))
            Assert.Contains(expected(navigation), fio.ToString())
            ' Only tabs navigation (3) appends each title to its slide as an rsTmb thumbnail.
            Assert.Equal(navigation = 3, fio.ToString().Contains("$(""#" & slide & """).append(""<div class='rsTmb'>First</div>"");"))
            ' The default autoplay value of 0 leaves autoplay disabled at every navigation type.
            Assert.Contains("autoplay: {enabled: false", fio.ToString())
            Assert.EndsWith(").css(""opacity"",""1"");LMObjects[objindex++] = LMDiv(base);", fio.ToString())
        Next
        ' A title is text: its quotes and markup neither end the script string nor become tags.
        d.m_content("titles")(slide) = "Say ""hi"" <b>"
        Dim quoted As New KernFileIO.KernFileIO
        d.ExportToDHTML(quoted, d.ObjectName, "base")
        ' The title's quotes come out as entities and its tag is not emitted as markup, so the
        ' generated script string stays intact.
        Assert.DoesNotContain("""hi""", quoted.ToString())
        Assert.DoesNotContain("<b>", quoted.ToString())
        Assert.Contains("quot;hi", quoted.ToString())

        d.m_content("autoplay") = 3
        d.m_content("orientation") = 1
        d.m_extensibleChecked = True
        Dim full As New KernFileIO.KernFileIO
        d.ExportToDHTML(full, "userid", "base")
        ' With full width, the first script line moves the element to the end of body, out of its
        ' place in the layout.
        Assert.Equal("$('#userid').detach().appendTo('body');", full.Strings(0))
        ' Autoplay index 3 turns autoplay on with a 2000 ms delay.
        Assert.Contains("autoplay: {enabled: true, delay: 2000,", full.ToString())
        Assert.Contains("slidesOrientation: 'vertical'", full.ToString())

        Dim mobile = NewSlideshow(True)
        mobile.m_extensibleChecked = True
        Dim fioMobile As New KernFileIO.KernFileIO
        mobile.ExportToDHTML(fioMobile, "userid", "base")
        ' The mobile edition writes no detach line even with full width set, so only two strings
        ' are written and the second is the base argument.
        Assert.Equal(2, fioMobile.Strings.Count)
        Assert.Equal("base", fioMobile.Strings(1))
    End Sub

    <Fact>
    Public Sub AddNewSlideAddsALockedCanvasSizedToTheSlideshow()
        Dim d = NewSlideshow()
        ' The slideshow floats here, yet the new slide must not inherit that: it gets floating 0
        ' at 0,0.
        d.m_objectwrp.floating = 1
        d.AddNewSlide()
        Dim slide = Wrapper(m_kernel, Slides(d).Single())
        Assert.Equal("LMCanvas.dll", slide.dllname)
        Assert.True(slide.Lock)
        ' The slide takes the slideshow's 800 by 300 size.
        Assert.Equal({0, 0, 0, 800, 300}, {slide.floating, slide.x, slide.y, slide.w, slide.h})
    End Sub

    <Fact>
    Public Sub ReGenerateAndGetInfoPushTheTitlesOntoTheSlides()
        Dim d = NewSlideshow()
        d.AddNewSlide()
        d.AddNewSlide()
        Dim names = Slides(d)
        d.m_content("titles")(names(0)) = "One"
        ' The second slide has no titles entry, so ReGenerate must overwrite this stale title with
        ' an empty one.
        Canvas(m_kernel, names(1)).m_Title = "stale"
        d.m_objectwrp.w = 640
        d.ReGenerate()
        Assert.Equal({"One", ""}, {Canvas(m_kernel, names(0)).m_Title, Canvas(m_kernel, names(1)).m_Title})
        ' ReGenerate also resizes the slides, here to the new width of 640.
        Assert.Equal(640, Wrapper(m_kernel, names(1)).w)

        d.m_content("titles")(names(1)) = "Two"
        ' GetInfo returns an empty string but, like ReGenerate, pushes the titles onto the slide
        ' canvases.
        Assert.Equal("", d.GetInfo())
        Assert.Equal("Two", Canvas(m_kernel, names(1)).m_Title)
    End Sub

    <Fact>
    Public Sub SelectSlideShowsThatSlideAlone()
        Dim d = NewSlideshow()
        d.AddNewSlide()
        d.AddNewSlide()
        d.AddNewSlide()
        Dim names = Slides(d)
        d.selectSlide(names(1))
        ' Selecting a slide makes it the only edit-visible slide and the kernel's active parent.
        Assert.Equal({False, True, False}, names.Select(Function(n) Wrapper(m_kernel, n).IsEditVisible).ToArray())
        Assert.Equal(names(1), m_kernel.ActiveParent)
        Assert.Equal(1, d.getSelectedSlideIndex())
        ' An unknown name leaves the current selection at index 1.
        d.selectSlide("unknown")
        Assert.Equal(1, d.getSelectedSlideIndex())
    End Sub

    <Fact>
    Public Sub MovingUnderAnotherObjectClearsAndDisablesFullWidth()
        Dim d = NewSlideshow()
        d.m_extensibleChecked = True
        Assert.True(d.IsParentThePage())
        Dim box As String = m_kernel.AddObjectNoDlgDim0("LMCanvas")
        ' Becoming a child of a canvas takes the slideshow off the page, which both unchecks and
        ' disables full width.
        Wrapper(m_kernel, box).AddChild(d.ObjectName)
        Assert.False(d.IsParentThePage())
        Assert.False(d.m_extensibleChecked)
        Assert.False(d.m_extensibleEnabled)

        ' Moving it back under the page enables the option again.
        m_kernel.Page.AddChild(d.ObjectName)
        Assert.True(d.m_extensibleEnabled)
    End Sub

    <Fact>
    Public Sub PresetPropertyBagSetsTheNavigationType()
        Dim d = NewSlideshow()
        ' The value may come as a number or as a numeric string; "NULL" keeps the previous value
        ' of 3.
        d.ApplyPropertyBag("{""navigationType"":2}")
        Assert.Equal(2, CInt(d.m_content("navigationType")))
        d.ApplyPropertyBag("{""navigationType"":""3""}")
        Assert.Equal(3, CInt(d.m_content("navigationType")))
        d.ApplyPropertyBag("{""navigationType"":""NULL""}")
        Assert.Equal(3, CInt(d.m_content("navigationType")))
    End Sub
End Class
