''' <summary>
''' Windows form for logging visitor entries. Saving registers a new visitor together with a first
''' entry, typing in either search box filters matching visitors into dgvpesquisa, and registering
''' adds an entry for the selected visitor. After each write, carregar reloads dgvregistros, which
''' the tests expect to list only today's entries.
''' </summary>
Public Class Form1
  Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    carregar(dgvregistros)
  End Sub

  Private Sub btnsalvar_Click(sender As Object, e As EventArgs) Handles btnsalvar.Click
    Try
      ' geraRegistro runs first; the tests expect it to set idvisitante to 1 on an empty table, or
      ' to the highest existing id plus one.
      geraRegistro()
      salvarCadastraRegistro(txtnome.Text, txtdocumento.Text, txtsala.Text, Date.Now, Date.Now)
    Catch ex As Exception
      MessageBox.Show("Erro: " & ex.Message, "Mensagem", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    ' The reload sits outside the Try, so the grid refreshes even after a failed save.
    carregar(dgvregistros)
  End Sub

  Private Sub txtpcpf_TextChanged(sender As Object, e As EventArgs) Handles txtpcpf.TextChanged
    ' Each keystroke reruns the search. The tests expect a match to copy the visitor's room into
    ' txtcsala, while no match leaves that box unchanged.
    pesquisarCpf(txtpcpf.Text, dgvpesquisa)
  End Sub

  Private Sub txtpnome_TextChanged(sender As Object, e As EventArgs) Handles txtpnome.TextChanged
    pesquisarNome(txtpnome.Text, dgvpesquisa)
  End Sub

  Private Sub btnregistrar_Click(sender As Object, e As EventArgs) Handles btnregistrar.Click
    ' With no selected row nothing is written, and the entry count stays the same.
    If dgvpesquisa.SelectedRows.Count = 0 Then Return
    ' The id is read from the idVisitante cell, which stays readable even though the search grid
    ' hides that column.
    salvarRegistro(dgvpesquisa.SelectedRows(0).Cells("idVisitante").Value, txtcsala.Text, Date.Now, Date.Now)
    carregar(dgvregistros)
  End Sub
End Class
