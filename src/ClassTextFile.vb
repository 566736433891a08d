' Writes Contents to FileName as UTF-8, replacing any earlier file, after creating the folder when
' it is missing; it runs as a queued writer job.
Imports System.IO
Imports System.Text

Public Class ClassTextFile
    Implements ClassFileWriter.I_WRITE_DATA
    Public Property FileName As String
    Public Property Contents As String

    Public Sub Write() Implements ClassFileWriter.I_WRITE_DATA.Write
        Dim fi As New FileInfo(FileName)
        Dim di As DirectoryInfo = fi.Directory
        If di.Exists = False Then
            di.Create()
        End If

        Using sw As New StreamWriter(fi.FullName, False, System.Text.Encoding.UTF8)
            sw.Write(Contents)
        End Using
    End Sub
End Class
