' Holds the filter for ConsultaMovimento.Consulta. By default the period runs from January 1 of
' glbDtMovimento's year to today.
Imports GARMETIX.Financeira.Dominio

Public Class ConsultaMovimentoDTO

    Public cdUnidadeGestora As Short
    Public dtInicial As Date = VBLibrary.VB6Methods.CDate6("01/01/" & Year(glbDtMovimento))
    Public dtFinal As Date = Today
    Public tipoFiltro As enuTipoFiltro
    Public valorFiltro As Integer
    Public limiteRegistro As Short

End Class
