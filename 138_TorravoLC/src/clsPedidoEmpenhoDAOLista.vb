' Returns as a list the clsPedidoEmpenhoDAO objects that supEnumeraSQL yields for that class's own
' MontaSqlConsulta query.
Imports [AS].Comum
Imports SULibrary.modSUSQL

Public Class clsPedidoEmpenhoDAOLista

	Public Shared Function MontaLista() As List(Of clsPedidoEmpenhoDAO)
		Return supEnumeraSQL(Of clsPedidoEmpenhoDAO)(New clsPedidoEmpenhoDAO().MontaSqlConsulta, 0, glbDataBaseODBC).ToList
	End Function

End Class
