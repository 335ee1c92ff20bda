' Writes a set of static HTML pages from organization data: one index page that links to every
' organization, plus one page per organization row named after its 登録団体 key. Each organization
' page shows four sections (by player, by event, relays and the entry list), each built by handing
' a DataView, the organization key and a sort string to DataConverter.FilterAndSort and then
' rendering the view's rows. The shared WriteSectionTable turns rows into cells through a
' per-section delegate and shades alternating groups of rows. The same dvK view serves both the
' player and event sections, so each call re-filters and re-sorts it before reading. Every page
' starts with WriteHtmlHeader, which opens the body, and ends with WriteHtmlFooter, which closes
' it.
Option Explicit On
Option Infer Off


Imports System.IO
Imports System.Net
Imports System.Text

Public Class HtmlExporter
    ''' <summary>
    ''' Set once by the constructor. When True, WriteTableHeader adds a クラス heading and
    ''' WriteSectionTable appends a matching cell to every row, so the column counts stay equal.
    ''' </summary>
    Private ReadOnly blnExistClass As Boolean
    Private ReadOnly conferenceTitle As String
    ''' <summary>
    ''' Inserted verbatim into both the .header-section and .section CSS rules so that the page
    ''' header and the content cards share one width.
    ''' </summary>
    Private Const HTML_MAX_WIDTH As String = "max-width: 1000px;"

    Public Sub New(ByVal conferenceTitle As String, ByVal hasClass As Boolean)
        Me.conferenceTitle = conferenceTitle
        Me.blnExistClass = hasClass
    End Sub

    ''' <summary>
    ''' Writes index.html first, then one file per row of dtD, all under outputPath. The three views
    ''' are passed to every organization page in turn, so the filtering for the current organization
    ''' happens inside each section writer. If two rows share a 登録団体 value, they resolve to the same
    ''' file name, and the later row's page replaces the earlier one.
    ''' </summary>
    Public Sub Export(ByVal dtD As DataTable, ByVal dvK As DataView,
                      ByVal dvR As DataView, ByVal dvS As DataView,
                      ByVal outputPath As String)

        ' Rejecting a null or empty table here means no file, not even index.html, is created for
        ' an export with nothing to list.
        If dtD Is Nothing OrElse dtD.Rows.Count = 0 Then
            Throw New ArgumentException("登録団体データが存在しません。Export 処理を中止します。")
        End If

        WriteIndexFile(dtD, outputPath)

        For Each row As DataRow In dtD.Rows
            Dim key As String = DataHelpers.SafeGetString(row, "登録団体")
            ' The file name is the raw key plus ".html", the same name that WriteIndexFile builds
            ' for its links. For example, key "A01" gives outputPath\A01.html and an index link to
            ' ./A01.html.
            Dim fileName As String = Path.Combine(outputPath, key & ".html")

            WriteOrganizationFile(fileName, row, dvK, dvR, dvS)
        Next
    End Sub

    Private Sub WriteIndexFile(ByVal dtD As DataTable, ByVal outputPath As String)
        Dim indexPath As String = Path.Combine(outputPath, "index.html")

        ' False overwrites any existing file instead of appending. UTF8Encoding(True) writes a
        ' byte order mark along with the utf-8 meta tag.
        Using sw As New StreamWriter(indexPath, False, New UTF8Encoding(True))
            WriteHtmlHeader(sw, conferenceTitle)

            sw.WriteLine("<div class='header-section'>")
            sw.WriteLine($"<h1>{WebUtility.HtmlEncode(conferenceTitle)}</h1>")
            sw.WriteLine("<p class='subtitle'>エントリー確認</p>")
            sw.WriteLine("</div>")

            sw.WriteLine("<div class='organizations-container'>")

            ' One card per row, in dtD's row order. The link target must match the file name that
            ' Export builds from the same column.
            For Each row As DataRow In dtD.Rows
                Dim orgKey As String = DataHelpers.SafeGetString(row, "登録団体")
                Dim orgName As String = DataHelpers.SafeGetString(row, "所属名")
                Dim fileName As String = orgKey & ".html"

                sw.WriteLine("<div class='org-card'>")
                ' The link opens the organization page in a new tab.
                sw.WriteLine($"<a href='{WebUtility.HtmlEncode("./" & fileName)}' target='_blank'>")
                sw.WriteLine($"<div class='org-card-header'>{WebUtility.HtmlEncode(orgKey)}</div>")
                sw.WriteLine($"<div class='org-card-footer'>{WebUtility.HtmlEncode(orgName)}</div>")
                sw.WriteLine("</a>")
                sw.WriteLine("</div>")
            Next

            sw.WriteLine("</div>")
            WriteHtmlFooter(sw)
        End Using
    End Sub

    Private Sub WriteOrganizationFile(ByVal fileName As String, ByVal orgRow As DataRow,
                                      ByVal dvK As DataView, ByVal dvR As DataView,
                                      ByVal dvS As DataView)
        ' Used only as the page <title>, joining key and name with a full-width dash. For example,
        ' "A01" and "X" give "A01－X".
        Dim orgExpression As String = $"{DataHelpers.SafeGetString(orgRow, "登録団体")}－{DataHelpers.SafeGetString(orgRow, "所属名")}"
        ' The 登録団体 value is the same key that names the file. All four sections filter on it.
        Dim orgKey As String = DataHelpers.SafeGetString(orgRow, "登録団体")

        Using sw As New StreamWriter(fileName, False, New UTF8Encoding(True))
            WriteHtmlHeader(sw, orgExpression)

            sw.WriteLine("<div class='header-section'>")
            sw.WriteLine($"<h1>{WebUtility.HtmlEncode(DataHelpers.SafeGetString(orgRow, "登録団体"))}</h1>")
            sw.WriteLine($"<p class='organization-info'>{WebUtility.HtmlEncode(DataHelpers.SafeGetString(orgRow, "所属名"))}</p>")
            sw.WriteLine("</div>")

            ' Call order sets the on-page order of the sections. The player and event sections
            ' each re-filter dvK themselves, so they do not depend on each other's sort.
            WritePlayerSection(sw, dvK, orgKey)
            WriteEventSection(sw, dvK, orgKey)
            WriteRelaySection(sw, dvR, orgKey)
            WriteEntryListSection(sw, dvS, orgKey)

            WriteHtmlFooter(sw)
        End Using
    End Sub

    ''' <summary>
    ''' Sorts by sex, birth date, name, then event and distance. The group key is the swimmer's
    ''' name, so consecutive rows of one swimmer share a shade.
    ''' </summary>
    Private Sub WritePlayerSection(ByVal sw As StreamWriter, ByVal dvK As DataView, ByVal orgKey As String)
        Call DataConverter.FilterAndSort(dvK, orgKey, "性別,生年月日,氏名,種目ID,距離ID")
        sw.WriteLine("<div class='section'>")
        sw.WriteLine("<h2 class='section-title'><span class='section-icon'>&#128100;</span> 選手別</h2>")
        WriteSectionTable(sw, dvK, New String() {"No", "性別", "氏名", "学種", "種目", "距離", "ｴﾝﾄﾘｰﾀｲﾑ"},
                           Function(row As DataRowView, counter As Integer, bgColor As String) GetPlayerRow(row, counter),
                           Function(row As DataRowView) DataHelpers.SafeGetString(row, "氏名"), 0)
        sw.WriteLine("</div>")
    End Sub

    ''' <summary>
    ''' The same view as the player section, re-sorted by sex, event, distance, then birth date.
    ''' Grouping on event plus distance shades each event block as one band.
    ''' </summary>
    Private Sub WriteEventSection(ByVal sw As StreamWriter, ByVal dvK As DataView, ByVal orgKey As String)
        Call DataConverter.FilterAndSort(dvK, orgKey, "性別,種目ID,距離ID,生年月日")
        sw.WriteLine("<div class='section'>")
        sw.WriteLine("<h2 class='section-title'><span class='section-icon'>&#127946;</span> 種目別</h2>")
        WriteSectionTable(sw, dvK, New String() {"No", "性別", "種目", "距離", "氏名", "学種", "ｴﾝﾄﾘｰﾀｲﾑ"},
                           Function(row As DataRowView, counter As Integer, bgColor As String) GetEventRow(row, counter),
                           Function(row As DataRowView) Trim(DataHelpers.SafeGetString(row, "種目")) & Trim(DataHelpers.SafeGetString(row, "距離")), 0)
        sw.WriteLine("</div>")
    End Sub

    ''' <summary>
    ''' Sorts descending on 種目 and groups by sex, so the shading changes only when the sex changes.
    ''' </summary>
    Private Sub WriteRelaySection(ByVal sw As StreamWriter, ByVal dvR As DataView, ByVal orgKey As String)
        Call DataConverter.FilterAndSort(dvR, orgKey, "性別,種目 DESC,距離")
        ' Unlike the other three sections, this one is omitted entirely when the organization has
        ' no relay rows. The others still write a header row for an empty table.
        If dvR.Count = 0 Then Return
        sw.WriteLine("<div class='section'>")
        sw.WriteLine("<h2 class='section-title'><span class='section-icon'>&#127941;</span> リレー競技</h2>")
        WriteSectionTable(sw, dvR, New String() {"No", "性別", "種目", "距離", "ｴﾝﾄﾘｰﾀｲﾑ"},
                           Function(row As DataRowView, counter As Integer, bgColor As String) GetRelayRow(row, counter),
                           Function(row As DataRowView) DataHelpers.SafeGetString(row, "性別"), 0)
        sw.WriteLine("</div>")
    End Sub

    ''' <summary>
    ''' The group key is always "", which equals the initial prevGroupKey, so bgIndex never moves
    ''' from its start of 1. Since 1 Mod 2 = 1, no row in this table is shaded.
    ''' </summary>
    Private Sub WriteEntryListSection(ByVal sw As StreamWriter, ByVal dvS As DataView, ByVal orgKey As String)
        Call DataConverter.FilterAndSort(dvS, orgKey, "選手番号")
        sw.WriteLine("<div class='section'>")
        sw.WriteLine("<h2 class='section-title'><span class='section-icon'>&#128203;</span> エントリー選手</h2>")
        WriteSectionTable(sw, dvS, New String() {"No", "性別", "氏名", "学種"},
                           Function(row As DataRowView, counter As Integer, bgColor As String) GetEntryRow(row, counter),
                           Function(row As DataRowView) "", 1)
        sw.WriteLine("</div>")
    End Sub

    ''' <summary>
    ''' Cell order must match the seven headings passed in WritePlayerSection. School and grade are
    ''' concatenated before trimming, so a missing part leaves no stray space at the ends.
    ''' </summary>
    Private Function GetPlayerRow(ByVal row As DataRowView, ByVal counter As Integer) As String()
        Return {counter.ToString,
                AppConstants.SexDisplay(DataHelpers.SafeGetInt(row, "性別", 0)).ToString(),
                Trim(DataHelpers.SafeGetString(row, "氏名")),
                Trim(DataHelpers.SafeGetString(row, "学校") & DataHelpers.SafeGetString(row, "学年")),
                Trim(DataHelpers.SafeGetString(row, "種目")),
                Trim(DataHelpers.SafeGetString(row, "距離")),
                DataHelpers.SafeGetString(row, "エントリータイム")}
    End Function

    ''' <summary>
    ''' Same fields as GetPlayerRow, reordered to match the event section's headings: event and
    ''' distance come before the name.
    ''' </summary>
    Private Function GetEventRow(ByVal row As DataRowView, ByVal counter As Integer) As String()
        Return {counter.ToString,
                AppConstants.SexDisplay(DataHelpers.SafeGetInt(row, "性別", 0)).ToString(),
                Trim(DataHelpers.SafeGetString(row, "種目")),
                Trim(DataHelpers.SafeGetString(row, "距離")),
                Trim(DataHelpers.SafeGetString(row, "氏名")),
                Trim(DataHelpers.SafeGetString(row, "学校") & DataHelpers.SafeGetString(row, "学年")),
                DataHelpers.SafeGetString(row, "エントリータイム")}
    End Function

    ''' <summary>
    ''' Event and distance pass through DataConverter conversions instead of being trimmed as in the
    ''' individual sections, and there is no name or school column.
    ''' </summary>
    Private Function GetRelayRow(ByVal row As DataRowView, ByVal counter As Integer) As String()
        Return {counter.ToString,
                AppConstants.SexDisplay(DataHelpers.SafeGetInt(row, "性別", 0)).ToString(),
                DataConverter.ConvertRelayName(DataHelpers.SafeGetString(row, "種目")),
                DataConverter.ConvertDistance(DataHelpers.SafeGetString(row, "距離")),
                DataHelpers.SafeGetString(row, "エントリータイム")}
    End Function

    ''' <summary>
    ''' Sex goes through AppConstants.GetDisplayName rather than indexing SexDisplay directly. The
    ''' name is taken through SafeGetFirstString from three candidate columns, then trimmed.
    ''' </summary>
    Private Function GetEntryRow(ByVal row As DataRowView, ByVal counter As Integer) As String()
        Return {counter.ToString,
                AppConstants.GetDisplayName(AppConstants.SexDisplay, DataHelpers.SafeGetInt(row, "性別", 0)),
                DataHelpers.SafeGetFirstString(row, New String() {"氏名", "名前", "選手名"}).Trim(),
                Trim(DataHelpers.SafeGetString(row, "学校") & DataHelpers.SafeGetString(row, "学年"))}
    End Function

    ''' <summary>
    ''' Shared table writer. counter is a 1-based row number that restarts for each table. bgIndex
    ''' increases each time groupKeyFunc returns a value different from the previous row's, and even
    ''' values get the shaded color. For example, starting at 0 with keys A, A, B gives bgIndex 1,
    ''' 1, 2: the first two rows are plain and the third is shaded.
    ''' </summary>
    Private Sub WriteSectionTable(ByVal sw As StreamWriter, ByVal dv As DataView, ByVal headers() As String,
                                  ByVal rowDataFunc As Func(Of DataRowView, Integer, String, String()),
                                  ByVal groupKeyFunc As Func(Of DataRowView, String),
                                  Optional ByVal startBgIndex As Integer = 0)
        WriteTableHeader(sw, headers)
        Dim counter As Integer = 0
        Dim bgIndex As Integer = startBgIndex
        Dim prevGroupKey As String = ""
        For Each row As DataRowView In dv
            counter += 1
            Dim groupKey As String = groupKeyFunc(row)
            ' The first row's key is compared with "". A first row whose key is empty therefore
            ' does not increment bgIndex.
            If groupKey <> prevGroupKey Then
                bgIndex += 1
                prevGroupKey = groupKey
            End If
            Dim bgColor As String = If(bgIndex Mod 2 = 0, "#f0f4f8", "")
            ' bgColor is passed to the delegate, but the row's style comes only from the bgColor
            ' that WriteTableRow receives.
            Dim rowData As String() = rowDataFunc(row, counter, bgColor)
            ' WriteTableRow leaves the <tr> open, so the optional class cell can be appended
            ' before the row is closed here.
            WriteTableRow(sw, rowData, bgColor)
            ' Appended after the row data to line up with the extra heading that WriteTableHeader
            ' writes under the same flag.
            If blnExistClass Then sw.Write($"<td>{WebUtility.HtmlEncode(GetClassValue(row))}</td>")
            sw.WriteLine("</tr>")
        Next
        sw.WriteLine("</tbody>")
        sw.WriteLine("</table>")
    End Sub

    ''' <summary>
    ''' An empty bgColor produces a bare &lt;tr&gt; with no style attribute. Each cell is
    ''' HTML-encoded. The closing &lt;/tr&gt; is the caller's job.
    ''' </summary>
    Private Sub WriteTableRow(ByVal sw As StreamWriter, ByVal rowData() As String, ByVal bgColor As String)
        Dim bgStyle As String = If(String.IsNullOrEmpty(bgColor), "", $" style='background-color: {bgColor};'")
        sw.Write($"<tr{bgStyle}>")
        For Each cell As String In rowData
            sw.Write($"<td>{WebUtility.HtmlEncode(cell)}</td>")
        Next
    End Sub

    ''' <summary>
    ''' Writes the table open tag, the headings and &lt;tbody&gt;. WriteSectionTable must later
    ''' write the matching &lt;/tbody&gt; and &lt;/table&gt;.
    ''' </summary>
    Private Sub WriteTableHeader(ByVal sw As StreamWriter, ByVal headers As String())
        sw.WriteLine("<table class='data-table'>")
        sw.Write("<thead><tr>")
        For Each header As String In headers
            sw.Write($"<th>{header}</th>")
        Next
        If blnExistClass Then sw.Write("<th>クラス</th>")
        sw.WriteLine("</tr></thead>")
        sw.WriteLine("<tbody>")
    End Sub

    ''' <summary>
    ''' Reads 類 values from the クラス名称 column and trims trailing padding. It is called only when
    ''' blnExistClass is True.
    ''' </summary>
    Private Function GetClassValue(ByVal row As DataRowView) As String
        Return DataHelpers.SafeGetString(row, "クラス名称").Trim
    End Function

    ''' <summary>
    ''' Writes the document head, the title and the full style sheet, then opens &lt;body&gt;. Every
    ''' page must therefore end with WriteHtmlFooter.
    ''' </summary>
    Private Sub WriteHtmlHeader(ByVal sw As StreamWriter, ByVal title As String)
        sw.WriteLine("<!DOCTYPE html>")
        sw.WriteLine($"<html lang='ja'>")
        sw.WriteLine($"<head>")
        sw.WriteLine($"<meta charset='utf-8' />")
        sw.WriteLine($"<meta name='viewport' content='width=device-width, initial-scale=1.0' />")
        sw.WriteLine($"<title>" & WebUtility.HtmlEncode(title) & "</title>")
        sw.WriteLine($"<style>")
        ' Inside these interpolated strings, {{ and }} produce literal CSS braces. A single brace
        ' would be read as an interpolation hole.
        sw.WriteLine($"  * {{ margin: 0; padding: 0; box-sizing: border-box; }}")
        sw.WriteLine($"  body {{")
        sw.WriteLine($"    font-family: 'Segoe UI', Tahoma, Geneva, Verdana, sans-serif, 'MS Pゴシック', 'MS Pゴシック';")
        sw.WriteLine($"    background: linear-gradient(135deg, #667eea 0%, #764ba2 100%);")
        sw.WriteLine($"    min-height: 100vh;")
        sw.WriteLine($"    padding: 20px;")
        sw.WriteLine($"    color: #333;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .header-section {{")
        sw.WriteLine($"    background: white;")
        sw.WriteLine($"    border-radius: 12px;")
        sw.WriteLine($"    padding: 40px;")
        sw.WriteLine($"    margin: 0 auto 30px;")
        sw.WriteLine($"    {HTML_MAX_WIDTH}")
        sw.WriteLine($"    box-shadow: 0 10px 40px rgba(0, 0, 0, 0.15);")
        sw.WriteLine($"    text-align: center;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .header-section h1 {{")
        sw.WriteLine($"    font-size: 2.5em;")
        sw.WriteLine($"    color: #667eea;")
        sw.WriteLine($"    margin-bottom: 10px;")
        sw.WriteLine($"    font-weight: 700;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .header-section .subtitle {{")
        sw.WriteLine($"    font-size: 1.2em;")
        sw.WriteLine($"    color: #999;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .header-section .organization-info {{")
        sw.WriteLine($"    font-size: 1.1em;")
        sw.WriteLine($"    color: #666;")
        sw.WriteLine($"    margin-top: 5px;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .organizations-container {{")
        sw.WriteLine($"    display: grid;")
        sw.WriteLine($"    grid-template-columns: repeat(auto-fit, minmax(250px, 1fr));")
        sw.WriteLine($"    gap: 20px;")
        sw.WriteLine($"    max-width: 1200px;")
        sw.WriteLine($"    margin: 0 auto;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .org-card {{")
        sw.WriteLine($"    background: white;")
        sw.WriteLine($"    border-radius: 10px;")
        sw.WriteLine($"    overflow: hidden;")
        sw.WriteLine($"    box-shadow: 0 5px 20px rgba(0, 0, 0, 0.1);")
        sw.WriteLine($"    transition: all 0.3s ease;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .org-card:hover {{")
        sw.WriteLine($"    transform: translateY(-5px);")
        sw.WriteLine($"    box-shadow: 0 15px 40px rgba(102, 126, 234, 0.3);")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .org-card a {{")
        sw.WriteLine($"    text-decoration: none;")
        sw.WriteLine($"    color: inherit;")
        sw.WriteLine($"    display: block;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .org-card-header {{")
        sw.WriteLine($"    background: linear-gradient(135deg, #667eea 0%, #764ba2 100%);")
        sw.WriteLine($"    color: white;")
        sw.WriteLine($"    padding: 20px;")
        sw.WriteLine($"    font-size: 1.3em;")
        sw.WriteLine($"    font-weight: 600;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .org-card-footer {{")
        sw.WriteLine($"    padding: 15px 20px;")
        sw.WriteLine($"    color: #666;")
        sw.WriteLine($"    font-size: 0.95em;")
        sw.WriteLine($"    border-top: 1px solid #eee;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .section {{")
        sw.WriteLine($"    background: white;")
        sw.WriteLine($"    border-radius: 12px;")
        sw.WriteLine($"    padding: 25px;")
        sw.WriteLine($"    margin: 25px auto;")
        sw.WriteLine($"    {HTML_MAX_WIDTH}")
        sw.WriteLine($"    box-shadow: 0 5px 20px rgba(0, 0, 0, 0.08);")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .section-title {{")
        sw.WriteLine($"    font-size: 1.4em;")
        sw.WriteLine($"    color: #667eea;")
        sw.WriteLine($"    margin-bottom: 20px;")
        sw.WriteLine($"    padding-bottom: 12px;")
        sw.WriteLine($"    border-bottom: 3px solid #667eea;")
        sw.WriteLine($"    font-weight: 600;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .section-icon {{")
        sw.WriteLine($"    margin-right: 10px;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table {{")
        sw.WriteLine($"    width: 100%;")
        sw.WriteLine($"    border-collapse: collapse;")
        sw.WriteLine($"    margin-top: 15px;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table thead {{")
        sw.WriteLine($"    background: linear-gradient(135deg, #667eea 0%, #764ba2 100%);")
        sw.WriteLine($"    color: white;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table th {{")
        sw.WriteLine($"    padding: 12px 15px;")
        sw.WriteLine($"    text-align: center;")
        sw.WriteLine($"    font-weight: 600;")
        sw.WriteLine($"    border: 1px solid #667eea;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table tbody tr {{")
        sw.WriteLine($"    border-bottom: 1px solid #e0e0e0;")
        sw.WriteLine($"    transition: background-color 0.2s ease;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table tbody tr:hover {{")
        ' !important lets the hover color override the inline background-color style that
        ' WriteTableRow puts on shaded rows.
        sw.WriteLine($"    background-color: #f9f9ff !important;")
        sw.WriteLine($"  }}")
        sw.WriteLine($"  .data-table td {{")
        sw.WriteLine($"    padding: 12px 15px;")
        sw.WriteLine($"    text-align: center;")
        sw.WriteLine($"    border: 1px solid #e0e0e0;")
        sw.WriteLine($"  }}")
        ' Below 768px wide, headings and table cells are shrunk to fit narrow screens.
        sw.WriteLine($"  @media (max-width: 768px) {{")
        sw.WriteLine($"    .header-section h1 {{ font-size: 1.8em; }}")
        sw.WriteLine($"    .section-title {{ font-size: 1.1em; }}")
        sw.WriteLine($"    .data-table th, .data-table td {{ padding: 8px 10px; font-size: 0.85em; }}")
        sw.WriteLine($"  }}")
        sw.WriteLine($"</style>")
        sw.WriteLine($"</head>")
        sw.WriteLine($"<body>")
    End Sub

    ''' <summary>
    ''' Closes the &lt;body&gt; and &lt;html&gt; elements that WriteHtmlHeader opened.
    ''' </summary>
    Private Sub WriteHtmlFooter(ByVal sw As StreamWriter)
        sw.WriteLine("</body>")
        sw.WriteLine("</html>")
    End Sub
End Class
