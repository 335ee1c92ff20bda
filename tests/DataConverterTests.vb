''' <summary>
''' Checks DataConverter's text rules on fixed inputs. A bare リレー, even padded with spaces, becomes
''' フリーリレー while a medley name is kept as it is. Relay totals of 200, 400 and 800 m become four legs
''' of a quarter each, and other distances are only trimmed. A club code holding a quote is filtered
''' with the quote doubled, and only that club's rows are kept, sorted by the given column.
''' </summary>
Public Class DataConverterTests
    <Fact>
    Public Sub RelayNamesAndDistancesAreConverted()
        Assert.Equal("フリーリレー", DataConverter.ConvertRelayName(" リレー "))
        Assert.Equal("メドレーリレー", DataConverter.ConvertRelayName("メドレーリレー"))
        Assert.Equal("4x50m", DataConverter.ConvertDistance("200m "))
        Assert.Equal("4x100m", DataConverter.ConvertDistance("400m"))
        Assert.Equal("4x200m", DataConverter.ConvertDistance("800m"))
        Assert.Equal("100m", DataConverter.ConvertDistance(" 100m"))
    End Sub

    <Fact>
    Public Sub FilterEscapesQuotesAndKeepsOneClub()
        Assert.Equal("A''B", DataConverter.EscapeFilterValue("A'B"))
        Dim table As New DataTable()
        table.Columns.Add("登録団体")
        table.Columns.Add("氏名")
        table.Rows.Add("A'B", "二")
        table.Rows.Add("A'B", "一")
        table.Rows.Add("C", "三")
        Dim view As New DataView(table)
        DataConverter.FilterAndSort(view, "A'B", "氏名")
        Assert.Equal(2, view.Count)
        Assert.Equal("一", view(0)("氏名"))
    End Sub

    <Fact>
    Public Sub SheetNamesAreCutTo31CharactersWithTheirSuffix()
        Dim longName As New String("あ"c, 40)
        Assert.Equal(New String("あ"c, 31), DataConverter.GenerateSafeSheetName(longName))
        ' With a suffix count of 2 the 40-character name is cut to 29, so the two underscores
        ' still fit within 31.
        Assert.Equal(New String("あ"c, 29) & "__", DataConverter.GenerateSafeSheetName(longName, 2))
        Assert.Equal("短い_", DataConverter.GenerateSafeSheetName("短い", 1))
    End Sub
End Class
