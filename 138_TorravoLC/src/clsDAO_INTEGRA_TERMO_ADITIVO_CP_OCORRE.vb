' Maps one occurrence row of INTEGRA_TERMO_ADITIVO_CP_OCORRE, which belongs to a parent amendment
' row through ID_INTEGRA_TERMO_ADITIVO_CP. The full constructor takes the business values from the
' caller and fills the audit columns itself: the current user code, today's date, the time as text
' and a fixed zero process number. clsIntegraTermoAditivoCPOcorreRepository later reads the newest
' VALOR and DATA_MOVIMENTO back from this table for one amendment.
Imports SULibrary

Public Class clsDAO_INTEGRA_TERMO_ADITIVO_CP_OCORRE
    Inherits Global.AS.Comum.clsBaseDAO

    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ID_INTEGRA_TERMO_ADITIVO_CP As Integer
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA_MOVIMENTO As Date
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ID_EVENTO_FUNCIONALIDADE As Integer
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA_ASSINATURA As Date
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA_TERMINO As Date
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ID_OPERACAO As String
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA_INICIO_VIGENCIA As Date
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA_PUBLICACAO As Nullable(Of Date)
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DESCRICAO As String
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property VALOR As Decimal
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property NUMERO_PROCESSO_ADMINISTRATIVO As Integer
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property CODIGO_USUARIO As Integer
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property DATA As Date
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property HORA As String
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property INTEGRACAOCONTRATOCP As Boolean
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property REDUZVALOR As Boolean
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ID_MOTIVOINTEGRACAO As Nullable(Of Integer)
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property EXERCICIO As Integer
    <Global.AS.Comum.AttributeCampoGravaExclui, Global.AS.Comum.AttributeHash>
    Public Property ID_STATUS_INTEGRACAO_CP As Integer

    ''' <summary>
    ''' Leaves every column at its type default, including the audit columns that the full
    ''' constructor would otherwise fill.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The caller supplies neither the process number nor any user, date or time values; those are
    ''' set below. idIntegraTermoAditivoCP should be the parent ID resolved from the five-part
    ''' amendment key.
    ''' </summary>
    Public Sub New(idIntegraTermoAditivoCP As Integer,
                   dataMovimento As Date,
                   idEventoFuncionalidade As Integer,
                   dataAssinatura As Date,
                   dataTermino As Date,
                   idOperacao As String,
                   dataInicioVigencia As Date,
                   dataPublicacao As Nullable(Of Date),
                   descricao As String,
                   valor As Decimal,
                   integradoContratoCP As Boolean,
                   reduzValor As Boolean,
                   idMotivoIntegracao As Nullable(Of Integer),
                   exercicio As Integer,
                   idStatusIntegracao As Integer)
        Me.ID_INTEGRA_TERMO_ADITIVO_CP = idIntegraTermoAditivoCP
        Me.DATA_MOVIMENTO = dataMovimento
        Me.ID_EVENTO_FUNCIONALIDADE = idEventoFuncionalidade
        Me.DATA_ASSINATURA = dataAssinatura
        Me.DATA_TERMINO = dataTermino
        Me.ID_OPERACAO = idOperacao
        Me.DATA_INICIO_VIGENCIA = dataInicioVigencia
        Me.DATA_PUBLICACAO = dataPublicacao
        Me.DESCRICAO = descricao
        Me.VALOR = valor
        ' Always zero from this constructor, since it takes no process-number parameter.
        Me.NUMERO_PROCESSO_ADMINISTRATIVO = 0
        ' Records the glbCdUsuario value at the moment the object is built, not when it is saved.
        Me.CODIGO_USUARIO = glbCdUsuario
        ' Today holds only the date part; the time of day is kept separately as text in HORA.
        Me.DATA = Today
        ' TimeOfDay is converted to a string and then formatted as hours, minutes and seconds, so
        ' the stored time is text rather than a Date.
        Me.HORA = VBLibrary.VB6Methods.Format6(TimeOfDay.ToString, "hh:mm:ss", 0, 0)
        ' The parameter named integradoContratoCP feeds the INTEGRACAOCONTRATOCP column.
        Me.INTEGRACAOCONTRATOCP = integradoContratoCP
        Me.REDUZVALOR = reduzValor
        Me.EXERCICIO = exercicio
        Me.ID_MOTIVOINTEGRACAO = idMotivoIntegracao
        Me.ID_STATUS_INTEGRACAO_CP = idStatusIntegracao
    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INTEGRA_TERMO_ADITIVO_CP_OCORRE"
        End Get
    End Property
End Class
