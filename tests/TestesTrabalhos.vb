Imports System.Reflection

''' <summary>
''' Each job through the real Form1, on db.db beside the test runner, from empty tables.
''' </summary>
Public Class TestesTrabalhos
  Implements IDisposable

  ''' <summary>
  ''' This is the shared default form instance, reused by every test, so leftover search text from
  ''' an earlier test is cleared in the constructor.
  ''' </summary>
  Private ReadOnly form As Form1 = WindowsApp2.My.Forms.Form1

  Public Sub New()
    ' Both tables are emptied before each test, so geraRegistro starts the visitor ids again at 1.
    executar("delete from registro; delete from visitante")
    form.Show()
    form.txtpcpf.Text = ""
    form.txtpnome.Text = ""
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    notiicon.Visible = False
  End Sub

  <Fact>
  Sub SalvarCadastraVisitanteEEntrada()
    salvar("Ana", "111", "Sala 1")
    salvar("Bia", "222", "Sala 2")
    ' consultar joins the columns of a row with "|" and joins the rows with ";".
    Assert.Equal("1|Ana|Sala 1;2|Bia|Sala 2", consultar("select v.idVisitante, v.nome, r.sala from visitante v join registro r on r.idVisitante = v.idVisitante order by v.idVisitante"))
    Assert.Equal(2, form.dgvregistros.Rows.Count)
  End Sub

  <Theory>
  <InlineData(True, "334")>
  <InlineData(False, "ia")>
  Sub PesquisaListaOVisitanteEPreencheASala(porCpf As Boolean, texto As String)
    salvar("Ana", "11122", "Sala 1")
    salvar("Bia", "33344", "Sala 2")
    Dim caixa = If(porCpf, form.txtpcpf, form.txtpnome)
    caixa.Text = texto
    Assert.Equal(1, form.dgvpesquisa.Rows.Count)
    Assert.Equal("Bia", form.dgvpesquisa.Rows(0).Cells("nome").Value)
    Assert.False(form.dgvpesquisa.Columns("idVisitante").Visible)
    Assert.Equal("Sala 2", form.txtcsala.Text)
  End Sub

  <Fact>
  Sub RegistraEntradaSoComLinhaSelecionada()
    salvar("Ana", "111", "Sala 1")
    salvar("Bia", "222", "Sala 2")
    form.txtpnome.Text = "Bia"
    form.txtcsala.Text = "Sala 9"
    ' The click relies on the single search result row being selected.
    form.btnregistrar.PerformClick()
    ' The two saves created entries 1 and 2, so this entry is 3, for visitor 2, with the
    ' overridden room.
    Assert.Equal("2|Sala 9", consultar("select idVisitante, sala from registro where idRegistro = 3"))
    Assert.Equal(3, form.dgvregistros.Rows.Count)
    form.dgvpesquisa.ClearSelection()
    form.btnregistrar.PerformClick()
    ' With the selection cleared, the second click adds nothing, and the count stays at 3.
    Assert.Equal("3", consultar("select count(*) from registro"))
  End Sub

  <Fact>
  Sub ListaSoAsEntradasDeHoje()
    ' This row is dated yesterday, so the grid should show only Ana's entry from today.
    executar("insert into registro(idVisitante, sala, data, hora) values(?, ?, ?, ?)", 1, "Sala 5", Date.Now.AddDays(-1).ToString("yyyy/MM/dd"), "10:00:00")
    salvar("Ana", "111", "Sala 1")
    Assert.Equal(1, form.dgvregistros.Rows.Count)
    Assert.Equal("Ana", form.dgvregistros.Rows(0).Cells("nome").Value)
    Assert.Equal("Sala 1", form.dgvregistros.Rows(0).Cells("sala").Value)
  End Sub

  <Fact>
  Sub DocumentoAceitaSoDigitosEBackspace()
    Dim engolida = Function(tecla As Char)
                     Dim e As New KeyPressEventArgs(tecla)
                     ' The protected OnKeyPress is invoked through reflection so that the
                     ' textbox's KeyPress handler runs. The lambda returns whether that handler
                     ' suppressed the key.
                     GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.txtdocumento, {e})
                     Return e.Handled
                   End Function
    Assert.False(engolida("5"c))
    Assert.False(engolida(ChrW(8)))
    Assert.True(engolida("a"c))
  End Sub

  <Fact>
  Sub GeraRegistroDaUmOuOMaiorMaisUm()
    geraRegistro()
    Assert.Equal(1, idvisitante)
    ' Ids 41 and 7 are inserted out of order. The result 42 shows the next id comes from the
    ' maximum id, not from the row count or the last insert.
    executar("insert into visitante(idVisitante) values(?), (?)", 41, 7)
    geraRegistro()
    Assert.Equal(42, idvisitante)
  End Sub

  <Fact>
  Sub PesquisaSemResultadoMantemASala()
    form.txtcsala.Text = "Sala 7"
    form.txtpnome.Text = "ninguem"
    Assert.Equal(0, form.dgvpesquisa.Rows.Count)
    Assert.Equal("Sala 7", form.txtcsala.Text)
  End Sub

  <Fact>
  Sub SalvarCadastraRegistroDeixaOErroChegarAoChamador()
    ' Renaming the table makes the insert fail. The Finally restores the name so that later tests
    ' still find the table.
    executar("alter table registro rename to registro_fora")
    Try
      ' Calling salvarCadastraRegistro directly shows it does not catch the error; only the
      ' button's Try turns it into a message.
      Assert.ThrowsAny(Of SQLiteException)(Sub() salvarCadastraRegistro("Ana", "111", "Sala 1", Date.Now, Date.Now))
    Finally
      executar("alter table registro_fora rename to registro")
    End Try
  End Sub

  Private Sub salvar(nome As String, documento As String, sala As String)
    form.txtnome.Text = nome
    form.txtdocumento.Text = documento
    form.txtsala.Text = sala
    form.btnsalvar.PerformClick()
  End Sub

  Private Sub executar(sql As String, ParamArray valores() As Object)
    Using con = Conexao()
      con.Open()
      Dim cmd As New SQLiteCommand(sql, con)
      For Each valor In valores
        ' The parameters are unnamed, so they bind by position to the ? placeholders.
        cmd.Parameters.AddWithValue(Nothing, valor)
      Next
      cmd.ExecuteNonQuery()
    End Using
  End Sub

  Private Function consultar(sql As String) As String
    Dim tabela As New DataTable
    Using con = Conexao()
      ' Fill opens and closes the connection itself.
      Call New SQLiteDataAdapter(sql, con).Fill(tabela)
    End Using
    Return String.Join(";", tabela.Rows.Cast(Of DataRow).Select(Function(linha) String.Join("|", linha.ItemArray)))
  End Function
End Class
