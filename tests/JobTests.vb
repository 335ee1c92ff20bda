Imports System.Net
Imports ClosedXML.Excel

''' <summary>
''' One test a job, through the program's own classes as it joins them.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub MeetListShowsNumberedMeetsWithANameSortedByNumber()
        Dim folder As String = NewFolder()
        ' Five meet files cover the cases of the list: swim12 is renamed and lasts one day, swim01
        ' is the plain sample, swim05 has an empty name, swimab has no number and swim03 has no
        ' settings table.
        CreateMeet(Path.Combine(folder, "swim12.mdb"), "UPDATE 大会設定 SET 大会名１ = '冬季大会', 終期間 = 始期間")
        CreateMeet(Path.Combine(folder, "swim01.mdb"))
        CreateMeet(Path.Combine(folder, "swim05.mdb"), "UPDATE 大会設定 SET 大会名１ = ''")
        CreateMeet(Path.Combine(folder, "swimab.mdb"))
        CreateMeet(Path.Combine(folder, "swim03.mdb"), "DROP TABLE 大会設定")
        ' The select form lists the meet files in the folder held by this setting.
        EntryChecker.My.Settings.ResultFile = folder

        Using form As New frmSelectMDB()
            form.Show()
            Dim rows = form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(
                Function(row) $"{row.Cells(0).Value}|{row.Cells(1).Value}|{row.Cells(2).Value}")
            ' Only 01 and 12 remain, in number order although 12 was written first; a two-day meet
            ' shows its first date in long form and its second as month and day, and a one-day
            ' meet shows its date alone.
            Assert.Equal({$"01|第10回市民水泳大会|{#2026-07-18#:D}～{#2026-07-19#:M}", $"12|冬季大会|{#2026-07-18#:D}"}, rows)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAMeetStoresItsFileAndOpensTheMainForm()
        Dim folder As String = NewFolder()
        Dim meet As String = CreateMeet(Path.Combine(folder, "swim01.mdb"))
        EntryChecker.My.Settings.ResultFile = folder

        Dim form As New frmSelectMDB()
        form.Show()
        ' Pressing select with the first row chosen stores the full path of that file, closes the
        ' form and opens MainForm on the meet.
        form.btnSelect.PerformClick()
        Assert.Equal(meet, EntryChecker.My.Settings.ResultDataFileName)
        Assert.True(form.IsDisposed)
        Dim main As MainForm = Application.OpenForms.OfType(Of MainForm)().Single()
        Assert.Equal("第10回市民水泳大会", main.lbl大会名.Text)
        main.Close()

        ' An empty folder leaves nothing to choose, so the button only closes the form and no
        ' MainForm opens.
        EntryChecker.My.Settings.ResultFile = NewFolder()
        Dim empty As New frmSelectMDB()
        empty.Show()
        empty.btnSelect.PerformClick()
        Assert.True(empty.IsDisposed)
        Assert.Empty(Application.OpenForms.OfType(Of MainForm)())
    End Sub

    <Fact>
    Public Sub MainFormShowsTheChosenMeetAndTheVersion()
        ' MainForm reads its meet from this setting when shown.
        EntryChecker.My.Settings.ResultDataFileName = SampleMeet()

        Using form As New MainForm()
            form.Show()
            Assert.Equal("第10回市民水泳大会", form.lbl大会名.Text)
            Assert.Equal("市民プール", form.lblPlace.Text)
            Assert.Equal($"{#2026-07-18#:D}～{#2026-07-19#:M}", form.lblDate.Text)
            ' The title joins a fixed prefix with the assembly's version.
            Assert.Equal($"EntryCheckr v{GetType(MainForm).Assembly.GetName().Version}", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelWorkbookHasOneSheetPerClubWithItsSections()
        Dim db As New DatabaseManager(SampleMeet())
        ' With classes, the workbook has one sheet per club from GetOrganizations, named by club
        ' name in the table's order.
        Using book As XLWorkbook = ExportWorkbook(True, db.GetOrganizations(), db)
            Assert.Equal({"青空スイミング", "海辺水泳クラブ"}, book.Worksheets.Select(Function(sheet) sheet.Name))
            Dim club = book.Worksheet(1).CellsUsed().Select(Function(cell) cell.GetString()).ToList()
            For Each text As String In {"選手別", "種目別", "リレー競技", "エントリー選手一覧", "フリーリレー", "4x50m", "4x100m", "山田 太郎", "2:30.00"}
                Assert.Contains(text, club)
            Next
            Assert.DoesNotContain("2:55.00", club)
            ' With classes on, the seventh column holds class names such as 中学生の部, the column the
            ' no-class export leaves empty.
            Assert.Contains("中学生の部", book.Worksheet(1).Column(7).CellsUsed().Select(Function(cell) cell.GetString()))
            Dim other = book.Worksheet(2).CellsUsed().Select(Function(cell) cell.GetString()).ToList()
            ' The second club's sheet has no relay section and none of the first club's athletes.
            Assert.DoesNotContain("リレー競技", other)
            Assert.DoesNotContain("山田 太郎", other)
        End Using
    End Sub

    <Fact>
    Public Sub HtmlIndexLinksEveryClubAndEachPageHoldsItsOwnRows()
        ' Pages are named by club code, and the index links each one with a relative,
        ' single-quoted href.
        Dim folder As String = ExportHtml(True, SampleMeet())

        Dim read = Function(name As String) WebUtility.HtmlDecode(File.ReadAllText(Path.Combine(folder, name)))
        Dim index As String = read("index.html")
        Assert.Contains("href='./A01.html'", index)
        Assert.Contains("href='./B02.html'", index)
        Dim club As String = read("A01.html")
        Dim other As String = read("B02.html")
        Assert.Contains("山田 太郎", club)
        Assert.Contains("4x50m", club)
        ' Each club page holds only its own athletes, checked both ways with one athlete from each
        ' club.
        Assert.DoesNotContain("高橋 美咲", club)
        Assert.Contains("高橋 美咲", other)
        Assert.DoesNotContain("山田 太郎", other)
    End Sub
End Class
