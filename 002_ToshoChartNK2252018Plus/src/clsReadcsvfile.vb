' Reads comma-separated text into a jagged string array, from a Shift-JIS file, from text held in
' a resource object, or from both, with the file rows appended after the resource rows. Each
' public calc_ method fills a List through one of the private loaders and converts it with
' ToArray. On failure a calc_ method shows a message box and returns Nothing. The loaders catch
' their own errors, so a failed read usually yields fewer rows rather than Nothing.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Public Class clsReadcsvfile
    ''' <summary>
    ''' Row counts from the last combined load, set only by calc_CSVResoucesAndFile and taken before
    ''' the file's first row is dropped.
    ''' </summary>
    Public RcsvDataCount As Long
    Public csvDataCount As Long

    '#fileName は文字列を指定する
    Public Function calc_CSVFile(ByVal p_csvFileName As String) As Object

        Dim ListRecs = New List(Of String())()
        Dim records()() As String

        Try
            csvLoad_Array(ListRecs, p_csvFileName)
            records = ListRecs.ToArray

            Return records

        Catch ex As System.Exception

            System.Windows.Forms.MessageBox.Show("データの読み込みができませんでした。Err_Re01_CSVFile")

            Return Nothing

        End Try

    End Function


    '# p_MyResouces は Data-set として指定する。
    Public Function calc_CSVResouces(ByRef p_MyResources As Object) As Object

        Dim ListRecs = New List(Of String())()
        Dim records()() As String

        Try
            RcsvLoad_Array(ListRecs, p_MyResources)
            records = ListRecs.ToArray

            Return records

        Catch ex As System.Exception

            System.Windows.Forms.MessageBox.Show("データの読み込みができませんでした。Err_Re02_CSVResouces")

            Return Nothing

        End Try

    End Function

    '# p_MyResouces は Data-set として指定する。
    Public Function calc_CSVResoucesAndFile(ByRef p_MyResources As Object, ByVal p_csvFileName As String) As Object

        Dim ListRecs = New List(Of String())()
        Dim ListRecs_file = New List(Of String())()
        Dim records()() As String

        Try

            RcsvLoad_Array(ListRecs, p_MyResources)
            csvLoad_Array(ListRecs_file, p_csvFileName)

            ' Counts are taken before RemoveAt, so csvDataCount includes the file's first row;
            ' e.g. 5 resource rows and 4 file rows give counts 5 and 4 but an 8-row result.
            RcsvDataCount = ListRecs.Count
            csvDataCount = ListRecs_file.Count

            ' If the file produced no rows, RemoveAt throws, the catch shows Err_Re03 and Nothing
            ' is returned.
            ListRecs_file.RemoveAt(0)  '#First-Recordを除外する
            ListRecs.AddRange(ListRecs_file)

            records = ListRecs.ToArray

            Return records

        Catch ex As System.Exception

            System.Windows.Forms.MessageBox.Show("データの読み込みができませんでした。Err_Re03_CSVResoucesAndFile")

            Return Nothing

        End Try

    End Function

    Private Sub csvLoad_Array(ByRef p_ListRecs As List(Of String()), ByVal p_csvFileName As String)

        Try

            Using parser As New TextFieldParser(p_csvFileName, Encoding.GetEncoding(932)) '#932-ShiftJis
                parser.TextFieldType = FieldType.Delimited
                parser.Delimiters = New String() {","}
                parser.HasFieldsEnclosedInQuotes = True
                parser.TrimWhiteSpace = True

                Dim fields As String()

                While (Not parser.EndOfData)

                    fields = parser.ReadFields

                    ' Rows whose first field is empty after trimming are skipped; the resource
                    ' loader keeps such rows.
                    If fields(0) = "" Then
                        Continue While
                    Else
                        p_ListRecs.Add(fields)
                        Continue While
                    End If

                End While

                parser.Close()
            End Using

        Catch ex As System.Exception

            ' The error is handled here, so the caller still receives the rows added before the
            ' failure.
            System.Windows.Forms.MessageBox.Show("CSVファイル読み取りに失敗しました。Err_Re04_csvLoad_Array")

        End Try


    End Sub

    Private Sub RcsvLoad_Array(ByRef p_ListRecs As List(Of String()), ByRef p_MyResources As Object)

        Try

            ' The resource object must convert to a string; if the cast fails, the catch below
            ' handles it and no rows are added.
            Dim sr As New StringReader(CStr(p_MyResources))

            Dim parser As New TextFieldParser(sr)
            parser.TextFieldType = FieldType.Delimited
            parser.Delimiters = New String() {","}
            parser.HasFieldsEnclosedInQuotes = True
            parser.TrimWhiteSpace = True

            Dim fields As String()

            While (Not parser.EndOfData)
                fields = parser.ReadFields
                p_ListRecs.Add(fields)
            End While

            parser.Close()

        Catch ex As System.Exception

            System.Windows.Forms.MessageBox.Show("CSVリソース読み取りに失敗しました。Err_Re05_RcsvLoad_Array")

        End Try


    End Sub

End Class
