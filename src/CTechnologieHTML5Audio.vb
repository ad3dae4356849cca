''' <summary>
''' HTML5 audio variant, the only one on mobile pages: exports an HTML5 audio element.
''' </summary>
Public Class CTechnologieHTML5Audio
    Inherits CTechnologieHTML5Video

    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd, ByVal resman As System.Resources.ResourceManager)
        MyBase.New(k, v, resman)
        m_element = "audio"
        m_name = "HTML5Audio"

        m_bmpCB1 = resman.GetObject("H5ACB1")
        m_bmpCB2 = resman.GetObject("H5ACB2")
        m_bmpCB3 = resman.GetObject("H5ACB3")

    End Sub

End Class
