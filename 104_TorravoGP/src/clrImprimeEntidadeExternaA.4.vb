' Prints a report of payments to external entities, grouped by organizational unit (lotação), with
' per-entity subtotals and a grand total. It copies the selected payments into a work table
' created for this run. It then remaps each row's local to its destination local and stamps each
' row with a lotação code. Next it reads the rows sorted by lotação and walks them alongside the
' organogram's ordered lotação list, so level breaks, page jumps and headers fire as codes change.
' Running values live in the class's glf* fields and the glbSaltouPagina and glbRelatorioCancelado
' flags, which the break, header and line-building routines read and change. Every route through
' the ApagaTabela label drops the work table and restores the mouse pointer.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports System.Runtime.InteropServices

Partial Public Class clrImprimeEntidadeExternaA
    Inherits SUControlador

    ''' <summary>
    ''' Builds the report from the form's selections: registration type, entity code or entity list,
    ''' dates, SEFIP and rural-producer flags, and chosen lotações. It runs a series of SQL
    ''' statements against the company database through supCreateRecordset, then prints. The SQL
    ''' steps must run in order, because each UPDATE fills a column that the next one reads.
    ''' </summary>
    Private Sub subimprimemovimento()

        Dim snp As DAORecordset
        ' The hourglass is reset to the default pointer after the ApagaTabela label and before the
        ' report-init cancel jump. The early Exit Sub paths skip both of those places.
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glfLinha = ""

        ' An organogram code of 0 means none was chosen, so the principal organogram is used and
        ' written back into the shared selection.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        Dim glfNivelMaior As Short
        ' The larger of the totalization level and the page-break level sets how deep lotação
        ' breaks go. For example, totalization 3 and page break 2 give 3.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            glfNivelMaior = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            glfNivelMaior = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        glfTamanhoMascara = 0

        ' glfTamanhoMascara is the length of a lotação code cut at that deepest level. The walk
        ' loop compares only that many leading characters. At level 0 it stays 0, so every
        ' comparison matches.
        If glfNivelMaior > 0 Then
            glfTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfNivelMaior))
        End If

        Dim slSort As Short

        Dim tabela As String
        ' The Timer6 value, formatted as six digits, is appended so each run gets its own work
        ' table name. This same name is used for the ALTER, UPDATE and SELECT steps and for the
        ' final DROP.
        tabela = "EEWORK" & Format6(Timer6(), "000000", 0, 0)

        Dim sql As String
        ' DISTINCT removes duplicate payment rows before they are copied into the work table. The
        ' cdLocal column is appended below, and its form depends on the organogram.
        sql = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaIRRF , ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaRat, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseOutrasEmpresas, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCofins, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCSLL, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescontoContribuicao, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescRat, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlFrete, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRPJ,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlISS, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiqCalculo, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlMateriais, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPIS, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade, ENTIDADEEXTERNAPAGAMENTOOUTROS.dtPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.sqPagamento,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.dsServico, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFilialPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFormaPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBruto,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.nrDependentes, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSEmpresa, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiquido,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPensao, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAdiantamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSIndividual, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasDeducoes, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasEntidades, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoINSS, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoIRRF,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.cdPessoa, ENTIDADEEXTERNAPAGAMENTOOUTROS.nrReciboRPA, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDedDespesaMatlINSS, ENTIDADEEXTERNAPAGAMENTOOUTROS.VlTxExpediente, 
                              ENTIDADEEXTERNAOUTROS.NmEntidade "

        ' Reads the organogram's inVincularTodosLocais flag into slSort. If no row is found,
        ' slSort stays 0.
        If Not supCreateRecordset("SELECT * 
                                  FROM Organograma 
                                 WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpComDadosUnidirecional,
                              glbPlataforma, snp) Then
            Exit Sub
        End If

        If Not snp.EOF Then
            slSort = CShort(snp.Fields("inVincularTodosLocais").Value)
        End If
        snp.Close()

        ' For the principal organogram, or when slSort is nonzero, each payment's cdLocal is
        ' replaced by its Local.cdLocalDestino. This happens only if that destination has a
        ' lotação with cdLocal > 0 in the selected organogram; otherwise COALESCE keeps the
        ' original cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal Or slSort Then
            sql = sql &
                  ", COALESCE (  " & vbNewLine &
                  "                                      (" & vbNewLine &
                  "                                         SELECT Local.cdLocalDestino " & vbNewLine &
                  "                                           FROM Local, lotacao " & vbNewLine &
                  "                                          WHERE ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Local.cdLocal" & vbNewLine &
                  "                                            AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (SELECT cdLocal FROM Local) " & vbNewLine &
                  "                                            AND Local.cdLocalDestino  = Lotacao.cdLocal " & vbNewLine &
                  "                                            AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine &
                  "                                            AND Lotacao.cdlocal       > 0 " & vbNewLine &
                  "                                      ), ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal)  AS cdLocal "
        Else
            sql = sql & " , ENTIDADEEXTERNAPAGAMENTOOUTROS.cdlocal "
        End If

        ' SELECT ... INTO creates the work table from this query. The statement is run as an
        ' action rather than read as a recordset.
        sql = sql & " INTO " & tabela & " " & vbNewLine &
                    "                      FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbNewLine &
            "                INNER JOIN ENTIDADEEXTERNAOUTROS ON ( ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade )"
        sql = sql & " WHERE "

        ' tpInscricao 1 is chosen when the optCnpj option is set; otherwise tpInscricao 2 is used.
        If optCnpj.Value = True Then
            sql = sql & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
        Else
            sql = sql & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
        End If

        ' A typed entity code above zero restricts the query to that single entity. In that case
        ' the selection list and the date range below are not added.
        If Val(mskCdEntidade.Text) > 0 Then
            sql = sql & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
        Else
            ' The loop walks glbSelecaoAutonomo2 from index 1 and stops at the first entry whose
            ' value is 0. Both halves of the test reduce to that. For example, entries 12, 40, 0
            ' give " AND ( ...cdEntidade = 12 OR ...cdEntidade = 40 ) ".
            For glfContador = 1 To CShort(UBound6(glbSelecaoAutonomo2, 1))
                If (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1) OrElse (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1) Then
                    Exit For
                Else
                    If glfContador = 1 Then
                        sql = sql & " AND ("
                    Else
                        sql = sql & " OR "
                    End If
                    sql = sql & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & Val(glbSelecaoAutonomo2(glfContador))
                    ' glfLinha holds the closing parenthesis only once at least one code has
                    ' opened the group. If the first entry is 0, glfLinha stays empty and nothing
                    ' unbalanced is appended.
                    glfLinha = " ) "
                End If
            Next
            sql = sql & glfLinha

            ' The dates are formatted mm/dd/yyyy and enclosed in # marks, the Jet/Access date
            ' literal form.
            sql = sql & " AND (
                                dtPagamento BETWEEN #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# 
                                                AND #" & Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#
                              ) "
        End If

        ' The flag columns are compared with -1, the stored value for True.
        If chkParticipaSefip.Value = 1 Then
            sql = sql & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
        End If

        If ChkProdutoRural.Value = 1 Then
            sql = sql & " AND ENTIDADEEXTERNAOUTROS.inProdutorRural = -1"
        End If

        ' glfLocal is cleared and then built up through funBuscaLocal, one call per selected
        ' lotação.
        glfLocal = ""
        For glfContador = 1 To CShort(UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1))
            funBuscaLocal((dadosSelecaoFuncionario.cdOrganograma), (dadosSelecaoFuncionario.nrNivelOrganograma), dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
        Next

        ' The last character of glfLocal is dropped so that the text can go straight into the IN
        ' list below.
        If Trim(glfLocal) <> "" Then
            glfLocal = Mid(glfLocal, 1, Len6(glfLocal) - 1)
        End If

        If Trim(glfLocal) <> "" Then
            sql = sql & " AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (" & glfLocal & ")"
        End If

        ' In the work table this order does not group rows by lotação. The final SELECT re-sorts
        ' them by cdLotacao first.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then      'Funcionarios em ordem alfabetica
            sql = sql & " ORDER BY ENTIDADEEXTERNAOUTROS.nmEntidade , dtPagamento, sqPagamento DESC"
        Else
            sql = sql & " ORDER BY ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"

        End If

        ' If the copy fails, control jumps to ApagaTabela so any partly created work table is
        ' dropped.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            GoTo ApagaTabela
        End If

        ' These two columns are added for the remapping steps: cdLocalDestino holds the target
        ' local, and cdLotacao holds the text code used for sorting and breaks.
        sql = "ALTER TABLE " & tabela & " ADD cdLocalDestino SMALLINT NULL"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        sql = "ALTER TABLE " & tabela & " ADD cdLotacao TEXT(50)"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        ' In this branch the destination local comes straight from Local. It is 0 when Local has
        ' no destination, and only rows whose cdLocal exists in Local are updated.
        If dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal Or slSort Then
            sql = "UPDATE " & tabela & " 
                          SET " & tabela & ".cdLocalDestino = COALESCE ( 
                                                                       (
                                                                          SELECT Local.cdLocalDestino 
                                                                            FROM Local
                                                                           WHERE " & tabela & ".cdLocal = Local.cdLocal
                                                                        ), 0
                                                                    ) 
                        WHERE " & tabela & ".cdLocal IN (SELECT cdLocal FROM Local) "
        Else
            ' For other organograms, a local whose dtDesativacaoLocal is on or after the first day
            ' of dtAte's month keeps its own code. Otherwise it takes cdLocalDestino. The cutoff
            ' is built as "01/" plus dtAte's month and year, then reformatted MM/DD/YYYY.
            sql = "UPDATE " & tabela & " 
                          SET " & tabela & ".cdLocalDestino = (
                                                              SELECT 
                                                                     CASE WHEN dtDesativacaoLocal >= #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "#
                                                                          THEN LOCAL.cdLocal
                                                                          ELSE LOCAL.cdLocalDestino 
                                                                     END
                                                                FROM Local
                                                               WHERE " & tabela & ".cdLocal = Local.cdLocal 
                                                            )"
        End If

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        ' The redirect is applied only where a destination was found, since a value of 0 or NULL
        ' leaves cdLocal unchanged.
        sql = "UPDATE " & tabela & " 
                      SET cdLocal        = cdLocalDestino 
                    WHERE cdLocalDestino > 0"

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        ' Each row gets the lotação code that the selected organogram assigns to its now-final
        ' cdLocal. Rows with no match get NULL, which the next step fills.
        sql = "UPDATE " & tabela & " 
                      SET " & tabela & ".cdLotacao = (
                                                    SELECT LOTACAO.CDLOTACAO 
                                                      FROM LOTACAO 
                                                     WHERE " & tabela & ".cdLocal   = LOTACAO.CDLOCAL  
                                                       AND LOTACAO.CDORGANOGRAMA = " & dadosSelecaoFuncionario.cdOrganograma & " 
                                                  )"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        ' Rows still lacking a lotação get a code made from GlbMascara with its mask removed and
        ' each # turned into 0.
        sql = "UPDATE " & tabela & " 
                      SET " & tabela & ".cdLotacao = '" & Replace(supTiraMascara(GlbMascara, 0), "#", "0") & "'
                    WHERE cdLotacao IS NULL "
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Exit Sub
        End If

        ' cdlotacao is compared as text, so only codes that sort after '0' are kept, along with a
        ' positive local.
        sql = "SELECT * 
                      FROM " & tabela & " 
                     WHERE cdlocal   > 0 
                       AND cdlotacao > '0' "

        ' cdLotacao leads both orders, so rows arrive in the same sequence as the lotação control
        ' list. The walk loop depends on this.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then      'Funcionarios em ordem alfabetica
            sql = sql & " ORDER BY cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"
        Else
            sql = sql & " ORDER BY cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
        End If


        ' snpRelatorio is a forward-only recordset. Rows are read once, in order, with MoveNext.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpComDadosUnidirecional, glbPlataforma, snpRelatorio) Then
            GoTo ApagaTabela
        End If

        If snpRelatorio.EOF Then
            Call supSMsgBox("Não existem dados para impressão para o período informado.", vbExclamation)
            GoTo ApagaTabela
        End If

        glfLinha = ""
        ' Prepara impressão.
        Call supParametrosConfiguracaoRelatorio("C", 0, "Eepag@@@.rel", -1, -1, 1)
        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' The header is passed as <@...@> fields: company name, title, reference month and a
        ' blank. A False result means the user cancelled.
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Relação Pagamentos Contribuinte Individual Importados do CP" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
            'Cancelado pelo usuário.
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Não imprime. Sai fora.
            GoTo ApagaTabela
        End If

        ' This is the break-control list: every lotação of the organogram, limited to levels up to
        ' glfNivelMaior when that is above 0, in code order. It is walked in step with
        ' snpRelatorio.
        sql = "SELECT * 
                      FROM Lotacao 
                     WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine &
              "                     " & If(glfNivelMaior > 0, " AND Lotacao.nrNivel <= " & glfNivelMaior, "") & " " & vbNewLine &
              "                 ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpComDadosUnidirecional, glbPlataforma, SnpControleQuebra) Then
            GoTo ApagaTabela
        End If

        ' Without any lotação the break walk cannot run, so the report stops and the work table is
        ' dropped.
        If SnpControleQuebra.EOF Then
            SnpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
            GoTo ApagaTabela
        End If

        ' glfTabNiveis has one slot per level from 0 to glfNivelMaior, or 0 to 1 when there are no
        ' levels. Slot 0 is set up below as the grand-total entry.
        If glfNivelMaior > 0 Then
            Redim6(glfTabNiveis, 0, glfNivelMaior)
        Else
            Redim6(glfTabNiveis, 0, 1)
        End If

        glfTabNiveis(0).Nivel = 0
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"
        glfTabNiveis(0).ValAtu = 0
        glfTabNiveis(0).reglidos = 0
        glfIndNivel = 0
        glfCdCargoAnterior = 0
        glfVlrTotalCargo = 0

        Dim vcdLocalAnt As Short
        Dim cont As Short
        vcdLocalAnt = 0

        ' cont starts at -1, which is True, so the first pass through the loop runs the reset
        ' branch once and then sets cont to 0.
        cont = -1

        ' glfLotacaoAnterior starts empty, so the first row never matches it. Its lotação header
        ' and page break are therefore not suppressed.
        glfLotacaoAnterior = ""

        ' The first control row's level is registered before any report row is processed.
        Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra.Fields("nrNivel").Value))

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            Analisar_Quebra_De_Cargo(snpRelatorio.Fields("cdCargo").Value)
        End If

        ' Each pass prints one payment line. Before that it handles lotação breaks, entity
        ' subtotals, page feeds and headers.
        Do While Not snpRelatorio.EOF

            ' The control list is rewound for every payment row and scanned forward from its first
            ' lotação.
            SnpControleQuebra.MoveFirst()

            ' The flags are combined with a bitwise And. With the lotação-then-cargo order, the
            ' cargo break is checked before the lotação walk, and with the other order it is
            ' checked after.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpRelatorio.Fields("cdCargo").Value)
            End If

            ' The scan advances until the control code and the row's code share the same
            ' glfTamanhoMascara leading characters. For example, with a length of 4, control 0102
            ' matches row 01020005. Each step reports the new row's level to
            ' Analisar_Quebra_De_Nivel.
            Do Until Left(CStr(SnpControleQuebra.Fields("cdLotacao").Value), glfTamanhoMascara) =
                     Left(CStr(snpRelatorio.Fields("cdLotacao").Value), glfTamanhoMascara) Or
                     glfNivelMaior = 0
                SnpControleQuebra.MoveNext()

                Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra.Fields("nrNivel").Value))
            Loop

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Analisar_Quebra_De_Cargo(snpRelatorio.Fields("cdCargo").Value)
            End If

            ' This runs on the first row only. It clears the per-entity sums (glfvl*) and the
            ' grand totals (glftot*), and requests a header.
            If cont Then

                cont = 0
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

                ' If the first matched control lotação is level 1, printing is handed to
                ' imprimeNivel1. The routine then jumps straight to dropping the work table.
                If SnpControleQuebra.Fields("nrNivel").Value = 1 Then
                    Call imprimeNivel1()
                    GoTo ApagaTabela
                End If
            Else

                'Verifica se o local mudou
                If snpRelatorio.Fields("cdlocal").Value <> vcdLocalAnt Then

                    'Não imprime se eh o mesmo funcionario e o agrupamento for por funcionario.
                    If glfCdMat = snpRelatorio.Fields("cdEntidade").Value Then
                        ' When the local changes but the entity is the same, no new header is
                        ' printed and any pending page break is cancelled.
                        glfImprimeCabecalho = False
                        If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                            glfSaltarDePagina = 0
                        End If
                    Else
                        ' When a new entity begins in a new local, a header is requested. A page
                        ' feed is also requested when a page-break level is configured.
                        glfImprimeCabecalho = True
                        If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                            glfSaltarDePagina = True
                        End If

                        'Imprime subtotal do funcionario anterior
                        If glfCdMat > 0 Then
                            ' The previous entity's subtotal is printed only if one was started,
                            ' since glfCdMat is 0 before the first line.
                            glfLinha = GetMontaSubTotal()
                            ' Imprime Subtotais.
                            supImprimeLinha(glfLinha, "")
                            supImprimeLinha("", "")
                        End If

                        ' The per-entity sums restart for the new entity. The glftot* grand totals
                        ' keep accumulating.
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

                Else
                    ' Rows in the same local as the previous row continue under the current
                    ' header, with no page feed.
                    glfImprimeCabecalho = False
                    glfSaltarDePagina = 0
                End If

            End If

            ' The page feed is skipped when the control lotação is the same as the previous row's.
            ' A feed happens only when the lotação group actually changes.
            If glfNivelMaior > 0 Then
                If glfSaltarDePagina Then
                    If SnpControleQuebra.Fields("cdLotacao").Value = glfLotacaoAnterior Then
                        glfSaltarDePagina = 0
                    Else

                        ' Chr6(12) is a form-feed character. glbSaltouPagina then tells the header
                        ' block below to rebuild the page heading.
                        supImprimeLinha(Chr6(CShort(12)), "")
                        glbSaltouPagina = True
                        glfSaltarDePagina = 0


                        glfImprimeCabecalho = True
                    End If
                End If
            End If

            ' On cancellation the loop ends, but the subtotal and grand-total lines and report
            ' finalization below still run.
            If glbRelatorioCancelado Then Exit Do

            If glbSaltouPagina Or glfImprimeCabecalho Then

                ' The page heading is rebuilt only after a form feed. A header request without a
                ' feed just prints a blank separator line instead.
                If glbSaltouPagina = True Then
                    glfLinha = Space(132)
                    Call MontaCabecalho()
                End If

                glfImprimeCabecalho = False

                If glbSaltouPagina = 0 Then
                    'Imprime uma linha em branco.
                    supImprimeLinha("", "")
                End If

                glbSaltouPagina = 0

                ' With cargo breaks on, the order of cargo and lotação names follows the chosen
                ' sequence. Without them, lotação names are printed only when the lotação differs
                ' from the previous row's.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then

                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(glfNivelMaior)
                    Else
                        ImprimeNomeCargo((snpRelatorio.Fields("cdCargo").Value), (snpRelatorio.Fields("DsCargo").Value))

                        ImprimeNomeLotacoes(glfNivelMaior)
                    End If
                Else

                    If SnpControleQuebra.Fields("cdLotacao").Value = glfLotacaoAnterior Then
                        glfSaltarDePagina = 0
                    Else
                        ImprimeNomeLotacoes(glfNivelMaior)
                    End If
                End If

            Else
                ' When no header is due, a cargo break that the break routines flagged still
                ' prints the cargo name.
                If glfQuebrouCargo Then
                    ImprimeNomeCargo((snpRelatorio.Fields("cdCargo").Value), (snpRelatorio.Fields("DsCargo").Value))
                End If
            End If

            ' A 155-character blank line is used as the template that supMontaLinha fills at fixed
            ' columns.
            glfLinha = Space(155)

            ' The code and name line is printed only when the entity differs from the previous
            ' row. Later payments of the same entity show only their detail line.
            If glfCdMat <> snpRelatorio.Fields("cdEntidade").Value Then

                supMontaLinha(glfLinha, Format6(snpRelatorio.Fields("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                supMontaLinha(glfLinha, Mid(CStr(snpRelatorio.Fields("NmEntidade").Value), 1, 50), 50, "E", 7)
                supImprimeLinha(glfLinha, "")
            Else
                supMontaLinha(glfLinha, Space(23), 23, "E", 1)
            End If

            ' GetMontaLinha builds the detail line for the current snpRelatorio row. The result
            ' replaces the template text assembled just above.
            glfLinha = GetMontaLinha()

            ' The net value is gross minus ISS, advance, IRRF and contribution discount. For
            ' example, 1000 - (50 + 100 + 75 + 110) gives 665. It feeds both glfvlLiq and
            ' glftotLiq.
            glfvlwk = CDbl(snpRelatorio.Fields("vlBruto").Value) - (CDbl(snpRelatorio.Fields("vlISS").Value) + CDbl(snpRelatorio.Fields("vlAdiantamento").Value) + CDbl(snpRelatorio.Fields("vlIRRF").Value) + CDbl(snpRelatorio.Fields("vlDescontoContribuicao").Value))

            supImprimeLinha(glfLinha, "")
            ' Storing the entity code here is what lets the next row detect a change of entity,
            ' and it also marks that a subtotal is pending.
            glfCdMat = snpRelatorio.Fields("cdEntidade").Value

            ' Most amounts pass through TrataNulo with "V", which the same sums are added under so
            ' NULL columns can be accumulated.
            glfvlBase = glfvlBase + TrataNulo(snpRelatorio.Fields("vlBruto").Value, "V")
            glfvlIRRF = glfvlIRRF + snpRelatorio.Fields("vlIRRF").Value
            glfvlDesc = glfvlDesc + snpRelatorio.Fields("vlDescontoContribuicao").Value
            ' The company INSS value is formatted to two decimals before it is added. The string
            ' is converted back to a number because Option Strict is Off.
            glfvlINSS = glfvlINSS + Format6(snpRelatorio.Fields("vlINSSEmpresa").Value, "0.00", 0, 0)
            glfvlRAT = glfvlRAT + TrataNulo(snpRelatorio.Fields("vlDescRat").Value, "V")
            glfvlISS = glfvlISS + TrataNulo(snpRelatorio.Fields("vlISS").Value, "V")
            glfvlPIS = glfvlPIS + TrataNulo(snpRelatorio.Fields("vlPIS").Value, "V")
            glfvlIRPJ = glfvlIRPJ + TrataNulo(snpRelatorio.Fields("vlIRPJ").Value, "V")
            glfvlCofins = glfvlCofins + TrataNulo(snpRelatorio.Fields("vlCofins").Value, "V")
            glfvlCSLL = glfvlCSLL + TrataNulo(snpRelatorio.Fields("vlCsll").Value, "V")
            glfvlLiq = glfvlLiq + glfvlwk
            glfvlOutras = glfvlOutras + TrataNulo(snpRelatorio.Fields("vloutrasentidades").Value, "V")

            'Somando os totais gerais.
            glftotRAT = glftotRAT + TrataNulo(snpRelatorio.Fields("vlDescRat").Value, "V")
            ' The grand totals mirror the per-entity sums but are never reset inside the loop.
            ' They feed GetMontaTotalGeral at the end.
            glftotISS = glftotISS + TrataNulo(snpRelatorio.Fields("vlISS").Value, "V")
            glftotPIS = glftotPIS + TrataNulo(snpRelatorio.Fields("vlPIS").Value, "V")
            glftotIRPJ = glftotIRPJ + TrataNulo(snpRelatorio.Fields("vlIRPJ").Value, "V")
            glftotCofins = glftotCofins + TrataNulo(snpRelatorio.Fields("vlCofins").Value, "V")
            glftotCSLL = glftotCSLL + TrataNulo(snpRelatorio.Fields("vlCsll").Value, "V")
            glftotVlBase = glftotVlBase + TrataNulo(snpRelatorio.Fields("vlBruto").Value, "V")
            glftotVlIRRF = glftotVlIRRF + TrataNulo(snpRelatorio.Fields("vlIRRF").Value, "V")
            glftotDesc = glftotDesc + TrataNulo(snpRelatorio.Fields("vlDescontoContribuicao").Value, "V")
            glftotINSS = glftotINSS + Format6(TrataNulo(snpRelatorio.Fields("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
            glftotLiq = glftotLiq + glfvlwk
            glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpRelatorio.Fields("vloutrasentidades").Value, "V")

            ' The local is remembered for the local-change check on the next row.
            vcdLocalAnt = CShort(snpRelatorio.Fields("cdlocal").Value)

            ' The break routines are called with fixed arguments after the line is printed. With
            ' cargo breaks on, the cargo check runs between two level checks.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Call Analisar_Quebra_De_Nivel(1)

                Call Analisar_Quebra_De_Cargo(0)
                Call Analisar_Quebra_De_Nivel(0)
            Else
                Call Analisar_Quebra_De_Nivel(1)
            End If


            ' The current control lotação is saved so that the next row can suppress a repeated
            ' page feed or lotação header.
            glfLotacaoAnterior = CStr(SnpControleQuebra.Fields("cdLotacao").Value)


            snpRelatorio.MoveNext()


            If snpRelatorio.EOF Then
                Exit Do 'Se relatorio já acabou, o registro fica posicionado no lugar de controle
            End If

        Loop

        ' The last entity's subtotal is printed after the loop, because no further change of local
        ' triggers it.
        If glfCdMat > 0 Then
            'Imprime subtotal do funcionario anterior
            glfLinha = GetMontaSubTotal()
            ' Imprime Subtotais.
            Call supImprimeLinha(glfLinha, "")
            Call supImprimeLinha("", "")
        End If

        ' glfLinha is printed as it stands before the grand-total line is built.
        supImprimeLinha(glfLinha, "")
        ' GetMontaTotalGeral formats the totals kept in the glftot* fields.
        glfLinha = GetMontaTotalGeral()
        Call supImprimeLinha(glfLinha, "")

        'Imprime uma linha em branco.
        Call supImprimeLinha("", "")

        ' Finaliza relatório
        Call supFinalizaRelatorio(Nothing)

        ' Only the report recordset is closed here. SnpControleQuebra is left open.
        snpRelatorio.Close()

ApagaTabela:
        ' Option 128 is passed only for this DROP. The work table is removed after a normal finish
        ' and after every GoTo ApagaTabela path.
        Call supCreateRecordset("DROP TABLE " & tabela, 128, glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma)

        ' The mouse pointer is reset here for each route that reaches this label.
        Screen6.MousePointer = MousePointerConstants.vbDefault


    End Sub

End Class
