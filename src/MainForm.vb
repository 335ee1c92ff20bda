' Loads the competition settings from the results database when the form opens, and shows the
' name, venue and period in labels. On Execute it reads the organization, individual entry, relay
' and athlete tables and works out the classification flag. It then passes them to an Excel or
' HTML exporter, depending on the radio button. The dbManager field is created in Load and reused
' by later handlers. The competition name label filled at load time also supplies the export title
' and the default Excel file name.
Imports System.Data.OleDb

Public Class MainForm
    ''' <summary>
    ''' Created once in MainForm_Load and shared by LoadConferenceSettings and BtnExecute_Click.
    ''' </summary>
    Private dbManager As DatabaseManager

    ''' <summary>
    ''' アプリタイトルにバージョンを付与する
    ''' </summary>
    Private Sub UpdateFormTitleWithVersion()
        ' デザイナー設定した Text（未設定なら Application Info の Title）を基準にする
        Dim baseTitle As String = Me.Text
        ' A blank designer caption falls back to the assembly title, so the version is never
        ' appended to an empty string.
        If String.IsNullOrWhiteSpace(baseTitle) Then
            baseTitle = My.Application.Info.Title
        End If

        Me.Text = $"{baseTitle} v{My.Application.Info.Version}"
    End Sub

    ''' <summary>
    ''' フォーム読込み（アプリケーションの初期表示）
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The title is set before any database work, so it carries the version even if opening
            ' the database fails.
            UpdateFormTitleWithVersion()
            ' The database file name comes from the ResultDataFileName user setting.
            dbManager = New DatabaseManager(My.Settings.ResultDataFileName)
            LoadConferenceSettings()
        Catch ex As Exception
            ' A failure in either the constructor or the settings load is reported here, and the
            ' form still opens with its designer label texts.
            ErrorHandler.HandleError(ex, "エラー", "大会情報の読み込みに失敗しました。")
        End Try
    End Sub

    ''' <summary>
    ''' 大会設定情報データベースから大会情報を取得し、名前や日付などを表示するために
    ''' メインフォームのラベルに設定する
    ''' </summary>
    Private Sub LoadConferenceSettings()
        ' データベースから大会設定を取得
        Dim settings As DataRow = dbManager.GetConferenceSettings()
        ' With no settings row the labels keep their designer text and nothing further is loaded.
        If settings Is Nothing Then
            MessageBox.Show("大会設定が見つかりません。" & vbCrLf & "データベースの設定を確認してください.",
                            "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' 大会情報を画面表示項目に設定する
        lbl大会名.Text = DataHelpers.SafeGetString(settings, "大会名１")
        lblPlace.Text = DataHelpers.SafeGetString(settings, "開催地")

        ' 期間表示を項目として整形する
        Dim startDate As Date = DataHelpers.SafeGetDate(settings, "始期間")
        Dim endDate As Date = DataHelpers.SafeGetDate(settings, "終期間")

        ' 期間が有効でない場合は空文字列を設定
        If startDate = Nothing OrElse endDate = Nothing Then
            lblDate.Text = String.Empty

            ' 期間を表示
        ElseIf startDate.Date = endDate.Date Then
            lblDate.Text = startDate.ToString("D")
        Else
            ' The start uses the culture's long date pattern and the end only the month-day
            ' pattern, joined by a full-width tilde, so the year appears once.
            lblDate.Text = startDate.ToString("D") & "～" & endDate.ToString("M")
        End If

    End Sub

    ''' <summary>
    '''  閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closing the main form ends the application's message loop.
        Me.Close()
    End Sub

    ''' <summary>
    ''' 実行ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnExecute_Click(sender As Object, e As EventArgs) Handles BtnExecute.Click
        Try
            ' All four tables are read before the settings row, so a database failure here is
            ' caught by the OleDbException handler below.
            Dim organizationsTable As DataTable = dbManager.GetOrganizations()
            Dim entriesTable As DataTable = dbManager.GetEntries()
            Dim relaysTable As DataTable = dbManager.GetRelays()
            Dim athletesTable As DataTable = dbManager.GetAthletes()

            ' 大会設定からクラス分けフラグを取得
            Dim conferenceSettings As DataRow = dbManager.GetConferenceSettings()
            If conferenceSettings Is Nothing Then
                ErrorHandler.HandleError(New Exception("大会設定が見つかりません。"), "設定エラー", "大会設定が存在しないため処理を中止します。")
                Exit Sub
            End If

            Dim hasClassification As Boolean = False

            ' クラス分けフラグを取得（ブール値として）
            ' Boolean型に変換できない場合は、数値として読み取ってブール値に変換
            Dim classificationValue As String = DataHelpers.SafeGetString(conferenceSettings, "クラス分け")

            ' A null or empty value leaves the flag False.
            If Not String.IsNullOrEmpty(classificationValue) Then
                Dim parsedBoolean As Boolean = False
                ' Boolean.TryParse accepts "True" or "False" in any letter case.
                If Boolean.TryParse(classificationValue, parsedBoolean) Then
                    hasClassification = parsedBoolean
                Else
                    ' Otherwise the column is read as an integer with 0 as the fallback, so "-1"
                    ' or "1" gives True and "0" gives False.
                    hasClassification = (DataHelpers.SafeGetInt(conferenceSettings, "クラス分け", 0) <> 0)
                End If
            End If

            ' ラジオボタンの選択によってExcelかHTMLかを選択する
            If RdExcel.Checked Then
                ExportToExcel(organizationsTable, entriesTable, relaysTable, athletesTable, hasClassification)
            Else
                ExportToHtml(organizationsTable, entriesTable, relaysTable, athletesTable, hasClassification)
            End If

        Catch ex As OleDbException
            ErrorHandler.HandleError(ex, "データベースエラー", "データベースアクセスエラーが発生しました。")
        Catch ex As Exception
            ErrorHandler.HandleError(ex, "エラー", "処理中にエラーが発生しました。")
        End Try
    End Sub

    ''' <summary>
    ''' Excel形式でエントリー確認用の一覧を作成する
    ''' </summary>
    ''' <param name="organizationsTable">団体情報テーブル</param>
    ''' <param name="entriesTable">個人エントリーテーブル</param>
    ''' <param name="relaysTable">リレーエントリーテーブル</param>
    ''' <param name="athletesTable">選手テーブル</param>
    ''' <param name="hasClassification">クラス分けフラグ</param>
    Private Sub ExportToExcel(organizationsTable As DataTable, entriesTable As DataTable,
                             relaysTable As DataTable, athletesTable As DataTable, hasClassification As Boolean)
        ' デフォルトのファイル名（大会名＋"エントリー確認.xlsx"）
        Dim defaultFileName As String = Me.lbl大会名.Text & "エントリー確認.xlsx"

        ' ファイル保存ダイアログを表示
        Dim saveFileDialog As New SaveFileDialog() With {
            .FileName = defaultFileName,
            .Title = "エントリー確認用のデータを保存するファイル名を指定してください。",
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments,
            .Filter = "Excelファイル(*.xlsx)|*.xlsx"
        }

        ' ダイアログがキャンセルされた場合は処理を中止
        If saveFileDialog.ShowDialog() <> DialogResult.OK Then
            ' Cancelling the dialog exits before any workbook is created.
            Return
        End If

        Try
            ' Using disposes the exporter after saving and opening, or when an exception leaves
            ' the block.
            Using excelExporter As New ExcelExporter(Me.lbl大会名.Text, hasClassification)
                ' The views wrap the whole tables, and the same views are passed for every
                ' organization.
                Dim entriesView As New DataView(entriesTable)
                Dim relaysView As New DataView(relaysTable)
                Dim athletesView As New DataView(athletesTable)

                ' One CreateSheet call per organization row, in table order.
                For Each orgRow As DataRow In organizationsTable.Rows
                    excelExporter.CreateSheet(orgRow, entriesView, relaysView, athletesView)
                Next

                ' Excelファイルを保存
                excelExporter.SaveAs(saveFileDialog.FileName)
                MessageBox.Show(
                    $"Excelファイルを保存しました。{vbCrLf}ファイル名: {System.IO.Path.GetFileName(saveFileDialog.FileName)}",
                    "完了", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ' Excelファイルを開く
                Try
                    ' UseShellExecute must be True so the saved path opens in the program
                    ' registered for .xlsx rather than being run as an executable.
                    Dim processInfo As New ProcessStartInfo() With {
                        .FileName = saveFileDialog.FileName,
                        .UseShellExecute = True
                    }
                    Process.Start(processInfo)
                Catch ex As Exception
                    ' A failure to open the file is only a warning, because the workbook has
                    ' already been saved.
                    ErrorHandler.HandleWarning(ex, "ファイルオープンエラー", "Excelファイルを開くことができません。手動でファイルを開いてください。")
                End Try
            End Using
        Catch ex As IO.IOException
            ' An IOException most often means the target file is still open in Excel and locked.
            ErrorHandler.HandleError(ex, "ファイル保存エラー", "ファイルが保存できません。同名のファイルを開いていないか確認してください。")
        Catch ex As Exception
            ErrorHandler.HandleError(ex, "エラー", "Excelファイル作成中にエラーが発生しました。")
        End Try
    End Sub

    ''' <summary>
    ''' HTML形式でエントリー確認用の一覧を作成する
    ''' </summary>
    ''' <param name="organizationsTable">団体情報テーブル</param>
    ''' <param name="entriesTable">個人エントリーテーブル</param>
    ''' <param name="relaysTable">リレーエントリーテーブル</param>
    ''' <param name="athletesTable">選手テーブル</param>
    ''' <param name="hasClassification">クラス分けフラグ</param>
    Private Sub ExportToHtml(organizationsTable As DataTable, entriesTable As DataTable,
                            relaysTable As DataTable, athletesTable As DataTable, hasClassification As Boolean)
        ' フォルダ選択ダイアログを表示（デフォルト値: デスクトップ）
        Dim folderBrowserDialog As New FolderBrowserDialog() With {
            .Description = "エントリー確認用のHTMLファイルを保存するフォルダを指定してください。",
            .RootFolder = Environment.SpecialFolder.Desktop,
            .SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
        }

        ' ダイアログがキャンセルされた場合は処理を中止
        If folderBrowserDialog.ShowDialog() <> DialogResult.OK Then
            ' Cancelling the folder dialog exits before any HTML is written.
            Return
        End If

        Try
            ' The exporter is given the same title and classification flag as the Excel path.
            Dim htmlExporter As New HtmlExporter(Me.lbl大会名.Text, hasClassification)
            Dim entriesView As New DataView(entriesTable)
            Dim relaysView As New DataView(relaysTable)
            Dim athletesView As New DataView(athletesTable)

            ' HTMLファイルを作成
            htmlExporter.Export(organizationsTable, entriesView, relaysView, athletesView, folderBrowserDialog.SelectedPath)
            ' The confirmation shows the folder path, because the export writes its files into
            ' that folder.
            MessageBox.Show(
                $"HTMLファイルを保存しました。{vbCrLf}フォルダ: {folderBrowserDialog.SelectedPath}",
                "完了", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' index.htmlをデフォルトブラウザで開く
            Try
                ' The page opened is index.html in the chosen folder.
                Dim indexPath As String = System.IO.Path.Combine(folderBrowserDialog.SelectedPath, "index.html")
                Dim processInfo As New ProcessStartInfo() With {
                    .FileName = indexPath,
                    .UseShellExecute = True
                }
                ' Launched through the shell, so the default browser handles the file.
                Process.Start(processInfo)
            Catch ex As Exception
                ErrorHandler.HandleWarning(ex, "ファイルオープンエラー", "HTMLファイルを開くことができません。手動でファイルを開いてください。")
            End Try
        Catch ex As IO.IOException
            ' IOException is reported separately from other errors, pointing the user to disk
            ' space or access rights.
            ErrorHandler.HandleError(ex, "ファイルI/Oエラー", "HTMLファイルの書き込みに失敗しました。ディスク容量またはアクセス権限を確認してください。")
        Catch ex As Exception
            ErrorHandler.HandleError(ex, "エラー", "HTMLファイル作成中にエラーが発生しました。")
        End Try
    End Sub
End Class
