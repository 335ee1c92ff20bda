' Builds the SQL Server connection string and checks that a server can be reached, sharing one
' connection, command and reader with the forms. CheckServerConnection first points the shared cn
' at the given server, then tests it on a separate connection by logging in and reading the 大会設定
' table. A SqlException becomes a Japanese message chosen by its error number. Because cn is
' updated before the test, it keeps the last name tried even when the check fails. A GType pairs a
' name with a short label and formats a grade display.
Option Explicit On
Option Strict On
Module Module_Sub
    Public Dreader As SqlClient.SqlDataReader
    Public cn As New SqlClient.SqlConnection
    Public cmd As New SqlClient.SqlCommand
    Public Sub SetConnectionString(ServerName As String)
        ' The builder quotes the typed name, so it stays the server name and adds no other keys.
        cn.ConnectionString = (New SqlClient.SqlConnectionStringBuilder With {.DataSource = ServerName, .UserID = "Sw", .Password = "", .InitialCatalog = "Sw"}).ConnectionString
    End Sub
    ''' <summary>
    ''' Returns True only when the login and the query both succeed; errorMessage is cleared first,
    ''' so callers see an empty message on success.
    ''' </summary>
    Public Function CheckServerConnection(ServerName As String, Optional ByRef errorMessage As String = "") As Boolean
        errorMessage = String.Empty

        If String.IsNullOrWhiteSpace(ServerName) Then
            errorMessage = "サーバー名が未入力です。"
            Return False
        End If

        ' Runs before the test, so a failed check still leaves the shared cn pointing at this
        ' server.
        SetConnectionString(ServerName)

        Try
            ' 1) Connection Open に成功するか確認（まず、ログインできること）
            Using localCn As New SqlClient.SqlConnection(cn.ConnectionString)
                ' 2) 実際にクエリが動作するか確認（まず、データが取得できること）
                Using localCmd As New SqlClient.SqlCommand("SELECT TOP 1 1 FROM 大会設定", localCn)
                    localCn.Open()
                    ' The scalar is discarded, and an empty 大会設定 table gives no error, so this
                    ' proves only that the table exists and can be read.
                    localCmd.ExecuteScalar()
                End Using
            End Using
            Return True

        Catch ex As SqlClient.SqlException
            errorMessage = BuildSqlServerConnectionErrorMessage(ex, ServerName)
            Return False

        Catch ex As Exception
            errorMessage = "接続確認中に予期しないエラーが発生しました。" & vbCrLf & ex.Message
            Return False
        End Try
    End Function

    Private Function BuildSqlServerConnectionErrorMessage(ex As SqlClient.SqlException, serverName As String) As String
        Dim reason As String

        ' Numbers 2 and 53 are grouped as network or instance problems, 18456 as a failed login
        ' and 4060 as a missing database; any other number gets the generic reason.
        Select Case ex.Number
            Case 2, 53
                'INSTANCE 未発見、ネットワーク未到達
                reason = "サーバー名、インスタンス名、またはネットワーク接続を確認してください。"

            Case 18456
                ' ログイン失敗
                reason = "SQL Server のログインに失敗しました。User ID / Password を確認してください。"

            Case 4060
                ' DB が存在しない
                reason = "指定されたデータベース 'Sw' に接続できません。データベース名を確認してください。"

            Case Else
                ' その他
                reason = "SQL Server に接続できませんでした。サーバーの状態を確認してください。"
        End Select

        ' The result is four lines: a header, the server name tried, the reason and the driver's
        ' own text.
        Return "サーバーに接続できません。" & vbCrLf &
               "ServerName = " & serverName & vbCrLf &
               reason & vbCrLf &
               "詳細: " & ex.Message
    End Function

    Public Structure stcTokutenCheck
        Dim strSName As String
        Dim blnTokuten As Boolean
    End Structure
    Public stcTC() As stcTokutenCheck

    Public Class GType
        Public Gakusyu As String
        Public Ryakusyou As String
        Public Sub New(_Gakusyu As String, _Ryakusyou As String)
            Gakusyu = _Gakusyu
            Ryakusyou = _Ryakusyou
        End Sub
        ''' <summary>
        ''' Returns "一般" whatever the grade when Gakusyu is "一般"; otherwise it joins the label and
        ''' grade, so Ryakusyou "A" with grade 2 gives "A2".
        ''' </summary>
        Public Function ShortDisp(gakunen As Integer) As String
            Dim Result As String = ""
            If Gakusyu = "一般" Then
                Result = "一般"
            Else
                Result = Ryakusyou & gakunen.ToString
            End If
            Return Result
        End Function
    End Class
End Module
