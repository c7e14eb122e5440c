' Builds SQL text for report snapshots: expense requests of a process, contract amendments,
' price-registration (ATA) amendments and their items, and a bidding type lookup. Most functions
' write the text into the shared glbSQL and return it, so each call overwrites what the previous
' one left there. Argument values are concatenated straight into the SQL. On any exception a
' translated error message is shown and the function ends without a Return, so the caller receives
' Nothing. funSnapshot_TermoAditivoAta may first open a second ODBC connection into
' glbDatabaseODBCIAPR, and takes the database name from it for a cross-database join.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Imports System.Text

Partial Public Module modLCWORD

#Region "WORD Comum"
#Region "Solicitação"
    '-??-Solicitação
    Function funSnapshot_Solicitacao_Despesa(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, parExercicio, parDespesa) As String

        Try

            ' The first character of funCPintegrado(glbExercicio) picks the query. "N" reads
            ' Solicitacao alone, and any other value also joins MovimentoIntegracaoLCCP. Both
            ' branches filter the exercise year with glbParametro, not parExercicio.
            If Left(funCPintegrado(glbExercicio), 1) = "N" Then
                ' Returns nrReservaSaldoCP as a constant 0 so callers find the same column in both
                ' branches.
                glbSQL = "SELECT nrSolicitacao, cdDespesa, cdFonteRecurso, vlReservado as vlDespesa, dtSolicitacao, 0 as nrReservaSaldoCP, "
                ' inStatus 1 is labelled 'Solicitação' and every other value is labelled
                ' 'Dispensa'.
                glbSQL &= " iif(inStatus = 1, 'Solicitação', 'Dispensa') AS dsSolicitacao "
                glbSQL &= " FROM Solicitacao WHERE "
                glbSQL &= " Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL &= " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL &= " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                glbSQL &= " AND Solicitacao.nrEmpenho=0"
                glbSQL &= " AND Solicitacao.dtAnoExercicio = " & glbParametro
                glbSQL &= " AND Solicitacao.cdDespesa = " & parDespesa
            Else
                ' TOP 1 with the ORDER BY at the end returns only the first row, ordered by
                ' solicitation, expense, reservation number and then launch type.
                glbSQL = "SELECT TOP 1 Solicitacao.nrSolicitacao, Solicitacao.cdDespesa, Solicitacao.cdFonteRecurso, nrReservaSaldoCP, Solicitacao.vlReservado as vlDespesa, Solicitacao.dtSolicitacao, "
                glbSQL &= " idTipoLancamento, "
                glbSQL &= " iif(inStatus = 1, 'Solicitação', 'Dispensa') AS dsSolicitacao "
                glbSQL &= " FROM Solicitacao, MovimentoIntegracaoLCCP "

                ' Requests are matched to integration movements by process year, process number
                ' and expense code.
                glbSQL &= " WHERE Solicitacao.dtAnoProcesso = MovimentoIntegracaoLCCP.dtAnoProcesso "
                glbSQL &= " AND Solicitacao.nrProcesso = MovimentoIntegracaoLCCP.nrProcesso "
                glbSQL &= " AND Solicitacao.cdDespesa = MovimentoIntegracaoLCCP.cddespesa "

                glbSQL &= " AND Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL &= " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL &= " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                glbSQL &= " AND Solicitacao.dtAnoExercicio = " & glbParametro
                glbSQL &= " AND year(MovimentoIntegracaoLCCP.dtMovimento) = " & glbParametro

                glbSQL &= " AND Solicitacao.cdDespesa = " & parDespesa

                ' Only requests with nrEmpenho = 0 are kept.
                glbSQL &= " AND Solicitacao.nrEmpenho=0"
                ' Drops every reservation number that has a movement with idTipoLancamento = 2 for
                ' the same process, type and year. The subquery does not filter on parDespesa, so
                ' a type-2 movement under any expense of the process excludes that reservation
                ' number.
                glbSQL &= " and nrReservaSaldoCP "
                glbSQL &= " not in "
                glbSQL &= " (select nrReservaSaldoCP "
                glbSQL &= " FROM Solicitacao, MovimentoIntegracaoLCCP "

                glbSQL &= " WHERE Solicitacao.dtAnoProcesso = MovimentoIntegracaoLCCP.dtAnoProcesso "
                glbSQL &= " AND Solicitacao.nrProcesso = MovimentoIntegracaoLCCP.nrProcesso "
                glbSQL &= " AND Solicitacao.cdDespesa = MovimentoIntegracaoLCCP.cddespesa "

                glbSQL &= " AND Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL &= " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL &= " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                glbSQL &= " AND Solicitacao.dtAnoExercicio = " & glbParametro
                glbSQL &= " AND year(MovimentoIntegracaoLCCP.dtMovimento) = " & glbParametro
                glbSQL &= " AND idTipoLancamento = 2 )"

                glbSQL &= " order by nrSolicitacao, Solicitacao.cdDespesa, "
                glbSQL &= " MovimentoIntegracaoLCCP.nrReservaSaldoCP, idTipoLancamento "

            End If
            ' Returns the shared glbSQL, which stays set until the next call overwrites it.
            Return glbSQL


        Catch objException As Exception
            ' After the message the function returns Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    '-??-Solicitação
    Function funSnapshot_Solicitacao_Despesa_PorEmpenho(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, parExercicio, parDespesa, pNrEmpenho, paridTipoEmpenho) As String

        Dim __strSQL As New StringBuilder("")
        ' The process container is loaded before the Try, so a failure in InicializaContainer
        ' reaches the caller instead of the message box.
        Dim __ProcessoLicitatorio As New clsProcessoLicitatorio

        __ProcessoLicitatorio.InicializaContainer(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, True)

        Try

            __strSQL.AppendLine("")
            __strSQL.AppendLine("SELECT IR.NUMERO_SOLICITACAO as nrSolicitacao")
            __strSQL.AppendLine("       ,D.cdDespesa")
            __strSQL.AppendLine("       ,D.cdFonteRecurso")
            __strSQL.AppendLine("       ,IR.Numero_Reserva_CP AS nrReservaSaldoCP")
            __strSQL.AppendLine("       ,PED.VALOR as VlDespesa")
            __strSQL.AppendLine("       ,IRO.DATA as dtSolicitacao")
            ' Constant idTipoLancamento 1 and the 'Solicitação' label give the same columns as the
            ' integrated branch of funSnapshot_Solicitacao_Despesa.
            __strSQL.AppendLine("       ,1 as idTipoLancamento ")
            __strSQL.AppendLine("       ,'Solicitação' as dsSolicitacao")
            __strSQL.AppendLine("  FROM INSCON_RESERVA IR")
            __strSQL.AppendLine(" INNER JOIN INSCON_DESPESA ID ON ID.ID = IR.ID_INSCON_DESPESA")
            __strSQL.AppendLine(" INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA")
            __strSQL.AppendLine(" INNER JOIN INSCON_RESERVA_PED_EMP_DESPESA IRPE ON IRPE.ID_INSCON_RESERVA = IR.ID")
            __strSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID = IRPE.ID_PEDIDO_EMPENHO_DESPESA")
            __strSQL.AppendLine(" INNER JOIN PEDIDO_EMPENHO PE ON PE.ID = PED.ID_PEDIDO_EMPENHO")
            ' Inner join on occurrences, so a reservation with several occurrences yields one row
            ' per occurrence, each with its own date.
            __strSQL.AppendLine(" INNER JOIN INSCON_RESERVA_OCORRENCIA IRO ON IRO.ID_INSCON_RESERVA = IR.ID")

            ' Filters by the process key loaded above, the commitment number and parExercicio as
            ' its year.
            __strSQL.AppendLine(" WHERE IR.ID_PROCESSOLICITATORIO = " & __ProcessoLicitatorio.PKID)
            __strSQL.AppendLine("   AND PE.NUMERO = " & pNrEmpenho)
            __strSQL.AppendLine("   AND PE.ANO = " & parExercicio)

            __strSQL.AppendLine(" ORDER BY IR.NUMERO_SOLICITACAO")
            __strSQL.AppendLine("       ,D.cdDespesa")
            ' Within each solicitation and expense, the highest CP reservation number comes first.
            __strSQL.AppendLine("       ,IR.Numero_Reserva_CP desc")

            Return __strSQL.ToString

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
#End Region

#Region "Termo Aditivo"

    Function funSnapshot_TermoAditivo(pDtAnoContrato, pNrContrato) As String

        Try

            ' One row per amendment of the contract given by year and number, plus the composed
            ' TERMO_ADITIVO_FENRETEC column.
            Return " SELECT TA.dtAnoInstrumentoContratual" &
                   "       ,TA.nrInstrumentoContratual" &
                   "       ,TA.nrTermoAditivo" &
                   "       ,TA.dtTermoAditivo" &
                   "       ,TA.dsTermoAditivo" &
                   "       ,TA.vlTermo" &
                   "       ,TA.dtExpiracao" &
                   "       ,TA.DS_COMPLEMENTAR" &
                   "       ," & MontaSqlCampoTERMO_ADITIVO_FENRETEC("TA") &
                   "   FROM TermoAditivo TA " &
                   "  WHERE TA.dtAnoInstrumentoContratual = " & pDtAnoContrato &
                   "    AND TA.nrInstrumentoContratual = " & pNrContrato

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' pAlias must name a table that has the three columns. For example, contract 15, year Y and
    ''' amendment 2 give '15/Y/2'.
    ''' </summary>
    Function MontaSqlCampoTERMO_ADITIVO_FENRETEC(pAlias As String) As String
        Return "CAST(" & pAlias & ".nrInstrumentoContratual AS VARCHAR(7)) + '/' + CAST(" & pAlias & ".dtAnoInstrumentoContratual AS VARCHAR(4)) + '/' + CAST(" & pAlias & ".nrTermoAditivo AS VARCHAR(3)) AS TERMO_ADITIVO_FENRETEC"
    End Function

    Function funSnapshot_ItemTermoAditivoAta(pDtAnoAta, pNrAta, pnrAditivo) As String

        Try

            ' Lists the items of one ATA amendment, with old and new quantity and unit price, lot
            ' description, unit and operation.
            glbSQL = "SELECT TP_ADITIVO, TP_OPERACAO, "
            glbSQL &= " OPERACAO.dsTipoOperacaoAditivoContrato AS DsTpOperacaoAditivoContrato,"
            glbSQL &= " NR_LOTE, INC_I.DESCRICAO_LOTE  AS NM_LOTE, NR_ITEM, CD_MATERIAL, DSMATERIAL, "

            glbSQL &= " UNIDADE.sgUnidadeMedida AS UNIDADE_MEDIDA, QT_ITEM_ANTERIOR, QT_ITEM, VL_UNITARIO_ANTERIOR, "
            glbSQL &= " VL_UNITARIO, VL_INDICE, CD_TIPO_REDIMENSIONAMENTO_ATA"

            glbSQL &= " FROM TERMO_ADITIVO_ATA AS TATA INNER JOIN TERMO_ADITIVO_ATA_ITEM AS ITEM"
            glbSQL &= "     ON TATA.PKID = ITEM.FK_TERMO_ADITIVO_ATA"

            glbSQL &= " INNER JOIN TERMOADITIVOxTIPOADITIVO_ATA AS TIPO"
            glbSQL &= "     ON TIPO.FK_TERMO_ADITIVO_ATA = TATA.PKID"

            ' The process is found from the amendment's process year and number, and its PKID then
            ' links the bidding items.
            glbSQL &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = TATA.DT_ANO_PROCESSO  "
            glbSQL &= " 									AND PL.nrProcesso = TATA.NR_PROCESSO 									 "

            ' Lot and item numbers pick the INSCON_ITEM row that supplies DESCRICAO_LOTE.
            glbSQL &= " INNER JOIN INSCON_ITEM INC_I ON INC_I.ID_PROCESSOLICITATORIO = PL.PKID  "
            glbSQL &= "     AND INC_I.NUMERO_LOTE  = ITEM.NR_LOTE  "
            glbSQL &= "     AND INC_I.NUMERO_ITEM  = ITEM.NR_ITEM  "

            ' These inner joins drop any item whose product, unit of measure or operation type has
            ' no matching row.
            glbSQL &= " INNER JOIN PRODUTO"
            glbSQL &= "     ON PRODUTO.cdMaterial = ITEM.CD_MATERIAL"

            glbSQL &= " INNER JOIN UNIDADEMEDIDA AS UNIDADE"
            glbSQL &= "     ON UNIDADE.cdUnidadeMedida = PRODUTO.cdUnidadeMedida"

            glbSQL &= " INNER JOIN TIPOOPERACAOADITIVOCONTRATO OPERACAO"
            glbSQL &= "     ON OPERACAO.idTipoOperacaoAditivoContrato = TIPO.TP_OPERACAO"

            ' Unlike funSnapshot_TermoAditivoAta, this query also filters by the amendment number.
            glbSQL &= " WHERE TATA.DT_ANO_ATA = " & pDtAnoAta
            glbSQL &= " AND TATA.NR_ATA = " & pNrAta
            glbSQL &= " AND TATA.NR_TERMO_ADITIVO = " & pnrAditivo

            Return glbSQL

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    Function funSnapshot_TermoAditivoAta(pDtAnoAta, pNrAta) As String

        Dim objTabela As DAORecordset
        Dim banco As String = ""

        Try

            ' The MELVIREN connection is opened once, only for PR, and is reused while
            ' glbDatabaseODBCIAPR stays set.
            If glbUF.Value = "PR" And glbDatabaseODBCIAPR Is Nothing Then

                glbSQL = " SELECT DSVALOR FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoMELVIREN' "

                ' When the parameter query fails or finds no row, nothing is opened and
                ' glbDatabaseODBCIAPR stays Nothing.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapshot, glbPlataforma, objTabela) = MGDAO_ERRO Then
                    'não achou nenhuma área
                ElseIf objTabela.EOF = False Then

                    ' An empty CaminhoMELVIREN value also leaves the connection unopened.
                    If objTabela.Fields("dsValor").Value <> "" Then

                        Dim lcpath
                        ' Desktop uses the path stored in CaminhoMELVIREN; otherwise the application
                        ' path is used.
                        lcpath = IIf(supAmbienteDesktop(), objTabela.Fields("dsValor").Value, supCaminhoAplicacao)

                        ' Adds a backslash only when missing, e.g. "C:\Dados" becomes
                        ' "C:\Dados\MELVIREN.INI".
                        If Not supAbreBancoDadosODBC(lcpath + IIf(Right(lcpath, 1) = "\", "", "\") + "MELVIREN.INI", "ODBC32", glbDatabaseODBCIAPR) Then
                            supSMsgBox("Não foi configurada ou gerada a base do MELVIREN para a consulta. " & vbCrLf &
                                       "Acesse o módulo de Prestação de Contas.", vbInformation)
                            ' The caller gets Nothing and no SQL after this message.
                            Exit Function
                        End If

                    End If

                End If

            End If

            ' Reads Connect, so glbDatabaseODBCIAPR must be set. Takes the text after DATABASE=,
            ' e.g. "DSN=x;DATABASE=MELVIREN;UID=y" gives "MELVIREN;UID=y", then cut at the semicolon to
            ' "MELVIREN".
            banco = Mid(glbDatabaseODBCIAPR.Connect, InStr(UCase(glbDatabaseODBCIAPR.Connect), "DATABASE=") + 9)

            If InStr(banco, ";") > 0 Then
                banco = Mid(banco, 1, InStr(banco, ";") - 1)
            End If

            ' NR_DOC_FISCAL is always selected. NM_FISCAL comes from the MELVIREN join only when
            ' that connection exists.
            glbSQL = "SELECT DT_ANO_ATA, NR_ATA, NR_TERMO_ADITIVO, DT_TERMO_ADITIVO, DT_EXPIRACAO,"
            glbSQL &= " NR_DOC_CONTROLADOR_ENCARGO , NM_CONTROLADOR_ENCARGO, DS_TERMO_ADITIVO, VL_TERMO_ADITIVO, "
            glbSQL &= " NR_CNPJ_CPF_REPRESENTANTE, CD_ORDENADOR, FK_USUARIO,"
            glbSQL &= " NR_DOC_FISCAL, "
            ' Without the MELVIREN connection an empty NM_FISCAL keeps the same column list for the
            ' report.
            If glbDatabaseODBCIAPR IsNot Nothing Then
                glbSQL &= " FISCAL.nmPessoa AS NM_FISCAL,"
            Else
                glbSQL &= " '' AS NM_FISCAL,"
            End If
            glbSQL &= " TE.DT_ANO_PROCESSO, TE.NR_PROCESSO, PRO.NRMODALIDADE,"
            ' Only modality codes 1 and 8 get a label. Any other code leaves DSModalidade NULL,
            ' because the CASE has no ELSE.
            glbSQL &= " CASE WHEN PRO.cdTipoModalidade = 1 THEN 'Concorrência'"
            glbSQL &= "     WHEN PRO.cdTipoModalidade = 8 THEN 'Pregão'"
            glbSQL &= " END  AS  DSModalidade,"
            ' The supplier document is exposed as ecvCGCCPF.
            glbSQL &= " FO.NRCGCCPF AS ecvCGCCPF, FO.inPessoaFisicaJuridica, FO.NMFORNECEDOR, FO.NMFANTASIA, ORD.nmOrdenador AS NM_ORDENADOR,"
            glbSQL &= " Usuario.NmUsuario, Usuario.NmCompletoUsuario, PRO.cdUnidadeGestora"

            ' Inner joins require a matching ATA, process, supplier, expense authoriser and user,
            ' or the amendment is left out.
            glbSQL &= " FROM TERMO_ADITIVO_ATA AS TE INNER JOIN ATA"
            glbSQL &= "     ON TE.DT_ANO_ATA = ATA.dtAnoAta"
            glbSQL &= "     AND TE.NR_ATA = ATA.nrAta"

            glbSQL &= " INNER JOIN PROCESSOLICITATORIO AS PRO"
            glbSQL &= "     ON TE.DT_ANO_PROCESSO = PRO.dtAnoProcesso"
            glbSQL &= "     AND TE.NR_PROCESSO = PRO.nrProcesso"

            glbSQL &= " INNER JOIN FORNECEDOR AS FO"
            glbSQL &= "     ON ATA.cdFornecedor = FO.cdFornecedor"

            glbSQL &= " INNER JOIN OrdenadorDespesa AS ORD"
            glbSQL &= "     ON TE.CD_ORDENADOR = ORD.cdOrdenador"

            glbSQL &= " INNER JOIN USUARIO"
            glbSQL &= "     ON TE.FK_USUARIO = USUARIO.CdUsuario"

            ' The management unit is matched for the process year, and the LEFT JOIN keeps
            ' amendments that have no such unit.
            glbSQL &= " LEFT JOIN UNIDADEGESTORA"
            glbSQL &= "     ON PRO.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora"
            glbSQL &= "     AND UNIDADEGESTORA.DTANO = PRO.dtAnoProcesso"

            If glbDatabaseODBCIAPR IsNot Nothing Then

                ' Three-part name reaching the table in the MELVIREN database on the same server; LEFT
                ' JOIN keeps amendments without a matching fiscal.
                glbSQL &= " LEFT JOIN " & banco & ".DBO.TCEPR_PessoaAM AS FISCAL"
                glbSQL &= "     ON FISCAL.nrDocumento = TE.NR_DOC_FISCAL"
            End If

            ' Returns every amendment of the ATA, not a single one.
            glbSQL &= " WHERE TE.DT_ANO_ATA = " & pDtAnoAta
            glbSQL &= " AND TE.NR_ATA = " & pNrAta

            Return glbSQL

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

#End Region

#Region "Licitação"
    Function funSnapshot_TipoLicitacao(pCdTipoLicitacao As Short) As String

        Try
            ' The Short code is turned into text with CStr and returns every column of the
            ' matching row.
            glbSQL = "SELECT * FROM TipoLicitacao where cdTipoLicitacao = " & CStr(pCdTipoLicitacao)
            Return glbSQL

        Catch objException As Exception
            ' Shows the translated error and returns Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

#End Region

#End Region


End Module
