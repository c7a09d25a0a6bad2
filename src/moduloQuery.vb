Module Moduloquery
  Public insert As String = "insert into visitante(nome,documento,sala,data,hora)Values(?,?,?,?,?)"
  Public insertRegistro As String = "insert into registro(idvisitante,sala,data,hora)values(?,?,?,?)"
  ''' <summary>
  ''' Built once when the module initializes, so the filter keeps that day's date until restart. Its
  ''' format matches the saved dates.
  ''' </summary>
  Public selects As String = "select visitante.Nome,registro.Sala,registro.Data,registro.Hora from visitante  inner join Registro on visitante.idvisitante = Registro.idVisitante where registro.data like '%" & Convert.ToDateTime(Date.Now.ToShortDateString()).ToString("yyyy/MM/dd") & "%'"
  Public novoRegistro As String = "select idvisitante from visitante order by idvisitante desc"
End Module
