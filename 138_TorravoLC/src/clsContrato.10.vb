' Handles the people responsible for a contract and lets users search for and look up contracts
' through clsIConsulta. Responsaveis loads the CONTRATO_RESPONSAVEL rows for the current PKID once
' and caches them in cResponsaveis. InsereResponsavel adds rows to that cached container only in
' memory, and GravaResponsaveis then replaces the table's rows for the contract with the
' container's contents. The Consulta and Existe lookups build their queries from the SQL property,
' which filters by the user's permitted units, by related process objects and by the stored Where
' fragment.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports SULibrary

Partial Public Class clsContrato
    Implements clsIConsulta

    'local variable(s) to hold property value(s)

#Region " CONTAINER PROPERTY GETS "

    ''' <summary>
    ''' Loads the rows lazily: only the first read queries the table, and later reads return the
    ''' same container. Rows added by InsereResponsavel therefore stay in it until they are saved.
    ''' Nothing here clears the cache, so it holds the rows for whatever PKID was current at the
    ''' first read.
    ''' </summary>
    Public ReadOnly Property Responsaveis() As SULibrary.clsContainer
        Get
            Dim lclSql As String = ""

            If cResponsaveis Is Nothing Then
                cResponsaveis = New SULibrary.clsContainer

                lclSql = "SELECT * FROM CONTRATO_RESPONSAVEL"
                lclSql = lclSql & " WHERE FK_CONTRATO = " & PKID
                cResponsaveis.LoadFromSQL(lclSql, Nothing, 0, False)
            End If

            Responsaveis = cResponsaveis
        End Get
    End Property

#End Region

#Region " CONTAINER INSERT-BEFORE METHODS "
    '
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' Métodos para inserir informações que serão persistidas na operação agregada
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '

    Public Function InsereResponsavel(parTP_RESPONSAVEL As String, parNR_DOCUMENTO_RESPONSAVEL As String, parNM_RESPONSAVEL As String, parDT_INICIO_VIGENCIA As Date, parDT_FIM_VIGENCIA As Date, Optional ByVal parDS_ALTERACAO As String = "") As Boolean

        ' cResponsaveis must already exist, so Responsaveis has to be read before this call.
        ' Insert adds a new current row, and the FieldByName assignments below fill it.
        cResponsaveis.Insert()

        ' GravaResponsaveis leaves PKID out of its INSERT column list, so this 0 is never written
        ' to the table.
        cResponsaveis.FieldByName("PKID").AsInteger = 0
        ' The person is matched by document number. When no INTEGRANTE has that CPF, the value
        ' stored is 0.
        cResponsaveis.FieldByName("FK_INTEGRANTE").AsInteger = funRetornaIntegrantePKID(parNR_DOCUMENTO_RESPONSAVEL)
        ' Each row added through this method starts out marked as active with the value 1.
        cResponsaveis.FieldByName("ID_RESPONSAVEL_ATIVO").AsInteger = 1
        cResponsaveis.FieldByName("TP_RESPONSAVEL").AsString = parTP_RESPONSAVEL
        ' The document is stored without its mask. funRetornaIntegrantePKID strips the mask
        ' itself, so it can take the masked form used above.
        cResponsaveis.FieldByName("NR_DOCUMENTO_RESPONSAVEL").AsString = modLCComum.FunTiraMascaraCPFCNPJ(parNR_DOCUMENTO_RESPONSAVEL)
        cResponsaveis.FieldByName("NM_RESPONSAVEL").AsString = parNM_RESPONSAVEL
        cResponsaveis.FieldByName("DT_INICIO_VIGENCIA").AsDate = parDT_INICIO_VIGENCIA
        cResponsaveis.FieldByName("DT_FIM_VIGENCIA").AsDate = parDT_FIM_VIGENCIA
        cResponsaveis.FieldByName("DS_ALTERACAO").AsString = parDS_ALTERACAO

        ' This is the method's only return point. An error raised by a container call ends the
        ' method before it gets here.
        Return True
    End Function

    ''' <summary>
    ''' Returns the PKID of the INTEGRANTE whose nrCPF equals the unmasked document, or 0 when there
    ''' is none. If several rows match, the first row loaded wins.
    ''' </summary>
    Private Function funRetornaIntegrantePKID(parCPF As String) As Integer

        Dim lclSql As String = ""
        Dim lcMyContainer As New SULibrary.clsContainer

        funRetornaIntegrantePKID = 0

        parCPF = modLCComum.FunTiraMascaraCPFCNPJ(parCPF)

        ' Doubling each single quote keeps the document inside the SQL literal. For example, O'1
        ' becomes 'O''1'.
        lclSql = "SELECT PKID FROM INTEGRANTE WHERE nrCPF = '" & Replace(parCPF, "'", "''") & "'"
        lcMyContainer.LoadFromSQL(lclSql, Nothing, 0, False)

        If Not lcMyContainer.EOF Then
            funRetornaIntegrantePKID = lcMyContainer.FieldByName("PKID").AsInteger
        End If

    End Function

#End Region

#Region " CONTAINER ADD/REMOVE/SAVE METHODS "
    '
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' Métodos para tratar a persistência de informações de tabelas NÃO AGREGADAS
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Public Function GravaResponsaveis() As Boolean

        ' Any runtime error from here on jumps to the handler at the end of the method.
        On Error GoTo GravaResponsaveis_Error

        Dim lclsql As String
        Dim llTransFlag As Boolean

        ' The flag is True only when no outer transaction is open. In that case this method owns
        ' the begin, commit and rollback. Otherwise it works inside the caller's transaction and
        ' leaves those steps to the caller.
        llTransFlag = Not (glbInTransacao)

        GravaResponsaveis = False

        If llTransFlag Then
            supBeginTrans()
        End If

        ' Deleting first and then inserting every container row replaces the whole set. Rows
        ' absent from the container disappear from the table, and existing rows are rewritten.
        lclsql = "" & _
        " DELETE FROM CONTRATO_RESPONSAVEL" & _
        " WHERE FK_CONTRATO = " & PKID

        ' A False result from supCreateRecordset is routed to the same handler as a raised error.
        If Not supCreateRecordset(lclsql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo GravaResponsaveis_Error

        With cResponsaveis

            ' Rewinds the container, because Insert leaves the cursor on the last row added.
            ' Without this, earlier rows would be skipped.
            .MoveFirst()
            While Not .EOF

                ' FK_CONTRATO comes from the current PKID, not from the row. Every row is
                ' therefore written against this contract.
                lclsql = "" & _
                " INSERT INTO CONTRATO_RESPONSAVEL (" & _
                "             FK_CONTRATO" & _
                "           , FK_INTEGRANTE " & _
                "           , ID_RESPONSAVEL_ATIVO " & _
                "           , TP_RESPONSAVEL " & _
                "           , NR_DOCUMENTO_RESPONSAVEL " & _
                "           , NM_RESPONSAVEL " & _
                "           , DT_INICIO_VIGENCIA " & _
                "           , DT_FIM_VIGENCIA " & _
                "           , DS_ALTERACAO " & _
                " ) VALUES ( " & _
                 fugAjustaCampoSQL(PKID, enuContainerDataType.ctInteger, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("FK_INTEGRANTE").AsInteger, enuContainerDataType.ctInteger, True) & _
                " , " & fugAjustaCampoSQL(.FieldByName("ID_RESPONSAVEL_ATIVO").AsInteger, enuContainerDataType.ctInteger, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("TP_RESPONSAVEL").AsString, enuContainerDataType.ctString, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("NR_DOCUMENTO_RESPONSAVEL").AsString, enuContainerDataType.ctString, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("NM_RESPONSAVEL").AsString, enuContainerDataType.ctString, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("DT_INICIO_VIGENCIA").AsDate, enuContainerDataType.ctDate, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("DT_FIM_VIGENCIA").AsDate, enuContainerDataType.ctDate, False) & _
                " , " & fugAjustaCampoSQL(.FieldByName("DS_ALTERACAO").AsString, enuContainerDataType.ctString, False) & _
                ")"

                If Not supCreateRecordset(lclsql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo GravaResponsaveis_Error

                .MoveNext()

            End While
        End With

        If llTransFlag Then
            supCommitTrans()
            ' Clearing the flag after the commit keeps the handler from trying to roll back a
            ' transaction that has already been committed.
            llTransFlag = False
        End If

        Return True

' When this method owns the transaction, the handler rolls it back and shows the translated error,
' and the method returns the False set at the start. Otherwise it re-raises the error number so
' the caller's own handler can deal with its transaction.
GravaResponsaveis_Error:
        If llTransFlag Then
            Call supRollback()

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Else
            Err.Raise(Err.Number)
        End If

    End Function

    ''' <summary>
    ''' Deletes every responsible row for the current PKID, using the same transaction ownership
    ''' rule as GravaResponsaveis. It does not touch the cached cResponsaveis, so a later
    ''' GravaResponsaveis call would insert the cached rows again.
    ''' </summary>
    Public Function ExcluiResponsaveis() As Boolean

        On Error GoTo ExcluiResponsaveis_Error

        Dim lclsql As String
        Dim llTransFlag As Boolean

        llTransFlag = Not (glbInTransacao)

        ExcluiResponsaveis = False

        If llTransFlag Then
            supBeginTrans()
        End If

        lclsql = "" & _
        " DELETE FROM CONTRATO_RESPONSAVEL" & _
        " WHERE FK_CONTRATO = " & PKID

        If Not supCreateRecordset(lclsql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo ExcluiResponsaveis_Error

        If llTransFlag Then
            supCommitTrans()
            llTransFlag = False
        End If

        Return True

ExcluiResponsaveis_Error:
        If llTransFlag Then
            Call supRollback()

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Else
            Err.Raise(Err.Number)
        End If

    End Function

#End Region

#Region " CONTAINER RECORDSET VALIDATION METHODS "

    ''' <summary>
    ''' Returns True when no CONTRATO row with this PKID has a null FL_RESPONSAVEL_ASSINOU. That
    ''' covers a contract whose flag is filled and also a PKID that matches no row at all.
    ''' </summary>
    Public Function funCombosAudespGravados() As Boolean
        Dim lcl As String = "SELECT 1 FROM CONTRATO "
        Dim lcMyContainer As New SULibrary.clsContainer

        lcl = lcl & " WHERE PKID = " & PKID
        lcl = lcl & " AND FL_RESPONSAVEL_ASSINOU IS NULL"

        lcMyContainer.LoadFromSQL(lcl, Nothing, 0, False)
        funCombosAudespGravados = lcMyContainer.EOF

        Return funCombosAudespGravados
    End Function

    ''' <summary>
    ''' Returns True when any pedido de empenho row joins a CONTRATO_ITEM row of this process. All
    ''' conditions sit in the ON clause and there is no WHERE, so parLoteitens is appended raw after
    ''' the last AND condition and must itself begin with AND.
    ''' </summary>
    Public Function funPossuiPedidoEmpenhoFornecedorLoteItem(parLoteitens As String) As Boolean
        Dim lcl As String = Nothing
        Dim lcMyContainer As New SULibrary.clsContainer
        '
        lcl += " SELECT 1 FROM DATAVIEW_PEDIDOEMPENHO AS P "
        lcl += " INNER JOIN CONTRATO_ITEM AS C ON  "
        lcl += "      C.CD_UG = P.CDUG  "
        lcl += "  AND C.DT_ANO_PROCESSO = P.DTANOPROCESSO  "
        lcl += "  AND C.NR_PROCESSO = P.NRPROCESSO  "
        lcl += "  AND C.CD_FORNECEDOR = P.CDFORNECEDOR "
        lcl += "  AND C.NR_LOTE = p.Lote "
        lcl += "  AND C.NR_ITEM = P.nrItem "
        lcl += "  AND C.CD_DESPESA = P.cdDespesa "

        ' DtAnoProcesso is converted with CInt so the year is written as a plain integer.
        lcl += "  AND C.DT_ANO_PROCESSO = " & (CInt(DtAnoProcesso))
        lcl += "  AND C.NR_PROCESSO = " & NrProcesso

        lcl += parLoteitens

        lcMyContainer.LoadFromSQL(lcl, Nothing, 0, False)
        funPossuiPedidoEmpenhoFornecedorLoteItem = Not lcMyContainer.EOF

        Return funPossuiPedidoEmpenhoFornecedorLoteItem
    End Function

    ''' <summary>
    ''' Looks for CONTRATO_ITEM rows of the same unit, supplier, process and process type that use
    ''' one of the expenses in parDespesas, given as a comma-separated list for IN. A row counts
    ''' only when its year, number and instrument type all differ from this contract's.
    ''' </summary>
    Public Function ValidaEmpenhoContrato(ByVal parDespesas As String) As Boolean
        Dim lclSql As String = ""
        Dim lcMyContainer As New SULibrary.clsContainer

        ValidaEmpenhoContrato = True
        lclSql += " SELECT DT_ANO_INSTRUMENTO_CONTRATUAL as ano "
        lclSql += "      , NR_INSTRUMENTO_CONTRATUAL as numero"
        lclSql += "      , CD_DESPESA as despesa FROM CONTRATO_ITEM "
        lclSql += "  WHERE CD_UG = " & UnidadeGestora
        lclSql += "    AND CD_FORNECEDOR = " & cdFornecedor
        lclSql += "    AND CD_DESPESA in ( " & parDespesas & " )"
        lclSql += "    AND NR_PROCESSO = " & NrProcesso
        lclSql += "    AND DT_ANO_PROCESSO = " & CInt(DtAnoProcesso)
        lclSql += "    AND CD_TIPO_PROCESSO = " & CInt(cdTipoProcesso)

        lclSql += "    AND DT_ANO_INSTRUMENTO_CONTRATUAL <> " & CInt(ano)
        lclSql += "    AND NR_INSTRUMENTO_CONTRATUAL <> " & Numero
        lclSql += "    AND TP_INSTRUMENTO_CONTRATUAL <> " & CInt(tpInstrumentoContratual)

        lcMyContainer.LoadFromSQL(lclSql, Nothing, 0, False)

        ' Only the first matching row is reported in the message. Any match makes the method
        ' return False.
        If Not lcMyContainer.EOF Then
            supSMsgBox("Foi identificado que já existe o Contrato " & lcMyContainer.FieldByName("ano").AsInteger & "/" & lcMyContainer.FieldByName("numero").AsInteger & " para a Despesa " & lcMyContainer.FieldByName("despesa").AsInteger & ". Para prestação de Contas dos Ajustes Contratos no Sistema Audesp  é obrigatório o envio do Empenho relacionado ao Pedido de Empenho emitido para o fornecedor  do Contrato e não poderá ser enviado o mesmo Empenho para ajustes diferentes.", vbExclamation)
            ValidaEmpenhoContrato = False
        End If

        lcMyContainer = Nothing

        Return ValidaEmpenhoContrato

    End Function

    ''' <summary>
    ''' True when EXECUCAOAUDESP has at least one row for this unit, licitation process and
    ''' contract.
    ''' </summary>
    Public Function funTemExecucaoAUDESP() As Boolean
        Dim lclSql As String = ""
        Dim lcMyContainer As New SULibrary.clsContainer

        lclSql += " SELECT 1 FROM EXECUCAOAUDESP "
        lclSql += " WHERE CD_UNIDADE_GESTORA = " & UnidadeGestora
        lclSql += "   AND FK_PROCESSOLICITATORIO = " & FK_PROCESSOLICITATORIO
        lclSql += "   AND FK_CONTRATO = " & PKID
        lcMyContainer.LoadFromSQL(lclSql, Nothing, 0, False)
        funTemExecucaoAUDESP = Not lcMyContainer.EOF

        Return funTemExecucaoAUDESP
    End Function

#End Region

    Private Sub Class_Initialize_VB6()

        'faz com que o container seja inicializado.
        'esse processo substitui o evento Class_Initializa do VB6
        subInicializaValores()
    End Sub

    ''' <summary>
    ''' Failures are shown to the user and are not raised, so callers cannot tell whether the object
    ''' was added.
    ''' </summary>
    Public Sub AdicionaRelacionamento(parObjeto As Object) Implements clsIConsulta.AdicionaRelacionamento
        Try
            glfRelacionamentos.Adiciona(parObjeto)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the global descriptors read by sugConsultaTabelaAS and then opens the search. glbCampo,
    ''' glbNomeColunas and glbTamanhoColunas line up by position, five entries each. glbRetorno
    ''' names the three values taken back from the chosen row.
    ''' </summary>
    Public Function Consulta(parForm As Object, Optional parValorFiltro As String = Nothing, Optional parExibeCadastraNovo As Boolean = True, Optional parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements clsIConsulta.Consulta
        Try
            'cria nome da consulta
            glbTituloConsulta = "Consulta Contratos"

            glbCampo = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual nrProcesso nmFantasia"
            glbNomeColunas = "[UG] [Ano] [Contrato] [Processo] [Nome Fantasia]"
            glbTamanhoColunas = "[06] [06] [10] [10] [60]"
            glbRetorno = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual"

            glbSQL = Nothing
            glbSQL += "SELECT IC.dtAnoInstrumentoContratual AS dtAnoInstrumentoContratual,"
            glbSQL += "       IC.nrProcesso AS nrProcesso,"
            ' Pads the unit code to four digits. For example, 12 becomes '0012'.
            glbSQL += "       RIGHT('0000' + CAST(IC.cdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora,"
            glbSQL += "       IC.nrInstrumentoContratual AS nrInstrumentoContratual,"
            glbSQL += "       F.nmFantasia AS nmFantasia"
            ' Me.SQL supplies the FROM, JOIN and WHERE part shared with Existe.
            glbSQL += Me.SQL
            ' Sorts by year ascending, then process number descending, then contract number
            ' ascending.
            glbSQL += " ORDER BY IC.dtAnoInstrumentoContratual, IC.nrProcesso DESC, IC.nrInstrumentoContratual"

            sugConsultaTabelaAS(parForm, Nothing, 10000.0F, Nothing, "", "", "", False, parMensagemInclusaoNovoRegistro, False)

            ' A non-empty glbItemSelect means a row was picked. The three supRetiraRetorno calls
            ' supply the unit, year and number in the argument order InicializaContainer takes.
            If glbItemSelect <> String.Empty Then
                InicializaContainer(supRetiraRetorno,
                                    supRetiraRetorno,
                                    supRetiraRetorno)

                Consulta = True
            Else
                Consulta = False
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Consulta = False
        End Try
    End Function

    ''' <summary>
    ''' parMensagem is set before the query so the caller has the text whenever the result is Nao.
    ''' Sim is returned only when a row matches, and the object is then reloaded from that row.
    ''' </summary>
    Public Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta Implements clsIConsulta.Existe
        Dim lcrs As VBLibrary.DAORecordset = Nothing

        Try
            parMensagem = "Contrato não cadastrado."

            If Not supCreateRecordset("" & _
                                      "SELECT IC.dtAnoInstrumentoContratual," & _
                                      "       IC.cdUnidadeGestora," & _
                                      "       IC.nrInstrumentoContratual" & _
                                      Me.SQL & _
                                      "   AND IC.nrInstrumentoContratual = " & Numero _
            , 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lcrs) Then

                Existe = enuTipoRetornoConsulta.Nao

            Else

                ' The recordset is closed in both branches before the result is set.
                If Not lcrs.EOF Then

                    InicializaContainer(lcrs("cdUnidadeGestora").Value,
                                        lcrs("dtAnoInstrumentoContratual").Value,
                                        lcrs("nrInstrumentoContratual").Value)

                    lcrs.Close()
                    Existe = enuTipoRetornoConsulta.Sim
                Else
                    lcrs.Close()
                    Existe = enuTipoRetornoConsulta.Nao
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Existe = enuTipoRetornoConsulta.Nao
        End Try

    End Function

    Public Property Relacionamentos() As clsListaObjeto Implements clsIConsulta.Relacionamentos
        Get
            Relacionamentos = glfRelacionamentos
        End Get
        Set(value As clsListaObjeto)
            glfRelacionamentos = value
        End Set
    End Property

    Public Sub RemoveRelacionamento(parObjeto As Object) Implements clsIConsulta.RemoveRelacionamento
        Try
            glfRelacionamentos.Remove(parObjeto)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub RemoveTodosRelacionamentos() Implements clsIConsulta.RemoveTodosRelacionamentos
        Try
            glfRelacionamentos.RemoveTodos()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query tail shared by Consulta and Existe. The join to PermissaoUsuarioXUG keeps
    ''' only the units where the current user has inPossuiPermissao = -1.
    ''' </summary>
    Private ReadOnly Property SQL As String Implements clsIConsulta.SQL
        Get
            Dim lcl As String = ""

            SQL = Nothing

            SQL += "  FROM InstrumentoContratual IC"

            SQL += " INNER JOIN Fornecedor F"
            SQL += "    ON IC.cdFornecedor = F.cdFornecedor"

            SQL += " INNER JOIN PermissaoUsuarioXUG PUG"
            SQL += "    ON IC.cdUnidadeGestora = PUG.cdUnidadeGestora"
            SQL += "   AND PUG.cdUsuario = " & glbCdUsuario
            SQL += "   AND PUG.inPossuiPermissao = -1"

            lcl = Nothing
            '
            glfRelacionamentos.Primeiro()
            Do While glfRelacionamentos.TemRegistros
                If TypeOf glfRelacionamentos.Objeto Is clsProcessoLicitatorio Then
                    lcl &= "  AND IC.dtAnoProcesso = " & glfRelacionamentos.Objeto.DtAnoProcesso
                    lcl &= "  AND IC.cdTipoProcesso = " & glfRelacionamentos.Objeto.cdTipoProcesso
                    lcl &= "  AND IC.nrProcesso = " & glfRelacionamentos.Objeto.NrProcesso
                End If
                glfRelacionamentos.Proximo()
            Loop

            ' The relationship filters are collected before WHERE but appended after it, because
            ' each one starts with AND.
            SQL += " WHERE IC.tpInstrumentoContratual = 1"
            ' An ano of 0 means any year, and a UnidadeGestora of -1 means any unit.
            If ano <> 0 Then SQL += " AND IC.dtAnoInstrumentoContratual = " & ano
            ' Unit codes of 9990 and above are excluded whatever the other filters are.
            SQL += " AND IC.cdUnidadeGestora < 9990"
            If UnidadeGestora <> -1 Then SQL += " AND IC.cdUnidadeGestora = " & UnidadeGestora
            SQL += lcl
            ' The free filter goes last. It is expected to start with AND, which the Where setter
            ' arranges through fugRetornaClausulaWhere.
            If glfWhere <> String.Empty Then SQL += glfWhere

        End Get
    End Property

    ''' <summary>
    ''' The setter normalises the text with "AND" before storing it, so the SQL property can append
    ''' it directly.
    ''' </summary>
    Private Property Where As String Implements clsIConsulta.Where
        Get
            Where = glfWhere
        End Get
        Set(value As String)
            glfWhere = fugRetornaClausulaWhere(value, "AND")
        End Set
    End Property

End Class
