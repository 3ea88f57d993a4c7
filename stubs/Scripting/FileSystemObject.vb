' Stand-in for the Windows scripting runtime's Scripting.FileSystemObject (a COM class), which
' Gen.WriteToFile creates with CreateObject and which can't be had here. Compiled into the program,
' it has only the members Gen calls and writes a real file.
Imports System.IO

Namespace Global.Scripting
    Public Class FileSystemObject
        ''' <summary>
        ''' ioMode 2 opens for writing and overwrites, 8 appends; create makes a missing file, else a
        ''' missing file is an error.
        ''' </summary>
        Public Function OpenTextFile(fileName As String, ioMode As Integer, create As Boolean) As TextStream
            If Not create AndAlso Not File.Exists(fileName) Then Throw New FileNotFoundException("File not found", fileName)
            Return New TextStream(New StreamWriter(fileName, ioMode = 8) With {.NewLine = vbCrLf})
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly writer As StreamWriter

        Friend Sub New(writer As StreamWriter)
            Me.writer = writer
        End Sub

        Public Sub WriteLine(text As String)
            writer.WriteLine(text)
        End Sub

        Public Sub Close()
            writer.Close()
        End Sub
    End Class
End Namespace
