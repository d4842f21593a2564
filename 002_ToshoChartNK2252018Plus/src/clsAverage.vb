''' <summary>
''' Simple moving averages of the close for the shown window of bars. Form1 calls AverageCalcPrd,
''' then reads the rows with AverageGet.
''' </summary>
Public Class clsAverage

    '表示範囲の1行ごと {日付, Average_Set(0)の平均値, Average_Set(1)の平均値, ...}
    Private AverageList As New List(Of Object)

    ''' <summary>
    ''' p_kind 1 is daily, weekly, monthly and N-day bars; any other kind leaves the list empty.
    ''' p_DataDay_d is DateTime() when p_barSize is 1, otherwise DateTime(,) with the bar's end date
    ''' in column 3. The whole history is passed, so bars before p_dispInitIndex count. A period
    ''' below 2, or one longer than the bars up to that row, gives 0.
    ''' </summary>
    Public Sub AverageCalcPrd(ByVal p_kind As Integer, ByVal p_Average_Set As List(Of Object), ByVal p_dispInitIndex As Integer, ByVal p_dispFinalIndex As Integer, ByVal p_barSize As Integer, ByVal p_DataDay_d As Object, ByVal p_DataDay_v(,) As Single)
        AverageList.Clear()
        If p_kind <> 1 Then Exit Sub
        Try
            Dim r, ii, j, idx, prd As Integer
            Dim sum As Double
            For r = 0 To p_dispFinalIndex - p_dispInitIndex
                idx = p_dispInitIndex + r
                Dim row(p_Average_Set.Count) As Object
                If p_barSize = 1 Then
                    row(0) = p_DataDay_d(idx)
                Else
                    row(0) = p_DataDay_d(idx, 3)
                End If
                For ii = 0 To p_Average_Set.Count - 1
                    '項目は保存後Integer()、読込後Object()
                    prd = CInt(p_Average_Set(ii)(1))
                    row(ii + 1) = CDbl(0)
                    If prd >= 2 And idx - prd + 1 >= 0 Then
                        sum = 0
                        For j = idx - prd + 1 To idx
                            sum = sum + p_DataDay_v(j, 3)   '終値
                        Next
                        row(ii + 1) = sum / prd
                    End If
                Next
                AverageList.Add(row)
            Next
        Catch ex As Exception
            MessageBox.Show("移動平均の計算に失敗しました。Err_Av01_AverageCalcPrd")
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Function AverageGet() As List(Of Object)
        Return AverageList
    End Function

End Class
