Imports System.IO

''' <summary>
''' Base of the player technologies: keeps the kernel, the sound object, the control-bar images
''' and the preview panel, draws the object in the editor and writes the embed fallback.
''' </summary>
Public MustInherit Class CTechnologie
    Public m_kernel As LMHypKernelWrp11.CLMKernel
    Public m_video As OBJSnd
    ' The control bar's left end, middle slice and right end; CB1's height is the object's height.
    Public m_bmpCB1 As Bitmap
    Public m_bmpCB2 As Bitmap
    Public m_bmpCB3 As Bitmap
    Public m_panPreview As System.Windows.Forms.Panel

    Public Sub New(ByVal k As LMHypKernelWrp11.CLMKernel, ByVal v As OBJSnd)
        m_kernel = k
        m_video = v
    End Sub

    Public Overridable Sub PlayerCreate(ByVal p As System.Windows.Forms.Panel)
        m_panPreview = p
    End Sub

    ''' <summary>
    ''' Runs after the variant has removed its player: whatever is left in the panel goes too.
    ''' </summary>
    Public Overridable Sub PlayerDestroy()
        If m_panPreview IsNot Nothing Then m_panPreview.Controls.Clear()
    End Sub

    Public Overridable Sub PlayerLoadFile(ByVal filename As String)
    End Sub

    ''' <summary>
    ''' The object stretches horizontally: CB1 at the left end, CB3 at the right end and CB2
    ''' stretched between them.
    ''' </summary>
    Public Sub Draw(ByVal graf As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        graf.DrawImage(m_bmpCB1, x, y, m_bmpCB1.Width, h)
        graf.DrawImage(m_bmpCB2, x + m_bmpCB1.Width, y, w - m_bmpCB1.Width - m_bmpCB3.Width, h)
        graf.DrawImage(m_bmpCB3, x + w - m_bmpCB3.Width, y, m_bmpCB3.Width, h)
    End Sub

    ''' <summary>
    ''' The fallback inside each object block: the file itself, with the object's size,
    ''' autostart and loop.
    ''' </summary>
    Public Sub WriteEmbed(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal fileName As String)
        Dim ob As LMHypKernelWrp11.CLMObject = m_video.m_objectwrp
        fio.WriteString("   <embed src='" & fileName & "' width='" & CStr(ob.w) & "' height='" & CStr(ob.h) & _
                        "' autostart='" & m_video.m_autostart.ToString.ToLower & _
                        "' loop='" & m_video.m_loop.ToString.ToLower & "'>")
    End Sub

    ''' <summary>
    ''' The sound's name in the exported page: an online name ("/") or a file under the web
    ''' folder is kept, any other file is copied into the web folder; relative to the web folder.
    ''' "" when there is no file.
    ''' </summary>
    Public Function GetExportFileName() As String
        Dim newName As String = ""
        If m_video.m_filename = "" Then Return ""
        If m_video.m_filename.IndexOf("/") >= 0 Or m_video.m_filename.IndexOf(m_kernel.WebPath) >= 0 Then
            newName = m_video.m_filename
        Else
            Dim namereturn As Integer = m_kernel.GetExportName(m_video.m_filename, newName)
            If namereturn <> 0 And namereturn <> 1 Then
                Directory.CreateDirectory(New FileInfo(newName).DirectoryName)
                m_kernel.FCopyCheckDate(m_video.m_filename, newName)
            End If
        End If
        Return m_kernel.FileToRelatifPathWeb(newName)
    End Function

    Public MustOverride Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String) As Boolean
    Public MustOverride Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
End Class
