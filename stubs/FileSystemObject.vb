' Stand-in for the COM Scripting.FileSystemObject, compiled into the program off Windows, where
' there is no COM: CreateObject("Scripting.FileSystemObject") finds this class by its ProgId.
' Only GetFolder(path).Files.Count, which Form5 calls, is here.
Imports System.Runtime.InteropServices

<ProgId("Scripting.FileSystemObject")> _
Public Class FileSystemObject

    Public Function GetFolder(ByVal folderPath As String) As Object
        Return New With {.Files = New List(Of String)(System.IO.Directory.GetFiles(folderPath))}
    End Function

End Class
