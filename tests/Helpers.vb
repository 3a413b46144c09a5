''' <summary>What the tests ask the stand-in kernel, as the editor does.</summary>
Module Helpers
    ''' <summary>
    ''' Creates an "LMDiaporama" object through the kernel, then asks a fresh manager for the
    ''' managed object under the name the kernel returned.
    ''' </summary>
    Function NewSlideshow(ByVal kernel As CLMKernel) As OBJDiaporama
        Return New KernManage.CKernelManage().GetManageObjectFromName(kernel, kernel.AddObjectNoDlgDim0("LMDiaporama"))
    End Function

    Function Slides(ByVal d As OBJDiaporama) As String()
        Dim names As String() = Nothing
        ' The tests treat the order of these names as the slide order.
        d.m_objectwrp.GetChildsName(names)
        Return names
    End Function

    Function Wrapper(ByVal kernel As CLMKernel, ByVal name As String) As CLMObject
        Dim obj As CLMObject = Nothing
        ' The delete test expects Nothing here once no object has the name.
        kernel.GetObjectFromName(name, obj)
        Return obj
    End Function

    Function Canvas(ByVal kernel As CLMKernel, ByVal name As String) As LMCanvas.OBJCanvas
        Return New KernManage.CKernelManage().GetManageObjectFromName(kernel, name)
    End Function
End Module
