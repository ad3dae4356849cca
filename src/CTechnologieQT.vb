' Hosts a QuickTime ActiveX control in the preview panel and writes the HTML and script that embed
' a QuickTime video on an exported page. PlayerCreate builds the control and PlayerLoadFile sets
' its URL, building the control first when none exists. PlayerDestroy clears the URL, then
' detaches and disposes the control and resets the field, so a later call builds a fresh one. For
' export, ExportHTMLLayoutObjectPre resolves the video path and writes two object blocks, each
' filled by WriteParam, while ExportToDHTML writes the script registration line.
Imports System.IO
Imports System.Drawing.Bitmap

Public Class CTechnologieQT
    Inherits CTechnologie
    ''' <summary>
    ''' Nothing until setup succeeds, and again after PlayerDestroy or a failed setup; PlayerCreate
    ''' returns early and PlayerLoadFile skips creation while it is set.
    ''' </summary>
    Private playerQT As AxQTOControlLib.AxQTControl

    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd, ByVal resman As System.Resources.ResourceManager)
        MyBase.New(k, v)

        m_bmpCB1 = resman.GetObject("QTCB1")
        m_bmpCB2 = resman.GetObject("QTCB2")
        m_bmpCB3 = resman.GetObject("QTCB3")

    End Sub

    Public Overrides Sub PlayerCreate(ByVal p As System.Windows.Forms.Panel)
        ' The height is set before the early exit, so a call while a player already exists still
        ' resizes the panel.
        p.Height = m_bmpCB1.Height + 4
        If Not playerQT Is Nothing Then
            Exit Sub
        End If
        p.Height = m_bmpCB1.Height + 5
        MyBase.PlayerCreate(p)
        ' With no video filename, the base setup still runs but no control is built, so playerQT
        ' stays Nothing.
        If m_video.m_filename = "" Then Exit Sub

        Me.m_panPreview.Controls.Clear()
        Try
            playerQT = New AxQTOControlLib.AxQTControl
            ' CreateControl runs before the control is added and configured; an exception anywhere
            ' in this block ends in the catch.
            playerQT.CreateControl()
            m_panPreview.Controls.Add(playerQT)
            playerQT.Dock = DockStyle.Fill
            playerQT.Sizing = QTOControlLib.QTSizingModeEnum.qtMovieFitsControl
            playerQT.MovieControllerVisible = True
            playerQT.URL = ""
        Catch ex As Exception
            ' A control that failed to set up is dropped, so PlayerLoadFile finds no player.
            playerQT = Nothing
        End Try
        m_panPreview.Show()
    End Sub

    Public Overrides Sub PlayerDestroy()
        If Not playerQT Is Nothing Then
            Try
                playerQT.URL = ""
            Catch e As Exception

            End Try
            m_panPreview.Controls.Remove(playerQT)
            playerQT.Dispose()
            playerQT = Nothing
        End If
        MyBase.PlayerDestroy()
    End Sub

    Public Overrides Sub PlayerLoadFile(ByVal filename As String)
        ' The control is created on demand only when a preview panel is known; the second check
        ' exits if creation failed or the video had no filename.
        If playerQT Is Nothing Then
            If m_panPreview Is Nothing Then Exit Sub
            PlayerCreate(m_panPreview)
        End If
        If playerQT Is Nothing Then Exit Sub

        Try
            playerQT.URL = filename
        Catch e As Exception

        End Try

        playerQT.AutoPlay = "True"
    End Sub

    ''' <summary>
    ''' Writes the param tags shared by both object blocks; Loop appears only when looping is on,
    ''' while scale, autoplay, controller and EnableContextMenu are always written.
    ''' </summary>
    Public Sub WriteParam(ByVal fio As KernFileIO.KernFileIO)
        fio.WriteString("   <param name='scale' value='tofit'>")
        If m_video.m_loop Then
            fio.WriteString("   <param name='Loop' value='true'>")
        End If
        If m_video.m_autostart Then
            fio.WriteString("   <param name='autoplay' value='true'>")
        Else
            fio.WriteString("   <param name='autoplay' value='false'>")
        End If
        If m_video.m_controlbar Then
            fio.WriteString("   <param name='controller' value='true'>")
        Else
            fio.WriteString("   <param name='controller' value='false'>")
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
        ' The size comes from the object only when the control bar is on; otherwise the tags read
        ' width='0' height='0'.
        If m_video.m_controlbar Then
            Dim ob As LMHypKernelWrp11.CLMObject = m_video.m_objectwrp
            w = ob.w
            h = ob.h
        End If
        Dim newName As String = ""
        ' An empty filename skips resolution and leaves newName empty, so the data and src
        ' attributes are written empty.
        If (m_video.m_filename <> "") Then
            If m_video.m_filename.IndexOf("/") >= 0 Then
                'The file is an online file.
                newName = m_video.m_filename
            Else
                If m_video.m_filename.IndexOf(m_kernel.WebPath) >= 0 Then
                    newName = m_video.m_filename
                Else
                    ' The export path is read back from newName; for return codes other than 0 or
                    ' 1 its folder is created and the source copied there with FCopyCheckDate.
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


        ' The two blocks sit in opposite conditional comments, so a browser reads only one; the
        ' second adds a classid, a codebase and a src param in place of the data attribute.
        fio.WriteString("<!--[if !IE]> <-->")
        fio.WriteString("   <object ID='" & userid & "Inner' type='video/quicktime' data='" & newName & "'")
        fio.WriteString("   pluginspage='http://www.apple.com/quicktime/download/'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<!--> <![endif]-->")

        fio.WriteString("<!--[if IE]>")
        fio.WriteString("   <object ID='" & userid & "Inner' type='video/quicktime' classid='CLSID:02BF25D5-8C17-4B23-BC80-D3488ABDDC6B'")
        fio.WriteString("   codebase='http://www.apple.com/qtactivex/qtplugin.cab'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        fio.WriteString("   <param name='src' value='" & newName & "'>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<![endif]-->")

        If strFrameEnd.Count > 0 Then fio.WriteString(strFrameEnd)
        fio.WriteString("</div>")
        Return True
    End Function
    ''' <summary>
    ''' For example, with strBaseParam a,b and autostart on, this writes LMObjects[objindex++] =
    ''' LMVideoSound(a,b,true,'QT');.
    ''' </summary>
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Dim str As String
        str = "LMObjects[objindex++] = LMVideoSound(" & strBaseParam & ","
        If m_video.m_autostart Then
            str = str & "true,"
        Else
            str = str & "false,"
        End If
        str = str & "'QT');"
        fio.WriteString(str)
        Return True
    End Function

End Class
