Imports ZalteNo

''' <summary>
''' The rules the jobs rest on: page formats, each technology's export, the mobile and HTML5
''' rules and the properties tab's handlers.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub MobileDefaultsAreFullWidthHtml5AudioWithoutAutostart()
        ' On mobile, new objects switch to HTML5 audio, float, take the full width with margins of
        ' 3 above and below, and do not autostart.
        Dim snd As OBJSnd = NewSound(mobile:=True)
        Dim ob As CLMObject = snd.m_objectwrp
        Assert.Equal(OBJSnd.TechnoHTML5Audio, snd.m_technologieflag)
        Assert.Equal({1, 3, 3, 0}, {ob.floating, ob.margin_top, ob.margin_bottom, ob.margin_left})
        Assert.True(ob.IsFullWidth)
        Assert.False(snd.m_autostart)
    End Sub

    <Fact>
    Public Sub OlderPageFormatIsWindowsMediaWithLoopFlagAlone()
        Dim snd As OBJSnd = NewSound()
        ' The object is hidden before loading, and the assertions below expect autostart to come
        ' out False with it.
        snd.m_objectwrp.IsInitialyVisible = False
        ' NULL stands for no file. A second line with a single number is the older format: it
        ' holds only the loop flag, and the technology becomes Windows Media Player (1) with its
        ' 300 by 45 size.
        Assert.True(Load(snd, "NULL", "1"))
        Assert.Equal("", snd.m_filename)
        Assert.Equal({True, False, True, False}, {snd.m_loop, snd.m_controlbar, snd.m_contextmenu, snd.m_autostart})
        Assert.Equal({1, 300, 45}, {snd.m_technologieflag, snd.m_objectwrp.w, snd.m_objectwrp.h})
        ' With no file named, nothing is reported missing.
        Assert.Empty(Kernel.MissingFiles)
    End Sub

    <Fact>
    Public Sub BrokenPageFailsToLoad()
        ' A non-numeric technology value fails the load, and so does a page that stops after the
        ' flag line.
        Assert.False(Load(NewSound(), "NULL", "1 1 1", "x 1"))
        Assert.False(Load(NewSound(), "NULL", "1 1 1"))
    End Sub

    <Fact>
    Public Sub PreSaveLeavesOnlineAndEmptyNames()
        Dim snd As OBJSnd = NewSound()
        snd.PreSave()
        ' An empty file name is saved as NULL.
        Assert.StartsWith("NULL" & vbLf, Written(Sub(fio) snd.Save(fio)))
        snd.m_filename = "http://example.org/a.mp3"
        snd.PreSave()
        ' PreSave leaves a URL untouched and creates no SOUNDS folder for it.
        Assert.Equal("http://example.org/a.mp3", snd.m_filename)
        Assert.False(Directory.Exists(Folder & "SOUNDS"))
    End Sub

    <Theory>
    <InlineData(0, "type='application/x-shockwave-flash' data='lmplayer.swf?file=http://example.org/a.mp3&autostart=true'", "VideoFlash")>
    <InlineData(1, "<param name='src' value='http://example.org/a.mp3'>", "WMP")>
    <InlineData(2, "type='video/quicktime' data='http://example.org/a.mp3'", "QT")>
    <InlineData(3, "<video id='Sound1Inner' src='http://example.org/a.mp3' width='300' height='40' controls autoplay></video>", "HTML5Video")>
    <InlineData(4, "<audio id='Sound1Inner' src='http://example.org/a.mp3' width='300' height='32' controls autoplay></audio>", "HTML5Audio")>
    Public Sub EachTechnologyExportsItsMarkupAndScriptLine(ByVal flag As Integer, ByVal markup As String, ByVal name As String)
        ' Each flag is traced from 0 to 4. Flash passes the URL and autostart to lmplayer.swf,
        ' Windows Media Player gets a src param, and QuickTime gets an object of type
        ' video/quicktime. The two HTML5 flags write video or audio elements at their default
        ' sizes, 300 by 40 and 300 by 32.
        Dim snd As OBJSnd = NewSound()
        snd.m_filename = "http://example.org/a.mp3"
        snd.m_technologieflag = flag
        snd.GetDefaultWH(snd.m_objectwrp.w, snd.m_objectwrp.h)
        Dim html As String = Written(Sub(fio) snd.ExportHTMLLayoutObjectPre(fio, "<span>", "</span>", "", "Sound1", 0))
        ' The prefix and suffix arguments wrap the markup inside the div named after the object.
        Assert.StartsWith("<div id='Sound1'>" & vbLf & "<span>" & vbLf, html)
        Assert.EndsWith("</span>" & vbLf & "</div>" & vbLf, html)
        Assert.Contains(markup, html)
        Assert.Contains("LMVideoSound('Sound1',true,'" & name & "');", Written(Sub(fio) snd.ExportToDHTML(fio, "Sound1", "'Sound1'")))
    End Sub

    <Fact>
    Public Sub Html5ElementFollowsSettingsAndKeepsFilesUnderWebFolder()
        Dim snd As OBJSnd = NewSound()
        snd.m_technologieflag = OBJSnd.TechnoHTML5Audio
        snd.m_filename = SoundFile("web\music\a.mp3")
        snd.m_controlbar = False
        snd.m_autostart = False
        snd.m_loop = True
        snd.m_contextmenu = False
        ' A file already under the web folder is referenced by its path relative to that folder,
        ' here music/a.mp3. With the control bar off, the element is 0 by 0. Loop adds loop, and
        ' turning off the context menu adds an oncontextmenu handler that returns false.
        Assert.Contains("<audio id='Sound1Inner' src='music/a.mp3' width='0' height='0' loop oncontextmenu='return false;'></audio>", _
                        Written(Sub(fio) snd.ExportHTMLLayoutObjectPre(fio, "", "", "", "Sound1", 0)))
        snd.m_filename = ""
        ' An empty file name still writes the src attribute, left empty.
        Assert.Contains(" src='' ", Written(Sub(fio) snd.ExportHTMLLayoutObjectPre(fio, "", "", "", "Sound1", 0)))
    End Sub

    <Fact>
    Public Sub MobileCssSharesRulesWithInnerAndHtml5AudioFillsHeight()
        Dim snd As OBJSnd = NewSound(mobile:=True)
        snd.GetDefaultWH(snd.m_objectwrp.w, snd.m_objectwrp.h)
        ' In mobile CSS the object and its Inner element share one rule: height becomes 100% with
        ' the 32px height kept as min-height, and Inner gets zero margins. The empty frame rule
        ' writes nothing.
        Assert.Equal("#Sound1Inner,#Sound1{width:300px;height:100%; min-height:32px;}#Sound1Inner{margin: 0px 0px !important;}" & vbLf, _
                     Written(Sub(fio) snd.ExportCSSObject(fio, "#Sound1{width:300px;height:32px;}", "", "Sound1", 1, True, 0, 0, 300, 32)))
    End Sub

    <Fact>
    Public Sub TabTechnologySwitchRebuildsPreviewAndReflectsSize()
        Dim snd As OBJSnd = NewSound()
        snd.m_filename = SoundFile("a.wav")
        Dim tab As TabSound = ShowTab(snd)
        ' The Flash preview points lmplayer.swf at the bare file name.
        Assert.EndsWith("lmplayer.swf?file=a.wav&autostart=true", CType(Find(tab, "panPreview").Controls(0), AxShockwaveFlashObjects.AxShockwaveFlash).Movie)
        ' Checking the QuickTime radio sets the flag and the height of 16, then reports three
        ' kernel calls in this order: property change, undo, size change.
        CType(Find(tab, "RadioQuickTime"), RadioButton).Checked = True
        Assert.Equal(OBJSnd.TechnoQuicktime, snd.m_technologieflag)
        Assert.Equal(16, snd.m_objectwrp.h)
        Assert.Equal({"ReflectPropertyChange Sound1", "PushUndoModifyObject Sound1", "ReflectSizeChange Sound1"}, Kernel.Calls)
        Dim player As AxQTOControlLib.AxQTControl = Find(tab, "panPreview").Controls(0)
        Assert.Equal({snd.m_filename, "True"}, {player.URL, player.AutoPlay})
        ' Finish drops the technology object and empties the preview panel.
        tab.Finish()
        Assert.Null(snd.m_technologieObject)
        Assert.Equal(0, Find(tab, "panPreview").Controls.Count)
    End Sub

    <Fact>
    Public Sub FlashPreviewKeepsPlayerFileItDidNotCopy()
        Dim snd As OBJSnd = NewSound()
        snd.m_filename = SoundFile("a.wav")
        ' A player file that was already in the project folder is not removed or overwritten when
        ' the tab finishes.
        File.WriteAllText(Folder & "lmplayer.swf", "own")
        ShowTab(snd).Finish()
        Assert.Equal("own", File.ReadAllText(Folder & "lmplayer.swf"))
    End Sub

    <Fact>
    Public Sub TabCheckBoxesStoreSettingWithUndo()
        Dim snd As OBJSnd = NewSound()
        Dim tab As TabSound = ShowTab(snd)
        For Each name As String In {"chkAutoStart", "chkControlBar", "chkLoop", "chkContextMenu"}
            Dim chk As CheckBox = Find(tab, name)
            ' Toggling all four boxes gives eight calls, two per box, with the undo step pushed
            ' before the property change is reflected.
            chk.Checked = Not chk.Checked
        Next
        Assert.Equal({False, False, True, False}, {snd.m_autostart, snd.m_controlbar, snd.m_loop, snd.m_contextmenu})
        Assert.Equal(8, Kernel.Calls.Count)
        Assert.Equal({"PushUndoModifyObject Sound1", "ReflectPropertyChange Sound1"}, Kernel.Calls.Take(2))
    End Sub

    <Fact>
    Public Sub TabTakesUrlButIgnoresEmptyOrUnchanged()
        Dim snd As OBJSnd = NewSound()
        Dim tab As TabSound = ShowTab(snd)
        Dim butUrl As Button = Find(tab, "butUrl")
        ' The same URL given twice, and then an empty one, add no further undo steps. Only the
        ' first pick changes the file and the text box.
        For Each url As String In {"http://example.org/a.mp3", "http://example.org/a.mp3", ""}
            Answer(Sub(frm)
                       CType(frm, LMWebCreatorKernelRes11.FormURL).txtURL.Text = url
                       Accept(frm)
                   End Sub)
            butUrl.PerformClick()
        Next
        Assert.Equal("http://example.org/a.mp3", snd.m_filename)
        Assert.Equal("http://example.org/a.mp3", Find(tab, "txtFilename").Text)
        Assert.Equal({"PushUndoModifyObject Sound1", "ReflectPropertyChange Sound1"}, Kernel.Calls)
    End Sub

    <Fact>
    Public Sub TabPicksFromSoundLibrary()
        Dim snd As OBJSnd = NewSound()
        Dim tab As TabSound = ShowTab(snd)
        ' The library folder is set to the folder holding d.mp3, so list index 0 is that file.
        LMWebCreatorKernelRes11.FormSelectSound.LibraryFolder = Path.GetDirectoryName(SoundFile("library\d.mp3"))
        Answer(Sub(frm)
                   CType(frm, LMWebCreatorKernelRes11.FormSelectSound).lstSounds.SelectedIndex = 0
                   Accept(frm)
               End Sub)
        CType(Find(tab, "btnSelFromLib"), Button).PerformClick()
        Assert.Equal(Folder & "library\d.mp3", snd.m_filename)
        Assert.Equal({"PushUndoModifyObject Sound1"}, Kernel.Calls)
    End Sub

    <Fact>
    Public Sub MobileTabRefusesAnythingButMp3()
        Dim snd As OBJSnd = NewSound(mobile:=True)
        Dim tab As TabSound = ShowTab(snd)
        Assert.False(Find(tab, "RadioFlashVideo").Visible)
        Find(tab, "txtFilename").Text = SoundFile("a.wav")
        ' The open dialog, then the error box.
        Answer(Sub(frm)
                   Answer(Sub(box) box.Close())
                   Accept(frm)
               End Sub)
        CType(Find(tab, "butFNSelUp"), Button).PerformClick()
        ' On mobile, a .wav file is refused: the name stays empty and the kernel gets no calls.
        Assert.Equal("", snd.m_filename)
        Assert.Empty(Kernel.Calls)
    End Sub

    <Fact>
    Public Sub TabIsKeptPerDllAndResetForNextObject()
        Dim first As OBJSnd = NewSound()
        Dim tab As TabSound = ShowTab(first)
        Dim second As OBJSnd = NewSound()
        second.m_filename = "http://example.org/b.mp3"
        second.m_loop = True
        ' The same tab instance serves the next object. Its controls are refilled from the second
        ' object's file and loop setting.
        Assert.Same(tab, ShowTab(second))
        Assert.Same(second, tab.m_video)
        Assert.Equal("http://example.org/b.mp3", Find(tab, "txtFilename").Text)
        Assert.True(CType(Find(tab, "chkLoop"), CheckBox).Checked)
        Assert.Empty(Kernel.Calls)
    End Sub

End Class
