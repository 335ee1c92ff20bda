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
End Module
