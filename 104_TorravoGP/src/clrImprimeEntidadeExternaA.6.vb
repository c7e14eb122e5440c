' Builds and prints a report of payments to external entities (CNPJ or individual registrations),
' grouped by branch or by organogram unit. It copies the matching payment rows into a work table
' whose name comes from the timer, using Jet-style `SELECT ... INTO` and `#date#` literals. It
' then remaps each row's cdLocal to a destination local and attaches the lotação code that local
' has in the chosen organogram. A second cursor over branches or lotações is then scanned forward
' beside the report rows to drive level breaks. Entity, branch and grand totals are kept in
' class-level fields, and the printing helpers (GetMontaLinha, GetMontaSubTotal, totalFilial,
' GetMontaTotalGeral) are called at each break. Every path that gets past the Organograma lookup
' drops the work table at the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrImprimeEntidadeExternaA
    Inherits SUControlador

    ''' <summary>
    ''' Takes no parameters. All selection comes from form controls, dadosSelecaoFuncionario and
    ''' module fields. Its results go only to the printer through supImprimeLinha, with shared glf*
    ''' fields acting as accumulators and break state across the helper calls.
    ''' </summary>
    Private Sub subimprimemovimentoFilial()

        ' intETemp is set to 1 below and never changed here. So every `intETemp > 0` test in this
        ' method takes its true branch, and the `Or (intETemp = 0)` exits in the scan loops never
        ' fire.
        Dim intETemp As Short
        ' insrelFid receives Organograma.inVincularTodosLocais. It stays 0 when the organogram row
        ' is missing. It is used as a boolean in the `Or` tests, where any nonzero value selects
        ' the local-destination remapping path.
        Dim insrelFid As Short
        Dim snehist As DAORecordset
        ' The hourglass is put back to default when report initialisation fails and again at the
        ' very end.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' A zero organogram means none was chosen, so the principal one is used. It is written
        ' back into dadosSelecaoFuncionario, so every later query and helper sees the same value.
        If (dadosSelecaoFuncionario.cdOrganograma = 0) Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        End If

        glfMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        glfTamanhoMascara = 0

        intETemp = 1

        If (intETemp > 0) Then
            ' glfTamanhoMascara is the length of the lotação code at level intETemp. The scan loop
            ' compares only this many leading characters of cdLotacao. For example, if the level-1
            ' code were two characters long, report codes '0103' and '0199' would both match the
            ' control row whose code starts with '01'.
            glfTamanhoMascara = Len(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), intETemp))
        End If

        Dim glbNomeArquivoEmpresa3 As String
        ' Format with "000000" rounds Timer (seconds since midnight) to a whole number and pads it
        ' to six digits. So 3725.4 seconds gives the table name EEWORK003725.
        glbNomeArquivoEmpresa3 = "EEWORK" & VB.Format(VB.Timer(), "000000")

        Dim sSQL As String
        ' The column list is shared by both branches below. It ends with NmEntidade and no
        ' trailing comma, so each branch begins its cdLocal column with a comma. DISTINCT removes
        ' rows that are identical in every selected column.
        sSQL = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaIRRF , ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaRat, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseOutrasEmpresas, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCofins, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCSLL, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescontoContribuicao, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescRat, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlFrete, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRPJ,ENTIDADEEXTERNAPAGAMENTOOUTROS.vlISS, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiqCalculo,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlMateriais, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPIS, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade, ENTIDADEEXTERNAPAGAMENTOOUTROS.dtPagamento,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.sqPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.dsServico, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFilialPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFormaPagamento, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBruto, ENTIDADEEXTERNAPAGAMENTOOUTROS.nrDependentes, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSEmpresa, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRRF, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiquido, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPensao, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAdiantamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSIndividual, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasDeducoes, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasEntidades, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoINSS, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdPessoa, ENTIDADEEXTERNAPAGAMENTOOUTROS.nrReciboRPA, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDedDespesaMatlINSS, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.VlTxExpediente, ENTIDADEEXTERNAOUTROS.NmEntidade "

        ' Reads the organogram row only to learn whether all locals are linked. If this query
        ' fails, nothing else in the method runs, including the DROP at the end, because the work
        ' table was never created.
        If (supCreateRecordset("SELECT * 
                                  FROM Organograma 
                                 WHERE cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot,
                               modSUSQL.glbPlataforma, snehist) = True) Then

            If Not snehist.EOF Then
                insrelFid = snehist("inVincularTodosLocais").Value
            End If

            ' The lookup recordset is closed before the variable is reused for nothing else; only
            ' insrelFid survives from it.
            snehist.Close()

            ' For the principal organogram, or one with inVincularTodosLocais set, cdLocal is
            ' replaced at copy time by the local's cdLocalDestino. This happens only when that
            ' destination has a positive lotação in this organogram. Otherwise COALESCE keeps the
            ' payment's own cdLocal.
            If (dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or insrelFid Then

                sSQL = sSQL & String.Format(", COALESCE (  
                                       (
                                           SELECT Local.cdLocalDestino 
                                             FROM Local, lotacao 
                                            WHERE ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Local.cdLocal
                                              AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (SELECT cdLocal FROM Local) 
                                              AND Local.cdLocalDestino  = Lotacao.cdLocal 
                                              AND Lotacao.cdOrganograma = {0}
                                              AND Lotacao.cdlocal       > 0 
                                       ), ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal
                                   )  AS cdLocal " _
                               , dadosSelecaoFuncionario.cdOrganograma)

            Else

                ' Other organograms copy the raw cdLocal. Their remapping happens later, based on
                ' each local's deactivation date.
                sSQL = sSQL & " , ENTIDADEEXTERNAPAGAMENTOOUTROS.cdlocal "

            End If

            ' SELECT INTO creates the work table from the query. The payments are inner-joined to
            ' their entity, so payments whose entity has no ENTIDADEEXTERNAOUTROS row are not
            ' copied.
            sSQL = sSQL & String.Format(" INTO {0} 
                      FROM ENTIDADEEXTERNAPAGAMENTOOUTROS
                INNER JOIN  ENTIDADEEXTERNAOUTROS ON ( ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade )", glbNomeArquivoEmpresa3)

            ' The tpInscricao condition is always written first, so every later filter can start
            ' with AND.
            sSQL = sSQL & " WHERE "

            ' optCnpj selects tpInscricao 1; anything else selects tpInscricao 2.
            If optCnpj.Value = True Then
                sSQL = sSQL & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
            Else
                sSQL = sSQL & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
            End If

            ' A code typed in mskCdEntidade overrides the entity list. The dtPagamento range is
            ' appended only in the Else branch, so with a typed code the copy is not limited by
            ' date.
            If Val(mskCdEntidade.Text) > 0 Then
                sSQL = sSQL & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
            Else

                ' Walks glbSelecaoAutonomo2 from index 1 and stops at the first entry whose Val is
                ' 0. Entries 12, 30, 0 produce ` AND ( ...cdEntidade = 12 OR ...cdEntidade = 30`
                ' and glfLinha becomes the closing parenthesis.
                For glfContador = 1 To UBound(glbSelecaoAutonomo2)
                    If Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1 Then
                        Exit For
                    ElseIf Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1 Then
                        Exit For
                    Else
                        If glfContador = 1 Then
                            sSQL = sSQL & " AND ("
                        Else
                            sSQL = sSQL & " OR "
                        End If
                        sSQL = sSQL & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(glbSelecaoAutonomo2(glfContador))
                        glfLinha = " ) "
                    End If
                Next

                ' Appends the closing parenthesis held in glfLinha, which ends the OR group opened
                ' by the loop.
                sSQL = sSQL & glfLinha


                ' The date masks are reformatted to month/day/year for the `#...#` literals.
                ' BETWEEN includes both end dates.
                sSQL = sSQL & String.Format(" AND (
                                 dtPagamento BETWEEN #{0}# 
                                                 AND #{1}#
                              ) ", VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
            End If

            ' A checked box adds a filter on -1, the value stored for a true flag. An unchecked
            ' box adds no filter, so both flag values are copied.
            If chkParticipaSefip.Value = 1 Then sSQL = sSQL & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
            If ChkProdutoRural.Value = 1 Then sSQL = sSQL & " AND ENTIDADEEXTERNAOUTROS.inProdutorRural = -1"

            ' glfLocal is reset here and read after the loop. The only calls in between are to
            ' funBuscaLocal, which appends to it one selected lotação at a time.
            glfLocal = ""

            For glfContador = 1 To UBound(dadosSelecaoFuncionario.SelecaoLotacao)
                Call funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
            Next

            If Trim(glfLocal) <> "" Then
                ' Strips the last character, a trailing separator. For example, '3,7,' becomes
                ' '3,7' so it can go inside IN (...).
                glfLocal = Mid(glfLocal, 1, Len(glfLocal) - 1)
            End If

            ' When no local was collected, no cdLocal filter is added and every local is copied.
            If Trim(glfLocal) <> "" Then
                'Montar Inclusivo
                sSQL = sSQL & " AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (" & glfLocal & ")"
            End If

            sSQL = sSQL & " ORDER BY cdFilialPagamento, "

            ' "A" orders entities by name, otherwise by code. Within an entity, dates go ascending
            ' and sqPagamento descending. The final report order is set again when the work table
            ' is read.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                sSQL = sSQL & "  ENTIDADEEXTERNAOUTROS.nmEntidade , dtPagamento, sqPagamento DESC"
            Else
                sSQL = sSQL & "  ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If

            ' Runs the SELECT INTO. On failure the method falls through to the DROP at the end.
            If (supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, modSUSQL.glbPlataforma) = True) Then

                'Adicionar o cdLocal Definitivo que poderá ser distino do Cd Local
                sSQL = String.Format("ALTER TABLE {0} ADD cdLocalDestino SMALLINT NULL", glbNomeArquivoEmpresa3)

                ' cdLocalDestino is added empty and filled below by one of two UPDATEs, depending
                ' on the same organogram test used when the table was built.
                If (Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, modSUSQL.glbPlataforma)) Then
                    Exit Sub
                End If

                'Adicionar o cdLotação na tabela deralatorio para se buscar a lotação definitiva a ser considerada ao imprimir
                sSQL = String.Format("ALTER TABLE {0} ADD cdLotacao TEXT(50)", glbNomeArquivoEmpresa3)

                If (Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, modSUSQL.glbPlataforma)) Then
                    Exit Sub
                End If

                If (dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or insrelFid Then

                    ' Sets cdLocalDestino to the local's destination, or 0 when that is NULL. Only
                    ' rows whose cdLocal exists in Local are touched; the rest keep NULL and are
                    ' not remapped.
                    If (supCreateRecordset(String.Format("UPDATE {0} 
                          SET {1}.cdLocalDestino = COALESCE ( 
                                                                       (
                                                                          SELECT Local.cdLocalDestino 
                                                                            FROM Local
                                                                           WHERE {2}.cdLocal = Local.cdLocal
                                                                       )  , 0
                                                                    ) 
                        WHERE {3}.cdLocal IN (SELECT cdLocal FROM Local) " _
                    , glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, modSUSQL.glbPlataforma) = True) Then

                    Else
                        Exit Sub
                    End If

                Else

                    ' Compares each local's deactivation date with the first day of dtAte's month.
                    ' dtAte is cut to MM/YYYY, prefixed with day 01, and reformatted for the
                    ' literal. A local deactivated on or after that day keeps its own code;
                    ' otherwise its cdLocalDestino is used. Under standard SQL, a NULL
                    ' deactivation date fails the WHEN and takes the ELSE value.
                    If (Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET {1}.cdLocalDestino = (
                                                              SELECT 
                                                                     CASE WHEN dtDesativacaoLocal >= #{2}#
                                                                          THEN LOCAL.cdLocal
                                                                          ELSE LOCAL.cdLocalDestino 
                                                                     END
                                                                FROM Local
                                                               WHERE {3}.cdLocal = Local.cdLocal 
                                                           )" _
                                        , glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3, VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) _
                                        , glbNomeArquivoEmpresa3), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, modSUSQL.glbPlataforma)) Then
                        Exit Sub
                    End If

                End If

                ' Only positive destinations replace cdLocal, so rows with 0 or NULL keep their
                ' copied local. This must run before the lotação lookup so that lotação comes from
                ' the final local.
                If (Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET cdLocal = cdLocalDestino 
                    WHERE cdLocalDestino > 0", glbNomeArquivoEmpresa3), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, glbPlataforma)) Then
                    Exit Sub
                End If


                ' Attaches the lotação code that the row's final local has in the chosen
                ' organogram. A local with no lotação there gets NULL, which the next UPDATE
                ' replaces.
                If (Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET {1}.cdLotacao = (
                                                     SELECT LOTACAO.CDLOTACAO 
                                                       FROM LOTACAO 
                                                      WHERE {2}.cdLocal   = LOTACAO.CDLOCAL  
                                                        AND LOTACAO.CDORGANOGRAMA = {3} 
                                                  ) ", glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3 _
                    , glbNomeArquivoEmpresa3, dadosSelecaoFuncionario.cdOrganograma), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, glbPlataforma)) Then
                    Exit Sub
                End If

                'Caso o Local não possua lotação atualmente.
                If (Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET {1}.cdLotacao = '{2}' 
                    WHERE cdLotacao IS NULL " _
                , glbNomeArquivoEmpresa3, glbNomeArquivoEmpresa3 _
                    , Replace(supTiraMascara(GlbMascara, 0), "#", "0")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, glbPlataforma)) Then
                    Exit Sub
                End If


                'Filtrar registros onde o cdLotacao e o cdLocal estejam de acordo com a pesquisa feita
                sSQL = String.Format("SELECT * 
                      FROM {0} 
                     WHERE cdlocal   > 0 
                       AND cdlotacao > '0' ", glbNomeArquivoEmpresa3)

                ' cdLotacao comes first so that rows of one lotação are contiguous. The forward
                ' scan against the control cursor depends on this order.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    sSQL = sSQL & " ORDER BY cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"
                Else
                    sSQL = sSQL & " ORDER BY cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
                End If


                ' Loads the report rows into snpRelatorio, which is a field rather than a local.
                If (supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot, glbPlataforma, snpRelatorio) = True) Then

                    ' An empty result only shows the message. The work table is still dropped
                    ' afterwards.
                    If snpRelatorio.EOF Then
                        Call supSMsgBox("Não existem dados para impressão para o período informado.", vbExclamation)

                    Else

                        glfLinha = ""

                        'Inicializar parametros de configuracao de impressora

                        supParametrosConfiguracaoRelatorio("C", 0, "Eepag@@@.rel", True, True, 1)

                        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                        ' The header string is a sequence of <@...@> segments: company name,
                        ' title, reference month as mm/yyyy, and a blank one. If initialisation
                        ' fails, only the pointer is restored and nothing is printed.
                        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Pagamentos Contribuinte Individual@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then

                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Else

                            ' ChkFilial picks the break source. It is either every branch with a
                            ' constant nrNivel of 1, or this organogram's lotações down to level
                            ' intETemp. Both are ordered by key to match the report order.
                            If ChkFilial.Value Then
                                sSQL = "SELECT filial.*, 1 AS nrNivel 
                         FROM filial 
                     ORDER BY cdFilial"
                            Else
                                sSQL = String.Format("SELECT * 
                          FROM Lotacao 
                         WHERE Lotacao.cdOrganograma = {0}
                         {1} 
                      ORDER BY Lotacao.CdLotacao", dadosSelecaoFuncionario.cdOrganograma, If(intETemp > 0, " AND Lotacao.nrNivel <= " & intETemp, ""))
                            End If

                            If (supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot, glbPlataforma, SnpControleQuebra) = True) Then

                                ' A control cursor with no rows stops the report. The report
                                ' cursor and work table are still closed and dropped at the end.
                                If SnpControleQuebra.EOF Then
                                    SnpControleQuebra.Close()
                                    Call supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                                Else

                                    If intETemp > 0 Then
                                        ' glfTabNiveis gets slots 0 through intETemp. Slot 0 is
                                        ' the grand-total level, initialised just below as "Total
                                        ' Geral".
                                        VB6ArrayMethods.Redim6(glfTabNiveis, 0, intETemp)
                                    Else
                                        VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
                                    End If

                                    glfTabNiveis(0).Nivel = 0
                                    glfTabNiveis(0).cdLotacao = ""
                                    glfTabNiveis(0).nome = "Total Geral"
                                    glfTabNiveis(0).ValAtu = 0
                                    glfTabNiveis(0).reglidos = 0

                                    glfIndNivel = 0
                                    glfCdCargoAnterior = 0
                                    glfVlrTotalCargo = 0

                                    ' inPrimeiroRegistro is a Short that is assigned True, which
                                    ' becomes -1. The later If tests it as nonzero.
                                    Dim inPrimeiroRegistro As Short
                                    inPrimeiroRegistro = True

                                    glfLotacaoAnterior = ""
                                    ' Primes the level-break logic with the first control row's
                                    ' level before any report row is handled.
                                    Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)

                                    ' For each report row, the control cursor is rewound and
                                    ' advanced until its key matches the row.
                                    ' Analisar_Quebra_De_Nivel is called at each step, so level
                                    ' breaks fire as lotações or branches are passed.
                                    Do While Not snpRelatorio.EOF
                                        SnpControleQuebra.MoveFirst()
                                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                                        If ChkFilial.Value Then
                                            ' Branch mode matches the control row's cdFilial with
                                            ' the payment's cdFilialPagamento.
                                            Do While Not ((SnpControleQuebra("cdFilial").Value = snpRelatorio("cdFilialPagamento").Value) Or (intETemp = 0))
                                                SnpControleQuebra.MoveNext()
                                                Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
                                            Loop
                                        Else
                                            ' Lotação mode compares only the first
                                            ' glfTamanhoMascara characters, so every lower-level
                                            ' lotação under a control row matches that row.
                                            Do While Not ((Strings.Left(SnpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Strings.Left(snpRelatorio("cdLotacao").Value, glfTamanhoMascara)) Or (intETemp = 0))
                                                SnpControleQuebra.MoveNext()
                                                Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
                                            Loop
                                        End If
                                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)

                                        ' On the first row only, every accumulator is zeroed: the
                                        ' per-entity glfvl* values, the glftot* grand totals and
                                        ' the *Fil branch totals. Branch totals are not reset
                                        ' anywhere else in this method.
                                        If inPrimeiroRegistro Then
                                            inPrimeiroRegistro = False
                                            glfSaltarDePagina = 0
                                            glfImprimeCabecalho = True

                                            glfContador = 0

                                            glfvlBase = 0
                                            glfvlIRRF = 0
                                            glfvlDesc = 0
                                            glfvlINSS = 0
                                            glfvlLiq = 0

                                            glfvlRAT = 0
                                            glfvlISS = 0
                                            glfvlPIS = 0
                                            glfvlIRPJ = 0
                                            glfvlCofins = 0
                                            glfvlCSLL = 0

                                            glfCdMat = 0
                                            glfvlOutras = 0

                                            glftotRAT = 0
                                            glftotISS = 0
                                            glftotPIS = 0
                                            glftotIRPJ = 0
                                            glftotCofins = 0
                                            glftotCSLL = 0

                                            glftotVlBase = 0
                                            glftotVlIRRF = 0
                                            glftotDesc = 0
                                            glftotINSS = 0
                                            glftotLiq = 0
                                            glfVlGeralOutras = 0

                                            glfvlBaseFil = 0
                                            glfvlIRRFFil = 0
                                            glfvlDescFil = 0
                                            glfvlINSSFil = 0
                                            glfvlLiqFil = 0

                                            glfvlRATFil = 0
                                            glfvlISSFil = 0
                                            glfvlPISFil = 0
                                            glfvlIRPJFil = 0
                                            glfvlCofinsFil = 0
                                            glfvlCSLLFil = 0

                                            glfvlwkFil = 0
                                            glfVlFilialOutras = 0
                                        End If

                                        ' glfCdMat holds the previous row's entity. The same
                                        ' entity suppresses the header. A change prints the
                                        ' previous entity's subtotal, when one exists, and then
                                        ' zeroes only the per-entity accumulators.
                                        If (glfCdMat = snpRelatorio("cdEntidade").Value) Then
                                            glfImprimeCabecalho = False
                                            ' Page-break requests on entity change happen only
                                            ' when nrNivelSaltoPagina is nonzero.
                                            If (dadosSelecaoFuncionario.nrNivelSaltoPagina) Then glfSaltarDePagina = False
                                        Else
                                            glfImprimeCabecalho = True
                                            If (dadosSelecaoFuncionario.nrNivelSaltoPagina) Then glfSaltarDePagina = True

                                            If (glfCdMat > 0) Then
                                                glfLinha = GetMontaSubTotal()
                                                Call supImprimeLinha(glfLinha, "")
                                                Call supImprimeLinha("", "")
                                            End If

                                            glfContador = 0

                                            glfvlBase = 0
                                            glfvlIRRF = 0
                                            glfvlDesc = 0
                                            glfvlINSS = 0
                                            glfvlLiq = 0
                                            glfvlRAT = 0
                                            glfvlISS = 0
                                            glfvlPIS = 0
                                            glfvlIRPJ = 0
                                            glfvlCofins = 0
                                            glfvlCSLL = 0

                                            glfvlOutras = 0
                                        End If

                                        ' A requested page break is skipped when the control key
                                        ' equals glfLotacaoAnterior, meaning the same branch or
                                        ' lotação as the previous row. Otherwise Chr(12), a form
                                        ' feed, is printed and glbSaltouPagina forces a new page
                                        ' header.
                                        If (intETemp > 0) AndAlso glfSaltarDePagina Then

                                            If ChkFilial.Value Then

                                                If (SnpControleQuebra("cdFilial").Value = Val(glfLotacaoAnterior)) Then
                                                    glfSaltarDePagina = False
                                                    GoTo Recria_Linha
                                                End If

                                            Else

                                                If (SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior) Then
                                                    glfSaltarDePagina = False
                                                    GoTo Recria_Linha
                                                End If

                                            End If

                                            Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                                            glbSaltouPagina = True
                                            glfSaltarDePagina = False
                                            glfImprimeCabecalho = True

Recria_Linha:

                                        End If

                                        ' A cancelled report leaves the loop early, but the
                                        ' subtotal, branch and grand totals after the loop are
                                        ' still printed.
                                        If glbRelatorioCancelado Then Exit Do

                                        ' After a page break, MontaCabecalho runs on a 132-space
                                        ' buffer. Otherwise a blank line separates the groups.
                                        ' Both flags are then cleared so the header block runs
                                        ' once per break.
                                        If glbSaltouPagina Or glfImprimeCabecalho Then

                                            If glbSaltouPagina = True Then
                                                glfLinha = Space(132)
                                                Call MontaCabecalho()
                                            End If

                                            glfImprimeCabecalho = 0

                                            If glbSaltouPagina = False Then
                                                Call supImprimeLinha("", "")
                                            End If

                                            glbSaltouPagina = 0

                                            ' In cargo mode, inSeqLotacaoCargo decides whether
                                            ' only the lotação names are printed, or the cargo
                                            ' name first and then the lotação names.
                                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo) Then

                                                If (dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                                    Call ImprimeNomeLotacoes(intETemp)
                                                Else
                                                    'Caso tenha sido selecionado para Imprimir Cargo por Lotacao, devera ser impresso o Cargo.
                                                    Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                                                    Call ImprimeNomeLotacoes(intETemp)
                                                End If

                                            Else
                                                ' Without cargo breaks, an unchanged branch or
                                                ' lotação jumps to Mensagem and skips the group
                                                ' name. In branch mode, a change calls totalFilial
                                                ' before printing the new name.
                                                If ChkFilial.Value Then
                                                    If Not (SnpControleQuebra("cdFilial").Value = Val(glfLotacaoAnterior)) Then
                                                        Call totalFilial()
                                                    Else
                                                        glfSaltarDePagina = False
                                                        GoTo Mensagem
                                                    End If
                                                Else
                                                    If Not (SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior) Then
                                                    Else
                                                        glfSaltarDePagina = False
                                                        GoTo Mensagem
                                                    End If

                                                End If

                                                Call ImprimeNomeLotacoes(intETemp)

                                            End If

                                        ElseIf (glfQuebrouCargo) Then
                                            ' When no header is due but glfQuebrouCargo is set,
                                            ' only the new cargo name is printed.
                                            Call ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                                        End If
Mensagem:
                                        ' The line is a 150-space buffer filled by column
                                        ' position. The '@@@@@' format right-aligns the code in
                                        ' five characters (42 becomes '   42'), and the first 50
                                        ' characters of the name start at column 7.
                                        glfLinha = Space(150)

                                        ' The entity code and name are printed on their own line
                                        ' only when the entity changes.
                                        If glfCdMat <> snpRelatorio("cdEntidade").Value Then
                                            Call supMontaLinha(glfLinha, VB6Methods.Format6(snpRelatorio("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                                            Call supMontaLinha(glfLinha, Mid(snpRelatorio("NmEntidade").Value, 1, 50), 50, "E", 7)

                                            Call supImprimeLinha(glfLinha, "")
                                        Else
                                            Call supMontaLinha(glfLinha, Space(23), 23, "E", 1)
                                        End If

                                        ' The detail line for this payment comes from
                                        ' GetMontaLinha.
                                        glfLinha = GetMontaLinha()

                                        ' The net value is gross minus ISS, advance, IRRF and
                                        ' contribution discount. For example, 1000 - (50 + 100 +
                                        ' 75 + 110) = 665. It is computed after the detail line is
                                        ' built and added to the entity, grand and branch net
                                        ' totals.
                                        glfvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value))
                                        Call supImprimeLinha(glfLinha, "")

                                        ' Updating glfCdMat after printing lets the next row
                                        ' detect an entity change.
                                        glfCdMat = snpRelatorio("cdEntidade").Value
                                        glfvlOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        glfvlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        ' vlIRRF and vlDescontoContribuicao are added without
                                        ' TrataNulo in the entity and branch sums, unlike most
                                        ' other values.
                                        glfvlIRRF += snpRelatorio("vlIRRF").Value
                                        glfvlDesc += snpRelatorio("vlDescontoContribuicao").Value
                                        ' INSS is formatted to two decimals before being added, so
                                        ' each payment is rounded first (10.456 adds 10.46).
                                        ' Option Strict Off lets the string convert back to a
                                        ' number.
                                        glfvlINSS += VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                                        glfvlRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        glfvlISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        glfvlPIS += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        glfvlIRPJ += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        glfvlCofins += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        glfvlCSLL += TrataNulo(snpRelatorio("vlCsll").Value, "V")
                                        glfvlLiq += glfvlwk

                                        ' Grand totals take the same values as the entity totals
                                        ' and are never reset after the first row.
                                        glfVlGeralOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        glftotRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        glftotISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        glftotPIS += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        glftotIRPJ += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        glftotCofins += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        glftotCSLL += TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                        glftotVlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        glftotVlIRRF += TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                                        glftotDesc += TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                                        ' Here TrataNulo runs before the two-decimal rounding,
                                        ' unlike the entity and branch INSS sums.
                                        glftotINSS += VB6Methods.Format6(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                                        glftotLiq += glfvlwk

                                        glfVlFilialOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        ' Branch totals accumulate across entities, and
                                        ' totalFilial is called at branch changes and at the end.
                                        glfvlBaseFil += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        glfvlIRRFFil += snpRelatorio("vlIRRF").Value
                                        glfvlDescFil += snpRelatorio("vlDescontoContribuicao").Value
                                        glfvlINSSFil += VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)

                                        glfvlRATFil += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        glfvlISSFil += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        glfvlPISFil += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        glfvlIRPJFil += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        glfvlCofinsFil += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        glfvlCSLLFil += TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                        glfvlLiqFil += glfvlwk

                                        Dim chInImprime As Short
                                        chInImprime = snpRelatorio("cdlocal").Value

                                        ' After each row, the break logic is fed level 1. With
                                        ' cargo breaks, it is also fed cargo 0 and then level 0.
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                                            Call Analisar_Quebra_De_Nivel(1)
                                            Call Analisar_Quebra_De_Cargo(0)
                                            Call Analisar_Quebra_De_Nivel(0)

                                        Else

                                            Call Analisar_Quebra_De_Nivel(1)

                                        End If

                                        ' glfLotacaoAnterior is taken from the control row. The
                                        ' next row's page-break and group-name tests compare
                                        ' against it.
                                        glfLotacaoAnterior = SnpControleQuebra("cdFilial").Value

                                        Call snpRelatorio.MoveNext()

                                        If snpRelatorio.EOF Then Exit Do


                                    Loop

                                    'quebra final.

                                    If glfCdMat > 0 Then
                                        ' Prints the subtotal of the last entity, which no entity
                                        ' change inside the loop printed.
                                        glfLinha = GetMontaSubTotal()
                                        Call supImprimeLinha(glfLinha, "")
                                        Call supImprimeLinha("", "")
                                    End If

                                    ' Closes the last branch group, then prints glfLinha as it
                                    ' stands after that call.
                                    Call totalFilial()
                                    Call supImprimeLinha(glfLinha, "")

                                    'imprimr o total geral
                                    glfLinha = GetMontaTotalGeral()
                                    ' The grand-total line comes from GetMontaTotalGeral and is
                                    ' followed by a blank line before the report is finalised.
                                    Call supImprimeLinha(glfLinha, "")

                                    Call supImprimeLinha("", "")

                                    Call supFinalizaRelatorio(Nothing)

                                End If

                            End If

                        End If

                    End If

                End If

            End If

            'Apagar a Tabela Temporaria
            Call supCreateRecordset(String.Format("DROP TABLE {0}", glbNomeArquivoEmpresa3), 128 _
          , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsInputOutput, glbPlataforma)

            ' Just above, the work table is dropped with option 128. This tail runs whenever the
            ' Organograma query succeeded and no Exit Sub was taken, so the table is not left
            ' behind after an empty or cancelled report.
            snpRelatorio.Close()

            ' Restores the pointer that was set to an hourglass on entry.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

End Class
