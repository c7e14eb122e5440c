''' <summary>
''' Declares an abstract base that only subclasses can construct, and two plain property bags that
''' describe a contract instrument by year, number, amendment number and unit codes. None of these
''' types has logic or shared state, so no call order applies. Unset numeric properties are zero and
''' unset strings are Nothing.
''' </summary>
Public MustInherit Class ConvidadoLicitacao
    Protected Sub New()
    End Sub
End Class
#Region "Estruturas"
Public Class DadosCompContrato
    Public Property id_contrato As Long
    Public Property anoInstrumento As Short
    Public Property numeroInstrumento As Integer
    Public Property numeroTermoAditivo As Integer
    Public Property codigoIntegrante As Integer
    Public Property tipoRegistro As tipoRegistroArquivoContrato
    Public Property temPublicacao As Boolean
    Public Property codigoUnidadeGestoraContrato As Integer
    Public Property codigoUnidadeGestoraProcesso As Integer
    Public Property CNPJ_ORGAO_GERENCIADOR As String
    Public Property AnoProcesso As Integer
    Public Property NumeroProcesso As Integer
    Public Property TipoProcesso As Integer
    Public Property inCredenciamento As Integer
    Public Property OrgaoProcesso As String
    ''' <summary>
    ''' The original process year and number are strings, unlike the Integer AnoProcesso and
    ''' NumeroProcesso above.
    ''' </summary>
    Public Property AnoProcessoOriginal As String
    Public Property NumeroProcessoOriginal As String
End Class

Public Class DadosContratoSemPublicacao
    Public Property anoInstrumento As Short
    Public Property nrInstrumento As Integer
    Public Property nrProcesso As Integer
    Public Property dtAnoProcesso As Short
    ''' <summary>
    ''' This is an Integer, while temPublicacao in DadosCompContrato is a Boolean.
    ''' </summary>
    Public Property temDivulgacao As Integer
    Public Property cdUnidadeGestora As Short
    Public Property cdUnidadeGestoraProcesso As Short
    Public Property numeroTermoAditivo As Integer
End Class

#End Region
