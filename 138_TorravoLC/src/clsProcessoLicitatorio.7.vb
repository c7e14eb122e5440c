' Exposes a bidding process's data through properties that read and write named fields of the
' cProcesso container, and Boolean flags that test whether counts in cInfoProcesso are above zero.
' Two flags query the database directly, and several sub-collections load on first read and are
' then cached as extra fields of cProcesso. The year, type and number key (DtAnoProcesso,
' cdTipoProcesso, NrProcesso) are concatenated into every query here, so they must be set before
' any SQL-backed or lazily loaded member is read. Private members at the end satisfy IProcesso by
' delegating to the public properties, converting Short flags to Boolean where needed.
Imports Torravo.LC.Api
Imports Torravo.LC.Api.List
Imports [AS].Comum
Imports [AS].GridPaginada.Utilities
Imports SULibrary
Imports VBLibrary

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' True when the process's failed item count equals its count of other items, both counted from
    ''' ITEMOBJETO. For example, 4 items marked 'S' and 4 not marked gives True, while 4 and 3 gives
    ''' False. A process with no items returns no row, so the result stays False.
    ''' </summary>
    Public ReadOnly Property ProcessoFracassado As Boolean
        Get
            ' Any error jumps to the trata label, which shows the translated error and returns
            ' whatever retorno holds at that point.
            On Error GoTo trata
            Dim sql$ = ""
            Dim rs As DAORecordset
            Dim retorno As Boolean = False
            ' The outer query yields one row per item, and each row carries the same two subquery
            ' counts, so TOP 1 is enough to read them once.
            sql = sql + vbCr + " SELECT TOP 1"
            sql = sql + vbCr + "    (SELECT COUNT(X.NRITEM)"
            sql = sql + vbCr + "     FROM ITEMOBJETO X"
            sql = sql + vbCr + "     WHERE X.DTANOPROCESSO = IO.DTANOPROCESSO"
            sql = sql + vbCr + "        AND X.CDTIPOPROCESSO = IO.CDTIPOPROCESSO"
            sql = sql + vbCr + "        AND X.NRPROCESSO = IO.NRPROCESSO"
            sql = sql + vbCr + "        AND X.INFRACASSADO = 'S'"
            sql = sql + vbCr + "    ) AS ITENS_FRACASSADO"
            sql = sql + vbCr + "    ,(SELECT COUNT(Y.NRITEM)"
            sql = sql + vbCr + "      FROM ITEMOBJETO Y"
            sql = sql + vbCr + "      WHERE Y.DTANOPROCESSO = IO.DTANOPROCESSO"
            sql = sql + vbCr + "         AND Y.CDTIPOPROCESSO = IO.CDTIPOPROCESSO"
            sql = sql + vbCr + "         AND Y.NRPROCESSO = IO.NRPROCESSO"
            ' In SQL, a NULL INFRACASSADO does not satisfy <> 'S', so items with no flag set fall
            ' into neither count.
            sql = sql + vbCr + "         AND Y.INFRACASSADO <> 'S'"
            sql = sql + vbCr + "    ) AS ITENS_NORMAL"
            sql = sql + vbCr + " FROM ITEMOBJETO IO"
            sql = sql + vbCr + " WHERE IO.DTANOPROCESSO = " & Me.DtAnoProcesso
            sql = sql + vbCr + "    AND IO.CDTIPOPROCESSO = " & Me.cdTipoProcesso
            sql = sql + vbCr + "    AND IO.NRPROCESSO = " & Me.NrProcesso
            ' The failure branch closes the recordset but does not return, so execution continues
            ' into the trata label below.
            If supConsultaSQL(sql, 0, glbDataBaseODBC, rs) = False Then
                rs.Close()
            Else
                If rs.EOF = False Then
                    ' Compares the two counts directly, so zero failed against zero normal would
                    ' also give True, but that case cannot arise because EOF is already ruled out.
                    retorno = rs("ITENS_FRACASSADO").Value = rs("ITENS_NORMAL").Value
                End If
                rs.Close()
                Return retorno
            End If
' Reached after a raised error and also after supConsultaSQL reports failure. In both cases the
' message is shown and the False default is returned.
trata:      supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return retorno
        End Get
    End Property

    Public ReadOnly Property ProcessoAnulado As Boolean
        Get
            ' Like the other cInfoProcesso flags below, this reads a numeric field and treats any
            ' positive value as present. Zero or a negative value gives False.
            Return cInfoProcesso.FieldByName("Anulado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property ProcessoDescartado As Boolean
        Get
            Return cInfoProcesso.FieldByName("Descartado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property ProcessoAdjudicado As Boolean
        Get
            Return cInfoProcesso.FieldByName("Adjudicado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemDocumentosExigidos As Boolean
        Get
            Return cInfoProcesso.FieldByName("DocumentosExigidos").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemDocumentosFornecidos As Boolean
        Get
            Return cInfoProcesso.FieldByName("DocumentosFornecidos").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemDivulgacao As Boolean
        Get
            ' Reading Divulgacao creates and initialises that collection on first use, so this
            ' flag can trigger a load.
            Return Divulgacao.Count > 0
        End Get
    End Property

    Public ReadOnly Property TemContrato As Boolean
        Get
            Return cInfoProcesso.FieldByName("Contrato").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemInstrumentoContratual As Boolean
        Get
            Return cInfoProcesso.FieldByName("InstrumentoContratual").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemParecerJuridico As Boolean
        Get
            Return cInfoProcesso.FieldByName("ParecerJuridico").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemLaudoAnaliseJuridica As Boolean
        Get
            Return cInfoProcesso.FieldByName("LaudoAnaliseJuridica").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemReciboDeEntrega As Boolean
        Get
            Return cInfoProcesso.FieldByName("ReciboDeEntrega").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemComissaoDeLicitacao As Boolean
        Get
            Return cInfoProcesso.FieldByName("ComissaoDeLicitacao").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemDispensaReservaRecurso As Boolean
        Get
            Return cInfoProcesso.FieldByName("TemDispensaReservaRecurso").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemParecerTecnico As Boolean
        Get
            Return cInfoProcesso.FieldByName("ParecerTecnico").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemReservaDeRecurso As Boolean
        Get
            Return cInfoProcesso.FieldByName("ReservaDeRecurso").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemManutencaoValorReferencia As Boolean
        Get
            Return cInfoProcesso.FieldByName("ManutencaoValorReferencia").AsInteger > 0
        End Get
    End Property

    ''' <summary>
    ''' Counts the commitment requests linked through PROCESSOLICITATORIO.PKID to this process's
    ''' year, type and number. Any count above zero gives True.
    ''' </summary>
    Public ReadOnly Property temPedidoEmpenho As Boolean
        Get
            On Error GoTo trata
            Dim sql As String = String.Empty, retorno As Boolean = False
            Dim rs As DAORecordset
            sql += vbCr + " SELECT COUNT(PE.ANO) AS REGISTROS "
            sql += vbCr + "   FROM PEDIDO_EMPENHO PE "
            sql += vbCr + "        INNER JOIN PROCESSOLICITATORIO PRO "
            sql += vbCr + "        ON PRO.PKID = PE.ID_PROCESSOLICITATORIO "
            sql += vbCr + "   WHERE PRO.DTANOPROCESSO = " & Me.DtAnoProcesso
            sql += vbCr + "     AND PRO.CDTIPOPROCESSO = " & Me.cdTipoProcesso
            sql += vbCr + "     AND PRO.NRPROCESSO = " & Me.NrProcesso
            ' COUNT always returns exactly one row, so the value is read without an EOF check.
            If supConsultaSQL(sql, 0, glbDataBaseODBC, rs) Then
                retorno = rs("Registros").Value > 0
                rs.Close()
                Return retorno
            End If
' Reached only through On Error, because the success path returns above. The recordset is closed
' before the error message is shown.
trata:      rs.Close()
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return retorno
        End Get
    End Property

    Public ReadOnly Property ProcessoDeserto As Boolean
        Get
            Return cInfoProcesso.FieldByName("Deserta").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemRequisicao As Boolean
        Get
            Return cInfoProcesso.FieldByName("Requisicao").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemRecursoAdm As Boolean
        Get
            Return cInfoProcesso.FieldByName("RecursoAdm").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemClassificacaoProposta As Boolean
        Get
            Return cInfoProcesso.FieldByName("ClassificacaoProposta").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemDesempate As Boolean
        Get
            Return cInfoProcesso.FieldByName("Desempate").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemLances As Boolean
        Get
            Return cInfoProcesso.FieldByName("Lances").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemHabilitacao As Boolean
        Get
            Return cInfoProcesso.FieldByName("Habilitacao").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemNegociacao As Boolean
        Get
            Return cInfoProcesso.Fields("Negociacao").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemRateioItemOrgao As Boolean
        Get
            ' Creates a new controller on every read, so each call re-runs ExisteRateio for this
            ' process and the global exercise year glbExercicio.
            Dim clsRateioItemOrgaoControl As New clsRateioItemOrgaoController
            clsRateioItemOrgaoControl.Inicializa(Me, glbExercicio)
            Return clsRateioItemOrgaoControl.ExisteRateio()
        End Get
    End Property

    Public ReadOnly Property TemListaPresenca As Boolean
        Get
            Return cInfoProcesso.FieldByName("ListaPresenca").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemPROPONENTE As Boolean
        Get
            Return cInfoProcesso.FieldByName("PROPONENTE").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemFornecedorInabilitado As Boolean
        Get
            Return cInfoProcesso.FieldByName("FornecedorInabilitado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemFornecedorDesclassificado As Boolean
        Get
            Return cInfoProcesso.FieldByName("FornecedorDesclassificado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemRegistroDesclassificado As Boolean
        Get
            Return cInfoProcesso.FieldByName("RegistroDesclassificado").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemManutencaoRP As Boolean
        Get
            Return cInfoProcesso.FieldByName("ManutencaoRP").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property ID_FORMA_Classificacao As Short
        Get
            ' The integer field value is narrowed to Short on return.
            Return cInfoProcesso.FieldByName("ID_FORMA_Classificacao").AsInteger
        End Get
    End Property

    Public ReadOnly Property TemVencedorGlobal As Short
        Get
            ' The Boolean comparison is converted to Short, so callers receive -1 for true and 0
            ' for false and should test against zero rather than against 1.
            Return cInfoProcesso.FieldByName("VencedorGlobal").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property TemAta As Boolean
        Get
            Return cInfoProcesso.FieldByName("Ata").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property dsJustificativa As String
        Get
            Return cInfoProcesso.FieldByName("dsJustificativa").AsString
        End Get
    End Property

    <Obsolete("Método obsoleto que retorna Short. Utilize IsProcessoHomologado, pois retorna boolean.")>
    Public ReadOnly Property ProcessoHomologado As Short
        Get
            ' The Or of two Booleans is converted to Short, giving -1 when the status is
            ' Homologado or DeliberacaoSuperiorAprovado and 0 otherwise.
            Return stProcesso = enuSituacaoProcesso.Homologado Or stProcesso = enuSituacaoProcesso.DeliberacaoSuperiorAprovado
        End Get
    End Property

    Public ReadOnly Property IsProcessoHomologado As Boolean
        Get
            ' True for either of the two approval statuses. This is the Boolean counterpart of
            ' ProcessoHomologado.
            Return stProcesso = enuSituacaoProcesso.Homologado Or stProcesso = enuSituacaoProcesso.DeliberacaoSuperiorAprovado
        End Get
    End Property

    Public ReadOnly Property dtClassificacaoProposta As Date
        Get
            Return cProcesso.FieldByName("dtClassificacaoProposta").AsDate
        End Get
    End Property

    <InfoCamposContainerConsulta("nrModalidade")>
    Public Property nrModalidade As Integer
        Get
            Return cProcesso.FieldByName("nrModalidade").AsInteger
        End Get
        Set(ByVal Value As Integer)
            cProcesso.FieldByName("nrModalidade").AsInteger = Value
        End Set
    End Property

    Public Property inLancePorLote As Short
        Get
            Return cProcesso.FieldByName("inLancePorLote").AsInteger
        End Get
        Set(ByVal value As Short)
            ' Stored as an integer field. TipoLance below turns it into a letter code.
            cProcesso.FieldByName("inLancePorLote").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' Propriedade para identificar o Tipo de Lance do Processo.
    ''' Caso o processo estiver configurado para Lance Por Item, a propriedade
    '''  irá retornar a String "I".
    ''' Caso o processo estiver configurado para Lance Por Lote, a propriedade 
    '''  irá retornar a String "L".
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TipoLance As String
        Get
            ' Zero gives "I" and any other value, such as 1 or -1, gives "L".
            If IsNull(Me.cProcesso.FieldByName("inLancePorLote").AsInteger) Or _
               (Me.cProcesso.FieldByName("inLancePorLote").AsInteger = 0) Then
                Return "I" 'Lance Por Item
            Else
                Return "L" 'Lance Por Lote
            End If
        End Get
    End Property

    <InfoCamposContainerConsulta("NrProcesso")> _
    Public Property NrProcesso() As Integer
        Get
            Return cProcesso.FieldByName("nrProcesso").AsInteger
        End Get
        Set(ByVal Value As Integer)
            cProcesso.FieldByName("nrProcesso").AsInteger = Value
        End Set
    End Property

    Public Property cdTipoProcesso As modEnuProcessoLC.enuTipoProcesso
        Get
            ' The stored integer is returned as the enuTipoProcesso enum, and the setter writes
            ' the enum's numeric value back.
            Return cProcesso.FieldByName("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal Value As modEnuProcessoLC.enuTipoProcesso)
            cProcesso.FieldByName("cdTipoProcesso").AsInteger = Value
        End Set
    End Property

    Public Property PKID As Integer Implements IProcesso.PKID
        Get
            ' PKID is the key that PEDIDO_EMPENHO references through ID_PROCESSOLICITATORIO in
            ' temPedidoEmpenho.
            Return CInt(cProcesso.FieldByName("PKID").AsInteger)
        End Get
        Set(ByVal value As Integer)
            cProcesso.FieldByName("PKID").AsInteger = value
        End Set
    End Property

    Public Property cdTipoModalidade As modEnuProcessoLC.enuTipoModalidade
        Get
            Return CInt(cProcesso.FieldByName("cdTipoModalidade").AsInteger)
        End Get
        Set(ByVal value As modEnuProcessoLC.enuTipoModalidade)
            cProcesso.FieldByName("cdTipoModalidade").AsInteger = value
        End Set
    End Property

    <InfoCamposContainerConsulta("DtAnoProcesso")> _
    Public Property DtAnoProcesso As Short
        Get
            Return cProcesso.FieldByName("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal Value As Short)
            cProcesso.FieldByName("dtAnoProcesso").AsInteger = Value
        End Set
    End Property

    <InfoCamposContainerConsulta("dsModalidade")> _
    Public ReadOnly Property dsModalidade As String
        Get
            Return cProcesso.FieldByName("dsModalidade").AsString
        End Get
    End Property

    ''' <summary>
    ''' Retorna true caso o processo seja de Registro de Preço
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsRegistroPreco() As Boolean
        Get
            ' Reads the same inRegistroPreco field that the older EhRegistroPreco exposes as a
            ' Short.
            Return cProcesso.FieldByName("inRegistroPreco").AsBoolean
        End Get
        Set(ByVal value As Boolean)
            cProcesso.FieldByName("inRegistroPreco").AsBoolean = value
        End Set
    End Property

    <Obsolete()>
    Public Property EhRegistroPreco() As Short
        Get
            ' EhRegistroPreco stores -1 for true, so this getter returns -1 or 0 for values
            ' written through it.
            Return cProcesso.FieldByName("inRegistroPreco").AsInteger
        End Get
        Set(ByVal Value As Short)
            'Verifica se a modalidade é diferente de concorrência e de pregão
            If (Value) And _
               (cdTipoModalidade <> enuTipoModalidade.Concorrencia) And _
               (cdTipoModalidade <> enuTipoModalidade.EletronicoPregao) Then
                ' The value is rejected and the field is left as it was. For example, Value = 1
                ' with another modality evaluates 1 And -1 And -1 = 1, which is non-zero, so this
                ' message is shown.
                supSMsgBox("O sistema de Registro de Preço só pode ser utilizado nas modalidades de Concorrência e Pregão.", vbExclamation)
                Exit Property
            Else
                ' Normalises any non-zero input to -1. For example, Value = 2 on a Concorrencia
                ' process evaluates 2 And 0 = 0 in the test above, so execution lands here and
                ' stores -1.
                cProcesso.FieldByName("inRegistroPreco").AsInteger = If(Value <> 0, -1, 0)
            End If
        End Set
    End Property

    Public Property inCredenciamento() As Short
        Get
            Return cProcesso.FieldByName("inCredenciamento").AsInteger
        End Get
        Set(ByVal Value As Short)
            cProcesso.FieldByName("inCredenciamento").AsInteger = Value
        End Set
    End Property

    Public Property idConcessao() As Short
        Get
            Return cProcesso.FieldByName("idConcessao").AsInteger
        End Get
        Set(ByVal Value As Short)
            cProcesso.FieldByName("idConcessao").AsInteger = Value
        End Set
    End Property

    Public ReadOnly Property TipoCredenciamento() As modEnuProcessoLC.enuTipoCredenciamento
        Get
            ' Only credentialing processes report a credentialing type. Every other process type
            ' gets Nothing, which for an enum is its zero value.
            If Me.cdTipoProcesso = modEnuProcessoLC.enuTipoProcesso.Credenciamento Then
                Return cProcesso.FieldByName("inCredenciamento").AsInteger
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsConcessao() As Boolean
        Get
            ' Any positive concession id marks the process as a concession. Zero or a negative
            ' value does not.
            Return cProcesso.FieldByName("idConcessao").AsInteger > 0
        End Get
    End Property

    Public ReadOnly Property IsInexigibilidade() As Boolean
        Get
            ' A credentialing-type process with modality 0 is the case this property identifies.
            Return Me.cdTipoProcesso = modEnuProcessoLC.enuTipoProcesso.Credenciamento _
                   AndAlso Me.cdTipoModalidade = 0
        End Get
    End Property

    Public ReadOnly Property IsChamamentoPublicoCredenciamento() As Boolean
        Get
            ' Passes the raw type and modality integers to the service, bypassing the enum-typed
            ' properties.
            Return clsTipoProcessoService.IsChamamentoPublicoCredenciamento(cProcesso.FieldByName("cdTipoProcesso").AsInteger, cProcesso.FieldByName("cdTipoModalidade").AsInteger)
        End Get
    End Property

    Public ReadOnly Property IsPregaoIntegradoPortalPregaoEletronico As Boolean
        Get
            ' Returns early when the process is not flagged as an electronic auction, which avoids
            ' the repository lookup.
            If Me.inPregaoEletronico = 0 Then
                Return False
            End If
            Return clsPortalPregaoEletronicoRepository.ProcessoIntegradoPortalPregaoEletronico(Me.PKID)
        End Get
    End Property

    <Obsolete()>
    Public ReadOnly Property EhConcessao() As Short
        Get
            ' Both branches return the stored concession id, so zero comes back as 0 and any other
            ' id comes back unchanged.
            If Me.cProcesso.FieldByName("idConcessao").AsInteger = 0 Then
                Return 0
            Else
                Return Me.cProcesso.FieldByName("idConcessao").AsInteger
            End If
        End Get
    End Property

    Public ReadOnly Property EhPregao As Boolean
        Get
            ' Uses And rather than AndAlso, so both properties are read even when the first test
            ' already fails.
            Return Me.cdTipoProcesso = enuTipoProcesso.Licitacao And Me.cdTipoModalidade = enuTipoModalidade.EletronicoPregao
        End Get
    End Property

    Public Property dtHomologacao As String
        Get
            Return cProcesso.FieldByName("dtHomologacao").AsString
        End Get
        Set(ByVal Value As String)
            cProcesso.FieldByName("dtHomologacao").AsString = Value
        End Set
    End Property

    Public Property DT_INICIOVIGENCIA_CREDENCIAMENTO() As String
        Get
            Return cProcesso.FieldByName("DT_INICIOVIGENCIA_CREDENCIAMENTO").AsString
        End Get
        Set(ByVal value As String)
            cProcesso.FieldByName("DT_INICIOVIGENCIA_CREDENCIAMENTO").AsString = value
        End Set
    End Property

    Public Property DT_FINALVIGENCIA_CREDENCIAMENTO() As String
        Get
            Return cProcesso.FieldByName("DT_FINALVIGENCIA_CREDENCIAMENTO").AsString
        End Get
        Set(ByVal value As String)
            cProcesso.FieldByName("DT_FINALVIGENCIA_CREDENCIAMENTO").AsString = value
        End Set
    End Property

    Public ReadOnly Property CODIGO_USUARIO_INCLUSAO As Short
        Get
            Return cProcesso.Fields("CODIGO_USUARIO_INCLUSAO").AsShort
        End Get
    End Property

    Public ReadOnly Property DATA_INCLUSAO As DateTime
        Get
            Return cProcesso.Fields("DATA_INCLUSAO").AsDate
        End Get
    End Property

    Public ReadOnly Property DescricaoItem As String
        Get
            ' Processes using the table-discount option name their units "Tabela". The same switch
            ' drives DescricaoItemExtendida and DescricaoItens.
            If Me.inMaiordescontoTabela = 0 Then
                Return "Item"
            Else
                Return "Tabela"
            End If
        End Get
    End Property

    Public ReadOnly Property DescricaoItemExtendida As String
        Get
            If Me.inMaiordescontoTabela = 0 Then
                Return "Item"
            Else
                Return "Tabela de Preço"
            End If
        End Get
    End Property

    Public ReadOnly Property DescricaoItens As String
        Get
            If Me.inMaiordescontoTabela = 0 Then
                Return "Itens"
            Else
                Return "Tabelas"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Loads the price tables attached to the process into a new TABELAS_PRECO container inside
    ''' cProcesso, and then fills the glfTabelaPrecoProcessoBKP container from it. Errors are shown
    ''' as a message and not rethrown.
    ''' </summary>
    Private Sub carregaTabelaPreco()
        Dim sql = ""
        Try
            ' Registers the field name before the container is assigned to
            ' cProcesso.FieldByName("TABELAS_PRECO"), which is how TabelasPreco later detects that
            ' the load has happened.
            subAdicionaClasse("TABELAS_PRECO")
            cProcesso.FieldByName("TABELAS_PRECO").AsObject = New clsContainer

            ' The fragments are joined without line breaks, so the leading spaces in each piece
            ' keep the SQL tokens apart.
            sql = "  SELECT "
            sql += "    TPP.PKID AS PKID_TABELA_PRECO_PROCESSO,"
            sql += "    TPP.NR_SEQUENCIA,"
            sql += "    TPP.DT_ANO_PROCESSO,"
            sql += "    TPP.CD_TIPO_PROCESSO,"
            sql += "    TPP.NR_PROCESSO,"
            sql += "    TP.CD_TABELA,"
            sql += "    TP.DS_TABELA,"
            sql += "    TP.PKID AS PKID_TABELA_PRECO,"
            sql += "    TP.DT_INICIO_VIGENCIA,"
            sql += "    TP.DT_FINAL_VIGENCIA,"
            sql += "    TPP.NR_LOTE,"
            sql += "    TPP.NM_LOTE,"
            sql += "    TPP.VL_PERCENTUAL,"
            sql += "    TPP.VL_ESTIMADO,"
            sql += "    TPP.VL_LIMITE_LOTE,"
            sql += "    TPP.VL_LIMITE_LANCES,"
            sql += "    TPP.CD_TIPO_ENTREGA_PRODUTO "
            sql += " FROM TABELA_PRECO_PROCESSO TPP"
            sql += " INNER JOIN TABELA_PRECO TP"
            sql += "    ON TP.PKID = TPP.FK_TABELA_PRECO"
            ' Filters on process number and year only, not on process type, and orders rows by lot
            ' and then by table code.
            sql += " WHERE TPP.NR_PROCESSO = " & Me.NrProcesso
            sql += "   AND TPP.DT_ANO_PROCESSO = " & Me.DtAnoProcesso
            sql += " ORDER BY TPP.NR_LOTE, TP.CD_TABELA"

            CContainer(cProcesso.FieldByName("TABELAS_PRECO").AsObject).LoadFromSQL(sql, Nothing, 0, False)
            ' Fills the backup container from the freshly loaded one, so both start with the same
            ' rows.
            glfTabelaPrecoProcessoBKP.LoadFromContainer(CContainer(cProcesso.FieldByName("TABELAS_PRECO").AsObject), "", False)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public ReadOnly Property TabelasPreco() As clsContainer
        Get
            ' Lazy load: the query runs only when the field is absent. Later reads return the
            ' cached container without going back to the database.
            If cProcesso.FieldExists("TABELAS_PRECO") = False Then
                carregaTabelaPreco()
            End If
            Return cProcesso.FieldByName("TABELAS_PRECO").AsObject
        End Get
    End Property

    Public ReadOnly Property TabelasPrecoBKP As clsContainer
        Get
            ' Loading through this path also rebuilds TABELAS_PRECO, because carregaTabelaPreco
            ' always creates a new container for that field.
            If IsNothing(glfTabelaPrecoProcessoBKP) Then
                carregaTabelaPreco()
            End If
            Return glfTabelaPrecoProcessoBKP
        End Get
    End Property

    Public ReadOnly Property Desempates() As clsContainer
        Get
            Dim sql = ""
            ' Loaded once per instance and filtered on all five keys, including modality type and
            ' number. Later reads reuse the cached container.
            If cProcesso.FieldExists("DESEMPATES") = False Then
                subAdicionaClasse("DESEMPATES")
                cProcesso.FieldByName("DESEMPATES").AsObject = New clsContainer

                sql = "         SELECT cdFornecedor,"
                sql += "       Lote,"
                sql += "       nrItem,"
                sql += "       FK_TABELA_PRECO_PROCESSO,"
                sql += "       VL_PERCENTUAL_PROPOSTA"
                sql += "  FROM DESEMPATE"
                sql += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
                sql += "   AND cdTipoProcesso = " & Me.cdTipoProcesso
                sql += "   AND nrProcesso = " & Me.NrProcesso
                sql += "   AND cdTipoModalidade = " & Me.cdTipoModalidade
                sql += "   AND nrModalidade = " & Me.nrModalidade
                CContainer(cProcesso.FieldByName("DESEMPATES").AsObject).LoadFromSQL(sql, Nothing, 0, False)
            End If
            Return cProcesso.FieldByName("DESEMPATES").AsObject
        End Get
    End Property

    Public ReadOnly Property ClassificacaoPropostas() As clsContainer
        Get
            Dim sql = ""
            ' Filtered on year, type and number only, unlike Desempates, which also matches
            ' modality.
            If cProcesso.FieldExists("CLASSIFICACAO_PROPOSTAS") = False Then
                subAdicionaClasse("CLASSIFICACAO_PROPOSTAS")
                cProcesso.FieldByName("CLASSIFICACAO_PROPOSTAS").AsObject = New clsContainer

                sql = "         SELECT cdFornecedor,"
                sql += "       Lote,"
                sql += "       FK_TABELA_PRECO_PROCESSO,"
                sql += "       nrClassificacao,"
                sql += "       VL_PERCENTUAL_PROPOSTA,"
                sql += "       ID_FORMA"
                sql += "  FROM CLASSIFICACAOPROPOSTA"
                sql += " WHERE dtAnoProcesso = " & Me.DtAnoProcesso
                sql += "   AND cdTipoProcesso = " & Me.cdTipoProcesso
                sql += "   AND nrProcesso = " & Me.NrProcesso
                CContainer(cProcesso.FieldByName("CLASSIFICACAO_PROPOSTAS").AsObject).LoadFromSQL(sql, Nothing, 0, False)
            End If
            Return cProcesso.FieldByName("CLASSIFICACAO_PROPOSTAS").AsObject
        End Get
    End Property

    Public ReadOnly Property Divulgacao() As clsDIVULGACAO
        Get
            ' On first read, creates the disclosure collection and initialises it with the process
            ' key. The same instance is returned on every later read.
            If Not cProcesso.FieldExists("DIVULGACAO") Then
                subAdicionaClasse("DIVULGACAO")
                cProcesso.FieldByName("DIVULGACAO").AsObject = New clsDIVULGACAO
                ' The process key must already be set here, because Inicializa receives the
                ' current year, type and number values.
                cProcesso.FieldByName("DIVULGACAO").AsObject.Inicializa(DtAnoProcesso, cdTipoProcesso, NrProcesso)
            End If
            Return cProcesso.FieldByName("DIVULGACAO").AsObject
        End Get
    End Property

    Public ReadOnly Property MOVIMENTOINTEGRACAOLCCP() As clsMOVIMENTOINTEGRACAOLCCP
        Get
            ' Follows the same lazy create-and-initialise pattern as Divulgacao, keyed by year,
            ' type and number.
            If Not cProcesso.FieldExists("MOVIMENTOINTEGRACAOLCCP") Then
                subAdicionaClasse("MOVIMENTOINTEGRACAOLCCP")
                cProcesso.FieldByName("MOVIMENTOINTEGRACAOLCCP").AsObject = New clsMOVIMENTOINTEGRACAOLCCP
                cProcesso.FieldByName("MOVIMENTOINTEGRACAOLCCP").AsObject.Inicializa(DtAnoProcesso, cdTipoProcesso, NrProcesso)
            End If
            Return cProcesso.FieldByName("MOVIMENTOINTEGRACAOLCCP").AsObject
        End Get
    End Property

    Private Sub Class_Initialize_VB6()
        ' Adds a string field named NOME to the cClasses container.
        cClasses.AddField("NOME", enuContainerDataType.dtString)
    End Sub

    Private ReadOnly Property IProcesso_dtExpedicao() As Date Implements IProcesso.dtExpedicao
        Get
            ' An invalid expedition date falls back to the minimum Date value instead of passing
            ' the invalid date through.
            If fugDataValida(Me.dtExpedicao) Then
                Return Me.dtExpedicao
            Else
                Return Date.MinValue.ToShortDateString()
            End If
        End Get
    End Property

    Private ReadOnly Property IProcesso_cdRegimeContratacao() As Short Implements IProcesso.cdRegimeContratacao
        Get
            Return Me.cdRegimeContratacao
        End Get
    End Property

    Private ReadOnly Property IProcesso_cdUnidadeGestora() As String Implements IProcesso.cdUnidadeGestora
        Get
            Return Me.cdUnidadeGestora
        End Get
    End Property

    Private ReadOnly Property IProcesso_dtAnoProcesso() As Short Implements IProcesso.dtAnoProcesso
        Get
            Return Me.DtAnoProcesso
        End Get
    End Property

    Private ReadOnly Property IProcesso_EhConcessao() As Boolean Implements IProcesso.EhConcessao
        Get
            ' Converts the stored concession id to Boolean, so any non-zero id, including a
            ' negative one, is reported as True.
            Return Me.EhConcessao <> 0
        End Get
    End Property

    Private ReadOnly Property IProcesso_EhRegistroPreco() As Boolean Implements IProcesso.EhRegistroPreco
        Get
            ' Converts the Short flag to Boolean. The -1 that the setter stores for true therefore
            ' maps to True.
            Return Me.EhRegistroPreco <> 0
        End Get
    End Property

    Private ReadOnly Property IProcesso_FKCARACTERISTICAOBJETO() As Integer Implements IProcesso.FKCARACTERISTICAOBJETO
        Get
            ' Reads through ProcessoComplemento, so this interface member depends on that
            ' complementary object being available.
            Return Me.ProcessoComplemento.FK_CARACTERISTICA_OBJETO
        End Get
    End Property

    Private ReadOnly Property IProcesso_idForma() As Short Implements IProcesso.idForma
        Get
            Return Me.idForma
        End Get
    End Property

    Private ReadOnly Property IProcesso_inLC12306() As String Implements IProcesso.inLC12306
        Get
            Return Me.inLC123_06
        End Get
    End Property

    Private ReadOnly Property IProcesso_nrProcesso() As Integer Implements IProcesso.nrProcesso
        Get
            Return Me.NrProcesso
        End Get
    End Property

    Private ReadOnly Property IProcesso_PERMITECOTA() As String Implements IProcesso.PERMITECOTA
        Get
            Return Me.ProcessoComplemento.PERMITE_COTA
        End Get
    End Property

    Private ReadOnly Property IProcesso_ProcessoAdjudicado() As Boolean Implements IProcesso.ProcessoAdjudicado
        Get
            Return Me.ProcessoAdjudicado
        End Get
    End Property

    Public ReadOnly Property PossuiProposta() As Boolean Implements IProcesso.PossuiProposta
        Get
            ' Public, unlike its neighbours, so it can be called on the class directly as well as
            ' through IProcesso.
            Return Me.TemProposta
        End Get
    End Property

    Private ReadOnly Property IProcesso_dsPrazoExecucao() As String Implements IProcesso.dsPrazoExecucao
        Get
            Return Me.dsPrazoExecucao
        End Get
    End Property

End Class
