' Fills a DataGridView from the SQLite database and works out the next visitor id. The two
' searches match a substring of document or name, bind the rows to the grid and put a room into
' Form1.txtcsala, while carregar shows today's visits. geraRegistro keeps the next id in the
' shared idvisitante, which the save routines read.
Imports System.Data.SQLite

Module ModuloCarregarPesquisar
  Public Property idvisitante As Integer
  Public Property psala As String

  Function pesquisarCpf(p As String, dgv As DataGridView) As DataTable
    Dim reader As SQLiteDataReader = Nothing
    Dim tabela As New DataTable

    Try
      Using con = Conexao()
        con.Open()
        Dim selects = "select idVisitante,nome,documento,sala from visitante  where documento like @p"
        Dim cmd As New SQLiteCommand(selects, con)
        ' Wrapped in % so the text matches anywhere: "123" finds "00123456", and an empty search
        ' matches every non-null document.
        cmd.Parameters.AddWithValue("@p", "%" & p & "%")
        Dim adaptador As New SQLiteDataAdapter(cmd)
        adaptador.Fill(tabela)
        reader = cmd.ExecuteReader()
        dgv.DataSource = tabela
        With dgv
          ' Hidden, not removed, so the id stays in each row for the caller.
          .Columns("idVisitante").Visible = False
        End With
        While reader.Read()
          ' Overwritten on each row, so the box ends with the last match's room and is left
          ' unchanged when nothing matches.
          Form1.txtcsala.Text = reader.Item("sala")
        End While
        reader.Close()
      End Using
    Catch ex As Exception
      MessageBox.Show("Erro: " & ex.Message, "Mensagem", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    ' Returned even after an error, in which case it is empty or only partly filled.
    Return tabela
  End Function

  Function pesquisarNome(p As String, dgv As DataGridView) As DataTable
    Dim reader As SQLiteDataReader = Nothing
    Dim tabela As New DataTable

    Try
      Using con = Conexao()
        con.Open()
        Dim selects = "select idVisitante,nome,documento,sala from visitante where nome like @p"
        Dim cmd As New SQLiteCommand(selects, con)
        ' Same substring rule as pesquisarCpf, applied to nome.
        cmd.Parameters.AddWithValue("@p", "%" & p & "%")
        Dim adaptador As New SQLiteDataAdapter(cmd)
        adaptador.Fill(tabela)
        reader = cmd.ExecuteReader
        dgv.DataSource = tabela
        With dgv
          .Columns("idVisitante").Visible = False
        End With
        While reader.Read
          Form1.txtcsala.Text = reader.Item("sala")
        End While
        reader.Close()
      End Using
    Catch ex As Exception
      MessageBox.Show("Erro: " & ex.Message, "Mensagem", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    Return tabela
  End Function

  Function carregar(dgv As DataGridView) As DataTable
    Dim tabela As New DataTable
    Try
      Using con = Conexao()
        con.Open()
        Dim cmd As New SQLiteCommand(Moduloquery.selects, con)
        Dim adaptador As New SQLiteDataAdapter(Moduloquery.selects, Conexao())
        adaptador.Fill(tabela)
        dgv.DataSource = tabela
      End Using
    Catch ex As Exception
      MessageBox.Show("Erro" & ex.Message)
    End Try
    Return tabela
  End Function

  Sub geraRegistro()
    Dim reader As SQLiteDataReader = Nothing
    Using con As SQLiteConnection = New SQLiteConnection(Conexao)
      Try
        con.Open()
        Dim cmd As SQLiteCommand = New SQLiteCommand(novoRegistro, con)
        ' Rows come highest id first, so the single row read is the maximum: 41 gives 42, and an
        ' empty table gives 1.
        reader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        If reader.HasRows Then
          reader.Read()
          idvisitante = reader.Item("idvisitante") + 1
        Else
          idvisitante = 1
        End If
        reader.Close()
      Catch ex As Exception
        MessageBox.Show("Erro: " & ex.Message, "Mensagem", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End Using
  End Sub
End Module
