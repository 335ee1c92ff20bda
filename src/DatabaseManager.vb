' Wraps OleDb access to a Jet database file. The constructor builds the connection string once,
' and each getter runs one SQL constant through ExecuteQuery, which opens a fresh connection,
' fills a new DataTable and disposes everything before returning. The tables stay usable after the
' connection closes.
Imports System.Data.OleDb


Public Class DatabaseManager
  ' 接続文字列
  Private ReadOnly connectionString As String

  ' コンストラクタ: データベースパスから初期化
  Public Sub New(dbPath As String)
    connectionString = String.Format(AppConstants.DB_CONNECTION_STRING_TEMPLATE,
                                   AppConstants.DB_PROVIDER, dbPath)
  End Sub

  ' クエリ実行と単一テーブル取得
  Public Function ExecuteQuery(query As String) As DataTable
    Dim table As New DataTable()

    Using connection As New OleDbConnection(connectionString)
      Using command As New OleDbCommand(query, connection)
        Using adapter As New OleDbDataAdapter(command)
          ' Fill opens and closes the connection itself, so no explicit Open is needed; query
          ' errors propagate to the caller.
          adapter.Fill(table)
        End Using
      End Using
    End Using

    Return table
  End Function

  ' クエリ実行と単一行取得
  Public Function ExecuteQuerySingleRow(query As String) As DataRow
    Dim result = ExecuteQuery(query)
    ' Returns Nothing for an empty result, and any rows after the first are ignored.
    Return If(result.Rows.Count > 0, result.Rows(0), Nothing)
  End Function

  ' 登録団体データの取得
  Public Function GetOrganizations() As DataTable
    Return ExecuteQuery(AppConstants.SQL_GET_ORGANIZATIONS)
  End Function

  ' エントリーデータの取得
  Public Function GetEntries() As DataTable
    Return ExecuteQuery(AppConstants.SQL_GET_ENTRIES)
  End Function

  ' リレー種目の取得
  Public Function GetRelays() As DataTable
    Return ExecuteQuery(AppConstants.SQL_GET_RELAYS)
  End Function

  ' 選手データの取得
  Public Function GetAthletes() As DataTable
    Return ExecuteQuery(AppConstants.SQL_GET_ATHLETES)
  End Function

  ' 大会設定の取得
  Public Function GetConferenceSettings() As DataRow
    Return ExecuteQuerySingleRow(AppConstants.SQL_GET_CONFERENCE_SETTINGS)
  End Function
End Class
