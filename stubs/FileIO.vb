' Stand-in for the page editor's page-file reader and writer (KernFileIO): a line a call.
Namespace KernFileIO

    Public Class KernFileIO
        Private m_reader As TextReader
        Private m_writer As TextWriter

        Public Sub New(ByVal reader As TextReader)
            m_reader = reader
        End Sub

        Public Sub New(ByVal writer As TextWriter)
            m_writer = writer
        End Sub

        ' Hands back the next line; past the end there is none to read.
        Public Sub LoadStringW(ByRef s As String)
            s = m_reader.ReadLine()
            If s Is Nothing Then Throw New EndOfStreamException()
        End Sub

        Public Sub WriteString(ByVal s As String)
            m_writer.WriteLine(s)
        End Sub
    End Class

End Namespace
