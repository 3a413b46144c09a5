<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabDiaporama
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabDiaporama))
        Me.PanelName = New System.Windows.Forms.Panel()
        Me.UcManageNameAndAlt1 = New LMWebCreatorKernelRes10.UCManageNameAndAlt()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.labelExtensionWarning2 = New System.Windows.Forms.Label()
        Me.extensibleNoticeLabel = New System.Windows.Forms.Label()
        Me.labelExtensionWarning = New System.Windows.Forms.Label()
        Me.cbxExtensible = New System.Windows.Forms.CheckBox()
        Me.btnMoveDown = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.lbxSelectSlide = New System.Windows.Forms.ListBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PanelSlideSetting = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButDelete = New System.Windows.Forms.Button()
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.butFNSelUp = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFilename = New LMUtilRes10.LMPathBox()
        Me.UcLibBackgroundColor1 = New LMWebCreatorKernelRes10.UCLibColorCombo()
        Me.PanelGradient = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UcLibBackgroundColor2 = New LMWebCreatorKernelRes10.UCLibColorCombo()
        Me.cbBodyGradientStyle = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnDeleteSlide = New System.Windows.Forms.Button()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnNewSlide = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxOrientation = New System.Windows.Forms.ComboBox()
        Me.cbxAutoPlay = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxNavigation = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelName.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelSlideSetting.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PanelGradient.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelName
        '
        resources.ApplyResources(Me.PanelName, "PanelName")
        Me.PanelName.Controls.Add(Me.UcManageNameAndAlt1)
        Me.PanelName.Name = "PanelName"
        Me.ToolTip1.SetToolTip(Me.PanelName, resources.GetString("PanelName.ToolTip"))
        '
        'UcManageNameAndAlt1
        '
        resources.ApplyResources(Me.UcManageNameAndAlt1, "UcManageNameAndAlt1")
        Me.UcManageNameAndAlt1.Name = "UcManageNameAndAlt1"
        Me.ToolTip1.SetToolTip(Me.UcManageNameAndAlt1, resources.GetString("UcManageNameAndAlt1.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.labelExtensionWarning2)
        Me.Panel1.Controls.Add(Me.extensibleNoticeLabel)
        Me.Panel1.Controls.Add(Me.labelExtensionWarning)
        Me.Panel1.Controls.Add(Me.cbxExtensible)
        Me.Panel1.Controls.Add(Me.btnMoveDown)
        Me.Panel1.Controls.Add(Me.btnMoveUp)
        Me.Panel1.Controls.Add(Me.lbxSelectSlide)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.PanelSlideSetting)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnDeleteSlide)
        Me.Panel1.Controls.Add(Me.txtTitle)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.btnNewSlide)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cbxOrientation)
        Me.Panel1.Controls.Add(Me.cbxAutoPlay)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cbxNavigation)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'labelExtensionWarning2
        '
        resources.ApplyResources(Me.labelExtensionWarning2, "labelExtensionWarning2")
        Me.labelExtensionWarning2.ForeColor = System.Drawing.Color.Red
        Me.labelExtensionWarning2.Name = "labelExtensionWarning2"
        Me.ToolTip1.SetToolTip(Me.labelExtensionWarning2, resources.GetString("labelExtensionWarning2.ToolTip"))
        '
        'extensibleNoticeLabel
        '
        resources.ApplyResources(Me.extensibleNoticeLabel, "extensibleNoticeLabel")
        Me.extensibleNoticeLabel.ForeColor = System.Drawing.Color.Red
        Me.extensibleNoticeLabel.Name = "extensibleNoticeLabel"
        Me.ToolTip1.SetToolTip(Me.extensibleNoticeLabel, resources.GetString("extensibleNoticeLabel.ToolTip"))
        '
        'labelExtensionWarning
        '
        resources.ApplyResources(Me.labelExtensionWarning, "labelExtensionWarning")
        Me.labelExtensionWarning.ForeColor = System.Drawing.Color.Red
        Me.labelExtensionWarning.Name = "labelExtensionWarning"
        Me.ToolTip1.SetToolTip(Me.labelExtensionWarning, resources.GetString("labelExtensionWarning.ToolTip"))
        '
        'cbxExtensible
        '
        resources.ApplyResources(Me.cbxExtensible, "cbxExtensible")
        Me.cbxExtensible.Name = "cbxExtensible"
        Me.ToolTip1.SetToolTip(Me.cbxExtensible, resources.GetString("cbxExtensible.ToolTip"))
        Me.cbxExtensible.UseVisualStyleBackColor = True
        '
        'btnMoveDown
        '
        resources.ApplyResources(Me.btnMoveDown, "btnMoveDown")
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.ToolTip1.SetToolTip(Me.btnMoveDown, resources.GetString("btnMoveDown.ToolTip"))
        Me.btnMoveDown.UseVisualStyleBackColor = True
        '
        'btnMoveUp
        '
        resources.ApplyResources(Me.btnMoveUp, "btnMoveUp")
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.ToolTip1.SetToolTip(Me.btnMoveUp, resources.GetString("btnMoveUp.ToolTip"))
        Me.btnMoveUp.UseVisualStyleBackColor = True
        '
        'lbxSelectSlide
        '
        resources.ApplyResources(Me.lbxSelectSlide, "lbxSelectSlide")
        Me.lbxSelectSlide.FormattingEnabled = True
        Me.lbxSelectSlide.Name = "lbxSelectSlide"
        Me.ToolTip1.SetToolTip(Me.lbxSelectSlide, resources.GetString("lbxSelectSlide.ToolTip"))
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        '
        'PanelSlideSetting
        '
        resources.ApplyResources(Me.PanelSlideSetting, "PanelSlideSetting")
        Me.PanelSlideSetting.Controls.Add(Me.Panel3)
        Me.PanelSlideSetting.Name = "PanelSlideSetting"
        Me.ToolTip1.SetToolTip(Me.PanelSlideSetting, resources.GetString("PanelSlideSetting.ToolTip"))
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.ButDelete)
        Me.Panel3.Controls.Add(Me.butFNSelUp)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.txtFilename)
        Me.Panel3.Controls.Add(Me.UcLibBackgroundColor1)
        Me.Panel3.Controls.Add(Me.PanelGradient)
        Me.Panel3.Name = "Panel3"
        Me.ToolTip1.SetToolTip(Me.Panel3, resources.GetString("Panel3.ToolTip"))
        '
        'ButDelete
        '
        resources.ApplyResources(Me.ButDelete, "ButDelete")
        Me.ButDelete.ImageList = Me.ImageUtilList
        Me.ButDelete.Name = "ButDelete"
        Me.ToolTip1.SetToolTip(Me.ButDelete, resources.GetString("ButDelete.ToolTip"))
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "delete.gif")
        '
        'butFNSelUp
        '
        resources.ApplyResources(Me.butFNSelUp, "butFNSelUp")
        Me.butFNSelUp.ImageList = Me.ImageUtilList
        Me.butFNSelUp.Name = "butFNSelUp"
        Me.ToolTip1.SetToolTip(Me.butFNSelUp, resources.GetString("butFNSelUp.ToolTip"))
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'txtFilename
        '
        resources.ApplyResources(Me.txtFilename, "txtFilename")
        Me.txtFilename.Name = "txtFilename"
        Me.ToolTip1.SetToolTip(Me.txtFilename, resources.GetString("txtFilename.ToolTip"))
        '
        'UcLibBackgroundColor1
        '
        resources.ApplyResources(Me.UcLibBackgroundColor1, "UcLibBackgroundColor1")
        Me.UcLibBackgroundColor1.CheckBoxTrans = False
        Me.UcLibBackgroundColor1.ComboOffsetX = 64
        Me.UcLibBackgroundColor1.Couleur = "GlobalColor1"
        Me.UcLibBackgroundColor1.HideTrans = False
        Me.UcLibBackgroundColor1.LabelOffsetX = 0
        Me.UcLibBackgroundColor1.Name = "UcLibBackgroundColor1"
        Me.UcLibBackgroundColor1.NoPalette = False
        Me.ToolTip1.SetToolTip(Me.UcLibBackgroundColor1, resources.GetString("UcLibBackgroundColor1.ToolTip"))
        '
        'PanelGradient
        '
        resources.ApplyResources(Me.PanelGradient, "PanelGradient")
        Me.PanelGradient.Controls.Add(Me.Label7)
        Me.PanelGradient.Controls.Add(Me.UcLibBackgroundColor2)
        Me.PanelGradient.Controls.Add(Me.cbBodyGradientStyle)
        Me.PanelGradient.Name = "PanelGradient"
        Me.ToolTip1.SetToolTip(Me.PanelGradient, resources.GetString("PanelGradient.ToolTip"))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'UcLibBackgroundColor2
        '
        resources.ApplyResources(Me.UcLibBackgroundColor2, "UcLibBackgroundColor2")
        Me.UcLibBackgroundColor2.CheckBoxTrans = False
        Me.UcLibBackgroundColor2.ComboOffsetX = 64
        Me.UcLibBackgroundColor2.Couleur = "GlobalColor1"
        Me.UcLibBackgroundColor2.HideTrans = False
        Me.UcLibBackgroundColor2.LabelOffsetX = 0
        Me.UcLibBackgroundColor2.Name = "UcLibBackgroundColor2"
        Me.UcLibBackgroundColor2.NoPalette = False
        Me.ToolTip1.SetToolTip(Me.UcLibBackgroundColor2, resources.GetString("UcLibBackgroundColor2.ToolTip"))
        '
        'cbBodyGradientStyle
        '
        resources.ApplyResources(Me.cbBodyGradientStyle, "cbBodyGradientStyle")
        Me.cbBodyGradientStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBodyGradientStyle.FormattingEnabled = True
        Me.cbBodyGradientStyle.Name = "cbBodyGradientStyle"
        Me.ToolTip1.SetToolTip(Me.cbBodyGradientStyle, resources.GetString("cbBodyGradientStyle.ToolTip"))
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'btnDeleteSlide
        '
        resources.ApplyResources(Me.btnDeleteSlide, "btnDeleteSlide")
        Me.btnDeleteSlide.Name = "btnDeleteSlide"
        Me.ToolTip1.SetToolTip(Me.btnDeleteSlide, resources.GetString("btnDeleteSlide.ToolTip"))
        Me.btnDeleteSlide.UseVisualStyleBackColor = True
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        Me.ToolTip1.SetToolTip(Me.txtTitle, resources.GetString("txtTitle.ToolTip"))
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'btnNewSlide
        '
        resources.ApplyResources(Me.btnNewSlide, "btnNewSlide")
        Me.btnNewSlide.Name = "btnNewSlide"
        Me.ToolTip1.SetToolTip(Me.btnNewSlide, resources.GetString("btnNewSlide.ToolTip"))
        Me.btnNewSlide.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.ToolTip1.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'cbxOrientation
        '
        resources.ApplyResources(Me.cbxOrientation, "cbxOrientation")
        Me.cbxOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOrientation.FormattingEnabled = True
        Me.cbxOrientation.Name = "cbxOrientation"
        Me.ToolTip1.SetToolTip(Me.cbxOrientation, resources.GetString("cbxOrientation.ToolTip"))
        '
        'cbxAutoPlay
        '
        resources.ApplyResources(Me.cbxAutoPlay, "cbxAutoPlay")
        Me.cbxAutoPlay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAutoPlay.FormattingEnabled = True
        Me.cbxAutoPlay.Name = "cbxAutoPlay"
        Me.ToolTip1.SetToolTip(Me.cbxAutoPlay, resources.GetString("cbxAutoPlay.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'cbxNavigation
        '
        resources.ApplyResources(Me.cbxNavigation, "cbxNavigation")
        Me.cbxNavigation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxNavigation.FormattingEnabled = True
        Me.cbxNavigation.Name = "cbxNavigation"
        Me.ToolTip1.SetToolTip(Me.cbxNavigation, resources.GetString("cbxNavigation.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'TabDiaporama
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelName)
        Me.Name = "TabDiaporama"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.PanelName.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelSlideSetting.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.PanelGradient.ResumeLayout(False)
        Me.PanelGradient.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelName As System.Windows.Forms.Panel
    Friend WithEvents UcManageNameAndAlt1 As LMWebCreatorKernelRes10.UCManageNameAndAlt
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnNewSlide As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbxOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents cbxAutoPlay As System.Windows.Forms.ComboBox
    Friend WithEvents cbxNavigation As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteSlide As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelSlideSetting As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents UcLibBackgroundColor1 As LMWebCreatorKernelRes10.UCLibColorCombo
    Friend WithEvents PanelGradient As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents UcLibBackgroundColor2 As LMWebCreatorKernelRes10.UCLibColorCombo
    Friend WithEvents cbBodyGradientStyle As System.Windows.Forms.ComboBox
    Friend WithEvents btnMoveDown As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents lbxSelectSlide As System.Windows.Forms.ListBox
    Friend WithEvents ButDelete As System.Windows.Forms.Button
    Friend WithEvents butFNSelUp As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As LMUtilRes10.LMPathBox
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList
    Friend WithEvents cbxExtensible As System.Windows.Forms.CheckBox
    Friend WithEvents extensibleNoticeLabel As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents labelExtensionWarning2 As System.Windows.Forms.Label
    Friend WithEvents labelExtensionWarning As System.Windows.Forms.Label
End Class
