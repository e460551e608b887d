' Stand-in for the Windows Script runtime's Scripting.FileSystemObject, made by
' CreateObject("Scripting.FileSystemObject"): text files written for real.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Function CreateTextFile(fileName As String, Optional overwrite As Boolean = True) As TextStream
        If Not overwrite AndAlso File.Exists(fileName) Then Throw New IOException("File already exists: " & fileName)
        ' Writes UTF-8 with no unicode flag; the runtime writes ASCII by default.
        Return New TextStream(New StreamWriter(fileName, False))
    End Function
End Class

Public Class TextStream
    Private ReadOnly _writer As StreamWriter

    Friend Sub New(writer As StreamWriter)
        _writer = writer
    End Sub

    Public Sub WriteLine(Optional text As String = "")
        _writer.Write(text & vbCrLf)
    End Sub

    Public Sub Close()
        _writer.Close()
    End Sub
End Class
