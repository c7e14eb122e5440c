Namespace Contratacao
''' <summary>
''' Result row of MovimentoAtoLegalDAO. Property names must match its SQL aliases for Dapper to fill
''' them.
''' </summary>
Public Class MovimentoAtoLegal

    ' Buscados no DocumentoLegal
    Public Property NrDocumentoLegal As String
    Public Property DtAnoDocumentoLegal As Int32
    Public Property NrDocumentoEdital As String
    Public Property DtAnoDocumentoEdital As Int32

    ' Borda da minha tabela
    Public Property DtInicioValidade As DateTime
    Public Property DtPublicacao As DateTime
    Public Property DsDocumentoLegal As String

    ' Valores para Mapear com o XML do TCE ( com pouco risco para ser alterado, se um dia vier com F5 dos valores (0-1-F) tenho que
    ' buscar do Enum
    Public Property CdTipoMovimentoAto As Int32 ' Enum:TipoMovimentoAto 1 - Admissão, 12 - Rescisão
    Public Property CdTipoDocumentoLegal As Int32




    ''' <summary>
    ''' Holds cdTpTextoJuridico from the DE/PARA table DORVOLIXTxtJurDoctoLegal. The document type
    ''' chosen on screen is CdTipoDocumentoLegal.
    ''' </summary>
    Public Property TipoAto As Int32 ' Deu muito trabalho, fiz via De/Para CdTpTextoJuridico
    Public Property CdNaturezaDocumentoLegal As Int32
    ''' <summary>
    ''' Comes from DORVOLIXNaturezaTextoJuridico. The nature chosen on screen is
    ''' CdNaturezaDocumentoLegal.
    ''' </summary>
    Public Property CdNaturezaTextoJuridico As Int32

    Public Property CdMatricula As Int32
    Public Property SqContrato As Int32

End Class
End Namespace
