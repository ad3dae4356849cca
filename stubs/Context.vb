' Stand-in for the page editor's shared context (LMWebCreatorCommon), set by the host.
Namespace LMWebCreatorCommon

    Public Class Context
        Public Shared AppCtx As New ApplicationCtx
        Public Shared CoreCtx As New CoreContext

        Public Class ApplicationCtx
            ' In "en-US" form.
            Public Lang As String = "en-US"
            Public Kernel As LMHypKernelWrp11.CLMKernel
        End Class

        Public Class CoreContext
            Public IsMobile As Boolean
        End Class
    End Class

End Namespace
