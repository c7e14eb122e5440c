' Holds one occurrence row for a contract integration, mapped through clsBaseDAO to the table that
' NomeTabela returns. The full constructor copies the caller's contract values and cuts the object
' description to 1000 characters. It also zeroes the administrative process fields and stamps the
' current user, date and time, so an instance built that way needs no further setup.
' clsIntegraContratoCPOcorreRepository reads the same table back by ID_INTEGRA_CONTRATO_CP, taking
' VALOR_CONTRATO from the row with the highest ID and the latest DATA_MOVIMENTO.
Imports [AS].Comum
Imports LC.Resources
Imports SULibrary
Imports VBLibrary

Public Class clsDAO_INTEGRA_CONTRATO_CP_OCORRE
    Inherits clsBaseDAO

#Region "Propriedades"

    ''' <summary>
    ''' Every property in this region carries both AttributeCampoGravaExclui and AttributeHash, so a
    ''' column added here should carry both to match the rest. This one holds the parent
    ''' INTEGRA_CONTRATO_CP ID, the value RetornaID resolves from the five-part contract key and
    ''' that the repository filters occurrences on.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_INTEGRA_CONTRATO_CP As Integer

    ''' <summary>
    ''' Nullable, unlike the signature and start dates. RetornaUltimaDataMovimento sorts occurrences
    ''' by this column to find the latest movement.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_MOVIMENTO As Nullable(Of Date)

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_EVENTO_FUNCIONALIDADE As Integer

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property CODIGO_TIPO_CONTRATACAO As Short

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property CODIGO_FORNECEDOR As Integer

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DESCRICAO_OBJETO As String

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property VALOR_GARANTIA As Decimal

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_ASSINATURA As Date

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_TERMINO As Date

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_OPERACAO As String

    ''' <summary>
    ''' RetornaValorContratoAtual reads this column from the occurrence with the highest ID, so the
    ''' newest row decides the current contract value.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property VALOR_CONTRATO As Decimal

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_INICIO_VIGENCIA As Date

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_RESCISAO As Nullable(Of Date)

    ''' <summary>
    ''' No constructor parameter feeds this or NUMERO_PROCESSO_ADMINISTRATIVO; the full constructor
    ''' always sets both to 0.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ANO_PROCESSO_ADMINISTRATIVO As Short

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property NUMERO_PROCESSO_ADMINISTRATIVO As Integer

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_PUBLICACAO As Nullable(Of Date)

    ''' <summary>
    ''' CODIGO_USUARIO, DATA and HORA record who built the object and when, and they are filled at
    ''' construction time, not at save time.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property CODIGO_USUARIO As Integer

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA As Date

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property HORA As String

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property INTEGRACAOCONTRATOCP As Boolean

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_MOTIVOINTEGRACAO As Nullable(Of Short)

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property EXERCICIO As Short

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_STATUS_INTEGRACAO_CP As Integer

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Leaves every property at its type default (0, Nothing or the default Date), including the
    ''' user, date and time stamps that the full constructor fills.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Takes no user, date, time or process-number arguments; those are filled from the environment
    ''' or set to 0 below.
    ''' </summary>
    Public Sub New(ByVal idIntegraContratoCp As Integer,
                   ByVal dataMovimento As Nullable(Of Date),
                   ByVal idEventoFuncionalidade As Integer,
                   ByVal codigoTipoContratacao As Short,
                   ByVal codigoFornecedor As Integer,
                   ByVal descricaoObjeto As String,
                   ByVal valorGarantia As Decimal,
                   ByVal dataAssinatura As Date,
                   ByVal dataTermino As Date,
                   ByVal idOperacao As String,
                   ByVal valorContrato As Decimal,
                   ByVal dataInicioVigencia As Date,
                   ByVal dataRescisao As Nullable(Of Date),
                   ByVal dataPublicacao As Nullable(Of Date),
                   ByVal integradoContratoCP As Boolean,
                   ByVal idMotivoIntegracao As Nullable(Of Short),
                   ByVal exercicio As Short,
                   ByVal idStatusIntegracaoCP As Integer)

        Me.ID_INTEGRA_CONTRATO_CP = idIntegraContratoCp
        Me.DATA_MOVIMENTO = dataMovimento
        Me.ID_EVENTO_FUNCIONALIDADE = idEventoFuncionalidade
        Me.CODIGO_TIPO_CONTRATACAO = codigoTipoContratacao
        Me.CODIGO_FORNECEDOR = codigoFornecedor
        ' Keeps at most the first 1000 characters, so a 1500-character description is stored as
        ' its first 1000 and a 40-character one unchanged.
        Me.DESCRICAO_OBJETO = Mid(descricaoObjeto, 1, 1000)
        Me.VALOR_GARANTIA = valorGarantia
        Me.DATA_ASSINATURA = dataAssinatura
        Me.DATA_TERMINO = dataTermino
        Me.ID_OPERACAO = idOperacao
        Me.VALOR_CONTRATO = valorContrato
        Me.DATA_INICIO_VIGENCIA = dataInicioVigencia
        Me.DATA_RESCISAO = dataRescisao
        Me.ANO_PROCESSO_ADMINISTRATIVO = 0
        Me.NUMERO_PROCESSO_ADMINISTRATIVO = 0
        Me.DATA_PUBLICACAO = dataPublicacao
        ' Reads the global user code as it stands when the object is created.
        Me.CODIGO_USUARIO = glbCdUsuario
        Me.DATA = Today
        ' The time of day is turned into text through Format6 with the "hh:mm:ss" pattern, which
        ' is why HORA is a String while DATA is a Date.
        Me.HORA = VB6Methods.Format6(TimeOfDay.ToString, "hh:mm:ss", 0, 0)
        Me.INTEGRACAOCONTRATOCP = integradoContratoCP
        Me.ID_MOTIVOINTEGRACAO = idMotivoIntegracao
        Me.EXERCICIO = exercicio
        Me.ID_STATUS_INTEGRACAO_CP = idStatusIntegracaoCP
    End Sub
#End Region

#Region "Metodos"
    ''' <summary>
    ''' The base class gets the table name from this override; the repository queries the same table
    ''' by name.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INTEGRA_CONTRATO_CP_OCORRE"
        End Get
    End Property
#End Region

End Class
