' Builds and prints a report of payments to external entities, grouped by organizational unit
' ("lotação") with subtotals per entity and a grand total. A single routine first copies the
' filtered payments into a uniquely named work table. It then resolves each payment's local to a
' destination local and a lotação code in that table through several UPDATE statements. Next it
' walks the sorted work rows alongside a recordset of lotações, so that level, cargo and page
' breaks are detected and printed. The work table is dropped at the end on every path reached
' after its name is recorded.
#Region "Option Declarations"

Option Explicit On

#End Region
#Region "Imports"


Imports SUDialogsModule
Imports SUReportsModule
Imports SUStringModule
Imports VBLibrary
Imports SULibrary
Imports VBShared
Imports VBLibrary.VBRUN
Imports SUControls
Imports SUConversion
Imports System.Math
Imports SUBuiltinFunctions

#End Region
#Region "Class Definition"


Partial Public Class clrImprimeEntidadeExterna
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs the whole report in a fixed order: build the work table, resolve locals and lotações,
    ''' open the report and control recordsets, loop over the rows, print totals, and drop the
    ''' table. Form fields, dadosSelecaoFuncionario and the class-level loc* accumulators are shared
    ''' with the helper routines it calls.
    ''' </summary>
    Private Sub subimprimemovimento()

        Const ID_INICIALIZE As Short = 179
        Dim locApaga As Short
        Dim locCdLocal As Short
        Dim locApagaWork As String
        Dim locSQL As String

        '===============================================================================
        '=              INICIALIZAÇÃO DE VARIÁVEIS                                     =
        '===============================================================================

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        locLinha = ""

        ' A zero organogram means none was chosen, so the main one is used and written back into
        ' the shared selection.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal)

        End If

        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        Dim locNrNvlTotal As Short
        ' The deeper of the totalization and page-jump levels drives both the control recordset
        ' filter and the prefix length. For example, totalization 2 and page jump 3 give 3.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNrNvlTotal = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNrNvlTotal = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' LocTamanhoMascara is the length of the lotação code formatted up to that level, and only
        ' that many leading characters are compared in the break loop below. If Monta_Lotacao
        ' yields a 5-character string, only the first 5 characters of each code are compared. With
        ' level 0 it stays 0.
        If locNrNvlTotal > 0 Then
            LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNrNvlTotal)))
        End If

        Dim locVincTodosloccdLotacao As Short

        Dim locRsTemp As DAORecordset

        Dim locNomeWork As String

        ' The work table name is EEWORK plus the Timer6 value formatted to six digits, so runs
        ' started at different moments create different tables.
        locNomeWork = "EEWORK" & Format6(Timer6, "000000")

        glbSQL = ""

        '        ' Alteração para buscar entidades SPC ( Autônomo e entidades )
        '        ' Serão tratados os locais para identificar o antigo pagamento
        '
        glbSQL = "Select distinct "
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlAliquotaIRRF , EntidadeExternaPagamento.vlAliquotaRat, EntidadeExternaPagamento.vlBaseOutrasEmpresas, " & _
        "  EntidadeExternaPagamento.vlCofins, EntidadeExternaPagamento.vlCSLL, EntidadeExternaPagamento.vlDescontoContribuicao, EntidadeExternaPagamento.vlDescRat, EntidadeExternaPagamento.vlFrete, EntidadeExternaPagamento.vlIRPJ," & _
        "  EntidadeExternaPagamento.vlISS, EntidadeExternaPagamento.vlLiqCalculo, EntidadeExternaPagamento.vlMateriais, EntidadeExternaPagamento.vlPIS, EntidadeExternaPagamento.cdEntidade, EntidadeExternaPagamento.dtPagamento, EntidadeExternaPagamento.sqPagamento," & _
        "  EntidadeExternaPagamento.dsServico, EntidadeExternaPagamento.cdFilialPagamento, EntidadeExternaPagamento.cdFormaPagamento, EntidadeExternaPagamento.vlBruto, EntidadeExternaPagamento.nrDependentes, EntidadeExternaPagamento.vlINSSEmpresa," & _
        "  EntidadeExternaPagamento.vlIRRF, EntidadeExternaPagamento.vlLiquido, EntidadeExternaPagamento.vlPensao, EntidadeExternaPagamento.vlAdiantamento, EntidadeExternaPagamento.vlINSSIndividual, EntidadeExternaPagamento.vlOutrasDeducoes, " & _
        "  EntidadeExternaPagamento.vlBaseIRRF, EntidadeExternaPagamento.vlOutrasEntidades, EntidadeExternaPagamento.vlBrutoINSS, EntidadeExternaPagamento.vlBrutoIRRF, EntidadeExternaPagamento.cdPessoa, " & _
        "  EntidadeExternaPagamento.nrReciboRPA, EntidadeExternaPagamento.vlDedDespesaMatlINSS, EntidadeExternaPagamento.VlTxExpediente, " & _
        "  EntidadeExterna.NmEntidade "

        ' Reads the chosen organogram only to get its inVincularTodosLocais flag. If no row is
        ' found, the flag keeps its default of 0.
        locSQL = "Select * from Organograma Where cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locRsTemp) Then
            Exit Sub
        End If

        If Not locRsTemp.EOF() Then
            locVincTodosloccdLotacao = CShort(locRsTemp("inVincularTodosLocais").Value)
        End If
        locRsTemp.Close()
        ' CInt of the comparison gives -1 or 0, and Or with the flag is bitwise. The branch runs
        ' when the organogram is the main one or when the flag is nonzero.
        If CInt(dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or locVincTodosloccdLotacao Then
            ' The subquery replaces the payment's local with its destination local, but only when
            ' that destination has a lotação with cdLocal > 0 in the chosen organogram. Otherwise
            ' COALESCE keeps the payment's own cdLocal.
            glbSQL = glbSQL & ", COALESCE(  (Select Local.cdLocalDestino "
            glbSQL = glbSQL & "  from Local, lotacao "
            glbSQL = glbSQL & "  where EntidadeExternaPagamento.cdLocal = Local.cdLocal"
            glbSQL = glbSQL & "  AND EntidadeExternaPagamento.cdLocal in (Select cdLocal from Local) "
            glbSQL = glbSQL & " AND Local.cdLocalDestino = Lotacao.cdLocal "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            glbSQL = glbSQL & " AND Lotacao.cdlocal > 0 "
            glbSQL = glbSQL & " ), EntidadeExternaPagamento.cdLocal)  as cdLocal "
        Else
            glbSQL = glbSQL & " , EntidadeExternaPagamento.cdlocal "
        End If

        ' SELECT ... INTO creates the work table from this query when it runs at the
        ' supCreateRecordset call further down.
        glbSQL = glbSQL & " INTO " & locNomeWork
        glbSQL = glbSQL & " From EntidadeExternaPagamento"
        glbSQL = glbSQL & " inner join  EntidadeExterna ON"
        glbSQL = glbSQL & " ( EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade )"
        glbSQL = glbSQL & " where "
        ' The inscription type filter is 1 when optCnpj is selected and 2 otherwise.
        If optCnpj.Value Then
            glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 1)"
        Else
            glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 2)"
        End If

        ' A typed entity code selects just that entity. The selection list and the date range
        ' below then apply only when no code is typed.
        If Val(mskCdEntidade.Text) > 0 Then
            glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & CStr(Val(mskCdEntidade.Text)) & ")"
        Else
            ' Builds an OR list from glbSelecaoAutonomo2 and stops at the first zero entry.
            ' locLinha becomes the closing parenthesis only after at least one code is added.
            ' Entries 5, 9, 0 give " and ( cdEntidade = 5 or cdEntidade = 9 ) ", while a zero
            ' first entry adds nothing.
            For locContador = 1 To UBound6(glbSelecaoAutonomo2)
                If (Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador = 1) Or (Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador > 1) Then
                    Exit For
                End If
                If locContador = 1 Then
                    glbSQL = glbSQL & " and ("
                Else
                    glbSQL = glbSQL & " or "
                End If
                glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & CStr(Val(glbSelecaoAutonomo2(locContador)))
                locLinha = " ) "
            Next locContador

            glbSQL = glbSQL & locLinha

            ' Dates are reformatted to month/day/year inside # delimiters, as Access SQL date
            ' literals expect.
            glbSQL = glbSQL & " and (dtPagamento Between #" & Format6(mskDtDe.Text, "mm/dd/yyyy") & "# And #" & Format6(mskdtAte.Text, "mm/dd/yyyy") & "#) "

        End If

        ' Each checked box adds a further filter that compares the flag column with the vbTrue
        ' constant.
        If chkParticipaSefip.Value = Srchk2.Checked Then glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = " & vbTrue

        If ChkProdutoRural.Value = Srchk2.Checked Then glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural = " & vbTrue

        '        ' fim de seleção de funcionários
        '        'Seleciona os locais para a lotacao.
        '
        locLocal = ""

        ' funBuscaLocal is called once per selected lotação and builds locLocal. The next step
        ' drops its final character, a trailing separator, before the list goes into IN (...).
        For locContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao)
            funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(locContador))
        Next locContador

        If Trim(locLocal) <> "" Then
            locLocal = Mid(locLocal, 1, Len6(locLocal) - 1)
        End If

        If Trim(locLocal) <> "" Then
            glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
        End If

        ' Option "A" sorts by entity name and any other value sorts by entity code. Within the
        ' same date, later sequences come first.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " order by EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
        Else
            glbSQL = glbSQL & " order by EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
        End If

        ' Executes the SELECT INTO and creates the work table. From here on, every exit routes
        ' through Apaga so the table gets dropped.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        ' fim de seleção de funcionários
        locApagaWork = locNomeWork

        ' Two columns are added to hold the resolved destination local and the lotação code, which
        ' the UPDATE statements below fill in.
        glbSQL = "ALTER TABLE " & locNomeWork & " ADD cdLocalDestino SMALLINT NULL"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
        glbSQL = "ALTER TABLE " & locNomeWork & " ADD cdLotacao Text(50)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        locSQL = "UPDATE " & locNomeWork & " SET "
        ' Se vincula todos os locais para cada organograma ou é organograma Principal
        ' vai buscar a vigência da lotação conforme competência
        If CInt(dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or locVincTodosloccdLotacao Then
            locSQL = locSQL & locNomeWork & ".cdLocalDestino = COALESCE( (Select Local.cdLocalDestino "
            locSQL = locSQL & " from Local"
            locSQL = locSQL & " where " & locNomeWork & ".cdLocal = Local.cdLocal)  , 0) "
            locSQL = locSQL & " where " & locNomeWork & ".cdLocal in (Select cdLocal from Local) "

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
            GoTo AtualizacdLotacao
        End If

        ' For other organograms the destination depends on the period. If the local's deactivation
        ' date falls on or after day 1 of dtAte's month, the row keeps its own local; otherwise it
        ' takes Local.cdLocalDestino.
        locSQL = locSQL & locNomeWork & ".cdLocalDestino =  (Select "
        locSQL = locSQL & " Case WHEN"
        locSQL = locSQL & " dtDesativacaoLocal >= #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY"), "MM/DD/YYYY") & "#"
        locSQL = locSQL & " THEN LOCAL.cdLocal"
        locSQL = locSQL & " ELSE LOCAL.cdLocalDestino end"
        locSQL = locSQL & " from Local"
        locSQL = locSQL & " where " & locNomeWork & ".cdLocal = Local.cdLocal )"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

AtualizacdLotacao:
        ' atualiza o cdLocal
        locSQL = "UPDATE " & locNomeWork & " SET "
        ' Only positive destinations replace cdLocal, so rows with 0 or NULL keep the local they
        ' were copied with.
        locSQL = locSQL & " cdLocal = cdLocalDestino "
        locSQL = locSQL & " where cdLocalDestino > 0"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        ' atualiza o cdLotacao

        locSQL = "UPDATE " & locNomeWork & " SET "
        ' Looks up the lotação of the chosen organogram for the resolved local. Rows with no match
        ' are left NULL.
        locSQL = locSQL & locNomeWork & ".cdLotacao = (Select LOTACAO.CDLOTACAO "
        locSQL = locSQL & " from LOTACAO "
        locSQL = locSQL & " where " & locNomeWork & ".cdLocal = LOTACAO.CDLOCAL  "
        locSQL = locSQL & " and LOTACAO.CDORGANOGRAMA = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & " )"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        locSQL = "UPDATE " & locNomeWork & " SET "
        ' Rows still without a lotação receive GlbMascara with the mask removed and every # turned
        ' into 0.
        locSQL = locSQL & locNomeWork & ".cdLotacao = '" & Replace(supTiraMascara(GlbMascara, 0), "#", "0") & "' WHERE cdLotacao IS NULL "
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        '===============================================================================
        '=    TRATA FILTRO PARA NÃO APARECER SALDO COM VALOR NULO  - BUG 11148         =
        '===============================================================================
        ' tira locais que nao existem
        glbSQL = "Select * from " & locNomeWork

        ' Keeps rows with a positive local and a lotação code above '0' as text. Sorting by
        ' cdLotacao first keeps the rows in the same order as the control recordset.
        glbSQL = glbSQL & " Where cdlocal > 0 "
        glbSQL = glbSQL & " and  cdlotacao > '0' "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " order by cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"
        Else
            glbSQL = glbSQL & " order by cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
        End If

        ' Failures and empty results jump to Apaga, so the work table is still dropped.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio) Then GoTo Apaga
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", TipoBotao.OK + TipoIcone.Alerta)
            GoTo Apaga
        End If


        locLinha = ""
        ' The header text packs the company name, the title and the reference month/year as
        ' <@...@> tokens. If it fails, the pointer is restored before cleanup.
        If Not supInicializaRelatorio(ID_INICIALIZE, "<@" + glbNomeEmpresa + "@><@Relação Pagamentos Contribuinte Individual@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>") Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            GoTo Apaga
        End If


        '       ' Estrutura Arquivo por Lotacao
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        If locNrNvlTotal > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNrNvlTotal)
        End If
        glbSQL = glbSQL & " order by Lotacao.CdLotacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControleQuebra) Then GoTo Apaga

        If snpControleQuebra.EOF = True Then
            snpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para Classificação.", TipoBotao.OK + TipoIcone.Alerta)
            GoTo Apaga
        End If

        ' Index 0 of locTabNiveis holds the grand total, and indexes 1 to locNrNvlTotal hold the
        ' levels. At least one level slot exists even when no totalization is requested.
        If locNrNvlTotal > 0 Then
            Redim6(locTabNiveis, 0, locNrNvlTotal)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Iniciando possíveis totalizações
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        locIndNivel = 0
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0

        locCdLocal = 0
        ' locApaga acts as a first-row flag, which the loop reads and clears to reset every
        ' accumulator once.
        locApaga = True

        locLotacaoAnterior = ""

        '        ' tratamento de quebra de nivel
        Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))


        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
        End If


        ' For each row, the control recordset is rewound and advanced to the row's lotação. Breaks
        ' are then decided, the detail line is printed and the totals are added.
        While Not snpRelatorio.EOF
            ' verifica se mudou o Nivel

            ' Tratamento de quebra por lotação
            ' Vejo se houve uma quebra de lotacao , para imprimir o cabecalho, porem se
            ' a Cargo sub-total estiver ativo, a quebra sera na Cargo (sub-total esta dentro de Cargo na seq)

            ' ANTES DE IMPRIMIR O CABECALHO VERIFICO SE QUEBROU O NIVEL..SE ISTO
            ' ACONTECEU, IMPRIMO POR ULTIMO O CARGO NO NIVEL ANTERIOR, ANTES DE
            ' IMPRIMIR O NOVO CABECALHO, POR PRECAUCAO SE O CARGO FOR O ULTIMO
            ' QUE FICOU PENDENTE DE IMPRESSAO DA TABELA LOC 0 , NAO IRA PROVOCAR CABECALHO
            ' DE TOTALIZACAO

            ' Teste feito para impressão de quebra por Lotação

            '===========================================================================
            'Final da 1a Seq
            '===========================================================================
            '' tratamento de quebra

            snpControleQuebra.MoveFirst()
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
            End If

            '=================================================================
            'Inicio da Seq. Princ
            '=================================================================

            While Not (Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or locNrNvlTotal = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
            End While

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
            End If

            ' On the first row every accumulator is zeroed. If the first lotação is at level 1,
            ' imprimeNivel1 takes over and the jump to FimRotina skips FimRel's totals, but the
            ' work table is still dropped.
            If locApaga Then
                locApaga = 0
                locSaltarDePagina = 0
                locImprimeCabecalho = True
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
                If snpControleQuebra("nrNivel").Value = 1 Then
                    imprimeNivel1()
                    GoTo FimRotina
                End If
            Else

                ' Quebra por local ou entidade

                If snpRelatorio("cdlocal").Value <> locCdLocal Then
                    If LocCdMat = snpRelatorio("cdEntidade").Value Then
                        locImprimeCabecalho = 0
                        If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = 0
                    Else
                        locImprimeCabecalho = True
                        If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = True
                        If LocCdMat > 0 Then
                            locLinha = GetMontaSubTotal()
                            supImprimeLinha(locLinha)
                            supImprimeLinha("")

                        End If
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
                Else
                    locImprimeCabecalho = 0
                    locSaltarDePagina = 0
                End If
            End If

            ' A page jump happens only when a level is configured and the lotação differs from the
            ' previous row's. Character 12, the ASCII form feed, starts the new page and forces a
            ' header.
            If locNrNvlTotal > 0 Then
                If locSaltarDePagina Then
                    If snpControleQuebra("cdLotacao").Value = locLotacaoAnterior Then
                        locSaltarDePagina = 0
                    Else
                        supImprimeLinha(CStr(Chr6(12)))
                        glbSaltouPagina = True
                        locSaltarDePagina = 0
                        locImprimeCabecalho = True
                    End If
                End If
            End If

            ' A cancelled report skips straight to the totals section.
            If glbRelatorioCancelado = True Then

                GoTo FimRel
            End If

            If (glbSaltouPagina Or locImprimeCabecalho) Then
                ' -1 is the numeric True, so the page heading is rebuilt only after an actual page
                ' jump, and the blank separator line is printed only when no jump happened.
                If glbSaltouPagina = -1 Then
                    locLinha = Space(132)

                    MontaCabecalho()
                End If

                locImprimeCabecalho = 0
                If glbSaltouPagina = 0 Then supImprimeLinha("")

                glbSaltouPagina = 0

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(locNrNvlTotal)
                    Else
                        ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                        ImprimeNomeLotacoes(locNrNvlTotal)
                    End If
                Else
                    ' Without cargo breaks, lotação names are reprinted only when the lotação
                    ' changed since the previous row.
                    If snpControleQuebra("cdLotacao").Value = locLotacaoAnterior Then
                        locSaltarDePagina = 0
                    Else
                        ImprimeNomeLotacoes(locNrNvlTotal)
                    End If
                End If
            Else

                If locQuebrouCargo Then
                    ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                End If

            End If

            '===================================================================
            '= Fim da Quebra por Lotação
            '===================================================================
            '==========================================
            ' Imprime detalhe  do relatório
            '===========================================
            locLinha = Space(155)
            ' The entity line, with a 5-character code at column 1 and the name cut to 50
            ' characters at column 7, prints once per run of consecutive rows for the same entity.
            If LocCdMat <> snpRelatorio("cdEntidade").Value Then
                supMontaLinha(locLinha, Format6(snpRelatorio("cdEntidade").Value, "@@@@@"), 5, "E", 1)
                supMontaLinha(locLinha, Mid(CStr(snpRelatorio("NmEntidade").Value), 1, 50), 50, "E", 7)
                supImprimeLinha(locLinha)
            Else
                supMontaLinha(locLinha, Space(23), 23, "E", 1)
            End If

            locLinha = GetMontaLinha()

            ' Net value is gross minus ISS, advance, IRRF and contribution discount. For example,
            ' 1000 − (50 + 100 + 75 + 110) = 665. It is added to both the entity and grand net
            ' totals.
            locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value))


            supImprimeLinha(locLinha)

            '================================================
            LocCdMat = CInt(snpRelatorio("cdEntidade").Value)
            ' The loc* values are per-entity subtotals printed by GetMontaSubTotal, and the
            ' loctot* values with LocVlGeralOutras form the grand total read by
            ' GetMontaTotalGeral. Both sets take the same columns from each row.
            locvlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V") ' atualiza totais
            LocvlIRRF += snpRelatorio("vlIRRF").Value
            locvlDesc += snpRelatorio("vlDescontoContribuicao").Value
            locvlINSS = locvlINSS + Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00") 'INSS Patronal
            locvlRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
            locvlISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
            locvlPIS = locvlPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
            locvlIRPJ = locvlIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
            locvlCofins = locvlCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
            locvlCSLL = locvlCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
            locvlLiq += locvlwk
            locvlOutras += TrataNulo(snpRelatorio("vloutrasentidades").Value, "V") ' Outras Empresas
            loctotRAT += TrataNulo(snpRelatorio("vlDescRat").Value, "V")
            loctotISS += TrataNulo(snpRelatorio("vlISS").Value, "V")
            loctotPIS = loctotPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
            loctotIRPJ = loctotIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
            loctotCofins = loctotCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
            loctotCSLL = loctotCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
            loctotVlBase += TrataNulo(snpRelatorio("vlBruto").Value, "V")
            LoctotVlIRRF += TrataNulo(snpRelatorio("vlIRRF").Value, "V")

            loctotDesc = loctotDesc + TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
            ' The grand INSS adds each value truncated to two decimals, whereas the per-entity
            ' INSS above adds the value formatted as 0.00.
            loctotINSS = loctotINSS + TruncaDecimal(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), 2)
            loctotLiq = loctotLiq + locvlwk
            LocVlGeralOutras = LocVlGeralOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
            '================================================

            locCdLocal = CShort(snpRelatorio("cdlocal").Value)

            ' After each row the level state is updated, and with cargo breaks enabled the cargo
            ' state is also updated between two level calls.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(1)
            End If

            ' The current lotação is stored so the next row can tell whether the page or the
            ' lotação names must change.
            locLotacaoAnterior = CStr(snpControleQuebra("cdLotacao").Value)

            '*** Fim da Seq. 2 *** '
            snpRelatorio.MoveNext()
            If snpRelatorio.EOF Then GoTo FimRel

        End While
        '===============================================================================
FimRel:
        ' Prints the last entity's subtotal, which no later entity change would trigger.
        If LocCdMat > 0 Then
            locLinha = GetMontaSubTotal()
            supImprimeLinha(locLinha)
            supImprimeLinha("")
        End If

        ' Total Geral
        supImprimeLinha(locLinha)

        ' The grand total is printed after the subtotals, and then the report is finalized and the
        ' row recordset closed.
        locLinha = GetMontaTotalGeral()
        supImprimeLinha(locLinha)
        supImprimeLinha("")
        supFinalizaRelatorio()
        snpRelatorio.Close()

' Both labels lead to the same cleanup. The DROP runs without checking its result, and
' locApagaWork is always set by the time these labels can be reached.
FimRotina:
Apaga:
        ' deletar workfile
        locSQL = "DROP TABLE " & locApagaWork
        supCreateRecordset(locSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

End Class
#End Region
