' Builds clsContainer payloads for term-additive integration commands. Each public Adiciona method
' calls a private Inicializa method that declares the field layout and calls Insert. The Adiciona
' method then sets a Comando field naming the operation and fills the fields from the DAOs or its
' arguments. There are three layouts: the full additive record for add, alter or delete, a reduced
' one for updating the publication date, and a key-only one for fetching an additive. The unit,
' contract year, contract number and additive number fields appear in all three under shared
' constants.
Imports SULibrary
Imports [AS].Comum
Public Class clsIntegracaoTermoAditivoCPRepository

#Region "Constantes"
    ''' <summary>
    ''' Field names are used both when a container is declared and when it is filled. Each declare
    ''' and fill pair must use the same constant, or FieldByName will not find the field that was
    ''' added.
    ''' </summary>
    Private Const CNT_cdUnidadeGestora As String = "cdUnidadeGestora"
    Private Const CNT_dtAnoContratoInicial As String = "dtAnoContratoInicial"
    Private Const CNT_nrContratoInicial As String = "nrContratoInicial"
    Private Const CNT_nrTermoAditivo As String = "nrTermoAditivo"
    Private Const CNT_dtMovimento As String = "dtMovimento"
    Private Const CNT_dtAssinatura As String = "dtAssinatura"
    Private Const CNT_dtTermino As String = "dtTermino"
    Private Const CNT_vlTermoAditivo As String = "vlTermoAditivo"
    Private Const CNT_dtInicioVigencia As String = "dtInicioVigencia"
    Private Const CNT_dsAlteracao As String = "dsAlteracao"
    Private Const CNT_DtAnoTermoAditivo As String = "DtAnoTermoAditivo"
    Private Const CNT_nrProcessoAdministrativo As String = "nrProcessoAdministrativo"
    Private Const CNT_dtPublicacao As String = "dtPublicacao"
    Private Const CNT_ReduzValor As String = "ReduzValor"
    Private Const CNT_idOperacao As String = "idOperacao"

    ''' <summary>
    ''' Values written to the Comando field to say which operation a container carries.
    ''' </summary>
    Private Const CNT_ObterTermoAditivo As String = "ObterTermoAditivo"
    Private Const CNT_AdicionarTermoAditivo As String = "AdicionarTermoAditivo"
    Private Const CNT_AlterarTermoAditivo As String = "AlterarTermoAditivo"
    Private Const CNT_ExcluirTermoAditivo As String = "ExcluirTermoAditivo"
    Private Const CNT_AtualizarDataPublicacao As String = "AtualizarDataPublicacao"
#End Region

    ''' <summary>
    ''' Declares Comando plus fifteen data fields. Only fields declared here can be set by
    ''' AdicionaContainerTermoAditivo.
    ''' </summary>
    Private Shared Function InicializaContainerTermoAditivo() As clsContainer
        Dim c As New clsContainer
        c.AddField("Comando", enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_cdUnidadeGestora, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_dtAnoContratoInicial, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_nrContratoInicial, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_nrTermoAditivo, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_dtMovimento, enuContainerDataType.TYPE_DATE)
        c.AddField(CNT_dtAssinatura, enuContainerDataType.TYPE_DATE)
        c.AddField(CNT_dtTermino, enuContainerDataType.TYPE_DATE)
        c.AddField(CNT_vlTermoAditivo, enuContainerDataType.TYPE_CURRENCY)
        c.AddField(CNT_dtInicioVigencia, enuContainerDataType.TYPE_DATE)
        c.AddField(CNT_dsAlteracao, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_DtAnoTermoAditivo, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_nrProcessoAdministrativo, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_dtPublicacao, enuContainerDataType.TYPE_DATE)
        c.AddField(CNT_ReduzValor, enuContainerDataType.TYPE_BOOLEAN)
        c.AddField(CNT_idOperacao, enuContainerDataType.TYPE_STRING)
        ' Insert is called only after every AddField and before any value is written through
        ' FieldByName, an order the Adiciona methods depend on.
        c.Insert()

        Return c
    End Function

    ''' <summary>
    ''' Maps one term additive and one of its occurrences onto the full layout. The unit, contract,
    ''' additive numbers and years come from the parent DAO; dates, value, description and flags
    ''' come from the occurrence.
    ''' </summary>
    Public Shared Function AdicionaContainerTermoAditivo(integraTermoAditivoCP As clsDAO_INTEGRA_TERMO_ADITIVO_CP,
                                                         integraTermoAditivoCPOcorre As clsDAO_INTEGRA_TERMO_ADITIVO_CP_OCORRE) As clsContainer
        Dim c = InicializaContainerTermoAditivo()

        ' "I" selects add and "A" selects alter. Any other value, including Nothing, an empty
        ' string or lowercase letters, falls through to the delete command; for example "E" yields
        ' ExcluirTermoAditivo.
        If integraTermoAditivoCPOcorre.ID_OPERACAO = "I" Then
            c.FieldByName("Comando").AsString = CNT_AdicionarTermoAditivo
        ElseIf integraTermoAditivoCPOcorre.ID_OPERACAO = "A" Then
            c.FieldByName("Comando").AsString = CNT_AlterarTermoAditivo
        Else
            c.FieldByName("Comando").AsString = CNT_ExcluirTermoAditivo
        End If

        c.FieldByName(CNT_cdUnidadeGestora).AsInteger = integraTermoAditivoCP.CODIGO_UNIDADE_GESTORA
        c.FieldByName(CNT_dtAnoContratoInicial).AsInteger = integraTermoAditivoCP.ANO_CONTRATO
        ' These numbers go out as text because the fields are declared TYPE_STRING, so contract
        ' number 45 is sent as "45".
        c.FieldByName(CNT_nrContratoInicial).AsString = integraTermoAditivoCP.NUMERO_CONTRATO.ToString
        c.FieldByName(CNT_nrTermoAditivo).AsString = integraTermoAditivoCP.NUMERO_TERMO_ADITIVO.ToString
        c.FieldByName(CNT_dtMovimento).AsDate = integraTermoAditivoCPOcorre.DATA_MOVIMENTO
        c.FieldByName(CNT_dtAssinatura).AsDate = integraTermoAditivoCPOcorre.DATA_ASSINATURA
        ' Only DATA_TERMINO and DATA_PUBLICACAO pass through TryParseDate; the other dates are
        ' assigned directly.
        c.FieldByName(CNT_dtTermino).AsDate = TryParseDate(integraTermoAditivoCPOcorre.DATA_TERMINO)
        c.FieldByName(CNT_vlTermoAditivo).AsCurrency = integraTermoAditivoCPOcorre.VALOR
        c.FieldByName(CNT_dtInicioVigencia).AsDate = integraTermoAditivoCPOcorre.DATA_INICIO_VIGENCIA
        c.FieldByName(CNT_dsAlteracao).AsString = integraTermoAditivoCPOcorre.DESCRICAO
        c.FieldByName(CNT_DtAnoTermoAditivo).AsInteger = integraTermoAditivoCP.ANO_TERMO_ADITIVO
        ' The administrative process number is always sent as 0, matching the contract occurrence
        ' DAO, which also zeroes its process fields.
        c.FieldByName(CNT_nrProcessoAdministrativo).AsInteger = 0
        c.FieldByName(CNT_dtPublicacao).AsDate = TryParseDate(integraTermoAditivoCPOcorre.DATA_PUBLICACAO)
        ' The raw operation letter is sent as well as the Comando value derived from it above.
        c.FieldByName(CNT_idOperacao).AsString = integraTermoAditivoCPOcorre.ID_OPERACAO
        c.FieldByName(CNT_ReduzValor).AsBoolean = integraTermoAditivoCPOcorre.REDUZVALOR

        Return c
    End Function

    ''' <summary>
    ''' Reduced layout: the four key fields, the additive year and the publication date only.
    ''' </summary>
    Private Shared Function InicializaContainerPublicacaoAditivo() As clsContainer
        Dim c As New clsContainer
        c.AddField("Comando", enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_cdUnidadeGestora, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_dtAnoContratoInicial, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_nrContratoInicial, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_nrTermoAditivo, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_DtAnoTermoAditivo, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_dtPublicacao, enuContainerDataType.TYPE_DATE)
        c.Insert()

        Return c
    End Function

    ''' <summary>
    ''' Always produces the AtualizarDataPublicacao command, whatever the occurrence's ID_OPERACAO
    ''' holds. Only the key fields, the additive year and the publication date are copied.
    ''' </summary>
    Public Shared Function AdicionaContainerPublicacaoAditivo(integraTermoAditivoCP As clsDAO_INTEGRA_TERMO_ADITIVO_CP,
                                                              integraTermoAditivoCPOcorre As clsDAO_INTEGRA_TERMO_ADITIVO_CP_OCORRE) As clsContainer
        Dim c = InicializaContainerPublicacaoAditivo()
        c.FieldByName("Comando").AsString = CNT_AtualizarDataPublicacao
        c.FieldByName(CNT_cdUnidadeGestora).AsInteger = integraTermoAditivoCP.CODIGO_UNIDADE_GESTORA
        c.FieldByName(CNT_dtAnoContratoInicial).AsInteger = integraTermoAditivoCP.ANO_CONTRATO
        c.FieldByName(CNT_nrContratoInicial).AsString = integraTermoAditivoCP.NUMERO_CONTRATO.ToString
        c.FieldByName(CNT_nrTermoAditivo).AsString = integraTermoAditivoCP.NUMERO_TERMO_ADITIVO.ToString
        c.FieldByName(CNT_DtAnoTermoAditivo).AsInteger = integraTermoAditivoCP.ANO_TERMO_ADITIVO
        c.FieldByName(CNT_dtPublicacao).AsDate = TryParseDate(integraTermoAditivoCPOcorre.DATA_PUBLICACAO)

        Return c
    End Function

    ''' <summary>
    ''' Key-only layout with no dates, values or year of the additive.
    ''' </summary>
    Private Shared Function InicializaContainerObterTermoAditivo() As clsContainer
        Dim c As New clsContainer
        c.AddField("Comando", enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_cdUnidadeGestora, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_dtAnoContratoInicial, enuContainerDataType.TYPE_INTEGER)
        c.AddField(CNT_nrContratoInicial, enuContainerDataType.TYPE_STRING)
        c.AddField(CNT_nrTermoAditivo, enuContainerDataType.TYPE_STRING)
        c.Insert()

        Return c
    End Function

    ''' <summary>
    ''' The argument order (year, unit, contract number, additive number) differs from the field
    ''' declaration order, so callers passing by position must follow this signature. Both numbers
    ''' are sent as text through ToString.
    ''' </summary>
    Public Shared Function AdicionaContainerObterTermoAditivo(anoContrato As Short, codigoUnidadeGestora As Short, numeroContrato As Integer,
                                                              numeroTermoAditivo As Integer) As clsContainer
        Dim c = InicializaContainerObterTermoAditivo()
        c.FieldByName("Comando").AsString = CNT_ObterTermoAditivo
        c.FieldByName(CNT_cdUnidadeGestora).AsInteger = codigoUnidadeGestora
        c.FieldByName(CNT_dtAnoContratoInicial).AsInteger = anoContrato
        c.FieldByName(CNT_nrContratoInicial).AsString = numeroContrato.ToString
        c.FieldByName(CNT_nrTermoAditivo).AsString = numeroTermoAditivo.ToString

        Return c
    End Function

End Class
