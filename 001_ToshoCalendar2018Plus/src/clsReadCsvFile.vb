' Loads comma-separated data from a file on disk, from CSV text held in a resource, or from both,
' into a jagged string array with one element per row. The public calc_ functions fill a List of
' row arrays through the private loaders and convert it with ToArray. Errors are shown in a
' MessageBox and end as a Nothing result or a shorter list, not as a thrown exception.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Public Class clsReadcsvfile

    ''' <summary>
    ''' Row count of the resource part, set only by calc_CSVResoucesAndFile; csvDataCount is the
    ''' file's row count before its header row is dropped.
    ''' </summary>
    Public RcsvDataCount As Long
    Public csvDataCount As Long

#Region "CSV+Resourcesファイルが渡された場合整形して返す"

    ''' <summary>
    ''' Declared without an As clause, so it returns Object. csvLoad_Array handles its own read
    ''' errors, so a failed read usually gives an empty array here rather than Nothing.
    ''' </summary>
    Public Function calc_CSVFile(p_csvFileName As String)
        Dim ListRecs As New List(Of String())
        Try
            Call csvLoad_Array(ListRecs, p_csvFileName)
            Dim RecArray As String()() = ListRecs.ToArray
            Return RecArray
        Catch ex As Exception
            MessageBox.Show("データの読み込みができませんでした。Err_Re01_CSVFile")
            Return Nothing
        End Try
    End Function
    Public Function calc_CSVResouces(ByRef p_MyResources As Object)
        Dim ListRecs As New List(Of String())
        ' CSVリソースを指定して開く
        Try
            Call RcsvLoad_Array(ListRecs, p_MyResources)
            Dim RecArray As String()() = ListRecs.ToArray
            Return RecArray
        Catch ex As Exception
            MessageBox.Show("データの読み込みができませんでした。Err_Re02_CSVResouces")
            Return Nothing
        End Try
    End Function

    Public Function calc_CSVResoucesAndFile(ByRef p_MyResources As Object, p_csvFileName As String)
        Dim ListRecs As New List(Of String())
        Dim ListRecs_file As New List(Of String())
        ' CSVリソース名を指定して開く
        Try
            Call RcsvLoad_Array(ListRecs, p_MyResources)
            Call csvLoad_Array(ListRecs_file, p_csvFileName)
            RcsvDataCount = ListRecs.Count
            csvDataCount = ListRecs_file.Count
            ' If the file gave no rows, RemoveAt(0) throws, and the Catch turns that into a
            ' message and a Nothing result.
            ListRecs_file.RemoveAt(0) 'ファイルCSVはタイトル行が不要なため
            ListRecs.AddRange(ListRecs_file)
            Dim RecArray As String()() = ListRecs.ToArray
            Return RecArray
        Catch ex As Exception
            MessageBox.Show("データの読み込みができませんでした。Err_Re03_CSVResoucesAndFile")
            Return Nothing
        End Try
    End Function

#End Region

#Region "CSVまたはResoucesを読み取り配列に格納する"
    Private Sub csvLoad_Array(ByRef p_ListRecs As List(Of String()), p_csvFileName As String)
        '' CSVファイル名を指定して開く
        Try
            ' The file is read with code page 932, and rows whose first field is empty are
            ' dropped.
            Using parser As New TextFieldParser(p_csvFileName, System.Text.Encoding.GetEncoding(932))

                '' フィールドを','で区切るように設定
                parser.TextFieldType = FieldType.Delimited
                parser.Delimiters = New String() {","}

                '' "で囲まれたフィールドに対応
                parser.HasFieldsEnclosedInQuotes = True

                '' フィールドの前後にスペースをカットする場合
                parser.TrimWhiteSpace = True

                Do While Not (parser.EndOfData)
                    Dim currRecord As String() = parser.ReadFields()
                    If currRecord(0) = "" Then
                    Else
                        p_ListRecs.Add(currRecord)
                    End If
                Loop
                parser.Close()
            End Using
        Catch ex As Exception
            MessageBox.Show("CSVファイル読み取りに失敗しました。Err_Re04_csvLoad_Array")
        End Try
    End Sub

    Private Sub RcsvLoad_Array(ByRef p_ListRecs As List(Of String()), ByRef p_MyResources As Object)
        '' CSVリソース名を指定して開く
        Try
            ' Unlike the file loader, this keeps rows whose first field is empty.
            Dim sr As New StringReader(p_MyResources)
            Dim parser As New TextFieldParser(sr)

            '' フィールドを','で区切るように設定
            parser.TextFieldType = FieldType.Delimited
            parser.Delimiters = New String() {","}

            '' "で囲まれたフィールドに対応
            parser.HasFieldsEnclosedInQuotes = True

            '' フィールドの前後にスペースをカットする場合
            parser.TrimWhiteSpace = True

            Dim currRecord As String()

            Do While Not parser.EndOfData
                currRecord = parser.ReadFields()
                p_ListRecs.Add(currRecord)
            Loop
            parser.Close()
        Catch ex As Exception
            MessageBox.Show("CSVリソース読み取りに失敗しました。Err_Re05_RcsvLoad_Array")
        End Try
    End Sub

#End Region

End Class
