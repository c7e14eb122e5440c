' Builds SULibrary.clsContainer records that describe contract operations, and reads contracting
' types for combo lists. Each private Inicializa function declares a field schema, and its public
' Adiciona counterpart fills that schema from a clsDAO_INTEGRA_CONTRATO_CP (unit, year, contract
' and process numbers) and a clsDAO_INTEGRA_CONTRATO_CP_OCORRE (occurrence data such as dates,
' values and supplier). Each filler also writes a "Comando" string that names the operation. A
' filler may only set fields through FieldByName that its initializer declared, so the CNT_ name
' constants tie each schema to its filler. The same unit, year and contract-number key fields
' appear in every request schema.
Imports [AS].Comum

Public Class clsIntegracaoContratoCPRepository

#Region "CONSTANTES"
    ''' <summary>
    ''' Field-name keys. The same constant is passed to AddField in an initializer and to
    ''' FieldByName in a filler, so changing a value here renames the field in both places at once.
    ''' </summary>
    Private Const CNT_cdUnidadeGestora = "cdUnidadeGestora"
    Private Const CNT_dtAnoContratoInicial = "dtAnoContratoInicial"
    Private Const CNT_nrContratoInicial = "nrContratoInicial"
    Private Const CNT_dtMovimento = "dtMovimento"
    Public Const CNT_cdTipoContratacao = "cdTipoContratacao"
    Public Const CNT_cdFornecedor = "cdFornecedor"
    Private Const CNT_dtAnoProcesso = "dtAnoProcesso"
    Private Const CNT_nrProcesso = "nrProcesso"
    Private Const CNT_dsObjeto = "dsObjeto"
    Private Const CNT_vlGarantia = "vlGarantia"
    Private Const CNT_dtAssinatura = "dtAssinatura"
    Public Const CNT_dtTermino = "dtTermino"
    Private Const CNT_vlContratoInicial = "vlContratoInicial"
    Private Const CNT_dtInicioVigencia = "dtInicioVigencia"
    Private Const CNT_dtRescisao = "dtRescisao"
    Private Const CNT_dtAnoProcessoAdministrativo = "dtAnoProcessoAdministrativo"
    Private Const CNT_nrProcessoAdministrativo = "nrProcessoAdministrativo"
    Private Const CNT_dtPublicacao = "dtPublicacao"
    Private Const CNT_cdFonteRecurso = "cdFonteRecurso"
    Private Const CNT_cdAplicacao = "cdAplicacao"
    Private Const CNT_idOperacao = "idOperacao"

    ''' <summary>
    ''' Command names written to the "Comando" field. AdicionaContainerContrato chooses among the
    ''' add, alter and delete names, and the publication and lookup fillers each use a fixed name.
    ''' </summary>
    Private Const CNT_ObterContrato = "ObterContrato"
    Private Const CNT_AdicionarContrato = "AdicionarContrato"
    Private Const CNT_AlterarContrato = "AlterarContrato"
    Private Const CNT_ExcluirContrato = "ExcluirContrato"
    Private Const CNT_AtualizarDataPublicacao = "AtualizarDataPublicacao"

    ''' <summary>
    ''' These rescission command names are Public and are not referenced inside this class.
    ''' AdicionaContainerContratoRescisao takes its command as the comando argument and writes that
    ''' string unchanged.
    ''' </summary>
    Public Const CNT_RescisaoContrato = "RescisaoContrato"
    Public Const CNT_EstornoRescisaoContrato = "EstornoRescisaoContrato"
#End Region

    ''' <summary>
    ''' Declares the full 22-field contract schema: "Comando" plus 21 data fields, each with its
    ''' container type. Insert is called after the last AddField and before any value is assigned.
    ''' Both AdicionaContainerContrato and AdicionaContainerContratoRescisao start from this schema.
    ''' </summary>
    Private Shared Function InicializaContainerContrato() As SULibrary.clsContainer
        Dim COTT As New SULibrary.clsContainer
        COTT.AddField("Comando", SULibrary.enuContainerDataType.ctString)
        COTT.AddField(CNT_cdUnidadeGestora, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_dtAnoContratoInicial, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_nrContratoInicial, SULibrary.enuContainerDataType.ctString)
        COTT.AddField(CNT_dtMovimento, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_cdTipoContratacao, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_cdFornecedor, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_dtAnoProcesso, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_nrProcesso, SULibrary.enuContainerDataType.ctString)
        COTT.AddField(CNT_dsObjeto, SULibrary.enuContainerDataType.ctString)
        COTT.AddField(CNT_vlGarantia, SULibrary.enuContainerDataType.ctCurrency)
        COTT.AddField(CNT_dtAssinatura, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_dtTermino, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_vlContratoInicial, SULibrary.enuContainerDataType.ctCurrency)
        COTT.AddField(CNT_dtInicioVigencia, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_dtRescisao, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_dtAnoProcessoAdministrativo, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_nrProcessoAdministrativo, SULibrary.enuContainerDataType.ctString)
        COTT.AddField(CNT_dtPublicacao, SULibrary.enuContainerDataType.ctDate)
        COTT.AddField(CNT_cdFonteRecurso, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_cdAplicacao, SULibrary.enuContainerDataType.ctInteger)
        COTT.AddField(CNT_idOperacao, SULibrary.enuContainerDataType.ctString)
        COTT.Insert()

        Return COTT
    End Function

    ''' <summary>
    ''' Adiciona um container de contrato
    ''' </summary>
    ''' <param name="integraContratoCP">Dados do integracaoContratoCP</param>
    ''' <param name="integraContratoCPOcorre">Dados do integracaoContratoCPOcorre</param>
    ''' <returns>Retorna o SULibrary.clsContainer(COTT) com o elemento adicionado.</returns>
    Public Shared Function AdicionaContainerContrato(ByVal integraContratoCP As clsDAO_INTEGRA_CONTRATO_CP, ByVal integraContratoCPOcorre As clsDAO_INTEGRA_CONTRATO_CP_OCORRE) As SULibrary.clsContainer
        Dim COTT As SULibrary.clsContainer = InicializaContainerContrato()
        ' The command depends only on ID_OPERACAO. "I" maps to AdicionarContrato and "A" to
        ' AlterarContrato. Any other value, such as "X", falls through to ExcluirContrato, so
        ' there is no separate check for an unknown operation.
        If integraContratoCPOcorre.ID_OPERACAO = "I" Then
            COTT.FieldByName("Comando").AsString = CNT_AdicionarContrato
        ElseIf integraContratoCPOcorre.ID_OPERACAO = "A" Then
            COTT.FieldByName("Comando").AsString = CNT_AlterarContrato
        Else
            COTT.FieldByName("Comando").AsString = CNT_ExcluirContrato
        End If
        COTT.FieldByName(CNT_cdUnidadeGestora).AsInteger = integraContratoCP.CODIGO_UNIDADE_GESTORA
        COTT.FieldByName(CNT_dtAnoContratoInicial).AsInteger = integraContratoCP.ANO_CONTRATO
        ' The contract number is sent as text because the field is declared ctString. For example,
        ' contract 42 becomes "42".
        COTT.FieldByName(CNT_nrContratoInicial).AsString = integraContratoCP.NUMERO_CONTRATO.ToString()
        ' DATA_MOVIMENTO is passed through the two-argument If, which substitutes
        ' DateTime.MinValue when it has no value. A missing movement date therefore reaches the
        ' container as MinValue, not as an empty field.
        COTT.FieldByName(CNT_dtMovimento).AsDate = If(integraContratoCPOcorre.DATA_MOVIMENTO, DateTime.MinValue)
        COTT.FieldByName(CNT_cdTipoContratacao).AsInteger = integraContratoCPOcorre.CODIGO_TIPO_CONTRATACAO
        COTT.FieldByName(CNT_cdFornecedor).AsInteger = integraContratoCPOcorre.CODIGO_FORNECEDOR
        COTT.FieldByName(CNT_dtAnoProcesso).AsInteger = integraContratoCP.ANO_PROCESSO
        COTT.FieldByName(CNT_nrProcesso).AsString = integraContratoCP.NUMERO_PROCESSO.ToString()
        COTT.FieldByName(CNT_dsObjeto).AsString = integraContratoCPOcorre.DESCRICAO_OBJETO
        COTT.FieldByName(CNT_vlGarantia).AsCurrency = integraContratoCPOcorre.VALOR_GARANTIA
        COTT.FieldByName(CNT_dtAssinatura).AsDate = integraContratoCPOcorre.DATA_ASSINATURA
        COTT.FieldByName(CNT_dtTermino).AsDate = integraContratoCPOcorre.DATA_TERMINO
        COTT.FieldByName(CNT_vlContratoInicial).AsCurrency = integraContratoCPOcorre.VALOR_CONTRATO
        COTT.FieldByName(CNT_dtInicioVigencia).AsDate = integraContratoCPOcorre.DATA_INICIO_VIGENCIA
        ' The rescission and publication dates are passed through modXLIB.TryParseDate rather than
        ' being assigned directly like the other dates.
        COTT.FieldByName(CNT_dtRescisao).AsDate = modXLIB.TryParseDate(integraContratoCPOcorre.DATA_RESCISAO)
        COTT.FieldByName(CNT_dtAnoProcessoAdministrativo).AsInteger = integraContratoCPOcorre.ANO_PROCESSO_ADMINISTRATIVO
        COTT.FieldByName(CNT_nrProcessoAdministrativo).AsInteger = integraContratoCPOcorre.NUMERO_PROCESSO_ADMINISTRATIVO
        COTT.FieldByName(CNT_dtPublicacao).AsDate = modXLIB.TryParseDate(integraContratoCPOcorre.DATA_PUBLICACAO)
        ' The raw operation code is stored next to the command derived from it in the first step,
        ' so the record carries both forms.
        COTT.FieldByName(CNT_idOperacao).AsString = integraContratoCPOcorre.ID_OPERACAO

        Return COTT
    End Function

#Region "Publicação"
    ''' <summary>
    ''' Declares a reduced schema: "Comando", the three contract-key fields and the publication
    ''' date. AdicionaContainerPublicacao must not set any other field.
    ''' </summary>
    Private Shared Function InicializaContainerPublicacao() As SULibrary.clsContainer
        Dim ContainerContrato As New SULibrary.clsContainer
        ContainerContrato.AddField("Comando", SULibrary.enuContainerDataType.ctString)
        ContainerContrato.AddField(CNT_cdUnidadeGestora, SULibrary.enuContainerDataType.ctInteger)
        ContainerContrato.AddField(CNT_dtAnoContratoInicial, SULibrary.enuContainerDataType.ctInteger)
        ContainerContrato.AddField(CNT_nrContratoInicial, SULibrary.enuContainerDataType.ctString)
        ContainerContrato.AddField(CNT_dtPublicacao, SULibrary.enuContainerDataType.ctDate)
        ContainerContrato.Insert()

        Return ContainerContrato
    End Function

    ''' <summary>
    ''' Builds an AtualizarDataPublicacao request. It carries only the contract key taken from
    ''' integraContratoCP and the publication date from the occurrence, which goes through the same
    ''' TryParseDate conversion as in the full contract record.
    ''' </summary>
    Public Shared Function AdicionaContainerPublicacao(ByVal integraContratoCP As clsDAO_INTEGRA_CONTRATO_CP, ByVal integraContratoCPOcorre As clsDAO_INTEGRA_CONTRATO_CP_OCORRE) As SULibrary.clsContainer
        Dim ContainerContrato As SULibrary.clsContainer = InicializaContainerPublicacao()
        ContainerContrato.FieldByName("Comando").AsString = CNT_AtualizarDataPublicacao
        ContainerContrato.FieldByName(CNT_cdUnidadeGestora).AsInteger = integraContratoCP.CODIGO_UNIDADE_GESTORA
        ContainerContrato.FieldByName(CNT_dtAnoContratoInicial).AsInteger = integraContratoCP.ANO_CONTRATO
        ContainerContrato.FieldByName(CNT_nrContratoInicial).AsString = integraContratoCP.NUMERO_CONTRATO.ToString()
        ContainerContrato.FieldByName(CNT_dtPublicacao).AsDate = modXLIB.TryParseDate(integraContratoCPOcorre.DATA_PUBLICACAO)
        Return ContainerContrato
    End Function
#End Region

#Region "Rescisão"

    ''' <summary>
    ''' This is the only Public initializer. It declares a response schema of three string fields:
    ''' Retorno, ErroDescricao and idTipoInstituicao. Nothing in this class fills or reads it, and
    ''' it is returned empty, with Insert already called.
    ''' </summary>
    Public Shared Function InicializaContainerRetornoRescisao() As SULibrary.clsContainer
        Dim retorno As New SULibrary.clsContainer
        retorno.AddField("Retorno", SULibrary.enuContainerDataType.ctString)
        retorno.AddField("ErroDescricao", SULibrary.enuContainerDataType.ctString)
        retorno.AddField("idTipoInstituicao", SULibrary.enuContainerDataType.ctString)
        retorno.Insert()
        Return retorno
    End Function

    ''' <summary>
    ''' Fills the same 22-field schema as AdicionaContainerContrato, with two differences. The
    ''' caller supplies the command instead of it being derived from ID_OPERACAO, and the initial
    ''' contract value is always zero.
    ''' </summary>
    Public Shared Function AdicionaContainerContratoRescisao(ByVal integraContratoCP As clsDAO_INTEGRA_CONTRATO_CP, ByVal integraContratoCPOcorre As clsDAO_INTEGRA_CONTRATO_CP_OCORRE, ByVal comando As String) As SULibrary.clsContainer
        Dim ContainerContrato As SULibrary.clsContainer = InicializaContainerContrato()
        ContainerContrato.FieldByName("Comando").AsString = comando

        ContainerContrato.FieldByName(CNT_cdUnidadeGestora).AsInteger = integraContratoCP.CODIGO_UNIDADE_GESTORA
        ContainerContrato.FieldByName(CNT_dtAnoContratoInicial).AsInteger = integraContratoCP.ANO_CONTRATO
        ContainerContrato.FieldByName(CNT_nrContratoInicial).AsString = integraContratoCP.NUMERO_CONTRATO.ToString()

        ContainerContrato.FieldByName(CNT_dtMovimento).AsDate = If(integraContratoCPOcorre.DATA_MOVIMENTO, DateTime.MinValue)
        ContainerContrato.FieldByName(CNT_cdTipoContratacao).AsInteger = integraContratoCPOcorre.CODIGO_TIPO_CONTRATACAO
        ContainerContrato.FieldByName(CNT_cdFornecedor).AsInteger = integraContratoCPOcorre.CODIGO_FORNECEDOR
        ContainerContrato.FieldByName(CNT_dtAnoProcesso).AsInteger = integraContratoCP.ANO_PROCESSO
        ContainerContrato.FieldByName(CNT_nrProcesso).AsString = integraContratoCP.NUMERO_PROCESSO.ToString()
        ContainerContrato.FieldByName(CNT_dsObjeto).AsString = integraContratoCPOcorre.DESCRICAO_OBJETO
        ContainerContrato.FieldByName(CNT_vlGarantia).AsCurrency = integraContratoCPOcorre.VALOR_GARANTIA
        ContainerContrato.FieldByName(CNT_dtAssinatura).AsDate = integraContratoCPOcorre.DATA_ASSINATURA
        ContainerContrato.FieldByName(CNT_dtTermino).AsDate = integraContratoCPOcorre.DATA_TERMINO
        ' Unlike AdicionaContainerContrato, VALOR_CONTRATO is not copied here. Every rescission
        ' record carries 0 as its initial contract value, whatever the occurrence holds.
        ContainerContrato.FieldByName(CNT_vlContratoInicial).AsCurrency = 0
        ContainerContrato.FieldByName(CNT_dtInicioVigencia).AsDate = integraContratoCPOcorre.DATA_INICIO_VIGENCIA
        ContainerContrato.FieldByName(CNT_dtRescisao).AsDate = modXLIB.TryParseDate(integraContratoCPOcorre.DATA_RESCISAO)
        ContainerContrato.FieldByName(CNT_dtAnoProcessoAdministrativo).AsInteger = integraContratoCPOcorre.ANO_PROCESSO_ADMINISTRATIVO
        ContainerContrato.FieldByName(CNT_nrProcessoAdministrativo).AsInteger = integraContratoCPOcorre.NUMERO_PROCESSO_ADMINISTRATIVO
        ContainerContrato.FieldByName(CNT_dtPublicacao).AsDate = modXLIB.TryParseDate(integraContratoCPOcorre.DATA_PUBLICACAO)
        ContainerContrato.FieldByName(CNT_idOperacao).AsString = integraContratoCPOcorre.ID_OPERACAO
        Return ContainerContrato
    End Function

#End Region


#Region "Obter Contrato"
    ''' <summary>
    ''' Declares the key-only schema for a lookup: "Comando" plus unit, contract year and contract
    ''' number.
    ''' </summary>
    Private Shared Function InicializaContainerObterContrato() As SULibrary.clsContainer
        Dim ContainerContrato As New SULibrary.clsContainer
        ContainerContrato.AddField("Comando", SULibrary.enuContainerDataType.ctString)
        ContainerContrato.AddField(CNT_cdUnidadeGestora, SULibrary.enuContainerDataType.ctInteger)
        ContainerContrato.AddField(CNT_dtAnoContratoInicial, SULibrary.enuContainerDataType.ctInteger)
        ContainerContrato.AddField(CNT_nrContratoInicial, SULibrary.enuContainerDataType.ctString)
        ContainerContrato.Insert()

        Return ContainerContrato
    End Function

    ''' <summary>
    ''' The parameter order (year, unit, number) differs from the field order (unit, year, number),
    ''' so callers must pass arguments by position accordingly. The Short values widen to Integer.
    ''' For example, arguments (year, 5, 42) set cdUnidadeGestora to 5 and nrContratoInicial to
    ''' "42".
    ''' </summary>
    Public Shared Function AdicionaContainerObterContrato(ByVal anoContrato As Short, ByVal codigoUnidadeGestora As Short, ByVal numeroContrato As Integer) As SULibrary.clsContainer
        Dim ContainerContrato As SULibrary.clsContainer = InicializaContainerObterContrato()
        ContainerContrato.FieldByName("Comando").AsString = CNT_ObterContrato
        ContainerContrato.FieldByName(CNT_cdUnidadeGestora).AsInteger = codigoUnidadeGestora
        ContainerContrato.FieldByName(CNT_dtAnoContratoInicial).AsInteger = anoContrato
        ContainerContrato.FieldByName(CNT_nrContratoInicial).AsString = numeroContrato.ToString()
        Return ContainerContrato
    End Function
#End Region

    ''' <summary>
    ''' Reads one CODIGO_TIPO_CONTRATACAO_CP from FINALIDADE_PROCESSO and converts it to the enum
    ''' through clsSQL.LerValorAsEnum. The purpose is matched by its integer value, and the row is
    ''' also matched on the country and state of modXLIB.glbPrefeitura. For example, a purpose with
    ''' value 3 produces "WHERE CD_FINALIDADE_PROCESSO = 3".
    ''' </summary>
    Public Shared Function RetornaTipoContratacaoCP(finalidade As modEnuProcessoLC.enuFinalidadeProcesso) As clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("SELECT CODIGO_TIPO_CONTRATACAO_CP FROM FINALIDADE_PROCESSO ")
        ' The query text is composed with String.Format. Only numeric values are inserted: the
        ' enum cast to Integer and the prefeitura's cdPais and cdUF.
        sb.AppendLine(String.Format(" WHERE CD_FINALIDADE_PROCESSO = {0}", CInt(finalidade)))
        sb.AppendLine(String.Format("   AND CD_PAIS = {0}", modXLIB.glbPrefeitura.cdPais))
        sb.AppendLine(String.Format("   AND CD_UF = {0}", modXLIB.glbPrefeitura.cdUF))
        Return clsSQL.LerValorAsEnum(Of clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP)(sb.ToString)
    End Function

    ''' <summary>
    ''' Produces one code/description pair per enuTipoContratacaoCP value, in the ascending value
    ''' order that Enum.GetValues returns. TermoAdesao and TermoCredenciamento are left out.
    ''' </summary>
    Public Shared Function CarregaListaTipoContratacaoCP() As List(Of clsTipoContratacaoCP)
        Dim result As New List(Of clsTipoContratacaoCP)
        For Each contratacaoCP As clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP In [Enum].GetValues(GetType(clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP))
            ' Both comparisons are evaluated because Or does not short-circuit. A value is added
            ' only when it equals neither excluded member.
            If Not (contratacaoCP = clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP.TermoAdesao Or contratacaoCP = clsIntegracaoInstrumentoContratualCPRepository.enuTipoContratacaoCP.TermoCredenciamento) Then
                ' The enum value becomes the Integer code, and the description text comes from
                ' clsEnumValueUtils.BuscaDescricao for that value.
                result.Add(New clsTipoContratacaoCP(contratacaoCP, clsEnumValueUtils.BuscaDescricao(contratacaoCP)))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Code/description pair used as an item of CarregaListaTipoContratacaoCP's result. Its two
    ''' properties are marked with AttributeCampoCombo, True on Codigo and False on Descricao.
    ''' </summary>
    Public Class clsTipoContratacaoCP
        Private _Codigo As Integer
        Private _Descricao As String

        ''' <summary>
        ''' The constructor assigns through the public properties, so any logic later added to their
        ''' setters also runs at construction.
        ''' </summary>
        Public Sub New(codigo As Integer, descricao As String)
            Me.Codigo = codigo
            Me.Descricao = descricao
        End Sub

        <AttributeCampoCombo(True)>
        Public Property Codigo As Integer
            Set(value As Integer)
                _Codigo = value
            End Set
            Get
                Return _Codigo
            End Get
        End Property

        <AttributeCampoCombo(False)>
        Public Property Descricao As String
            Set(value As String)
                _Descricao = value
            End Set
            Get
                Return _Descricao
            End Get
        End Property

    End Class

End Class
