' Holds one hiring record as auto-implemented properties with no logic, so values are only stored
' and read back. Nothing here validates, converts or cross-checks them.
Namespace Contratacao
Public Class Contratacao

#Region "Propriedades"
    ''' <summary>
    ''' Integer, Decimal and Boolean properties start at 0 or False until they are assigned.
    ''' </summary>
    Public Property idRetorno As Integer
    Public Property NumeroAto() As String
    ''' <summary>
    ''' Date is a value type, so an unset date reads as 1/1/0001 rather than Nothing. Callers must
    ''' test for that value to detect a missing date.
    ''' </summary>
    Public Property DataInicioVigenciaAto() As Date
    Public Property DtAdmissao() As Date
    Public Property DataFimContrato() As Date    
    Public Property DataPublicacaoAto() As Date
    Public Property DescricaoFundamentoLegal() As String
    Public Property NumeroMatricula() As String
    Public Property TipoQuadro() As Integer
    Public Property CodigoCargoFuncionario() As Integer
    Public Property DataInicioVigenciaCargo() As Date
    Public Property DescricaoLotacao() As String
    Public Property NumeroCarteiraTrabalho() As String
    Public Property SerieCarteiraTrabalho() As String
    Public Property cdnroAno() As String
    Public Property cdTipoConcurso() As Integer
    Public Property NumeroInscricaoAprovado() As String
    Public Property ValorVencimento() As Decimal
    Public Property TipoAto() As Integer
    Public Property DataAto() As Date
    Public Property DescricaoHabilitacaoEscolaridade() As String
    Public Property DataLaudoSaude() As Date
    ''' <summary>
    ''' Integer properties such as InAptidao sit beside Boolean ones such as IndicativoAptidao. No
    ''' code here keeps the two in agreement, so callers must set both.
    ''' </summary>
    Public Property InAptidao() As Integer
    Public Property IndicativoAptidao() As Boolean
    Public Property IndicativoAcumulacaoCargo() As Boolean
    Public Property NomeCargoAcumulado() As String
    Public Property CodigoEsferaCargoAcumulado() As String
    Public Property DescricaoCargaHoraria() As String
    Public Property CdEscalaTrabalho() As Integer
    Public Property QuantidadeCargaHoraria() As Decimal
    Public Property InEleitoral() As Integer
    Public Property IndicativoQuitacaoEleitoral() As Boolean
    Public Property DataDeclaracaoBens() As Date
    Public Property InParecerInternoFavoravel() As Integer
    Public Property IndicativoParecerCIFavoravel() As Boolean
    ''' <summary>
    ''' These Integer codes are separate from the String NumeroMatricula, and nothing here derives
    ''' one from the other.
    ''' </summary>
    Public Property CdEmpresa() As Integer
    Public Property CdMatricula() As Integer
    Public Property SqContrato() As Integer
    Public Property CdNaturezaTextoJuridico() As Integer

#End Region


End Class
End Namespace
