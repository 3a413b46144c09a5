' Edits a slideshow object whose slides are child canvas objects held by the kernel. The
' constructor reads the application language and Init fills the combo boxes and slide list once;
' m_blnInitDone is raised only after that, and every handler that writes data checks it, so
' filling the controls never writes data back. The slide list's positions match the order of names
' from getChildsName, and the selected slide's OBJCanvas is fetched through the kernel manager to
' edit its colours, gradient, title and background image. Most edits open an undo group, push the
' slideshow onto the undo stack, change the data, then refresh the view through
' RaiseEventObjectMoved(-1) or ReflectPropertyChange.
Imports System.Collections.Generic
Imports System.Linq

Imports LMUtilRes10

Imports LMWebCreatorKernelRes10

Imports LMHypKernelWrp10
Imports KernelManageObject
Imports LMCanvas
Imports LitJson
Public Class TabDiaporama
    ''' <summary>
    ''' Kernel wrapper of the slideshow; its child names are the slides, and their order gives the
    ''' positions in lbxSelectSlide.
    ''' </summary>
    Public m_objwrp As CLMObject
    ''' <summary>
    ''' Declared WithEvents so m_obj_OnParentChange can handle OnParentChange.
    ''' </summary>
    Public WithEvents m_obj As OBJDiaporama
    Public m_kernel As CLMKernel = New CLMKernelClass
    Public m_kernelmanage As KernManage.CKernelManage = New KernManage.CKernelManage
    Public lang As String
    Public slang As String
    ''' <summary>
    ''' Stays False until Init has filled every control; handlers exit while it is False, so setting
    ''' SelectedIndex in FillTab does not push undo entries or overwrite m_content.
    ''' </summary>
    Dim m_blnInitDone As Boolean = False
    Dim OpenFile As New ClassOpenFile
    ''' <summary>
    ''' Source of the localized combo box items, read from the LMDiaporama.strings resources of this
    ''' assembly.
    ''' </summary>
    Dim ResMan As New System.Resources.ResourceManager("LMDiaporama.strings", Me.GetType().Assembly)

    ''' <summary>
    ''' The language code is split at the first hyphen; for example "fr-FR" gives lang "fr" and
    ''' slang "FR".
    ''' </summary>
    Public Sub New(ByVal objmanage As OBJDiaporama, ByVal obj As CLMObject)
        m_obj = objmanage
        Me.m_objwrp = obj
        m_objwrp.getKernel(m_kernel)
        Dim lng As String
        m_kernel.GetAppliactionLanguage(lng)
        Dim lkey() = lng.Split("-")
        Me.lang = lkey(0)
        Me.slang = lkey(1)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The name panel is shown only in the jQuery Mobile version.
        If m_kernel.isjQueryMobileVersion = False Then
            PanelName.Visible = False
        End If

        m_obj.resetTitles()
    End Sub       'New

    ''' <summary>
    ''' Runs once per binding; Reset clears the flag to allow another run. The child controls and
    ''' OpenFile get the kernel before FillTab, and the flag is set last so events raised while
    ''' filling are ignored.
    ''' </summary>
    Public Sub Init()
        If m_blnInitDone = True Then Exit Sub
        UcManageNameAndAlt1.Init(m_kernel, m_objwrp, m_obj.GetPresetName())
        UcLibBackgroundColor1.Init(m_kernel)
        UcLibBackgroundColor2.Init(m_kernel)
        OpenFile.m_kernel = m_kernel
        FillTab()
        m_blnInitDone = True
    End Sub       'Init
    ''' <summary>
    ''' Rebinds the tab to another slideshow and its wrapper, then fills everything again through
    ''' Init.
    ''' </summary>
    Public Sub Reset(ByVal objmanage As OBJDiaporama, ByVal obj As CLMObject)
        m_blnInitDone = False
        m_obj = objmanage
        m_objwrp = obj
        m_obj.resetTitles()
        Init()
    End Sub       'Reset

    ''' <summary>
    ''' The combo items are added in a fixed order because SelectedIndex is set straight from the
    ''' integers stored in m_content: navigation 0 none, 1 arrows, 2 bullets, 3 tabs; autoplay 0
    ''' none up to 5 very fast; orientation 0 horizontal, 1 vertical.
    ''' </summary>
    Private Sub FillTab()
        refreshLbxSelectSlide()

        cbxNavigation.Items.Clear()
        cbxNavigation.Items.Add(ResMan.GetObject("RES_NAVIGATION_TYPE_NONE"))
        cbxNavigation.Items.Add(ResMan.GetObject("RES_NAVIGATION_TYPE_ARROWS"))
        cbxNavigation.Items.Add(ResMan.GetObject("RES_NAVIGATION_TYPE_BULLETS"))
        cbxNavigation.Items.Add(ResMan.GetObject("RES_NAVIGATION_TYPE_TABS"))

        cbxNavigation.SelectedIndex = m_obj.m_content("navigationType")

        cbxAutoPlay.Items.Clear()
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_NONE"))
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_VERY_SLOW"))
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_SLOW"))
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_NORMAL"))
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_FAST"))
        cbxAutoPlay.Items.Add(ResMan.GetObject("RES_AUTOPLAY_VERY_FAST"))

        cbxAutoPlay.SelectedIndex = m_obj.m_content("autoplay")

        cbxOrientation.Items.Clear()
        cbxOrientation.Items.Add(ResMan.GetObject("RES_ORIENTATION_HORIZONTAL"))
        cbxOrientation.Items.Add(ResMan.GetObject("RES_ORIENTATION_VERTICAL"))

        cbxOrientation.SelectedIndex = m_obj.m_content("orientation")

        ' Gradient style reuses the "none" and orientation strings: 0 none, 1 horizontal, 2
        ' vertical, 3 top-left to bottom-right diagonal, 4 bottom-left to top-right diagonal.
        ' Style 0 hides the second colour in setGradientVisibility.
        cbBodyGradientStyle.Items.Clear()
        cbBodyGradientStyle.Items.Add(ResMan.GetObject("RES_NAVIGATION_TYPE_NONE"))
        cbBodyGradientStyle.Items.Add(ResMan.GetObject("RES_ORIENTATION_HORIZONTAL"))
        cbBodyGradientStyle.Items.Add(ResMan.GetObject("RES_ORIENTATION_VERTICAL"))
        cbBodyGradientStyle.Items.Add(ResMan.GetObject("RES_GRADIANT_DIAGONAL_TL_BR"))
        cbBodyGradientStyle.Items.Add(ResMan.GetObject("RES_GRADIANT_DIAGONAL_BL_TR"))
        cbBodyGradientStyle.SelectedIndex = 0

        cbxExtensible.Visible = Not m_kernel.isjQueryMobileVersion

        ' The default of 0 is replaced by the selected slide's own style when a slide is selected.
        Dim objmanage As OBJCanvas = GetCurrentSlide()
        If Not objmanage Is Nothing Then
            cbBodyGradientStyle.SelectedIndex = objmanage.m_GradientStyle
        End If

        'Filling properties of the current slide
        FillSlideTab()

    End Sub 'FillTab

    ''' <summary>
    ''' Adds an LMCanvas child without a dialog, placed at 0,0 with the slideshow's width and
    ''' height, inside one undo group that also holds the slideshow's prior state.
    ''' </summary>
    Public Sub AddNewSlide(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewSlide.Click
        If m_blnInitDone = False Then Exit Sub
        Dim newSlide As CLMObject
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        Dim name = m_kernel.AddObjectNoDlgDim0("LMCanvas")

        m_kernel.GetObjectFromName(name, newSlide)
        If newSlide Is Nothing Then Exit Sub
        newSlide.floating = 0
        ' Full width follows the extensible checkbox only outside the jQuery Mobile version.
        If m_kernel.isjQueryMobileVersion = False Then
            newSlide.IsFullWidth = cbxExtensible.Checked
        End If

        m_objwrp.addChild(name)
        newSlide.SetXYWH(0, 0, m_objwrp.w, m_objwrp.h, True)
        ' Titles are reset before the list is rebuilt, because refreshLbxSelectSlide reads a title
        ' for every child name.
        m_obj.resetTitles()
        refreshLbxSelectSlide()
        m_kernel.RaiseEventObjectMoved(-1)
        ' The slide is locked only after it has been positioned.
        newSlide.Lock = True

        ' Selecting the slideshow again keeps this property tab on the parent, not on the new
        ' canvas.
        m_kernel.SelectObjectByName(m_objwrp.objectname)
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    ''' <summary>
    ''' The list index selects the child name at the same position, which becomes the current slide.
    ''' Its title, background file and slide settings are then loaded.
    ''' </summary>
    Private Sub lbxSelectSlide_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbxSelectSlide.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub

        If lbxSelectSlide.SelectedIndex <> -1 And lbxSelectSlide.Items.Count > 0 Then
            Dim list() As String
            m_objwrp.getChildsName(list)
            Dim name As String = list(lbxSelectSlide.SelectedIndex)
            m_obj.selectSlide(name)

            ' The title comes from the slideshow's titles map, keyed by the child's object name.
            Dim title As String = m_obj.m_content("titles")(name)
            txtTitle.Text = title
            Dim currentSlide As OBJCanvas = GetCurrentSlide()

            If Not currentSlide Is Nothing Then
                txtFilename.Text = currentSlide.m_BodyBGFilename
                FillSlideTab()
                m_kernel.RaiseEventObjectMoved(-1)
            End If
        Else
            'Fill txtTitle with empty title
            txtTitle.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Stores the combo index itself as the navigation type, so the values follow the item order
    ''' set in FillTab.
    ''' </summary>
    Private Sub cbxNavigation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxNavigation.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_obj.m_content("navigationType") = cbxNavigation.SelectedIndex
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    ''' <summary>
    ''' Stores the combo index as the autoplay speed, 0 meaning no autoplay.
    ''' </summary>
    Private Sub cbxAutoPlay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAutoPlay.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_obj.m_content("autoplay") = cbxAutoPlay.SelectedIndex
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    ''' <summary>
    ''' Stores the combo index as the orientation, 0 horizontal and 1 vertical.
    ''' </summary>
    Private Sub cbxOrientation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOrientation.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_obj.m_content("orientation") = cbxOrientation.SelectedIndex
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    ''' <summary>Will fill the slide list in the property pane with the slides in the Diaporama object and select the current Selected Slide</summary>
    Private Sub refreshLbxSelectSlide()
        ' Each entry reads "name  -  title". The selection defaults to 0 and ends on the last
        ' child whose IsEditVisible is true; for children A, B, C with only B visible, the index
        ' becomes 1. Setting SelectedIndex raises the selection handler, which makes that slide
        ' current once Init has finished.
        lbxSelectSlide.Items.Clear()
        Dim selectedSlideIndex = 0
        Dim list() As String
        m_objwrp.getChildsName(list)
        ' With no children the list stays empty and the button states are left as they were.
        If list.Length = 0 Then
            Exit Sub
        End If
        For i As Integer = 0 To (list.Length - 1)
            Dim name As String = list(i)
            Dim title As String = m_obj.m_content("titles")(name)
            lbxSelectSlide.Items.Add(name & "  -  " & title)
            Dim slideWrp As CLMObject
            m_kernel.GetObjectFromName(name, slideWrp)
            If slideWrp.IsEditVisible Then
                selectedSlideIndex = i
            End If
        Next
        lbxSelectSlide.SelectedIndex = selectedSlideIndex

        'Actualise les boutons deletes et move selon le nombre de slide dans la basket list
        btnDeleteSlide.Enabled = lbxSelectSlide.Items.Count > 1
        ' Deleting or reordering requires at least two slides, so a slideshow cannot be left empty
        ' through these buttons.
        btnMoveUp.Enabled = lbxSelectSlide.Items.Count > 1
        btnMoveDown.Enabled = lbxSelectSlide.Items.Count > 1
    End Sub

    ''' <summary>
    ''' Returns the position of the first child whose IsEditVisible is true, or -1 when none is.
    ''' refreshLbxSelectSlide picks the last such child instead.
    ''' </summary>
    Public Function getSelectedSlideIndex() As Integer
        Dim i As Integer
        Dim list() As String
        m_objwrp.getChildsName(list)
        For i = 0 To (list.Length - 1)
            Dim name As String = list(i)
            Dim slideWrp As CLMObject
            m_kernel.GetObjectFromName(name, slideWrp)
            If slideWrp.IsEditVisible Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' return the reel name of the selected slide
    ''' as choosen by listbox lbxSelectSlide
    ''' </summary>
    Private Function getSelectedSlideName() As String
        ' Gives an empty string when nothing is selected or the index is past the current child
        ' list; GetCurrentSlide treats that as no slide.
        Dim objName As String = ""
        Dim selectedIndex As Integer = lbxSelectSlide.SelectedIndex
        Dim list() As String
        m_objwrp.getChildsName(list)

        If selectedIndex >= 0 And selectedIndex < list.Length Then
            objName = list(selectedIndex)
        End If
        Return objName
    End Function

    Private Sub txtTitle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyUp
        If m_blnInitDone = False Then Exit Sub
        ' Enter commits the title through the same path as leaving the box.
        If e.KeyCode = Keys.Enter Then
            txtTitle_LostFocus(Nothing, Nothing)
        End If

        ' Escape throws away the typed text, restores the stored title and puts the caret at its
        ' end.
        If e.KeyCode = Keys.Escape Then
            Dim slideName As String = getSelectedSlideName()
            Dim slideTitle As String = m_obj.m_content("titles")(slideName)
            txtTitle.Text = slideTitle
            txtTitle.SelectionStart = txtTitle.Text.Length
        End If
    End Sub

    Private Sub txtTitle_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.LostFocus
        If m_blnInitDone = False Then Exit Sub
        ' With no slide selected there is no title to store.
        If lbxSelectSlide.SelectedIndex = -1 Then Exit Sub
        ' The title is written to three places: the slideshow's titles map, the list entry, and
        ' the canvas's m_Title. Finally closes the undo group even when the canvas lookup throws.
        Try
            m_kernel.undopropertyMarkBegin(False)
            m_kernel.PushUndoModifyObject(m_objwrp, False)
            Dim objName As String = getSelectedSlideName()
            Dim value As String = txtTitle.Text
            Dim selectedIndex As Integer = lbxSelectSlide.SelectedIndex
            m_obj.m_content("titles")(objName) = value
            ' The list item is replaced in place, so the selected index stays the same.
            lbxSelectSlide.Items(selectedIndex) = objName & "  -  " & value
            Dim objCanvas As OBJCanvas = m_kernelmanage.GetManageObjectFromName(m_kernel, objName)
            objCanvas.m_Title = value

            m_kernel.RaiseEventObjectMoved(-1)
        Catch
            'Do nothing when the slide's canvas object is missing
        Finally
            m_kernel.undopropertyMarkEnd(False)
        End Try

    End Sub


    ''' <summary>
    ''' The slideshow and the slide are both pushed in one undo group. The slide is unlocked,
    ''' because AddNewSlide creates it locked, then selected alone and deleted. Afterwards the
    ''' slideshow is selected again.
    ''' </summary>
    Private Sub deleteSelectedSlide(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteSlide.Click
        If m_blnInitDone = False Then Exit Sub
        Dim slideWrp As CLMObject
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        m_kernel.UnSelectAll()
        Dim slidename = getSelectedSlideName()
        m_kernel.GetObjectFromName(slidename, slideWrp)
        m_kernel.PushUndoModifyObject(slideWrp, False)
        slideWrp.Lock = False
        m_kernel.SelectObjectByName(getSelectedSlideName())
        m_kernel.DeleteSelectObjets()
        m_obj.resetTitles()
        refreshLbxSelectSlide()
        m_kernel.SelectObjectByName(m_obj.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    '
    ' Name:   GetCurrentSlide
    '
    ' Description:  if a slide is selected, manage it and return it, else return nothing

    Private Function GetCurrentSlide() As OBJCanvas
        ' An empty name means no valid selection; otherwise the kernel manager returns the managed
        ' object for that name.
        Dim currentSlideName As String = getSelectedSlideName()
        If currentSlideName = "" Then
            Return Nothing
        End If
        ' The managed object is returned as an OBJCanvas.
        Return m_kernelmanage.GetManageObjectFromName(m_kernel, currentSlideName)
    End Function

    ''' <summary>
    ''' The second background colour is shown only when the slide has a gradient, that is a style
    ''' other than 0.
    ''' </summary>
    Private Sub setGradientVisibility()
        Dim currentSlide As OBJCanvas = GetCurrentSlide()
        If currentSlide Is Nothing Then Return
        If currentSlide.m_GradientStyle = 0 Then
            UcLibBackgroundColor2.Visible = False
        Else
            UcLibBackgroundColor2.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Loads the current slide's colours, gradient, title and background file into the controls,
    ''' and does nothing when no slide is selected.
    ''' </summary>
    Private Sub FillSlideTab()
        Dim selectedSlide As OBJCanvas = GetCurrentSlide()

        If selectedSlide Is Nothing Then Exit Sub

        ' Load global settings for color 
        UcLibBackgroundColor1.Couleur = selectedSlide.m_BackgroundColor1

        PanelGradient.Visible = True
        UcLibBackgroundColor2.Couleur = selectedSlide.m_BackgroundColor2
        ' SelectedIndex is set only when the gradient items are already present.
        If cbBodyGradientStyle.Items.Count > 0 Then
            cbBodyGradientStyle.SelectedIndex = selectedSlide.m_GradientStyle
        End If
        setGradientVisibility()

        ' Load the title of the slide
        Dim Title As String = m_obj.m_content("titles")(selectedSlide.ObjectName)
        txtTitle.Text = Title

        ' In the jQuery Mobile version, the extensible option and the background image controls
        ' are hidden. Otherwise the option can be changed only when the slideshow's parent is the
        ' page, and the notice label is shown while it cannot.
        If m_kernel.isjQueryMobileVersion Then
            cbxExtensible.Checked = False
            cbxExtensible.Enabled = False
            cbxExtensible.Visible = False
            extensibleNoticeLabel.Visible = False
            Label4.Visible = False
            butFNSelUp.Visible = False
            ButDelete.Visible = False
            txtFilename.Visible = False
        Else
            cbxExtensible.Checked = m_obj.m_extensibleChecked
            cbxExtensible.Enabled = m_obj.IsParentThePage()
            extensibleNoticeLabel.Visible = Not cbxExtensible.Enabled
        End If

        ' Load the BG FileName
        txtFilename.Text = selectedSlide.m_BodyBGFilename
    End Sub

    ''' <summary>
    ''' The colour handlers push only the slide's own wrapper onto the undo stack, without an undo
    ''' group, then make the kernel reflect the slide's change.
    ''' </summary>
    Private Sub UcLibBackgroundColor1_SettingChanged() Handles UcLibBackgroundColor1.SettingChanged
        If m_blnInitDone = False Then Exit Sub
        Dim currentSlide As OBJCanvas = GetCurrentSlide()
        If currentSlide Is Nothing Then Exit Sub
        m_kernel.PushUndoModifyObject(currentSlide.m_objectwrp, False)
        currentSlide.m_BackgroundColor1 = UcLibBackgroundColor1.Couleur
        m_kernel.ReflectPropertyChange(currentSlide.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
    End Sub

    Private Sub UcLibBackgroundColor2_SettingChanged() Handles UcLibBackgroundColor2.SettingChanged
        If m_blnInitDone = False Then Exit Sub
        Dim currentSlide As OBJCanvas = GetCurrentSlide()
        If currentSlide Is Nothing Then Exit Sub
        m_kernel.PushUndoModifyObject(currentSlide.m_objectwrp, False)
        currentSlide.m_BackgroundColor2 = UcLibBackgroundColor2.Couleur
        m_kernel.ReflectPropertyChange(currentSlide.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
    End Sub

    ''' <summary>
    ''' After the style is stored, the second colour's visibility is checked again, so it appears as
    ''' soon as style 0 is left.
    ''' </summary>
    Private Sub cbBodyGradientStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBodyGradientStyle.SelectedIndexChanged
        If m_blnInitDone = False Then Exit Sub
        Dim currentSlide As OBJCanvas = GetCurrentSlide()
        If currentSlide Is Nothing Then Exit Sub
        m_kernel.PushUndoModifyObject(currentSlide.m_objectwrp, False)
        currentSlide.m_GradientStyle = cbBodyGradientStyle.SelectedIndex
        m_kernel.ReflectPropertyChange(currentSlide.ObjectName)
        m_kernel.RaiseEventObjectMoved(-1)
        setGradientVisibility()
    End Sub

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        If m_blnInitDone = False Then Exit Sub
        ' The first slide cannot move up. ZorderUP changes the child order, and the list is
        ' rebuilt from that new order.
        If lbxSelectSlide.SelectedIndex = 0 Then Exit Sub
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        Dim objName As String = getSelectedSlideName()
        m_kernel.ZorderUP(objName)
        refreshLbxSelectSlide()

        m_kernel.RaiseEventObjectMoved(-1)
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        If m_blnInitDone = False Then Exit Sub
        ' The last slide cannot move down; otherwise this mirrors btnMoveUp_Click.
        If lbxSelectSlide.SelectedIndex = lbxSelectSlide.Items.Count - 1 Then Exit Sub
        m_kernel.undopropertyMarkBegin(False)
        m_kernel.PushUndoModifyObject(m_objwrp, False)

        Dim objName As String = getSelectedSlideName()
        m_kernel.ZorderDOWN(objName)
        refreshLbxSelectSlide()

        m_kernel.RaiseEventObjectMoved(-1)
        m_kernel.undopropertyMarkEnd(False)
    End Sub

    ''' <summary>
    ''' Applies full width to the slideshow and to every child slide, then reflects the slideshow's
    ''' change. No undo group is opened here.
    ''' </summary>
    Private Sub cbxExtensible_CheckedChanged(sender As Object, e As EventArgs) Handles cbxExtensible.CheckedChanged
        If m_blnInitDone = False Then Exit Sub
        Dim children As Object
        Dim child As String
        Dim wrp As CLMObject
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        m_obj.m_extensibleChecked = cbxExtensible.Checked
        m_obj.SetIsFullWidth(m_kernel, cbxExtensible.Checked)

        ' setting all children IsExtensible
        m_objwrp.getChildsName(children)
        For Each child In children
            m_kernel.GetObjectFromName(child, wrp)
            wrp.IsFullWidth = cbxExtensible.Checked
        Next
        m_kernel.ReflectPropertyChange(m_objwrp.objectname)

    End Sub
    ''' <summary>
    ''' When the slideshow's parent changes, whether the extensible option is available is worked
    ''' out again from the flags on m_obj.
    ''' </summary>
    Private Sub m_obj_OnParentChange() Handles m_obj.OnParentChange
        If m_blnInitDone = False Then Exit Sub
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        If m_kernel.isjQueryMobileVersion Then
            extensibleNoticeLabel.Visible = False
            cbxExtensible.Enabled = False
            cbxExtensible.Visible = False
            cbxExtensible.Checked = False
        Else
            extensibleNoticeLabel.Visible = Not m_obj.m_extensibleEnabled
            cbxExtensible.Enabled = m_obj.m_extensibleEnabled
            cbxExtensible.Checked = m_obj.m_extensibleChecked
        End If

        m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    Private Sub butFNSelUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFNSelUp.Click
        Dim resultat As String
        Dim obj As OBJCanvas = GetCurrentSlide()
        If obj Is Nothing Then Return
        ' A cancelled dialog (empty result) or the same file name changes nothing.
        resultat = OpenFile.GetImageFile(Me, txtFilename.Text, True)
        If resultat = "" Then Exit Sub
        If resultat = txtFilename.Text Then Exit Sub
        m_kernel.PushUndoModifyObject(m_objwrp, False)
        txtFilename.Text = resultat

        ' The new name is tried on the slide. When getImageFilenameForHTML returns Nothing, the
        ' previous name is put back in the slide and the text box, and a warning lists the valid
        ' extensions.
        Dim filename As String = obj.m_BodyBGFilename
        obj.m_BodyBGFilename = txtFilename.Text
        If obj.getImageFilenameForHTML() Is Nothing Then
            obj.m_BodyBGFilename = filename
            txtFilename.Text = filename
            MsgBox(labelExtensionWarning.Text + " " + String.Join(", ", obj.validExtensions) + ". " + labelExtensionWarning2.Text)
        End If
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Clears the current slide's background image and refreshes the preview; with no selected
    ''' slide only the undo push happens.
    ''' </summary>
    Private Sub ButDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButDelete.Click
        m_kernel.PushUndoModifyObject(Me.m_objwrp, False)
        Dim obj As OBJCanvas = GetCurrentSlide()

        If obj Is Nothing Then Exit Sub
        txtFilename.Text = ""
        obj.m_BodyBGFilename = ""
        UpdatePreview()
    End Sub

    'Update Preview
    Private Sub UpdatePreview()
        ' Before Init has finished there is nothing to reflect, so the preview refresh is skipped.
        If m_blnInitDone = False Then Exit Sub

        m_kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

End Class
