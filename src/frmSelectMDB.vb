' Lists the Access databases named swim*.mdb in a chosen folder, reads each one's conference
' settings, and shows them in a grid sorted by number. Choosing a row stores that file's path in
' My.Settings.ResultDataFileName and opens MainForm. Load builds the columns and then calls
' ChangeData, and changing the folder calls it again. The hidden File column carries the full path
' that both selection handlers read.
Imports System.Data.OleDb
Imports ClosedXML.Excel
Imports System.IO
Public Class frmSelectMDB

    Dim Mode As Int16 = 0

    Private Sub FrmSelectMDB_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '    ▼データグリッドに列を追加
        DataGridView1.Columns.Add("No", "No")
        DataGridView1.Columns.Add("大会名", "大会名")
        DataGridView1.Columns.Add("Date", "期間")
        DataGridView1.Columns.Add("File", "File")

        '    ▼Width の設定
        With DataGridView1.Columns("No")
            .Width = 30
        End With
        With DataGridView1.Columns("大会名")
            .Width = 330
        End With
        With DataGridView1.Columns("Date")
            .Width = 200
        End With
        With DataGridView1.Columns("File")
            ' Hidden, but it holds the full .mdb path that BtnSelect_Click and the double-click
            ' handler copy into settings.
            .Visible = False
        End With
        ' The last used folder is restored from settings; ChangeData falls back to c:\ if it no
        ' longer exists.
        lblSelectedDirectory.Text = My.Settings.ResultFile
        Call ChangeData()

    End Sub

    Private Sub BtnSelectDirectory_Click(sender As Object, e As EventArgs) Handles btnSelectDirectory.Click
        FolderBrowserDialog1.SelectedPath = lblSelectedDirectory.Text
        If FolderBrowserDialog1.ShowDialog Then
            lblSelectedDirectory.Text = FolderBrowserDialog1.SelectedPath
            My.Settings.ResultFile = FolderBrowserDialog1.SelectedPath
        End If

        ' The grid is rebuilt even when the dialog leaves the folder unchanged.
        Call ChangeData()
    End Sub


    Private Sub BtnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Try
            ' With no current row the exception is swallowed and the form still closes, without
            ' opening MainForm.
            My.Settings.ResultDataFileName = DataGridView1.CurrentRow.Cells("File").Value.ToString 'Mdbファイル名を取得
            MainForm.Show() '大会データベースを開く
        Catch ex As Exception

        End Try

        Me.Close()

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub ChangeData()
        Dim IntTaikaiNo As Integer

        ' One connection object serves every file, so it must be closed before its
        ' ConnectionString can be set for the next file.
        Dim MyOleDbConnection As New OleDbConnection()
        Dim MyOleDbDataReader As OleDbDataReader
        Dim MyOleDbCommand As OleDbCommand
        DataGridView1.Rows.Clear() 'データグリッドビューを初期化
        '    ▼データベースに接続
        If My.Computer.FileSystem.DirectoryExists(lblSelectedDirectory.Text) = False Then
            lblSelectedDirectory.Text = "c:\"
        End If
        ' Only the top level of the folder is searched, and only names matching swim*.mdb are
        ' taken.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(
            lblSelectedDirectory.Text, FileIO.SearchOption.SearchTopLevelOnly, "swim*.mdb")

            ' ファイル名がswim**.mdbであること

            Try
                MyOleDbConnection.ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" &
                    foundFile & " ;Persist Security Info=False"

                MyOleDbConnection.Open()
                MyOleDbCommand = MyOleDbConnection.CreateCommand

                '    ▼MDBを読み込み用クエリを処理
                MyOleDbCommand.CommandText = AppConstants.SQL_GET_CONFERENCE_SETTINGS
                MyOleDbDataReader = MyOleDbCommand.ExecuteReader()

                '    ▼MDB を読み込み

                If MyOleDbDataReader.HasRows Then
                    ' Only the first settings row is used.
                    MyOleDbDataReader.Read()
                    Dim str大会名 As String = DataHelpers.SafeGetString(MyOleDbDataReader, "大会名１")

                    ' A database with an empty conference name gets no grid row.
                    If str大会名.Length > 0 Then
                        '    ▼ファイル名が数字である→年度が設定されている
                        If IsNumeric(foundFile.Substring(foundFile.LastIndexOf(".") - 2, 2)) Then
                            ' The two characters before the last dot give the number, so
                            ' swim07.mdb gives 7, which is shown as "07". A name like swim.mdb
                            ' gives "im", which is not numeric, so that file is skipped.
                            IntTaikaiNo = foundFile.Substring(foundFile.LastIndexOf(".") - 2, 2)              '大会番号の設定
                            '始期間
                            Dim StartDate As Date
                            '終了期間
                            Dim EndDate As Date
                            '開催期間
                            Dim Kikan As String = String.Empty
                            StartDate = DataHelpers.SafeGetDate(MyOleDbDataReader, "始期間")
                            EndDate = DataHelpers.SafeGetDate(MyOleDbDataReader, "終期間")
                            ' A Date equal to Nothing (its default value) at either end leaves the
                            ' period blank.
                            If StartDate = Nothing OrElse EndDate = Nothing Then
                                Kikan = String.Empty
                            Else
                                If StartDate.Date = EndDate.Date Then
                                    Kikan = StartDate.ToString("D")
                                Else
                                    ' The start date uses the long date pattern and the end date
                                    ' uses only the month and day, for example start and end
                                    ' joined by ～.
                                    Kikan = StartDate.ToString("D") & "～" & EndDate.ToString("M")
                                End If
                            End If


                            Try
                                DataGridView1.Rows.Add(IntTaikaiNo.ToString("00"), str大会名, Kikan, foundFile)
                                ' Lets the grid repaint while the remaining files are still being
                                ' opened.
                                My.Application.DoEvents()
                            Catch ex As Exception
                                MyOleDbDataReader.Close()
                                MyOleDbConnection.Close()
                            End Try

                        End If
                    End If

                End If
                MyOleDbDataReader.Close()
                MyOleDbConnection.Close()
            Catch ex As Exception
                ' A file whose 大会設定 can't be read is left out, and its connection is closed so
                ' that the next file can still set ConnectionString.
                MyOleDbConnection.Close()
            End Try

        Next foundFile

        ' Column 0 holds two-digit strings, so this text sort matches numeric order for 00 to 99.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)


    End Sub

    Private Sub DataGridView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseDoubleClick
        'Show MainForm

        '    ▼ヒットテストする
        Dim hti As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        ' Only a double-click on a row opens it, not one on the column headers or the empty area.
        If hti.RowIndex < 0 OrElse DataGridView1.CurrentRow Is Nothing Then Exit Sub
        My.Settings.ResultDataFileName = DataGridView1.CurrentRow.Cells("File").Value.ToString 'Mdbファイル名を取得

        MainForm.Show() '大会データベースを開く
        Me.Close()
    End Sub

    Private Sub RdbVer5_CheckedChanged(sender As Object, e As EventArgs)
        ' The grid is reloaded before version 5 is written to settings.
        Call ChangeData()
        My.Settings.Version = 5

    End Sub

    ''' <summary>
    ''' Stores the mode and then opens the form modally through the base ShowDialog.
    ''' </summary>
    Public Overloads Sub ShowDialog(ByVal intMode As Integer)
        Me.Mode = intMode
        MyBase.ShowDialog()
    End Sub

End Class
