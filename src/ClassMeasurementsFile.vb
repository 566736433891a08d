' Reads and writes a list of measurement names kept one per line in a UTF-8 CSV file, with each
' name checked by the ClassMeasurement constructor. Load splits the file into lines and takes the
' first column of each. It builds a ClassMeasurement from that column and keeps only names not
' already seen, compared through ToString, which returns the name. SaveAs writes each name
' followed by a comma and CRLF, creating the target folder first if it does not exist. Failures
' are reported as bare exceptions: IOException for read or write errors, FileNotFoundException for
' a missing file or an empty list, and IndexOutOfRangeException for too many names.
Option Explicit On
Option Strict On
Option Infer On

Imports System.IO
Imports System.Text

Public Class ClassMeasurementsListFile

#Region "定数"

    ''' <summary>
    ''' Upper bound that Load enforces on the number of distinct names, so a file with 501 distinct
    ''' names is rejected.
    ''' </summary>
    Private Shared _MaximumMeasurementsCount As Integer = 500
    Public Shared ReadOnly Property MaximumMeasurementsCount As Integer
        Get
            Return _MaximumMeasurementsCount
        End Get
    End Property
#End Region

#Region "コンストラクタ"

    Public Sub New()


    End Sub

#End Region

    ''' <summary>
    ''' Linear search that returns the position of the first entry whose text equals the given
    ''' measurement's text, or -1 when there is none.
    ''' </summary>
    Private Function IndexOfDuplication(ByVal measurements_list As List(Of ClassMeasurement),
                                        ByVal measurement As ClassMeasurement) As Integer

        Dim measurement_string As String = measurement.ToString

        For i As Integer = 0 To measurements_list.Count - 1
            If (measurements_list.Item(i).ToString = measurement_string) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' csvファイルから測定名一覧を読み込む
    ''' </summary>
    Public Function Load(ByVal file_name As String) As List(Of ClassMeasurement)
        If (File.Exists(file_name)) Then
            Dim string_file_all As String

            Try
                ' Reads the whole file into memory before parsing.
                Using sr As New StreamReader(file_name, Encoding.UTF8)
                    string_file_all = sr.ReadToEnd
                End Using
            Catch ex As Exception
                ' Any read failure surfaces as a parameterless IOException, and the original
                ' exception's detail is dropped.
                Throw New IOException
            End Try

            Dim measurements_list As New List(Of ClassMeasurement)

            ' Splitting on both CR and LF with RemoveEmptyEntries handles CRLF, LF-only and
            ' CR-only files and drops blank lines, so "A,\r\nB,\r\n" yields "A," and "B,".
            For Each line As String In string_file_all.Split(New Char() {ControlChars.Cr,
                          ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)

                ' A saved line such as "A," splits into {"A", ""}, and only column 0 is used.
                Dim columns() As String = line.Split(","c)

                If (columns.Count >= 1) Then

                    Dim measurement_name As String = columns(0)

                    Try
                        ' A line with an empty first column, such as ",x", raises
                        ' ArgumentNullException and is skipped. A name with an invalid character
                        ' or more than 32 characters raises an exception that is not caught here,
                        ' so the whole load fails.
                        Dim measurement As New ClassMeasurement(measurement_name)
                        If (IndexOfDuplication(measurements_list, measurement) < 0) Then
                            measurements_list.Add(measurement)
                        End If
                    Catch ex As ArgumentNullException
                        Continue For        'csvファイル内の空行を無視する
                    End Try
                End If
            Next

            ' A file with no valid names is reported the same way as a missing file.
            If (measurements_list.Count > 0) Then
                If (measurements_list.Count <= MaximumMeasurementsCount) Then
                    Return measurements_list
                Else
                    Throw New IndexOutOfRangeException        '登録件数が最大値を超える場合
                End If
            Else
                Throw New FileNotFoundException        '測定名が未登録の場合
            End If
        Else
            Throw New FileNotFoundException
        End If
    End Function

    ''' <summary>
    ''' 測定名一覧をcsvファイルに保存する
    ''' </summary>
    Public Sub SaveAs(ByVal file_name As String,
                      ByVal measurements_list As List(Of ClassMeasurement))
        Dim string_file_all As New StringBuilder
        For Each measurement As ClassMeasurement In measurements_list
            ' Each record is written as name, comma and CRLF, which is the layout Load parses back
            ' by taking column 0.
            string_file_all.Append(String.Format("{0},{1}",
                                        measurement.MeasurementName,
                                        ControlChars.CrLf))
        Next

        Try

            ' Creates the parent folder when it is absent, so saving to a path in a new folder
            ' works.
            Dim file_info As New FileInfo(file_name)
            Dim directory_info As DirectoryInfo = file_info.Directory
            If Not (directory_info.Exists) Then
                directory_info.Create()
            End If

            Using sw As New StreamWriter(file_name, False, Encoding.UTF8)
                sw.Write(string_file_all.ToString)
            End Using
        Catch ex As Exception
            ' Folder-creation and write errors are rethrown as a parameterless IOException.
            Throw New IOException
        End Try
    End Sub

End Class

#Region "測定種目インスタンス"

Public Class ClassMeasurement
    Implements FormListItemSelector.I_LIST_ITEM        'リストアイテムセレクター

#Region "定数"

    ''' <summary>
    ''' Length limit that the constructor checks only after the empty check and the
    ''' invalid-character check.
    ''' </summary>
    Private Shared _MaximumStringLength As Integer = 32            '使用可能な文字数
    Public Shared ReadOnly Property MaximumStringLength As Integer
        Get
            Return _MaximumStringLength
        End Get
    End Property

    ''' <summary>
    ''' Builds a new array on each call from the characters invalid in file names plus the comma.
    ''' The comma is blocked because it is the CSV column separator.
    ''' </summary>
    Public Shared ReadOnly Property InvalidChars As Char()
        Get
            Return System.IO.
                    Path.
                    GetInvalidFileNameChars.
                    Append(","c).   'カンマは入力禁止
                    ToArray
        End Get
    End Property
    ''' <summary>
    ''' Builds the list shown in the editor's error message. Characters with codes of 32 or less,
    ''' which are control characters and space, are skipped, and each remaining character is
    ''' prefixed by a space, so '"' becomes ' "'.
    ''' </summary>
    Public Shared ReadOnly Property InvalidChars_String As String
        Get
            Dim builder As New StringBuilder
            For Each c In InvalidChars
                If (Convert.ToInt32(c) > 32) Then
                    builder.Append(String.Format("{0}{1}", " "c, c))
                End If
            Next
            Return builder.ToString
        End Get
    End Property

#End Region

    Private _MeasurementName As String
    Public Property MeasurementName As String
        Get
            Return _MeasurementName
        End Get
        Set(value As String)
            _MeasurementName = value
        End Set
    End Property

#Region "コンストラクタ"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: empty or Nothing raises ArgumentNullException, an invalid
    ''' character raises ArgumentException, and more than 32 characters raises
    ''' ArgumentOutOfRangeException. Load and the editor form both rely on these exception types.
    ''' </summary>
    Public Sub New(ByVal name As String)
        If Not (String.IsNullOrEmpty(name)) Then
            If (name.IndexOfAny(InvalidChars) < 0) Then
                Me.MeasurementName = name
            Else
                Throw New ArgumentException()
            End If
        Else
            Throw New ArgumentNullException()
        End If

        If (Me.MeasurementName.Length > ClassMeasurement.MaximumStringLength) Then
            Throw New ArgumentOutOfRangeException()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns the bare name, which both duplicate checks compare.
    ''' </summary>
    Public Overrides Function ToString() As String Implements FormListItemSelector.I_LIST_ITEM.ToString
        Return MeasurementName
    End Function
End Class

#End Region
