' Checks and maintenance routines over the procurement database. They validate a bid object's item
' and lot composition against a named characteristic, block a later step while proposals still
' lack a winner decision, and turn disqualification records into cancellation records. They also
' convert UnidadeGestora.dtAno from a date column to an integer year and re-propagate a quoted
' unit value to later classification rows. The database routines share the global
' glbDatabase/glbDataBaseODBC handles, and failures are reported through supSMsgBox.
' funRegravaClassificacoesPosterioresExclui drives funRegravaClassificacoesPosteriores once per
' selected classification row.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports [AS].Comum

Partial Public Module modLCLIB
    ''' <summary>
    ''' Scans the container once to learn whether every row has the same lot, then checks the
    ''' characteristic against that flag and the row count; e.g. lots 1,1,2 give bolLoteUnico False
    ''' with Count 3, so "Lotes" passes and "Itens" fails. The scan leaves the container positioned
    ''' at EOF for the caller. An empty container is accepted, and an unrecognised characteristic
    ''' returns False with a generic message.
    ''' </summary>
    Public Function funValidaCaracteristicaObjeto_TCERS(ByVal parItemObjeto As SULibrary.clsContainer, ByVal parCaracteristicaObjeto As String, ByVal parinMaiorDescontoTabela As Short) As Boolean
        Try
            funValidaCaracteristicaObjeto_TCERS = False

            ' With no rows there is nothing to validate, so the Else branch returns True for any
            ' characteristic.
            If parItemObjeto.Count > 0 Then
                Dim bolLoteUnico As Boolean = True
                parItemObjeto.MoveFirst()
                If Not parItemObjeto.EOF Then
                    Dim intPrimeiroLote As Integer
                    ' parinMaiorDescontoTabela = -1 selects the NR_LOTE column; any other value
                    ' reads the Lote column, both here and inside the loop.
                    If parinMaiorDescontoTabela = -1 Then
                        intPrimeiroLote = parItemObjeto.FieldByName("NR_LOTE").AsInteger
                    Else
                        intPrimeiroLote = parItemObjeto.FieldByName("Lote").AsInteger
                    End If
                    ' Every row is compared with the first lot and the loop never breaks early, so
                    ' the cursor always ends at EOF.
                    Do While Not parItemObjeto.EOF
                        If parinMaiorDescontoTabela = -1 Then
                            If parItemObjeto.FieldByName("NR_LOTE").AsInteger <> intPrimeiroLote Then
                                bolLoteUnico = False
                            End If
                        Else
                            If parItemObjeto.FieldByName("Lote").AsInteger <> intPrimeiroLote Then
                                bolLoteUnico = False
                            End If
                        End If
                        parItemObjeto.MoveNext()
                    Loop
                End If

                ' The characteristic must equal one of these four literals exactly; anything else
                ' falls through with the result still False and reaches the generic message below.
                If parCaracteristicaObjeto = "Item Único" Then
                    ' Only the row count matters here, so a single row passes whatever its lot is.
                    If parItemObjeto.Count = 1 Then
                        funValidaCaracteristicaObjeto_TCERS = True
                    End If
                ElseIf parCaracteristicaObjeto = "Itens" Then
                    If bolLoteUnico And parItemObjeto.Count > 1 Then
                        funValidaCaracteristicaObjeto_TCERS = True
                    End If
                ElseIf parCaracteristicaObjeto = "Lote Único" Then
                    ' Unlike "Itens", no minimum count is required, so one row in one lot also
                    ' passes.
                    If bolLoteUnico Then
                        funValidaCaracteristicaObjeto_TCERS = True
                    End If
                ElseIf parCaracteristicaObjeto = "Lotes" Then
                    ' Requires at least two distinct lot numbers; the Count > 1 test is implied by
                    ' that but is checked as well.
                    If Not bolLoteUnico And parItemObjeto.Count > 1 Then
                        funValidaCaracteristicaObjeto_TCERS = True
                    End If
                End If

                ' The message matches the characteristic that failed, so the user sees which rule
                ' was broken.
                If Not funValidaCaracteristicaObjeto_TCERS Then
                    If parCaracteristicaObjeto = "Item Único" Then
                        supSMsgBox("Conforme regra do TCE/RS, a característica do objeto informado no edital (" & parCaracteristicaObjeto & ") permite apenas a vinculação de um único Item.", vbExclamation)
                    ElseIf parCaracteristicaObjeto = "Itens" Then
                        supSMsgBox("Conforme regra do TCE/RS, a característica do objeto informado no edital (" & parCaracteristicaObjeto & ") permite apenas a vinculação de dois ou mais Itens em um único Lote.", vbExclamation)
                    ElseIf parCaracteristicaObjeto = "Lote Único" Then
                        supSMsgBox("Conforme regra do TCE/RS, a característica do objeto informado no edital (" & parCaracteristicaObjeto & ") permite apenas a vinculação de um ou mais Itens em um único Lote.", vbExclamation)
                    ElseIf parCaracteristicaObjeto = "Lotes" Then
                        supSMsgBox("Conforme regra do TCE/RS, a característica do objeto informado no edital (" & parCaracteristicaObjeto & ") permite apenas a vinculação de dois ou mais Lotes.", vbExclamation)
                    Else
                        supSMsgBox("Característica do objeto inválido.", vbExclamation)
                    End If
                End If
            Else
                funValidaCaracteristicaObjeto_TCERS = True
            End If
        Catch ex As Exception
            ' On an exception the function returns whatever was last assigned to it, which is
            ' False unless a branch had already set True.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Lists the process's proposals whose winner flag is still empty, joined to supplier,
    ''' classification and product for display. If any exist, it shows them in a grid and returns
    ''' False, with parDeliberacaoHomologacao naming the step being attempted in the message.
    ''' Otherwise it returns True.
    ''' </summary>
    Public Function funValicaClassificacaoAdjudicacao(ByVal pardtAnoProcesso As Short, ByVal parcdTipoProcesso As Short, ByVal parNrProcesso As Int32, ByVal parDeliberacaoHomologacao As String) As Boolean
        Dim strComando As String = ""
        Dim ctrPropostas As New SULibrary.clsContainer

        Try
            funValicaClassificacaoAdjudicacao = False

            strComando = Nothing
            ' Code and name are concatenated and cut to 50 characters, so long supplier or product
            ' names appear truncated in the grid.
            strComando &= " SELECT LEFT(CAST(F.cdFornecedor AS VARCHAR(MAX)) + ' - ' + CAST(F.nmFornecedor AS VARCHAR (MAX)),50) AS Fornecedor, "
            strComando &= "        P.Lote, "
            strComando &= "        P.nrItemProposta as Item, "
            strComando &= "        LEFT(CAST(PROD.cdMaterial AS VARCHAR(MAX)) + ' - ' + CAST(PROD.daMaterial AS VARCHAR (MAX)),50) AS Produto"
            strComando &= " FROM PROPOSTA P INNER JOIN FORNECEDOR F"
            strComando &= "     ON F.cdFornecedor = P.cdFornecedor"
            ' The inner join to CLASSIFICACAOPROPOSTA means only proposals that have a
            ' classification row for the same supplier, lot and item are listed.
            strComando &= " INNER JOIN CLASSIFICACAOPROPOSTA CP"
            strComando &= "     ON CP.dtAnoProcesso = P.dtAnoProcesso"
            strComando &= "     AND CP.cdTipoProcesso = P.cdTipoProcesso"
            strComando &= "     AND CP.nrProcesso = P.nrProcesso"
            strComando &= "     AND CP.cdFornecedor = P.cdFornecedor"
            strComando &= "     AND CP.Lote = P.Lote"
            strComando &= "     AND CP.nrItem = P.nrItemProposta"
            strComando &= " INNER JOIN PRODUTO PROD"
            strComando &= "     ON PROD.cdMaterial = CP.cdMaterial"
            ' The numeric parameters are appended straight into the SQL text.
            strComando &= " WHERE P.dtAnoProcesso = " & pardtAnoProcesso
            strComando &= " AND P.cdTipoProcesso = " & parcdTipoProcesso
            strComando &= " AND P.nrProcesso = " & parNrProcesso
            ' Only an empty-string inVencedor counts as undecided; in SQL a NULL does not equal ''
            ' and is not listed.
            strComando &= " AND P.inVencedor = ''"

            ctrPropostas.LoadFromSQL(strComando, Nothing, 0, False)

            If ctrPropostas.Count > 0 Then
                Global.[AS].Comum.frmMsgBoxGrid.ShowForm("Os itens listados abaixo não foram adjudicados." & vbNewLine & vbNewLine & _
                "Acesse a Ajudicação e indique se o fornecedor é vencedor ou não dos itens antes de efetuar a " & parDeliberacaoHomologacao & ". " & vbNewLine, "Propostas", ctrPropostas, False, False, False, True, True, Nothing, False)
            Else
                funValicaClassificacaoAdjudicacao = True
            End If

            ' Returns False on an exception as well, because the result was set to False before
            ' the query.
            ctrPropostas = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Creates and saves a cancellation record for every disqualification row, reading the modality
    ''' from the process and the adjudicated quantity and quoted value from the matching proposal.
    ''' The cancelled quantity is what was adjudicated minus what funQtdeEmpenhadaRP reports as
    ''' already committed; e.g. 100 adjudicated and 30 committed give 70, and at 2.5 each
    ''' vlCancelado is 175. The query has no filter, so every disqualification row is processed on
    ''' each call.
    ''' </summary>
    Public Sub subAtualizaCancelamentoVencedorLicitacao()
        Dim objRsVencedorLic As VBLibrary.DAORecordset
        Dim objPedidoEmpenho As New clsPedidoEmpenho

        Try
            ' If the query fails the routine leaves without a message of its own.
            If Not supConsultaSQL(Nothing & _
            " SELECT PL.cdTipoModalidade, RD.* " & _
            " ,P.qtItemAdjudicado, P.vlCotacaoProposta " & _
            " FROM REGISTRODESCLASSIFICADO RD " & _
            " INNER JOIN PROCESSOLICITATORIO PL" & _
            "    ON PL.dtAnoProcesso = RD.dtAnoProcesso" & _
            "   AND PL.cdTipoProcesso = RD.cdTipoProcesso" & _
            "   AND PL.nrProcesso = RD.nrProcesso" & _
            " INNER JOIN PROPOSTA P" & _
            "    ON P.dtAnoProcesso = RD.dtAnoProcesso" & _
            "   AND P.cdTipoProcesso = RD.cdTipoProcesso" & _
            "   AND P.nrProcesso = RD.NrProcesso" & _
            "   AND P.Lote = RD.Lote" & _
            "   AND P.nrItemProposta = RD.nrItem" & _
            "   AND P.cdFornecedor = RD.cdFornecedor", 0, glbDataBaseODBC, objRsVencedorLic) Then Exit Sub

            Do While Not objRsVencedorLic.EOF
                Dim objCancelamentoVenc As New clsCancelamentoVencLic
                objCancelamentoVenc.Inicializa(CShort(objRsVencedorLic("DtAnoProcesso").Value), _
                                               CInt(objRsVencedorLic("NrProcesso").Value), _
                                               CShort(objRsVencedorLic("cdTipoProcesso").Value), _
                                               CShort(objRsVencedorLic("cdTipoModalidade").Value), _
                                               CShort(objRsVencedorLic("Lote").Value), _
                                               CShort(objRsVencedorLic("nrItem").Value), _
                                               CInt(objRsVencedorLic("cdFornecedor").Value))
                objCancelamentoVenc.cdFornecedor = CInt(objRsVencedorLic("cdFornecedor").Value)
                objCancelamentoVenc.cdTipoModalidade = CShort(objRsVencedorLic("cdTipoModalidade").Value)
                objCancelamentoVenc.cdTipoProcesso = CShort(objRsVencedorLic("cdTipoProcesso").Value)
                objCancelamentoVenc.dtAnoProcesso = CShort(objRsVencedorLic("DtAnoProcesso").Value)
                objCancelamentoVenc.nrProcesso = CInt(objRsVencedorLic("NrProcesso").Value)
                ' The reason text is cut to 250 characters before it is stored.
                objCancelamentoVenc.dsMotivo = Left(CStr(objRsVencedorLic("dsDesclassificacao").Value), 250)
                objCancelamentoVenc.dtCancelamento = CDate(objRsVencedorLic("dtDesclassificacao").Value)
                With objCancelamentoVenc
                    ' A NULL price-table reference is stored as 0.
                    .FK_TABELA_PRECO_PROCESSO = CInt(If(IsNull(objRsVencedorLic("FK_TABELA_PRECO_PROCESSO").Value), 0, objRsVencedorLic("FK_TABELA_PRECO_PROCESSO").Value))
                    .nrItem = objRsVencedorLic("nrItem").Value
                    .nrLote = objRsVencedorLic("Lote").Value

                    ' Lote is converted with CInt for the committed-quantity lookup, while
                    ' Inicializa receives it through CShort.
                    .qtItemCancelado = objRsVencedorLic("qtItemAdjudicado").Value - (objPedidoEmpenho.funQtdeEmpenhadaRP(CShort(objRsVencedorLic("DtAnoProcesso").Value), CInt(objRsVencedorLic("NrProcesso").Value), CInt(objRsVencedorLic("Lote").Value), CInt(objRsVencedorLic("nrItem").Value), 0))

                    .vlCancelado = .qtItemCancelado * objRsVencedorLic("vlCotacaoProposta").Value
                End With
                ' The first failed save stops the loop, leaving later rows unprocessed; rows
                ' already saved are kept and the recordset is still closed below.
                If Not objCancelamentoVenc.Grava(Nothing) Then Exit Do

                objRsVencedorLic.MoveNext()
            Loop

            objPedidoEmpenho = Nothing
            objRsVencedorLic.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' When UNIDADEGESTORA.dtAno has a date-like type, this rebuilds it as an integer year inside
    ''' one transaction. It collapses rows that end up sharing the same unit and year, then adds a
    ''' primary key on (CdUnidadeGestora, DtAno). Failed steps after the transaction opens jump to
    ''' error_Rollback, which rolls back and then falls into the error message. If the catalog query
    ''' itself fails, execution skips straight to the message.
    ''' </summary>
    Public Sub subVerificaEstruturaTabelaUG()
        Dim objRsUG As VBLibrary.DAORecordset
        Dim objRsUGDup As VBLibrary.DAORecordset

        On Error GoTo error_Renamed
        ' The catalog query matches user tables ('U') named UNIDADEGESTORA whose dtAno column type
        ' name contains "date".
        If supConsultaSQL(Nothing & _
         " SELECT SC.XTYPE, SO.XTYPE FROM SYS.SYSCOLUMNS SC" & _
         " INNER JOIN SYS.sysobjects SO" & _
         "    ON SO.ID = SC.ID" & _
         " INNER JOIN SYS.types ST" & _
         "    ON ST.system_type_id = SC.XTYPE" & _
         " WHERE SO.xtype = 'U'" & _
         "   AND SO.NAME LIKE 'UNIDADEGESTORA'" & _
         "   AND SC.NAME LIKE 'dtAno'" & _
         "   AND ST.NAME LIKE '%date%'", 0, glbDataBaseODBC, objRsUG) Then

            ' No row means the column is already non-date, so nothing changes and the recordset is
            ' closed at the exit below.
            If Not objRsUG.EOF Then

                'Problema com estrutura tabela unidade gestora
                If Not supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, 0, "UNIDADEGESTORA", "", 2) Then GoTo error_Renamed
                supBeginTrans()
                If Not supExecutaSQL("Alter Table UnidadeGestora Add DtAux Varchar(20) Null", 512, glbDataBaseODBC) Then GoTo error_Rollback
                ' Casting datetime to int gives the day count from SQL Server's 1900-01-01 base,
                ' so a year held as a day offset (count 2024) is kept as is, while a real date
                ' such as 2024-03-05 (count above the current year) is reduced with YEAR to 2024.
                If Not supExecutaSQL(Nothing & _
                                     " UPDATE UnidadeGestora " & _
                                     " Set DtAux = CASE WHEN cast(cast(DtAno as datetime) as int) > YEAR(GETDATE())" & _
                                     "                 THEN  year(DtAno)" & _
                                     "              ELSE cast(cast(DtAno as datetime) as int) END", 512, glbDataBaseODBC) Then GoTo error_Rollback
                If Not supExecutaSQL("Alter Table UnidadeGestora Drop Column DtAno", 512, glbDataBaseODBC) Then GoTo error_Rollback
                ' The column is dropped and re-added rather than retyped, and the default 0 lets a
                ' NOT NULL column be added to a table that already has rows before DtAux is copied
                ' in.
                If Not supExecutaSQL("Alter Table UnidadeGestora Add DtAno int not null default 0", 512, glbDataBaseODBC) Then GoTo error_Rollback
                If Not supExecutaSQL("Update UnidadeGestora Set DtAno = DtAux", 512, glbDataBaseODBC) Then GoTo error_Rollback
                If Not supExecutaSQL("Alter Table UnidadeGestora Drop Column DtAux", 512, glbDataBaseODBC) Then GoTo error_Rollback

                'TRATAMENTO PARA CASO EXISTA UMA UG COM O MESMO ANO MAIS DE 1 VEZ
                If Not supConsultaSQL(Nothing & _
                   " SELECT CDUNIDADEGESTORA, DTANO, COUNT(DTANO)" & _
                   " FROM UnidadeGestora" & _
                   " GROUP BY CDUNIDADEGESTORA, DTANO" & _
                   " HAVING Count(dtAno) > 1", 0, glbDataBaseODBC, objRsUGDup) Then GoTo error_Rollback

                ' Deduplication copies the whole table to UNIDADEGETORA_BKP_DUP, empties
                ' UnidadeGestora and reinserts one row per (cdUnidadeGestora, dtAno) group. Each
                ' other column comes from a TOP 1 subquery over that group's backup rows, and the
                ' backup table is then dropped.
                If Not objRsUGDup.EOF Then
                    'COPIA PARA TABELA TEMPORÁRIA
                    If Not supExecutaSQL(Nothing & _
                      " SELECT *" & _
                      " INTO UNIDADEGETORA_BKP_DUP" & _
                      " FROM UnidadeGestora", 0, glbDataBaseODBC) Then GoTo error_Rollback

                    'DELETA PARA PODER REINSERIR SEM DUPLICIDADE
                    If Not supExecutaSQL("DELETE UNIDADEGESTORA", 0, glbDataBaseODBC) Then GoTo error_Rollback

                    'INSERE SEM DUPLICIDADE
                    If Not supExecutaSQL(Nothing & _
                    " INSERT INTO UNIDADEGESTORA (cdUnidadeGestora,dsUnidadeGestora, idTipoInstituicao,cdUGTCE,nrCNPJ,dtAno)" & _
                    " SELECT cdUnidadeGestora," & _
                    "       (SELECT TOP 1 DSUNIDADEGESTORA FROM UNIDADEGETORA_BKP_DUP" & _
                    "        WHERE cdUnidadeGestora = UG.cdUnidadeGestora" & _
                    "          AND DTANO = UG.DTANO)," & _
                    "       (SELECT TOP 1 idTipoInstituicao FROM UNIDADEGETORA_BKP_DUP" & _
                    "        WHERE cdUnidadeGestora = UG.cdUnidadeGestora" & _
                    "          AND DTANO = UG.DTANO)," & _
                    "       (SELECT TOP 1 cdUGTCE FROM UNIDADEGETORA_BKP_DUP" & _
                    "        WHERE cdUnidadeGestora = UG.cdUnidadeGestora" & _
                    "          AND DTANO = UG.DTANO)," & _
                    "       (SELECT TOP 1 nrCNPJ FROM UNIDADEGETORA_BKP_DUP" & _
                    "        WHERE cdUnidadeGestora = UG.cdUnidadeGestora" & _
                    "        AND DTANO = UG.DTANO)," & _
                    "        dtAno FROM UNIDADEGETORA_BKP_DUP UG GROUP BY cdUnidadeGestora, dtAno", 0, glbDataBaseODBC) Then GoTo error_Rollback

                    'DELETA TEMPORÁRIA
                    If Not supExecutaSQL("DROP TABLE UNIDADEGETORA_BKP_DUP", 0, glbDataBaseODBC) Then GoTo error_Rollback
                End If

                'AJUSTA BANCO
                If Not supExecutaSQL("Alter Table UnidadeGestora Add Constraint ChUnidadeGestora Primary Key (CdUnidadeGestora, DtAno)", 512, glbDataBaseODBC) Then GoTo error_Rollback
                ' Commit happens only after the primary key is in place, so the type change,
                ' deduplication and key are kept or discarded together.
                supCommitTrans()
            End If

            ' Reached both when no change was needed and after a successful commit.
            objRsUG.Close()
            Exit Sub

' This label sits inside the If, so only the GoTo jumps reach it; after the rollback, control
' falls through to the error message.
error_Rollback:
            supRollback()
        End If

error_Renamed:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Selects the supplier's classification rows for the process that carry the classification
    ''' date chosen by the subquery among dates before parDtTermo. It then calls
    ''' funRegravaClassificacoesPosteriores for each row, ordered by lot, item and ordem, passing
    ''' that row's date and quoted value. The first failed call returns False.
    ''' </summary>
    Public Function funRegravaClassificacoesPosterioresExclui(ByVal parAnoProcesso As Short, ByVal parNrProcesso As Int32, ByVal parcdFornecedor As Int32, ByVal parDtTermo As Date, ByVal parTipoRegistro As String) As Boolean
        Dim strComando As String = ""
        Dim objRsClassificacao As VBLibrary.DAORecordset

        Try
            funRegravaClassificacoesPosterioresExclui = False

            strComando = "SELECT C1.vlCotacaoProposta, C1.LOTE, C1.nrItem, C1.DtClassificacao, c1.ordem "
            strComando &= " FROM CLASSIFICACAOPROPOSTA C1"
            strComando &= " WHERE C1.dtAnoProcesso = " & parAnoProcesso
            strComando &= " AND C1.nrProcesso = " & parNrProcesso
            strComando &= " AND C1.cdFornecedor = " & parcdFornecedor
            ' "M" keeps types C and M; any other value, including an empty string, keeps C and R.
            If parTipoRegistro = "M" Then
                strComando &= " AND C1.tpRegistro in ('C', 'M')"
            Else
                strComando &= " AND C1.tpRegistro in ('C', 'R')"
            End If
            strComando &= " AND C1.dtClassificacao = (SELECT TOP 1 dtClassificacao "
            strComando &= "                           FROM CLASSIFICACAOPROPOSTA "
            strComando &= "                           WHERE dtAnoProcesso = C1.dtAnoProcesso "
            strComando &= "                           AND nrProcesso = C1.nrProcesso "
            strComando &= "                           AND cdFornecedor = C1.cdFornecedor "
            ' The date is rendered for SQL by supRetornaDataSQL from its string form.
            strComando &= "                           AND dtClassificacao < " & supRetornaDataSQL(CStr(parDtTermo)) & ")"
            strComando &= " ORDER BY C1.LOTE, C1.nrItem, c1.ordem "

            If Not supCreateRecordset(strComando, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRsLeituraCursor, glbPlataforma, objRsClassificacao) Then Exit Function

            Do While Not objRsClassificacao.EOF
                If Not funRegravaClassificacoesPosteriores(parAnoProcesso, parNrProcesso, parcdFornecedor, objRsClassificacao("Lote").Value, _
                    objRsClassificacao("nrItem").Value, objRsClassificacao("dtClassificacao").Value, objRsClassificacao("vlCotacaoProposta").Value, _
                    parTipoRegistro) Then Exit Function
                objRsClassificacao.MoveNext()
            Loop

            objRsClassificacao.Close()

            ' True is reached only when every lot and item was re-propagated without a failure.
            funRegravaClassificacoesPosterioresExclui = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Walks the supplier's classifications for one lot and item dated after parDtTermo, oldest
    ''' first, carrying parVlUnitario forward. A row whose proposal equals its previous quote gets
    ''' both values set to parVlUnitario. The first row whose values differ gets only
    ''' vlCotacaoAnterior updated, and processing stops there. E.g. with base 10, a row at 12/12
    ''' becomes 10/10, and a next row at previous 12, proposal 9 becomes previous 10, proposal 9,
    ''' ending the walk.
    ''' </summary>
    Public Function funRegravaClassificacoesPosteriores(ByVal parAnoProcesso As Short, ByVal parNrProcesso As Int32, _
                ByVal parcdFornecedor As Int32, ByVal parnrLote As Integer, ByVal parNrItem As Integer, ByVal parDtTermo As Date, ByVal parVlUnitario As Double, _
                ByVal parTipoRegistro As String) As Boolean

        Dim strComando As String = ""
        Dim objRsClassificacao As VBLibrary.DAORecordset

        Try
            funRegravaClassificacoesPosteriores = False

            ' Every key value is passed through fugAjustaCampoSQL with its data type before being
            ' placed in the SQL text.
            If Not supCreateRecordset("SELECT dtAnoProcesso, nrProcesso, cdFornecedor, LOTE, NRITEM, vlCotacaoProposta, vlCotacaoAnterior, ORDEM" & _
                                  " FROM CLASSIFICACAOPROPOSTA" & _
                                  " WHERE dtAnoProcesso = " & fugAjustaCampoSQL(CStr(parAnoProcesso), enuContainerDataType.dtInteger, False) & _
                                  " AND nrProcesso = " & fugAjustaCampoSQL(CStr(parNrProcesso), enuContainerDataType.dtInteger, False) & _
                                  " AND cdFornecedor = " & fugAjustaCampoSQL(CStr(parcdFornecedor), enuContainerDataType.dtInteger, False) & _
                                  " AND Lote = " & fugAjustaCampoSQL(CStr(parnrLote), enuContainerDataType.dtInteger, False) & _
                                  " AND nrItem = " & fugAjustaCampoSQL(CStr(parNrItem), enuContainerDataType.dtInteger, False) & _
                                  " AND dtClassificacao > " & fugAjustaCampoSQL(CStr(parDtTermo), enuContainerDataType.dtDate, False) & _
                                  " ORDER BY dtClassificacao", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRsLeituraCursor, glbPlataforma, objRsClassificacao) Then Exit Function

            Do While Not objRsClassificacao.EOF
                ' The WHERE clause includes ORDEM, so each UPDATE touches only the current
                ' classification row.
                strComando = " Where dtAnoProcesso = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("DtAnoProcesso").Value)), enuContainerDataType.dtInteger, False)
                strComando &= " AND nrProcesso = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("NrProcesso").Value)), enuContainerDataType.dtInteger, False)
                strComando &= " AND cdFornecedor = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("cdFornecedor").Value)), enuContainerDataType.dtInteger, False)
                strComando &= " AND Lote = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("Lote").Value)), enuContainerDataType.dtInteger, False)
                strComando &= " AND nrItem = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("nrItem").Value)), enuContainerDataType.dtInteger, False)
                strComando &= " AND ORDEM = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(objRsClassificacao("Ordem").Value)), enuContainerDataType.dtInteger, False)

                ' Differing values mean this row recorded its own price, so later rows keep their
                ' values.
                If objRsClassificacao("vlCotacaoProposta").Value <> objRsClassificacao("vlCotacaoAnterior").Value Then
                    ' The update is skipped when the previous quote already equals parVlUnitario,
                    ' but the function still returns True.
                    If objRsClassificacao("vlCotacaoAnterior").Value <> parVlUnitario Then
                        If Not supCreateRecordset("UPDATE CLASSIFICACAOPROPOSTA " & _
                                                  " SET vlCotacaoAnterior = " & supConverteNumeroFormatoAmericano(parVlUnitario) & _
                                                  strComando, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRsExecSQL, glbPlataforma) Then Exit Function
                    End If
                    funRegravaClassificacoesPosteriores = True
                    Exit Function
                Else
                    ' The numbers are formatted with supConverteNumeroFormatoAmericano before
                    ' being placed in the UPDATE text.
                    If Not supCreateRecordset("UPDATE CLASSIFICACAOPROPOSTA " & _
                                              " SET vlCotacaoAnterior = " & supConverteNumeroFormatoAmericano(parVlUnitario) & _
                                              " , vlCotacaoProposta = " & supConverteNumeroFormatoAmericano(parVlUnitario) & _
                                              strComando, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbRsExecSQL, glbPlataforma) Then Exit Function
                End If

                objRsClassificacao.MoveNext()
            Loop
            objRsClassificacao.Close()

            ' Also reached when no later classification exists, so an empty result counts as
            ' success.
            funRegravaClassificacoesPosteriores = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when all matches of the pattern, joined in order, reproduce the whole
    ''' text; e.g. pattern \d gives True on "123" but False on "12a", whose matches join to "12".
    ''' Matching is global and case-sensitive, and on an exception the function returns the Boolean
    ''' default False after the message.
    ''' </summary>
    Public Function fugAvaliaExpressaoRegular(ByVal parTexto As String, ByVal parExpressao As String) As Boolean
        Dim objExpressaoRegular As VB6RegExp
        Dim objRsVBAMatch As VB6MatchCollection
        Dim objItemVBAMatch As VB6Match
        Dim strValor As String = ""

        Try
            objExpressaoRegular = New VB6RegExp
            objExpressaoRegular.Pattern = parExpressao
            objExpressaoRegular.Global = True
            objExpressaoRegular.IgnoreCase = False

            If objExpressaoRegular.Test(parTexto) Then
                objRsVBAMatch = objExpressaoRegular.Execute(parTexto)

                strValor = Nothing
                For Each objItemVBAMatch In objRsVBAMatch
                    strValor &= objItemVBAMatch.Value
                Next objItemVBAMatch

                objExpressaoRegular = Nothing

                ' StrComp with CompareMethod.Binary makes the comparison exact and case-sensitive.
                Return (StrComp(strValor, parTexto, CompareMethod.Binary) = 0)
            Else
                Return False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
