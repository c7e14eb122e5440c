''' <summary>
''' Carries the data of an accounting reversal as public fields; FactoryLancamentoValidacao reads
''' the unit, sequence, date and implantation flag from it, and dsComplementoHistorico starts empty.
''' </summary>
Public Class EstornoContabilDTO
#Region " Campos "
    Public cdUnidadeGestora As Short
    Public dtMovimento As Date
    Public nrSequencia As Double
    Public vlEstorno As Decimal
    Public cdHistorico As Short
    Public nrDocumentoPagto As Integer
    Public dtDocumento As Date
    Public nrArtigoCaixa As Short
    Public dsComplementoHistorico As String = ""
    Public inImplantacaoSaldo As Boolean
    Public cdFonteRecurso As Integer
    Public cdFonteRecurso2 As Integer
    Public cdContaCredito As Integer
    Public cdContaDebito As Integer
    Public cdAplicacao As Integer
    Public cdAplicacao2 As Integer
#End Region


End Class
