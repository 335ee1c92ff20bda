''' <summary>
''' Checks that DataHelpers' readers give a fallback instead of throwing, on a DataRow, a
''' DataRowView and an IDataRecord alike. OneRow builds a single row in which each column holds a
''' different case of bad input. AppConstants is checked for a code it knows and one it doesn't.
''' </summary>
Public Class DataHelpersTests
    Private Shared Function OneRow() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("名前")
        table.Columns.Add("氏名")
        table.Columns.Add("数")
        table.Columns.Add("日")
        ' The four values are DBNull, an empty string, a number with a letter in it and a date in
        ' words.
        table.Rows.Add(DBNull.Value, "", "x1", "いつか")
        Return table
    End Function

    <Fact>
    Public Sub MissingRowMissingColumnAndNullGiveEmptyText()
        Dim table As DataTable = OneRow()
        Dim row As DataRow = table.Rows(0)
        Assert.Equal("", DataHelpers.SafeGetString(CObj(Nothing), "名前"))
        Assert.Equal("", DataHelpers.SafeGetString(row, "無い列"))
        Assert.Equal("", DataHelpers.SafeGetString(row, "名前"))
        Assert.Equal("", DataHelpers.SafeGetString(table.DefaultView(0), "無い列"))
        Assert.Equal("", DataHelpers.SafeGetString(table.DefaultView(0), "名前"))

        ' The reader is moved onto its only row first, since an IDataRecord has no current row
        ' until Read is called.
        Dim record As IDataRecord = table.CreateDataReader()
        DirectCast(record, IDataReader).Read()
        Assert.Equal("", DataHelpers.SafeGetString(CType(Nothing, IDataRecord), "名前"))
        Assert.Equal("", DataHelpers.SafeGetString(record, "無い列"))
        Assert.Equal("", DataHelpers.SafeGetString(record, "名前"))
        Assert.Equal("x1", DataHelpers.SafeGetString(record, "数"))
    End Sub

    <Fact>
    Public Sub FirstStringSkipsEmptyColumns()
        Dim table As DataTable = OneRow()
        table.Columns.Add("選手名")
        table.Rows(0)("選手名") = "山田"
        ' 名前 is DBNull and 氏名 is empty, so neither counts, and the value comes from the third
        ' name, 選手名.
        Assert.Equal("山田", DataHelpers.SafeGetFirstString(table.Rows(0), "名前", "氏名", "選手名"))
    End Sub

    <Fact>
    Public Sub IntAndDateFallBackOnTextTheyCannotRead()
        Dim row As DataRow = OneRow().Rows(0)
        Assert.Equal(7, DataHelpers.SafeGetInt(row, "数", 7))
        ' With no fallback given, a date that can't be read yields Date.MinValue.
        Assert.Equal(Date.MinValue, DataHelpers.SafeGetDate(row, "日"))
    End Sub
End Class

Public Class AppConstantsTests
    <Fact>
    Public Sub DisplayNameOfAKnownAndAnUnknownCode()
        Assert.Equal("女子", AppConstants.GetDisplayName(AppConstants.SexDisplay, 2))
        ' An unknown code gives empty text rather than an error.
        Assert.Equal("", AppConstants.GetDisplayName(AppConstants.SexDisplay, 9))
    End Sub
End Class
