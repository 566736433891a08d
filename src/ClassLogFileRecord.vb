Imports System.IO
Imports System.Text

Public Class ClassLogFileRecord
    Implements ClassFileWriter.I_WRITE_DATA
    Public Property DirectoryName As String
    Public Property FileNamePrefix As String
    Public Property FileNameFormat As String
    Public Property FileExt As String
    Public Property RecordTime As Date
    Public Property RecordTitle As String
    Public Property RecordString As String
    Public Property FileCountMax As Integer

    Public Sub Write() Implements ClassFileWriter.I_WRITE_DATA.Write
        '// フォルダーが存在しない場合作成する.
        Dim di As New DirectoryInfo(DirectoryName)
        If di.Exists = False Then
            di.Create()
        End If

        '// ファイル名を組み立てる.
        Dim fi As FileInfo
        If String.IsNullOrEmpty(FileNameFormat) Then
            fi = New FileInfo(String.Format("{0}\{1}{2}", DirectoryName, FileNamePrefix, FileExt))
        Else
            ' The date part comes from RecordTime, so a format such as "yyyyMMdd" gives one file
            ' per day.
            fi = New FileInfo(String.Format("{0}\{1}_{2}{3}",
                                            DirectoryName,
                                            FileNamePrefix,
                                            RecordTime.ToString(FileNameFormat),
                                            FileExt))
        End If

        '// ファイルが存在するか調べる.
        Dim b_new_file As Boolean = False
        ' RecordTitle is written only into a file that is not there yet.
        If fi.Exists = False Then
            b_new_file = True
        End If

        '// ファイル数を制限する.
        If FileCountMax > 0 AndAlso fi.Exists = False Then
            Try
                ' This counts every file with FileExt in the folder. With 12 files and a maximum
                ' of 10, the first three returned are deleted to make room for the new one. Delete
                ' errors are skipped so the record is still written.
                Dim afi() As FileInfo = di.GetFiles(String.Format("*{0}", FileExt), SearchOption.TopDirectoryOnly)
                If afi.Count >= FileCountMax Then
                    Dim ii As Integer
                    For ii = 0 To afi.Count - FileCountMax Step 1
                        afi(ii).Delete()
                    Next
                End If
            Catch ex As Exception

            End Try
        End If

        '// ファイル書き込み
        Using sw As New StreamWriter(fi.FullName, True, Encoding.UTF8)
            If Not String.IsNullOrEmpty(RecordTitle) Then
                If b_new_file Then
                    sw.Write(RecordTitle)
                End If
            End If
            sw.Write(RecordString)
        End Using
    End Sub

End Class
