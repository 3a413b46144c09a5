' Stand-in for the web-site editor's own property tabs (Options, Position, Actions), which are not
' available here: just the members that the plug-in calls.

''' <summary>One of the editor's tabs; an object shows or hides it through Visible.</summary>
Public Class EditorTab
    Inherits UserControl

    ''' <summary>Whether the object asked for the tab to be shown.</summary>
    Public Shown As Boolean

    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        Shown = value
        MyBase.SetVisibleCore(value)
    End Sub
End Class

Public Class OptionsTab
    Inherits EditorTab

    Private ReadOnly m_label As New Label With {.AutoSize = True, .Location = New Point(8, 8)}

    Public Sub New()
        Controls.Add(m_label)
    End Sub

    Public Sub Init(ByVal obj As CLMObject, ByVal kind As String)
        m_label.Text = kind & ": " & obj.objectname
    End Sub
End Class

''' <summary>The object's place and size; a new width or height resizes it and calls its ReGenerate.</summary>
Public Class PositionTab
    Inherits EditorTab

    Private ReadOnly m_boxes As New Dictionary(Of String, NumericUpDown)
    Private m_obj As CLMObject

    Public Sub New()
        For Each field As String In {"X", "Y", "Width", "Height"}
            Dim row As Integer = 8 + 28 * m_boxes.Count
            Controls.Add(New Label With {.Text = field & ":", .Location = New Point(8, row + 3), .AutoSize = True})
            Dim box As New NumericUpDown With {.Location = New Point(70, row), .Maximum = 10000, .Minimum = -10000}
            AddHandler box.ValueChanged, AddressOf MoveAndResize
            m_boxes.Add(field, box)
            Controls.Add(box)
        Next
    End Sub

    ''' <summary>The flags say which of the editor's fields apply; the stand-in shows place and size only.</summary>
    Public Sub InitTP(ByVal obj As CLMObject, ByVal ParamArray fields As Boolean())
        m_obj = Nothing
        m_boxes("X").Value = obj.x
        m_boxes("Y").Value = obj.y
        m_boxes("Width").Value = obj.w
        m_boxes("Height").Value = obj.h
        m_obj = obj
    End Sub

    Private Sub MoveAndResize()
        If m_obj Is Nothing Then Exit Sub
        m_obj.SetXYWH(m_boxes("X").Value, m_boxes("Y").Value, m_boxes("Width").Value, m_boxes("Height").Value, True)
        m_obj.m_manage.ReGenerate()
        m_obj.m_kernel.ReflectSizeChange(m_obj.objectname)
    End Sub
End Class
