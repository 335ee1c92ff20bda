' Builds a printable ClosedXML workbook in which CreateSheet adds one worksheet per organisation
' row, filled with a title block and up to four tables drawn from three DataViews. A caller
' constructs the exporter with the conference title and the class flag, calls CreateSheet once per
' organisation, then SaveAs, then Dispose. CreateSheet runs the sections in a fixed order and
' places each one three rows below the last used row, so no section needs to know another's
' height. The section writers hand the views to DataConverter.FilterAndSort or set their Sort
' directly, so the views are changed by the export and dvK's state carries over from the player
' table to the event table. Three of the four tables start a coloured header whenever 性別 changes
' and shade rows in alternating bands that restart at group boundaries.
Imports ClosedXML.Excel

Public Class ExcelExporter
    Implements IDisposable

    ''' <summary>
    ''' Created in the constructor and owned by this instance; every sheet is added to it, and
    ''' Dispose releases it.
    ''' </summary>
    Private workbook As XLWorkbook
    ''' <summary>
    ''' When True, the player, event and relay tables gain a class column and the date cell moves to
    ''' the wider last column; the entry list ignores it.
    ''' </summary>
    Private blnExistClass As Boolean
    ''' <summary>
    ''' Used only as the prefix of the main heading written by WriteTitle.
    ''' </summary>
    Private conferenceTitle As String

    ''' <summary>
    ''' The workbook exists as soon as construction returns, so CreateSheet can be called straight
    ''' away.
    ''' </summary>
    Public Sub New(conferenceTitle As String, hasClass As Boolean)
        Me.conferenceTitle = conferenceTitle
        Me.blnExistClass = hasClass
        Me.workbook = New XLWorkbook()
        ' Runs before any worksheet is added, so the default font and vertical centring are set
        ' first.
        ConfigureWorkbook()
    End Sub

    Private Sub ConfigureWorkbook()
        XLWorkbook.DefaultStyle.Font.FontName = AppConstants.EXCEL_DEFAULT_FONT
        XLWorkbook.DefaultStyle.Alignment.Vertical = XLAlignmentVerticalValues.Center
    End Sub

    ''' <summary>
    ''' Tries up to three names from DataConverter.GenerateSafeSheetName, with retryCount 0, 1 and
    ''' 2. When Worksheets.Add throws, for example because the name is already taken in this
    ''' workbook, the next count is tried, and a failure on the third attempt is rethrown to the
    ''' caller.
    ''' </summary>
    Private Function AddWorksheetWithFallback(baseName As String) As IXLWorksheet
        For retryCount As Integer = 0 To 2
            Try
                Dim sheetName As String = DataConverter.GenerateSafeSheetName(baseName, retryCount)
                Return workbook.Worksheets.Add(sheetName)
            Catch
                ' Only the last attempt's exception escapes; earlier ones are swallowed so the
                ' loop can retry with the next generated name.
                If retryCount = 2 Then
                    Throw
                End If
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' orgData supplies the sheet name and the 登録団体 value passed to FilterAndSort; dvK feeds the
    ''' player and event tables, dvR the relay table and dvS the entry list.
    ''' </summary>
    Public Sub CreateSheet(orgData As DataRow, dvK As DataView, dvR As DataView, dvS As DataView)
        ' The trimmed 所属名 is only the base name. The sheet may end up with a different name from
        ' GenerateSafeSheetName, which is why WriteTitle shows sheet.Name rather than this value.
        Dim sheetName As String = DataHelpers.SafeGetString(orgData, "所属名").Trim()
        Dim sheet As IXLWorksheet = AddWorksheetWithFallback(sheetName)

        ConfigurePageSetup(sheet, orgData)

        ' Rows are 1-based; WriteTitle writes rows 1 and 2 and leaves Row at 2 through its ByRef
        ' parameter.
        Dim Row As Integer = 1
        WriteTitle(sheet, Row)

        ' Row becomes 4, so the first section title lands on row 5 after WriteSectionTitle's own
        ' increment.
        Row += 2
        WritePlayerSection(sheet, dvK, orgData, Row)

        ' The position is taken from the sheet's used range rather than from Row, so the gap is
        ' the same whatever the previous section wrote. With a last used row of 30, Row becomes 33
        ' and the next title lands on row 34. The used range is never empty here because the title
        ' block is written first.
        Row = sheet.RangeUsed().LastRow().RowNumber() + 3
        WriteEventSection(sheet, dvK, orgData, Row)

        Row = sheet.RangeUsed().LastRow().RowNumber() + 3
        ' If the relay section returns without writing, the entry list is still measured from the
        ' event table's last row.
        WriteRelaySection(sheet, dvR, orgData, Row)

        Row = sheet.RangeUsed().LastRow().RowNumber() + 3
        WriteEntryList(sheet, dvS, orgData, Row)
    End Sub

    Private Sub ConfigurePageSetup(sheet As IXLWorksheet, orgData As DataRow)
        With sheet
            ' The sheet-wide font is a base; titles, headers and data cells set their own size,
            ' colour and weight on top of it.
            .Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
            .Style.Font.FontName = AppConstants.EXCEL_HEADER_FONT
        End With

        Dim pageSetup As IXLPageSetup = sheet.PageSetup
        pageSetup.PaperSize = XLPaperSize.A4Paper
        pageSetup.CenterHorizontally = True
        pageSetup.PageOrientation = XLPageOrientation.Portrait
        pageSetup.BlackAndWhite = False
        ' One page wide with height left automatic, so long lists flow onto further pages instead
        ' of being shrunk to fit one.
        pageSetup.FitToPages(1, 0)
        pageSetup.Margins.Bottom = 1

        ' AppConstants.ColumnWidths is keyed by 1-based column number, matching sheet.Column.
        For Each kvp As KeyValuePair(Of Integer, Double) In AppConstants.ColumnWidths
            sheet.Column(kvp.Key).Width = kvp.Value
        Next
    End Sub

    ''' <summary>
    ''' Row is ByRef. The title goes one row below the incoming Row, and on return Row points at the
    ''' row just after the title, where the caller's header goes: Row 4 puts the title on row 5 and
    ''' returns 6.
    ''' </summary>
    Private Sub WriteSectionTitle(sheet As IXLWorksheet, title As String, ByRef Row As Integer)
        Row += 1
        Dim titleCell As IXLCell = sheet.Cell(Row, 1)
        titleCell.Value = title
        titleCell.Style.Font.Bold = True
        titleCell.Style.Font.FontSize = 12
        titleCell.Style.Font.FontColor = XLColor.FromArgb(102, 126, 234)
        Row += 1
    End Sub

    ''' <summary>
    ''' Gives columns startCol to endCol of one row the same accent fill, white bold font and thin
    ''' grid that the header methods below apply inline.
    ''' </summary>
    Private Sub ApplyHeaderStyle(sheet As IXLWorksheet, row As Integer, startCol As Integer, endCol As Integer)
        Dim range As IXLRange = sheet.Range(sheet.Cell(row, startCol), sheet.Cell(row, endCol))
        range.Style.Fill.BackgroundColor = XLColor.FromArgb(102, 126, 234)
        range.Style.Font.FontColor = XLColor.White
        range.Style.Font.Bold = True
        range.Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
        range.Style.Border.TopBorder = XLBorderStyleValues.Thin
        range.Style.Border.BottomBorder = XLBorderStyleValues.Thin
        range.Style.Border.LeftBorder = XLBorderStyleValues.Thin
        range.Style.Border.RightBorder = XLBorderStyleValues.Thin
        range.Style.Border.InsideBorder = XLBorderStyleValues.Thin
    End Sub

    ''' <summary>
    ''' The date cell uses the table's last column, chosen by blnExistClass, so it sits
    ''' right-aligned at the table's right edge. It shares row 2 with the bracketed sheet name, and
    ''' Row is advanced only once, by the title.
    ''' </summary>
    Private Sub WriteTitle(sheet As IXLWorksheet, ByRef Row As Integer)
        Dim titleCell As IXLCell = sheet.Cell(Row, 1)
        titleCell.Value = conferenceTitle & "エントリー確認用シート"
        titleCell.Style.Font.Bold = True
        titleCell.Style.Font.FontSize = 14
        titleCell.Style.Font.FontColor = XLColor.FromArgb(102, 126, 234)
        titleCell.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
        Row += 1

        Dim dateCellColumn As Integer = If(blnExistClass, AppConstants.EXCEL_CLASS_COLUMNS, AppConstants.EXCEL_DEFAULT_COLUMNS)
        Dim dateCell As IXLCell = sheet.Cell(Row, dateCellColumn)
        ' ToLongDateString follows the current culture's long date pattern, so the text depends on
        ' the machine's regional settings.
        dateCell.Value = Today.ToLongDateString()
        dateCell.Style.Font.Bold = True
        dateCell.Style.Font.FontSize = 10
        dateCell.Style.Font.FontColor = XLColor.FromArgb(102, 126, 234)
        dateCell.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right

        Dim sheetTitleCell As IXLCell = sheet.Cell(Row, 2)
        sheetTitleCell.Value = "【" & sheet.Name & "】"
        sheetTitleCell.Style.Font.Bold = True
        sheetTitleCell.Style.Font.FontSize = 14
        sheetTitleCell.Style.Font.FontColor = XLColor.FromArgb(102, 126, 234)
        sheetTitleCell.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
    End Sub

    Private Sub WritePlayerSection(sheet As IXLWorksheet, dvK As DataView, orgData As DataRow, ByRef Row As Integer)
        ' Sorting by 性別 first lets WritePlayerData treat each change of 性別 as a new group, and 氏名
        ' after 生年月日 keeps one player's rows together.
        DataConverter.FilterAndSort(dvK, DataHelpers.SafeGetString(orgData, "登録団体"), "性別,生年月日,氏名,種目ID,距離ID")
        WriteSectionTitle(sheet, "選手別", Row)
        WritePlayerData(sheet, dvK, Row)
    End Sub

    Private Sub WritePlayerData(sheet As IXLWorksheet, dvK As DataView, ByRef Row As Integer)
        ' intSexWork starts at 0, so a header is written whenever a row's 性別 differs from the
        ' previous row's. strSecWork holds the current 氏名 so a thin top border can split one
        ' player's rows from the next. rowCount drives the banding and restarts with each new
        ' group.
        Dim intSexWork As Integer = 0
        Dim strSecWork As String = ""
        Dim intLastColumn As Integer = If(blnExistClass, AppConstants.EXCEL_CLASS_COLUMNS, AppConstants.EXCEL_DEFAULT_COLUMNS)
        Dim rowCount As Integer = 0

        For Each drK As DataRowView In dvK
            Dim newSex As Integer = DataHelpers.SafeGetInt(drK, "性別", 0)
            If newSex <> intSexWork Then
                ' WritePlayerHeader takes Row by value, so the increment below moves the data
                ' under the header. Clearing strSecWork stops a separator border being drawn
                ' straight beneath the header.
                WritePlayerHeader(sheet, drK, Row, intLastColumn)

                intSexWork = newSex
                Row += 1
                strSecWork = ""
                rowCount = 0
            End If

            Dim newSection As String = DataHelpers.SafeGetString(drK, "氏名")
            If strSecWork <> newSection Then
                ' The empty check skips the separator for the first player after a header, whose
                ' top edge already touches the header's bottom border.
                If strSecWork <> "" Then
                    sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.TopBorder = XLBorderStyleValues.Thin
                End If
                strSecWork = newSection
                rowCount = 0
            End If

            Dim columnIndex As Integer = 2
            sheet.Cell(Row, columnIndex).Value = newSection
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "学校") & DataHelpers.SafeGetString(drK, "学年")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "種目")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "距離")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1
            ' The text format is applied before the value so the entry time string is kept as text
            ' rather than being read as a number or time.
            sheet.Cell(Row, columnIndex).Style.NumberFormat.Format = "@"
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "エントリータイム")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1

            ' Written only with the flag set, matching the wider intLastColumn chosen above.
            If blnExistClass Then
                sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "クラス名称")
                sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            End If

            ' A player with three entries is banded shaded, white, shaded; the next player starts
            ' shaded again because rowCount was reset at the name change.
            Dim bgColor As XLColor = If(rowCount Mod 2 = 0, XLColor.FromArgb(240, 244, 248), XLColor.White)
            ' Data rows cover columns 2 to intLastColumn; column 1 stays empty and is used only
            ' for the 性別 label in the header row.
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Fill.BackgroundColor = bgColor
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.BottomBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.LeftBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.RightBorder = XLBorderStyleValues.Thin

            Row += 1
            rowCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the caller advances past the header itself. The header spans
    ''' column 1 to intLastColumn, while data rows start at column 2, leaving column 1 for the sex
    ''' label only.
    ''' </summary>
    Private Sub WritePlayerHeader(sheet As IXLWorksheet, drK As DataRowView, Row As Integer, intLastColumn As Integer)
        sheet.Cell(Row, 1).Value = AppConstants.SexDisplay(DataHelpers.SafeGetInt(drK, "性別", 0))
        sheet.Cell(Row, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 2).Value = "氏名"
        sheet.Cell(Row, 2).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 3).Value = "学種"
        sheet.Cell(Row, 3).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 4).Value = "種目"
        sheet.Cell(Row, 4).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 5).Value = "距離"
        sheet.Cell(Row, 5).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 6).Value = "ｴﾝﾄﾘｰﾀｲﾑ"
        sheet.Cell(Row, 6).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

        If blnExistClass Then
            sheet.Cell(Row, 7).Value = "クラス"
            sheet.Cell(Row, 7).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        End If

        With sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, intLastColumn))
            .Style.Fill.BackgroundColor = XLColor.FromArgb(102, 126, 234)
            .Style.Font.FontColor = XLColor.White
            .Style.Font.Bold = True
            .Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
            .Style.Border.TopBorder = XLBorderStyleValues.Thin
            .Style.Border.BottomBorder = XLBorderStyleValues.Thin
            .Style.Border.LeftBorder = XLBorderStyleValues.Thin
            .Style.Border.RightBorder = XLBorderStyleValues.Thin
            .Style.Border.InsideBorder = XLBorderStyleValues.Thin
        End With
    End Sub

    Private Sub WriteEventSection(sheet As IXLWorksheet, dvK As DataView, orgData As DataRow, ByRef Row As Integer)
        ' Only the sort changes here. Whatever selection FilterAndSort left on dvK in
        ' WritePlayerSection is reused, so this must run after it, as CreateSheet does.
        dvK.Sort = "性別,種目ID,距離ID,生年月日"
        WriteSectionTitle(sheet, "種目別", Row)
        WriteEventData(sheet, dvK, Row)
    End Sub

    Private Sub WriteEventData(sheet As IXLWorksheet, dvK As DataView, ByRef Row As Integer)
        ' Same flow as WritePlayerData, but within one 性別 the group key is 種目 joined with 距離. The
        ' separator border and the band restart therefore mark a change of event or distance
        ' rather than a change of player.
        Dim intSexWork As Integer = 0
        Dim strSecWork As String = ""
        Dim intLastColumn As Integer = If(blnExistClass, AppConstants.EXCEL_CLASS_COLUMNS, AppConstants.EXCEL_DEFAULT_COLUMNS)
        Dim rowCount As Integer = 0

        For Each drK As DataRowView In dvK
            Dim newSex As Integer = DataHelpers.SafeGetInt(drK, "性別", 0)
            If newSex <> intSexWork Then
                WriteEventHeader(sheet, drK, Row, intLastColumn)

                intSexWork = newSex
                Row += 1
                strSecWork = ""
                rowCount = 0
            End If

            ' For example, consecutive rows with the same 種目 but a different 距離 produce different
            ' keys, so a new group starts.
            Dim newSection As String = DataHelpers.SafeGetString(drK, "種目") & DataHelpers.SafeGetString(drK, "距離")
            If strSecWork <> newSection Then
                If strSecWork <> "" Then
                    sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.TopBorder = XLBorderStyleValues.Thin
                End If
                strSecWork = newSection
                rowCount = 0
            End If

            Dim columnIndex As Integer = 2
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "種目")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "距離")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "氏名")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "学校") & DataHelpers.SafeGetString(drK, "学年")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Style.NumberFormat.Format = "@"
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "エントリータイム")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1

            If blnExistClass Then
                sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drK, "クラス名称")
                sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            End If

            Dim bgColor As XLColor = If(rowCount Mod 2 = 0, XLColor.FromArgb(240, 244, 248), XLColor.White)
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Fill.BackgroundColor = bgColor
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.BottomBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.LeftBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.RightBorder = XLBorderStyleValues.Thin

            Row += 1
            rowCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Same styling as WritePlayerHeader with the columns in event-first order; Row is by value,
    ''' and WriteEventData advances past the header.
    ''' </summary>
    Private Sub WriteEventHeader(sheet As IXLWorksheet, drK As DataRowView, Row As Integer, intLastColumn As Integer)
        sheet.Cell(Row, 1).Value = AppConstants.SexDisplay(DataHelpers.SafeGetInt(drK, "性別", 0))
        sheet.Cell(Row, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 2).Value = "種目"
        sheet.Cell(Row, 2).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 3).Value = "距離"
        sheet.Cell(Row, 3).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 4).Value = "氏名"
        sheet.Cell(Row, 4).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 5).Value = "学種"
        sheet.Cell(Row, 5).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 6).Value = "ｴﾝﾄﾘｰﾀｲﾑ"
        sheet.Cell(Row, 6).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

        If blnExistClass Then
            sheet.Cell(Row, 7).Value = "クラス"
            sheet.Cell(Row, 7).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        End If

        With sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, intLastColumn))
            .Style.Fill.BackgroundColor = XLColor.FromArgb(102, 126, 234)
            .Style.Font.FontColor = XLColor.White
            .Style.Font.Bold = True
            .Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
            .Style.Border.TopBorder = XLBorderStyleValues.Thin
            .Style.Border.BottomBorder = XLBorderStyleValues.Thin
            .Style.Border.LeftBorder = XLBorderStyleValues.Thin
            .Style.Border.RightBorder = XLBorderStyleValues.Thin
            .Style.Border.InsideBorder = XLBorderStyleValues.Thin
        End With
    End Sub

    Private Sub WriteRelaySection(sheet As IXLWorksheet, dvR As DataView, orgData As DataRow, ByRef Row As Integer)
        ' Sorted by 性別, then 種目 descending, then 距離, so 性別 groups stay contiguous for
        ' WriteRelayData.
        DataConverter.FilterAndSort(dvR, DataHelpers.SafeGetString(orgData, "登録団体"), "性別,種目 DESC,距離")

        ' With no relay rows the section returns before writing its title, so the sheet has no
        ' relay heading at all. CreateSheet then measures the next gap from the event table.
        If dvR.Count = 0 Then
            Return
        End If

        WriteSectionTitle(sheet, "リレー競技", Row)
        WriteRelayData(sheet, dvR, Row)
    End Sub

    Private Sub WriteRelayData(sheet As IXLWorksheet, dvR As DataView, ByRef Row As Integer)
        ' There is no inner group key, so the banding runs across all rows of one 性別 and restarts
        ' only when 性別 changes. intLastColumn is 5 with the class column and 4 without, because
        ' columns 2 to 4 hold 種目, 距離 and the entry time.
        Dim intSexWork As Integer = 0
        Dim intLastColumn As Integer = If(blnExistClass, 5, 4)
        Dim rowCount As Integer = 0

        For Each drR As DataRowView In dvR
            Dim newSex As Integer = DataHelpers.SafeGetInt(drR, "性別", 0)
            If newSex <> intSexWork Then
                WriteRelayHeader(sheet, drR, Row, intLastColumn)

                intSexWork = newSex
                Row += 1
                rowCount = 0
            End If

            Dim columnIndex As Integer = 2
            ' 種目 and 距離 go through DataConverter's converters, unlike the other tables, which
            ' write them as stored.
            sheet.Cell(Row, columnIndex).Value = DataConverter.ConvertRelayName(DataHelpers.SafeGetString(drR, "種目"))
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataConverter.ConvertDistance(DataHelpers.SafeGetString(drR, "距離"))
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1
            sheet.Cell(Row, columnIndex).Style.NumberFormat.Format = "@"
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drR, "エントリータイム")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
            columnIndex += 1

            If blnExistClass Then
                sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drR, "クラス名称")
                sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
            End If

            Dim bgColor As XLColor = If(rowCount Mod 2 = 0, XLColor.FromArgb(240, 244, 248), XLColor.White)
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Fill.BackgroundColor = bgColor
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.BottomBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.LeftBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 2), sheet.Cell(Row, intLastColumn)).Style.Border.RightBorder = XLBorderStyleValues.Thin

            Row += 1
            rowCount += 1
        Next
    End Sub

    ''' <summary>
    ''' The header spans columns 1 to intLastColumn, so the relay header is narrower than the player
    ''' and event headers.
    ''' </summary>
    Private Sub WriteRelayHeader(sheet As IXLWorksheet, drR As DataRowView, Row As Integer, intLastColumn As Integer)
        sheet.Cell(Row, 1).Value = AppConstants.SexDisplay(DataHelpers.SafeGetInt(drR, "性別", 0))
        sheet.Cell(Row, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 2).Value = "種目"
        sheet.Cell(Row, 2).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 3).Value = "距離"
        sheet.Cell(Row, 3).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 4).Value = "ｴﾝﾄﾘｰﾀｲﾑ"
        sheet.Cell(Row, 4).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

        If blnExistClass Then
            sheet.Cell(Row, 5).Value = "クラス"
            sheet.Cell(Row, 5).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        End If

        With sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, intLastColumn))
            .Style.Fill.BackgroundColor = XLColor.FromArgb(102, 126, 234)
            .Style.Font.FontColor = XLColor.White
            .Style.Font.Bold = True
            .Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
            .Style.Border.TopBorder = XLBorderStyleValues.Thin
            .Style.Border.BottomBorder = XLBorderStyleValues.Thin
            .Style.Border.LeftBorder = XLBorderStyleValues.Thin
            .Style.Border.RightBorder = XLBorderStyleValues.Thin
            .Style.Border.InsideBorder = XLBorderStyleValues.Thin
        End With
    End Sub

    Private Sub WriteEntryList(sheet As IXLWorksheet, dvS As DataView, orgData As DataRow, ByRef Row As Integer)
        ' Entries are sorted by 選手番号. WriteEntryListHeader takes Row by value, so the Row += 1
        ' below puts the first data row under the header.
        DataConverter.FilterAndSort(dvS, DataHelpers.SafeGetString(orgData, "登録団体"), "選手番号")
        WriteSectionTitle(sheet, "エントリー選手一覧", Row)
        WriteEntryListHeader(sheet, Row)
        Row += 1
        WriteEntryListData(sheet, dvS, Row)
    End Sub

    ''' <summary>
    ''' A fixed four-column header with no class column and no 性別 grouping, written once for the
    ''' whole list.
    ''' </summary>
    Private Sub WriteEntryListHeader(sheet As IXLWorksheet, Row As Integer)
        sheet.Cell(Row, 1).Value = "No"
        sheet.Cell(Row, 1).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 2).Value = "性別"
        sheet.Cell(Row, 2).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 3).Value = "氏名"
        sheet.Cell(Row, 3).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
        sheet.Cell(Row, 4).Value = "学種"
        sheet.Cell(Row, 4).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

        With sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, 4))
            .Style.Fill.BackgroundColor = XLColor.FromArgb(102, 126, 234)
            .Style.Font.FontColor = XLColor.White
            .Style.Font.Bold = True
            .Style.Font.FontSize = AppConstants.EXCEL_HEADER_FONT_SIZE
            .Style.Border.TopBorder = XLBorderStyleValues.Thin
            .Style.Border.BottomBorder = XLBorderStyleValues.Thin
            .Style.Border.LeftBorder = XLBorderStyleValues.Thin
            .Style.Border.RightBorder = XLBorderStyleValues.Thin
            .Style.Border.InsideBorder = XLBorderStyleValues.Thin
        End With
    End Sub

    Private Sub WriteEntryListData(sheet As IXLWorksheet, dvS As DataView, ByRef Row As Integer)
        ' listNo is a running 1-based count over the whole list, not 選手番号. rowCount is never
        ' reset, so the bands alternate from top to bottom: the 1st, 3rd and 5th entries are
        ' shaded.
        Dim listNo As Integer = 0
        Dim rowCount As Integer = 0

        For Each drS As DataRowView In dvS
            listNo += 1

            Dim columnIndex As Integer = 1
            sheet.Cell(Row, columnIndex).Value = listNo
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

            columnIndex += 1
            ' The sex text comes through AppConstants.GetDisplayName instead of the direct
            ' SexDisplay lookup used by the header methods.
            sheet.Cell(Row, columnIndex).Value = AppConstants.GetDisplayName(AppConstants.SexDisplay, DataHelpers.SafeGetInt(drS, "性別", 0))
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

            columnIndex += 1
            ' The name is taken from whichever of 氏名, 名前 or 選手名 SafeGetFirstString picks for this
            ' row, then trimmed.
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetFirstString(drS, {"氏名", "名前", "選手名"}).Trim()
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

            columnIndex += 1
            sheet.Cell(Row, columnIndex).Value = DataHelpers.SafeGetString(drS, "学校") & DataHelpers.SafeGetString(drS, "学年")
            sheet.Cell(Row, columnIndex).Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center

            Dim bgColor As XLColor = If(rowCount Mod 2 = 0, XLColor.FromArgb(240, 244, 248), XLColor.White)
            ' Unlike the other tables, shading and borders start at column 1, because the No
            ' column is part of each data row.
            sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, 4)).Style.Fill.BackgroundColor = bgColor
            sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, 4)).Style.Border.BottomBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, 4)).Style.Border.LeftBorder = XLBorderStyleValues.Thin
            sheet.Range(sheet.Cell(Row, 1), sheet.Cell(Row, 4)).Style.Border.RightBorder = XLBorderStyleValues.Thin

            Row += 1
            rowCount += 1
        Next
    End Sub

    ''' <summary>
    ''' Writes every sheet created so far, so call it after the last CreateSheet and before Dispose.
    ''' </summary>
    Public Sub SaveAs(filePath As String)
        workbook.SaveAs(filePath)
    End Sub

    ''' <summary>
    ''' Releases the workbook this instance has owned since construction; save before calling it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If workbook IsNot Nothing Then
            workbook.Dispose()
        End If
    End Sub

End Class
