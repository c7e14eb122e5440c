' Holds every field of one external entity record as settable auto-properties, with no validation
' and no link between related fields, so keeping them consistent is left to whatever code fills
' the object.
Namespace GP.Dominio
Public Class EntidadeExternaModel
    Public Property ID As Integer
    Public Property cdAgenteNocivo As Integer
    Public Property InConsideraSefip As Integer
    Public Property NmOrgaoIdentidade As String
    Public Property NrIdentidade As String
    Public Property SgEstadoIdentidade As String
    Public Property CdEntidade As Integer
    Public Property dsEndereco As String
    Public Property cdBairro As Integer
    Public Property cdCep As Integer
    Public Property NmEntidade As String
    Public Property NaEntidade As String
    ''' <summary>
    ''' When unset, this enum property holds the value zero, whether or not the enum defines a
    ''' member for it.
    ''' </summary>
    Public Property tpInscricao As Enums.EntidadeExternaTipoInscricao
    ''' <summary>
    ''' Decimal rather than String, so leading zeros and formatting characters are not kept;
    ''' NrEndereco, CdMunicipio and NrContaCorrente behave the same way.
    ''' </summary>
    Public Property NrInscricao As Decimal
    Public Property DsComplemento As String
    Public Property NrEndereco As Decimal
    Public Property NrFone As String
    Public Property NrInscricaoEstadual As String
    Public Property Email As String
    Public Property NrFoneFax As String
    Public Property CdMunicipio As Decimal
    Public Property cdPais As Integer
    Public Property cdUF As Integer
    Public Property CdLogradouro As Integer
    Public Property NrSegmento As Integer
    Public Property NrBancoContaCorrente As Integer
    Public Property NrAgenciaContaCorrente As Integer
    Public Property NrContaCorrente As Decimal
    Public Property nrCaixaPostal As Decimal
    Public Property nrCampo1 As Decimal
    Public Property nrCampo2 As Decimal
    Public Property cdCategoriaTrabalhador As Integer
    Public Property inCooperativa As Integer
    Public Property cdPessoa As Decimal
    Public Property inProdutorRural As Integer
    Public Property cdRegistroTrab As Integer
    ''' <summary>
    ''' Kept as a String, separate from the Decimal NrContaCorrente, so it can hold characters that
    ''' the number cannot.
    ''' </summary>
    Public Property NrDigContaCorrente As String
    ''' <summary>
    ''' Stored next to the Integer cdTipoLogradouro; nothing here keeps the two in step.
    ''' </summary>
    Public Property tpLogradouro As String
    Public Property cdTipoLogradouro As Integer
    Public Property regPt As Integer
    Public Property contApr As Integer
    Public Property nrProcJudAprendiz As Integer
    Public Property contEntEd As Integer
    Public Property CD_CNAE As Integer
    Public Property TIPO_ENTIDADE As Integer
End Class
End Namespace
