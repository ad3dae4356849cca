<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host's part in the tests, as the example host joins the plug-in: a project folder, the
''' kernel, the context and a new object.
''' </summary>
Module Host
    Public Kernel As CLMKernel
    ' The project folder, in Windows form, ending in "\".
    Public Folder As String
    Private m_form As Form

    Public Function NewSound(Optional ByVal mobile As Boolean = False) As ZalteNo.OBJSnd
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Folder = dir.Replace("/", "\") & "\"
        Context.CoreCtx.IsMobile = mobile
        Kernel = New CLMKernel(Folder, Folder & "page.txt")
        Context.AppCtx.Kernel = Kernel
        Dim snd As New ZalteNo.OBJSnd
        snd.Init(New CLMObject(Kernel, "Sound1", "ZalteNo.dll") With {.w = 300})
        Return snd
    End Function

    ' A sound file in the project folder.
    Public Function SoundFile(ByVal name As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(Folder & name))
        File.WriteAllText(Folder & name, "sound")
        Return Folder & name
    End Function

    Public Function Load(ByVal snd As ZalteNo.OBJSnd, ByVal ParamArray lines As String()) As Boolean
        Return snd.Load(New KernFileIO.KernFileIO(New StringReader(String.Join(vbLf, lines))))
    End Function

    Public Function Written(ByVal write As Action(Of KernFileIO.KernFileIO)) As String
        Dim sw As New StringWriter
        write(New KernFileIO.KernFileIO(sw))
        Return sw.ToString().Replace(vbCr, "")
    End Function

    ' The properties tab in a tab page of the host's window; Kernel.Calls then starts empty.
    Public Function ShowTab(ByVal snd As ZalteNo.OBJSnd) As ZalteNo.TabSound
        If m_form Is Nothing Then
            m_form = New Form With {.ClientSize = New Size(500, 400)}
            m_form.Controls.Add(New TabControl With {.Dock = DockStyle.Fill})
            m_form.Show()
        End If
        Dim tabs As TabControl = m_form.Controls(0)
        tabs.TabPages.Clear()
        tabs.TabPages.Add(New TabPage("Sound"))
        snd.ShowTabElement(tabs.TabPages(0))
        Application.DoEvents()
        Kernel.Calls.Clear()
        Return tabs.TabPages(0).Controls(0)
    End Function

    Public Function Find(ByVal tab As Control, ByVal name As String) As Control
        Return tab.Controls.Find(name, True)(0)
    End Function

    ' Answers the next dialog as a user would, once it is open.
    Public Sub Answer(ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               act(Application.OpenForms(Application.OpenForms.Count - 1))
                           End Sub
        t.Start()
    End Sub

    Public Sub Accept(ByVal frm As Form)
        frm.AcceptButton.PerformClick()
    End Sub
End Module
