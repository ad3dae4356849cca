' Stand-ins for the ActiveX players (Windows Media, QuickTime, Flash): renderers that can't be
' had here. Plain controls that keep what they are given.
Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits Control
        Public URL As String = ""
    End Class
End Namespace

Namespace QTOControlLib
    Public Enum QTSizingModeEnum
        qtMovieFitsControl = 1
    End Enum
End Namespace

Namespace AxQTOControlLib
    Public Class AxQTControl
        Inherits Control
        Public URL As String = ""
        Public Sizing As QTOControlLib.QTSizingModeEnum
        Public MovieControllerVisible As Boolean
        Public AutoPlay As String = ""
    End Class
End Namespace

Namespace AxShockwaveFlashObjects
    Public Class AxShockwaveFlash
        Inherits Control
        ' The movie last loaded.
        Public Movie As String = ""

        Public Sub LoadMovie(ByVal layer As Integer, ByVal url As String)
            Movie = url
        End Sub
    End Class
End Namespace
