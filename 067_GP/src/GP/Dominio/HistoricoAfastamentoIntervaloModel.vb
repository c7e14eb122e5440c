' Plain data holder with no behaviour or attributes: matricula and contract keys, a sequence
' number, a lower and upper day count, interval start and end dates, and a group code.
Namespace GP.Dominio
Public Class HistoricoAfastamentoIntervaloModel
	Public Property cdMatricula As Integer
	Public Property sqContrato As Integer
	Public Property dtInicioAfastamento As Date
	Public Property cdAfastamento As Integer
	Public Property sqIntervalo As Integer
	Public Property nrDiasDe As Integer
	Public Property nrDiasAte As Integer
	Public Property dtInicioIntervalo As Date
	Public Property dtFimIntervalo As Date


	Public Property cdGrupoFaltasAfastamento As Integer
End Class
End Namespace
