' Stand-in for the page editor's kernel wrapper (LMHypKernelWrp11): the editor can't be had.
' It works on a project folder and a page file, hands out local paths in Windows form ("\")
' and records the calls the host would act on.
Namespace LMHypKernelWrp11

    Public Class CLMKernel
        Private m_project As String
        Private m_page As String
        ' Each call to PushUndoModifyObject, ReflectPropertyChange and ReflectSizeChange, in order.
        Public Calls As New List(Of String)
        ' Each missing file that CheckFile reported.
        Public MissingFiles As New List(Of String)

        Public Sub New(ByVal projectFolder As String, ByVal pageFile As String)
            m_project = projectFolder.Replace("/", "\").TrimEnd("\"c) & "\"
            m_page = pageFile.Replace("/", "\")
        End Sub

        Public ReadOnly Property WebPath() As String
            Get
                Return m_project & "web\"
            End Get
        End Property

        Public ReadOnly Property GetCurrentPageFilename() As String
            Get
                Return m_page
            End Get
        End Property

        Public Function FileToAbsolutePath(ByVal name As String) As String
            ' An online name ("/") or a rooted path stays as it is.
            If name.IndexOf("/") >= 0 Or name.StartsWith("\") Then Return name
            Return m_project & name
        End Function

        Public Function FileToRelatifPath(ByVal name As String) As String
            If name.StartsWith(m_project, StringComparison.OrdinalIgnoreCase) Then Return name.Substring(m_project.Length)
            Return name
        End Function

        Public Function FileToRelatifPathWeb(ByVal name As String) As String
            If Not name.StartsWith(WebPath, StringComparison.OrdinalIgnoreCase) Then Return name
            Return name.Substring(WebPath.Length).Replace("\", "/")
        End Function

        ' Names the file's copy in the web folder's sounds folder: 0 when the source is missing,
        ' 1 when the copy is up to date, 2 when it must be copied.
        Public Function GetExportName(ByVal name As String, ByRef newName As String) As Integer
            newName = WebPath & "sounds\" & Path.GetFileName(name)
            If Not File.Exists(name) Then Return 0
            If File.Exists(newName) AndAlso File.GetLastWriteTime(newName) >= File.GetLastWriteTime(name) Then Return 1
            Return 2
        End Function

        Public Sub FCopyCheckDate(ByVal source As String, ByVal target As String)
            If File.Exists(target) AndAlso File.GetLastWriteTime(target) >= File.GetLastWriteTime(source) Then Exit Sub
            File.Copy(source, target, True)
        End Sub

        ' Copies the file into the project's folder and hands the copy's path back.
        Public Sub ImportFileToProject(ByRef name As String, ByVal folder As String)
            If Not File.Exists(name) Then Exit Sub
            Dim target As String = m_project & folder & "\" & Path.GetFileName(name)
            Directory.CreateDirectory(m_project & folder)
            If Not String.Equals(Path.GetFullPath(target), Path.GetFullPath(name)) Then File.Copy(name, target, True)
            name = target
        End Sub

        Public Sub CheckFile(ByVal name As String, ByVal a As Integer, ByVal b As Integer, _
                             ByVal page As String, ByVal objectname As String, ByVal message As String)
            If name.IndexOf("/") >= 0 Or File.Exists(name) Then Exit Sub
            Console.Error.WriteLine(message & ": " & name & " (" & objectname & ", " & page & ")")
            MissingFiles.Add(name)
        End Sub

        Public Sub PushUndoModifyObject(ByVal obj As CLMObject, ByVal b As Boolean)
            Calls.Add("PushUndoModifyObject " & obj.objectname)
        End Sub

        Public Sub ReflectPropertyChange(ByVal objectname As String)
            Calls.Add("ReflectPropertyChange " & objectname)
        End Sub

        Public Sub ReflectSizeChange(ByVal objectname As String)
            Calls.Add("ReflectSizeChange " & objectname)
        End Sub
    End Class

    ' The editor's object: the fields the plug-in reads and writes.
    Public Class CLMObject
        Private m_kernel As CLMKernel
        Public objectname As String
        Public dllname As String
        Public w As Integer
        Public h As Integer
        Public floating As Integer
        Public margin_top As Integer
        Public margin_bottom As Integer
        Public margin_left As Integer
        Public margin_right As Integer
        Public IsFullWidth As Boolean
        Public IsInitialyVisible As Boolean = True

        Public Sub New(ByVal kernel As CLMKernel, ByVal name As String, ByVal dll As String)
            m_kernel = kernel
            objectname = name
            dllname = dll
        End Sub

        Public Sub GetKernel(ByRef kernel As CLMKernel)
            kernel = m_kernel
        End Sub
    End Class

End Namespace
