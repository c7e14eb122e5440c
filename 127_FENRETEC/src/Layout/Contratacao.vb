' Holds one hiring record, written as a contratacao element. Except for idRetorno and
' valorVencimento, every field is a string, so dates, codes and indicator flags go out exactly as
' set, with no checks.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="contratacao")>
Public Class Contratacao

    Public Property idRetorno As Integer
    Public Property numeroAto As String
    Public Property dataInicioVigenciaAto As String
    Public Property dataFimContrato As String
    Public Property dataPublicacaoAto As String
    Public Property descricaoFundamentoLegal As String
    Public Property numeroMatricula As String
    Public Property tipoQuadro As String
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property descricaoLotacao As String
    Public Property numeroCarteiraTrabalho As String
    Public Property serieCarteiraTrabalho As String
    Public Property numeroEdital As String
    Public Property numeroInscricaoAprovado As String
    ''' <summary>
    ''' XmlSerializer writes a Decimal in invariant culture, with a dot as the separator. For
    ''' example, 1234.5 becomes 1234.5 and never 1234,5.
    ''' </summary>
    Public Property valorVencimento As Decimal
    Public Property tipoAto As String
    Public Property dataAto As String
    Public Property descricaoHabilitacaoEscolaridade As String
    Public Property dataLaudoSaude As String
    Public Property indicativoAptidao As String
    Public Property indicativoAcumulacaoCargo As String
    Public Property nomeCargoAcumulado As String
    Public Property codigoEsferaCargoAcumulado As String
    Public Property descricaoCargaHoraria As String
    ''' <summary>
    ''' Here this is a String, while AtualizacaoCargoLayout uses an Integer. Any text assigned
    ''' passes through unchanged.
    ''' </summary>
    Public Property quantidadeCargaHoraria As String
    Public Property indicativoQuitacaoEleitoral As String
    Public Property dataDeclaracaoBens As String
    Public Property indicativoParecerCIFavoravel As String

End Class
End Namespace
