' Models a consortium participant in a bid homologation as two length-limited text fields, plus a
' typed list of such participants. The record's Equals checks both fields through
' PossuiDiferencaComum under HOMOLOGACAO_LICITACAO and CONSORCIO_PARTICIPANTE, recording each
' difference it finds. The list hands whole-list comparison to
' clsFENRETEC_ArquivoService.ComparaLista with the same subject and table.
Imports [AS].Comum


Public Class clsFENRETEC_ArquivoConsorcioParticipanteLicitacao
    Inherits clsFENRETEC_ArquivoBase


#Region "Propriedades"


    Private _codigoCnpjConsorcioOuEmpresalider As String
    Private _nomeParticipanteConsorcio As String

    <PC_AttributeTexto(14)> _
    Property codigoCnpjConsorcioOuEmpresalider() As String
        Get
            Return _codigoCnpjConsorcioOuEmpresalider
        End Get
        Set(ByVal value As String)
            _codigoCnpjConsorcioOuEmpresalider = value
        End Set
    End Property

    <PC_AttributeTexto(100)> _
    Property nomeParticipanteConsorcio() As String
        Get
            Return _nomeParticipanteConsorcio
        End Get
        Set(ByVal value As String)
            _nomeParticipanteConsorcio = value
        End Set
    End Property

    ''' <summary>
    ''' String.Format turns a Nothing CNPJ into an empty key rather than Nothing.
    ''' </summary>
    Overrides ReadOnly Property ChaveComparacao() As String
        Get
            Return String.Format("{0}", codigoCnpjConsorcioOuEmpresalider)
        End Get
    End Property

#End Region

#Region "Métodos Publicos"

    Public Overrides Function ToString() As String

        Return String.Format("Participante consórco:{0}", nomeParticipanteConsorcio)

    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Fixes the subject and table for this record and passes no description function, so the raw
    ''' field values are what gets recorded.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean

        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.CONSORCIO_PARTICIPANTE, nomeCampo, campoObjeto, campoComparacao, Nothing)

    End Function

#End Region


#Region "Sobrecarga Métodos"

    ''' <summary>
    ''' This is an Overloads, not an Overrides, so calls made with an Object-typed argument, such as
    ''' Object.Equals(a, b), do not reach it. The non-short-circuit Or runs both checks, so both
    ''' differences are recorded. A Nothing obj throws on member access.
    ''' </summary>
    Overloads Function Equals(ByVal obj As clsFENRETEC_ArquivoConsorcioParticipanteLicitacao) As Boolean

        Dim flgPermanece As Boolean

        flgPermanece = PossuiDiferenca("codigoCnpjConsorcioOuEmpresalider", codigoCnpjConsorcioOuEmpresalider, obj.codigoCnpjConsorcioOuEmpresalider) Or _
                       PossuiDiferenca("nomeParticipanteConsorcio", nomeParticipanteConsorcio, obj.nomeParticipanteConsorcio)

        If flgPermanece Then
            Return False
        End If

        Return True

    End Function

#End Region


End Class


#Region "Lista"


Public Class clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao
    Inherits List(Of clsFENRETEC_ArquivoConsorcioParticipanteLicitacao)

#Region "Construtor"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Métodos de acesso a lista"

    ''' <summary>
    ''' CType throws when lista is a different type; a Nothing lista reaches ComparaLista as
    ''' Nothing.
    ''' </summary>
    Public Overrides Function Equals(ByVal lista As Object) As Boolean

        Return clsFENRETEC_ArquivoService.ComparaLista(Me, CType(lista, clsFENRETEC_ListaArquivoConsorcioParticipanteLicitacao), _
                                                    clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, _
                                                    clsESfingeEnumerator.enuTabelaTCE.CONSORCIO_PARTICIPANTE)

    End Function

#End Region

End Class


#End Region
