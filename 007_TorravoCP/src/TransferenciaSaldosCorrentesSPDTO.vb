''' <summary>
''' Carries one current-account balance row as plain properties with no logic: keys, sequence
''' numbers including nrSequenciaPai, resource and application codes, and the values vlSaldo and
''' vlSaldoABS, which nothing here keeps consistent with each other.
''' </summary>
Public Class TransferenciaSaldosCorrentesSPDTO
	Public Property cdUnidadeGestora As Integer
	Public Property cdContaContabil As Integer
	Public Property cdContaCorrenteTCE As Integer
	Public Property idNaturezaSaldo As Integer
	Public Property cdNivelContabil As String
	Public Property idIndicadorSuperavit As Integer
	Public Property nrSequenciaCC_TCE As Integer
	Public Property nrSequencia As Integer
	Public Property idBcteFinanceiro As String
	Public Property cdFonteRecurso As Integer
	Public Property cdCodigoAplicacao As Integer
	Public Property cdAplicacao As Integer
	Public Property vlSaldo As Double
	Public Property nrSequenciaPai As Integer
	Public Property NatSaldo As String
	Public Property vlSaldoABS As Double

End Class
