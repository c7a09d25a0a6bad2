Module Moduloquery
  Public insert As String = "insert into visitante(nome,documento,sala,data,hora)Values(?,?,?,?,?)"
  Public insertRegistro As String = "insert into registro(idvisitante,sala,data,hora)values(?,?,?,?)"
  ''' <summary>
  ''' Built on every read, so the filter always has the current day's date. Its format matches the
  ''' saved dates.
  ''' </summary>
  Public ReadOnly Property selects As String
    Get
      Return "select visitante.Nome,registro.Sala,registro.Data,registro.Hora from visitante  inner join Registro on visitante.idvisitante = Registro.idVisitante where registro.data like '%" & Date.Today.ToString("yyyy/MM/dd") & "%'"
    End Get
  End Property
  Public novoRegistro As String = "select idvisitante from visitante order by idvisitante desc"
End Module
