Imports ZalteNo

''' <summary>
''' One test for each job the host gives the sound object.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' A new object is checked before any page is loaded: it builds its thumbnail, defaults to the
    ''' Flash technology, turns on autostart, control bar and context menu, and leaves loop off.
    ''' </summary>
    <Fact>
    Public Sub NewObjectLoadsThumbnailAndKeepsDefaults()
        Dim snd As OBJSnd = NewSound()
        Assert.NotNull(snd.m_bmpThumbnail)
        Assert.Equal(OBJSnd.TechnoFlashVideo, snd.m_technologieflag)
        Assert.True(snd.m_autostart And snd.m_controlbar And snd.m_contextmenu)
        Assert.False(snd.m_loop)
    End Sub

    <Fact>
    Public Sub OpenPageReadsSettingsAndReportsMissingFile()
        Dim snd As OBJSnd = NewSound()
        ' Page layout: the file path relative to the project folder, then autostart, control bar
        ' and context menu as 0 or 1, then technology and loop. Here technology 2 is QuickTime and
        ' loop is 1. Load still returns True although the file does not exist.
        Assert.True(Load(snd, "SOUNDS\gone.mp3", "0 0 0", "2 1"))
        Assert.Equal(Folder & "SOUNDS\gone.mp3", snd.m_filename)
        Assert.Equal({False, False, False, True}, {snd.m_autostart, snd.m_controlbar, snd.m_contextmenu, snd.m_loop})
        Assert.Equal(OBJSnd.TechnoQuicktime, snd.m_technologieflag)
        ' Choosing QuickTime sets the object's height to 16, as
        ' CopyFromCopiesSettingsAndRebuildsTechnology also expects.
        Assert.Equal(16, snd.m_objectwrp.h)
        ' The missing file is reported to the kernel by its full path, not the relative one from
        ' the page.
        Assert.Equal({Folder & "SOUNDS\gone.mp3"}, Kernel.MissingFiles)
    End Sub

    <Fact>
    Public Sub SavePageImportsSoundAndWritesWhatLoadReads()
        Dim snd As OBJSnd = NewSound()
        snd.m_filename = SoundFile("a.wav")
        snd.m_loop = True
        snd.m_technologieflag = OBJSnd.TechnoWindowsMediaPlayer
        ' PreSave copies a file that lies outside the SOUNDS subfolder into it. Save then writes
        ' the relative path, so the page stays valid if the project folder moves.
        snd.PreSave()
        Assert.True(File.Exists(Folder & "SOUNDS\a.wav"))
        Dim page As String = Written(Sub(fio) snd.Save(fio))
        Assert.Equal("SOUNDS\a.wav" & vbLf & "1 1 1" & vbLf & "1 1" & vbLf, page)
        ' NewSound makes a new temporary folder and kernel, so back loads into a project where
        ' SOUNDS\a.wav does not exist. Splitting on vbLf also leaves an empty last line, which
        ' Load must tolerate.
        Dim back As OBJSnd = NewSound()
        Assert.True(Load(back, page.Split(vbLf)))
        Assert.Equal({"1", "True"}, {CStr(back.m_technologieflag), CStr(back.m_loop)})
    End Sub

    <Fact>
    Public Sub DrawPaintsControlBarAndThumbnail()
        Dim snd As OBJSnd = NewSound()
        Using bmp As New Bitmap(300, 30), graf As Graphics = Graphics.FromImage(bmp)
            graf.Clear(Color.Black)
            ' The control bar is drawn 300 by 20 on a black 300 by 30 bitmap, so row 25 lies below
            ' the object and keeps red 0.
            snd.Draw(graf, 0, 0, 300, 20)
            ' The ends are CB1 and CB3, the middle CB2; the object's height is CB1's.
            Assert.Equal({160, 230, 160, 0}, {bmp.GetPixel(2, 10).R, bmp.GetPixel(150, 10).R, bmp.GetPixel(270, 10).R, bmp.GetPixel(150, 25).R})
            ' DrawThumbnail draws into the 30 by 30 top-left corner, so pixel (15, 25) lies inside
            ' the thumbnail.
            snd.DrawThumbnail(graf, 30, 30)
            Assert.Equal(230, bmp.GetPixel(15, 25).R)
        End Using
    End Sub

    <Fact>
    Public Sub ExportHtmlCopiesLocalFileIntoWebFolder()
        Dim snd As OBJSnd = NewSound()
        snd.m_filename = SoundFile("a.wav")
        snd.m_technologieflag = OBJSnd.TechnoWindowsMediaPlayer
        ' Because GetDefaultWH takes the size by reference, the object gets the default size for
        ' Windows Media Player; the embed below shows it as 300 by 45.
        snd.GetDefaultWH(snd.m_objectwrp.w, snd.m_objectwrp.h)
        Dim html As String = Written(Sub(fio) snd.ExportHTMLLayoutObjectPre(fio, "", "", "", "Sound1", 0))
        ' Export copies the local file into a lowercase sounds folder under the kernel's web path.
        ' The markup refers to it with forward slashes relative to that folder.
        Assert.True(File.Exists(Kernel.WebPath & "sounds\a.wav"))
        Assert.StartsWith("<div id='Sound1'>", html)
        Assert.Contains("<param name='src' value='sounds/a.wav'>", html)
        Assert.Contains("<embed src='sounds/a.wav' width='300' height='45' autostart='true' loop='false'>", html)
    End Sub

    <Fact>
    Public Sub ExportCssWritesObjectRule()
        Dim snd As OBJSnd = NewSound()
        ' With these arguments the two rules come back unchanged, each on its own line, with
        ' nothing added.
        Dim css As String = Written(Sub(fio) snd.ExportCSSObject(fio, "#Sound1{height:20px;}", "#Sound1Frame{}", "Sound1", 1, True, 0, 0, 300, 20))
        Assert.Equal("#Sound1{height:20px;}" & vbLf & "#Sound1Frame{}" & vbLf, css)
    End Sub

    <Fact>
    Public Sub ExportScriptLineNamesTechnology()
        Dim snd As OBJSnd = NewSound()
        ' The technology name at the end of the script line comes from the default Flash setting.
        Assert.Equal("LMObjects[objindex++] = LMVideoSound('Sound1',true,'VideoFlash');" & vbLf, _
                     Written(Sub(fio) snd.ExportToDHTML(fio, "Sound1", "'Sound1'")))
    End Sub

    <Fact>
    Public Sub TabPicksFileThroughDialogAndPreviewsIt()
        Dim snd As OBJSnd = NewSound()
        snd.m_technologieflag = OBJSnd.TechnoWindowsMediaPlayer
        Dim tab As TabSound = ShowTab(snd)
        Dim name As String = SoundFile("b.mp3")
        Find(tab, "txtFilename").Text = name
        ' Answer must be armed before the click, because the file dialog is modal and the click
        ' does not return until it closes. The timer fires inside the dialog's own message loop.
        Answer(AddressOf Accept)
        CType(Find(tab, "butFNSelUp"), Button).PerformClick()
        Assert.Equal(name, snd.m_filename)
        ' Picking a file pushes one undo step and nothing else.
        Assert.Equal({"PushUndoModifyObject Sound1"}, Kernel.Calls)
        ' With Windows Media Player chosen, the preview panel holds that player, pointed at the
        ' full path of the picked file.
        Assert.Equal(name, CType(Find(tab, "panPreview").Controls(0), AxWMPLib.AxWindowsMediaPlayer).URL)
    End Sub

    <Fact>
    Public Sub HostTabsGetPresetVisibilityAndPositionFlags()
        Dim snd As OBJSnd = NewSound()
        Dim options As New LMWebCreatorKernelRes11.TabOptions
        Dim actions As New UserControl
        Dim position As New LMWebCreatorKernelRes11.TabPosition
        snd.SetTabOptions(options)
        snd.SetTabActions(actions)
        snd.SetTabPosition(position)
        ' The options tab is shown with the Snd preset, the actions tab is hidden, and the
        ' position tab is shown.
        Assert.Equal({"Snd", "True", "False", "True"}, {options.m_preset, CStr(options.Visible), CStr(actions.Visible), CStr(position.Visible)})
        Assert.Same(snd.m_objectwrp, position.m_object)
        ' Of the nine position flags, only the last one is set.
        Assert.Equal({False, False, False, False, False, False, False, False, True}, position.m_flags)
    End Sub

    <Fact>
    Public Sub PropertyGridHidesUnusedBaseProperties()
        ' Filtering on BrowsableAttribute.Yes leaves out every property marked as not browsable.
        ' This is the set a property grid would list.
        Dim props As ComponentModel.PropertyDescriptorCollection = _
            ComponentModel.TypeDescriptor.GetProperties(NewSound().GetPropertyClass(), {ComponentModel.BrowsableAttribute.Yes})
        Dim names As String() = props.Cast(Of ComponentModel.PropertyDescriptor).Select(Function(p) p.Name).ToArray()
        Assert.Contains("Visible", names)
        For Each hidden As String In {"Link", "Maximize", "Height", "ToolTip", "RollOver", "Effect", "Event_Action"}
            Assert.DoesNotContain(hidden, names)
        Next
    End Sub

    <Fact>
    Public Sub FileDropAcceptsSoundExtensionsInAnyCase()
        Dim snd As OBJSnd = NewSound()
        For Each ext As String In {".mp3", ".WAV", ".wma", ".mid", ".rmi", ".Aac"}
            ' The extension check ignores case, so .WAV and .Aac pass like .mp3.
            Assert.True(snd.SupportFileDropped("\s\a" & ext), ext)
        Next
        Assert.False(snd.SupportFileDropped("\s\a.flv"))
        ' A name that merely ends in mp3 has no extension and is refused.
        Assert.False(snd.SupportFileDropped("\s\mp3"))
    End Sub

    <Fact>
    Public Sub InfoAndLayoutQueries()
        Dim snd As OBJSnd = NewSound()
        ' GetInfo returns an empty string when there is no file, when the file is a URL, and when
        ' the local file does not exist. Only an existing local file yields its bare file name.
        Assert.Equal("", snd.GetInfo())
        snd.m_filename = "http://example.org/a.mp3"
        Assert.Equal("", snd.GetInfo())
        snd.m_filename = Folder & "gone.mp3"
        Assert.Equal("", snd.GetInfo())
        snd.m_filename = SoundFile("c.wav")
        Assert.Equal("c.wav", snd.GetInfo())
        Dim w, h As Integer
        snd.GetDefaultWH(w, h)
        ' For the default Flash technology the default size is 300 by 20.
        Assert.Equal({300, 20}, {w, h})
        Dim f(5) As Boolean
        snd.GetAnchorFlags(f(0), f(1), f(2), f(3), f(4), f(5))
        ' Anchor flags alternate, with the first, third and fifth set.
        Assert.Equal({True, False, True, False, True, False}, f)
        Assert.Equal({"0", "False", "True", "Snd", "Sound1"}, {CStr(snd.WantLink()), CStr(snd.WantDefaultMouseEvents()), _
                     CStr(snd.WantDefaultControlBarActions()), snd.GetPresetName(), snd.ObjectName})
    End Sub

    <Fact>
    Public Sub CopyFromCopiesSettingsAndRebuildsTechnology()
        Dim source As OBJSnd = NewSound()
        source.m_filename = "http://example.org/a.mp3"
        source.m_loop = True
        source.m_autostart = False
        source.m_technologieflag = OBJSnd.TechnoQuicktime
        Dim copy As OBJSnd = NewSound()
        copy.CopyFrom(source)
        Assert.Equal({"http://example.org/a.mp3", "True", "False"}, {copy.m_filename, CStr(copy.m_loop), CStr(copy.m_autostart)})
        ' CopyFrom copies the settings and also builds a new technology object matching the copied
        ' flag. For QuickTime that object is CTechnologieQT, and the height becomes 16.
        Assert.IsType(Of CTechnologieQT)(copy.m_technologieObject)
        Assert.Equal(16, copy.m_objectwrp.h)
    End Sub

End Class
