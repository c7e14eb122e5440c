''' <summary>
''' Flat report row for checking a funding source's balance per managing unit. It carries initial
''' availability, realized revenue, restos cancellations, transfers received and granted, committed
''' amounts, financial assets and two difference columns. All amounts are Double, and there is no
''' validation or serialization naming.
''' </summary>
Public Class RelConferenciaDDRFonteRecursosSCDTO
    Public Property cdUnidadeGestora As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdFonteRecursoTC As Integer
    Public Property cdEspecieTC As Integer
    Public Property vlDisponivelInicial As Double
    Public Property vlReceitaRealizada As Double
    Public Property vlCancelamentoRestos As Double
    Public Property vlTransferenciasRecebidas As Double
    Public Property vlTransferenciasConcedidas As Double
    Public Property vlEmpenhado As Double
    Public Property vlSaldoCalculado As Double
    Public Property vlDisponivel As Double
    Public Property vlDiferenca1 As Double
    Public Property vlComprometidoEmpenho As Double
    Public Property vlComprometidoRetencao As Double
    Public Property vlComprometidoLiquidacao As Double
    Public Property vlAtivoFinanceiro As Double
    Public Property vlDiferenca2 As Double

End Class
