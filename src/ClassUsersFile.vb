Option Explicit On
Option Strict On
Option Infer On

Imports System.IO
Imports System.Text

Public Class ClassUsersListFile

#Region "定数"

    ''' <summary>
    ''' Upper bound on the number of distinct users Load accepts; a file with more raises
    ''' IndexOutOfRangeException rather than giving a shortened list.
    ''' </summary>
    Private Shared _MaximumUsersCount As Integer = 500
    Public Shared ReadOnly Property MaximumUsersCount As Integer
        Get
            Return _MaximumUsersCount
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Users match when their ToString texts match, that is ID and name joined by a space, so the
    ''' same ID with another name is not a duplicate; returns the first matching index, or -1.
    ''' </summary>
    Private Function IndexOfDuplication(ByVal users_list As List(Of ClassUser),
                                        ByVal user As ClassUser) As Integer

        Dim user_string As String = user.ToString

        For i As Integer = 0 To users_list.Count - 1
            If (users_list.Item(i).ToString = user_string) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' csvファイルから測定者一覧を読み込む
    ''' </summary>
    Public Function Load(ByVal file_name As String) As List(Of ClassUser)
        ' A missing file and a file with no usable user both give FileNotFoundException, and any
        ' read failure is turned into a plain IOException.
        If (File.Exists(file_name)) Then
            Dim string_file_all As String

            Try
                Using sr As New StreamReader(file_name, Encoding.UTF8)
                    string_file_all = sr.ReadToEnd
                End Using
            Catch ex As Exception
                Throw New IOException
            End Try

            Dim users_list As New List(Of ClassUser)

            ' Splitting on CR and LF separately with RemoveEmptyEntries accepts CRLF, LF or CR
            ' endings and drops blank lines, e.g. "A,B" CRLF CRLF "C,D" gives two lines.
            For Each line As String In string_file_all.Split(New Char() {ControlChars.Cr,
                          ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

                ' Columns after the second are ignored, e.g. "A01,Name," as written by SaveAs
                ' splits into "A01", "Name" and an empty third column.
                Dim columns() As String = line.Split(","c)

                ' The first two columns are the ID and the name; a line without both is skipped.
                If (columns.Count >= 2) Then
                    Try
                        ' Only ArgumentNullException (an empty ID or name, e.g. "A01,") is caught,
                        ' so a forbidden character or a too long pair makes the constructor's
                        ' exception leave Load.
                        Dim user As New ClassUser(columns(0), columns(1))
                        ' Only the first occurrence is kept, so the list keeps the order of the
                        ' file.
                        If (IndexOfDuplication(users_list, user) < 0) Then
                            users_list.Add(user)
                        End If
                    Catch ex As ArgumentNullException
                        Continue For        'csvファイル内の空欄を無視する
                    End Try
                End If
            Next

            ' The limit is checked after duplicates are removed: 600 lines holding 100 repeats
            ' give 500 users and pass.
            If (users_list.Count > 0) Then
                If (users_list.Count <= MaximumUsersCount) Then
                    Return users_list
                Else
                    Throw New IndexOutOfRangeException        '登録件数が最大値を超える場合
                End If
            Else
                Throw New FileNotFoundException        '測定者が未登録の場合
            End If
        Else
            Throw New FileNotFoundException
        End If
    End Function

    ''' <summary>
    ''' 測定者一覧をcsvファイルに保存する
    ''' </summary>
    Public Sub SaveAs(ByVal file_name As String,
                      ByVal users_list As List(Of ClassUser))
        ' The CRLF is the third formatted value after a comma, so each record reads "ID,name,"
        ' then CRLF, which Load reads back with its empty third column ignored.
        Dim string_file_all As New StringBuilder
        For Each user As ClassUser In users_list
            string_file_all.Append(String.Format("{0},{1},{2}",
                                        user.UserID,
                                        user.UserName,
                                        ControlChars.CrLf))
        Next

        Try
            ' Missing parent folders are created first; DirectoryInfo.Create also makes any
            ' missing ancestors.
            Dim file_info As New FileInfo(file_name)
            Dim directory_info As DirectoryInfo = file_info.Directory
            If Not (directory_info.Exists) Then
                directory_info.Create()
            End If

            ' False overwrites an existing file, and a failure here or in creating the folder is
            ' rethrown as a plain IOException.
            Using sw As New StreamWriter(file_name, False, Encoding.UTF8)
                sw.Write(string_file_all.ToString)
            End Using
        Catch ex As Exception
            Throw New IOException
        End Try
    End Sub

End Class

#Region "測定者インスタンス"

''' <summary>
''' Only the two-argument constructor checks its values; the parameterless constructor and the
''' public setters store anything.
''' </summary>
Public Class ClassUser
    Implements FormListItemSelector.I_LIST_ITEM        'リストアイテムセレクター

#Region "定数"

    ''' <summary>
    ''' The limit is on the sum, e.g. an 8-character ID leaves 24 characters for the name.
    ''' </summary>
    Private Shared _MaximumStringLength As Integer = 32            'IDと名前の合計で使用可能な文字数
    Public Shared ReadOnly Property MaximumStringLength As Integer
        Get
            Return _MaximumStringLength
        End Get
    End Property

    ''' <summary>
    ''' ID and name become parts of record file names and CSV columns, so the file-name-invalid
    ''' characters and the comma are forbidden, as for measurement names.
    ''' </summary>
    Public Shared ReadOnly Property InvalidChars As Char()
        Get
            Return ClassMeasurement.InvalidChars
        End Get
    End Property
    Public Shared ReadOnly Property InvalidChars_String As String
        Get
            Return ClassMeasurement.InvalidChars_String
        End Get
    End Property

#End Region

    Public Property UserID As String
    Public Property UserName As String

#Region "コンストラクタ"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Checks in ClassMeasurement's order: an empty ID or name gives ArgumentNullException, a
    ''' forbidden character ArgumentException, and ID and name together longer than
    ''' MaximumStringLength ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(ByVal id As String, ByVal name As String)
        ' Because the empty check comes first, an empty ID with a forbidden character in the name
        ' still gives ArgumentNullException, which Load skips without error.
        If (String.IsNullOrEmpty(id) OrElse String.IsNullOrEmpty(name)) Then
            Throw New ArgumentNullException()
        End If
        If (id.IndexOfAny(InvalidChars) >= 0 OrElse name.IndexOfAny(InvalidChars) >= 0) Then
            Throw New ArgumentException()
        End If
        If (id.Length + name.Length > ClassUser.MaximumStringLength) Then
            Throw New ArgumentOutOfRangeException()
        End If

        Me.UserID = id
        Me.UserName = name
    End Sub

#End Region

    ''' <summary>
    ''' Shown in the lists and compared by duplicate checks.
    ''' </summary>
    Public Overrides Function ToString() As String Implements FormListItemSelector.I_LIST_ITEM.ToString
        ' e.g. ID "A01" and name "Name" give "A01 Name".
        Return String.Format("{0} {1}", UserID, UserName)
    End Function
End Class

#End Region
