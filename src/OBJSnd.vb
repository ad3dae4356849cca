' Defines a page object that plays a sound file and a property wrapper that exposes a few of its
' settings in a property grid. OBJSnd keeps the file and playback settings, reads and writes them
' through KernFileIO, and hands drawing and HTML/DHTML export to a playback technology object
' chosen by an integer flag. Init must run before the other members, because it stores the wrapped
' object that m_objectwrp casts and reads the kernel. The technology object is created lazily by
' Draw and the export methods, and again by Load and CopyFrom. Whenever it is created, the
' object's height is set to the height of its control bar bitmap.
Imports LMHypKernelWrp11
Imports LMWebCreatorKernelRes11
Imports LMWebCreatorCommon
Imports KernelManageObject
Imports KernFileIO
Imports LMUtilRes11
Imports System.ComponentModel
Imports System.Resources
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text

Public Class OBJSnd
    Inherits CLMManageObject
    Private m_kernel As CLMKernel
    Public m_netcomclass As SoundPropertyClass
    Public m_filename As String = ""
    Public m_autostart As Boolean = True
    Public m_contextmenu As Boolean = True
    Public m_loop As Boolean = False
    Public m_controlbar As Boolean = True
    ''' <summary>
    ''' These values are what Save writes as the technology flag and what Load reads back, so they
    ''' must keep their numbers.
    ''' </summary>
    Public Const TechnoFlashVideo As Integer = 0
    Public Const TechnoWindowsMediaPlayer As Integer = 1
    Public Const TechnoQuicktime As Integer = 2
    Public Const TechnoHTML5Video As Integer = 3
    Public Const TechnoHTML5Audio As Integer = 4
    Public m_technologieflag As Integer = TechnoFlashVideo
    ''' <summary>
    ''' Created by CreateTechnologieObject; the height of its m_bmpCB1 bitmap drives the object's
    ''' height.
    ''' </summary>
    Public m_technologieObject As CTechnologie = Nothing
    Public m_lasttechnologieObject As CTechnologie = Nothing
    Public m_bmpThumbnail As Drawing.Bitmap
    Public m_ResMan As System.Resources.ResourceManager = _
        New System.Resources.ResourceManager("ZalteNo.strings", MyBase.GetType().Assembly)
    ''' <summary>
    ''' m_privateobjectwrp is set first because m_objectwrp and GetKernel read it. On mobile the
    ''' object becomes a full-width HTML5 audio player with vertical margins of 3 and no autostart.
    ''' </summary>
    Public Overrides Sub Init(ByVal objet As Object)
        m_privateobjectwrp = objet
        m_objectwrp.GetKernel(m_kernel)
        Me.m_netcomclass = New SoundPropertyClass(m_objectwrp, Me)
        m_bmpThumbnail = m_ResMan.GetObject("ImageThumbnail")
        m_bmpThumbnail.MakeTransparent(Color.Magenta)
        SupportsApparition = True
        If Context.CoreCtx.IsMobile Then
            m_technologieflag = TechnoHTML5Audio
            m_objectwrp.floating = 1
            m_objectwrp.margin_top = 3
            m_objectwrp.margin_bottom = 3
            m_objectwrp.margin_left = 0
            m_objectwrp.margin_right = 0
            m_objectwrp.IsFullWidth = True
            m_autostart = False
        End If
    End Sub
    Public Overrides ReadOnly Property ObjectName() As String
        Get
            If m_objectwrp Is Nothing Then Return "" Else Return m_objectwrp.objectname
        End Get
    End Property
    ''' <summary>
    ''' DirectCast of Nothing gives Nothing, which is why ObjectName checks for Nothing before Init
    ''' has run.
    ''' </summary>
    Public ReadOnly Property m_objectwrp() As CLMObject
        Get
            Return DirectCast(m_privateobjectwrp, CLMObject)
        End Get
    End Property
    ''' <summary>
    ''' Reads the filename, where "NULL" means none, and then one or two settings strings. If the
    ''' second string has three space-separated words, it is "autostart controlbar contextmenu" and
    ''' a third string "techno loop" follows. For example, "1 0 1" then "4 0" means HTML5 audio,
    ''' autostart on, no control bar, context menu on, no loop. Any other shape is read as a single
    ''' loop value. That case forces Windows Media Player, width 300, no control bar and an
    ''' autostart that follows initial visibility.
    ''' </summary>
    Public Overrides Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Try
            fio.LoadStringW(m_filename)
            If m_filename = "NULL" Then
                m_filename = ""
            Else
                m_filename = m_kernel.FileToAbsolutePath(m_filename)
                m_kernel.CheckFile(m_filename, -1, 0, _
                                 m_kernel.GetCurrentPageFilename, _
                                 Me.ObjectName, _
                                 "Sound:Load - filename not found")
            End If
            Dim str As String
            fio.LoadStringW(str)
            Dim words As String() = str.Split(New Char() {" "c})
            If words.Length <> 3 Then
                m_loop = CBool(str)
                m_technologieflag = TechnoWindowsMediaPlayer
                m_objectwrp.w = 300
                Me.m_controlbar = False
                Me.m_contextmenu = True
                Me.m_autostart = Me.m_objectwrp.IsInitialyVisible
            Else
                Me.m_autostart = CBool(words(0))
                Me.m_controlbar = CBool(words(1))
                Me.m_contextmenu = CBool(words(2))

                fio.LoadStringW(str)
                words = str.Split(New Char() {" "c})
                m_technologieflag = CInt(words(0))
                m_loop = CBool(words(1))
            End If

            ' Rebuilds the technology object for the loaded flag and copies its control bar height
            ' into the object.
            CreateTechnologieObject(m_technologieflag)
            m_objectwrp.h = m_technologieObject.m_bmpCB1.Height

        Catch e As Exception
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function SetPageMarkerTag() As String
        Return "SOUND {"
    End Function
    Public Overrides Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
        Dim filenameRel As String = m_filename
        ' Stored relative so that Load's FileToAbsolutePath can resolve it again.
        If filenameRel = "" Then filenameRel = "NULL" Else filenameRel = m_kernel.FileToRelatifPath(m_filename)
        fio.WriteString(filenameRel)
        ' CInt(True) is -1, so negating gives 1 for True and 0 for False. Every save therefore
        ' takes the three-word form that Load checks for.
        fio.WriteString((-CInt(m_autostart)) & " " & (-CInt(m_controlbar)) & " " & (-CInt(m_contextmenu)))
        fio.WriteString(m_technologieflag & " " & (-CInt(m_loop)))
        Return True
    End Function
    ''' <summary>
    ''' Names containing "/", such as http URLs, are left where they are; other non-empty paths are
    ''' imported into the project's SOUNDS folder.
    ''' </summary>
    Public Overrides Sub PreSave()
        If m_filename = "" Then Exit Sub
        If m_filename.IndexOf("/") >= 0 Then Exit Sub
        m_kernel.ImportFileToProject(m_filename, "SOUNDS")
    End Sub
    ''' <summary>
    ''' Creates the technology object here if Load or CopyFrom has not already done so.
    ''' </summary>
    Public Overrides Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        If m_technologieObject Is Nothing Then CreateTechnologieObject(m_technologieflag)
        m_technologieObject.Draw(graf, xi, yi, wi, hi)
    End Sub
    Public Overrides Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        graf.DrawImage(m_bmpThumbnail, 0, 0, wi, hi)
    End Sub

    Public Overrides Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
        If m_technologieObject Is Nothing Then CreateTechnologieObject(m_technologieflag)
        m_technologieObject.ExportHTMLLayoutObjectPre(fio, strFrameStart, strFrameEnd, alt, userid)
    End Function

    Public Overrides Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
        ' On mobile, the inner element's id selector is put in front of the CSS text and a rule is
        ' appended that zeroes its margins.
        If Context.CoreCtx.IsMobile Then
            strCSSObj = "#" & userid & "Inner," & strCSSObj
            strCSSObj += "#" & userid & "Inner{margin: 0px 0px !important;}"
        End If

        ' The non-greedy capture stops at the first "px", so "height:40px" becomes "height:100%;
        ' min-height:40px".
        If TypeOf (m_technologieObject) Is CTechnologieHTML5Audio Then
            Dim re = New System.Text.RegularExpressions.Regex("height:(.*?)px")
            strCSSObj = re.Replace(strCSSObj, "height:100%; min-height:$1px")
        End If

        MyBase.ExportCSSObject(fio, strCSSObj, strCSSFrame, userid, zindex, visible, x, y, w, h)
    End Function

    Public Overrides Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
        If m_technologieObject Is Nothing Then CreateTechnologieObject(m_technologieflag)
        m_technologieObject.ExportToDHTML(fio, userid, strBaseParam)
    End Function
    Public Overrides Function GetPresetName() As String
        Return "Snd"
    End Function
    Public Overrides Function GetPropertyClass() As Object
        Return m_netcomclass
    End Function
    ''' <summary>
    ''' Returns just the file name for an existing local file. It returns an empty string when there
    ''' is no file, when the name starts with "http" in any case, or when the file is missing. If
    ''' FileInfo throws, it falls back to the relative path.
    ''' </summary>
    Public Overrides Function GetInfo() As String
        If m_filename = "" Then
            Return ""
        ElseIf m_filename.ToUpper.StartsWith("HTTP") Then
            Return ""
        ElseIf Not File.Exists(m_filename) Then
            Return ""
        Else
            Try
                Dim finf As New FileInfo(m_filename)
                Return finf.Name
            Catch ex As Exception
                Return m_kernel.FileToRelatifPath(m_filename)
            End Try
        End If
    End Function
    ''' <summary>
    ''' obj is assigned to an OBJSnd variable, so it must be a sound object. The technology object
    ''' is rebuilt from the copied flag rather than shared with the source.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal obj As CLMManageObject)
        Dim objets As OBJSnd = obj
        Me.m_filename = objets.m_filename
        m_loop = objets.m_loop
        Me.m_autostart = objets.m_autostart
        Me.m_contextmenu = objets.m_contextmenu
        Me.m_controlbar = objets.m_controlbar
        m_technologieflag = objets.m_technologieflag
        m_technologieObject = Nothing
        CreateTechnologieObject(m_technologieflag)
    End Sub
    ''' <summary>
    ''' A flag matching no case keeps the current technology object. The kernel is told of a
    ''' property change only when the height actually changes.
    ''' </summary>
    Public Sub CreateTechnologieObject(ByVal techno As Integer)
        Select Case techno
            Case TechnoFlashVideo
                m_technologieObject = New CTechnologieVideoFlash(m_kernel, Me, m_ResMan)
            Case TechnoWindowsMediaPlayer
                m_technologieObject = New CTechnologieWMP(m_kernel, Me, m_ResMan)
            Case TechnoQuicktime
                m_technologieObject = New CTechnologieQT(m_kernel, Me, m_ResMan)
            Case TechnoHTML5Video
                m_technologieObject = New CTechnologieHTML5Video(m_kernel, Me, m_ResMan)
            Case TechnoHTML5Audio
                m_technologieObject = New CTechnologieHTML5Audio(m_kernel, Me, m_ResMan)
        End Select

        If m_objectwrp.h <> m_technologieObject.m_bmpCB1.Height Then
            m_objectwrp.h = m_technologieObject.m_bmpCB1.Height
            m_kernel.ReflectPropertyChange(Me.ObjectName)
        End If
    End Sub
    ''' <summary>
    ''' The width is always 300. The height is 50 only when no technology object could be made;
    ''' otherwise it is the control bar bitmap height.
    ''' </summary>
    Public Overrides Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        w = 300
        If m_technologieObject Is Nothing Then CreateTechnologieObject(m_technologieflag)
        If m_technologieObject Is Nothing Then
            h = 50
        Else
            h = m_technologieObject.m_bmpCB1.Height
        End If
    End Sub
    Public Overrides Function WantLink() As Integer
        Return 0
    End Function
    Public Overrides Function WantDefaultMouseEvents() As Boolean
        Return False
    End Function
    Public Overrides Function WantDefaultControlBarActions() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Anchored left and right but not top or bottom, so the object follows horizontal resizing
    ''' only.
    ''' </summary>
    Public Overrides Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        bMove = True
        bForceProportional = False
        bLeft = True
        bTop = False
        bRight = True
        bBottom = False
    End Sub
    ''' <summary>
    ''' One TabSound per dllname is kept in the shared m_tabelems dictionary. The first call builds
    ''' and initialises it, and later calls Reset it for this object before adding it to the page.
    ''' </summary>
    Public Overrides Sub ShowTabElement(ByVal tab As System.Windows.Forms.TabPage)
        Dim tabsnd As TabSound
        If Not CLMManageObject.m_tabelems.ContainsKey(m_objectwrp.dllname) Then
            tabsnd = New TabSound(Me, m_objectwrp)
            tabsnd.BackColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
            tabsnd.ForeColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.WindowText)
            tabsnd.Init()
            CLMManageObject.m_tabelems.Add(m_objectwrp.dllname, tabsnd)
        Else
            tabsnd = CLMManageObject.m_tabelems(m_objectwrp.dllname)
            tabsnd.Reset(Me, m_objectwrp)
        End If

        tab.Controls.Add(tabsnd)
    End Sub
    Public Overrides Sub SetTabOptions(ByVal tab As Object)
        ' tab is typed Object, so Init and Visible are resolved at run time.
        tab.Init(m_objectwrp, "Snd")
        tab.Visible = True
    End Sub
    Public Overrides Sub SetTabActions(ByVal tab As Object)
        tab.Visible = False
    End Sub
    Public Overrides Sub SetTabPosition(ByVal tab As Object)
        ' Only the last of the nine flags passed to InitTP is True.
        tab.InitTP(m_objectwrp, False, False, False, False, False, False, False, False, True)
        tab.Visible = True
    End Sub

    ''' <summary>
    ''' Matches the lower-cased extension exactly against the list, so "Song.MP3" is accepted while
    ''' a name with no extension is not.
    ''' </summary>
    Public Overrides Function SupportFileDropped(ByVal filename As String) As Boolean
        Dim finf As New FileInfo(filename)
        Dim sext As String = finf.Extension.ToLower
        Dim strExtends As String = ".mp3,.wav,.wma,.mid,.rmi,.aac"
        Dim words As String() = strExtends.Split(New Char() {","c})
        For Each s As String In words
            If s = sext Then Return True
        Next
        Return False
    End Function
End Class

''' <summary>
''' Exposes the base object's properties to a property grid. Its read-only overloads shadow the base
''' members, and Browsable(False) hides most of them. Visible has no such attribute, so it still
''' shows, read-only.
''' </summary>
Public Class SoundPropertyClass
    Inherits ClassBasePropertiesObject
    ''' <summary>
    ''' The constructor's CLMManageObject argument is assigned here, so it must be an OBJSnd.
    ''' </summary>
    Public m_video As OBJSnd = Nothing
    Public m_ResMan As System.Resources.ResourceManager = _
        New System.Resources.ResourceManager("ZalteNo.strings", MyBase.GetType().Assembly)
    Public Sub New(ByVal objet As CLMObject, ByVal manobjet As CLMManageObject)
        MyBase.SetObjectBase(objet)
        m_video = manobjet
    End Sub
    <Browsable(False)> _
    Public Overloads ReadOnly Property Link() As CLink
        Get
            Return MyBase.Link
        End Get
    End Property
    <Browsable(False)> _
    Public Overloads ReadOnly Property Maximize() As Boolean
        Get
            Return MyBase.Maximize
        End Get
    End Property
    <Browsable(False)> _
    <GlobalizedCategoryAttribute("CAT_DIMENSIONS")> _
    Public Overloads ReadOnly Property Height() As Integer
        Get
            Return MyBase.Height
        End Get
    End Property
    Public Overloads ReadOnly Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
    End Property
    <Browsable(False)> _
    Public Overloads ReadOnly Property ToolTip() As String
        Get
            Return MyBase.ToolTip
        End Get
    End Property
    <Browsable(False)> _
    Public Overloads ReadOnly Property RollOver() As String
        Get
            Return MyBase.RollOver
        End Get
    End Property
    <Browsable(False)> _
    Public Overloads ReadOnly Property Effect() As String
        Get
            Return MyBase.Effect
        End Get
    End Property
    <Browsable(False)> _
    Public Overloads ReadOnly Property Event_Action() As String
        Get
            Return MyBase.Event_Action
        End Get
    End Property
End Class
