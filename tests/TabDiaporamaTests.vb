' Drives the slideshow's property tab in a real, shown form as a user would: opening the tab, its
' setting boxes, the slide list and its buttons, the title box keys, colour pickers, the image
' file dialog and the full-width box. The tab is cached in the shared m_tabelems, and the image
' tests answer modal windows found through Application.OpenForms. Because of this, tests must not
' run side by side, which is why parallel execution is turned off. Every test opens the tab with
' Open, which creates the slideshow through the kernel, adds slides, shows the tab in m_page and
' pumps pending messages. Controls are then reached by name with Find.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TabDiaporamaTests
    Implements IDisposable

    Private ReadOnly m_kernel As New CLMKernelClass
    ''' <summary>
    ''' The form is shown so that controls get handles and Visible reports the real state; Dispose
    ''' closes it after each test.
    ''' </summary>
    Private ReadOnly m_form As New Form With {.Width = 340, .Height = 600}
    Private ReadOnly m_page As New TabPage

    Public Sub New()
        ' Each test is a new editor session, with no property tab cached yet.
        KernelManageObject.CLMManageObject.m_tabelems.Clear()
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        tabs.TabPages.Add(m_page)
        m_form.Controls.Add(tabs)
        m_form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_form.Dispose()
    End Sub

    ''' <summary>Creates a slideshow through the kernel and opens its property tab.</summary>
    Private Function Open(Optional ByVal slides As Integer = 0) As OBJDiaporama
        Dim d As OBJDiaporama = NewSlideshow(m_kernel)
        For i As Integer = 1 To slides
            d.AddNewSlide()
        Next
        ' The page is cleared so that Find sees only the tab about to be shown.
        m_page.Controls.Clear()
        d.ShowTabElement(m_page)
        ' Lets queued window messages and handlers run before the test reads the controls.
        Application.DoEvents()
        Return d
    End Function

    Private Function Find(Of T As Control)(ByVal name As String) As T
        ' Searches nested controls too; Single fails if the name is missing or appears twice.
        Return CType(m_page.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Picks an entry of a colour picker as a user does.</summary>
    Private Sub PickColour(ByVal picker As String, ByVal index As Integer)
        ' Each picker holds one ComboBox; setting its index raises the same change a user's pick
        ' does.
        Find(Of Control)(picker).Controls.OfType(Of ComboBox).Single().SelectedIndex = index
    End Sub

    ''' <summary>Raises a control's protected event method, as a key press or a focus change does.</summary>
    Private Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        ' OnKeyUp and OnLostFocus are protected, so reflection with NonPublic binding calls them
        ' to raise the events the tab handles.
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Presses choose image, answering each modal window it opens: the open-file dialog gets the
    ''' path typed in and Open pressed, a message box is closed. Returns the message boxes' texts.
    ''' </summary>
    Private Function ChooseImage(ByVal path As String) As List(Of String)
        Dim messages As New List(Of String)
        Dim ticks As Integer = 0
        ' PerformClick blocks while the modal window is open, so the timer's Tick, which still
        ' runs in that window's message loop, does the answering.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ' The last visible form other than the test form is taken as the open modal
                    ' window.
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot m_form AndAlso f.Visible)
                    If dialog Is Nothing Then Exit Sub
                    ticks += 1
                    ' After 50 ticks, about 5 seconds at 100 ms, the window is closed so a stuck
                    ' dialog cannot hang the test.
                    If ticks > 50 Then dialog.Close() : Exit Sub
                    ' Flattens the window's controls and their direct children into one sequence.
                    Dim all = dialog.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.Cast(Of Control).Concat({c}))
                    ' The editable drop-down combo is taken as the file-name box; a window without
                    ' one is treated as a message box.
                    Dim fileName = all.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    If fileName Is Nothing Then
                        ' The message text is read from the window's private string fields through
                        ' reflection.
                        messages.Add(String.Join(" ", dialog.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) f.GetValue(dialog))))
                        ' BeginInvoke defers the close until this Tick handler has returned.
                        dialog.BeginInvoke(Sub() dialog.Close())
                    Else
                        fileName.Text = path
                        ' The ampersand is stripped because the button's text may carry a mnemonic
                        ' marker.
                        dialog.BeginInvoke(Sub() all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick())
                    End If
                End Sub
            timer.Start()
            Find(Of Button)("butFNSelUp").PerformClick()
        End Using
        Return messages
    End Function

    <Fact>
    Public Sub TabOpensFilledAndIsReusedForTheNextSlideshow()
        Dim first = Open(2)
        Dim tab = m_page.Controls.OfType(Of TabDiaporama).Single()
        Assert.Equal({"None", "Arrows", "Bullets", "Tabs"}, Find(Of ComboBox)("cbxNavigation").Items.Cast(Of String))
        Assert.Equal(1, Find(Of ComboBox)("cbxNavigation").SelectedIndex)
        Assert.Equal(6, Find(Of ComboBox)("cbxAutoPlay").Items.Count)
        Assert.Equal("Vertical", Find(Of ComboBox)("cbxOrientation").Items(1))
        Assert.Equal(5, Find(Of ComboBox)("cbBodyGradientStyle").Items.Count)
        ' Each list entry is the slide name followed by the separator; no slide has a title yet.
        Assert.Equal(Slides(first).Select(Function(n) n & "  -  "), Find(Of ListBox)("lbxSelectSlide").Items.Cast(Of String))

        Dim second As OBJDiaporama = NewSlideshow(m_kernel)
        second.m_content("orientation") = 1
        m_page.Controls.Clear()
        second.ShowTabElement(m_page)
        ' The cached tab is reused and rebound to the second slideshow, so its boxes and list must
        ' be refilled from that object.
        Assert.Same(tab, m_page.Controls.OfType(Of TabDiaporama).Single())
        Assert.Same(second, tab.m_obj)
        Assert.Equal(1, Find(Of ComboBox)("cbxOrientation").SelectedIndex)
        Assert.Empty(Find(Of ListBox)("lbxSelectSlide").Items)
    End Sub

    <Fact>
    Public Sub SettingBoxesStoreTheirIndex()
        Dim d = Open()
        Find(Of ComboBox)("cbxNavigation").SelectedIndex = 3
        Find(Of ComboBox)("cbxAutoPlay").SelectedIndex = 5
        Find(Of ComboBox)("cbxOrientation").SelectedIndex = 1
        ' Each box stores its selected index as-is in the matching content key.
        Assert.Equal({3, 5, 1}, {CInt(d.m_content("navigationType")), CInt(d.m_content("autoplay")), CInt(d.m_content("orientation"))})
    End Sub

    <Fact>
    Public Sub NewSlideIsListedAndEnablesTheListButtons()
        Dim d = Open()
        Find(Of Button)("btnNewSlide").PerformClick()
        Assert.Single(Slides(d))
        Assert.Single(Find(Of ListBox)("lbxSelectSlide").Items)
        ' With a single slide, delete stays disabled; the second slide enables delete and both
        ' move buttons and becomes selected at index 1.
        Assert.False(Find(Of Button)("btnDeleteSlide").Enabled)
        Find(Of Button)("btnNewSlide").PerformClick()
        Assert.Equal(2, Find(Of ListBox)("lbxSelectSlide").Items.Count)
        Assert.Equal(1, Find(Of ListBox)("lbxSelectSlide").SelectedIndex)
        Assert.True(Find(Of Button)("btnDeleteSlide").Enabled And Find(Of Button)("btnMoveUp").Enabled And Find(Of Button)("btnMoveDown").Enabled)
        Assert.True(Wrapper(m_kernel, Slides(d)(1)).Lock)
    End Sub

    <Fact>
    Public Sub ChoosingASlideShowsItAloneAndFillsItsSettings()
        Dim d = Open(2)
        Dim names = Slides(d)
        d.m_content("titles")(names(0)) = "One"
        Canvas(m_kernel, names(0)).m_BackgroundColor1 = "#FFFFFF"
        Canvas(m_kernel, names(0)).m_BackgroundColor2 = "#000000"
        Canvas(m_kernel, names(0)).m_GradientStyle = 2
        Canvas(m_kernel, names(0)).m_BodyBGFilename = "sea.png"
        Find(Of ListBox)("lbxSelectSlide").SelectedIndex = 0
        ' Picking list entry 0 shows only that slide and loads its title, colours, gradient and
        ' image into the tab.
        Assert.Equal({True, False}, names.Select(Function(n) Wrapper(m_kernel, n).IsEditVisible).ToArray())
        Assert.Equal("One", Find(Of TextBox)("txtTitle").Text)
        Assert.Equal("#FFFFFF", Find(Of LMWebCreatorKernelRes10.UCLibColorCombo)("UcLibBackgroundColor1").Couleur)
        Assert.Equal("#000000", Find(Of LMWebCreatorKernelRes10.UCLibColorCombo)("UcLibBackgroundColor2").Couleur)
        Assert.Equal(2, Find(Of ComboBox)("cbBodyGradientStyle").SelectedIndex)
        Assert.Equal("sea.png", Find(Of TextBox)("txtFilename").Text)
    End Sub

    <Fact>
    Public Sub TitleCommitsOnEnterAndLeavingAndEscapeRestoresIt()
        Dim d = Open(2)
        Dim names = Slides(d)
        Dim title = Find(Of TextBox)("txtTitle")
        title.Text = "Second"
        ' Enter commits the text to the titles entry and to the slide canvas's title.
        Raise(title, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        Assert.Equal("Second", CStr(d.m_content("titles")(names(1))))
        Assert.Equal("Second", Canvas(m_kernel, names(1)).m_Title)

        title.Text = "Changed"
        ' Escape restores the last committed text, "Second", and drops "Changed".
        Raise(title, "OnKeyUp", New KeyEventArgs(Keys.Escape))
        Assert.Equal("Second", title.Text)

        title.Text = "Left"
        ' Losing focus commits as Enter does.
        Raise(title, "OnLostFocus", EventArgs.Empty)
        Assert.Equal("Left", CStr(d.m_content("titles")(names(1))))
        Assert.Equal("Left", Canvas(m_kernel, names(1)).m_Title)
    End Sub

    <Fact>
    Public Sub DeleteSlideRemovesTheSelectedSlide()
        Dim d = Open(3)
        Dim names = Slides(d)
        Find(Of ListBox)("lbxSelectSlide").SelectedIndex = 1
        Find(Of Button)("btnDeleteSlide").PerformClick()
        ' The remaining slides keep their order, and the deleted slide's wrapper no longer exists
        ' in the kernel.
        Assert.Equal({names(0), names(2)}, Slides(d))
        Assert.Null(Wrapper(m_kernel, names(1)))
        Assert.Equal(2, Find(Of ListBox)("lbxSelectSlide").Items.Count)
    End Sub

    <Fact>
    Public Sub MoveUpAndDownReorderTheSlides()
        Dim d = Open(3)
        Dim names = Slides(d)
        Dim list = Find(Of ListBox)("lbxSelectSlide")
        list.SelectedIndex = 0
        ' Down moves the first slide to index 1, and the selection follows it.
        Find(Of Button)("btnMoveDown").PerformClick()
        Assert.Equal({names(1), names(0), names(2)}, Slides(d))
        Assert.Equal(1, list.SelectedIndex)
        Find(Of Button)("btnMoveDown").PerformClick()
        ' The second press moves the slide to the end; the third, at the last index, changes
        ' nothing.
        Find(Of Button)("btnMoveDown").PerformClick()
        Assert.Equal({names(1), names(2), names(0)}, Slides(d))
        ' Reordering leaves the kernel's undo mark count at 0.
        Assert.Equal(0, m_kernel.m_undoMarks)
        Find(Of Button)("btnMoveUp").PerformClick()
        Assert.Equal({names(1), names(0), names(2)}, Slides(d))
        list.SelectedIndex = 0
        ' Up at index 0 changes nothing.
        Find(Of Button)("btnMoveUp").PerformClick()
        Assert.Equal({names(1), names(0), names(2)}, Slides(d))
        Assert.Equal(0, m_kernel.m_undoMarks)
    End Sub

    <Fact>
    Public Sub ColoursAndGradientGoOntoTheSelectedSlide()
        Dim d = Open(1)
        Dim current = Canvas(m_kernel, Slides(d)(0))
        Dim colour2 = Find(Of Control)("UcLibBackgroundColor2")
        ' The second colour is hidden until a gradient style is chosen; style 3 shows it.
        Assert.False(colour2.Visible)
        ' Picker entry 3 gives #FFFFFF and entry 4 gives #000000, going by the asserts.
        PickColour("UcLibBackgroundColor1", 3)
        Assert.Equal("#FFFFFF", current.m_BackgroundColor1)
        Find(Of ComboBox)("cbBodyGradientStyle").SelectedIndex = 3
        Assert.Equal(3, current.m_GradientStyle)
        Assert.True(colour2.Visible)
        PickColour("UcLibBackgroundColor2", 4)
        Assert.Equal("#000000", current.m_BackgroundColor2)
    End Sub

    <Fact>
    Public Sub ImageIsChosenRefusedByTypeAndCleared()
        Dim d = Open(1)
        Dim current = Canvas(m_kernel, Slides(d)(0))
        ' A random temporary folder keeps the test's files apart; the png can be empty because an
        ' empty png is accepted.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim png As String = IO.Path.Combine(folder, "sea.png")
        Dim txt As String = IO.Path.Combine(folder, "notes.txt")
        IO.File.WriteAllText(png, "")
        IO.File.WriteAllText(txt, "")

        ChooseImage(png)
        Assert.Equal(png, current.m_BodyBGFilename)

        ' The txt is refused: the slide and the text box keep the png, and a message lists the
        ' allowed extensions.
        Dim messages = ChooseImage(txt)
        Assert.Equal(png, current.m_BodyBGFilename)
        Assert.Equal(png, Find(Of TextBox)("txtFilename").Text)
        Assert.Contains(messages, Function(t) t.Contains("jpg, jpeg, png, gif"))

        ' ButDelete clears the image from both the slide and the text box.
        Find(Of Button)("ButDelete").PerformClick()
        Assert.Equal("", current.m_BodyBGFilename)
        Assert.Equal("", Find(Of TextBox)("txtFilename").Text)
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub FullWidthGoesOntoTheSlideshowAndItsSlides()
        Dim d = Open(2)
        Dim box = Find(Of CheckBox)("cbxExtensible")
        ' Checking the box sets full width on the slideshow and on every slide, so all three
        ' IsFullWidth values are -1.
        box.Checked = True
        Assert.True(d.m_extensibleChecked)
        Assert.Equal({-1, -1, -1}, Slides(d).Select(Function(n) Wrapper(m_kernel, n).IsFullWidth).Concat({d.m_objectwrp.IsFullWidth}).ToArray())
        Assert.False(Find(Of Label)("extensibleNoticeLabel").Visible)

        ' Putting the slideshow under a canvas unchecks and disables the box and shows the notice.
        Wrapper(m_kernel, m_kernel.AddObjectNoDlgDim0("LMCanvas")).AddChild(d.ObjectName)
        Assert.False(box.Enabled)
        Assert.False(box.Checked)
        Assert.True(Find(Of Label)("extensibleNoticeLabel").Visible)
    End Sub
End Class
