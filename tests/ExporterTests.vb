Imports System.Net
Imports ClosedXML.Excel

Public Class ExcelExporterTests
    ''' <summary>
    ''' The header fill colour, compared with cells to tell whether the exporter styled them as
    ''' table headers.
    ''' </summary>
    Private Shared ReadOnly HeaderColor As XLColor = XLColor.FromArgb(102, 126, 234)

    <Fact>
    Public Sub WithoutClassesTablesStopAtColumnSixAndRelaysAtFour()
        ' With hasClass False the athlete table ends at its sixth column, ｴﾝﾄﾘｰﾀｲﾑ, and nothing,
        ' not even header colour, spills into a seventh.
        Dim db As New DatabaseManager(SampleMeet())
        Using book As XLWorkbook = ExportWorkbook(False, db.GetOrganizations(), db)
            Dim sheet As IXLWorksheet = book.Worksheet(1)
            Assert.Empty(sheet.Column(7).CellsUsed())
            Assert.Equal("ｴﾝﾄﾘｰﾀｲﾑ", sheet.Cell(6, 6).GetString())
            Assert.NotEqual(HeaderColor, sheet.Cell(6, 7).Style.Fill.BackgroundColor)
            ' The relay header is the row right after the one whose first cell reads リレー競技; that
            ' table ends at its fourth column, so neither the header nor the first row below it is
            ' coloured in the fifth.
            Dim relayHeader As Integer = sheet.Column(1).CellsUsed().First(Function(cell) cell.GetString() = "リレー競技").Address.RowNumber + 1
            Assert.Equal("ｴﾝﾄﾘｰﾀｲﾑ", sheet.Cell(relayHeader, 4).GetString())
            Assert.NotEqual(HeaderColor, sheet.Cell(relayHeader, 5).Style.Fill.BackgroundColor)
            Assert.NotEqual(HeaderColor, sheet.Cell(relayHeader + 1, 5).Style.Fill.BackgroundColor)
        End Using
    End Sub

    <Fact>
    Public Sub ATakenSheetNameGetsAnUnderscore()
        Dim db As New DatabaseManager(SampleMeet())
        ' The organisation table is built by hand so that two clubs with different codes share one
        ' name.
        Dim organizations As New DataTable()
        organizations.Columns.Add("登録団体")
        organizations.Columns.Add("所属名")
        organizations.Rows.Add("A01", "青空スイミング")
        organizations.Rows.Add("A02", "青空スイミング")
        Using book As XLWorkbook = ExportWorkbook(True, organizations, db)
            ' Sheet names must be unique in a workbook, so the second club keeps the name with an
            ' underscore added, and sheets follow the table's order.
            Assert.Equal({"青空スイミング", "青空スイミング_"}, book.Worksheets.Select(Function(sheet) sheet.Name))
        End Using
    End Sub
End Class

Public Class HtmlExporterTests
    <Fact>
    Public Sub AnEmptyOrMissingClubTableThrowsBeforeAnyFileIsWritten()
        ' A fresh folder lets the test prove that no file was written when the exporter refused
        ' its input.
        Dim folder As String = NewFolder()
        Dim exporter As New HtmlExporter("大会", False)
        Dim empty As New DataView(New DataTable())
        Assert.Throws(Of ArgumentException)(Sub() exporter.Export(Nothing, empty, empty, empty, folder))
        ' An empty club table is refused like a missing one, both with ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() exporter.Export(New DataTable(), empty, empty, empty, folder))
        Assert.Empty(Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub TextFromTheDatabaseIsEncoded()
        ' The meet is changed so that athlete 1's club name and own name carry HTML tags and an
        ' ampersand.
        Dim folder As String = ExportHtml(True, CreateMeet(Path.Combine(NewFolder(), "swim01.mdb"), "UPDATE 選手マスター SET 所属名称１ = '<b>青空&</b>', 氏名 = '<i>太郎</i>' WHERE 選手番号 = 1"))
        Dim page As String = File.ReadAllText(Path.Combine(folder, "A01.html"))
        ' The raw page holds none of the tags from the data, yet decoding gives them back, so they
        ' were encoded rather than dropped; the club name is checked on the index page.
        Assert.DoesNotContain("<b>", page)
        Assert.DoesNotContain("<i>", page)
        Assert.Contains("<i>太郎</i>", WebUtility.HtmlDecode(page))
        Assert.Contains("<b>青空&</b>", WebUtility.HtmlDecode(File.ReadAllText(Path.Combine(folder, "index.html"))))
    End Sub

    <Fact>
    Public Sub WithoutClassesNoClassColumnIsWritten()
        ' Without classes the club page has no クラス column and no class name, but the entry time
        ' column stays.
        Dim folder As String = ExportHtml(False, SampleMeet())
        Dim page As String = WebUtility.HtmlDecode(File.ReadAllText(Path.Combine(folder, "A01.html")))
        Assert.DoesNotContain("<th>クラス</th>", page)
        Assert.DoesNotContain("中学生の部", page)
        Assert.Contains("<th>ｴﾝﾄﾘｰﾀｲﾑ</th>", page)
    End Sub
End Class
