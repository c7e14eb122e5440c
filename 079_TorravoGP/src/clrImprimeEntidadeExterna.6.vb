' Builds and prints a report of payments to external entities (individual contributors), grouped
' by lotação or by filial. It first copies the matching payment rows into a work table whose name
' ends in a timer value. Each row's local is then resolved to a destination local and a lotação
' code. The work table is read back in lotação order and walked together with a break-control
' recordset of lotações or filiais. Each row is printed, with subtotals per entity, filial totals
' and a grand total. Many loc* and glb* fields are shared with helper methods of the class, so the
' order of steps below matters.
Option Strict Off
Option Explicit On

Imports Torravo.GP.modComum
Imports SUControls.modSUTextBox
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileSystem
Imports VBLibrary.VB6FrmLoad_IG
Imports VBLibrary.VB6Global
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports SUControls.modSUStringGrid
Imports VBLibrary.VB6ErrorMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

Partial Public Class clrImprimeEntidadeExterna
    Inherits SULibrary.SUControlador

    Private Sub subimprimemovimentoFilial()
        Dim LocInVincularTodosLocais As Short
        Dim locRsOrganograma As DAORecordset
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' A zero organogram is replaced in dadosSelecaoFuncionario itself, so every later query
        ' and comparison in this method uses the main organogram.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

        ' Monta máscara de Lotação
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        ' LocTamanhoMascara is the number of leading cdLotacao characters that identify a level-1
        ' lotação. The break-control loop compares only that prefix of the control row and of the
        ' report row.
        LocTamanhoMascara = 0
        Dim LocNivel As Short = 1
        If LocNivel > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), LocNivel))
        End If

        Dim locQuebrouFunc As Short
        ' Gives the work table a per-run name from the timer value formatted to six digits, so a
        ' timer of 45296.4 yields EEWORK045296.
        Dim locNrLotacao As String = "EEWORK" & Format6(Timer6(), "000000", 0, 0)

        glbSQL = ""
        ' DISTINCT drops rows that are identical in every selected column after the join with
        ' EntidadeExterna.
        glbSQL = "Select distinct "

        glbSQL = glbSQL + "  EntidadeExternaPagamento.vlAliquotaIRRF , EntidadeExternaPagamento.vlAliquotaRat, EntidadeExternaPagamento.vlBaseOutrasEmpresas, "
        glbSQL = glbSQL + "  EntidadeExternaPagamento.vlCofins, EntidadeExternaPagamento.vlCSLL, EntidadeExternaPagamento.vlDescontoContribuicao, EntidadeExternaPagamento.vlDescRat, EntidadeExternaPagamento.vlFrete, EntidadeExternaPagamento.vlIRPJ,"
        glbSQL = glbSQL + "  EntidadeExternaPagamento.vlISS, EntidadeExternaPagamento.vlLiqCalculo, EntidadeExternaPagamento.vlMateriais, EntidadeExternaPagamento.vlPIS, EntidadeExternaPagamento.cdEntidade, EntidadeExternaPagamento.dtPagamento, EntidadeExternaPagamento.sqPagamento,"
        glbSQL = glbSQL + "  EntidadeExternaPagamento.dsServico, EntidadeExternaPagamento.cdFilialPagamento, EntidadeExternaPagamento.cdFormaPagamento, EntidadeExternaPagamento.vlBruto, EntidadeExternaPagamento.nrDependentes, EntidadeExternaPagamento.vlINSSEmpresa,"
        glbSQL = glbSQL + "  EntidadeExternaPagamento.vlIRRF, EntidadeExternaPagamento.vlLiquido, EntidadeExternaPagamento.vlPensao, EntidadeExternaPagamento.vlAdiantamento, EntidadeExternaPagamento.vlINSSIndividual, EntidadeExternaPagamento.vlOutrasDeducoes, "
        glbSQL = glbSQL + "  EntidadeExternaPagamento.vlBaseIRRF, EntidadeExternaPagamento.vlOutrasEntidades, EntidadeExternaPagamento.vlBrutoINSS, EntidadeExternaPagamento.vlBrutoIRRF, EntidadeExternaPagamento.cdPessoa, "
        glbSQL = glbSQL + "  EntidadeExternaPagamento.nrReciboRPA, EntidadeExternaPagamento.vlDedDespesaMatlINSS, EntidadeExternaPagamento.VlTxExpediente, "
        glbSQL = glbSQL + "  EntidadeExterna.NmEntidade "

        Dim locSQL As String = "Select * from Organograma Where cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' The code continues only when supCreateRecordset returns -1. inVincularTodosLocais is
        ' read from the selected organogram and stays 0 when the organogram row is missing.
        If (supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRS, glbPlataforma, locRsOrganograma) = -1) Then
            If Not locRsOrganograma.EOF Then LocInVincularTodosLocais = locRsOrganograma("inVincularTodosLocais").Value
            locRsOrganograma.Close()
            ' Or mixes a Boolean with a Short under Option Strict Off, so a nonzero
            ' inVincularTodosLocais is enough. For a non-main organogram, 0 Or 1 gives 1, which
            ' counts as true.
            If (dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or LocInVincularTodosLocais Then
                ' A payment's local is replaced by its cdLocalDestino only when that destination
                ' has a positive lotação in the selected organogram. In every other case COALESCE
                ' keeps the payment's own cdLocal.
                glbSQL = glbSQL & ", COALESCE(  " &
                      "(Select Local.cdLocalDestino " &
                      "  from Local, lotacao " &
                      "  where EntidadeExternaPagamento.cdLocal = Local.cdLocal" &
                      "  AND EntidadeExternaPagamento.cdLocal in (Select cdLocal from Local) " &
                      " AND Local.cdLocalDestino = Lotacao.cdLocal " &
                      " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) &
                      " AND Lotacao.cdlocal > 0 " &
                              " ), EntidadeExternaPagamento.cdLocal)  as cdLocal "
            Else
                glbSQL = glbSQL & " , EntidadeExternaPagamento.cdlocal "
            End If

            ' SELECT ... INTO creates the work table from this query, so the columns chosen above
            ' become its columns.
            glbSQL = glbSQL & " INTO " & locNrLotacao

            glbSQL = glbSQL & " From EntidadeExternaPagamento"
            glbSQL = glbSQL & " inner join  EntidadeExterna ON"
            glbSQL = glbSQL & " ( EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade )"

            glbSQL = glbSQL & " where "
            ' The radio choice sets the registration type: tpInscricao 1 when optCnpj is set,
            ' otherwise 2.
            If optCnpj.Value Then
                glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 1)"
            Else
                glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 2)"
            End If

            ' A positive entity code typed in mskCdEntidade limits the query to that entity. In
            ' that case neither the selection list nor the date range below is added.
            If Val(CType(mskCdEntidade, SUControls.ISUControl).Text) > 0 Then
                glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & Val(CType(mskCdEntidade, SUControls.ISUControl).Text) & ")"
            Else
                locLinha = ""
                ' Entity codes are read from index 1 up to the first code that is zero. For
                ' {"12","34","0"} the clause becomes " and ( …cdEntidade = 12 or …cdEntidade = 34
                ' ) ". If the first code is zero, nothing is added, because locLinha stays empty.
                For locContador = 1 To UBound6(glbSelecaoAutonomo2, 1)
                    If (Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador = 1) OrElse (Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador > 1) Then Exit For
                    If locContador = 1 Then
                        glbSQL = glbSQL & " and ("
                    Else
                        glbSQL = glbSQL & " or "
                    End If
                    glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & Val(glbSelecaoAutonomo2(locContador))
                    locLinha = " ) "
                Next
                glbSQL = glbSQL & locLinha
                ' The From/To dates are formatted month-first inside # delimiters, as Jet-style
                ' SQL date literals expect.
                glbSQL = glbSQL & " and (dtPagamento Between #" & Format6(CType(mskDtDe, SUControls.ISUControl).Text, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(CType(mskdtAte, SUControls.ISUControl).Text, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            ' The flags are compared with -1, the value the checkbox filters treat as true in
            ' EntidadeExterna.
            If chkParticipaSefip.Value = 1 Then
                glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = -1"
            End If
            If ChkProdutoRural.Value = 1 Then
                glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural = -1"
            End If

            locLocal = ""
            ' funBuscaLocal is called once for each selected lotação and builds locLocal, the list
            ' of locals for the IN filter below.
            For locContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(locContador))
            Next
            If Trim(locLocal) <> "" Then
                ' Removes the last character of the list before it goes into IN (…). If locLocal
                ' holds "3,7,", Mid keeps "3,7".
                locLocal = Mid(locLocal, 1, Len6(locLocal) - 1)
            End If
            If Trim(locLocal) <> "" Then
                glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
            End If
            ' This ordering applies to the insert into the work table. The report order is set
            ' again when the table is read back.
            glbSQL = glbSQL & " order by  cdFilialPagamento, "

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & "  EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
            Else
                glbSQL = glbSQL & "  EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If

            ' The SELECT INTO runs as a non-returning statement. If it fails, no work table exists
            ' and the method goes straight to the DROP.
            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) = -1) Then

                'Criar o Campo para receber o Cd_Lotacao
                glbSQL = "ALTER TABLE " & locNrLotacao & " ADD cdLocalDestino SMALLINT NULL"
                ' cdLocalDestino and cdLotacao are added to the work table because the UPDATE
                ' steps below fill them. A failed ALTER leaves the method at once.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then
                    Exit Sub
                End If

                glbSQL = "ALTER TABLE " & locNrLotacao & " ADD cdLotacao Text(50)"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then
                    Exit Sub
                End If

                ' When the main organogram is used or all locals are linked, unmatched locals get
                ' destination 0 through COALESCE. The "cdLocal in Local" filter leaves rows whose
                ' local is unknown untouched.
                If (dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or LocInVincularTodosLocais Then
                    locSQL = "UPDATE " & locNrLotacao & " SET "
                    locSQL = locSQL & locNrLotacao & ".cdLocalDestino = COALESCE( (Select Local.cdLocalDestino "
                    locSQL = locSQL & " from Local"
                    locSQL = locSQL & " where " & locNrLotacao & ".cdLocal = Local.cdLocal)  , 0) "
                    locSQL = locSQL & " where " & locNrLotacao & ".cdLocal in (Select cdLocal from Local) "
                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then Exit Sub
                Else
                    ' For other organograms, a local that is deactivated on or after the first day
                    ' of dtAte's month keeps its own code. Any other local takes its
                    ' cdLocalDestino. The first day is built by putting "01/" in front of dtAte's
                    ' month and year.
                    locSQL = "UPDATE " & locNrLotacao & " SET "
                    locSQL = locSQL & locNrLotacao & ".cdLocalDestino =  (Select "
                    locSQL = locSQL & " Case WHEN"
                    locSQL = locSQL & " dtDesativacaoLocal >= #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "#"
                    locSQL = locSQL & " THEN LOCAL.cdLocal"
                    locSQL = locSQL & " ELSE LOCAL.cdLocalDestino end"
                    locSQL = locSQL & " from Local"
                    locSQL = locSQL & " where " & locNrLotacao & ".cdLocal = Local.cdLocal )"
                    If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then Exit Sub

                End If
                ' Moves each row to its destination local only when the destination is positive. A
                ' zero destination, or a NULL one (which fails "> 0"), leaves cdLocal as it was.
                locSQL = "UPDATE " & locNrLotacao & " SET "
                locSQL = locSQL & " cdLocal = cdLocalDestino "
                locSQL = locSQL & " where cdLocalDestino > 0"
                If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then Exit Sub

                ' Looks up the lotação of each row's local within the selected organogram. Rows
                ' with no match get NULL here and are filled in by the next step.
                locSQL = "UPDATE " & locNrLotacao & " SET "
                locSQL = locSQL & locNrLotacao & ".cdLotacao = (Select LOTACAO.CDLOTACAO "
                locSQL = locSQL & " from LOTACAO "
                locSQL = locSQL & " where " & locNrLotacao & ".cdLocal = LOTACAO.CDLOCAL  "
                locSQL = locSQL & " and LOTACAO.CDORGANOGRAMA = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & " ) "

                If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then Exit Sub

                ' Rows without a lotação get the lotação mask with every '#' turned into '0'. A
                ' stripped mask of "####" becomes "0000".
                locSQL = "UPDATE " & locNrLotacao & " SET "
                locSQL = locSQL & locNrLotacao &
                ".cdLotacao = '" & Replace(supTiraMascara(GlbMascara, 0), "#", "0") & "' WHERE cdLotacao IS NULL "
                If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma) <> -1 Then Exit Sub

                ' Reads the work table back for printing. cdlotacao > '0' is a string comparison,
                ' so "0000" still passes because it is longer than "0" with the same first
                ' character.
                glbSQL = "Select * from " & locNrLotacao
                glbSQL = glbSQL & " Where cdlocal > 0 "
                glbSQL = glbSQL & " and  cdlotacao > '0' "
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & " order by cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"
                Else
                    glbSQL = glbSQL & " order by cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
                End If

                ' snpRelatorio is the shared recordset that the printing loop and the helper
                ' methods read row by row.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRS, glbPlataforma, snpRelatorio) = -1 Then
                    If (snpRelatorio.EOF) Then
                        supSMsgBox("Não existem dados para impressão.", vbExclamation)
                    Else
                        locLinha = ""
                        ' The title is made of parts wrapped in <@ and @>: company name, report
                        ' name, reference month and a blank. If initialisation fails, only the
                        ' mouse pointer is restored.
                        If (Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Relação Pagamentos Contribuinte Individual@><@" & (Format6(glbDtRef, "mm/yyyy", 0, 0)) & "@><@ @>", Nothing)) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                        Else

                            'inOpcaoQuebraCargo 0-quebra no final 1-Apos Funcionário 2-Anter Funcionario
                            'inSeqLotacaoCargo 0- Lotação - Cargo 1 - Cargo - Lotação.
                            'indquebra de cargo esta configurado no arquivo de seleção

                            'preenchendo o snapshoot controlequebra

                            If ChkFilial.Value <> 0 Then
                                ' In filial mode, every filial is one break-control row with a
                                ' fixed nrNivel of 1, so each filial counts as a level-1 break.
                                glbSQL = "Select filial.*, 1 as nrNivel from filial order by cdFilial"
                            Else
                                ' Otherwise the control rows are the organogram's lotações down to
                                ' LocNivel, ordered by code, so they follow the same prefix order
                                ' as the report.
                                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
                                If LocNivel > 0 Then
                                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(LocNivel)
                                End If
                                glbSQL = glbSQL & " order by Lotacao.CdLotacao"
                            End If

                            ' snpControleQuebra is walked alongside snpRelatorio to find which
                            ' lotação or filial the current report row belongs to.
                            If (supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRS, glbPlataforma, snpControleQuebra) = -1) Then
                                If (snpControleQuebra.EOF) Then
                                    snpControleQuebra.Close()
                                    supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                                Else
                                    '->inicializando o vetor
                                    If LocNivel > 0 Then
                                        ' locTabNiveis has slots 0 to LocNivel. Slot 0 holds the
                                        ' grand total ("Total Geral"), and each higher slot holds
                                        ' one organogram level.
                                        Redim6(locTabNiveis, 0, LocNivel)
                                    Else
                                        Redim6(locTabNiveis, 0, 1)
                                    End If


                                    '->Inicialização do primeiro nivel - Resumo geral
                                    locTabNiveis(0).Nivel = 0
                                    ' The grand-total slot has an empty lotação code and starts
                                    ' with zero value and zero rows read.
                                    locTabNiveis(0).cdLotacao = ""
                                    locTabNiveis(0).nome = "Total Geral"
                                    locTabNiveis(0).ValAtu = 0
                                    locTabNiveis(0).reglidos = 0
                                    ' Break and subtotal state starts empty, so the first report
                                    ' row is seen as a change of lotação and of cargo.
                                    ' locQuebrouFunc = -1 makes the reset block inside the loop
                                    ' run for the first row.
                                    locIndNivel = 0

                                    locCdCargoAnterior = 0
                                    locVlrTotalCargo = 0
                                    locQuebrouFunc = -1
                                    locLotacaoAnterior = ""
                                    'preenchendo o vetor de niveis
                                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                                    ' A cargo break is set up before the loop only when
                                    ' inOpcaoQuebraCargo is nonzero.
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                        Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                                    End If

                                    ' Each pass prints one payment row and adds its values to
                                    ' three sets of totals: per entity, grand and filial.
                                    While Not snpRelatorio.EOF

                                        ' The control recordset is rewound for every row, and the
                                        ' search below starts again from its first lotação or
                                        ' filial.
                                        snpControleQuebra.MoveFirst()

                                        'FAZ A QUEBRA DE nivel E CARGO ANTES DO FUNCIONÁRIO
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                                        End If

                                        If ChkFilial.Value Then
                                            ' Moves through the filials until one matches the
                                            ' payment's cdFilialPagamento.
                                            ' Analisar_Quebra_De_Nivel is told the level of each
                                            ' row it passes.
                                            While Not (snpControleQuebra("cdFilial").Value = snpRelatorio("cdFilialPagamento").Value Or LocNivel = 0)
                                                snpControleQuebra.MoveNext()
                                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                            End While
                                        Else
                                            ' Matches lotações by prefix. With LocTamanhoMascara =
                                            ' 2, the control row "010000" matches the report row
                                            ' "010305" because both start with "01".
                                            While Not (Left$(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left$(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or LocNivel = 0)
                                                snpControleQuebra.MoveNext()
                                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                            End While
                                        End If

                                        'testando se quebrou cargo
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                                        End If

                                        'testando se mudou de local, para linkar um novo
                                        If locQuebrouFunc <> 0 Then
                                            ' locQuebrouFunc starts at -1, so this block clears
                                            ' every accumulator, including the filial and grand
                                            ' totals, for the first row. Nothing in this method
                                            ' sets the flag back to a nonzero value.
                                            locQuebrouFunc = 0
                                            locSaltarDePagina = 0
                                            'posso ter feito uma saida com estes flags ligados, o que não pode acontecer.
                                            locImprimeCabecalho = -1

                                            locContador = 0
                                            locvlBase = 0
                                            LocvlIRRF = 0
                                            locvlDesc = 0
                                            locvlINSS = 0
                                            locvlLiq = 0
                                            locvlRAT = 0
                                            locvlISS = 0
                                            locvlPIS = 0
                                            locvlIRPJ = 0
                                            locvlCofins = 0
                                            locvlCSLL = 0
                                            LocCdMat = 0
                                            locvlOutras = 0

                                            loctotRAT = 0
                                            loctotISS = 0
                                            loctotPIS = 0
                                            loctotIRPJ = 0
                                            loctotCofins = 0
                                            loctotCSLL = 0

                                            loctotVlBase = 0
                                            LoctotVlIRRF = 0
                                            loctotDesc = 0
                                            loctotINSS = 0
                                            loctotLiq = 0
                                            LocVlGeralOutras = 0
                                            'CONTROLE DAS FILIAIS
                                            locvlBaseFil = 0
                                            LocvlIRRFFil = 0
                                            locvlDescFil = 0
                                            locvlINSSFil = 0
                                            locvlLiqFil = 0
                                            locvlRATFil = 0
                                            locvlISSFil = 0
                                            locvlPISFil = 0
                                            locvlIRPJFil = 0
                                            locvlCofinsFil = 0
                                            locvlCSLLFil = 0
                                            locvlwkFil = 0
                                            LocVlFilialOutras = 0
                                        End If

                                        ' LocCdMat holds the previous row's entity. When the
                                        ' entity repeats, no entity header is printed and no page
                                        ' jump is asked for.
                                        If (LocCdMat = snpRelatorio("cdEntidade").Value) Then
                                            locImprimeCabecalho = 0
                                            If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                                                locSaltarDePagina = 0
                                            End If
                                        Else
                                            locImprimeCabecalho = -1
                                            If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                                                locSaltarDePagina = -1
                                            End If
                                            ' On a change of entity, the previous entity's
                                            ' subtotal is printed before its accumulators are
                                            ' cleared. LocCdMat = 0 only before the first row, so
                                            ' no subtotal is printed then.
                                            If LocCdMat > 0 Then
                                                locLinha = GetMontaSubTotal()
                                                supImprimeLinha(locLinha, "")
                                                supImprimeLinha("", "")
                                            End If

                                            ' Only the per-entity accumulators are cleared here.
                                            ' The grand and filial totals keep adding across
                                            ' entities.
                                            locContador = 0
                                            locvlBase = 0
                                            LocvlIRRF = 0
                                            locvlDesc = 0
                                            locvlINSS = 0
                                            locvlLiq = 0
                                            locvlRAT = 0
                                            locvlISS = 0
                                            locvlPIS = 0
                                            locvlIRPJ = 0
                                            locvlCofins = 0
                                            locvlCSLL = 0
                                            locvlOutras = 0
                                        End If


                                        'saltar de pagina sempre e qdo lotação, por causa do enter
                                        If LocNivel > 0 Then
                                            ' A pending page jump is dropped when the row is still
                                            ' in the same filial or lotação as the previous one.
                                            ' Otherwise a form feed (character 12) is printed and
                                            ' the header is asked for.
                                            If locSaltarDePagina Then

                                                If ChkFilial.Value Then
                                                    ' locLotacaoAnterior holds the previous control
                                                    ' row's cdFilial as text, so Val turns it back into
                                                    ' a number for the comparison.
                                                    If snpControleQuebra("cdFilial").Value = Val(locLotacaoAnterior) Then
                                                        locSaltarDePagina = 0
                                                    Else
                                                        'PULA PAGINA
                                                        supImprimeLinha(CStr(Chr6(12S)), "")
                                                        glbSaltouPagina = -1
                                                        locSaltarDePagina = 0
                                                        locImprimeCabecalho = -1
                                                    End If
                                                Else
                                                    If snpControleQuebra("cdLotacao").Value = locLotacaoAnterior Then
                                                        locSaltarDePagina = 0
                                                    Else
                                                        'PULA PAGINA
                                                        supImprimeLinha(CStr(Chr6(12S)), "")
                                                        glbSaltouPagina = -1
                                                        locSaltarDePagina = 0
                                                        locImprimeCabecalho = -1
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Stops the walk when the printing library marks the
                                        ' report as cancelled. The closing totals are still
                                        ' printed after the loop.
                                        If glbRelatorioCancelado = True Then
                                            Exit While
                                        End If

                                        'imprimindo cabecalho
                                        If glbSaltouPagina Or locImprimeCabecalho Then
                                            ' A glbSaltouPagina of -1 means the printing library
                                            ' has already advanced the page, so the column header
                                            ' is redrawn.
                                            If glbSaltouPagina = -1 Then 'SE LÁ NO SUPRINT JR SALTOU A PAGINA
                                                locLinha = Space(132)
                                                MontaCabecalho()
                                            End If
                                            locImprimeCabecalho = 0
                                            If glbSaltouPagina = 0 Then
                                                'PULA LINHA
                                                supImprimeLinha("", "")
                                            End If

                                            ' Clearing the flag here means the header is redrawn
                                            ' only once per page jump.
                                            glbSaltouPagina = 0

                                            ' With cargo breaks on, inSeqLotacaoCargo sets whether
                                            ' the lotação names print alone or after the cargo
                                            ' name.
                                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                                If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                                                    ImprimeNomeLotacoes(LocNivel)
                                                Else
                                                    ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                                                    ImprimeNomeLotacoes(LocNivel)
                                                End If
                                            Else
                                                If ChkFilial.Value Then
                                                    If snpControleQuebra("cdFilial").Value = Val(locLotacaoAnterior) Then
                                                        locSaltarDePagina = 0
                                                    Else
                                                        ' In filial mode, a new filial first prints the
                                                        ' previous filial's total and then the new filial's
                                                        ' name.
                                                        totalFilial()
                                                        ImprimeNomeLotacoes(LocNivel)
                                                    End If

                                                Else
                                                    If snpControleQuebra("cdLotacao").Value = locLotacaoAnterior Then
                                                        locSaltarDePagina = 0
                                                    Else
                                                        ImprimeNomeLotacoes(LocNivel)
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Without a header to print, a change of cargo alone
                                            ' still prints the cargo name.
                                            If locQuebrouCargo Then
                                                ImprimeNomeCargo(snpRelatorio("cdCargo").Value, snpRelatorio("DsCargo").Value)
                                            End If
                                        End If

                                        ' The line buffer is filled by column. The entity code is
                                        ' right-aligned in 5 characters at column 1, so 42 prints
                                        ' as "   42", and up to 50 name characters start at column
                                        ' 7.
                                        locLinha = Space(150)
                                        If (LocCdMat <> snpRelatorio("cdEntidade").Value) Then
                                            supMontaLinha(locLinha, Format6(snpRelatorio("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                                            supMontaLinha(locLinha, Mid$(snpRelatorio("NmEntidade").Value, 1, 50), 50, "E", 7)
                                            supImprimeLinha(locLinha, "")
                                        Else
                                            ' For a repeated entity, the first 23 columns are left
                                            ' blank instead of repeating the code and name.
                                            supMontaLinha(locLinha, Space(23), 23, "E", 1)
                                        End If

                                        ' GetMontaLinha builds the payment's detail line from the
                                        ' current snpRelatorio row.
                                        locLinha = GetMontaLinha()

                                        ' The net value is the gross value minus ISS, advance,
                                        ' IRRF and contribution discount. For example, 1000 − (50
                                        ' + 100 + 75 + 110) = 665. It goes into the per-entity,
                                        ' grand and filial net totals.
                                        locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) +
                                                                                        CDbl(snpRelatorio("vlAdiantamento").Value) +
                                                                                        CDbl(snpRelatorio("vlIRRF").Value) +
                                                                                        CDbl(snpRelatorio("vlDescontoContribuicao").Value))

                                        supImprimeLinha(locLinha, "")


                                        ' Stored after printing, so the next row can tell whether
                                        ' the entity changed.
                                        LocCdMat = snpRelatorio("cdEntidade").Value

                                        ' Per-entity totals. These are printed by GetMontaSubTotal
                                        ' when the entity changes and are then cleared.
                                        locvlOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                                        locvlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        LocvlIRRF += snpRelatorio("vlIRRF").Value
                                        locvlDesc += snpRelatorio("vlDescontoContribuicao").Value
                                        ' INSS is rounded to two decimals by formatting it as
                                        ' text, which Option Strict Off turns back into a number.
                                        ' For example, 12.3456 is added as 12.35.
                                        locvlINSS += Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                                        locvlRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        locvlISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        locvlPIS += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        locvlIRPJ += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        locvlCofins += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        locvlCSLL += TrataNulo(snpRelatorio("vlCsll").Value, "V")
                                        locvlLiq += locvlwk

                                        ' Grand totals. These are cleared only in the first-row
                                        ' block and are printed by GetMontaTotalGeral after the
                                        ' loop.
                                        LocVlGeralOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        loctotRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        loctotISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        loctotPIS += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        loctotIRPJ += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        loctotCofins += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        loctotCSLL += TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                        loctotVlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        LoctotVlIRRF += TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                                        loctotDesc += TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                                        loctotINSS += Format6(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                                        loctotLiq += locvlwk
                                        LocVlFilialOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        ' Filial totals are built in the same way as the
                                        ' per-entity totals, from the same row values.
                                        locvlBaseFil += TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        LocvlIRRFFil += snpRelatorio("vlIRRF").Value
                                        locvlDescFil += snpRelatorio("vlDescontoContribuicao").Value
                                        locvlINSSFil += Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                                        locvlRATFil += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        locvlISSFil += TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        locvlPISFil += TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        locvlIRPJFil += TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        locvlCofinsFil += TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        locvlCSLLFil += TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                        locvlLiqFil += locvlwk

                                        Dim cdLocal As Short = snpRelatorio("cdlocal").Value

                                        ' After each row, the level break is checked for level 1.
                                        ' With cargo breaks on, a cargo break and a level-0 break
                                        ' are also checked.
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                                            Analisar_Quebra_De_Nivel(1)
                                            Analisar_Quebra_De_Cargo(0)
                                            Analisar_Quebra_De_Nivel(0)
                                        Else
                                            Analisar_Quebra_De_Nivel(1)
                                        End If

                                        ' Stores the control row's cdFilial, which the page-jump
                                        ' and header checks compare with the next row's control
                                        ' row.
                                        locLotacaoAnterior = snpControleQuebra("cdFilial").Value
                                        snpRelatorio.MoveNext()
                                        ' Leaves at the end of the data, so the closing subtotal
                                        ' and totals below are printed once.
                                        If snpRelatorio.EOF Then Exit While
                                    End While

                                    ' Prints the subtotal of the last entity, because no further
                                    ' change of entity triggers it inside the loop.
                                    If LocCdMat > 0 Then
                                        locLinha = GetMontaSubTotal()
                                        supImprimeLinha(locLinha, "")
                                        supImprimeLinha("", "")
                                    End If

                                    ' The last filial total is printed after the loop, followed by
                                    ' the grand total.
                                    totalFilial()
                                    supImprimeLinha(locLinha, "")

                                    locLinha = GetMontaTotalGeral()
                                    supImprimeLinha(locLinha, "")
                                    supImprimeLinha("", "")

                                    ' Ends the report output started by supInicializaRelatorio.
                                    supFinalizaRelatorio(Nothing)
                                End If

                            End If
                        End If
                    End If
                End If

            End If
            ' Reached whenever the organogram lookup succeeded and no earlier Exit Sub ran. It
            ' drops the per-run work table so its name does not stay in the database.
            locSQL = "DROP TABLE " & locNrLotacao
            supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRSalterar, glbPlataforma)
            snpRelatorio.Close()

            ' The hourglass set at the start is cleared here, on the path that has finished the
            ' report.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Sub

End Class
