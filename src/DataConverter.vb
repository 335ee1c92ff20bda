' Provides string conversions for relay names and distances, DataView filtering by 登録団体, Excel
' sheet names capped at 31 characters, and null-tolerant readers for DataRow, DataRowView and
' IDataRecord values. The Safe* readers all funnel through the two SafeGetString overloads, so a
' null row, missing column, DBNull or exception becomes an empty string, and the int and date
' readers turn that into their fallback value. Overloads are picked at compile time: an argument
' typed as Object reaches the Object overload.
Imports EntryChecker.AppConstants

Public Class DataConverter
  ' フィルター値のエスケープ
  Public Shared Function EscapeFilterValue(value As String) As String
    ' Doubles single quotes so the value can sit inside a quoted RowFilter literal, e.g. O'Neil
    ' becomes O''Neil. A Nothing value throws here.
    Return value.Replace("'", "''")
  End Function

  ' リレー名の変換
  Public Shared Function ConvertRelayName(relayName As String) As String
    Dim name = Trim(relayName)
    ' A bare リレー after trimming is renamed フリーリレー; any other name is returned trimmed but
    ' otherwise unchanged.
    Return If(name = "リレー", "フリーリレー", name)
  End Function

  ' リレー距離の変換
  Public Shared Function ConvertDistance(distance As String) As String
    Dim dist = Trim(distance)
    ' Maps a relay's total distance to four legs: 200m becomes 4x50m, 400m becomes 4x100m and 800m
    ' becomes 4x200m. Any other value, such as 100m, passes through trimmed.
    Select Case dist
      Case "200m"
        Return "4x50m"
      Case "400m"
        Return "4x100m"
      Case "800m"
        Return "4x200m"
    End Select
    Return dist
  End Function

  ' 登録団体でのフィルターと並べ替え
  Public Shared Sub FilterAndSort(dv As DataView, filterValue As String, sortOrder As String)
    Dim escaped = EscapeFilterValue(filterValue)
    ' Assigning RowFilter replaces any earlier filter rather than adding to it, and sortOrder must
    ' use DataView sort syntax with existing column names.
    dv.RowFilter = String.Format("登録団体 = '{0}'", escaped)
    dv.Sort = sortOrder
  End Sub

  ' シート名を31文字以内に収める
  Public Shared Function GenerateSafeSheetName(baseName As String, Optional suffix As Integer = 0) As String
    ' Suffix n appends n underscores and shortens the base so the total fits 31 characters. For
    ' example, a 35-character base with suffix 2 keeps 29 characters plus __ for 31.
    Dim suffixText = If(suffix = 0, "", New String("_"c, suffix))
    Dim maxLength As Integer = 31 - suffixText.Length
    Dim name = If(baseName.Length > maxLength, baseName.Substring(0, maxLength), baseName)
    Return name & suffixText
  End Function
End Class

Public Module DataHelpers
  ' DataRowから文字列を安全に取得するヘルパーメソッド
  Public Function SafeGetString(rowObj As Object, columnName As String) As String
    Try
      If rowObj Is Nothing Then
        Return String.Empty
      End If

      ' DataRowViewの場合
      If TypeOf rowObj Is DataRowView Then
        Dim rowView As DataRowView = DirectCast(rowObj, DataRowView)
        If rowView.Row Is Nothing Then
          Return String.Empty
        End If
        If Not rowView.Row.Table.Columns.Contains(columnName) Then
          Return String.Empty
        End If
        If rowView.Row.IsNull(columnName) Then
          Return String.Empty
        End If
        Return rowView(columnName).ToString()
      End If

      ' DataRowの場合
      If TypeOf rowObj Is DataRow Then
        Dim row As DataRow = DirectCast(rowObj, DataRow)
        If row.Table Is Nothing Then
          Return String.Empty
        End If
        If Not row.Table.Columns.Contains(columnName) Then
          Return String.Empty
        End If
        If row.IsNull(columnName) Then
          Return String.Empty
        End If
        Return row(columnName).ToString()
      End If

    Catch
      ' エラーが発生した場合は空文字列を返す
    End Try

    ' Reached when rowObj is neither a DataRowView nor a DataRow, or after any caught exception,
    ' so unsupported types also read as empty.
    Return String.Empty
  End Function

  ' 複数カラム名から最初にマッチした値を取得
  Public Function SafeGetFirstString(rowObj As Object, ParamArray columnNames() As String) As String
    If rowObj Is Nothing OrElse columnNames Is Nothing Then
      Return String.Empty
    End If

    ' Columns holding an empty string are skipped just like missing ones. For example, names A and
    ' B, where A is empty and B is 7, return 7.
    For Each colName In columnNames
      Dim value = SafeGetString(rowObj, colName)
      If Not String.IsNullOrEmpty(value) Then
        Return value
      End If
    Next

    Return String.Empty
  End Function

  ' 安全な整数変換
  Public Function SafeGetInt(rowObj As Object, columnName As String, Optional defaultValue As Integer = 0) As Integer
    Dim strValue = SafeGetString(rowObj, columnName)
    If String.IsNullOrEmpty(strValue) Then
      Return defaultValue
    End If

    Dim result As Integer
    ' Text such as 3.5 or 2147483648 fails both TryParse and Convert.ToInt32, so it yields
    ' defaultValue.
    If Integer.TryParse(strValue, result) Then
      Return result
    End If

    Try
      Return Convert.ToInt32(strValue)
    Catch
      Return defaultValue
    End Try
  End Function

  ' 日付の安全な取得
  Public Function SafeGetDate(rowObj As Object, columnName As String) As DateTime
    Dim strValue = SafeGetString(rowObj, columnName)
    If String.IsNullOrEmpty(strValue) Then
      ' DateTime is a value type, so DateTime.MinValue marks "no date" and callers must test for
      ' it.
      Return DateTime.MinValue
    End If

    Dim result As DateTime
    If DateTime.TryParse(strValue, result) Then
      Return result
    End If

    Try
      Return Convert.ToDateTime(strValue)
    Catch
      Return DateTime.MinValue
    End Try
  End Function

  ' IDataRecordから文字列を安全に取得
  Public Function SafeGetString(record As IDataRecord, columnName As String) As String
    Try
      If record Is Nothing Then
        Return String.Empty
      End If

      Dim ordinal As Integer = -1
      Try
        ' GetOrdinal throws for a name the record lacks, and that failure is mapped to an empty
        ' string.
        ordinal = record.GetOrdinal(columnName)
      Catch
        Return String.Empty
      End Try

      If ordinal < 0 Then
        Return String.Empty
      End If
      If record.IsDBNull(ordinal) Then
        Return String.Empty
      End If

      Dim value As Object = record.GetValue(ordinal)
      If value Is Nothing Then
        Return String.Empty
      End If
      Return value.ToString()
    Catch
      Return String.Empty
    End Try
  End Function

  ' IDataRecordからの安全な整数変換
  Public Function SafeGetInt(record As IDataRecord, columnName As String, Optional defaultValue As Integer = 0) As Integer
    ' Follows the same rules as the Object overload: an empty, non-numeric or out-of-range column
    ' gives defaultValue.
    Dim strValue = SafeGetString(record, columnName)
    If String.IsNullOrEmpty(strValue) Then
      Return defaultValue
    End If

    Dim result As Integer
    If Integer.TryParse(strValue, result) Then
      Return result
    End If

    Try
      Return Convert.ToInt32(strValue)
    Catch
      Return defaultValue
    End Try
  End Function

  ' IDataRecordからの日付の安全な取得
  Public Function SafeGetDate(record As IDataRecord, columnName As String) As DateTime
    Dim strValue = SafeGetString(record, columnName)
    If String.IsNullOrEmpty(strValue) Then
      Return DateTime.MinValue
    End If

    Dim result As DateTime
    If DateTime.TryParse(strValue, result) Then
      Return result
    End If

    Try
      Return Convert.ToDateTime(strValue)
    Catch
      Return DateTime.MinValue
    End Try
  End Function
End Module
