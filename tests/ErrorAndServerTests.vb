Imports System.Net
Imports System.Net.Sockets

Public Class ErrorHandlerTests
    <Fact>
    Public Sub MessageReportsOneInnerException()
        ' Three exceptions are nested so the message can be shown to report the direct inner one
        ' but not the one beneath it.
        Dim message As String = ErrorHandler.FormatErrorMessage(New InvalidOperationException("外側", New IOException("内側", New Exception("最も深い"))))
        Assert.Contains("エラーの種類: InvalidOperationException", message)
        Assert.Contains("内部エラーの種類: IOException", message)
        Assert.Contains("内部エラーメッセージ: 内側", message)
        Assert.DoesNotContain("最も深い", message)
    End Sub

    <Fact>
    Public Sub LogErrorAppendsToTheLogUnderApplicationData()
        Dim logPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "EntryChecker", "ErrorLog.txt")
        ' The log is only appended to, so fresh GUIDs keep entries left by earlier runs from
        ' matching.
        Dim first As String = Guid.NewGuid().ToString()
        Dim second As String = Guid.NewGuid().ToString()
        ErrorHandler.LogError(first)
        ErrorHandler.LogError(second)
        Dim log As String = File.ReadAllText(logPath)
        Assert.True(log.IndexOf(first) < log.IndexOf(second) AndAlso log.IndexOf(first) >= 0)
    End Sub
End Class

Public Class ModuleSubTests
    <Fact>
    Public Sub AnEmptyServerNameIsRefused()
        ' The message starts out non-empty to show that the call replaces it.
        Dim message As String = "前の結果"
        ' A server name of only a space counts as missing.
        Assert.False(Module_Sub.CheckServerConnection(" ", message))
        Assert.Equal("サーバー名が未入力です。", message)
    End Sub

    <Fact>
    Public Sub AServerThatDoesNotAnswerGivesTheConnectionMessage()
        ' Port 0 lets the system pick a free port; once the listener stops, nothing listens there,
        ' so the connection is refused.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' The server name is host and port joined by a comma.
        Dim serverName As String = $"localhost,{DirectCast(listener.LocalEndpoint, IPEndPoint).Port}"
        listener.Stop()
        Dim message As String = ""
        Assert.False(Module_Sub.CheckServerConnection(serverName, message))
        Assert.StartsWith($"サーバーに接続できません。{vbCrLf}ServerName = {serverName}{vbCrLf}", message)
    End Sub

    <Fact>
    Public Sub ShortDisplayOfGeneralAndOfASchool()
        ' The 一般 type shows its name and ignores the grade, while a school type shows its short
        ' form followed by the grade.
        Assert.Equal("一般", New Module_Sub.GType("一般", "般").ShortDisp(3))
        Assert.Equal("中2", New Module_Sub.GType("中学", "中").ShortDisp(2))
    End Sub
End Class
