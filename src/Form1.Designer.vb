<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
  Inherits Form

  Friend WithEvents txtnome, txtdocumento, txtsala, txtpcpf, txtpnome, txtcsala As TextBox
  Friend WithEvents btnsalvar, btnregistrar As Button
  Friend WithEvents dgvpesquisa, dgvregistros As DataGridView

  Private Sub InitializeComponent()
    txtnome = caixa(12, 30)
    txtdocumento = caixa(12, 80)
    txtsala = caixa(12, 130)
    txtpcpf = caixa(260, 30)
    txtpnome = caixa(500, 30)
    txtcsala = caixa(260, 260)
    btnsalvar = New Button With {.Text = "Salvar", .Location = New Point(12, 165), .Width = 200}
    btnregistrar = New Button With {.Text = "Registrar entrada", .Location = New Point(500, 258), .Width = 200}
    dgvpesquisa = grade(260, 60, 140)
    dgvregistros = grade(12, 320, 230)
    rotulo("Nome", 12, 12)
    rotulo("Documento (CPF)", 12, 62)
    rotulo("Sala", 12, 112)
    rotulo("Pesquisar por CPF", 260, 12)
    rotulo("Pesquisar por nome", 500, 12)
    rotulo("Sala da entrada", 260, 242)
    rotulo("Entradas de hoje", 12, 302)
    Controls.AddRange({txtnome, txtdocumento, txtsala, txtpcpf, txtpnome, txtcsala, btnsalvar, btnregistrar, dgvpesquisa, dgvregistros})
    AddHandler txtdocumento.KeyPress, AddressOf ModuloKeyPress.keyPress
    AddHandler txtpcpf.KeyPress, AddressOf ModuloKeyPress.keyPress
    ClientSize = New Size(732, 562)
    Text = "Controle de acesso"
  End Sub

  Private Function caixa(x As Integer, y As Integer) As TextBox
    Return New TextBox With {.Location = New Point(x, y), .Width = 200}
  End Function

  Private Function grade(x As Integer, y As Integer, altura As Integer) As DataGridView
    Return New DataGridView With {.Location = New Point(x, y), .Size = New Size(708 - x, altura), .ReadOnly = True,
      .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}
  End Function

  Private Sub rotulo(texto As String, x As Integer, y As Integer)
    Controls.Add(New Label With {.Text = texto, .Location = New Point(x, y), .AutoSize = True})
  End Sub
End Class
