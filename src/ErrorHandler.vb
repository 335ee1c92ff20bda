' Turns an exception into a multi-line report, appends that report to a log file in the user's
' application data folder, and shows it in a message box. HandleError and HandleWarning follow the
' same path: FormatErrorMessage builds the text, LogError writes it, and then a dialog shows the
' caller's message, a blank line and the same report. The two differ only in the dialog icon.
' Logging failures are silently swallowed, so the dialog still appears.
Imports System.IO
Imports System.Text
''' <summary>
''' エラーハンドリング・ログ機能クラス
''' </summary>
Public Class ErrorHandler

    ''' <summary>
    ''' エラー情報を文字列化する
    ''' </summary>
    Public Shared Function FormatErrorMessage(ex As Exception) As String
        Dim sb As New StringBuilder()
        sb.AppendLine("【エラー情報】")
        ' The timestamp is the moment of formatting, not when the exception was thrown.
        sb.AppendLine($"発生時刻: {DateTime.Now:yyyy/MM/dd HH:mm:ss}")
        sb.AppendLine($"エラーの種類: {ex.GetType().Name}")
        sb.AppendLine($"エラーメッセージ: {ex.Message}")
        sb.AppendLine($"発生位置: {ex.Source}")
        ' StackTrace is Nothing for an exception that was created but never thrown, so that
        ' section is left out.
        If ex.StackTrace IsNot Nothing Then
            sb.AppendLine("スタックトレース:")
            sb.AppendLine(ex.StackTrace)
        End If

        ' 内部例外がある場合
        If ex.InnerException IsNot Nothing Then
            ' Only the first inner exception is reported; any exceptions nested deeper are not
            ' included.
            sb.AppendLine("")
            sb.AppendLine("【内部エラー情報】")
            sb.AppendLine($"内部エラーの種類: {ex.InnerException.GetType().Name}")
            sb.AppendLine($"内部エラーメッセージ: {ex.InnerException.Message}")
            If ex.InnerException.StackTrace IsNot Nothing Then
                sb.AppendLine("内部エラースタックトレース:")
                sb.AppendLine(ex.InnerException.StackTrace)
            End If
        End If

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' エラーをログファイルに記録する
    ''' </summary>
    Public Shared Sub LogError(errorMessage As String)
        ' Every failure below, including path, permission and I/O errors, ends in the empty Catch.
        Try
            ' ログファイルパス: %APPDATA%\EntryChecker\ErrorLog.txt
            Dim logPath As String = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "EntryChecker",
                "ErrorLog.txt"
            )

            ' ディレクトリが存在しない場合は作成
            Dim logDir As String = Path.GetDirectoryName(logPath)
            If Not Directory.Exists(logDir) Then
                Directory.CreateDirectory(logDir)
            End If

            ' ログを追記
            Using writer As New StreamWriter(logPath, True, Encoding.UTF8)
                ' The writer opens in append mode, so entries accumulate; each entry starts with
                ' 81 '=' characters (one literal plus 80) and ends with a blank line.
                writer.WriteLine("=" & New String("="c, 80))
                writer.WriteLine(errorMessage)
                writer.WriteLine("")
            End Using

        Catch
            ' ログ記録に失敗してもエラーを発生させない
        End Try
    End Sub

    ''' <summary>
    ''' エラーメッセージを表示する
    ''' </summary>
    Public Shared Sub HandleError(ex As Exception, title As String, message As String)
        ' エラーログに記録
        Dim errorMessage As String = FormatErrorMessage(ex)
        ' The report is written before the modal dialog blocks the caller.
        LogError(errorMessage)

        ' ユーザーに分かりやすいメッセージを表示
        MessageBox.Show(
            $"{message}{vbCrLf}{vbCrLf}{errorMessage}",
            title,
            MessageBoxButtons.OK,
            MessageBoxIcon.Error
        )
    End Sub

    ''' <summary>
    ''' 警告メッセージを表示する
    ''' </summary>
    Public Shared Sub HandleWarning(ex As Exception, title As String, message As String)
        ' エラーログに記録
        Dim errorMessage As String = FormatErrorMessage(ex)
        ' ex must not be Nothing, because FormatErrorMessage reads its members immediately.
        LogError(errorMessage)

        ' ユーザーに分かりやすいメッセージを表示
        MessageBox.Show(
            $"{message}{vbCrLf}{vbCrLf}{errorMessage}",
            title,
            MessageBoxButtons.OK,
            MessageBoxIcon.Warning
        )
    End Sub

End Class
