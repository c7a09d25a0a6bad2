' Saves visits to the SQLite database and confirms them with a tray balloon.
' salvarCadastraRegistro inserts a new visitor and then a registro row for that visit.
' salvarRegistro adds only the registro row for an existing visitor id. Both format dates the same
' way as the filter in Moduloquery.selects.
Imports System.Data.SQLite
Module ModuloSalvarRegistro
  Function salvarCadastraRegistro(nome As String, documento As String, sala As String, data As Date, hora As Date) As SQLiteCommand
    Dim cmd As SQLiteCommand = Nothing
    Using con As SQLiteConnection = New SQLiteConnection(Conexao())
      ' There is no Try here, so a failed insert throws to the caller.
      con.Open()
      cmd = New SQLiteCommand(insert, con)
      ' The SQL uses positional ? markers, so values bind in the order they are added, and the
      ' names are not matched.
      cmd.Parameters.AddWithValue("@nome", nome)
      cmd.Parameters.AddWithValue("@documento", documento)
      cmd.Parameters.AddWithValue("@sala", sala)
      ' In this format "/" is the current culture's date separator.
      cmd.Parameters.AddWithValue("@data", data.ToString("yyyy/MM/dd"))
      cmd.Parameters.AddWithValue("@hora", hora.ToString("HH:mm:ss"))
      cmd.ExecuteNonQuery()

      cmd = New SQLiteCommand(insertRegistro, con)
      ' This is the shared id from geraRegistro, its only setter in the shown code, so that call
      ' has to come first.
      cmd.Parameters.AddWithValue("@idvisitante", idvisitante)
      cmd.Parameters.AddWithValue("@sala", sala)
      cmd.Parameters.AddWithValue("@datareg", data.ToString("yyyy/MM/dd"))
      cmd.Parameters.AddWithValue("@horaregistro", hora.ToString("HH:mm:ss"))
      cmd.ExecuteNonQuery()
      notiicon.Icon = My.Resources.system_software_installer_arrow_down_22486
      notiicon.Visible = True
      notiicon.ShowBalloonTip(1000, "Controle de acesso", "Cadastro realizado com sucesso!", ToolTipIcon.Info)
    End Using
    Return cmd
  End Function

  Function salvarRegistro(idcvisitante As Integer, sala As String, data As Date, hora As Date) As SQLiteCommand
    Dim cmd As SQLiteCommand = Nothing
    Using con As SQLiteConnection = New SQLiteConnection(Conexao())
      Try
        con.Open()
        cmd = New SQLiteCommand(insertRegistro, con)
        cmd.Parameters.AddWithValue("@idvisitante", idcvisitante)
        cmd.Parameters.AddWithValue("@sala", sala)
        cmd.Parameters.AddWithValue("@datareg", data.ToString("yyyy/MM/dd"))
        cmd.Parameters.AddWithValue("@horaregistro", hora.ToString("HH:mm:ss"))
        cmd.ExecuteNonQuery()
        notiicon.Icon = My.Resources.system_software_installer_arrow_down_22486
        notiicon.Visible = True
        notiicon.ShowBalloonTip(1000, "Controle de acesso", "Cadastro realizado com sucesso!", ToolTipIcon.Info)
      Catch ex As Exception
        MessageBox.Show("Erro: " & ex.Message, "Mensagem", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End Using
    Return cmd
  End Function
End Module
