''' <summary>
''' Holds one transmission event for a record: links to the record and to an optional cancelling
''' record, return and info codes, operation type, transmission state, user, fiscal and accounting
''' periods, timestamps, the JSON sent and received, and a justification text. The parameterized
''' constructor copies every argument into the properties, then asks RegistroEsfingeOcorrenciaDAO
''' for the ID. Only the record link, operation type, return control code and cancelling link feed
''' that lookup, so the timestamps, JSON, status and justification never affect which ID is found.
''' The parameterless constructor touches no database.
''' </summary>
Public Class RegistroEsfingeOcorrenciaDTO

    ''' <summary>
    ''' Stays Nothing on the parameterless constructor until a caller sets it; otherwise it holds
    ''' whatever the lookup returns.
    ''' </summary>
    Public Property ID() As Nullable(Of Double)
    Public Property ID_FENRETEC_REGISTRO_ESFINGE() As Nullable(Of Integer)
    ''' <summary>
    ''' Optional; when absent, the property remains Nothing even though the lookup receives 0 in its
    ''' place.
    ''' </summary>
    Public Property ID_FENRETEC_REGISTRO_ESFINGE_CANCELA() As Nullable(Of Integer)
    Public Property CODIGO_CONTROLE_RETORNO() As String
    Public Property CODIGO_REGISTRO_INFO() As String
    Public Property ID_FENRETEC_TIPO_OPERACAO() As Integer
    Public Property ID_FENRETEC_SITUACAO_TRANSMISSAO() As Integer
    Public Property CODIGO_USUARIO() As Integer
    Public Property CODIGO_UNIDADE_GESTORA() As Integer
    Public Property NUMERO_SEQUENCIA() As Integer
    Public Property ID_FUNDAMENTO_LEGAL() As Integer
    Public Property ANO_GESTAO_FISCAL() As Integer
    Public Property BIMESTRE_GESTAO_FISCAL() As Integer
    Public Property ANO_REGISTRO_CONTABIL() As Integer
    Public Property MES_REGISTRO_CONTABIL() As Integer
    ''' <summary>
    ''' Not nullable, so on the parameterless constructor these two timestamps hold
    ''' DateTime.MinValue until set.
    ''' </summary>
    Public Property DATA_HORA_GERACAO() As DateTime
    Public Property DATA_HORA_TRANSMISSAO() As DateTime
    Public Property FL_AGUARDANDO_TRANSMISSAO() As Boolean
    Public Property JSON_ENVIO() As String
    Public Property CODIGO_STATUS_RETORNO() As String
    Public Property JSON_RETORNO() As String
    Public Property JUSTIFICATIVA_ALT_EXC() As String

    ''' <summary>
    ''' Leaves ID and both record links Nothing, numbers at 0 and text properties Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Fills a send event and looks up its ID from the record, the operation type, the return
    ''' control code and the cancelling record. iD_FENRETEC_REGISTRO_ESFINGE must have a value.
    ''' FL_AGUARDANDO_TRANSMISSAO is not set here, so it stays False.
    ''' </summary>
    Public Sub New(iD_FENRETEC_REGISTRO_ESFINGE As Nullable(Of Integer),
                   iD_FENRETEC_REGISTRO_ESFINGE_CANCELA As Nullable(Of Integer),
                   cODIGO_CONTROLE_RETORNO As String, cODIGO_REGISTRO_INFO As String,
                   iD_FENRETEC_TIPO_OPERACAO As Integer,
                   iD_FENRETEC_SITUACAO_TRANSMISSAO As Integer,
                   cODIGO_USUARIO As Integer, cODIGO_UNIDADE_GESTORA As Integer, nUMERO_SEQUENCIA As Integer, ID_FUNDAMENTO_LEGAL As Integer,
                   ANO_GESTAO_FISCAL As Integer, BIMESTRE_GESTAO_FISCAL As Integer, ANO_REGISTRO_CONTABIL As Integer, MES_REGISTRO_CONTABIL As Integer,
                   DATA_HORA_GERACAO As DateTime, dATA_HORA_TRANSMISSAO As DateTime, jSON_ENVIO As String, cODIGO_STATUS_RETORNO As String, jSON_RETORNO As String, jUSTIFICATIVA_ALT_EXC As String,
                   parDatabaseIA As VBLibrary.DAODatabase)

        Dim dao As RegistroEsfingeOcorrenciaDAO = New RegistroEsfingeOcorrenciaDAO()

        Me.ID_FENRETEC_REGISTRO_ESFINGE = iD_FENRETEC_REGISTRO_ESFINGE
        Me.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = iD_FENRETEC_REGISTRO_ESFINGE_CANCELA
        Me.CODIGO_CONTROLE_RETORNO = cODIGO_CONTROLE_RETORNO
        Me.CODIGO_REGISTRO_INFO = cODIGO_REGISTRO_INFO
        Me.ID_FENRETEC_TIPO_OPERACAO = iD_FENRETEC_TIPO_OPERACAO
        Me.ID_FENRETEC_SITUACAO_TRANSMISSAO = iD_FENRETEC_SITUACAO_TRANSMISSAO
        Me.CODIGO_USUARIO = cODIGO_USUARIO
        Me.CODIGO_UNIDADE_GESTORA = cODIGO_UNIDADE_GESTORA
        Me.NUMERO_SEQUENCIA = nUMERO_SEQUENCIA
        Me.ID_FUNDAMENTO_LEGAL = ID_FUNDAMENTO_LEGAL
        Me.ANO_GESTAO_FISCAL = ANO_GESTAO_FISCAL
        Me.BIMESTRE_GESTAO_FISCAL = BIMESTRE_GESTAO_FISCAL
        Me.ANO_REGISTRO_CONTABIL = ANO_REGISTRO_CONTABIL
        Me.MES_REGISTRO_CONTABIL = MES_REGISTRO_CONTABIL
        Me.DATA_HORA_GERACAO = DATA_HORA_GERACAO
        Me.DATA_HORA_TRANSMISSAO = dATA_HORA_TRANSMISSAO
        Me.JSON_ENVIO = jSON_ENVIO
        Me.CODIGO_STATUS_RETORNO = cODIGO_STATUS_RETORNO
        Me.JSON_RETORNO = jSON_RETORNO
        Me.JUSTIFICATIVA_ALT_EXC = jUSTIFICATIVA_ALT_EXC

        ' IIf substitutes 0 for a missing cancelling record. With CANCELA = Nothing the lookup
        ' gets 0; with CANCELA = 7 it gets 7.
        Me.ID = dao.RetornaIDPopulaDTO(iD_FENRETEC_REGISTRO_ESFINGE.Value, iD_FENRETEC_TIPO_OPERACAO, cODIGO_CONTROLE_RETORNO, IIf(Not iD_FENRETEC_REGISTRO_ESFINGE_CANCELA.HasValue, 0, iD_FENRETEC_REGISTRO_ESFINGE_CANCELA), parDatabaseIA)

    End Sub

End Class
