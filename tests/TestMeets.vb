Imports ClosedXML.Excel
Imports Mono.Data.Sqlite

''' <summary>
''' Makes meet databases for the tests from the sample script in stubs/.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Friend Module TestMeets
    Friend Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes the sample meet to path, then runs each change on it.
    ''' </summary>
    Friend Function CreateMeet(path As String, ParamArray changes() As String) As String
        Dim script As String = File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-meet.sql"))
        Using connection As New SqliteConnection("Data Source=" & path)
            connection.Open()
            For Each sql As String In {script}.Concat(changes)
                Using command As New SqliteCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return path
    End Function

    Friend Function SampleMeet() As String
        Return CreateMeet(Path.Combine(NewFolder(), "swim01.mdb"))
    End Function

    ''' <summary>
    ''' Writes the meet's workbook as MainForm.ExportToExcel joins the parts, and opens it again.
    ''' </summary>
    Friend Function ExportWorkbook(hasClass As Boolean, organizations As DataTable, db As DatabaseManager) As XLWorkbook
        Dim fileName As String = Path.Combine(NewFolder(), "check.xlsx")
        Using exporter As New ExcelExporter("大会", hasClass)
            Dim entries As New DataView(db.GetEntries())
            Dim relays As New DataView(db.GetRelays())
            Dim athletes As New DataView(db.GetAthletes())
            For Each org As DataRow In organizations.Rows
                exporter.CreateSheet(org, entries, relays, athletes)
            Next
            exporter.SaveAs(fileName)
        End Using
        Return New XLWorkbook(fileName)
    End Function

    ''' <summary>
    ''' Writes the meet's HTML pages into a new folder, as MainForm.ExportToHtml joins the parts.
    ''' </summary>
    Friend Function ExportHtml(hasClass As Boolean, meet As String) As String
        Dim db As New DatabaseManager(meet)
        Dim folder As String = NewFolder()
        Dim exporter As New HtmlExporter("大会", hasClass)
        exporter.Export(db.GetOrganizations(), New DataView(db.GetEntries()), New DataView(db.GetRelays()), New DataView(db.GetAthletes()), folder)
        Return folder
    End Function
End Module
