<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabSound
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents RadioHTML5Audio As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PanelName As System.Windows.Forms.Panel
    Friend WithEvents UcManageNameAndAlt1 As LMWebCreatorKernelRes11.UCManageNameAndAlt

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents RadioFlashVideo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioQuickTime As System.Windows.Forms.RadioButton
    Friend WithEvents RadioWMP As System.Windows.Forms.RadioButton
    Friend WithEvents chkLoop As System.Windows.Forms.CheckBox
    Friend WithEvents chkControlBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkContextMenu As System.Windows.Forms.CheckBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents btnSelFromLib As System.Windows.Forms.Button
    Friend WithEvents butFNSelUp As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As LMUtilRes11.LMPathBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TabSound))
        Me.panPreview2 = New System.Windows.Forms.Panel()
        Me.panPreview = New System.Windows.Forms.Panel()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.butUrl = New System.Windows.Forms.Button()
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.txtFilename = New LMUtilRes11.LMPathBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btnSelFromLib = New System.Windows.Forms.Button()
        Me.butFNSelUp = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelSetting = New System.Windows.Forms.Panel()
        Me.chkControlBar = New System.Windows.Forms.CheckBox()
        Me.chkContextMenu = New System.Windows.Forms.CheckBox()
        Me.chkLoop = New System.Windows.Forms.CheckBox()
        Me.chkAutoStart = New System.Windows.Forms.CheckBox()
        Me.RadioQuickTime = New System.Windows.Forms.RadioButton()
        Me.RadioWMP = New System.Windows.Forms.RadioButton()
        Me.RadioFlashVideo = New System.Windows.Forms.RadioButton()
        Me.RadioHTML5Audio = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelName = New System.Windows.Forms.Panel()
        Me.UcManageNameAndAlt1 = New LMWebCreatorKernelRes11.UCManageNameAndAlt()
        Me.panPreview2.SuspendLayout()
        Me.PanelSetting.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelName.SuspendLayout()
        Me.SuspendLayout()
        '
        'panPreview2
        '
        resources.ApplyResources(Me.panPreview2, "panPreview2")
        Me.panPreview2.Controls.Add(Me.panPreview)
        Me.panPreview2.Controls.Add(Me.Label40)
        Me.panPreview2.Name = "panPreview2"
        Me.ToolTip1.SetToolTip(Me.panPreview2, resources.GetString("panPreview2.ToolTip"))
        '
        'panPreview
        '
        resources.ApplyResources(Me.panPreview, "panPreview")
        Me.panPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panPreview.Name = "panPreview"
        Me.ToolTip1.SetToolTip(Me.panPreview, resources.GetString("panPreview.ToolTip"))
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        Me.ToolTip1.SetToolTip(Me.Label40, resources.GetString("Label40.ToolTip"))
        '
        'butUrl
        '
        resources.ApplyResources(Me.butUrl, "butUrl")
        Me.butUrl.ForeColor = System.Drawing.SystemColors.Control
        Me.butUrl.ImageList = Me.ImageUtilList
        Me.butUrl.Name = "butUrl"
        Me.ToolTip1.SetToolTip(Me.butUrl, resources.GetString("butUrl.ToolTip"))
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "")
        Me.ImageUtilList.Images.SetKeyName(2, "")
        Me.ImageUtilList.Images.SetKeyName(3, "")
        Me.ImageUtilList.Images.SetKeyName(4, "")
        Me.ImageUtilList.Images.SetKeyName(5, "")
        '
        'txtFilename
        '
        resources.ApplyResources(Me.txtFilename, "txtFilename")
        Me.txtFilename.Name = "txtFilename"
        Me.ToolTip1.SetToolTip(Me.txtFilename, resources.GetString("txtFilename.ToolTip"))
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        Me.ToolTip1.SetToolTip(Me.Label35, resources.GetString("Label35.ToolTip"))
        '
        'btnSelFromLib
        '
        resources.ApplyResources(Me.btnSelFromLib, "btnSelFromLib")
        Me.btnSelFromLib.ForeColor = System.Drawing.SystemColors.Control
        Me.btnSelFromLib.ImageList = Me.ImageUtilList
        Me.btnSelFromLib.Name = "btnSelFromLib"
        Me.ToolTip1.SetToolTip(Me.btnSelFromLib, resources.GetString("btnSelFromLib.ToolTip"))
        '
        'butFNSelUp
        '
        resources.ApplyResources(Me.butFNSelUp, "butFNSelUp")
        Me.butFNSelUp.ForeColor = System.Drawing.SystemColors.Control
        Me.butFNSelUp.ImageList = Me.ImageUtilList
        Me.butFNSelUp.Name = "butFNSelUp"
        Me.ToolTip1.SetToolTip(Me.butFNSelUp, resources.GetString("butFNSelUp.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'PanelSetting
        '
        resources.ApplyResources(Me.PanelSetting, "PanelSetting")
        Me.PanelSetting.Controls.Add(Me.chkControlBar)
        Me.PanelSetting.Controls.Add(Me.chkContextMenu)
        Me.PanelSetting.Controls.Add(Me.chkLoop)
        Me.PanelSetting.Controls.Add(Me.chkAutoStart)
        Me.PanelSetting.Controls.Add(Me.RadioQuickTime)
        Me.PanelSetting.Controls.Add(Me.RadioWMP)
        Me.PanelSetting.Controls.Add(Me.RadioFlashVideo)
        Me.PanelSetting.Controls.Add(Me.RadioHTML5Audio)
        Me.PanelSetting.Name = "PanelSetting"
        Me.ToolTip1.SetToolTip(Me.PanelSetting, resources.GetString("PanelSetting.ToolTip"))
        '
        'chkControlBar
        '
        resources.ApplyResources(Me.chkControlBar, "chkControlBar")
        Me.chkControlBar.Name = "chkControlBar"
        Me.ToolTip1.SetToolTip(Me.chkControlBar, resources.GetString("chkControlBar.ToolTip"))
        '
        'chkContextMenu
        '
        resources.ApplyResources(Me.chkContextMenu, "chkContextMenu")
        Me.chkContextMenu.Name = "chkContextMenu"
        Me.ToolTip1.SetToolTip(Me.chkContextMenu, resources.GetString("chkContextMenu.ToolTip"))
        '
        'chkLoop
        '
        resources.ApplyResources(Me.chkLoop, "chkLoop")
        Me.chkLoop.Name = "chkLoop"
        Me.ToolTip1.SetToolTip(Me.chkLoop, resources.GetString("chkLoop.ToolTip"))
        '
        'chkAutoStart
        '
        resources.ApplyResources(Me.chkAutoStart, "chkAutoStart")
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.ToolTip1.SetToolTip(Me.chkAutoStart, resources.GetString("chkAutoStart.ToolTip"))
        '
        'RadioQuickTime
        '
        resources.ApplyResources(Me.RadioQuickTime, "RadioQuickTime")
        Me.RadioQuickTime.Name = "RadioQuickTime"
        Me.ToolTip1.SetToolTip(Me.RadioQuickTime, resources.GetString("RadioQuickTime.ToolTip"))
        '
        'RadioWMP
        '
        resources.ApplyResources(Me.RadioWMP, "RadioWMP")
        Me.RadioWMP.Name = "RadioWMP"
        Me.ToolTip1.SetToolTip(Me.RadioWMP, resources.GetString("RadioWMP.ToolTip"))
        '
        'RadioFlashVideo
        '
        resources.ApplyResources(Me.RadioFlashVideo, "RadioFlashVideo")
        Me.RadioFlashVideo.Name = "RadioFlashVideo"
        Me.ToolTip1.SetToolTip(Me.RadioFlashVideo, resources.GetString("RadioFlashVideo.ToolTip"))
        '
        'RadioHTML5Audio
        '
        resources.ApplyResources(Me.RadioHTML5Audio, "RadioHTML5Audio")
        Me.RadioHTML5Audio.Name = "RadioHTML5Audio"
        Me.ToolTip1.SetToolTip(Me.RadioHTML5Audio, resources.GetString("RadioHTML5Audio.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.panPreview2)
        Me.Panel1.Controls.Add(Me.butFNSelUp)
        Me.Panel1.Controls.Add(Me.butUrl)
        Me.Panel1.Controls.Add(Me.btnSelFromLib)
        Me.Panel1.Controls.Add(Me.txtFilename)
        Me.Panel1.Controls.Add(Me.PanelSetting)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'PanelName
        '
        resources.ApplyResources(Me.PanelName, "PanelName")
        Me.PanelName.Controls.Add(Me.UcManageNameAndAlt1)
        Me.PanelName.Name = "PanelName"
        Me.ToolTip1.SetToolTip(Me.PanelName, resources.GetString("PanelName.ToolTip"))
        '
        'UcManageNameAndAlt1
        '
        resources.ApplyResources(Me.UcManageNameAndAlt1, "UcManageNameAndAlt1")
        Me.UcManageNameAndAlt1.Name = "UcManageNameAndAlt1"
        Me.ToolTip1.SetToolTip(Me.UcManageNameAndAlt1, resources.GetString("UcManageNameAndAlt1.ToolTip"))
        '
        'TabSound
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelName)
        Me.Name = "TabSound"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.panPreview2.ResumeLayout(False)
        Me.panPreview2.PerformLayout()
        Me.PanelSetting.ResumeLayout(False)
        Me.PanelSetting.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelSetting As System.Windows.Forms.Panel
    Friend WithEvents chkAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents panPreview As System.Windows.Forms.Panel
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents butUrl As System.Windows.Forms.Button
    Friend WithEvents panPreview2 As System.Windows.Forms.Panel

End Class
