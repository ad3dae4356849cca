''' <summary>
''' HTML5 video variant: previews through the same media player as the Windows Media variant and
''' exports an HTML5 video element.
''' </summary>
Public Class CTechnologieHTML5Video
    Inherits CTechnologieWMP
    ' The exported element and the technology's name in the script line.
    Protected m_element As String = "video"
    Protected m_name As String = "HTML5Video"

    ''' <summary>
    ''' Runs the base constructor first, then replaces its control-bar images with the HTML5 video
    ''' ones; the audio subclass in turn replaces these after this constructor returns.
    ''' </summary>
    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd, ByVal resman As System.Resources.ResourceManager)
        MyBase.New(k, v, resman)

        m_bmpCB1 = resman.GetObject("H5VCB1")
        m_bmpCB2 = resman.GetObject("H5VCB2")
        m_bmpCB3 = resman.GetObject("H5VCB3")

    End Sub

    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String) As Boolean
        fio.WriteString("<div id='" & userid & "'>")
        ' Count counts characters here, so an empty frame string writes nothing; a Nothing string
        ' would throw.
        If strFrameStart.Count > 0 Then fio.WriteString(strFrameStart)

        ' Width and height stay 0 without a control bar, so the element takes no room; with one, a
        ' 300 by 40 object gives width='300' height='40'.
        Dim w As Integer = 0
        Dim h As Integer = 0
        If m_video.m_controlbar Then
            w = m_video.m_objectwrp.w
            h = m_video.m_objectwrp.h
        End If
        ' GetExportFileName may copy the sound into the web folder while building the src.
        Dim str As String = "   <" & m_element & " id='" & userid & "Inner' src='" & GetExportFileName() & "'" & _
                            " width='" & CStr(w) & "' height='" & CStr(h) & "'"
        If m_video.m_controlbar Then str = str & " controls"
        If m_video.m_autostart Then str = str & " autoplay"
        If m_video.m_loop Then str = str & " loop"
        If Not m_video.m_contextmenu Then str = str & " oncontextmenu='return false;'"
        fio.WriteString(str & "></" & m_element & ">")

        If strFrameEnd.Count > 0 Then fio.WriteString(strFrameEnd)
        fio.WriteString("</div>")
        Return True
    End Function

    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        ' m_name tells the script whether the object is audio or video, since the audio subclass
        ' sets its own.
        fio.WriteString("LMObjects[objindex++] = LMVideoSound(" & strBaseParam & "," & _
                        m_video.m_autostart.ToString.ToLower & ",'" & m_name & "');")
        Return True
    End Function

End Class
