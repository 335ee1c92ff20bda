' Lets the user type a SQL Server name, tests it with Module_Sub.CheckServerConnection and saves
' it on success. The finish button is enabled only after a successful test, and on load the saved
' name is tested automatically.
Option Explicit On
Option Strict On

Public Class Main_ServerSelect
    Private Sub CheckServerConnection_Click(sender As Object, e As EventArgs) Handles CheckServerConnection.Click
        Dim ServerName As String
        Dim ErrorMessage As String = String.Empty

        ' Disabled at the start of every test, so a failed retry cannot finish with an earlier
        ' result.
        Button2.Enabled = False
        tbxMessage.Visible = False


        ServerName = TbxServerName.Text.Trim
        If ServerName.Length = 0 Then
            tbxMessage.Text = "サーバー名を入力してください。"
            tbxMessage.BackColor = Color.OrangeRed
            tbxMessage.Visible = True
            Exit Sub
        End If
        ' The match ignores case, so "PC01" becomes "PC01\SQLEXPRESS" and "pc01\sqlexpress" stays
        ' as typed.
        If Not ServerName.ToLower.Contains("\sqlexpress") Then
            ServerName = ServerName & "\SQLEXPRESS"
        End If

        If Module_Sub.CheckServerConnection(ServerName, ErrorMessage) Then
            SuccessConnection(ServerName)
        Else
            tbxMessage.Text = ErrorMessage
            tbxMessage.BackColor = Color.OrangeRed
            tbxMessage.Visible = True
            Exit Sub
        End If
    End Sub
    Private Sub SuccessConnection(ServerName As String)
        tbxMessage.Text = "Server Name = " & ServerName & vbCrLf & "サーバーとの接続に成功しました。"
        tbxMessage.BackColor = Color.LightSkyBlue
        tbxMessage.Visible = True
        Button2.Enabled = True

        ' Saved at once, before the finish button, so the name persists however the dialog is
        ' closed.
        My.Settings.V6Servername = ServerName
        My.Settings.Save()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ServerSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Uses the same handler as the button, so a saved name is retested and shown right away.
        If My.Settings.V6Servername.Length > 0 Then
            TbxServerName.Text = My.Settings.V6Servername
            CheckServerConnection_Click(sender, e)
        End If
    End Sub
End Class
