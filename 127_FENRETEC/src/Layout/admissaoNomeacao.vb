' Holds one admissaoNomeacao record as auto-implemented properties and has no logic of its own, so
' formats and limits depend on whatever code fills it. All fields are Strings except idRetorno and
' valorVencimento, so dates, counts and indicator flags keep whatever text was assigned.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Namespace Layout

#Region "Pessoal"

    Public Class admissaoNomeacao

        Public Property idRetorno As Integer
        Public Property numeroAto As String
        Public Property dataInicioVigenciaAto As String
        Public Property dataPublicacaoAto As String
        Public Property numeroMatricula As String
        Public Property tipoQuadro As String
        Public Property codigoCargo As String
        Public Property dataInicioVigenciaCargo As String
        Public Property descricaoLotacao As String
        Public Property numeroEdital As String
        Public Property numeroInscricaoAprovado As String
        Public Property dataPosse As String
        Public Property dataProrrogacaoPosse As String
        ''' <summary>
        ''' This is the only Decimal member, so it defaults to 0 rather than Nothing when it is
        ''' never assigned.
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
        ''' quantidadeCargaHoraria is text like the other fields, so no numeric range is enforced
        ''' here.
        ''' </summary>
        Public Property quantidadeCargaHoraria As String
        Public Property indicativoQuitacaoEleitoral As String
        Public Property dataDeclaracaoBens As String
        Public Property indicativoParecerCIFavoravel As String

    End Class

#End Region

End Namespace
