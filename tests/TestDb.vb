Imports System.Data.SQLite
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the program's default Main form at a fresh data folder with a new mrd.db, as Main_Load
''' does at the first start, and reads rows back for the checks; PumpUntil lets the UI's timers run.
''' </summary>
Public Module TestDb
    Public ReadOnly Property Main As MyRemoteDesktop.Main
        Get
            Return MyRemoteDesktop.My.MyProject.Forms.Main
        End Get
    End Property

    Public Function NewDataFolder(Optional create As Boolean = True) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "mrdtest-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        Main.XMLConfigFilePath = folder
        Main.myDataSource = "Data Source=" & folder & "mrd.db;"
        If create Then dbFunctions.CreateDB()
        Return folder
    End Function

    Public Sub Exec(sql As String)
        Using connection As New SQLiteConnection(Main.myDataSource)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Pumps the UI messages (timers, posted calls) until done holds, for 5 seconds at most.</summary>
    Public Sub PumpUntil(done As Func(Of Boolean))
        Dim limit As Date = Date.Now.AddSeconds(5)
        While Not done() And Date.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done())
    End Sub

    Public Function Query(sql As String) As DataTable
        Using connection As New SQLiteConnection(Main.myDataSource)
            connection.Open()
            Using adapter As New SQLiteDataAdapter(sql, connection)
                Dim table As New DataTable
                adapter.Fill(table)
                Return table
            End Using
        End Using
    End Function
End Module
