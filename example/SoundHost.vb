Imports KernelManageObject
Imports LMHypKernelWrp11
Imports LMWebCreatorCommon
Imports LMWebCreatorKernelRes11
Imports ZalteNo

''' <summary>
''' Does the page editor's part for one sound object, and no more:
''' SoundHost PAGEFILE [--mobile] [drop FILE | tab | copy | info | save | export] ...
''' </summary>
Module SoundHost
    ''' <summary>
    ''' The editor object behind the current sound. Each NewObject call replaces it, so after a copy
    ''' it belongs to the new object, and it is what PrintSettings, Export and ShowWindow read for
    ''' the name and size.
    ''' </summary>
    Private m_kernel As CLMKernel
    Private m_obj As CLMObject
    ''' <summary>
    ''' The sound object that every command acts on. The copy command swaps in a new one.
    ''' </summary>
    Private m_snd As OBJSnd
    ''' <summary>
    ''' The absolute page path. The page is read once at start-up and the save command overwrites
    ''' it.
    ''' </summary>
    Private m_page As String

    ''' <summary>
    ''' Runs the commands after the page path from left to right against the one current object. It
    ''' returns 2 when there are no arguments or a command is unknown, and 0 otherwise.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: SoundHost PAGEFILE [--mobile] [drop FILE | tab | copy | info | save | export] ...")
            Return 2
        End If
        ' Making the path absolute lets GetDirectoryName give the project folder even for a bare
        ' file name such as "page.txt".
        m_page = Path.GetFullPath(args(0))
        Context.AppCtx.Lang = "en-US"
        ' Index 0 is the page path, so only a later "--mobile" sets the flag. It is set before the
        ' sound object is created.
        Context.CoreCtx.IsMobile = Array.IndexOf(args, "--mobile") > 0
        ' The page's folder becomes the project folder, and the kernel's WebPath is built from it.
        m_kernel = New CLMKernel(Win(Path.GetDirectoryName(m_page)), Win(m_page))
        Context.AppCtx.Kernel = m_kernel
        ' A shared field that the sound library dialog reads when it is built, so it must be set
        ' before any dialog opens.
        FormSelectSound.LibraryFolder = Path.Combine(Path.GetDirectoryName(m_page), "SOUNDS")
        ' NewObject sets the width to 300, and the next line's ByRef call can then overwrite both
        ' sides of the size.
        m_snd = NewObject("Sound1")
        ' A new object takes its default size.
        m_snd.GetDefaultWH(m_obj.w, m_obj.h)

        ' Without a page file nothing is loaded, and the object keeps its defaults.
        If File.Exists(m_page) Then
            Using reader As New StreamReader(m_page)
                ' Skips lines up to the object's marker line. If the marker never appears, the
                ' loop stops at the end of the file and Load gets a reader with nothing left.
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing OrElse line = m_snd.SetPageMarkerTag() Then Exit Do
                Loop
                ' Load reads from the same reader, so it starts on the line after the marker. Save
                ' writes the marker, then the object's data, then "}", which keeps that layout.
                Console.WriteLine("load: " & m_snd.Load(New KernFileIO.KernFileIO(reader)))
            End Using
        End If
        PrintSettings()

        ' Starts at 1 because args(0) is the page path.
        Dim i As Integer = 1
        While i < args.Length
            Select Case args(i)
                Case "drop"
                    ' Drop takes the next argument as its file, and the increment at the end of
                    ' the loop then steps past that argument.
                    i += 1
                    Dim name As String = Win(Path.GetFullPath(args(i)))
                    ' The host stores the name only when the object accepts the drop.
                    Dim accepted As Boolean = m_snd.SupportFileDropped(name)
                    If accepted Then m_snd.m_filename = name
                    Console.WriteLine("drop " & name & ": " & accepted)
                Case "tab"
                    ' Blocks until the window is closed.
                    ShowWindow()
                Case "copy"
                    ' The copy gets a fresh editor object that starts 300 wide, and the original
                    ' object is dropped. Whether the copy keeps the original's size depends on
                    ' CopyFrom.
                    Dim copy As OBJSnd = NewObject("Sound2")
                    copy.CopyFrom(m_snd)
                    m_snd = copy
                    PrintSettings()
                Case "info"
                    PrintInfo()
                Case "save"
                    ' PreSave runs before the writer opens, because opening the writer empties the
                    ' page file.
                    m_snd.PreSave()
                    Using writer As New StreamWriter(m_page)
                        Dim fio As New KernFileIO.KernFileIO(writer)
                        fio.WriteString(m_snd.SetPageMarkerTag())
                        m_snd.Save(fio)
                        fio.WriteString("}")
                    End Using
                    Console.WriteLine("saved " & m_page)
                Case "export"
                    Export()
                ' Already handled before the loop, so here it is only skipped, wherever it
                ' appears.
                Case "--mobile"
                Case Else
                    Console.Error.WriteLine("unknown command: " & args(i))
                    Return 2
            End Select
            i += 1
        End While
        Return 0
    End Function

    ' The host hands the plug-in local paths in Windows form.
    Private Function Win(ByVal name As String) As String
        Return name.Replace("/", "\")
    End Function

    Private Function NewObject(ByVal name As String) As OBJSnd
        ' The DLL name is the file name of the assembly that holds OBJSnd. ShowWindow uses it as
        ' the key into the shared tab-element table.
        m_obj = New CLMObject(m_kernel, name, Path.GetFileName(GetType(OBJSnd).Assembly.Location)) With {.w = 300}
        Dim snd As New OBJSnd
        snd.Init(m_obj)
        Return snd
    End Function

    Private Sub PrintSettings()
        Console.WriteLine("object " & m_snd.ObjectName & ": file '" & m_snd.m_filename & "', technology " & m_snd.m_technologieflag & _
                          ", autostart " & m_snd.m_autostart & ", control bar " & m_snd.m_controlbar & _
                          ", context menu " & m_snd.m_contextmenu & ", loop " & m_snd.m_loop & ", size " & m_obj.w & "x" & m_obj.h)
    End Sub

    Private Sub PrintInfo()
        ' These are filled by reference. If the object does not override the getters, they stay at
        ' 0 and False.
        Dim w, h As Integer
        Dim bMove, bProp, bLeft, bTop, bRight, bBottom As Boolean
        m_snd.GetDefaultWH(w, h)
        m_snd.GetAnchorFlags(bMove, bProp, bLeft, bTop, bRight, bBottom)
        Console.WriteLine("info '" & m_snd.GetInfo() & "'; default size " & w & "x" & h & _
                          "; anchors move " & bMove & " proportional " & bProp & " left " & bLeft & " top " & bTop & _
                          " right " & bRight & " bottom " & bBottom & "; link " & m_snd.WantLink() & _
                          "; mouse events " & m_snd.WantDefaultMouseEvents() & "; control bar actions " & _
                          m_snd.WantDefaultControlBarActions() & "; preset " & m_snd.GetPresetName() & "; name " & m_snd.ObjectName)
    End Sub

    Private Sub Export()
        ' The folder must exist before the StreamWriter opens. WebPath ends in "\", so the file
        ' names can be joined directly onto it.
        Directory.CreateDirectory(m_kernel.WebPath)
        Dim tabIndex As Integer = 0
        Using writer As New StreamWriter(m_kernel.WebPath & "index.html")
            Dim fio As New KernFileIO.KernFileIO(writer)
            fio.WriteString("<html><head><style>")
            ' Places the object at 10,10 with its current size. The frame rule is empty, so only
            ' the object's rule is handed over.
            m_snd.ExportCSSObject(fio, "#" & m_obj.objectname & "{position:absolute;left:10px;top:10px;width:" & m_obj.w & _
                                  "px;height:" & m_obj.h & "px;}", "", m_obj.objectname, 1, True, 10, 10, m_obj.w, m_obj.h)
            fio.WriteString("</style></head><body>")
            m_snd.ExportHTMLLayoutObjectPre(fio, "", "", "", m_obj.objectname, tabIndex)
            ' Declares LMObjects and objindex, because the technology's script line (for example
            ' in CTechnologieHTML5Video) appends with LMObjects[objindex++]. The base parameter is
            ' the quoted name, for example 'Sound1'.
            fio.WriteString("<script>var LMObjects = new Array(); var objindex = 0;")
            m_snd.ExportToDHTML(fio, m_obj.objectname, "'" & m_obj.objectname & "'")
            fio.WriteString("</script></body></html>")
        End Using
        Using bmp As New Bitmap(m_obj.w, m_obj.h), graf As Graphics = Graphics.FromImage(bmp)
            m_snd.Draw(graf, 0, 0, m_obj.w, m_obj.h)
            SavePng(bmp, "editor.png")
        End Using
        ' The thumbnail is always 64x64, whatever the object's size.
        Using bmp As New Bitmap(64, 64), graf As Graphics = Graphics.FromImage(bmp)
            m_snd.DrawThumbnail(graf, 64, 64)
            SavePng(bmp, "thumb.png")
        End Using
        Console.WriteLine("exported " & m_kernel.WebPath & "index.html")
    End Sub

    ' Through a stream, which takes the web folder's Windows-form path.
    Private Sub SavePng(ByVal bmp As Bitmap, ByVal name As String)
        Using fs As FileStream = File.Create(m_kernel.WebPath & name)
            bmp.Save(fs, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' The editor's window for the object: its tabs, its property grid and its picture.
    Private Sub ShowWindow()
        Dim frm As New Form With {.Text = "Sound object " & m_snd.ObjectName, .ClientSize = New Size(720, 420)}
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim pages As New List(Of TabPage)
        ' The first page is handed to the object itself, and the other three get the host's
        ' controls.
        For Each title As String In New String() {"Sound", "Options", "Actions", "Position"}
            pages.Add(New TabPage(title))
        Next
        tabs.TabPages.AddRange(pages.ToArray())
        m_snd.ShowTabElement(pages(0))
        Dim options As New TabOptions With {.Dock = DockStyle.Fill}
        Dim actions As New UserControl
        Dim position As New TabPosition
        ' The controls are placed on their pages before the object is handed them.
        pages(1).Controls.Add(options)
        pages(2).Controls.Add(actions)
        pages(3).Controls.Add(position)
        m_snd.SetTabOptions(options)
        m_snd.SetTabActions(actions)
        m_snd.SetTabPosition(position)
        Dim grid As New PropertyGrid With {.Dock = DockStyle.Right, .Width = 260, .SelectedObject = m_snd.GetPropertyClass()}
        ' The panel is 8 pixels taller than the object, which leaves a 4-pixel margin at the Draw
        ' offset of 4,4.
        Dim picture As New Panel With {.Dock = DockStyle.Bottom, .Height = m_obj.h + 8}
        AddHandler picture.Paint, Sub(s, e) m_snd.Draw(e.Graphics, 4, 4, m_obj.w, m_obj.h)
        ' WinForms lays out docked controls from the last one added to the first, so the picture
        ' and the grid take their space before the tabs fill what is left.
        frm.Controls.AddRange(New Control() {tabs, grid, picture})
        ' On close, the tab element stored under this object's DLL name is cast to TabSound and
        ' finished.
        AddHandler frm.FormClosed, Sub() CType(CLMManageObject.m_tabelems(m_obj.dllname), TabSound).Finish()
        Application.Run(frm)
        ' Printed after the window closes, so it shows any edits made there.
        PrintSettings()
    End Sub
End Module
