' Prints a paged report of payments to external entities, grouped by the lotação codes of the
' chosen organograma, and then a separate section for entities flagged as rural producers. The
' payments that pass the form's filters are first copied into a work table named from the timer.
' That table's locations are remapped to destination locations and each row gets a lotação code
' before the rows are read back in lotação order. Printing walks that recordset row by row and
' rescans a second recordset of lotações to find level breaks, while shared glf fields carry
' per-entity subtotals and pass totals to the routines that build the lines. The rural-producer
' section queries the base tables directly and reuses the same break and total logic, and the work
' table is dropped at the end.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUFORMS

Partial Public Class clrImprimeEntidadeExternaA
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs two passes with the same form filters: the first prints from the work table, and the
    ''' second, from the Proximo label, prints rural producers from the base tables. The glf fields
    ''' set here are shared with the line-building and break routines called from both loops, so
    ''' each reset must happen before those calls.
    ''' </summary>
    Private Sub subimprimemovimentoSefip()

        ' ** Objetivo : Subrotina para imprimir o relatorio de Produtor Rural
        Dim inVinculadoTodosLocais As Short
        ' Used only to read the chosen Organograma row; it is closed as soon as
        ' inVinculadoTodosLocais is taken, so no later step depends on it.
        Dim Rst As DAORecordset


        ' The pointer goes back to default after a cancelled report setup and at the very end. Any
        ' Exit Sub taken after a failed SQL step returns before that final restore.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Cleared because the entity-list loop below sets glfLinha to the closing parenthesis only
        ' when it appends at least one code, yet glfLinha is appended to the SQL either way;
        ' starting empty keeps the query valid when the list is empty.
        glfLinha = ""


        ' An organograma code of 0 means none was chosen, so the main organograma is substituted
        ' and written back into the shared selection record; every later query and the Lotacao
        ' scan use this value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If

        ' glfMascara receives the lotação mask of the chosen organograma and is shared with the
        ' other routines of the class.
        glfMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        ' Pegar o maior nível que será imprimido
        Dim NivelUtil As Short
        ' NivelUtil is the deeper of the totalling level and the page-break level, so both kinds
        ' of break can be found in the same Lotacao scan. Example: totalling level 2 and
        ' page-break level 3 give NivelUtil = 3; if both are 0, the result is 0 and level breaks
        ' are off.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            NivelUtil = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            NivelUtil = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        ' Stays 0 when NivelUtil is 0. Left(x, 0) then returns an empty string for every row, so
        ' the prefix test in the break loops always matches at once.
        glfTamanhoMascara = 0

        If NivelUtil > 0 Then
            ' The length of the lotação code built down to NivelUtil is the number of leading
            ' characters compared between a report row's cdLotacao and a Lotacao row. Example: if
            ' the code down to that level has 5 characters, only the first 5 decide which lotação
            ' a row belongs to.
            glfTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), NivelUtil)))
        End If

        ' Local to this method despite its prefix. It holds the work table name used by the
        ' make-table query, every ALTER and UPDATE below, and the DROP at the end.
        Dim glbNmTbSefip As String
        Dim glbSQL As String

        ' The name is EEWORK plus Timer6 formatted to six digits. The timer counts seconds since
        ' midnight, so a run at 45296.2 seconds gives EEWORK045296.
        glbNmTbSefip = "EEWORK" & Format6(Timer6(), "000000", 0, 0)

        ' Only the column list is built here. The INTO, FROM and WHERE parts are added after the
        ' organograma check, and cdLocal is added in one of two forms depending on that check.
        ' DISTINCT drops repeated rows from the result.
        glbSQL = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaIRRF , ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAliquotaRat, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseOutrasEmpresas, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCofins, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlCSLL, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescontoContribuicao, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDescRat, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlFrete, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRPJ,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlISS, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiqCalculo, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlMateriais, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPIS, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade, ENTIDADEEXTERNAPAGAMENTOOUTROS.dtPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.sqPagamento,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.dsServico, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFilialPagamento, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdFormaPagamento, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBruto, ENTIDADEEXTERNAPAGAMENTOOUTROS.nrDependentes, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSEmpresa,
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlLiquido, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlPensao, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlAdiantamento, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlINSSIndividual, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasDeducoes, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBaseIRRF, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.vlOutrasEntidades, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoINSS, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlBrutoIRRF, ENTIDADEEXTERNAPAGAMENTOOUTROS.cdPessoa, 
                              ENTIDADEEXTERNAPAGAMENTOOUTROS.nrReciboRPA, ENTIDADEEXTERNAPAGAMENTOOUTROS.vlDedDespesaMatlINSS, ENTIDADEEXTERNAPAGAMENTOOUTROS.VlTxExpediente, ENTIDADEEXTERNAOUTROS.NmEntidade "

        ' Reads the organograma row to learn whether it is bound to all locations. If no row is
        ' found, inVinculadoTodosLocais keeps its default of 0. If this query fails, the whole
        ' report is skipped, including the final cleanup.
        If supCreateRecordset("SELECT * 
                                  FROM Organograma
                                 WHERE cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) = True Then

            If Not Rst.EOF Then
                ' Converted to Short so it can be combined with the bitwise Or below; any non-zero
                ' value counts as true there.
                inVinculadoTodosLocais = CShort(Rst!inVincularTodosLocais.Value)
            End If

            Rst.Close()

            ' CShort of a Boolean gives -1 for True and 0 for False, so the Or is non-zero when
            ' the chosen organograma is the main one or the flag is set. Example: the main
            ' organograma with flag 0 gives -1 Or 0 = -1 and takes the remapping branch.
            If (CShort(dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or inVinculadoTodosLocais) Then
                ' The COALESCE replaces a payment's cdLocal with Local.cdLocalDestino only when
                ' that destination appears in Lotacao for the chosen organograma with a cdLocal
                ' above 0. When the subquery returns nothing, the original cdLocal is kept under
                ' the same column name.
                glbSQL = glbSQL & String.Format(", COALESCE (  
                                       (
                                          SELECT Local.cdLocalDestino 
                                            FROM Local, lotacao 
                                           WHERE ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Local.cdLocal
                                             AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal IN (SELECT cdLocal FROM Local) 
                                             AND Local.cdLocalDestino  = Lotacao.cdLocal 
                                             AND Lotacao.cdOrganograma = {0}
                                             AND Lotacao.cdlocal       > 0 
                                       ), ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal
                                    )  AS cdLocal ", dadosSelecaoFuncionario.cdOrganograma)
            Else
                ' For other organogramas cdLocal is copied unchanged; the remap happens later
                ' through the cdLocalDestino update.
                glbSQL = glbSQL & " , ENTIDADEEXTERNAPAGAMENTOOUTROS.cdlocal "
            End If


            ' SELECT ... INTO creates the work table from the query result, so the table must not
            ' exist beforehand. The inner join keeps only payments whose entity exists in
            ' ENTIDADEEXTERNAOUTROS.
            glbSQL = glbSQL & String.Format(" INTO {0} 
                      FROM ENTIDADEEXTERNAPAGAMENTOOUTROS
                INNER JOIN ENTIDADEEXTERNAOUTROS ON ( ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade )", glbNmTbSefip)
            ' The WHERE clause always starts with the inscription-type condition, so every later
            ' filter can be added with AND.
            glbSQL = glbSQL & " WHERE "

            ' tpInscricao 1 is used when the CNPJ option is selected; otherwise 2 is used.
            If optCnpj.Value = True Then
                glbSQL = glbSQL & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
            Else
                glbSQL = glbSQL & " (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
            End If

            ' When a single entity code is typed, only that entity is filtered. The date-range
            ' condition sits in the Else branch, so it is not added in this case.
            If Val(mskCdEntidade.Text) > 0 Then
                glbSQL = glbSQL & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & CStr(Val(mskCdEntidade.Text)) & ")"
            Else

                'Lista todos
                For glfContador = 1 To UBound6(glbSelecaoAutonomo2, 1)

                    ' Both halves reduce to "Val of the entry is 0" for any index from 1 up, so a
                    ' zero entry ends the list. A zero in the first slot means no entity condition
                    ' is added at all.
                    If (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1) Or (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1) Then
                        Exit For
                    End If

                    If glfContador = 1 Then
                        glbSQL = glbSQL & " AND ("
                    Else
                        glbSQL = glbSQL & " OR "
                    End If

                    glbSQL = glbSQL & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & CStr(Val(glbSelecaoAutonomo2(glfContador)))

                    ' Because the closing parenthesis is set inside the loop, it is emitted only
                    ' when at least one code opened the group.
                    glfLinha = " ) "

                Next 'glfContador

                glbSQL = glbSQL & glfLinha

                ' The dates are reformatted month first because the # date literal in this SQL
                ' dialect is read as month/day/year. BETWEEN includes both ends of the range.
                glbSQL = glbSQL & String.Format(" AND (
                                 dtPagamento BETWEEN #{0}# 
                                                 AND #{1}#
                              ) ", Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
            End If

            ' -1 is the stored true value of the SEFIP flag.
            If chkParticipaSefip.Value = System.Windows.Forms.CheckState.Checked Then
                glbSQL = glbSQL & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
            End If

            ' When this is checked, rural producers are left out of the first pass; they are
            ' printed in the separate section built after the Proximo label.
            If ChkProdutoRural.Value = System.Windows.Forms.CheckState.Checked Then
                glbSQL = glbSQL & " AND ENTIDADEEXTERNAOUTROS.inProdutorRural <> -1"
            End If

            ' funBuscaLocal adds to glfLocal for each selected lotação, so it must be cleared
            ' first or codes from an earlier call would remain.
            glfLocal = ""

            For glfContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
            Next

            If Trim(glfLocal) <> "" Then
                ' The last character is dropped before the list goes inside IN ( ). The second
                ' Trim test below covers a list that becomes empty after this cut.
                glfLocal = Mid(glfLocal, 1, Len6(glfLocal) - 1)
            End If

            If Trim(glfLocal) <> "" Then
                glbSQL = glbSQL & " and ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal in (" & glfLocal & ")"
            End If

            ' Order "A" sorts by entity name and anything else sorts by entity code; within one
            ' entity, rows go by payment date and then by sqPagamento descending.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " ORDER BY ENTIDADEEXTERNAOUTROS.nmEntidade , dtPagamento, sqPagamento DESC"
            Else
                glbSQL = glbSQL & " ORDER BY ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"
            End If

            ' Runs the make-table statement, which returns no recordset. If it fails, printing is
            ' skipped, but control still reaches the finalisation at Proximo1.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = True Then

                ' Two columns are added to the work table: cdLocalDestino for the location remap
                ' and cdLotacao for sorting and breaks. Each failure here and in the updates below
                ' returns at once, before the finalisation and DROP at the end.
                glbSQL = String.Format("ALTER TABLE {0} ADD cdLocalDestino SMALLINT NULL", glbNmTbSefip)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = String.Format("ALTER TABLE {0} ADD cdLotacao TEXT(50)", glbNmTbSefip)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' Same condition as when the column list was built, so the remap rule matches the
                ' cdLocal form chosen there.
                If (CShort(dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal) Or inVinculadoTodosLocais) Then
                    ' For the main or all-locations organograma, each row whose cdLocal exists in
                    ' Local gets that location's cdLocalDestino, or 0 when it is null. Rows with a
                    ' cdLocal not found in Local keep a null cdLocalDestino.
                    If Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET {1}.cdLocalDestino = COALESCE ( 
                                                                       (
                                                                          SELECT Local.cdLocalDestino 
                                                                            FROM Local
                                                                           WHERE {2}.cdLocal = Local.cdLocal
                                                                       )  , 0
                                                                    ) 
                       WHERE {3}.cdLocal IN (SELECT cdLocal FROM Local) ", glbNmTbSefip, glbNmTbSefip, glbNmTbSefip, glbNmTbSefip), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        Exit Sub

                    End If
                Else

                    ' Otherwise the destination depends on deactivation: a location deactivated on
                    ' or after day 01 of the dtAte month keeps its own code, and an earlier one
                    ' maps to its cdLocalDestino. The date is "01/" plus MM/YYYY of dtAte,
                    ' reformatted month first for the # literal. Rows whose cdLocal is not in
                    ' Local get null.
                    If Not supCreateRecordset(String.Format("UPDATE {0} 
                          SET {1}.cdLocalDestino = (
                                                              SELECT 
                                                                     CASE WHEN dtDesativacaoLocal >= #{2}#
                                                                          THEN LOCAL.cdLocal
                                                                          ELSE LOCAL.cdLocalDestino 
                                                                      END
                                                                 FROM Local
                                                                WHERE {3}.cdLocal = Local.cdLocal 
                                                           )", glbNmTbSefip, glbNmTbSefip, Format6("01/" & Format6(dadosSelecaoFuncionario.dtAte, "MM/YYYY", 0, 0), "MM/DD/YYYY", 0, 0), glbNmTbSefip), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then


                        Exit Sub

                    End If
                End If

                ' Only a positive destination replaces cdLocal; 0 or null leaves the payment's own
                ' location, and the Lotacao lookup that follows works on whichever code remains.
                If Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET cdLocal = cdLocalDestino 
                    WHERE cdLocalDestino > 0", glbNmTbSefip), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Exit Sub

                End If

                ' Looks up the lotação code of each row's location within the chosen organograma;
                ' rows whose location has no Lotacao row there are left null.
                If Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET {1}.cdLotacao = (
                                                     SELECT LOTACAO.CDLOTACAO 
                                                       FROM LOTACAO 
                                                      WHERE {2}.cdLocal   = LOTACAO.CDLOCAL  
                                                        AND LOTACAO.CDORGANOGRAMA = {3} 
                                                  ) ", glbNmTbSefip, glbNmTbSefip, glbNmTbSefip, dadosSelecaoFuncionario.cdOrganograma), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    Exit Sub

                End If

                ' Null codes are filled with a default built from GlbMascara, with the mask
                ' stripped by supTiraMascara and each "#" replaced by "0", so every row has a
                ' cdLotacao for sorting.
                If Not supCreateRecordset(String.Format("UPDATE {0} 
                      SET {1}.cdLotacao = '{2}' 
                    WHERE cdLotacao IS NULL ", glbNmTbSefip, glbNmTbSefip, Replace(supTiraMascara(GlbMascara, 0), "#", "0")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' Reads the work table back, leaving out rows without a positive location or whose
                ' code does not compare above the string "0". Sorting by cdLotacao first keeps the
                ' rows of one lotação together, so the print loop sees each level break once per
                ' group.
                glbSQL = String.Format("SELECT *
                      FROM {0}
                     WHERE cdlocal   > 0 
                       AND cdlotacao > '0' ", glbNmTbSefip)

                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    glbSQL = glbSQL & " ORDER BY cdLotacao, nmEntidade , dtPagamento, sqPagamento DESC"

                Else
                    glbSQL = glbSQL & " ORDER BY cdLotacao, cdEntidade ASC, dtPagamento, sqPagamento DESC"
                End If

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio) = True Then

                    ' An empty result only shows the message; control then falls through to the
                    ' finalisation and DROP at Proximo1.
                    If snpRelatorio.EOF Then
                        supSMsgBox("Não existem dados para impressão para o período informado.", vbExclamation)

                    Else

                        glfLinha = ""

                        ' The report configuration is set before supInicializaRelatorio, which
                        ' shows the configuration screen the user may cancel.
                        supParametrosConfiguracaoRelatorio("C", 0, "Eepag@@@.rel", -1, -1, 1)

                        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                        '** Inicializa a impressão do relatório
                        If supInicializaRelatorio(179, _
                                                  "<@" & glbNomeEmpresa & "@>" & _
                                                  "<@" & "Relação Pagamentos Contribuinte Individual" & "@>" & _
                                                  "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                                                  "<@ @>", Nothing) = False Then

                            '** Se o usuário clicou no botão <Cancelar>
                            'da configuração do relatório
                            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                        Else

                            ' SnpControleQuebra lists the organograma's lotações in code order,
                            ' limited to levels up to NivelUtil when it is positive; the print
                            ' loop rescans it for each report row to find that row's lotação.
                            glbSQL = String.Format("SELECT * 
                      FROM Lotacao 
                     WHERE Lotacao.cdOrganograma = {0}
                     {1} 
                  ORDER BY Lotacao.CdLotacao", dadosSelecaoFuncionario.cdOrganograma, If(NivelUtil > 0, " AND Lotacao.nrNivel <= " & CStr(NivelUtil), ""))
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpControleQuebra) = True Then

                                ' The break scan cannot work without any lotação, so printing
                                ' stops here with a message.
                                If SnpControleQuebra.EOF Then
                                    SnpControleQuebra.Close()

                                    supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)

                                Else

                                    ' glfTabNiveis gets one slot per level from 0 to NivelUtil,
                                    ' and at least 0 to 1; slot 0 is set up as the grand-total
                                    ' entry.
                                    If NivelUtil > 0 Then
                                        Redim6(Of GlbTotais)(glfTabNiveis, 0, NivelUtil)
                                    Else
                                        Redim6(Of GlbTotais)(glfTabNiveis, 0, 1)
                                    End If

                                    glfTabNiveis(0).Nivel = 0
                                    glfTabNiveis(0).cdLotacao = ""
                                    glfTabNiveis(0).nome = "Total Geral"
                                    glfTabNiveis(0).ValAtu = 0
                                    glfTabNiveis(0).reglidos = 0

                                    ' These shared fields are reset so the break routines start
                                    ' from a clean state for the first pass.
                                    glfIndNivel = 0
                                    glfCdCargoAnterior = 0
                                    glfVlrTotalCargo = 0

                                    ' cdLocalaux holds the previous row's cdLocal to detect
                                    ' location changes. glfQuebraNivel starts at -1 so only the
                                    ' first row takes the reset branch, because nothing after that
                                    ' branch sets it back to non-zero in this pass.
                                    Dim cdLocalaux As Short = 0
                                    Dim glfQuebraNivel As Short = -1

                                    'Pegando a 1a. quebra. (ja faz posicionamento)
                                    glfLotacaoAnterior = ""
                                    ' Called with the level of the first Lotacao row, since the
                                    ' recordset was just opened and has not moved yet.
                                    Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra!nrNivel.Value))

                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                        ' A cargo break is set up only when breaking by cargo is
                                        ' on, using the first report row's cargo code.
                                        Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                    End If

                                    Do While Not snpRelatorio.EOF

                                        ' Each report row restarts the Lotacao scan from its first
                                        ' row, so the position found does not depend on where the
                                        ' previous row left it.
                                        SnpControleQuebra.MoveFirst()

                                        ' In lotação-then-cargo order the cargo break is checked
                                        ' before the lotação is located; in cargo-then-lotação
                                        ' order it is checked afterwards, just below.
                                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                            Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                        End If

                                        ' Moves through Lotacao until its code shares the first
                                        ' glfTamanhoMascara characters with the report row's code,
                                        ' running the level analysis for each row it moves to.
                                        ' Example: with a mask length of 2, a row coded 0102 stops
                                        ' at the first Lotacao code starting with 01. When
                                        ' NivelUtil is 0, the scan does not move.
                                        Do Until Left(SnpControleQuebra!cdLotacao.Value, glfTamanhoMascara) = Left(snpRelatorio!cdLotacao.Value, glfTamanhoMascara) Or NivelUtil = 0
                                            SnpControleQuebra.MoveNext()

                                            Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra!nrNivel.Value))
                                        Loop

                                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                            Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                        End If

                                        ' Only the first row of the pass enters here: it clears
                                        ' every per-entity and pass total and asks for a header.
                                        If glfQuebraNivel <> 0 Then

                                            glfQuebraNivel = 0
                                            glfSaltarDePagina = 0
                                            glfImprimeCabecalho = -1

                                            'Totalizadores do cargo (Cargo Matricula atual)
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

                                            ' If the lotação found for the first row is level 1,
                                            ' imprimeNivel1_Produtor prints instead and control
                                            ' jumps to Proximo, skipping the rest of this pass
                                            ' with its subtotal and grand total.
                                            If SnpControleQuebra("nrNivel").Value = 1 Then

                                                imprimeNivel1_Produtor()

                                                GoTo Proximo

                                            End If

                                        ElseIf snpRelatorio!cdlocal.Value <> cdLocalaux Then
                                            ' Reached when the location differs from the previous
                                            ' row. The same entity continuing in a new location
                                            ' keeps printing under the current header. A different
                                            ' entity gets a header, a page break when a page-break
                                            ' level is set, and the previous entity's subtotal
                                            ' printed first.
                                            If glfCdMat = snpRelatorio!cdEntidade.Value Then

                                                glfImprimeCabecalho = 0

                                                If (dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0) Then
                                                    glfSaltarDePagina = 0
                                                End If

                                            Else

                                                glfImprimeCabecalho = -1

                                                If (dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0) Then
                                                    glfSaltarDePagina = -1
                                                End If

                                                ' A glfCdMat above 0 means an entity was already
                                                ' printed, so its subtotal is printed before its
                                                ' accumulators are cleared below.
                                                If (glfCdMat > 0) Then
                                                    'Fim do processamento imprime Subtotal da matricula

                                                    'Monta a montaSubtotal
                                                    glfLinha = GetMontaSubTotal()
                                                    supImprimeLinha(glfLinha, "")

                                                    'Pula 1 Linha (sem informacao alguma)
                                                    supImprimeLinha("", "")

                                                End If

                                                'Totalizadores do cargo (Cargo Matricula atual)
                                                glfContador = 0

                                                ' Only the per-entity glfvl accumulators are cleared
                                                ' here; the glftot pass totals keep adding up.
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

                                            End If 'FIm do GlfCdMat = snpRelatorio!cdEntidade

                                        Else

                                            ' Same location as the previous row, so there is no
                                            ' header and no page break.
                                            glfImprimeCabecalho = 0
                                            glfSaltarDePagina = 0

                                        End If 'FIM do snpRelatorio!cdlocal <> cdLocalaux

                                        'Agora a parte de cabeçalho e controle de paginas.
                                        'O que imprime lotacao e controla as paginas de lotacao.

                                        If (NivelUtil > 0) Then

                                            ' A pending page break is dropped when the lotação has
                                            ' not changed since the previous row. Otherwise a form
                                            ' feed (character 12) is printed and a header is
                                            ' requested for the new page.
                                            If (glfSaltarDePagina <> 0) Then
                                                If SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior Then
                                                    glfSaltarDePagina = 0
                                                Else
                                                    supImprimeLinha(Chr6(CShort(12)), "")
                                                    glbSaltouPagina = -1
                                                    glfSaltarDePagina = 0
                                                    glfImprimeCabecalho = -1
                                                End If
                                            End If

                                        End If ' FIM do NivelUtil > 0

                                        ' Checked after any form feed and before the row is
                                        ' printed; leaving the loop here still prints the closing
                                        ' subtotal and totals after sair.
                                        If glbRelatorioCancelado Then Exit Do

                                        'O glbSaltou é para o trecho de código a seguir não encontrar saltado a página e dar head em duplicidade.
                                        If glbSaltouPagina Or glfImprimeCabecalho Then
                                            'Se saltou de pagina
                                            If glbSaltouPagina = -1 Then

                                                'O Glfimprimecabecalho =0 então encher linha com espaço.
                                                glfLinha = Space(132)

                                                ' MontaCabecalho runs only after a page break; a
                                                ' header request without a break just prints a
                                                ' separating blank line and the lotação names.
                                                MontaCabecalho()
                                            End If

                                            ' Both flags are cleared so the next row repeats the
                                            ' header only if a new break sets them again.
                                            glfImprimeCabecalho = 0

                                            If glbSaltouPagina = 0 Then
                                                'Pula 1 Linha (sem informacao alguma,apenas separando linhas)
                                                supImprimeLinha("", "")
                                            End If

                                            glbSaltouPagina = 0

                                            'verifica como será imprimida a lotação
                                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                ' With cargo breaks on, lotação-then-cargo order
                                                ' prints only the lotação names here; the other
                                                ' order prints the cargo line before the lotação
                                                ' names.
                                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                    ImprimeNomeLotacoes(CShort(NivelUtil))
                                                Else

                                                    ImprimeNomeCargo(CShort(snpRelatorio!cdCargo.Value), snpRelatorio!DsCargo.Value)
                                                    ImprimeNomeLotacoes(CShort(NivelUtil))

                                                End If
                                            Else
                                                'Senão Imprime Cargo com a lotação

                                                If SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior Then
                                                    glfSaltarDePagina = 0
                                                Else
                                                    ImprimeNomeLotacoes(CShort(NivelUtil))
                                                End If
                                            End If

                                        Else

                                            'Verifica se houve quebra de Cargo
                                            If glfQuebrouCargo Then
                                                ' When no header is due, a cargo change still prints
                                                ' its cargo line if glfQuebrouCargo was set by the
                                                ' cargo analysis.
                                                ImprimeNomeCargo(CShort(snpRelatorio!cdCargo.Value), snpRelatorio!DsCargo.Value)
                                            End If
                                        End If 'FIm do (glbSaltouPagina = -1 or GlfImprimeCabecalho)

                                        glfLinha = Space(150)

                                        ' The code and the first 50 characters of the name are
                                        ' printed on their own line only when the entity changes,
                                        ' so a run of payments from one entity sits under a single
                                        ' name line.
                                        If (glfCdMat <> snpRelatorio!cdEntidade.Value) Then

                                            supMontaLinha(glfLinha, Format6(snpRelatorio!cdEntidade.Value, "@@@@@", 0, 0), 5, "E", 1)
                                            supMontaLinha(glfLinha, Mid(snpRelatorio!NmEntidade.Value, 1, 50), 50, "E", 7)
                                            supImprimeLinha(glfLinha, "")

                                        Else

                                            'Troca Matricula por espaço
                                            supMontaLinha(glfLinha, Space(23), 23, "E", 1)

                                        End If 'Fim do glfCdMat <> snpRelatorio!Matricula

                                        'Monta a montaLinha
                                        glfLinha = GetMontaLinha()

                                        ' glfvlwk is the net amount of this payment: gross minus
                                        ' ISS, advance, IRRF and contribution discount. Example:
                                        ' 1000 - (50 + 100 + 75 + 110) = 665. These four fields go
                                        ' through CDbl directly, unlike the TrataNulo-wrapped sums
                                        ' below.
                                        glfvlwk = CDbl(snpRelatorio!vlBruto.Value) - (CDbl(snpRelatorio!vlISS.Value) + CDbl(snpRelatorio!vlAdiantamento.Value) + CDbl(snpRelatorio!vlIRRF.Value) + CDbl(snpRelatorio!vlDescontoContribuicao.Value))

                                        supImprimeLinha(glfLinha, "")
                                        ' Updated after printing, so the next row compares against
                                        ' this entity when deciding on the name line and the
                                        ' subtotal.
                                        glfCdMat = snpRelatorio!cdEntidade.Value

                                        ' The glfvl fields are per-entity subtotals, cleared when
                                        ' the entity changes. INSS is formatted to two decimals
                                        ' before it is added, so each payment's value is rounded
                                        ' before the sum; under Option Strict Off the formatted
                                        ' text is converted back to a number.
                                        glfvlBase = glfvlBase + TrataNulo(snpRelatorio!vlBruto.Value, "V")
                                        glfvlIRRF = glfvlIRRF + snpRelatorio!vlIRRF.Value
                                        glfvlDesc = glfvlDesc + snpRelatorio!vlDescontoContribuicao.Value
                                        glfvlINSS = glfvlINSS + Format6(snpRelatorio!vlINSSEmpresa.Value, "0.00", 0, 0)
                                        glfvlRAT = glfvlRAT + TrataNulo(snpRelatorio!vlDescRat.Value, "V")
                                        glfvlISS = glfvlISS + TrataNulo(snpRelatorio!vlISS.Value, "V")
                                        glfvlPIS = glfvlPIS + TrataNulo(snpRelatorio!vlPIS.Value, "V")
                                        glfvlIRPJ = glfvlIRPJ + TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
                                        glfvlCofins = glfvlCofins + TrataNulo(snpRelatorio!vlCofins.Value, "V")
                                        glfvlCSLL = glfvlCSLL + TrataNulo(snpRelatorio!vlCsll.Value, "V")
                                        glfvlLiq = glfvlLiq + glfvlwk
                                        glfvlOutras = glfvlOutras + TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")

                                        ' The glftot pass totals add the same fields with
                                        ' TrataNulo applied throughout, including IRRF, the
                                        ' contribution discount and INSS, which the per-entity
                                        ' sums above add without it.
                                        glftotRAT = glftotRAT + TrataNulo(snpRelatorio!vlDescRat.Value, "V")
                                        glftotISS = glftotISS + TrataNulo(snpRelatorio!vlISS.Value, "V")
                                        glftotPIS = glftotPIS + TrataNulo(snpRelatorio!vlPIS.Value, "V")
                                        glftotIRPJ = glftotIRPJ + TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
                                        glftotCofins = glftotCofins + TrataNulo(snpRelatorio!vlCofins.Value, "V")
                                        glftotCSLL = glftotCSLL + TrataNulo(snpRelatorio!vlCsll.Value, "V")

                                        glftotVlBase = glftotVlBase + TrataNulo(snpRelatorio!vlBruto.Value, "V")
                                        glftotVlIRRF = glftotVlIRRF + TrataNulo(snpRelatorio!vlIRRF.Value, "V")
                                        glftotDesc = glftotDesc + TrataNulo(snpRelatorio!vlDescontoContribuicao.Value, "V")
                                        glftotINSS = glftotINSS + Format6(TrataNulo(snpRelatorio!vlINSSEmpresa.Value, "V"), "0.00", 0, 0)
                                        glftotLiq = glftotLiq + glfvlwk
                                        glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")

                                        ' Remembered so the next row can tell whether the location
                                        ' changed.
                                        cdLocalaux = snpRelatorio!cdlocal.Value

                                        ' With cargo breaks on, the cargo analysis sits between
                                        ' the two level calls, so the order of these three calls
                                        ' decides the order in which the breaks are evaluated
                                        ' after each row.
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                            Analisar_Quebra_De_Nivel(1)
                                            Analisar_Quebra_De_Cargo(0)
                                            Analisar_Quebra_De_Nivel(0)
                                        Else
                                            Analisar_Quebra_De_Nivel(1)
                                        End If

                                        ' Saved after the row is printed; the next row compares
                                        ' its lotação with this one to decide on a page break and
                                        ' on reprinting the lotação names.
                                        glfLotacaoAnterior = SnpControleQuebra("cdLotacao").Value

                                        snpRelatorio.MoveNext()

                                        ' At the end of the data, control goes straight to the
                                        ' closing lines; the Do While test would also end the
                                        ' loop.
                                        If snpRelatorio.EOF Then GoTo sair
                                    Loop

sair:

                                    ' Prints the last entity's subtotal, because inside the loop a
                                    ' subtotal is printed only when a following entity starts.
                                    If glfCdMat > 0 Then
                                        'Fim do processamento imprime Subtotal da matricula
                                        'Monta a montaSubtotal
                                        glfLinha = GetMontaSubTotal()

                                        supImprimeLinha(glfLinha, "")

                                        'Pula 1 Linha (sem informacao alguma)
                                        supImprimeLinha("", "")

                                    End If

                                    supImprimeLinha(glfLinha, "")

                                    ' Printed after the last subtotal, so the grand total closes
                                    ' this pass.
                                    glfLinha = GetMontaTotalGeral()

                                    supImprimeLinha(glfLinha, "")

                                    'Pula 1 Linha (sem informacao alguma)
                                    supImprimeLinha("", "")

' Reached either after the first pass or directly from the level 1 jump above; the rural-producer
' section starts here and prints into the report already opened.
Proximo:
                                    ' Unlike the first pass, this query joins the base tables to
                                    ' Lotacao directly, with no work table and no location remap,
                                    ' and takes cdLotacao from Lotacao for the chosen organograma.
                                    glbSQL = "SELECT DISTINCT ENTIDADEEXTERNAPAGAMENTOOUTROS.*, ENTIDADEEXTERNAOUTROS.NmEntidade, Lotacao.cdLotacao
                     FROM ENTIDADEEXTERNAPAGAMENTOOUTROS, ENTIDADEEXTERNAOUTROS, Lotacao 
                    WHERE (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = ENTIDADEEXTERNAOUTROS.cdEntidade) "

                                    ' The inscription-type, entity and date filters repeat those
                                    ' of the first pass, so both sections use the same selection
                                    ' of entities and period.
                                    If optCnpj.Value = True Then
                                        glbSQL = glbSQL & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 1)"
                                    Else
                                        glbSQL = glbSQL & " AND (ENTIDADEEXTERNAOUTROS.tpInscricao = 2)"
                                    End If

                                    If Val(mskCdEntidade.Text) > 0 Then
                                        glbSQL = glbSQL & " AND (ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & CStr(Val(mskCdEntidade.Text)) & ")"
                                    Else

                                        'Lista todos
                                        For glfContador = 1 To UBound6(glbSelecaoAutonomo2, 1)

                                            If (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador = 1) Or (Val(glbSelecaoAutonomo2(glfContador)) = 0 And glfContador > 1) Then
                                                Exit For
                                            End If

                                            If glfContador = 1 Then
                                                glbSQL = glbSQL & " AND ("
                                            Else
                                                glbSQL = glbSQL & " OR "
                                            End If

                                            glbSQL = glbSQL & " ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade = " & CStr(Val(glbSelecaoAutonomo2(glfContador)))

                                            ' As in the first pass, the closing parenthesis is set
                                            ' only once a code has opened the group.
                                            glfLinha = " ) "

                                        Next 'glfContador

                                        glbSQL = glbSQL & glfLinha

                                        glbSQL = glbSQL & String.Format(" AND (
                                 dtPagamento BETWEEN #{0}# 
                                                 AND #{1}#
                              ) ", Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0), Format6(mskdtAte.Text, "mm/dd/yyyy", 0, 0))
                                    End If

                                    If chkParticipaSefip.Value = System.Windows.Forms.CheckState.Checked Then
                                        glbSQL = glbSQL & " AND ENTIDADEEXTERNAOUTROS.inConsideraSEFIP = -1"
                                    End If


                                    ' This section always takes rural producers only, whatever
                                    ' ChkProdutoRural says. The Lotacao join keeps only payments
                                    ' whose location has a lotação in the chosen organograma.
                                    glbSQL = glbSQL & String.Format(" AND ENTIDADEEXTERNAOUTROS.inProdutorRural  = -1
                      AND ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal = Lotacao.cdLocal
                      AND Lotacao.cdOrganograma                  = {0}", dadosSelecaoFuncionario.cdOrganograma)

                                    ' The location list is rebuilt from the start for the same
                                    ' selection, as in the first pass.
                                    glfLocal = ""

                                    For glfContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                                        funBuscaLocal(dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario.nrNivelOrganograma, dadosSelecaoFuncionario.SelecaoLotacao(glfContador))
                                    Next

                                    If Trim(glfLocal) <> "" Then
                                        glfLocal = Mid(glfLocal, 1, Len6(glfLocal) - 1)
                                    End If

                                    If Trim(glfLocal) <> "" Then
                                        glbSQL = glbSQL & " and ENTIDADEEXTERNAPAGAMENTOOUTROS.cdLocal in (" & glfLocal & ")"
                                    End If

                                    ' Sorted by lotação code first, like the first pass's
                                    ' read-back, so the same break scan applies.
                                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                                        glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao,ENTIDADEEXTERNAOUTROS.nmEntidade , dtPagamento, sqPagamento DESC"
                                    Else
                                        glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao,ENTIDADEEXTERNAPAGAMENTOOUTROS.cdEntidade ASC, dtPagamento, sqPagamento DESC"
                                    End If

                                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio) = True Then

                                        ' An empty result prints nothing for this section, not
                                        ' even the section title.
                                        If Not snpRelatorio.EOF Then

                                            glfLinha = ""

                                            'Pula 1 Linha (sem informacao alguma)
                                            supImprimeLinha("", "")

                                            'Pula 1 Linha (sem informacao alguma)
                                            supImprimeLinha("", "")

                                            ' Two blank lines and this title separate the section
                                            ' from the first pass's totals.
                                            supImprimeLinha("PRODUTORES RURAIS", "")

                                            If NivelUtil > 0 Then
                                                ' The level table and the shared counters are reset
                                                ' so this section's totals start from zero.
                                                Redim6(Of GlbTotais)(glfTabNiveis, 0, NivelUtil)
                                            Else
                                                Redim6(Of GlbTotais)(glfTabNiveis, 0, 1)
                                            End If

                                            glfTabNiveis(0).Nivel = 0
                                            glfTabNiveis(0).cdLotacao = ""
                                            glfTabNiveis(0).nome = "Total Geral"
                                            glfTabNiveis(0).ValAtu = 0
                                            glfTabNiveis(0).reglidos = 0

                                            glfIndNivel = 0
                                            glfCdCargoAnterior = 0
                                            glfVlrTotalCargo = 0

                                            ' Reset to the same starting values as in the first
                                            ' pass, so the first row of this section again clears
                                            ' all totals.
                                            cdLocalaux = 0
                                            glfQuebraNivel = -1

                                            'Pegando a 1a. quebra. (ja faz posicionamento)
                                            glfLotacaoAnterior = ""
                                            ' SnpControleQuebra is not reopened, so this call uses
                                            ' its current row, wherever the first pass's last scan
                                            ' left it.
                                            Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra!nrNivel.Value))

                                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                            End If

                                            Do While Not snpRelatorio.EOF

                                                ' As before, each row rescans Lotacao from its first
                                                ' row.
                                                SnpControleQuebra.MoveFirst()

                                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                                End If

                                                ' Same prefix search as in the first pass, comparing
                                                ' glfTamanhoMascara leading characters.
                                                Do Until Left(SnpControleQuebra!cdLotacao.Value, glfTamanhoMascara) = Left(snpRelatorio!cdLotacao.Value, glfTamanhoMascara) Or NivelUtil = 0
                                                    SnpControleQuebra.MoveNext()
                                                    Analisar_Quebra_De_Nivel(CShort(SnpControleQuebra!nrNivel.Value))
                                                Loop

                                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                                    Analisar_Quebra_De_Cargo(CShort(snpRelatorio!cdCargo.Value))
                                                End If

                                                ' First row of the section: clears every total and
                                                ' asks for a header.
                                                If glfQuebraNivel <> 0 Then

                                                    glfQuebraNivel = 0
                                                    glfSaltarDePagina = 0
                                                    glfImprimeCabecalho = -1

                                                    'Totalizadores do cargo (Cargo Matricula atual)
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


                                                    ' A level 1 lotação on the first row prints through
                                                    ' imprimeNivel1 instead and jumps to Proximo1,
                                                    ' skipping the rest of this section and its own
                                                    ' supFinalizaRelatorio call.
                                                    If SnpControleQuebra("nrNivel").Value = 1 Then

                                                        imprimeNivel1()

                                                        GoTo Proximo1
                                                    End If

                                                ElseIf snpRelatorio!cdlocal.Value <> cdLocalaux Then
                                                    ' The location changed: the same rules as in the
                                                    ' first pass decide the header, the page break and
                                                    ' printing the previous entity's subtotal.
                                                    If glfCdMat = snpRelatorio!cdEntidade.Value Then

                                                        glfImprimeCabecalho = 0

                                                        If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                                                            glfSaltarDePagina = 0
                                                        End If

                                                    Else

                                                        glfImprimeCabecalho = -1

                                                        If dadosSelecaoFuncionario.nrNivelSaltoPagina <> 0 Then
                                                            glfSaltarDePagina = -1
                                                        End If


                                                        If glfCdMat > 0 Then
                                                            'Fim do processamento imprime Subtotal da matricula
                                                            'Monta a montaSubtotal
                                                            glfLinha = GetMontaSubTotal()
                                                            supImprimeLinha(glfLinha, "")

                                                            'Pula 1 Linha (sem informacao alguma)
                                                            supImprimeLinha("", "")

                                                        End If

                                                        'Totalizadores do cargo (Cargo Matricula atual)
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

                                                    End If 'End do GlfCdMat = snpRelatorio!cdEntidade
                                                Else
                                                    glfImprimeCabecalho = 0
                                                    glfSaltarDePagina = 0
                                                End If 'FIM do snpRelatorio!cdlocal <> cdLocalaux

                                                'Agora a parte de cabeçalho e controle de paginas.
                                                'O que imprime lotacao e controla as paginas de lotacao.
                                                If NivelUtil > 0 Then

                                                    ' Same page-break rule as in the first pass: no
                                                    ' break while the lotação is unchanged, otherwise a
                                                    ' form feed and a header.
                                                    If glfSaltarDePagina <> 0 Then

                                                        If SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior Then
                                                            glfSaltarDePagina = 0
                                                        Else
                                                            supImprimeLinha(Chr6(CShort(12)), "")
                                                            glbSaltouPagina = -1
                                                            glfSaltarDePagina = 0
                                                            glfImprimeCabecalho = -1
                                                        End If
                                                    End If

                                                End If ' FIM do NivelUtil > 0

                                                ' Cancelling leaves the loop but still prints the
                                                ' closing subtotal and total.
                                                If glbRelatorioCancelado Then Exit Do

                                                'O glbSaltou é para o trecho de código a seguir não encontrar saltado a página e dar head em duplicidade.
                                                If glbSaltouPagina Or glfImprimeCabecalho Then
                                                    'Se saltou de pagina
                                                    If glbSaltouPagina = -1 Then

                                                        'O Glfimprimecabecalho =0 então encher linha com espaço.
                                                        glfLinha = Space(132)
                                                        MontaCabecalho()
                                                    End If

                                                    glfImprimeCabecalho = 0

                                                    If glbSaltouPagina = 0 Then
                                                        'Pula 1 Linha (sem informacao alguma,apenas separando linhas)
                                                        supImprimeLinha("", "")
                                                    End If

                                                    glbSaltouPagina = 0

                                                    'verifica como será imprimida a lotação
                                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                            ImprimeNomeLotacoes(CShort(NivelUtil))
                                                        Else
                                                            ImprimeNomeCargo(CShort(snpRelatorio!cdCargo.Value), snpRelatorio!DsCargo.Value)
                                                            ImprimeNomeLotacoes(CShort(NivelUtil))
                                                        End If
                                                    Else
                                                        'Senão Imprime Cargo com a lotação

                                                        If SnpControleQuebra("cdLotacao").Value = glfLotacaoAnterior Then
                                                            glfSaltarDePagina = 0
                                                        Else
                                                            ImprimeNomeLotacoes(CShort(NivelUtil))
                                                        End If
                                                    End If

                                                Else
                                                    'Verifica se houve quebra de Cargo
                                                    If glfQuebrouCargo Then
                                                        ImprimeNomeCargo(CShort(snpRelatorio!cdCargo.Value), snpRelatorio!DsCargo.Value)
                                                    End If
                                                End If 'FIm do (glbSaltouPagina = -1 or GlfImprimeCabecalho)

                                                glfLinha = Space(150)

                                                ' The entity name line is printed once for each run
                                                ' of payments from one entity.
                                                If glfCdMat <> snpRelatorio!cdEntidade.Value Then
                                                    supMontaLinha(glfLinha, Format6(snpRelatorio!cdEntidade.Value, "@@@@@", 0, 0), 5, "E", 1)
                                                    supMontaLinha(glfLinha, Mid(snpRelatorio!NmEntidade.Value, 1, 50), 50, "E", 7)
                                                    supImprimeLinha(glfLinha, "")
                                                Else

                                                    'Troca Matricula por espaço
                                                    supMontaLinha(glfLinha, Space(23), 23, "E", 1)

                                                End If 'Fim do glfCdMat <> snpRelatorio!cdEntidade

                                                'Monta a montaLinha
                                                glfLinha = GetMontaLinha()

                                                ' Net amount of the payment, computed the same way
                                                ' as in the first pass.
                                                glfvlwk = CDbl(snpRelatorio!vlBruto.Value) - (CDbl(snpRelatorio!vlISS.Value) + CDbl(snpRelatorio!vlAdiantamento.Value) + CDbl(snpRelatorio!vlIRRF.Value) + CDbl(snpRelatorio!vlDescontoContribuicao.Value))

                                                supImprimeLinha(glfLinha, "")
                                                glfCdMat = snpRelatorio!cdEntidade.Value

                                                'Acumulando as informações
                                                glfvlBase = glfvlBase + TrataNulo(snpRelatorio!vlBruto.Value, "V")
                                                glfvlIRRF = glfvlIRRF + snpRelatorio!vlIRRF.Value
                                                glfvlDesc = glfvlDesc + snpRelatorio!vlDescontoContribuicao.Value
                                                glfvlINSS = glfvlINSS + Format6(snpRelatorio!vlINSSEmpresa.Value, "0.00", 0, 0)
                                                glfvlRAT = glfvlRAT + TrataNulo(snpRelatorio!vlDescRat.Value, "V")
                                                glfvlISS = glfvlISS + TrataNulo(snpRelatorio!vlISS.Value, "V")
                                                glfvlPIS = glfvlPIS + TrataNulo(snpRelatorio!vlPIS.Value, "V")
                                                glfvlIRPJ = glfvlIRPJ + TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
                                                glfvlCofins = glfvlCofins + TrataNulo(snpRelatorio!vlCofins.Value, "V")
                                                glfvlCSLL = glfvlCSLL + TrataNulo(snpRelatorio!vlCsll.Value, "V")
                                                glfvlLiq = glfvlLiq + glfvlwk
                                                glfvlOutras = glfvlOutras + TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")

                                                glftotRAT = glftotRAT + TrataNulo(snpRelatorio!vlDescRat.Value, "V")
                                                glftotISS = glftotISS + TrataNulo(snpRelatorio!vlISS.Value, "V")
                                                glftotPIS = glftotPIS + TrataNulo(snpRelatorio!vlPIS.Value, "V")
                                                glftotIRPJ = glftotIRPJ + TrataNulo(snpRelatorio!vlIRPJ.Value, "V")
                                                glftotCofins = glftotCofins + TrataNulo(snpRelatorio!vlCofins.Value, "V")
                                                glftotCSLL = glftotCSLL + TrataNulo(snpRelatorio!vlCsll.Value, "V")

                                                glftotVlBase = glftotVlBase + TrataNulo(snpRelatorio!vlBruto.Value, "V")
                                                glftotVlIRRF = glftotVlIRRF + TrataNulo(snpRelatorio!vlIRRF.Value, "V")
                                                glftotDesc = glftotDesc + TrataNulo(snpRelatorio!vlDescontoContribuicao.Value, "V")
                                                glftotINSS = glftotINSS + Format6(TrataNulo(snpRelatorio!vlINSSEmpresa.Value, "V"), "0.00", 0, 0)
                                                glftotLiq = glftotLiq + glfvlwk
                                                glfVlGeralOutras = glfVlGeralOutras + TrataNulo(snpRelatorio!vloutrasentidades.Value, "V")

                                                ' Saved for the next row's location-change test.
                                                cdLocalaux = snpRelatorio!cdlocal.Value


                                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                    Analisar_Quebra_De_Nivel(1)
                                                    Analisar_Quebra_De_Cargo(0)
                                                    Analisar_Quebra_De_Nivel(0)
                                                Else
                                                    Analisar_Quebra_De_Nivel(1)
                                                End If

                                                ' Stored for the next row's page-break and
                                                ' lotação-name decisions.
                                                glfLotacaoAnterior = SnpControleQuebra("cdLotacao").Value

                                                snpRelatorio.MoveNext()

                                                If snpRelatorio.EOF Then GoTo sair1

                                            Loop

sair1:

                                            ' Prints the final entity's subtotal for this section.
                                            If glfCdMat > 0 Then

                                                'Fim do processamento imprime Subtotal da matricula
                                                'Monta a montaSubtotal
                                                glfLinha = GetMontaSubTotal()

                                                supImprimeLinha(glfLinha, "")

                                                'Pula 1 Linha (sem informacao alguma)
                                                supImprimeLinha("", "")

                                            End If

                                            supImprimeLinha(glfLinha, "")

                                            glfLinha = GetMontaTotalGeral()

                                            supImprimeLinha(glfLinha, "")

                                            'Pula 1 Linha (sem informacao alguma)
                                            supImprimeLinha("", "")

                                            ' Closes the report after this section; on this path
                                            ' the call at Proximo1 also runs.
                                            supFinalizaRelatorio(Nothing)

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

' Reached when the nested blocks complete, from the level 1 jump in the second section, after an
' empty first result, after a cancelled setup, or when the make-table step failed.
Proximo1:
            supFinalizaRelatorio(Nothing)

            ' Closes snpRelatorio as it was left by the steps above.
            snpRelatorio.Close()

            ' Drops the work table. The result is not checked, so a failed drop goes unreported.
            If Not supCreateRecordset(String.Format("DROP TABLE {0}", glbNmTbSefip), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If

            ' The pointer returns to default only on paths that reach here; a failed organograma
            ' query and the early returns above skip this line.
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If
    End Sub

 End Class
