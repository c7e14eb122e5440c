' Prints a payment report for external entities in two passes. The first pass takes entities with
' inProdutorRural = -1 and prints them with level breaks that follow a filial or lotação cursor.
' The second pass prints the remaining rows (inProdutorRural <> -1) one after another. Both SQL
' strings are built from the same form filters: inscription type, one entity code or a selected
' list with a date range, the SEFIP box, and the organogram with its chosen locations. The totals
' live in class-level glf* fields at three tiers (entity, filial, overall). The report is
' configured and started before any line prints and is finished at the end, and the GoTo exits
' land on SAIDA.
Option Explicit On
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Public Class clrImprimeEntidadeExternaA
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Takes no arguments: it reads the form controls and dadosSelecaoFuncionario directly, so
    ''' those must be filled before the call.
    ''' </summary>
    Private Sub subimprimemovimentoFilial_Produtor()
        '---------------------------------------------------------
        Dim snpFilho As DAORecordset
        ' Any exception goes to supTrataErro in the Catch. The labels FIM and SAIDA are reached
        ' only by GoTo or by falling through.
        Try
            ' The hourglass stays on for the whole run. It is set back to default at SAIDA, and
            ' also just before leaving when the report cannot start.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' An organogram code of 0 means none was chosen. The main organogram is then written
            ' back into dadosSelecaoFuncionario, where both queries and the break cursor read it.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            '-------------------------------------------
            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' glfTamanhoMascara becomes the length of the lotação code at the chosen level. It is
            ' later used as the prefix length when matching report rows to break rows.
            glfTamanhoMascara = 0
            ' The level is fixed at 1, so every lintNivel > 0 test in this routine takes its first
            ' branch and the break table gets slots 0 and 1.
            Dim lintNivel As Short = 1
            If lintNivel > 0 Then
                ' For example, if Monta_Lotacao returns a two-character code for level 1,
                ' glfTamanhoMascara is 2. The break loop then compares only the first two
                ' characters of each cdLotacao.
                glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, lintNivel))
            End If
            ' linI is a first-row flag: it is -1 until the first record resets all totals, and 0
            ' after that.
            Dim linI As Short
            ' Holds the name of the sort column chosen below; only the name-order branch puts it
            ' into the SQL text.
            Dim lstrCampoOrdem As String
            Dim xCdLocalAtual As Short
            '----------------------------------------------------------------------

            'Filial
            Dim s As String = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.*, ENTIDADEEXTERNAOUTROS.NmEntidade, Lotacao.cdLotacao 
                         FROM ENTIDADEEXTERNAPAGAMENTOOUTROS, ENTIDADEEXTERNAOUTROS, Lotacao 
                        WHERE (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade) "
            ' The CNPJ option keeps entities with tpInscricao 1, and any other choice keeps
            ' tpInscricao 2. The second query repeats the same choice.
            If optCnpj.Value = True Then
                s = s & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
            Else
                s = s & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
            End If
            ' A typed entity code narrows the query to that one entity. In this branch no date
            ' range is added, so all of that entity's payments are read.
            If Val(mskCdEntidade.Text) > 0 Then
                s = s & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
            Else
                'Monta condicao dos cliente selecionados
                For glfContador = 1 To UBound6(glbSelecaoAutonomo2, 1)
                    ' The selection list is read from index 1 and the loop stops at the first
                    ' entry whose value is 0, so entries after a zero are ignored.
                    If (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1) Or _
                       (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1) Then Exit For
                    ' The first entity opens the group with AND ( and later ones join with OR.
                    ' glfLinha holds the closing parenthesis that is appended after the loop. For
                    ' entries 12, 7, 0 the text becomes AND ( ...cdEntidade = 12 OR ...cdEntidade
                    ' = 7 ).
                    If glfContador = 1 Then
                        s = s & " AND ("
                    Else
                        s = s & " OR "
                    End If
                    s = s & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(glbSelecaoAutonomo2(glfContador))
                    glfLinha = " ) "
                Next
                ' Appending glfLinha closes the OR group opened in the loop.
                s = s & glfLinha
                ' The range from mskDtDe to mskdtAte is written as #...# date literals in
                ' mm/dd/yyyy order, so the month comes first. BETWEEN includes both ends.
                s = s & String.Format(" AND (
                                     dtPagamento BETWEEN #{0}# 
                                                     AND #{1}#
                                 ) ", _
                                      Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), _
                                      Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
            End If
            ' When checked, only entities with inConsideraSEFIP = -1 (the true value used by these
            ' flags) are kept.
            If chkParticipaSefip.Value = 1 Then
                s = s & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
            End If
            ' This first query keeps only producer rows (inProdutorRural = -1) and joins each
            ' payment, through cdLocal, to the Lotacao rows of the current organogram. The second
            ' query below is identical except that it tests <> -1.
            s = s & " AND ENTIDADEEXTERNAOUTROS.inProdutorRural  = -1
                        AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Lotacao.cdLocal 
                        AND Lotacao.cdOrganograma                  = " & dadosSelecaoFuncionario.cdOrganograma
            ' glfLocal is cleared and then filled by funBuscaLocal once for each selected lotação
            ' in SelecaoLotacao.
            glfLocal = ""
            For glfContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
            Next glfContador
            ' Only a non-blank list is trimmed, because cutting one character from an empty string
            ' would fail.
            If Trim(glfLocal) <> "" Then
                ' Drops the last character of the accumulated list, so a list built as 3,5,
                ' becomes 3,5 and can go inside IN ( ).
                glfLocal = Mid$(glfLocal, 1, Len6(glfLocal) - 1)
            End If
            ' An empty list adds no location filter, so every location of the organogram is
            ' included.
            If Trim(glfLocal) <> "" Then
                s = s & " AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (" & glfLocal & ")"
            End If
            'Analisando qual é o campo que irá ordenar o snapshot conforme tipo do relatório
            s = s & " ORDER BY cdFilialPagamento, "
            ' Rows are ordered by cdFilialPagamento first. Next comes the entity name when
            ' inOrdemClass is A, or the entity code otherwise, then the payment date with the
            ' highest sqPagamento first. This keeps one entity's rows adjacent within a filial,
            ' which the subtotal test on glfCdMat depends on.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                lstrCampoOrdem = "nmEntidade"
                s = s & "  ENTIDADEEXTERNAOUTROS." & lstrCampoOrdem & " , dtPagamento, sqPagamento DESC"
            Else
                lstrCampoOrdem = "cdEntidade"
                s = s & "  ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If
            ' The first query fills snpRelatorio, which the main loop reads and SAIDA closes.
            Call supCreateRecordset(s, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpRelatorio)
            'VLIRRF_FILIAL----------------------------------------------------------------------------
            s = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.*, ENTIDADEEXTERNAOUTROS.NmEntidade, Lotacao.cdLotacao 
                        FROM ENTIDADEEXTERNAPAGAMENTOOUTROS, ENTIDADEEXTERNAOUTROS, Lotacao 
                       WHERE (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade) "
            ' The second query is built from scratch in s, with the same inscription, entity, date
            ' and SEFIP filters as the first.
            If optCnpj.Value = True Then
                s = s & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
            Else
                s = s & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
            End If
            If Val(mskCdEntidade.Text) > 0 Then
                s = s & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
            Else
                'Monta condicao dos cliente selecionados
                For glfContador = 1 To UBound6(glbSelecaoAutonomo2, 1)
                    If (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1) Or _
                       (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1) Then Exit For
                    If glfContador = 1 Then
                        s = s & " AND ("
                    Else
                        s = s & " OR "
                    End If
                    s = s & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(glbSelecaoAutonomo2(glfContador))
                    glfLinha = " ) "
                Next
                s = s & glfLinha
                s = s & String.Format(" AND (
                                    dtPagamento BETWEEN #{0}# 
                                                    AND #{1}#
                                 ) ", _
                                      Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), _
                                      Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
            End If
            If chkParticipaSefip.Value = 1 Then
                s = s & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
            End If
            ' The <> -1 test selects the non-producer payments printed in the second pass.
            s = s & " AND ENTIDADEEXTERNAOUTROS.inProdutorRural  <> -1 
                        AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Lotacao.cdLocal 
                        AND Lotacao.cdOrganograma                  = " & dadosSelecaoFuncionario.cdOrganograma
            glfLocal = ""
            For glfContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
            Next glfContador
            If Trim(glfLocal) <> "" Then
                glfLocal = Mid$(glfLocal, 1, Len6(glfLocal) - 1)
            End If
            ' Location and ordering rules are the same as in the first query, so both passes list
            ' rows in the same sequence.
            If Trim(glfLocal) <> "" Then
                s = s & " AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (" & glfLocal & ")"
            End If
            'Analisando qual é o campo que irá ordenar o snapshot conforme tipo do relatório
            s = s & " ORDER BY  cdFilialPagamento, "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                lstrCampoOrdem = "nmEntidade"
                s = s & "  ENTIDADEEXTERNAOUTROS." & lstrCampoOrdem & " , dtPagamento, sqPagamento DESC"
            Else
                lstrCampoOrdem = "cdEntidade"
                s = s & "  ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If
            ' The non-producer rows go into the local snpFilho, which is printed after the main
            ' loop.
            Call supCreateRecordset(s, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFilho)

            '-------------------------------------------------------------------------------------------------------------------------------------------
            'Preparando cabeçalho do relatório
            If snpRelatorio.EOF And snpFilho.EOF Then
                ' Both recordsets are empty, so the user is told and nothing is printed.
                Call supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                GoTo SAIDA
            Else
                ' glfLinha was used while building the SQL and is cleared before it carries report
                ' lines.
                glfLinha = ""
                ' The report settings must be given before supInicializaRelatorio. The file
                ' pattern and numeric arguments are passed to the library as they stand.
                Call supParametrosConfiguracaoRelatorio("C", 0, "Eepag@@@.rel", -1, -1, 1)
                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
                ' The title is a sequence of <@...@> segments: company name, report title,
                ' reference month as mm/yyyy, and a blank segment. If the report cannot start, the
                ' pointer is reset and the routine leaves through SAIDA without printing.
                If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Pagamentos Contribuinte Individual@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) = False Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    GoTo SAIDA
                End If

                '+-------------------------------------+
                '|Definindo cursor para Quebra de Nivel|
                '+-------------------------------------+
                If ChkFilial.Value Then
                    ' In filial mode each filial becomes a break row. It carries a constant
                    ' nrNivel of 1, so Analisar_Quebra_De_Nivel gets a level just as it does for
                    ' lotação rows.
                    s = "SELECT filial.*, 1 as nrNivel
                            FROM filial 
                        ORDER BY cdFilial"
                Else
                    ' In lotação mode the break rows are the organogram's lotações up to level
                    ' lintNivel, in code order, so a forward scan can reach the row matching each
                    ' report line. With lintNivel 1 the extra filter reads AND Lotacao.nrNivel <=
                    ' 1.
                    s = String.Format("SELECT *
                            FROM Lotacao 
                           WHERE Lotacao.cdOrganograma = {0}
                           {1} 
                        ORDER BY Lotacao.CdLotacao", dadosSelecaoFuncionario.cdOrganograma, If(lintNivel > 0, " AND Lotacao.nrNivel <= " & lintNivel, ""))
                End If

                ' If the break cursor cannot be opened, the report is dropped through SAIDA.
                If Not supCreateRecordset(s, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpControleQuebra) Then GoTo SAIDA

                ' Without break rows no report line could be matched, so the run stops with a
                ' message after closing the cursor.
                If SnpControleQuebra.EOF Then
                    Call SnpControleQuebra.Close()
                    Call supSMsgBox("Não existe Lotação para Classificação.", vbExclamation + vbOKOnly)
                    GoTo SAIDA
                End If
                ' Slot 0 of glfTabNiveis is the grand total and slots 1..lintNivel are the levels.
                ' With lintNivel 1 the table has indices 0 and 1.
                If lintNivel > 0 Then
                    Redim6(glfTabNiveis, 0, lintNivel)
                Else
                    Redim6(glfTabNiveis, 0, 1)
                End If
                ' The grand-total slot starts at level 0 with no lotação code, the label Total
                ' Geral, and zero value and row count.
                glfTabNiveis(0).Nivel = 0
                glfTabNiveis(0).cdLotacao = ""
                glfTabNiveis(0).nome = "Total Geral"
                glfTabNiveis(0).ValAtu = 0
                glfTabNiveis(0).reglidos = 0
                ' Break state starts empty: no current level index, no previous cargo, no cargo
                ' total and no previous lotação.
                glfIndNivel = 0
                glfCdCargoAnterior = 0
                glfVlrTotalCargo = 0
                ' The value -1 makes the first pass through the main loop zero every accumulator.
                linI = -1
                glfLotacaoAnterior = ""
                ' The first break row is analysed once before the loop, so the opening level is in
                ' place before any line is printed.
                Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)

                ' With cargo breaks enabled, the cdCargo of the first report row is analysed
                ' before the loop as well.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)

                ' Main pass over the producer rows. For each row the break cursor is rewound and
                ' walked forward to that row's filial or lotação. This lets
                ' Analisar_Quebra_De_Nivel see each break row passed on the way.
                Do Until snpRelatorio.EOF
                    SnpControleQuebra.MoveFirst()
                    ' When lotação-then-cargo order is selected, the cargo is analysed before the
                    ' break cursor moves. Cargo-then-lotação order does it after the walk instead.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then Call Analisar_Quebra_De_Cargo(snpRelatorio.Fields("cdCargo").Value)
                    If ChkFilial.Value Then
                        ' Filial mode matches the break row's cdFilial against the payment's
                        ' cdFilialPagamento. The lintNivel = 0 test would end the walk at once if
                        ' no levels were used.
                        Do Until SnpControleQuebra("cdFilial").Value = snpRelatorio("cdFilialPagamento").Value Or lintNivel = 0
                            SnpControleQuebra.MoveNext()
                            Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
                        Loop
                    Else
                        ' Lotação mode compares only the first glfTamanhoMascara characters. With
                        ' a length of 2, a payment in lotação 0104 matches break row 01.
                        Do Until Left$(SnpControleQuebra.Fields("cdLotacao").Value, glfTamanhoMascara) = Left$(snpRelatorio.Fields("cdLotacao").Value, glfTamanhoMascara) Or lintNivel = 0
                            SnpControleQuebra.MoveNext()
                            Call Analisar_Quebra_De_Nivel(SnpControleQuebra("nrNivel").Value)
                        Loop
                    End If


                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then Call Analisar_Quebra_De_Cargo(snpRelatorio.Fields("cdCargo").Value)

                    ' This block runs only on the first row, after which linI stays 0. All three
                    ' tiers of totals, and glfCdMat, start at zero here.
                    If linI <> 0 Then
                        linI = 0
                        glfSaltarDePagina = 0
                        glfImprimeCabecalho = True
                        glfContador = 0
                        '-----------------------------------------------------------------------------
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
                        '------------------------------------------------------------------------------
                    End If
                    '---------------------------------------------------------------------------------
                    If (glfCdMat = snpRelatorio("cdEntidade").Value) Then
                        ' Same entity as the previous row: no new header, and no page skip when
                        ' skips are configured.
                        glfImprimeCabecalho = 0
                        If (dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0) Then
                            glfSaltarDePagina = 0
                        End If
                    Else
                        ' New entity: a header is requested, plus a page skip when
                        ' nrNivelSaltoPagina is set. The previous entity's subtotal is printed,
                        ' unless glfCdMat is still 0, which means no entity has been printed yet.
                        glfImprimeCabecalho = -1
                        If (dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0) Then
                            glfSaltarDePagina = -1
                        End If
                        If (glfCdMat > 0) Then
                            glfLinha = GetMontaSubTotal
                            Call supImprimeLinha(glfLinha, "")
                            Call supImprimeLinha("", "")
                        End If
                        ' Only the per-entity totals are zeroed here; the filial and overall
                        ' totals keep running.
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
                    '---------------------------------------------------------------------------------
                    If lintNivel > 0 Then
                        ' A requested page skip happens only when the break row differs from the
                        ' one seen on the previous row. Otherwise the request is cleared and the
                        ' code jumps past the form feed.
                        If glfSaltarDePagina Then
                            If ChkFilial.Value Then
                                ' glfLotacaoAnterior holds the previous row's cdFilial, so it is
                                ' compared through Val against the filial code.
                                If SnpControleQuebra("cdFilial").Value <> Val(glfLotacaoAnterior) Then
                                    GoTo MudouCentro
                                Else
                                    glfSaltarDePagina = 0
                                    GoTo naoImprimeSalto
                                End If
                            Else
                                ' In lotação mode the full cdLotacao of the break row is compared
                                ' with the stored previous value.
                                If SnpControleQuebra.Fields("cdLotacao").Value = glfLotacaoAnterior Then
                                    glfSaltarDePagina = 0
                                    GoTo naoImprimeSalto
                                End If
                            End If
MudouCentro:
                            ' Chr6(12) is a form-feed character, which starts a new page.
                            ' glbSaltouPagina tells the header code below that a page was changed.
                            Call supImprimeLinha(Chr6(12S), "")
                            glbSaltouPagina = -1
                            glfSaltarDePagina = 0
                            glfImprimeCabecalho = -1
                        End If
                    End If
' The skip and no-skip paths rejoin here.
naoImprimeSalto:
                    '--------------------------------------------
                    If glbRelatorioCancelado Then
                        ' A cancel from the report library ends the loop. The subtotal after the
                        ' loop, the second pass and the closing totals are still reached.
                        Exit Do
                    End If
                    ' The column header from MontaCabecalho is printed only after a form feed.
                    ' When no page was skipped, a blank line separates the new block instead.
                    If glbSaltouPagina Or glfImprimeCabecalho Then
                        If glbSaltouPagina = -1 Then
                            glfLinha = Space(132)
                            'LINHA PARA IMPRESSAO EM POSICOES DIFERENTES
                            Call MontaCabecalho()
                        End If
                        glfImprimeCabecalho = 0
                        If glbSaltouPagina = 0 Then
                            Call supImprimeLinha("", "")
                        End If
                        glbSaltouPagina = 0
                        ' With cargo breaks, names print in the selected order: only lotação names
                        ' when lotação comes first, otherwise the cargo name followed by lotação
                        ' names.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                                Call ImprimeNomeLotacoes(lintNivel)
                            Else
                                Call ImprimeNomeCargo(snpRelatorio.Fields("cdCargo").Value, snpRelatorio.Fields("DsCargo").Value)
                                Call ImprimeNomeLotacoes(lintNivel)
                            End If
                        Else
                            ' In filial mode a change of filial closes the previous filial with
                            ' totalFilial before the new names are printed. An unchanged filial or
                            ' lotação skips the names.
                            If ChkFilial.Value Then
                                If SnpControleQuebra("cdFilial").Value <> Val(glfLotacaoAnterior) Then
                                    Call totalFilial()
                                    GoTo MudouFil
                                End If
                                glfSaltarDePagina = 0
                                GoTo naoMudouFil
                            Else
                                If SnpControleQuebra.Fields("cdLotacao").Value = glfLotacaoAnterior Then
                                    glfSaltarDePagina = 0
                                    GoTo naoMudouFil
                                End If
                            End If
' Reached after a filial change, or by falling through when the lotação differs.
MudouFil:
                            Call ImprimeNomeLotacoes(lintNivel)
                        End If
                    Else
                        ' When no header is due, a cargo change still prints the new cargo name.
                        If glfQuebrouCargo Then
                            Call ImprimeNomeCargo(snpRelatorio.Fields("cdCargo").Value, snpRelatorio.Fields("DsCargo").Value)
                        End If
                    End If
naoMudouFil:
                    '--------------------------------------------
                    glfLinha = Space(150)
                    ' The entity code and name get their own line only when the entity changes.
                    ' The code is formatted into 5 columns from column 1, and the name is cut to
                    ' 50 characters from column 7.
                    If glfCdMat <> snpRelatorio.Fields("cdEntidade").Value Then
                        Call supMontaLinha(glfLinha, Format6(snpRelatorio.Fields("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                        Call supMontaLinha(glfLinha, Mid$(snpRelatorio.Fields("NmEntidade").Value, 1, 50), 50, "E", 7)

                        Call supImprimeLinha(glfLinha, "")
                    Else
                        Call supMontaLinha(glfLinha, Space(23), 23, "E", 1)
                    End If
                    ' glfLinha is replaced by GetMontaLinha's result, so the detail line printed
                    ' next comes from that function.
                    glfLinha = GetMontaLinha
                    ' Net value for the row: vlBruto minus vlISS, vlAdiantamento, vlIRRF and
                    ' vlDescontoContribuicao. For a gross of 1000 with deductions of 50, 100, 75
                    ' and 110, it is 1000 - 335 = 665.
                    glfvlwk = CDbl(snpRelatorio.Fields("vlBruto").Value) - (CDbl(snpRelatorio.Fields("vlISS").Value) + CDbl(snpRelatorio.Fields("vlAdiantamento").Value) + CDbl(snpRelatorio.Fields("vlIRRF").Value) + CDbl(snpRelatorio.Fields("vlDescontoContribuicao").Value))
                    Call supImprimeLinha(glfLinha, "")
                    ' glfCdMat keeps the entity just printed; the next row compares against it to
                    ' decide on the subtotal and header.
                    glfCdMat = snpRelatorio.Fields("cdEntidade").Value

                    '-------------------------------------------------------------------
                    glfvlOutras = glfvlOutras + TrataNulo(snpRelatorio.Fields("vloutrasentidades").Value, "V")
                    ' Each row is added into three tiers: per entity (glfvl*), overall (glftot*
                    ' and glfVlGeralOutras), and per filial (*Fil and glfVlFilialOutras).
                    glfvlBase = glfvlBase + TrataNulo(snpRelatorio.Fields("vlBruto").Value, "V")
                    glfvlIRRF = glfvlIRRF + snpRelatorio.Fields("vlIRRF").Value
                    glfvlDesc = glfvlDesc + snpRelatorio.Fields("vlDescontoContribuicao").Value
                    ' vlINSSEmpresa is formatted to two decimals before it is added, so each row
                    ' contributes a rounded amount; 12.346 adds as 12.35.
                    glfvlINSS = glfvlINSS + Format6(snpRelatorio.Fields("vlINSSEmpresa").Value, "0.00", 0, 0)
                    glfvlRAT = glfvlRAT + TrataNulo(snpRelatorio.Fields("vlDescRat").Value, "V")
                    glfvlISS = glfvlISS + TrataNulo(snpRelatorio.Fields("vlISS").Value, "V")
                    glfvlPIS = glfvlPIS + TrataNulo(snpRelatorio.Fields("vlPIS").Value, "V")
                    glfvlIRPJ = glfvlIRPJ + TrataNulo(snpRelatorio.Fields("vlIRPJ").Value, "V")
                    glfvlCSLL = glfvlCSLL + TrataNulo(snpRelatorio.Fields("vlCsll").Value, "V")
                    glfvlCofins = glfvlCofins + TrataNulo(snpRelatorio.Fields("vlCofins").Value, "V")
                    ' The net value from above feeds the liquid total in each of the three tiers.
                    glfvlLiq = glfvlLiq + glfvlwk
                    glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpRelatorio.Fields("vloutrasentidades").Value, "V")
                    '---
                    glftotRAT = glftotRAT + TrataNulo(snpRelatorio.Fields("vlDescRat").Value, "V")
                    glftotISS = glftotISS + TrataNulo(snpRelatorio.Fields("vlISS").Value, "V")
                    glftotPIS = glftotPIS + TrataNulo(snpRelatorio.Fields("vlPIS").Value, "V")
                    glftotIRPJ = glftotIRPJ + TrataNulo(snpRelatorio.Fields("vlIRPJ").Value, "V")
                    glftotCofins = glftotCofins + TrataNulo(snpRelatorio.Fields("vlCofins").Value, "V")
                    glftotCSLL = glftotCSLL + TrataNulo(snpRelatorio.Fields("vlCsll").Value, "V")
                    glftotVlBase = glftotVlBase + TrataNulo(snpRelatorio.Fields("vlBruto").Value, "V")
                    glftotVlIRRF = glftotVlIRRF + TrataNulo(snpRelatorio.Fields("vlIRRF").Value, "V")
                    glftotDesc = glftotDesc + TrataNulo(snpRelatorio.Fields("vlDescontoContribuicao").Value, "V")
                    ' The overall INSS total applies the same two-decimal rounding per row, after
                    ' TrataNulo.
                    glftotINSS = glftotINSS + Format6(TrataNulo(snpRelatorio.Fields("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                    glftotLiq = glftotLiq + glfvlwk

                    'Relatório por Filial
                    glfVlFilialOutras = glfVlFilialOutras + TrataNulo(snpRelatorio.Fields("vloutrasentidades").Value, "V")

                    ' This routine zeroes the filial tier only in the first-row block and in the
                    ' second-pass reset.
                    glfvlBaseFil = glfvlBaseFil + TrataNulo(snpRelatorio.Fields("vlBruto").Value, "V")
                    glfvlIRRFFil = glfvlIRRFFil + snpRelatorio.Fields("vlIRRF").Value
                    glfvlDescFil = glfvlDescFil + snpRelatorio.Fields("vlDescontoContribuicao").Value
                    glfvlINSSFil = glfvlINSSFil + Format6(snpRelatorio.Fields("vlINSSEmpresa").Value, "0.00", 0, 0)
                    glfvlRATFil = glfvlRATFil + TrataNulo(snpRelatorio.Fields("vlDescRat").Value, "V")
                    glfvlISSFil = glfvlISSFil + TrataNulo(snpRelatorio.Fields("vlISS").Value, "V")
                    glfvlPISFil = glfvlPISFil + TrataNulo(snpRelatorio.Fields("vlPIS").Value, "V")
                    glfvlIRPJFil = glfvlIRPJFil + TrataNulo(snpRelatorio.Fields("vlIRPJ").Value, "V")
                    glfvlCSLLFil = glfvlCSLLFil + TrataNulo(snpRelatorio.Fields("vlCsll").Value, "V")
                    glfvlCofinsFil = glfvlCofinsFil + TrataNulo(snpRelatorio.Fields("vlCofins").Value, "V")
                    glfvlLiqFil = glfvlLiqFil + glfvlwk


                    xCdLocalAtual = snpRelatorio("cdlocal").Value

                    ' After each row the break analysis receives level 1. With cargo breaks it
                    ' then checks the cargo with 0 and level 0, in that order.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_Cargo(0)
                        Call Analisar_Quebra_De_Nivel(0)
                    Else
                        Call Analisar_Quebra_De_Nivel(1)
                    End If
                    ' The break cursor's cdFilial is stored for the next row's filial comparisons.
                    glfLotacaoAnterior = SnpControleQuebra.Fields("cdFilial").Value
                    snpRelatorio.MoveNext()
                    ' The loop leaves on EOF right after MoveNext, before the break cursor is
                    ' rewound for a row that does not exist.
                    If snpRelatorio.EOF Then Exit Do
                Loop
                ' Prints the last entity's subtotal, since the loop prints a subtotal only when
                ' the next entity starts.
                If glfCdMat > 0 Then
                    glfLinha = GetMontaSubTotal
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha("", "")
                End If
            End If

            ' The second pass over the non-producer rows is a GoTo loop with BuscaFilho at its
            ' top. With no such rows, control goes straight to the final totals.
            If snpFilho.EOF Then GoTo FIM
BuscaFilho:
            ' linI is set to -1 just before the test, so the block below runs on every pass. It
            ' zeroes all three tiers and glfCdMat before each non-producer row.
            linI = -1

            If linI <> 0 Then
                linI = 0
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

            ' Header handling matches the first pass, but no lotação or cargo names are printed.
            If glbSaltouPagina Or glfImprimeCabecalho Then
                If glbSaltouPagina = -1 Then
                    glfLinha = Space(132)
                    'LINHA PARA IMPRESSAO EM POSICOES DIFERENTES
                    Call MontaCabecalho()
                End If
                glfImprimeCabecalho = 0
                If glbSaltouPagina = 0 Then
                    Call supImprimeLinha("", "")
                End If
                glbSaltouPagina = 0
            End If
            glfLinha = Space(150)
            ' glfCdMat was just set to 0, so the code and name line is printed for this row.
            If glfCdMat <> snpFilho.Fields("cdEntidade").Value Then
                Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                Call supMontaLinha(glfLinha, Mid$(snpFilho.Fields("NmEntidade").Value, 1, 50), 50, "E", 7)

                Call supImprimeLinha(glfLinha, "")
            Else
                Call supMontaLinha(glfLinha, Space(23), 23, "E", 1)
            End If
            ' Unlike the first pass, the detail line is laid out here. Date, sequence, filial and
            ' local come first, then RAT, ISS, PIS, IRPJ, Cofins, CSLL, gross, discount, IRRF,
            ' INSS, net and other-entities values. Each field follows the previous one, and the
            ' last ends by column 149 of the 150-space line.
            glfLinha = Space(150)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("DtPagamento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 27)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("sqPagamento").Value, "00", 0, 0), 2, "D", 39)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("cdFilialPagamento").Value, "00", 0, 0), 2, "D", 42)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("cdlocal").Value, "00", 0, 0), 2, "D", 46)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlDescRat").Value, "0.00", 0, 0), 6, "D", 48)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlISS").Value, "0.00", 0, 0), 9, "D", 54)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlPIS").Value, "0.00", 0, 0), 6, "D", 63)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlIRPJ").Value, "0.00", 0, 0), 6, "D", 69)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlCofins").Value, "0.00", 0, 0), 6, "D", 75)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlCsll").Value, "0.00", 0, 0), 6, "D", 81)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlBruto").Value, "0.00", 0, 0), 12, "D", 87)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlDescontoContribuicao").Value, "0.00", 0, 0), 8, "D", 100)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlIRRF").Value, "0.00", 0, 0), 8, "D", 110)
            Call supMontaLinha(glfLinha, Format6(funFormataValor(snpFilho.Fields("vlINSSEmpresa").Value, 2), "0.00", 0, 0), 10, "D", 118)
            ' The printed net value is the stored vlLiquido field, while the totals use glfvlwk
            ' from the formula below.
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vlLiquido").Value, "0.00", 0, 0), 12, "D", 128)
            Call supMontaLinha(glfLinha, Format6(snpFilho.Fields("vloutrasentidades").Value, "0.00", 0, 0), 10, "D", 140)
            ' Uses the same net formula as the first pass: gross minus ISS, advance, IRRF and
            ' contribution discount.
            glfvlwk = CDbl(snpFilho.Fields("vlBruto").Value) - (CDbl(snpFilho.Fields("vlISS").Value) + CDbl(snpFilho.Fields("vlAdiantamento").Value) + CDbl(snpFilho.Fields("vlIRRF").Value) + CDbl(snpFilho.Fields("vlDescontoContribuicao").Value))
            Call supImprimeLinha(glfLinha, "")
            glfCdMat = snpFilho.Fields("cdEntidade").Value

            ' The same three-tier accumulation as the first pass, using snpFilho's fields.
            glfvlOutras = glfvlOutras + TrataNulo(snpFilho.Fields("vloutrasentidades").Value, "V")
            glfvlBase = glfvlBase + TrataNulo(snpFilho.Fields("vlBruto").Value, "V")
            glfvlIRRF = glfvlIRRF + snpFilho.Fields("vlIRRF").Value
            glfvlDesc = glfvlDesc + snpFilho.Fields("vlDescontoContribuicao").Value
            glfvlINSS = glfvlINSS + (Format6(snpFilho.Fields("vlINSSEmpresa").Value, "0.00", 0, 0))
            glfvlRAT = glfvlRAT + TrataNulo(snpFilho.Fields("vlDescRat").Value, "V")
            glfvlISS = glfvlISS + TrataNulo(snpFilho.Fields("vlISS").Value, "V")
            glfvlPIS = glfvlPIS + TrataNulo(snpFilho.Fields("vlPIS").Value, "V")
            glfvlIRPJ = glfvlIRPJ + TrataNulo(snpFilho.Fields("vlIRPJ").Value, "V")
            glfvlCSLL = glfvlCSLL + TrataNulo(snpFilho.Fields("vlCsll").Value, "V")
            glfvlCofins = glfvlCofins + TrataNulo(snpFilho.Fields("vlCofins").Value, "V")
            glfvlLiq = glfvlLiq + glfvlwk

            glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpFilho.Fields("vloutrasentidades").Value, "V")
            glftotRAT = glftotRAT + TrataNulo(snpFilho.Fields("vlDescRat").Value, "V")
            glftotISS = glftotISS + TrataNulo(snpFilho.Fields("vlISS").Value, "V")
            glftotPIS = glftotPIS + TrataNulo(snpFilho.Fields("vlPIS").Value, "V")
            glftotIRPJ = glftotIRPJ + TrataNulo(snpFilho.Fields("vlIRPJ").Value, "V")
            glftotCofins = glftotCofins + TrataNulo(snpFilho.Fields("vlCofins").Value, "V")
            glftotCSLL = glftotCSLL + TrataNulo(snpFilho.Fields("vlCsll").Value, "V")
            glftotVlBase = glftotVlBase + TrataNulo(snpFilho.Fields("vlBruto").Value, "V")
            glftotVlIRRF = glftotVlIRRF + TrataNulo(snpFilho.Fields("vlIRRF").Value, "V")
            glftotDesc = glftotDesc + TrataNulo(snpFilho.Fields("vlDescontoContribuicao").Value, "V")
            glftotINSS = glftotINSS + (Format6(TrataNulo(snpFilho.Fields("vlINSSEmpresa").Value, "V"), "0.00", 0, 0))
            glftotLiq = glftotLiq + glfvlwk

            'Acumulando para o total da filial
            '-----------------------------------
            glfVlFilialOutras = glfVlFilialOutras + TrataNulo(snpFilho.Fields("vloutrasentidades").Value, "V")

            glfvlBaseFil = glfvlBaseFil + TrataNulo(snpFilho.Fields("vlBruto").Value, "V")
            glfvlIRRFFil = glfvlIRRFFil + snpFilho.Fields("vlIRRF").Value
            glfvlDescFil = glfvlDescFil + snpFilho.Fields("vlDescontoContribuicao").Value
            glfvlINSSFil = glfvlINSSFil + Format6(snpFilho.Fields("vlINSSEmpresa").Value, "0.00", 0, 0)
            glfvlRATFil = glfvlRATFil + TrataNulo(snpFilho.Fields("vlDescRat").Value, "V")
            glfvlISSFil = glfvlISSFil + TrataNulo(snpFilho.Fields("vlISS").Value, "V")
            glfvlPISFil = glfvlPISFil + TrataNulo(snpFilho.Fields("vlPIS").Value, "V")
            glfvlIRPJFil = glfvlIRPJFil + TrataNulo(snpFilho.Fields("vlIRPJ").Value, "V")
            glfvlCSLLFil = glfvlCSLLFil + TrataNulo(snpFilho.Fields("vlCsll").Value, "V")
            glfvlCofinsFil = glfvlCofinsFil + TrataNulo(snpFilho.Fields("vlCofins").Value, "V")
            glfvlLiqFil = glfvlLiqFil + glfvlwk

            ' The local code is read from the current non-producer row.
            xCdLocalAtual = snpFilho("cdlocal").Value

            ' The break analysis calls follow the same order as in the first pass.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                Call Analisar_Quebra_De_Nivel(1)
                Call Analisar_Quebra_De_Cargo(0)
                Call Analisar_Quebra_De_Nivel(0)
            Else
                Call Analisar_Quebra_De_Nivel(1)
            End If
            ' As in the first pass, the break cursor's cdFilial is stored; this pass never moves
            ' that cursor.
            glfLotacaoAnterior = SnpControleQuebra.Fields("cdFilial").Value
            snpFilho.MoveNext()
            ' At the end of snpFilho, control goes to FIM without a subtotal for this last row.
            If snpFilho.EOF Then GoTo FIM
            ' Between rows, the subtotal for the row just printed is output before the loop
            ' repeats.
            If glfCdMat > 0 Then
                glfLinha = GetMontaSubTotal
                Call supImprimeLinha(glfLinha, "")
                Call supImprimeLinha("", "")
            End If
            GoTo BuscaFilho
FIM:
            ' Closing lines: the last filial's total, the current content of glfLinha, the grand
            ' total from GetMontaTotalGeral and a blank line. After these the report is finished.
            Call totalFilial()

            Call supImprimeLinha(glfLinha, "")
            glfLinha = GetMontaTotalGeral
            Call supImprimeLinha(glfLinha, "")
            Call supImprimeLinha("", "")
            'Finalizando o relatório
            Call supFinalizaRelatorio(Nothing)

' The GoTo SAIDA exits and a normal finish all arrive here: snpRelatorio is closed and the pointer
' is restored.
SAIDA:
            snpRelatorio.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            ' Errors go to supTrataErro with the Err object; SAIDA is not run on this path.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
