''' <summary>
'''     The slideshow's property class, which OBJDiaporama.GetPropertyClass hands to the editor.
''' </summary>
Public Class DiaporamaPropertyClass
    Private m_objectwrp As LMHypKernelWrp10.CLMObject
    Private m_diaporama As OBJDiaporama

    Public Sub New(ByVal objectwrp As LMHypKernelWrp10.CLMObject, ByVal diaporama As OBJDiaporama)
        m_objectwrp = objectwrp
        m_diaporama = diaporama
    End Sub
End Class
