' Builds and prints a paginated report of EntidadeExternaPagamento rows joined to EntidadeExterna,
' grouped by the lotação codes of one organograma, with per-entity subtotals and a grand total. It
' copies the filtered payments into a work table with SELECT INTO, adds cdLocalDestino and
' cdLotacao columns, remaps each row's local and stamps a lotação code through a chain of UPDATEs,
' then reads the table back in lotação order. Reading walks two cursors together: snpRelatorio
' supplies the rows and snpControleQuebra, a Lotacao list, drives the level and page breaks. A
' second section then queries the base tables again for rows with inProdutorRural = -1 and prints
' them under their own heading with the same loop. Totals live in class-level fields shared with
' the line builders, and the work table is dropped at the Finalizar label.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeEntidadeExterna
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads its filters from form controls (optCnpj, mskCdEntidade, mskDtDe, mskdtAte,
    ''' chkParticipaSefip, ChkProdutoRural), from dadosSelecaoFuncionario and from
    ''' glbSelecaoAutonomo2. It writes results only to the printed report through supImprimeLinha.
    ''' Almost every failure path falls through to Finalizar, which finalizes the report and drops
    ''' the work table. The exceptions are the Exit Sub lines after each ALTER and UPDATE: they
    ''' return at once, so the work table is left behind.
    ''' </summary>
    Private Sub subimprimemovimentoSefip()
        Dim SQL As String
        Dim rsOrganograma As DAORecordset
        Dim nrInVincularTodosLocais As Short
        ' The hourglass is reset to the default pointer after Finalizar, and also when
        ' supInicializaRelatorio fails.
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' locLinha is cleared before the entity filter is built. It carries the closing
        ' parenthesis of that filter, so it stays empty when no selected entity is added.
        locLinha = ""

        ' A zero organograma means the main one. The code is written back into the shared
        ' selection, so every later query and helper in this run uses the resolved code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        Dim lcNrNivel As Short
        ' The report groups down to the deeper of the totalization level and the page-break level.
        ' For example, totalization 2 and page break 3 give lcNrNivel = 3. A value of 0 turns off
        ' lotação matching in the main loop.
        lcNrNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If lcNrNivel > 0 Then
            ' LocTamanhoMascara is the length of the lotação text built for level lcNrNivel. The
            ' loops compare only that many leading characters. If Monta_Lotacao returned a
            ' 5-character string, two codes that share their first 5 characters would fall in the
            ' same group.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), lcNrNivel))
        End If

        Dim locNoTabela As String
        ' The work-table name comes from the seconds since midnight, rounded to six digits. A
        ' Timer of 45296.7 gives EEWORK045297. Two runs started in the same second would get the
        ' same name.
        locNoTabela = "EEWORK" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        glbSQL = ""

        ' Under SELECT INTO, this column list defines the work table's columns. Any column read
        ' later from snpRelatorio must come from this list or from the two columns added by ALTER
        ' TABLE.
        glbSQL = "Select distinct "
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlAliquotaIRRF , EntidadeExternaPagamento.vlAliquotaRat, EntidadeExternaPagamento.vlBaseOutrasEmpresas, "
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlCofins, EntidadeExternaPagamento.vlCSLL, EntidadeExternaPagamento.vlDescontoContribuicao, EntidadeExternaPagamento.vlDescRat, EntidadeExternaPagamento.vlFrete, EntidadeExternaPagamento.vlIRPJ,"
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlISS, EntidadeExternaPagamento.vlLiqCalculo, EntidadeExternaPagamento.vlMateriais, EntidadeExternaPagamento.vlPIS, EntidadeExternaPagamento.cdEntidade, EntidadeExternaPagamento.dtPagamento, EntidadeExternaPagamento.sqPagamento,"
        glbSQL = glbSQL & "  EntidadeExternaPagamento.dsServico, EntidadeExternaPagamento.cdFilialPagamento, EntidadeExternaPagamento.cdFormaPagamento, EntidadeExternaPagamento.vlBruto, EntidadeExternaPagamento.nrDependentes, EntidadeExternaPagamento.vlINSSEmpresa,"
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlIRRF, EntidadeExternaPagamento.vlLiquido, EntidadeExternaPagamento.vlPensao, EntidadeExternaPagamento.vlAdiantamento, EntidadeExternaPagamento.vlINSSIndividual, EntidadeExternaPagamento.vlOutrasDeducoes, "
        glbSQL = glbSQL & "  EntidadeExternaPagamento.vlBaseIRRF, EntidadeExternaPagamento.vlOutrasEntidades, EntidadeExternaPagamento.vlBrutoINSS, EntidadeExternaPagamento.vlBrutoIRRF, EntidadeExternaPagamento.cdPessoa, "
        glbSQL = glbSQL & "  EntidadeExternaPagamento.nrReciboRPA, EntidadeExternaPagamento.vlDedDespesaMatlINSS, EntidadeExternaPagamento.VlTxExpediente, "
        glbSQL = glbSQL & "  EntidadeExterna.NmEntidade "
        ' The organograma row is read only for its inVincularTodosLocais flag. If the row is
        ' missing, the flag keeps its default of 0.
        SQL = "Select * from Organograma Where cdOrganograma = " & CShort(dadosSelecaoFuncionario.cdOrganograma)
        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, rsOrganograma) Then
            If Not rsOrganograma.EOF Then
                nrInVincularTodosLocais = rsOrganograma("inVincularTodosLocais").Value
            End If
            rsOrganograma.Close()

            ' When the main organograma is chosen or the flag is nonzero, each payment's local is
            ' swapped for its Local.cdLocalDestino. That swap happens only when the destination
            ' has a positive local in this organograma's Lotacao. Otherwise COALESCE keeps the
            ' payment's own cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal _
                    Or nrInVincularTodosLocais Then
                glbSQL = glbSQL & ", COALESCE(  (Select Local.cdLocalDestino "
                glbSQL = glbSQL & "  from Local, lotacao "
                glbSQL = glbSQL & "  where EntidadeExternaPagamento.cdLocal = Local.cdLocal"
                glbSQL = glbSQL & "  AND EntidadeExternaPagamento.cdLocal in (Select cdLocal from Local) "
                glbSQL = glbSQL & " AND Local.cdLocalDestino = Lotacao.cdLocal "
                glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CShort(dadosSelecaoFuncionario.cdOrganograma)
                glbSQL = glbSQL & " AND Lotacao.cdlocal > 0 "
                glbSQL = glbSQL & " ), EntidadeExternaPagamento.cdLocal)  as cdLocal "
            Else
                ' When neither the main organograma nor the flag applies, the raw cdLocal is
                ' copied. Remapping is then done later by the deactivation-date UPDATE.
                glbSQL = glbSQL & " , EntidadeExternaPagamento.cdlocal "
            End If
            ' SELECT INTO creates the work table in the company database. It exists only if this
            ' statement succeeds.
            glbSQL = glbSQL & " INTO " & locNoTabela
            glbSQL = glbSQL & " From EntidadeExternaPagamento"
            glbSQL = glbSQL & " inner join  EntidadeExterna ON"
            glbSQL = glbSQL & " ( EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade )"
            glbSQL = glbSQL & " where "
            ' The option button picks one tpInscricao value, 1 or 2, so entities of the other kind
            ' are never listed.
            If optCnpj.Value = True Then
                glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 1)"
            Else
                glbSQL = glbSQL & " (EntidadeExterna.tpInscricao = 2)"
            End If
            'Monta selecao de entidade
            If Val(mskCdEntidade.Text) > 0 Then
                ' A typed entity code replaces the list filter. The date-range condition sits in
                ' the Else branch, so it is added only when no code is typed.
                glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
            Else
                With Me
                    ' The loop stops at the first zero entry. Each earlier entry adds an OR term,
                    ' and locLinha becomes " ) " once any term exists. For example, the entries 5,
                    ' 9, 0 produce " and ( …cdEntidade = 5 or …cdEntidade = 9" and then the
                    ' appended " ) ".
                    For .locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                        If (Val(glbSelecaoAutonomo2(.locContador)) = 0 And .locContador = 1) OrElse (Val(glbSelecaoAutonomo2(.locContador)) = 0 And .locContador > 1) Then Exit For
                        If .locContador = 1 Then
                            glbSQL = glbSQL & " and ("
                        Else
                            glbSQL = glbSQL & " or "
                        End If
                        glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & Val(glbSelecaoAutonomo2(.locContador))
                        .locLinha = " ) "
                    Next .locContador
                End With
                glbSQL = glbSQL & locLinha

                ' The dates are reformatted as mm/dd/yyyy inside # delimiters, the Jet SQL date
                ' literal form. This works whatever the display format of the masked text boxes.
                glbSQL = glbSQL & " and (dtPagamento Between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#) "

            End If

            ' A checked box has Value 1. The stored flag is compared with -1, the Boolean true
            ' value in Jet tables.
            If chkParticipaSefip.Value = 1 Then
                glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = -1"
            End If


            'PRODUTOR RURAL
            If ChkProdutoRural.Value = 1 Then
                ' With the box checked, rural-producer rows are kept out of the main section. The
                ' second section selects rows with inProdutorRural = -1 whether or not the box is
                ' checked.
                glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural <> -1"
            End If


            ' funBuscaLocal is called once per selected lotação and builds up the locLocal text.
            ' The text starts empty so that locals from an earlier run are not reused.
            locLocal = ""
            With Me
                For .locContador = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(.locContador))
                Next .locContador
            End With

            If Trim(locLocal) <> "" Then
                ' The last character of the built list is removed before it goes into the IN
                ' clause.
                locLocal = Mid(locLocal, 1, VB6Methods.Len6(locLocal) - 1)
            End If
            If Trim(locLocal) <> "" Then
                glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
            End If

            ' Order option "A" sorts by entity name; any other value sorts by entity code. Within
            ' a date, a higher sqPagamento comes first. The final read from the work table sets
            ' its own ORDER BY, so that query governs the print order.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " order by EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
            Else
                glbSQL = glbSQL & " order by EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If

            ' If the SELECT INTO fails, control skips to Finalizar. The report is then finalized
            ' empty and the DROP of a table that was never created is attempted.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                ' Both added columns start as NULL in every row. The UPDATEs below rely on that to
                ' tell filled rows from rows with no match.
                glbSQL = "ALTER TABLE " & locNoTabela & " ADD cdLocalDestino SMALLINT NULL"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                glbSQL = "ALTER TABLE " & locNoTabela & " ADD cdLotacao Text(50)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                ' This is the same condition as the one used for the SELECT list, so the remapping
                ' rule matches how cdLocal was first filled.
                If dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal _
                   Or nrInVincularTodosLocais Then

                    ' Every row whose cdLocal exists in Local gets that local's destination, or 0
                    ' when the destination is NULL. Rows whose local is not in Local keep a NULL
                    ' cdLocalDestino.
                    SQL = "UPDATE " & locNoTabela & " SET "
                    SQL = SQL & locNoTabela & ".cdLocalDestino = COALESCE( (Select Local.cdLocalDestino "
                    SQL = SQL & " from Local"
                    SQL = SQL & " where " & locNoTabela & ".cdLocal = Local.cdLocal)  , 0) "
                    SQL = SQL & " where " & locNoTabela & ".cdLocal in (Select cdLocal from Local) "

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
                Else
                    ' A local deactivated on or after the first day of dtAte's month keeps its own
                    ' code; an earlier or unset deactivation moves the row to cdLocalDestino. For
                    ' a dtAte anywhere in March, the cut-off is the first of March, written as
                    ' MM/DD/YYYY.
                    SQL = "UPDATE " & locNoTabela & " SET "
                    SQL = SQL & locNoTabela & ".cdLocalDestino =  (Select "
                    SQL = SQL & " Case WHEN"
                    SQL = SQL & " dtDesativacaoLocal >= #" & VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0) & "#"
                    SQL = SQL & " THEN LOCAL.cdLocal"
                    SQL = SQL & " ELSE LOCAL.cdLocalDestino end"
                    SQL = SQL & " from Local"
                    SQL = SQL & " where " & locNoTabela & ".cdLocal = Local.cdLocal )"

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                End If
                ' Only a positive destination replaces cdLocal. A destination of 0 or NULL (NULL >
                ' 0 is not true in SQL) leaves the row's local unchanged.
                SQL = "UPDATE " & locNoTabela & " SET "
                SQL = SQL & " cdLocal = cdLocalDestino "
                SQL = SQL & " where cdLocalDestino > 0"
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


                ' The lotação is looked up from the possibly remapped local within the chosen
                ' organograma. Locals with no Lotacao row in it get NULL here.
                SQL = "UPDATE " & locNoTabela & " SET "
                SQL = SQL & locNoTabela & ".cdLotacao = (Select LOTACAO.CDLOTACAO "
                SQL = SQL & " from LOTACAO "
                SQL = SQL & " where " & locNoTabela & ".cdLocal = LOTACAO.CDLOCAL  "
                SQL = SQL & " and LOTACAO.CDORGANOGRAMA = " & dadosSelecaoFuncionario.cdOrganograma & " ) "
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                SQL = "UPDATE " & locNoTabela & " SET "
                ' Rows still without a lotação get GlbMascara after supTiraMascara, with every #
                ' replaced by 0. This gives them a fixed all-zero code instead of NULL.
                SQL = SQL & locNoTabela & ".cdLotacao = '" & Replace(supTiraMascara(GlbMascara, 0), "#", "0") & "' WHERE cdLotacao IS NULL "
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                glbSQL = "Select * from " & locNoTabela
                ' Rows are kept only if they have a positive local and a cdLotacao that sorts
                ' after the text '0'. The comparison is textual, so an empty code or a bare "0" is
                ' dropped.
                glbSQL = glbSQL & " Where cdlocal > 0 "
                glbSQL = glbSQL & " and  cdlotacao > '0' "

                ' Sorting by cdLotacao first puts each lotação's rows together. The break cursor
                ' below depends on that, because it advances through Lotacao in the same code
                ' order.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & " order by cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"
                Else
                    glbSQL = glbSQL & " order by cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
                End If

                ' snpRelatorio is a class field. The line builders and break helpers called in the
                ' loop read the current row from it.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpRelatorio) Then
                    If snpRelatorio.EOF Then
                        supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                    Else
                        locLinha = ""

                        ' The title argument is a run of <@…@> segments: company name, report
                        ' title, reference month as mm/yyyy, and a blank segment. If
                        ' initialization fails, only the pointer is reset and control falls to
                        ' Finalizar.
                        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" &
                                                      "<@Relação Pagamentos Contribuinte Individual@>" _
                                                          & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" _
                                                          & "<@ @>", Nothing) Then
                            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Else

                            ' snpControleQuebra lists this organograma's lotações, limited to
                            ' lcNrNivel levels when levels are used, in code order. Every row of
                            ' snpRelatorio is matched against it to detect level changes.
                            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                            If lcNrNivel > 0 Then
                                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & lcNrNivel
                            End If
                            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpControleQuebra) Then

                                ' With no lotação to classify by, nothing is printed. The cursor
                                ' is closed and control reaches Finalizar.
                                If snpControleQuebra.EOF Then
                                    snpControleQuebra.Close()
                                    supSMsgBox("Não existe Lotação para Classificação.", vbExclamation + vbOKOnly)
                                Else

                                    ' locTabNiveis spans 0..lcNrNivel, with at least 0..1. Slot 0
                                    ' is set up as the grand-total entry named "Total Geral" with
                                    ' zero value and zero rows read.
                                    If lcNrNivel > 0 Then
                                        VB6ArrayMethods.Redim6(locTabNiveis, 0, lcNrNivel)
                                    Else
                                        VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                                    End If
                                    locTabNiveis(0).Nivel = 0
                                    locTabNiveis(0).cdLotacao = ""
                                    locTabNiveis(0).nome = "Total Geral"
                                    locTabNiveis(0).ValAtu = 0
                                    locTabNiveis(0).reglidos = 0

                                    ' The level index and cargo break state are reset before the
                                    ' first Analisar_Quebra_De_Nivel call, so that call starts
                                    ' from a clean table.
                                    locIndNivel = 0
                                    locCdCargoAnterior = 0
                                    locVlrTotalCargo = 0

                                    Const cdLocalAnterior = 0
                                    Dim cdLocal As Short
                                    Dim nrVezLeitura As Short
                                    cdLocal = cdLocalAnterior
                                    ' nrVezLeitura starts at -1 (true) to mark the first row. It
                                    ' is set to False after that row's initialization.
                                    nrVezLeitura = -1
                                    locLotacaoAnterior = ""

                                    ' The break analysis is primed with the level of the first
                                    ' Lotacao record before any payment row is read.
                                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                        Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                    End If

                                    ' Each pass prints one payment row. It first aligns the break
                                    ' cursor, then decides on subtotal, page break and headers,
                                    ' then prints and adds up the row.
                                    Do While Not snpRelatorio.EOF
                                        ' The break cursor is rewound for every row and moved
                                        ' forward until its first LocTamanhoMascara characters
                                        ' match the row's cdLotacao. Each lotação passed on the
                                        ' way is fed to Analisar_Quebra_De_Nivel. When lcNrNivel
                                        ' is 0, the Or ends the loop at once.
                                        snpControleQuebra.MoveFirst()
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                            Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                        End If
                                        Do Until Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or lcNrNivel = 0
                                            snpControleQuebra.MoveNext()
                                            Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                                        Loop

                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                            Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                        End If

                                        ' On the first row, every per-entity (locvl*) and grand
                                        ' (loctot*) accumulator is zeroed and LocCdMat is cleared.
                                        If nrVezLeitura Then
                                            nrVezLeitura = False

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

                                            ' If the aligned lotação is level 1, the work is
                                            ' handed to imprimeNivel1_Produtor and the jump goes
                                            ' straight to Finalizar. That skips this loop, its
                                            ' totals and the rural section.
                                            If snpControleQuebra("nrNivel").Value = 1 Then
                                                imprimeNivel1_Produtor()
                                                GoTo Finalizar
                                            End If

                                        Else
                                            ' A change of local with the same entity continues
                                            ' without a header. A change of entity first prints
                                            ' the previous entity's subtotal, when there was one,
                                            ' and then zeroes only the per-entity sums. The grand
                                            ' sums keep running.
                                            If snpRelatorio("cdlocal").Value <> cdLocal Then
                                                If LocCdMat = snpRelatorio("cdEntidade").Value Then
                                                    locImprimeCabecalho = False
                                                    ' A page break is requested only when a page-break
                                                    ' level is set. The request is carried out below,
                                                    ' and only when the lotação has also changed.
                                                    If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = False
                                                Else
                                                    locImprimeCabecalho = True
                                                    If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = True

                                                    If LocCdMat > 0 Then
                                                        locLinha = GetMontaSubTotal()
                                                        supImprimeLinha(locLinha, "")
                                                        supImprimeLinha("", "")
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
                                                ' Rows in the same local as the previous row never
                                                ' get a header or a page break.
                                                locImprimeCabecalho = False
                                                locSaltarDePagina = 0
                                            End If
                                        End If
                                        ' A form feed (character 12) ends the page only when the
                                        ' aligned lotação differs from the previous row's.
                                        ' glbSaltouPagina then makes the header block rebuild the
                                        ' page heading. Without a lotação change, the request is
                                        ' dropped.
                                        If lcNrNivel > 0 Then
                                            If locSaltarDePagina Then
                                                If snpControleQuebra("cdLotacao").Value <> locLotacaoAnterior Then
                                                    supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                                                    glbSaltouPagina = True
                                                    locSaltarDePagina = False
                                                    locImprimeCabecalho = True
                                                Else
                                                    locSaltarDePagina = False
                                                End If
                                            End If
                                        End If


                                        ' Cancellation is checked after the page logic and before
                                        ' any output for the row. The totals are still printed
                                        ' after the loop.
                                        If glbRelatorioCancelado Then
                                            Exit Do
                                        End If

                                        ' When headers are due, a page jump rebuilds the page
                                        ' heading through MontaCabecalho. Lotação and cargo names
                                        ' are then printed in the order set by inSeqLotacaoCargo.
                                        If glbSaltouPagina Or locImprimeCabecalho Then
                                            If glbSaltouPagina = True Then
                                                locLinha = Space(132)
                                                MontaCabecalho()
                                            End If

                                            locImprimeCabecalho = False

                                            If glbSaltouPagina = 0 Then supImprimeLinha("", "") 'coloca uma linha em branco apenas se foi salto de relatório

                                            glbSaltouPagina = 0

                                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                    ImprimeNomeLotacoes(lcNrNivel)
                                                Else
                                                    ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                                                    ImprimeNomeLotacoes(lcNrNivel)
                                                End If
                                            Else
                                                ' Without cargo breaks, lotação names are printed
                                                ' only when the lotação actually changed. This
                                                ' avoids repeating them when the header was
                                                ' triggered by a new entity in the same lotação.
                                                If snpControleQuebra("cdLotacao").Value <> locLotacaoAnterior Then
                                                    ImprimeNomeLotacoes(lcNrNivel)
                                                Else
                                                    locSaltarDePagina = 0
                                                End If
                                            End If
                                        Else
                                            ' When no header is due, a cargo name is still printed
                                            ' if a cargo break was flagged.
                                            If locQuebrouCargo Then
                                                ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                                            End If
                                        End If


                                        locLinha = Space(150)

                                        ' The entity code, right-aligned to 5 characters, and the
                                        ' first 50 characters of its name go on their own line
                                        ' only when the entity changes. Later payments of the same
                                        ' entity print without that line.
                                        If LocCdMat <> snpRelatorio("cdEntidade").Value Then
                                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                                            supMontaLinha(locLinha, Mid(CStr(snpRelatorio("NmEntidade").Value), 1, 50), 50, "E", 7)
                                            supImprimeLinha(locLinha, "")

                                        Else
                                            supMontaLinha(locLinha, Space(23), 23, "E", 1)
                                        End If

                                        ' The detail line is built by GetMontaLinha from the
                                        ' current row. It replaces whatever was placed in locLinha
                                        ' just above.
                                        locLinha = GetMontaLinha()
                                        ' The net value is gross minus ISS, advance, IRRF and
                                        ' contribution discount. For example, 1000 − (50 + 100 +
                                        ' 75 + 110) = 665. It feeds both the entity and the grand
                                        ' net sums.
                                        locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value))
                                        supImprimeLinha(locLinha, "")

                                        ' LocCdMat holds the last printed entity. Both the
                                        ' entity-change test above and the subtotal guard after
                                        ' the loop (LocCdMat > 0) read it.
                                        LocCdMat = CInt(snpRelatorio("cdEntidade").Value)

                                        ' Each amount is added twice: to the locvl* sum, which is
                                        ' reset per entity, and to the loctot* sum, which runs for
                                        ' the whole section. Most go through TrataNulo with "V".
                                        locvlBase = locvlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        LocvlIRRF = LocvlIRRF + snpRelatorio("vlIRRF").Value
                                        locvlDesc = locvlDesc + snpRelatorio("vlDescontoContribuicao").Value
                                        ' The entity INSS sum adds the value formatted to two
                                        ' decimals. The grand INSS sum below adds TruncaDecimal of
                                        ' it to two places instead.
                                        locvlINSS = locvlINSS + VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                                        locvlRAT = locvlRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        locvlISS = locvlISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        locvlPIS = locvlPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        locvlIRPJ = locvlIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        locvlCofins = locvlCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        locvlCSLL = locvlCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                        locvlLiq = locvlLiq + locvlwk
                                        locvlOutras = locvlOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                                        loctotRAT = loctotRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                        loctotISS = loctotISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                                        loctotPIS = loctotPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                        loctotIRPJ = loctotIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                        loctotCofins = loctotCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                        loctotCSLL = loctotCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                                        loctotVlBase = loctotVlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                        LoctotVlIRRF = LoctotVlIRRF + TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                                        loctotDesc = loctotDesc + TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                                        loctotINSS = loctotINSS + TruncaDecimal(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), 2)
                                        loctotLiq = loctotLiq + locvlwk
                                        LocVlGeralOutras = LocVlGeralOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                        ' The local is saved for the next row's local-change test.
                                        ' cdLocal is a Short, so codes outside that range cannot
                                        ' be held.
                                        cdLocal = snpRelatorio("cdlocal").Value
                                        ' After every row, level 1 is analyzed. With cargo breaks
                                        ' on, the cargo and level 0 analyses follow in this order.
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                            Analisar_Quebra_De_Nivel(1)
                                            Analisar_Quebra_De_Cargo(0)
                                            Analisar_Quebra_De_Nivel(0)
                                        Else
                                            Analisar_Quebra_De_Nivel(1)
                                        End If

                                        ' The aligned lotação is saved so the next row can detect
                                        ' a lotação change, which drives form feeds and lotação
                                        ' headings.
                                        locLotacaoAnterior = CStr(snpControleQuebra("cdLotacao").Value)
                                        snpRelatorio.MoveNext()
                                        ' Both this exit and the loop test stop after the last
                                        ' row. Nothing in the loop runs after MoveNext.
                                        If snpRelatorio.EOF Then Exit Do
                                    Loop

                                    ' The last entity's subtotal is printed only if at least one
                                    ' row was printed. The grand total is then built by
                                    ' GetMontaTotalGeral.
                                    If LocCdMat > 0 Then
                                        locLinha = GetMontaSubTotal()
                                        supImprimeLinha(locLinha, "")
                                        supImprimeLinha("", "")
                                    End If
                                    supImprimeLinha(locLinha, "")
                                    locLinha = GetMontaTotalGeral()
                                    supImprimeLinha(locLinha, "")
                                    supImprimeLinha("", "")

                                    ' The rural section queries the base tables directly, not the
                                    ' work table. Lotacao is joined on the payment's own cdLocal,
                                    ' so none of the destination remapping above applies to these
                                    ' rows.
                                    glbSQL = "Select distinct EntidadeExternaPagamento.*, EntidadeExterna.NmEntidade, Lotacao.cdLotacao from EntidadeExternaPagamento, EntidadeExterna, Lotacao "
                                    glbSQL = glbSQL & " where (EntidadeExternaPagamento.cdEntidade = EntidadeExterna.cdEntidade) "
                                    If optCnpj.Value = True Then
                                        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 1)"
                                    Else
                                        glbSQL = glbSQL & " and (EntidadeExterna.tpInscricao = 2)"
                                    End If
                                    'Monta selecao de entidade
                                    If Val(mskCdEntidade.Text) > 0 Then
                                        glbSQL = glbSQL & " and (EntidadeExternaPagamento.cdEntidade = " & Val(mskCdEntidade.Text) & ")"
                                    Else
                                        ' locLinha still holds the last printed line here. It is
                                        ' cleared so the closing parenthesis of the entity filter
                                        ' starts empty.
                                        locLinha = ""
                                        With Me
                                            For .locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                                                If (Val(glbSelecaoAutonomo2(.locContador)) = 0 And .locContador = 1) OrElse (Val(glbSelecaoAutonomo2(.locContador)) = 0 And .locContador > 1) Then Exit For
                                                If .locContador = 1 Then
                                                    glbSQL = glbSQL & " and ("
                                                Else
                                                    glbSQL = glbSQL & " or "
                                                End If
                                                glbSQL = glbSQL & " EntidadeExternaPagamento.cdEntidade = " & Val(glbSelecaoAutonomo2(.locContador))
                                                .locLinha = " ) "
                                            Next .locContador
                                        End With
                                        glbSQL = glbSQL & locLinha

                                        ' As in the first query, the date range is added only when
                                        ' no single entity code was typed.
                                        glbSQL = glbSQL & " and (dtPagamento Between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0) & "#) "

                                    End If

                                    If chkParticipaSefip.Value = 1 Then
                                        glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSEFIP = -1"
                                    End If

                                    ' Only rows with inProdutorRural = -1 are selected, whatever
                                    ' the state of ChkProdutoRural.
                                    glbSQL = glbSQL & " AND EntidadeExterna.inProdutorRural = -1"

                                    ' The implicit join keeps only payments whose local has a
                                    ' Lotacao row in the chosen organograma. Payments without one
                                    ' are not printed in this section.
                                    glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = Lotacao.cdLocal "
                                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CShort(dadosSelecaoFuncionario.cdOrganograma)

                                    locLocal = ""
                                    With Me
                                        For .locContador = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                                            funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(.locContador))
                                        Next .locContador
                                    End With


                                    If Trim(locLocal) <> "" Then
                                        locLocal = Mid(locLocal, 1, VB6Methods.Len6(locLocal) - 1)
                                    End If
                                    If Trim(locLocal) <> "" Then
                                        glbSQL = glbSQL & " and EntidadeExternaPagamento.cdLocal in (" & locLocal & ")"
                                    End If


                                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                        glbSQL = glbSQL & " order by Lotacao.cdLotacao,EntidadeExterna.nmEntidade , dtPagamento, sqPagamento DESC"
                                    Else
                                        glbSQL = glbSQL & " order by Lotacao.cdLotacao,EntidadeExternaPagamento.cdEntidade ASC, dtPagamento, sqPagamento DESC"
                                    End If
                                    ' The rural rows replace the main rows in the snpRelatorio
                                    ' field. The helpers in the loop below therefore read from
                                    ' this recordset.
                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, snpRelatorio) Then
                                        ' The "PRODUTORES RURAIS" heading, after two blank lines,
                                        ' is printed only when rural rows exist.
                                        If Not snpRelatorio.EOF Then
                                            locLinha = ""
                                            supImprimeLinha("", "")
                                            supImprimeLinha("", "")
                                            supImprimeLinha("PRODUTORES RURAIS", "")

                                            ' The level table and break state are rebuilt exactly
                                            ' as for the first section, so level totals restart
                                            ' for the rural rows.
                                            If lcNrNivel > 0 Then
                                                VB6ArrayMethods.Redim6(locTabNiveis, 0, lcNrNivel)
                                            Else
                                                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                                            End If
                                            locTabNiveis(0).Nivel = 0
                                            locTabNiveis(0).cdLotacao = ""
                                            locTabNiveis(0).nome = "Total Geral"
                                            locTabNiveis(0).ValAtu = 0
                                            locTabNiveis(0).reglidos = 0

                                            locIndNivel = 0
                                            locCdCargoAnterior = 0
                                            locVlrTotalCargo = 0

                                            cdLocal = cdLocalAnterior
                                            nrVezLeitura = -1
                                            locLotacaoAnterior = ""

                                            ' snpControleQuebra is still open from the first
                                            ' section. This priming call reads the record it was
                                            ' left on; each row then rewinds it.
                                            Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))

                                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                            End If
                                            ' This loop repeats the first section's per-row logic
                                            ' for the rural rows, with the same alignment,
                                            ' page-break and header rules.
                                            Do While Not snpRelatorio.EOF
                                                snpControleQuebra.MoveFirst()
                                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                                End If
                                                Do Until Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Left(CStr(snpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or lcNrNivel = 0
                                                    snpControleQuebra.MoveNext()
                                                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                                                Loop

                                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio("cdCargo").Value))
                                                End If

                                                ' The first rural row zeroes every accumulator, so
                                                ' the subtotals and grand total of this section
                                                ' cover only rural rows.
                                                If nrVezLeitura Then
                                                    nrVezLeitura = False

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

                                                    ' For a level-1 lotação, imprimeNivel1 is used here
                                                    ' and the jump goes straight to Finalizar.
                                                    If snpControleQuebra("nrNivel").Value = 1 Then
                                                        imprimeNivel1()
                                                        GoTo Finalizar
                                                    End If

                                                Else
                                                    ' As in the first section, only a change of entity
                                                    ' prints a subtotal and resets the per-entity sums.
                                                    If snpRelatorio("cdlocal").Value <> cdLocal Then
                                                        If LocCdMat = snpRelatorio("cdEntidade").Value Then
                                                            locImprimeCabecalho = False
                                                            If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = False
                                                        Else
                                                            locImprimeCabecalho = True
                                                            If dadosSelecaoFuncionario.nrNivelSaltoPagina Then locSaltarDePagina = True

                                                            If LocCdMat > 0 Then
                                                                locLinha = GetMontaSubTotal()
                                                                supImprimeLinha(locLinha, "")
                                                                supImprimeLinha("", "")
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
                                                        locImprimeCabecalho = False
                                                        locSaltarDePagina = 0
                                                    End If
                                                End If

                                                ' Form feeds follow the same rule as before: a
                                                ' requested break happens only on a lotação change.
                                                If lcNrNivel > 0 Then
                                                    If locSaltarDePagina Then
                                                        If snpControleQuebra("cdLotacao").Value <> locLotacaoAnterior Then
                                                            supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                                                            glbSaltouPagina = True
                                                            locSaltarDePagina = False
                                                            locImprimeCabecalho = True
                                                        Else
                                                            locSaltarDePagina = False
                                                        End If
                                                    End If
                                                End If

                                                If glbRelatorioCancelado Then
                                                    Exit Do
                                                End If

                                                If glbSaltouPagina Or locImprimeCabecalho Then
                                                    If glbSaltouPagina = True Then
                                                        locLinha = Space(132)
                                                        MontaCabecalho()
                                                    End If

                                                    locImprimeCabecalho = False

                                                    If glbSaltouPagina = 0 Then supImprimeLinha("", "") 'coloca uma linha em branco apenas se foi salto de relatório

                                                    glbSaltouPagina = 0

                                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                            ImprimeNomeLotacoes(lcNrNivel)
                                                        Else
                                                            ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                                                            ImprimeNomeLotacoes(lcNrNivel)
                                                        End If
                                                    Else
                                                        If snpControleQuebra("cdLotacao").Value <> locLotacaoAnterior Then
                                                            ImprimeNomeLotacoes(lcNrNivel)
                                                        Else
                                                            locSaltarDePagina = 0
                                                        End If
                                                    End If
                                                Else
                                                    If locQuebrouCargo Then
                                                        ImprimeNomeCargo(CShort(snpRelatorio("cdCargo").Value), CStr(snpRelatorio("DsCargo").Value))
                                                    End If
                                                End If

                                                locLinha = Space(150)

                                                ' The entity line is printed once per entity change,
                                                ' with the code formatted as in the first section.
                                                If LocCdMat <> snpRelatorio("cdEntidade").Value Then
                                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdEntidade").Value, "@@@@@", 0, 0), 5, "E", 1)
                                                    supMontaLinha(locLinha, Mid(CStr(snpRelatorio("NmEntidade").Value), 1, 50), 50, "E", 7)
                                                    supImprimeLinha(locLinha, "")

                                                Else
                                                    supMontaLinha(locLinha, Space(23), 23, "E", 1)
                                                End If

                                                locLinha = GetMontaLinha()
                                                ' The net value is computed the same way: gross
                                                ' minus ISS, advance, IRRF and contribution
                                                ' discount.
                                                locvlwk = CDbl(snpRelatorio("vlBruto").Value) - (CDbl(snpRelatorio("vlISS").Value) + CDbl(snpRelatorio("vlAdiantamento").Value) + CDbl(snpRelatorio("vlIRRF").Value) + CDbl(snpRelatorio("vlDescontoContribuicao").Value))
                                                supImprimeLinha(locLinha, "")

                                                LocCdMat = CInt(snpRelatorio("cdEntidade").Value)

                                                locvlBase = locvlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                                LocvlIRRF = LocvlIRRF + snpRelatorio("vlIRRF").Value
                                                locvlDesc = locvlDesc + snpRelatorio("vlDescontoContribuicao").Value
                                                locvlINSS = locvlINSS + VB6Methods.Format6(snpRelatorio("vlINSSEmpresa").Value, "0.00", 0, 0)
                                                locvlRAT = locvlRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                                locvlISS = locvlISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                                                locvlPIS = locvlPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                                locvlIRPJ = locvlIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                                locvlCofins = locvlCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                                locvlCSLL = locvlCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")

                                                locvlLiq = locvlLiq + locvlwk
                                                locvlOutras = locvlOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")
                                                loctotRAT = loctotRAT + TrataNulo(snpRelatorio("vlDescRat").Value, "V")
                                                loctotISS = loctotISS + TrataNulo(snpRelatorio("vlISS").Value, "V")
                                                loctotPIS = loctotPIS + TrataNulo(snpRelatorio("vlPIS").Value, "V")
                                                loctotIRPJ = loctotIRPJ + TrataNulo(snpRelatorio("vlIRPJ").Value, "V")
                                                loctotCofins = loctotCofins + TrataNulo(snpRelatorio("vlCofins").Value, "V")
                                                loctotCSLL = loctotCSLL + TrataNulo(snpRelatorio("vlCsll").Value, "V")
                                                loctotVlBase = loctotVlBase + TrataNulo(snpRelatorio("vlBruto").Value, "V")
                                                LoctotVlIRRF = LoctotVlIRRF + TrataNulo(snpRelatorio("vlIRRF").Value, "V")
                                                loctotDesc = loctotDesc + TrataNulo(snpRelatorio("vlDescontoContribuicao").Value, "V")
                                                ' In this section the grand INSS sum adds the value
                                                ' formatted to two decimals, the same way as the
                                                ' entity sum.
                                                loctotINSS = loctotINSS + VB6Methods.Format6(TrataNulo(snpRelatorio("vlINSSEmpresa").Value, "V"), "0.00", 0, 0)
                                                loctotLiq = loctotLiq + locvlwk
                                                LocVlGeralOutras = LocVlGeralOutras + TrataNulo(snpRelatorio("vloutrasentidades").Value, "V")

                                                ' Saving the local and running the break analyses
                                                ' keep the same order as in the first section.
                                                cdLocal = snpRelatorio("cdlocal").Value
                                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                    Analisar_Quebra_De_Nivel(1)
                                                    Analisar_Quebra_De_Cargo(0)
                                                    Analisar_Quebra_De_Nivel(0)
                                                Else
                                                    Analisar_Quebra_De_Nivel(1)
                                                End If

                                                locLotacaoAnterior = CStr(snpControleQuebra("cdLotacao").Value)
                                                snpRelatorio.MoveNext()
                                                If snpRelatorio.EOF Then Exit Do
                                            Loop

                                            ' The rural section closes with its own subtotal and
                                            ' grand total, built from accumulators that were
                                            ' zeroed at its first row.
                                            If LocCdMat > 0 Then
                                                locLinha = GetMontaSubTotal()
                                                supImprimeLinha(locLinha, "")
                                                supImprimeLinha("", "")
                                            End If
                                            supImprimeLinha(locLinha, "")
                                            locLinha = GetMontaTotalGeral()
                                            supImprimeLinha(locLinha, "")
                                            supImprimeLinha("", "")

                                            ' After the rural section prints, the report is
                                            ' finalized here, before control reaches Finalizar.
                                            supFinalizaRelatorio(Nothing)

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

' Finalizar is reached by falling through and by both level-1 jumps. It closes snpRelatorio, drops
' the work table with option 128 on the call, and restores the mouse pointer.
Finalizar:
            supFinalizaRelatorio(Nothing)
            snpRelatorio.Close()
            SQL = "DROP TABLE " & locNoTabela
            supCreateRecordset(SQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub
End Class
