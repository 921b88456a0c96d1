' Build tool of draribex (not part of the program): runs a SQL script into a new SQLite
' database encrypted with the given password.
' Usage: mktk <script.sql> <database> <password>
Module mktk
    Function Main(ByVal args As String()) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: mktk <script.sql> <database> <password>")
            Return 2
        End If
        Dim sql As String = File.ReadAllText(args(0))
        Dim tmp As String = args(1) & ".tmp"
        If File.Exists(tmp) Then File.Delete(tmp)
        Using conn As New SQLiteConnection("Data Source=" & tmp & ";Version=3;Password=" & args(2))
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        SQLiteConnection.ClearAllPools()
        If File.Exists(args(1)) Then File.Delete(args(1))
        File.Move(tmp, args(1))
        Return 0
    End Function
End Module
