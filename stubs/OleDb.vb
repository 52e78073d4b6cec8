' Stand-in for the OleDb classes (System.Data.OleDb) that the query builder (frmDonnees) and
' frmMain.OuvertureOptimisee_DB_Versions call, in place of the Access engine
' (Provider=Microsoft.ACE.OLEDB.12.0) that this machine does not have.
' The "Data source" of the connection string names a plain SQL script (src/db/*.sql, key 619):
' Open builds an SQLite database in memory from it (Mono.Data.Sqlite over Debian's libsqlite3),
' and the command text is handed on to SQLite. Only the members that the code calls are here.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Public Property ConnectionString As String = ""

        ' The SQLite database built from the script while the connection is open.
        Friend Base As SqliteConnection

        Public Sub Open()
            ' "Provider=...;Data source=C:\...\BP_Versions.sql" gives the script's path.
            Dim source As String = ""
            For Each partie As String In ConnectionString.Split(";"c)
                If partie.Trim.StartsWith("Data source=", StringComparison.OrdinalIgnoreCase) Then
                    source = partie.Substring(partie.IndexOf("="c) + 1).Trim
                End If
            Next
            Dim script As String = File.ReadAllText(source.Replace("\"c, Path.DirectorySeparatorChar))

            Close()
            Base = New SqliteConnection("Data Source=:memory:")
            Base.Open()
            Using commande As New SqliteCommand(script, Base)
                commande.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Base IsNot Nothing Then
                Base.Close()
                Base = Nothing
            End If
        End Sub

    End Class

    Public Class OleDbCommand

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ''' <summary>
        ''' The one form of the query builder that SQLite reads otherwise: "LIKE BINARY '%mot%'"
        ''' (respecter la casse) becomes SQLite's case-sensitive "GLOB '*mot*'".
        ''' </summary>
        Friend Function TexteSQLite() As String
            Return Text.RegularExpressions.Regex.Replace(CommandText, "LIKE\s+BINARY\s+'((?:[^']|'')*)'",
                Function(m) "GLOB '" & m.Groups(1).Value.Replace("%", "*").Replace("_", "?") & "'",
                Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

    End Class

    Public Class OleDbDataAdapter

        Public Property SelectCommand As OleDbCommand

        ''' <summary>
        ''' Like OleDb's Fill: a closed connection is opened for the query and closed again.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim connexion As OleDbConnection = SelectCommand.Connection
            Dim ouverte As Boolean = connexion.Base IsNot Nothing
            If Not ouverte Then connexion.Open()
            Try
                Using commande As New SqliteCommand(SelectCommand.TexteSQLite(), connexion.Base)
                    Using adaptateur As New SqliteDataAdapter(commande)
                        Return adaptateur.Fill(dataSet, srcTable)
                    End Using
                End Using
            Finally
                If Not ouverte Then connexion.Close()
            End Try
        End Function

    End Class

End Namespace
