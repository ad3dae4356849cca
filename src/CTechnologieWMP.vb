' Hosts a Windows Media Player ActiveX control for previewing a video, and writes the HTML and
' script that embed that player on an exported page. PlayerCreate builds the control once, and
' PlayerLoadFile points its URL at the file, building the control first when needed. PlayerDestroy
' clears the URL, removes and disposes the control and resets the field, so the next create starts
' fresh. ExportHTMLLayoutObjectPre resolves the video path, copying local files into the export
' tree when required, and writes two object blocks filled by WriteParam; ExportToDHTML writes the
' script registration.
Imports System.IO
Imports System.Drawing.Bitmap

Public Class CTechnologieWMP
    Inherits CTechnologie
    ''' <summary>
    ''' Nothing until PlayerCreate builds the control, and again after PlayerDestroy; PlayerCreate
    ''' returns early while it is set.
    ''' </summary>
    Private playerWMP As AxWMPLib.AxWindowsMediaPlayer

    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd, ByVal resman As System.Resources.ResourceManager)
        MyBase.New(k, v)

        m_bmpCB1 = resman.GetObject("WMPCB1")
        m_bmpCB2 = resman.GetObject("WMPCB2")
        m_bmpCB3 = resman.GetObject("WMPCB3")

    End Sub


    Public Overrides Sub PlayerCreate(ByVal p As System.Windows.Forms.Panel)
        ' The height is set before the early exit, so it is reapplied even when the control
        ' already exists.
        p.Height = m_bmpCB1.Height + 2
        If Not playerWMP Is Nothing Then
            Exit Sub
        End If
        MyBase.PlayerCreate(p)

        Me.m_panPreview.Controls.Clear()
        Try
            ' If the constructor throws, playerWMP stays Nothing and the panel is shown empty;
            ' PlayerLoadFile then exits at its second check.
            Me.playerWMP = New AxWMPLib.AxWindowsMediaPlayer
            playerWMP.Dock = DockStyle.Fill
            m_panPreview.Controls.Add(playerWMP)
        Catch e As Exception
        End Try
        m_panPreview.Show()

    End Sub

    Public Overrides Sub PlayerDestroy()
        If Not playerWMP Is Nothing Then
            Try
                ' Any error from clearing the URL is ignored, so removal and disposal still
                ' happen.
                playerWMP.URL = ""
            Catch e As Exception

            End Try
            m_panPreview.Controls.Remove(playerWMP)
            playerWMP.Dispose()
            playerWMP = Nothing
        End If
        MyBase.PlayerDestroy()
    End Sub


    Public Overrides Sub PlayerLoadFile(ByVal filename As String)
        If playerWMP Is Nothing Then
            If m_panPreview Is Nothing Then Exit Sub
            PlayerCreate(m_panPreview)
        End If
        If playerWMP Is Nothing Then Exit Sub
        Try
            ' A URL the control rejects is reported to the user in a message box rather than
            ' silently ignored.
            playerWMP.URL = filename
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub


    Public Sub WriteParam(ByVal fio As KernFileIO.KernFileIO)
        fio.WriteString("   <param name='TransparentAtStart' value='false'>")
        fio.WriteString("   <param name='AnimationatStart' value='false'>")
        fio.WriteString("   <param name='ClickToPlay' value='true'>")
        fio.WriteString("   <param name='AutoSize' value='false'>")

        ' PlayCount is written only when looping is on; otherwise the param is left out.
        If m_video.m_loop Then
            fio.WriteString("   <param name='PlayCount' value='9999'>")
        End If
        If m_video.m_autostart Then
            fio.WriteString("   <param name='AutoStart' value='true'>")
        Else
            fio.WriteString("   <param name='AutoStart' value='false'>")
        End If
        ' The control-bar flag sets both ShowControls and uiMode, and in ExportHTMLLayoutObjectPre
        ' it also decides whether the object gets a nonzero size.
        If m_video.m_controlbar Then
            fio.WriteString("   <param name='ShowControls' value='true'>")
            fio.WriteString("   <param name='uiMode' value='full'>")
        Else
            fio.WriteString("   <param name='ShowControls' value='false'>")
            fio.WriteString("   <param name='uiMode' value='none'>")
        End If
        If m_video.m_contextmenu Then
            fio.WriteString("   <param name='EnableContextMenu' value='true'>")
        Else
            fio.WriteString("   <param name='EnableContextMenu' value='false'>")
        End If
    End Sub

    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String) As Boolean
        fio.WriteString("<div id='" & userid & "'>")
        If strFrameStart.Count > 0 Then fio.WriteString(strFrameStart)

        Dim w As Integer = 0
        Dim h As Integer = 0
        ' Without the control bar, the object is written as width='0' height='0'.
        If m_video.m_controlbar Then
            Dim ob As LMHypKernelWrp11.CLMObject = m_video.m_objectwrp
            w = ob.w
            h = ob.h
        End If
        Dim newName As String = ""
        ' An empty filename skips resolution, so the src and url params are written with empty
        ' values.
        If (m_video.m_filename <> "") Then
            If m_video.m_filename.IndexOf("/") >= 0 Then
                'The file is an online file.
                newName = m_video.m_filename
            Else
                If m_video.m_filename.IndexOf(m_kernel.WebPath) >= 0 Then
                    newName = m_video.m_filename
                Else
                    ' newName holds the export path after this call; return codes other than 0 or
                    ' 1 lead to creating its folder and copying the source with FCopyCheckDate.
                    Dim namereturn As Integer = m_kernel.GetExportName(m_video.m_filename, newName)
                    If namereturn <> 0 And namereturn <> 1 Then
                        Dim fi As New System.IO.FileInfo(newName)
                        System.IO.Directory.CreateDirectory(fi.DirectoryName)
                        m_kernel.FCopyCheckDate(m_video.m_filename, newName)
                    End If
                End If
            End If
            newName = m_kernel.FileToRelatifPathWeb(newName)
        End If


        ' The first block passes the file in a src param and the second in a url param with a
        ' classid; the conditional comments let a browser read only one block.
        fio.WriteString("<!--[if !IE]> <-->")
        fio.WriteString("   <object ID='" & userid & "Inner' type='application/x-ms-wmp'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        fio.WriteString("   <param name='src' value='" & newName & "'>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<!--> <![endif]-->")

        fio.WriteString("<!--[if IE]>")
        fio.WriteString("   <object ID='" & userid & "Inner' type='video/x-ms-wmv' classid='CLSID:6BF52A52-394A-11D3-B153-00C04F79FAA6'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        fio.WriteString("   <param name='url' value='" & newName & "'>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<![endif]-->")

        If strFrameEnd.Count > 0 Then fio.WriteString(strFrameEnd)
        fio.WriteString("</div>")
        Return True
    End Function
    ''' <summary>
    ''' For example, with strBaseParam a,b and autostart off, this writes LMObjects[objindex++] =
    ''' LMVideoSound(a,b,false,'WMP');.
    ''' </summary>
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Dim str As String
        str = "LMObjects[objindex++] = LMVideoSound(" & strBaseParam & ","
        If m_video.m_autostart Then
            str = str & "true,"
        Else
            str = str & "false,"
        End If
        str = str & "'WMP');"
        fio.WriteString(str)
        Return True
    End Function

End Class
