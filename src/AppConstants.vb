''' <summary>
''' Holds the shared SQL text, Excel layout values, HTML colors, database connection pieces and the
''' code-to-label lookup tables used across the program. DatabaseManager fills
''' DB_CONNECTION_STRING_TEMPLATE with DB_PROVIDER and a file path, and runs the SQL constants
''' exactly as stored. The Hashtable lookups map integer codes to Japanese labels and are read
''' through GetDisplayName, which turns an unknown code into an empty string.
''' </summary>
Public Class AppConstants
  ' SQL定数
  Public Const SQL_GET_CONFERENCE_SETTINGS As String = "SELECT 大会設定.* FROM 大会設定"
  Public Const SQL_GET_ORGANIZATIONS As String = "SELECT 選手マスター.登録団体, 選手マスター.所属名称１ as 所属名 FROM 選手マスター GROUP BY 選手マスター.登録団体, 選手マスター.所属名称１ ORDER BY 登録団体"
  ''' <summary>
  ''' Joins each エントリー row to its athlete, distance, event and class. Because the WHERE tests
  ''' mt1100.iSort, an entry whose trimmed 種目 finds no mt1100 row gets a null iSort and is dropped,
  ''' so only matched events with iSort below 6 and 不参加 false remain. 種目 is trimmed before matching
  ''' but 距離 is not.
  ''' </summary>
  Public Const SQL_GET_ENTRIES As String = "SELECT 選手マスター.登録団体, 選手マスター.所属名称１, TRIM(選手マスター.氏名) as 氏名, 選手マスター.性別, 選手マスター.学校, 選手マスター.学年, 選手マスター.生年月日, [エントリー].種目, mt1100.iSort AS 種目ID, [エントリー].距離, mt1200.iSort AS 距離ID, [エントリー].[エントリータイム], 選手マスター.新日水連コード, クラス.クラス名称 FROM (((エントリー LEFT JOIN 選手マスター ON [エントリー].選手番号 = 選手マスター.選手番号) LEFT JOIN mt1200 ON [エントリー].距離 = mt1200.sDis) LEFT JOIN mt1100 ON TRIM([エントリー].種目) = mt1100.sKind ) LEFT JOIN クラス ON [エントリー].クラス番号 = [クラス].番号 WHERE mt1100.iSort < 6 AND 不参加 = FALSE"
  Public Const SQL_GET_RELAYS As String = "SELECT チームマスター.*,クラス.クラス名称 FROM チームマスター LEFT JOIN クラス ON チームマスター.クラス番号 = クラス.番号 WHERE 不参加 = FALSE"
  Public Const SQL_GET_ATHLETES As String = "SELECT * FROM 選手マスター"

  ' Excel関連定数
  Public Const EXCEL_DEFAULT_FONT As String = "ＭＳ Ｐ明朝"
  Public Const EXCEL_HEADER_FONT As String = "ＭＳ ゴシック"
  Public Const EXCEL_HEADER_FONT_SIZE As Integer = 11
  Public Const EXCEL_DEFAULT_COLUMNS As Integer = 6
  Public Const EXCEL_CLASS_COLUMNS As Integer = 7
  ''' <summary>
  ''' Widths are keyed by 1-based column position: keys 1 to 6 cover EXCEL_DEFAULT_COLUMNS, and key
  ''' 7 is the extra column counted by EXCEL_CLASS_COLUMNS.
  ''' </summary>
  Public Shared ReadOnly ColumnWidths As New Dictionary(Of Integer, Double) From {
    {1, 10}, ' No
    {2, 16}, ' 選手氏名
    {3, 16}, ' 登録団体
    {4, 16}, ' 学校
    {5, 8},  ' 学年
    {6, 12}, ' 種目
    {7, 12}   ' クラス名称
  }

  ' HTML関連定数
  Public Const HTML_BG_COLOR As String = "#ddddff"
  Public Const HTML_MAX_WIDTH As String = "800px"
  ' DB関連定数
  Public Const DB_PROVIDER As String = "Microsoft.Jet.OLEDB.4.0"
  Public Const DB_CONNECTION_STRING_TEMPLATE As String = "Provider={0};Data Source={1};Persist Security Info=False"
  ' 種目関連
  Public Const MAX_EVENT_SORT As Integer = 6  ' このソート番号より小さい種目を処理対象とする

  ' 表示名変換用のテーブル
  Public Shared ReadOnly SexDisplay As Hashtable =
    New Hashtable From {
      {1, "男子"},
      {2, "女子"},
      {3, "混成"},
      {4, "混合"}
    }

  Public Shared ReadOnly EventDisplay As Hashtable =
    New Hashtable From {
      {1, "自由形"},
      {2, "背泳ぎ"},
      {3, "平泳ぎ"},
      {4, "バタフライ"},
      {5, "個人メドレー"},
      {6, "フリーリレー"},
      {7, "メドレーリレー"}
    }

  Public Shared ReadOnly DistanceDisplay As Hashtable =
    New Hashtable From {
      {1, "25m"},
      {2, "50m"},
      {3, "100m"},
      {4, "200m"},
      {5, "400m"},
      {6, "800m"},
      {7, "1500m"},
      {8, "300m"},
      {9, "75m"}
    }

  Public Shared ReadOnly SchoolDisplay As Hashtable =
    New Hashtable From {
      {0, "幼児"},
      {1, "小学"},
      {2, "中学"},
      {3, "高校"},
      {4, "大学"},
      {5, "一般"},
      {6, "高専"}
    }

  ' 便利なヘルパー関数
  Public Shared Function GetDisplayName(displayTable As Hashtable, code As Integer) As String
    ' The Hashtable keys are boxed Integers, so an Integer code matches them, and an absent code
    ' yields Nothing. For example, SexDisplay with 2 gives 女子, while 5 gives an empty string.
    Dim displayName = displayTable.Item(code)
    Return If(displayName IsNot Nothing, displayName.ToString(), String.Empty)
  End Function
End Class
