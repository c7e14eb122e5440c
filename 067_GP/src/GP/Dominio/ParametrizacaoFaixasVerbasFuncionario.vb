' Holds one salary band applied to an employee: the cargo, admission and termination dates,
' structure, group, band number and code, value, validity window, position and payment type. The
' cargo appears as text and also as CdCargo, NrNivelCargo and CdFuncaoCargo.
Namespace GP.Dominio
Public Class ParametrizacaoFaixasVerbasFuncionario
    Public Property Id As Integer
    Public Property Cargo As String
    Public Property DataAdmissao As Date
    Public Property Estrutura As Integer
    Public Property Grupo As Integer
    Public Property Faixa As Integer
    Public Property Valor As Decimal
    Public Property Inicio As Date
    ''' <summary>
    ''' An open-ended band leaves Fim at Date.MinValue, because a Date cannot be Nothing.
    ''' </summary>
    Public Property Fim As Date
    Public Property Posicao As Integer
    Public Property CodigoFaixa As String
    Public Property DataRecisao As Date
    Public Property CdCargo As Integer
    Public Property NrNivelCargo As Integer
    Public Property CdFuncaoCargo As String
    Public Property TpPagamento As Char
    ''' <summary>The band's reference month (065 modCALCULO.92 picks the band of the calculation's month by it).</summary>
    Public Property dtRef As Date
End Class
End Namespace
