' Shows the tournament list and returns the chosen number through TaikaiNo with DialogResult OK.
' On load it checks the saved server, shows the server dialog once if that fails, and closes with
' Cancel if the check fails again. Double-click and Button3 both select through AfterTaikaiSelect,
' and Button2 changes the server and reloads.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports ClosedXML.Excel

Public Class Main_SelectTaikai
    ''' <summary>
    ''' Stays 0 unless a row with a numeric first cell is chosen, so read it only after an OK
    ''' result.
    ''' </summary>
    Public Property TaikaiNo As Integer = 0

    Private Sub Main_SelectTaikai_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim errMsg As String = String.Empty
        ' Besides testing, this sets cn's connection string, which RefleshTaikai relies on.
        If Not CheckServerConnection(My.Settings.V6Servername, errMsg) Then
            ' サーバーとの接続ができないため、サーバー選択ダイアログを表示する
            Using frm As New Main_ServerSelect
                frm.ShowDialog()
            End Using
            ' The server dialog saves a name only after a successful test, so this re-reads the
            ' setting.
            If Not CheckServerConnection(My.Settings.V6Servername, errMsg) Then
                MessageBox.Show(errMsg, "接続エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Return
            End If
        End If
        RefleshTaikai()
    End Sub

    Private Sub RefleshTaikai()
        ' The adapter opens the closed shared connection for Fill and closes it again.
        cmd = cn.CreateCommand
        ' A single date is shown when the start and end match; otherwise "start～end". Rows
        ' numbered 0 or below are left out.
        cmd.CommandText = "SELECT 大会番号 AS No,大会名１ AS 大会名,(CASE WHEN 始期間 = 終期間 THEN 始期間 ELSE 始期間 + '～' + 終期間 END) AS 期間 FROM 大会設定 WHERE 大会番号 > 0"
        Dim dt As New DataTable

        Try
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        Catch ex As Exception
            MessageBox.Show("大会一覧の取得に失敗しました。" & vbCrLf & ex.Message)
            dgvTaikai.DataSource = Nothing
            Exit Sub
        End Try

        dgvTaikai.DataSource = dt
        With Me.dgvTaikai
            ' Indices follow the SELECT order: No, 大会名, 期間.
            .Columns(0).Width = 30
            .Columns(1).Width = 400
            .Columns(2).Width = 150

            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The list stays hidden while the modal server dialog is open.
        Me.Visible = False
        Using frm As New Main_ServerSelect
            frm.ShowDialog()
        End Using
        Me.Visible = True
        ' The dialog saves the setting after each successful check, even when it is then closed
        ' without the finish button, and cn keeps the last name tried, so the list is always
        ' reloaded from the saved server.
        SetConnectionString(My.Settings.V6Servername)
        RefleshTaikai()
    End Sub

    Private Sub DgvTaikai_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles dgvTaikai.MouseDoubleClick
        AfterTaikaiSelect()
    End Sub

    Private Sub AfterTaikaiSelect()
        ' Cell 0 is the No column; an empty or non-numeric value leaves the dialog open with no
        ' result.
        If Me.dgvTaikai.CurrentRow Is Nothing Then Return
        Dim o = Me.dgvTaikai.CurrentRow.Cells(0).Value
        Dim n As Integer
        If Not o Is Nothing Then
            If Integer.TryParse(o.ToString, n) Then
                TaikaiNo = n
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        AfterTaikaiSelect()
    End Sub
End Class
