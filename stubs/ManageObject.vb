' Stand-in for the page editor's object base classes (KernelManageObject): the editor can't be
' had. Each member that a plug-in object overrides does nothing here.
Imports System.ComponentModel
Imports KernFileIO
Imports LMHypKernelWrp11

Namespace KernelManageObject

    Public MustInherit Class CLMManageObject
        ' The editor's object (a CLMObject) that the plug-in object belongs to.
        Public m_privateobjectwrp As Object
        Public SupportsApparition As Boolean
        ' One properties tab per plug-in DLL, by dll name.
        Public Shared m_tabelems As New Dictionary(Of String, Object)

        Public Overridable Sub Init(ByVal objet As Object)
        End Sub
        Public Overridable ReadOnly Property ObjectName() As String
            Get
                Return ""
            End Get
        End Property
        Public Overridable Function Load(ByVal fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function
        Public Overridable Function SetPageMarkerTag() As String
            Return ""
        End Function
        Public Overridable Function Save(ByVal fio As KernFileIO.KernFileIO) As Boolean
            Return True
        End Function
        Public Overridable Sub PreSave()
        End Sub
        Public Overridable Sub Draw(ByVal graf As Graphics, ByVal xi As Integer, ByVal yi As Integer, ByVal wi As Integer, ByVal hi As Integer)
        End Sub
        Public Overridable Sub DrawThumbnail(ByVal graf As Graphics, ByVal wi As Integer, ByVal hi As Integer)
        End Sub
        Public Overridable Function ExportHTMLLayoutObjectPre(ByVal fio As KernFileIO.KernFileIO, ByVal strFrameStart As String, ByVal strFrameEnd As String, ByVal alt As String, ByVal userid As String, ByRef tab As Integer) As Boolean
            Return True
        End Function
        ' Writes the object's and the frame's rules as it is handed them.
        Public Overridable Function ExportCSSObject(ByVal fio As KernFileIO.KernFileIO, ByVal strCSSObj As String, ByVal strCSSFrame As String, ByVal userid As String, ByVal zindex As Integer, ByVal visible As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Boolean
            fio.WriteString(strCSSObj)
            If strCSSFrame <> "" Then fio.WriteString(strCSSFrame)
            Return True
        End Function
        Public Overridable Function ExportToDHTML(ByVal fio As KernFileIO.KernFileIO, ByVal userid As String, ByVal strBaseParam As String) As Boolean
            Return True
        End Function
        Public Overridable Function GetPresetName() As String
            Return ""
        End Function
        Public Overridable Function GetPropertyClass() As Object
            Return Nothing
        End Function
        Public Overridable Function GetInfo() As String
            Return ""
        End Function
        Public Overridable Sub CopyFrom(ByVal obj As CLMManageObject)
        End Sub
        Public Overridable Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        End Sub
        Public Overridable Function WantLink() As Integer
            Return 0
        End Function
        Public Overridable Function WantDefaultMouseEvents() As Boolean
            Return True
        End Function
        Public Overridable Function WantDefaultControlBarActions() As Boolean
            Return False
        End Function
        Public Overridable Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        End Sub
        Public Overridable Sub ShowTabElement(ByVal tab As TabPage)
        End Sub
        Public Overridable Sub SetTabOptions(ByVal tab As Object)
        End Sub
        Public Overridable Sub SetTabActions(ByVal tab As Object)
        End Sub
        Public Overridable Sub SetTabPosition(ByVal tab As Object)
        End Sub
        Public Overridable Function SupportFileDropped(ByVal filename As String) As Boolean
            Return False
        End Function
    End Class

    ' What the editor's property grid shows of every object; these read the object.
    Public Class ClassBasePropertiesObject
        Private m_object As CLMObject

        Public Sub SetObjectBase(ByVal objet As CLMObject)
            m_object = objet
        End Sub
        Public ReadOnly Property Link() As CLink
            Get
                Return New CLink
            End Get
        End Property
        Public ReadOnly Property Maximize() As Boolean
            Get
                Return m_object.IsFullWidth
            End Get
        End Property
        Public ReadOnly Property Height() As Integer
            Get
                Return m_object.h
            End Get
        End Property
        Public ReadOnly Property Visible() As Boolean
            Get
                Return m_object.IsInitialyVisible
            End Get
        End Property
        Public ReadOnly Property ToolTip() As String
            Get
                Return ""
            End Get
        End Property
        Public ReadOnly Property RollOver() As String
            Get
                Return ""
            End Get
        End Property
        Public ReadOnly Property Effect() As String
            Get
                Return ""
            End Get
        End Property
        Public ReadOnly Property Event_Action() As String
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Class CLink
    End Class

    Public Class GlobalizedCategoryAttribute
        Inherits CategoryAttribute
        Public Sub New(ByVal name As String)
            MyBase.New(name)
        End Sub
    End Class

End Namespace
