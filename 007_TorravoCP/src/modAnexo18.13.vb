' Fills report containers with revenue and operating cash figures read from the movement database,
' and creates and later drops temporary copies of payment views. Every query picks its connection
' the same way: glbDatabaseMvtoODBC when the requested exercise equals glbExercicio, otherwise
' glfDataBaseMvtoNovoODBC. funMaterializaView stores four generated table names in module-level
' fields that funApagaViewMaterializada later reads. The drop must therefore follow the create,
' use the same parValoresAnoAnterior flag, and run before another create overwrites those fields.
' The calculation routines return nothing; they write their results into fields of containers the
' caller supplies.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo18


    ''' <summary>
    ''' Loads the base revenue row into parRelData, then adds five computed currency columns and
    ''' fills them. Both containers passed in stay loaded afterwards, so the caller can still read
    ''' the intragovernmental row from parIntragovernamentais.
    ''' </summary>
    Private Function funCarregaContainerReceitas(parExercicio As Short, parRelData As clsContainer, parIntragovernamentais As clsContainer)

        Call parRelData.LoadFromSQL(funMontaRelData(parExercicio), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC), 0, False)

        ' These columns are not returned by the funMontaRelData query; they are added after the
        ' load, and the steps below fill each of them.
        parRelData.AddField("vlTotalDerivadasOriginarias", enuContainerDataType.DTCurrency)
        parRelData.AddField("vlTotalIntergovernamentais", enuContainerDataType.DTCurrency)
        parRelData.AddField("vlTotalTransfCorrentesRecebidas", enuContainerDataType.DTCurrency)
        parRelData.AddField("vlIntraGovernamentais", enuContainerDataType.DTCurrency)
        parRelData.AddField("vlOutrosIngressosOperacionais", enuContainerDataType.DTCurrency)

        Call parIntragovernamentais.LoadFromSQL(funMontaIngresssosIntragovernamentais(parExercicio), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC), 0, False)

        'Populando o outros ingressos operacionais
        Dim vlOutrosIngressos As New clsContainer
        ' A short-lived container holds the other operating inflows. Only its
        ' vlOutrosIngressosOperacionais value is copied into parRelData, and the container is
        ' released at the end.
        Call vlOutrosIngressos.LoadFromSQL(funMontaOutrosIngressosOperacionais(parExercicio), If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC), 0, False)
        ' After this copy, the intragovernmental amount is subtracted so it is not counted twice.
        ' For example, other inflows of 1,000 with intragovernmental transfers of 300 leave 700,
        ' because the 300 is reported in its own column.
        parRelData.FieldByName("vlOutrosIngressosOperacionais").AsCurrency = vlOutrosIngressos.FieldByName("vlOutrosIngressosOperacionais").AsCurrency

        'Retirando as transferências intragovernamentais do outros ingressos
        parRelData.FieldByName("vlOutrosIngressosOperacionais").AsCurrency -= parIntragovernamentais.FieldByName("vlIntragovernamentais").AsCurrency

        'Populando as intragovernamentais
        If glbExercicio < 2020 Then
            ' The branch tests glbExercicio, not parExercicio, so loading another year still
            ' follows the current year's rule. Before 2020 the column is overwritten. From 2020
            ' on, the intragovernmental amount is added to whatever the column already holds.
            parRelData.FieldByName("vlIntraGovernamentais").AsCurrency = parIntragovernamentais.FieldByName("vlIntragovernamentais").AsCurrency
        Else
            parRelData.FieldByName("vlIntraGovernamentais").AsCurrency += parIntragovernamentais.FieldByName("vlIntragovernamentais").AsCurrency
        End If

        ' Sums nine revenue columns from the query. For example, tributária 500 plus contribuição
        ' 200, with the rest zero, gives 700.
        parRelData.FieldByName("vlTotalDerivadasOriginarias").AsCurrency = parRelData.FieldByName("vlReceitaTributaria").AsCurrency _
                                                                         + parRelData.FieldByName("vlReceitaContribuicao").AsCurrency _
                                                                         + parRelData.FieldByName("vlReceitaPatrimonial").AsCurrency _
                                                                         + parRelData.FieldByName("vlReceitaAgropecuaria").AsCurrency _
                                                                         + parRelData.FieldByName("vlReceitaIndustrial").AsCurrency _
                                                                         + parRelData.FieldByName("vlReceitaServicos").AsCurrency _
                                                                         + parRelData.FieldByName("vlRemuneracaoDisponibilidades").AsCurrency _
                                                                         + parRelData.FieldByName("vlOutrasReceitasOriginarias").AsCurrency _
                                                                         + parRelData.FieldByName("vlOutrasReceitasDerivadas").AsCurrency

        ' Must be computed before the transfers total below, which reads it. For example, Union
        ' 100, states 40 and municipalities 10 give 150.
        parRelData.FieldByName("vlTotalIntergovernamentais").AsCurrency = parRelData.FieldByName("vlTransInterUniao").AsCurrency _
                                                                        + parRelData.FieldByName("vlTransInterEstados").AsCurrency _
                                                                        + parRelData.FieldByName("vlTransInterMunicipios").AsCurrency

        ' Uses vlIntraGovernamentais as set by the year branch above. With intergovernmental 150,
        ' intragovernmental 300 and other transfers 50, the total is 500.
        parRelData.FieldByName("vlTotalTransfCorrentesRecebidas").AsCurrency = parRelData.FieldByName("vlTotalIntergovernamentais").AsCurrency _
                                                                             + parRelData.FieldByName("vlIntraGovernamentais").AsCurrency _
                                                                             + parRelData.FieldByName("vlTransOutrasTransferencias").AsCurrency

        ' Only the local container is released; parRelData and parIntragovernamentais remain
        ' loaded for the caller.
        vlOutrosIngressos = Nothing

    End Function

    ''' <summary>
    ''' The account returned here is excluded as a counterpart in both queries of the operating
    ''' calculation.
    ''' </summary>
    Public Function funGetContaIntegracaoAR(parExercicio As Short) As Integer
        Return fugRetornaContaDisponibilidadeFinanceira(parExercicio)
    End Function

    ''' <summary>
    ''' Runs two aggregate queries over ledger balances for glfDataInicial to glfDataFinal and the
    ''' units in glfINUnidadeGestora. It writes the credit total to L61 of parDadosDesembolso and
    ''' the debit total to vlOutrosIngressosOperacionais of parDadosIngresso. None of the other
    ''' parameters, including the three Decimal amounts, is read here.
    ''' </summary>
    Private Sub subCalculaOutrosIngressosDesembolsosOperacionais(parExercicio As Short, _
                                                                 parvlPessoaleDemaisDespesas As Decimal, parvlJuroseEncargosDivida As Decimal, parvlTransferenciasConcedidas As Decimal, _
                                                                 parDesembolsoAquisicaoAtivo As clsContainer, parDesembolsoConcessaoEmprestimo As clsContainer, _
                                                                 parIngressosAlienacaoBens As clsContainer, parIngressosAmortizacaoEmprestimos As clsContainer, _
                                                                 parDadosIngressos As clsContainer, parDadosDesembolso As clsContainer, parDadosIngresso As clsContainer)


        Dim locRst As DAORecordset

        Dim vlTotal As Decimal

        Dim locSQL As String

        ' COALESCE yields 0 instead of NULL when nothing matches. A row counts only when its
        ' account is in subject groups 1, 2, 13 or 17 while its counterpart is not in them. It
        ' must also have no revenue or expense code, idEmpenho 0 or 2, a nonzero dtMesMovimento,
        ' and a counterpart whose level does not start with 3.5.1.
        locSQL = "SELECT COALESCE(SUM(vlCreditoLiquido),0) vlTotal"
        locSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL Saldo"
        locSQL &= " WHERE EXISTS (SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo WHERE Grupo.cdContaContabil = Saldo.cdContaContabil "
        locSQL &= "                  AND GRUPO.cdGrupoAssunto IN (1,2,13,17))"
        locSQL &= "   AND NOT EXISTS (SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo WHERE Grupo.cdContaContabil = Saldo.cdContraPartida "
        locSQL &= "                      AND Grupo.cdGrupoAssunto IN (1,2,13,17))"
        locSQL &= "   AND cdContrapartida <> " & funGetContaIntegracaoAR(parExercicio)
        locSQL &= "   AND Saldo.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
        locSQL &= "   AND Saldo.dtMesMovimento <> 0"
        locSQL &= "   AND cdReceita = 0 "
        locSQL &= "   AND cdDespesa = 0 "
        locSQL &= "   AND idEmpenho IN (0,2) "
        locSQL &= "   AND NOT EXISTS (SELECT 1"
        locSQL &= "                   FROM dataview_conta_contabil"
        locSQL &= "                   WHERE dataview_conta_contabil.cdContaContabil = saldo.cdcontrapartida"
        locSQL &= "                   AND LEFT(CDNIVELCONTABIL,5) = '3.5.1')"
        locSQL &= "   AND Saldo.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " "
        ' Leaves out an entry when its counterpart is in subject group 77 and another entry of the
        ' same lançamento set and system sequence posts to that counterpart against an account in
        ' group 4.
        locSQL &= "   AND NOT ("
        locSQL &= "           EXISTS ( "
        locSQL &= "                    SELECT TOP 1 1"
        locSQL &= "                    FROM DATAVIEW_CONTA_CONTABIL CC"
        locSQL &= "                    INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
        locSQL &= "                    WHERE CC.cdContaContabil = Saldo.cdContraPartida And GA.cdGrupoAssunto = " & 77
        locSQL &= "                    )"
        locSQL &= "           AND EXISTS ("
        locSQL &= "                       SELECT top 1 1 FROM MOVIMENTO MOV"
        locSQL &= "                       WHERE MOV.nrSequenciaSistema = Saldo.nrSequenciaSistema"
        locSQL &= "                         AND MOV.cdContaContabil = Saldo.cdContraPartida"
        locSQL &= "                         AND MOV.idConjuntoLancamento = Saldo.idConjuntoLancamento"
        locSQL &= "                         AND MOV.idLancamento <> Saldo.idLancamento"
        locSQL &= "                         AND MOV.cdContraPartida IN ("
        locSQL &= "                                                      SELECT cdContaContabil"
        locSQL &= "                                                      FROM DATAVIEW_GRUPO_ASSUNTO"
        locSQL &= "                                                      WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & 4 & ")))"
        locSQL &= "       ) "


        ' The second query runs only if the first succeeds, so a failure here leaves both target
        ' fields unchanged.
        If supConsultaSQL(locSQL, 0, If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC), locRst) Then

            ' vlTotal is assigned only when a row comes back; otherwise it keeps its current
            ' value.
            If Not locRst.EOF Then vlTotal = locRst("vlTotal").Value

            Call locRst.Close()

            parDadosDesembolso.FieldByName("L61").AsCurrency = vlTotal

            ' Reset so that a second query returning no row stores 0 rather than the credit total
            ' just written.
            vlTotal = 0

            ' Mirrors the first query on the debit side with two differences: the excluded
            ' counterpart level starts with 4.5.1, and there is no group 77/group 4 exclusion.
            locSQL = "SELECT COALESCE(SUM(vlDebitoLiquido),0) vlTotal"
            locSQL &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL Saldo"
            locSQL &= " WHERE EXISTS (SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo WHERE Grupo.cdContaContabil = Saldo.cdContaContabil "
            locSQL &= "                  AND GRUPO.cdGrupoAssunto in (1,2,13,17))"
            locSQL &= "   AND NOT EXISTS (SELECT 1 FROM DATAVIEW_GRUPO_ASSUNTO Grupo where Grupo.cdContaContabil = Saldo.cdContraPartida "
            locSQL &= "                      AND Grupo.cdGrupoAssunto in (1,2,13,17))"
            locSQL &= "   AND cdContrapartida <>  " & funGetContaIntegracaoAR(parExercicio)
            locSQL &= "   AND cdReceita = 0 "
            locSQL &= "   AND cdDespesa = 0 "
            locSQL &= "   AND idEmpenho IN (0,2) "
            locSQL &= "   AND NOT EXISTS (SELECT 1"
            locSQL &= "                   FROM dataview_conta_contabil"
            locSQL &= "                   WHERE dataview_conta_contabil.cdContaContabil = saldo.cdcontrapartida"
            locSQL &= "                   AND LEFT(CDNIVELCONTABIL,5) = '4.5.1')"
            locSQL &= "   AND Saldo.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") "
            locSQL &= "   AND Saldo.dtMesMovimento <> 0"
            locSQL &= "   AND Saldo.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " "

            If supConsultaSQL(locSQL, 0, If(parExercicio = CShort(glbExercicio), glbDatabaseMvtoODBC, glfDataBaseMvtoNovoODBC), locRst) Then

                If Not locRst.EOF Then vlTotal = locRst("vlTotal").Value

                Call locRst.Close()

                ' This writes into parDadosIngresso, not into the parRelData column of the same
                ' name used in the revenue loader.
                parDadosIngresso.FieldByName("vlOutrosIngressosOperacionais").AsCurrency = vlTotal

            End If

        End If


    End Sub

    ''' <summary>
    ''' Copies four payment views into timestamp-named tables that keep only rows with a nonzero
    ''' amount. The copies go into the current movement database and, when parValoresAnoAnterior is
    ''' True and the previous-year connection initializes, into that database under the same names.
    ''' </summary>
    Private Function funMaterializaView(parValoresAnoAnterior As Boolean)
        Dim locSQL As String
        Dim locNomeTabelaSufixo As String
        Dim locCnxFinanceira As ConexaoBancoDadosSrv

        ' The suffix is the text of Now() with slashes, spaces and colons removed, so it depends
        ' on the date format. It changes only once per second, so two calls within the same second
        ' build identical names.
        locNomeTabelaSufixo = Replace(Replace(Replace(Now(), "/", ""), " ", ""), ":", "")

        ' These are module-level fields read by funApagaViewMaterializada; each call of this
        ' function replaces them.
        locTabelaPagOrc = "TMP_PAGAMENTOORC" & locNomeTabelaSufixo
        locTabelaPagOrcEst = "TMP_PAGAMENTOORCEST" & locNomeTabelaSufixo
        locTabelaPagRsp = "TMP_PAGAMENTORSP" & locNomeTabelaSufixo
        locTabelaPagRspEst = "TMP_PAGAMENTORSPEST" & locNomeTabelaSufixo

        locSQL = " SELECT DPO.* INTO " & locTabelaPagOrc & " FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO DPO WHERE VLPAGO <> 0 "

        ' SELECT INTO creates the table itself. These four copies go to the current movement
        ' database through supCreateRecordset.
        supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        locSQL = " SELECT DPOE.* INTO " & locTabelaPagOrcEst & " FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO DPOE WHERE vlEstornoPago <> 0 "

        supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        locSQL = " SELECT DPR.* INTO " & locTabelaPagRsp & " FROM DATAVIEW_PAGAMENTO_RESTOS DPR WHERE VlBaixaRestos <> 0 "


        supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        locSQL = " SELECT DPRE.* INTO " & locTabelaPagRspEst & " FROM DATAVIEW_PAGAMENTO_RESTOS_ESTORNO DPRE WHERE vlEstornoBaixaRestos <> 0 "


        supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        ' The previous exercise is glbExercicio minus one, so 2021 gives 2020.
        Dim locExercicioAnterior As Short = glbExercicio - 1

        Try
            locCnxFinanceira = New ConexaoBancoDadosSrv

            ' With AndAlso, a False flag skips Inicializar, so no previous-year database is
            ' touched; the Finally block still calls FecharConexao.
            If parValoresAnoAnterior AndAlso locCnxFinanceira.Inicializar(locExercicioAnterior, enuBancoFinanceira.Movimento) Then

                locSQL = " SELECT DPO.* INTO " & locTabelaPagOrc & " FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO DPO WHERE VLPAGO <> 0 "


                ' The same table names are reused in the previous-year database, so one name
                ' serves queries against either database.
                supExecutaSQL(locSQL, 128, locCnxFinanceira.ObterConexao)

                locSQL = " SELECT DPOE.* INTO " & locTabelaPagOrcEst & " FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO DPOE WHERE vlEstornoPago <> 0 "

                supExecutaSQL(locSQL, 128, locCnxFinanceira.ObterConexao)

                locSQL = " SELECT DPR.* INTO " & locTabelaPagRsp & " FROM DATAVIEW_PAGAMENTO_RESTOS DPR WHERE VlBaixaRestos <> 0 "


                supExecutaSQL(locSQL, 128, locCnxFinanceira.ObterConexao)

                locSQL = " SELECT DPRE.* INTO " & locTabelaPagRspEst & " FROM DATAVIEW_PAGAMENTO_RESTOS_ESTORNO DPRE WHERE vlEstornoBaixaRestos <> 0 "


                supExecutaSQL(locSQL, 128, locCnxFinanceira.ObterConexao)

            End If

        Finally
            ' Runs whether or not the block above completed, so the connection is closed in both
            ' cases.
            locCnxFinanceira.FecharConexao()
        End Try


    End Function

    ''' <summary>
    ''' Drops the four tables named in the module fields set by funMaterializaView. It needs the
    ''' same parValoresAnoAnterior value as that call so the previous-year copies are removed too.
    ''' </summary>
    Private Function funApagaViewMaterializada(parValoresAnoAnterior As Boolean)
        Dim locSQL As String


        'Deletando as views que serão utilizadas para cada relatório.
        locSQL = "DROP TABLE " & locTabelaPagOrc
        Dim locExercicioAnterior As Short = glbExercicio - 1
        Dim locCnxFinanceira As New ConexaoBancoDadosSrv

        ' The first four drops target the current movement database, matching where
        ' supCreateRecordset created the tables.
        supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        supCreateRecordset("DROP TABLE " & locTabelaPagOrcEst, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        supCreateRecordset("DROP TABLE " & locTabelaPagRsp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        supCreateRecordset("DROP TABLE " & locTabelaPagRspEst, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma)

        locExercicioAnterior = glbExercicio - 1

        Try
            ' Uses the same guard as creation, so previous-year tables are dropped only when that
            ' connection initializes.
            If parValoresAnoAnterior AndAlso locCnxFinanceira.Inicializar(locExercicioAnterior, enuBancoFinanceira.Movimento) Then
                supExecutaSQL("DROP TABLE " & locTabelaPagOrc, 128, locCnxFinanceira.ObterConexao)

                supExecutaSQL("DROP TABLE " & locTabelaPagOrcEst, 128, locCnxFinanceira.ObterConexao)

                supExecutaSQL("DROP TABLE " & locTabelaPagRsp, 128, locCnxFinanceira.ObterConexao)

                supExecutaSQL("DROP TABLE " & locTabelaPagRspEst, 128, locCnxFinanceira.ObterConexao)

            End If
        Finally
            locCnxFinanceira.FecharConexao()
        End Try
    End Function

End Module
