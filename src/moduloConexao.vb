' Returns a new, unopened SQLite connection to db.db beside the executable.
Imports System.Data.SQLite
Module ModuloConexao
  Function Conexao() As SQLiteConnection
    Dim stringconex As String = "Data Source=" & Application.StartupPath & "\db.db"
    Return New SQLiteConnection(stringconex)
  End Function
End Module
