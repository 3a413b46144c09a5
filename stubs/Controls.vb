' Stand-in for the web-site editor's UI libraries (LMWebCreatorKernelRes10, LMUtilRes10), which
' are not available here: just the members that the plug-in calls.
Namespace LMWebCreatorKernelRes10

    Public Class VBHelpers
    End Class

    ''' <summary>Shows the object's name.</summary>
    Public Class UCManageNameAndAlt
        Inherits UserControl

        Private ReadOnly m_name As New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

        Public Sub New()
            Controls.Add(m_name)
        End Sub

        Public Sub Init(ByVal kernel As LMHypKernelWrp10.CLMKernel, ByVal obj As LMHypKernelWrp10.CLMObject, ByVal presetName As String)
            m_name.Text = obj.objectname
        End Sub
    End Class

    ''' <summary>A colour picker: its label (the control's Text) and a box of colour names.</summary>
    Public Class UCLibColorCombo
        Inherits UserControl

        Public Event SettingChanged()
        Public CheckBoxTrans As Boolean
        Public HideTrans As Boolean
        Public NoPalette As Boolean
        Private ReadOnly m_label As New Label With {.AutoSize = True}
        Private ReadOnly m_combo As New ComboBox With {.Width = 150}
        Private m_setting As Boolean

        Public Sub New()
            Controls.Add(m_label)
            Controls.Add(m_combo)
            AddHandler m_combo.TextChanged, Sub() If Not m_setting Then RaiseEvent SettingChanged()
        End Sub

        Public Sub Init(ByVal kernel As LMHypKernelWrp10.CLMKernel)
            m_combo.Items.Clear()
            m_combo.Items.AddRange({"GlobalColor1", "GlobalColor2", "GlobalColor3", "#FFFFFF", "#000000"})
        End Sub

        Public Property Couleur As String
            Get
                Return m_combo.Text
            End Get
            Set(ByVal value As String)
                m_setting = True
                m_combo.Text = value
                m_setting = False
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return m_label.Text
            End Get
            Set(ByVal value As String)
                m_label.Text = value
            End Set
        End Property

        Public Property LabelOffsetX As Integer
            Get
                Return m_label.Left
            End Get
            Set(ByVal value As Integer)
                m_label.Left = value
            End Set
        End Property

        Public Property ComboOffsetX As Integer
            Get
                Return m_combo.Left
            End Get
            Set(ByVal value As Integer)
                m_combo.Left = value
            End Set
        End Property
    End Class

    Public Class ClassOpenFile
        Public m_kernel As LMHypKernelWrp10.CLMKernel

        ''' <summary>Asks for an image file; returns its path, or "" when cancelled.</summary>
        Public Function GetImageFile(ByVal owner As IWin32Window, ByVal current As String, ByVal checkFileExists As Boolean) As String
            Using dialog As New OpenFileDialog With {.FileName = current, .InitialDirectory = If(IO.File.Exists(current), IO.Path.GetDirectoryName(current), Environment.CurrentDirectory), .CheckFileExists = checkFileExists, .Filter = "Images|*.jpg;*.jpeg;*.png;*.gif|All files|*.*"}
                Return If(dialog.ShowDialog(owner) = DialogResult.OK, dialog.FileName, "")
            End Using
        End Function
    End Class
End Namespace

Namespace LMUtilRes10
    Public Class LMPathBox
        Inherits TextBox
    End Class
End Namespace
