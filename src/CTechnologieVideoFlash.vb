' Previews a video through a Flash control that runs the bundled player movie lmplayer.swf, and
' exports the HTML and script that embed that player on a page. PlayerLoadFile rebuilds the
' control through PlayerCreate, copies lmplayer.swf from the program folder into the video's
' folder and loads that copy with the video name in its query. fi_ToRemove records the copy so
' that RemoveFile, called from PlayerLoadFile and PlayerDestroy, can delete it.
' ExportHTMLLayoutObjectPre resolves the video path and builds a player URL carrying option flags,
' and WriteParam and ExportToDHTML add the params and the script line.
Imports System.IO
Imports System.Drawing.Bitmap

Public Class CTechnologieVideoFlash
    Inherits CTechnologie
    ''' <summary>
    ''' Set only after a successful copy; RemoveFile clears it whether or not the delete works.
    ''' </summary>
    Private fi_ToRemove As FileInfo = Nothing
    Private playerFlashVideo As AxShockwaveFlashObjects.AxShockwaveFlash

    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd, ByVal resman As System.Resources.ResourceManager)
        MyBase.New(k, v)

        m_bmpCB1 = resman.GetObject("FVCB1")
        m_bmpCB2 = resman.GetObject("FVCB2")
        m_bmpCB3 = resman.GetObject("FVCB3")

    End Sub

    ''' <summary>
    ''' Delete errors are swallowed and the field is cleared anyway, so a file that could not be
    ''' deleted is not tried again.
    ''' </summary>
    Private Sub RemoveFile()
        If fi_ToRemove Is Nothing Then Exit Sub
        Try
            fi_ToRemove.Delete()
        Catch e As Exception

        End Try
        fi_ToRemove = Nothing
    End Sub

    Public Overrides Sub PlayerCreate(ByVal p As System.Windows.Forms.Panel)
        ' Unlike the other variants there is no early exit: each call builds a new Flash control,
        ' and the previous one is disposed and dropped from the panel.
        p.Height = m_bmpCB1.Height + 4
        MyBase.PlayerCreate(p)
        If Not playerFlashVideo Is Nothing Then playerFlashVideo.Dispose()
        Me.m_panPreview.Controls.Clear()
        Try
            Me.playerFlashVideo = New AxShockwaveFlashObjects.AxShockwaveFlash
            Me.playerFlashVideo.Dock = DockStyle.Fill
            m_panPreview.Controls.Add(playerFlashVideo)
        Catch e As Exception
        End Try
        m_panPreview.Show()
        Try
            Dim fi As New FileInfo(Application.ExecutablePath)
            ' Loads the player movie from the program folder with no video; a missing file or a
            ' control that failed to build is ignored.
            Me.playerFlashVideo.LoadMovie(0, fi.Directory.FullName & "\lmplayer.swf")
        Catch e As Exception

        End Try

    End Sub

    Public Overrides Sub PlayerDestroy()
        If Not playerFlashVideo Is Nothing Then
            playerFlashVideo.Dispose()
        End If
        RemoveFile()
        MyBase.PlayerDestroy()
    End Sub


    Public Overrides Sub PlayerLoadFile(ByVal filename As String)
        ' The control is rebuilt before the checks, so an empty or missing filename still leaves a
        ' fresh control showing the bare player movie.
        PlayerCreate(m_panPreview)
        Try
            If filename = "" Then
                Exit Sub
            End If
            ' An exception from these checks is swallowed, and the method goes on to the copy
            ' below.
            If Not File.Exists(filename) Then
                Exit Sub
            End If
        Catch e As Exception

        End Try
        Dim fi As New FileInfo(Application.ExecutablePath)
        Dim fip As New FileInfo(filename)
        Dim dep As String
        Dim arr As String
        dep = fi.Directory.FullName & "\lmplayer.swf"
        ' The player must sit next to the video because the query passes only fip.Name; for
        ' C:\v\clip.flv the load is C:\v\lmplayer.swf?file=clip.flv&autostart=true.
        arr = fip.Directory.FullName & "\lmplayer.swf"
        ' The previous preview's copy goes first, so one from another folder is not left behind.
        RemoveFile()
        Try
            ' File.Copy does not overwrite; if a file is already there the error is ignored and
            ' that file is loaded, but only a copy made here is deleted later.
            File.Copy(dep, arr)
            fi_ToRemove = New FileInfo(arr)
        Catch e As Exception
        End Try
        Try
            Me.playerFlashVideo.LoadMovie(0, arr & "?file=" & fip.Name & "&autostart=true")
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The menu param follows the context-menu setting; full screen and script access are written
    ''' as allowed in every case.
    ''' </summary>
    Public Sub WriteParam(ByVal fio As KernFileIO.KernFileIO)
        If m_video.m_contextmenu Then
            fio.WriteString("   <param name=""menu"" value=""true"">")
        Else
            fio.WriteString("   <param name=""menu"" value=""false"">")
        End If

        fio.WriteString("   <param name=""allowfullscreen"" value=""True"">")
        fio.WriteString("   <param name=""allowscriptaccess"" value=""always"">")
    End Sub

    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String) As Boolean
        fio.WriteString("<div id='" & userid & "'>")
        If strFrameStart.Count > 0 Then fio.WriteString(strFrameStart)

        Dim w As Integer = 0
        Dim h As Integer = 0
        ' Width and height stay 0 unless the control bar is on, so that flag also decides the
        ' object's size.
        If m_video.m_controlbar Then
            Dim ob As LMHypKernelWrp11.CLMObject = m_video.m_objectwrp

            w = ob.w
            h = ob.h

        End If
        Dim pla As String
        Dim source As String
        ' The exported page points at a player in the kernel's web path, made relative in the same
        ' way as the video name.
        pla = m_kernel.WebPath & "lmplayer.swf"
        pla = m_kernel.FileToRelatifPathWeb(pla)
        Dim newName As String = ""
        If m_video.m_filename <> "" Then
            If m_video.m_filename.IndexOf("/") >= 0 Then
                'The file is an online file.
                newName = m_video.m_filename
            Else
                If m_video.m_filename.IndexOf(m_kernel.WebPath) >= 0 Then
                    newName = m_video.m_filename
                Else
                    Dim namereturn As Integer = m_kernel.GetExportName(m_video.m_filename, newName)
                    ' newName holds the export path after this call; for return codes other than 0
                    ' or 1 its folder is created and the source copied there.
                    If namereturn <> 0 And namereturn <> 1 Then
                        Dim fi As New System.IO.FileInfo(newName)
                        System.IO.Directory.CreateDirectory(fi.DirectoryName)
                        m_kernel.FCopyCheckDate(m_video.m_filename, newName)
                    End If
                End If
            End If
            newName = m_kernel.FileToRelatifPathWeb(newName)
            source = pla & "?file=" & newName
        Else
            ' With no file the query still carries file, with an empty value.
            source = pla & "?file="
        End If
        ' Flags are appended in a fixed order; with newName media/x.flv, autostart on, control bar
        ' off and loop on, the query reads
        ' ?file=media/x.flv&autostart=true&controlbar=false&repeat=always.
        If m_video.m_autostart Then
            source = source & "&autostart=true"
        End If
        If Not m_video.m_controlbar Then
            source = source & "&controlbar=false"
        End If
        If m_video.m_loop Then
            source = source & "&repeat=always"
        End If

        fio.WriteString("<!--[if !IE]> <-->")
        ' In both blocks the movie URL is source, the player plus its query, while WriteEmbed
        ' still receives the plain video name.
        fio.WriteString("   <object ID='" & userid & "Inner' type='application/x-shockwave-flash' data='" & source & "'")
        fio.WriteString("   pluginspage='http://www.macromedia.com/go/getflashplayer'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<!--> <![endif]-->")

        fio.WriteString("<!--[if IE]>")
        fio.WriteString("   <object ID='" & userid & "Inner' type='application/x-shockwave-flash' classid='clsid:d27cdb6e-ae6d-11cf-96b8-444553540000'")
        fio.WriteString("   codebase='http://fpdownload.macromedia.com/pub/shockwave/cabs/flash/swflash.cab'")
        fio.WriteString("   width='" & CStr(w) & "'")
        fio.WriteString("   height='" & CStr(h) & "'>")
        fio.WriteString("   <param name=""movie"" value=""" & source & """>")
        WriteParam(fio)
        WriteEmbed(fio, userid, newName)
        fio.WriteString("   </object>")
        fio.WriteString("<![endif]-->")

        If strFrameEnd.Count > 0 Then fio.WriteString(strFrameEnd)
        fio.WriteString("</div>")
        Return True
    End Function
    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        Dim str As String
        str = "LMObjects[objindex++] = LMVideoSound(" & strBaseParam & ","
        If m_video.m_autostart Then
            str = str & "true,"
        Else
            str = str & "false,"
        End If
        ' With strBaseParam a,b and autostart off, the line reads LMObjects[objindex++] =
        ' LMVideoSound(a,b,false,'VideoFlash');.
        str = str & "'VideoFlash');"
        fio.WriteString(str)
        Return True
    End Function

End Class
