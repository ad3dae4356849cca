' Edits one OBJSnd sound object through a WinForms user control: its file (from a library, a disk
' file or a URL), its playback technology, and its loop, autostart, control bar and context menu
' flags. Init fills the controls from the object once and only then sets m_blnInitDone, so
' CheckedChanged events raised while filling neither push undo nor write back. Each user edit
' pushes an undo snapshot of the kernel object, then changes the OBJSnd field, and most edits then
' ask the kernel to reflect the change. SelectPlayer rebuilds the preview player in panPreview
' whenever the technology changes, and Finish destroys it. On mobile the other technology radios
' are hidden, and files picked from disk must end in .mp3.
Imports System.Windows.Forms
Imports System.IO
Imports LMUtilRes11

Public Class TabSound
    Inherits System.Windows.Forms.UserControl


    Public m_objwrp As LMHypKernelWrp11.CLMObject
    Public m_video As OBJSnd

    ''' <summary>
    ''' Filled from AppCtx.Lang split on '-', so "fr-FR" gives lang "fr" and slang "FR". The
    ''' language must contain a '-', or reading str2(1) throws.
    ''' </summary>
    Public lang, slang As String

    ''' <summary>
    ''' False while controls are being filled from m_video. Every change handler returns early on
    ''' False, so programmatic Checked changes do not create undo entries.
    ''' </summary>
    Private m_blnInitDone As Boolean = False
    Private fi_ToRemove As IO.FileInfo = Nothing

    ''' <summary>
    ''' Needs its m_kernel, which Init sets, before butFNSelUp_Click uses it.
    ''' </summary>
    Dim OpenFile As New LMWebCreatorKernelRes11.ClassOpenFile
    Dim KernelUtil As New LMWebCreatorKernelRes11.Util

    Public Sub New(ByVal objmanage As OBJSnd, ByVal obj As LMHypKernelWrp11.CLMObject)
        MyBase.New()
        m_video = objmanage
        m_objwrp = obj
        Dim ctrllang As String = LMWebCreatorCommon.Context.AppCtx.Lang
        Dim str2 As String() = ctrllang.Split("-"c)
        lang = str2(0)
        slang = str2(1)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If (Not LMWebCreatorCommon.Context.CoreCtx.IsMobile) Then
            PanelName.Visible = False
        Else
            btnSelFromLib.Visible = False
        End If

        LMWebCreatorKernelRes11.VBHelpers.LMInitControls(Controls)

    End Sub


    Private Sub ChangeFilenameInForm()
        txtFilename.Text = m_video.m_filename
        If (m_video.m_filename.Length > 0 And m_video.m_filename.IndexOf("\") <> -1) Then
            m_video.m_technologieObject.PlayerLoadFile(m_video.m_filename)
        End If

    End Sub

    Private Sub btnSelFromLib_Click(sender As Object, e As EventArgs) Handles btnSelFromLib.Click
        Dim frmsel As New LMWebCreatorKernelRes11.FormSelectSound
        Dim res As DialogResult = frmsel.ShowDialog(Application.OpenForms(0))
        If res <> DialogResult.OK Then
            Exit Sub
        End If


        ' An OK result with nothing selected leaves the object unchanged and adds no undo entry.
        If frmsel.SoundSelect Is Nothing Then
            Exit Sub
        End If

        ' The undo snapshot is pushed before m_filename changes, so undo restores the previous
        ' file.
        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)

        m_video.m_filename = frmsel.SoundSelect.Filename
        ChangeFilenameInForm()


    End Sub

    Sub butFNSelUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFNSelUp.Click

        ' An empty result means the dialog was cancelled.
        Dim nomf As String = OpenFile.GetSoundFile(Me, txtFilename.Text, True)
        If nomf = "" Then
            Exit Sub
        End If
        If LMWebCreatorCommon.Context.CoreCtx.IsMobile Then
            ' The last four characters are compared in lower case, so "C:\a\Song.MP3" gives ".mp3"
            ' and passes.
            Dim extension As String = nomf.Substring(nomf.Length - 4).ToLower
            If extension <> ".mp3" Then
                MessageBox.Show("The file you have chosen is not a valid MP3 file", "Invalid audio format", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)

        m_video.m_filename = nomf
        ChangeFilenameInForm()


    End Sub

    Public Sub Init()
        ' Repeated calls do nothing until Reset clears the flag.
        If (m_blnInitDone) Then Return

        OpenFile.m_kernel = LMWebCreatorCommon.Context.AppCtx.Kernel

        UcManageNameAndAlt1.Init(LMWebCreatorCommon.Context.AppCtx.Kernel, m_objwrp, m_video.GetPresetName())

        ' The flag is set only after filling, so CheckedChanged events raised by FillVideoTab are
        ' ignored.
        FillVideoTab()
        m_blnInitDone = True
    End Sub

    ''' <summary>
    ''' Rebinds the control to another sound object and refills every control from it.
    ''' </summary>
    Public Sub Reset(ByVal objmanage As OBJSnd, ByVal obj As LMHypKernelWrp11.CLMObject)
        m_blnInitDone = False
        m_video = objmanage
        m_objwrp = obj

        Init()
    End Sub

    ''' <summary>
    ''' Destroys the preview player and clears the reference, so the next SelectPlayer must create a
    ''' new one.
    ''' </summary>
    Sub Finish()
        If m_video.m_technologieObject IsNot Nothing Then
            m_video.m_technologieObject.PlayerDestroy()
        End If
        m_video.m_technologieObject = Nothing
    End Sub

    ''' <summary>
    ''' Setting one radio's Checked raises its handler, but the handler is ignored before init.
    ''' SelectPlayer is therefore called directly to build the preview.
    ''' </summary>
    Private Sub FillVideoTab()
        Select Case m_video.m_technologieflag
            Case ZalteNo.OBJSnd.TechnoFlashVideo : RadioFlashVideo.Checked = True
            Case ZalteNo.OBJSnd.TechnoWindowsMediaPlayer : RadioWMP.Checked = True
            Case ZalteNo.OBJSnd.TechnoQuicktime : RadioQuickTime.Checked = True
            Case ZalteNo.OBJSnd.TechnoHTML5Audio : RadioHTML5Audio.Checked = True
        End Select
        SelectPlayer()

        ChangeFilenameInForm()

        chkLoop.Checked = m_video.m_loop
        chkAutoStart.Checked = m_video.m_autostart
        chkControlBar.Checked = m_video.m_controlbar
        chkContextMenu.Checked = m_video.m_contextmenu
        ' If no technology flag matches, no radio is checked here and SelectPlayer passes techno
        ' as 0.
        panPreview2.Visible = False

        If (LMWebCreatorCommon.Context.CoreCtx.IsMobile) Then
            ' On mobile only HTML5 audio stays visible, so it is moved to the top-left slot left
            ' by the hidden radios.
            RadioHTML5Audio.Location = New Point(4, 0)
            RadioFlashVideo.Visible = False
            RadioQuickTime.Visible = False
            RadioWMP.Visible = False
        End If
    End Sub

    Private Sub SelectPlayer()
        Dim techno As Integer

        If (RadioFlashVideo.Checked) Then
            techno = ZalteNo.OBJSnd.TechnoFlashVideo
        ElseIf (RadioWMP.Checked) Then
            techno = ZalteNo.OBJSnd.TechnoWindowsMediaPlayer
        ElseIf (RadioQuickTime.Checked) Then
            techno = ZalteNo.OBJSnd.TechnoQuicktime
        ElseIf (RadioHTML5Audio.Checked) Then
            techno = ZalteNo.OBJSnd.TechnoHTML5Audio
        End If

        ' The technology object is recreated for the chosen player and placed in panPreview.
        ' Unlike ChangeFilenameInForm, it loads any non-empty file name, URLs included.
        m_video.CreateTechnologieObject(techno)

        m_video.m_technologieObject.PlayerCreate(panPreview)
        If (m_video.m_filename <> "") Then
            m_video.m_technologieObject.PlayerLoadFile(m_video.m_filename)
        End If
    End Sub

    Private Sub butUrl_Click(sender As System.Object, e As System.EventArgs) Handles butUrl.Click
        Dim frmURL As New LMWebCreatorKernelRes11.FormURL(LMWebCreatorCommon.Context.AppCtx.Kernel)
        ' The dialog is prefilled only when the current name is not a local path.
        If txtFilename.Text.IndexOf("\") = -1 Then
            frmURL.txtURL.Text = txtFilename.Text
        End If
        frmURL.ShowDialog(Application.OpenForms(0))
        If (frmURL.DialogResult = DialogResult.OK) Then
            Dim newFile = frmURL.txtURL.Text
            ' An empty or unchanged URL returns before the undo push, so cancelling adds no undo
            ' entry.
            If newFile = "" Then Return
            If newFile = txtFilename.Text Then Return

            LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
            m_video.m_filename = newFile
            ChangeFilenameInForm()
            LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectPropertyChange(m_objwrp.objectname)
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio being unchecked and the one being checked. Only the
    ''' newly checked radio acts, so a switch rebuilds the player once and pushes one undo entry.
    ''' The flag is written after the undo push, so the snapshot keeps the old technology. A size
    ''' change is reflected because the player type can change the object's dimensions.
    ''' </summary>
    Private Sub RadioFlashVideo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioFlashVideo.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        If Not RadioFlashVideo.Checked Then Exit Sub

        SelectPlayer()

        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_technologieflag = ZalteNo.OBJSnd.TechnoFlashVideo
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectSizeChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Same sequence as RadioFlashVideo_CheckedChanged, for Windows Media Player.
    ''' </summary>
    Private Sub RadioWMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioWMP.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        If Not RadioWMP.Checked Then Exit Sub

        SelectPlayer()


        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_technologieflag = ZalteNo.OBJSnd.TechnoWindowsMediaPlayer
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectSizeChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Same sequence as RadioFlashVideo_CheckedChanged, for QuickTime.
    ''' </summary>
    Private Sub RadioQuickTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioQuickTime.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        If Not RadioQuickTime.Checked Then Exit Sub

        SelectPlayer()


        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_technologieflag = ZalteNo.OBJSnd.TechnoQuicktime
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectSizeChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Same sequence as RadioFlashVideo_CheckedChanged, for HTML5 audio.
    ''' </summary>
    Private Sub RadioHTML5Audio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioHTML5Audio.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        If Not RadioHTML5Audio.Checked Then Exit Sub

        SelectPlayer()


        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_technologieflag = ZalteNo.OBJSnd.TechnoHTML5Audio
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectSizeChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Each checkbox handler pushes undo before writing its flag, then reports a property change
    ''' rather than a size change.
    ''' </summary>
    Private Sub chkAutoStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoStart.CheckedChanged
        If Not m_blnInitDone Then Exit Sub

        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_autostart = chkAutoStart.Checked
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    Private Sub chkControlBar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkControlBar.CheckedChanged
        If Not m_blnInitDone Then Exit Sub

        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_controlbar = chkControlBar.Checked
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    Private Sub chkLoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoop.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_loop = chkLoop.Checked
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    Private Sub chkContextMenu_CheckedChanged(sender As Object, e As EventArgs) Handles chkContextMenu.CheckedChanged
        If Not m_blnInitDone Then Exit Sub
        LMWebCreatorCommon.Context.AppCtx.Kernel.PushUndoModifyObject(m_objwrp, False)
        m_video.m_contextmenu = chkContextMenu.Checked
        LMWebCreatorCommon.Context.AppCtx.Kernel.ReflectPropertyChange(m_objwrp.objectname)
    End Sub

    ''' <summary>
    ''' Reloads the file into the preview each time the tab is shown.
    ''' </summary>
    Private Sub TabSound_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Any exception is swallowed and does not leave the event. Examples are no player existing
        ' yet or after Finish set it to Nothing.
        Try
            If (Me.Visible) Then
                If m_video IsNot Nothing Then

                    If (m_video.m_filename <> "") Then
                        m_video.m_technologieObject.PlayerLoadFile(m_video.m_filename)
                    End If
                End If
            End If
        Catch : End Try
    End Sub
End Class
