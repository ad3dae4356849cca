' Stand-in for the page editor's shared dialogs and controls (LMWebCreatorKernelRes11,
' LMUtilRes11) and for its options and position tabs: the editor can't be had.
Namespace LMWebCreatorKernelRes11

    Public Class ClassOpenFile
        Public m_kernel As LMHypKernelWrp11.CLMKernel

        ' Shows an open-file dialog for sound files; the chosen path in Windows form, "" on cancel.
        Public Function GetSoundFile(ByVal owner As IWin32Window, ByVal current As String, ByVal b As Boolean) As String
            Using dlg As New OpenFileDialog
                dlg.Filter = "Sound files|*.mp3;*.wav;*.wma;*.mid;*.rmi;*.aac|All files|*.*"
                If current <> "" And current.IndexOf("/") < 0 Then dlg.FileName = current
                If dlg.ShowDialog(owner) <> DialogResult.OK Then Return ""
                Return dlg.FileName.Replace("/", "\")
            End Using
        End Function
    End Class

    Public Class Util
    End Class

    Public Class SoundItem
        Public Filename As String
        Public Overrides Function ToString() As String
            Return Path.GetFileName(Filename)
        End Function
    End Class

    ' Lists the sound files of the library folder; the chosen one is SoundSelect.
    Public Class FormSelectSound
        Inherits Form
        ' The library folder, a setting of this stand-in.
        Public Shared LibraryFolder As String = ""
        Public lstSounds As New ListBox
        Public SoundSelect As SoundItem

        Public Sub New()
            Text = "Sound library"
            lstSounds.Dock = DockStyle.Fill
            Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            Controls.Add(lstSounds)
            Controls.Add(ok)
            AcceptButton = ok
            If Directory.Exists(LibraryFolder) Then
                For Each f As String In Directory.GetFiles(LibraryFolder)
                    lstSounds.Items.Add(New SoundItem With {.Filename = f.Replace("/", "\")})
                Next
            End If
            AddHandler lstSounds.SelectedIndexChanged, Sub() SoundSelect = lstSounds.SelectedItem
        End Sub
    End Class

    Public Class FormURL
        Inherits Form
        Public txtURL As New TextBox

        Public Sub New(ByVal kernel As LMHypKernelWrp11.CLMKernel)
            Text = "URL"
            ClientSize = New Size(400, 60)
            txtURL.SetBounds(8, 8, 384, 20)
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            ok.SetBounds(236, 32, 75, 23)
            cancel.SetBounds(317, 32, 75, 23)
            Controls.AddRange(New Control() {txtURL, ok, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub
    End Class

    ' Shows the object's name.
    Public Class UCManageNameAndAlt
        Inherits UserControl
        Public txtName As New TextBox

        Public Sub New()
            txtName.Dock = DockStyle.Top
            Controls.Add(txtName)
        End Sub

        Public Sub Init(ByVal kernel As LMHypKernelWrp11.CLMKernel, ByVal obj As LMHypKernelWrp11.CLMObject, ByVal preset As String)
            txtName.Text = obj.objectname
        End Sub
    End Class

    Public Module VBHelpers
        ' The editor sets its fonts and texts on a plug-in's controls here; the stand-in has none.
        Public Sub LMInitControls(ByVal controls As Control.ControlCollection)
        End Sub
    End Module

    ' The host's options tab: keeps what the object hands it.
    Public Class TabOptions
        Inherits UserControl
        Public m_object As Object
        Public m_preset As String

        Public Sub Init(ByVal obj As Object, ByVal preset As String)
            m_object = obj
            m_preset = preset
            Controls.Add(New Label With {.Text = "Preset: " & preset, .Dock = DockStyle.Top})
        End Sub
    End Class

    ' The host's position tab: keeps what the object hands it.
    Public Class TabPosition
        Inherits UserControl
        Public m_object As Object
        Public m_flags As Boolean()

        Public Sub InitTP(ByVal obj As Object, ByVal f1 As Boolean, ByVal f2 As Boolean, ByVal f3 As Boolean, _
                          ByVal f4 As Boolean, ByVal f5 As Boolean, ByVal f6 As Boolean, ByVal f7 As Boolean, _
                          ByVal f8 As Boolean, ByVal f9 As Boolean)
            m_object = obj
            m_flags = New Boolean() {f1, f2, f3, f4, f5, f6, f7, f8, f9}
        End Sub
    End Class

End Namespace

Namespace LMUtilRes11
    Public Class LMPathBox
        Inherits TextBox
    End Class
End Namespace
