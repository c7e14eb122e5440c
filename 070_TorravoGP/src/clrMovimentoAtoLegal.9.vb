' Builds and prints the legal-act movement report when OK is pressed. It checks the classification
' list and date range, and turns the global movement, effectiveness and document type selections
' into SQL IN lists. It then runs one query that joins employees, people, placements and
' movements. A temporary work table stands in for Funcionario when the end month differs from the
' reference month or when the secondment or function options are on, and it is deleted at the end.
' A second snapshot of the organogram's placements acts as a cursor for level breaks while the
' main rows are walked in sort order. A group heading prints whenever the movement, effectiveness
' or document type changes, followed by a detail line per movement.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrMovimentoAtoLegal
        Inherits SUControlador



    ''' <summary>
    ''' Control flows through the labels FinalizarRelatorio, FecharQuebra and Sair, which fall
    ''' through into each other, so each jump skips only the steps before its own label.
    ''' </summary>
    Public Sub cmdOK_Click()

        Dim rst As DAORecordset

        Dim X As Short
        Dim z As Short

        ' These hold the key of the last printed group heading. They start at zero, so the first
        ' row prints a heading unless all three of its codes are zero.
        Dim cd_tipo_ato_do_ultimo_movimento As Short
        Dim cd_tipo_efet_do_ultimo_movimento As Short
        Dim cd_tipo_doc_do_ultimo_movimento As Short

        ' Index 0 is unused. Entries 1 to 3 map each classification column (campo1) to its
        ' description column (campo2) and its lookup table (campo3). campo4 and campo5 later cache
        ' the last code seen and its description text.
        Dim vQualquer(3) As typQualquer

        Dim strTipoEfetividade As String
        Dim strTipoMovimento As String
        Dim strTipoDocumento As String

        Dim strSql As String

        Dim gstrFuncionario As Object

        Dim glfSqContrato As Short

        strTipoEfetividade = ""
        strTipoMovimento = ""
        strTipoDocumento = ""

        ' Any item still left in lstClassificacao means that not every classification was chosen,
        ' so the report will not run.
        If lstClassificacao.ListCount > 0 Then
            Call supSMsgBox("Todos os Itens de Classificação devem ser selecionados.", vbExclamation)
            Call supVoltaCampo(lstClassificacao)
            Exit Sub
        End If

        vQualquer(1).campo1 = "cdTipoMovimentoAto"
        vQualquer(2).campo1 = "cdTipoEfetividade"
        vQualquer(3).campo1 = "cdTipoDocumentoLegal"
        vQualquer(1).campo2 = "DsTipoMovimentoAto"
        vQualquer(2).campo2 = "DsTipoEfetividade"
        vQualquer(3).campo2 = "DsTipoDocumentoLegal"
        vQualquer(1).campo3 = "AtoTipoMovimento"
        vQualquer(2).campo3 = "TipoEfetividade"
        vQualquer(3).campo3 = "TipoDocumentoLegal"

        ' An empty or invalid date falls back to the reference month. The start becomes glbDtRef,
        ' and the end becomes one month later minus one day, so a glbDtRef on the first of a month
        ' covers exactly that month.
        If optValidade.Value Or optInicioFim.Value Then

            If mskDataDe.Text = "" Then
                mskDataDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            Else
                If Not VB6Methods.IsDate6(VB6Methods.Format6(mskDataDe.Text, "dd/mm/yyyy", 0, 0)) Then
                    mskDataDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                End If
            End If

            If mskDataAte.Text = "" Then
                mskDataAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            Else
                If Not VB6Methods.IsDate6(VB6Methods.Format6(mskDataAte.Text, "dd/mm/yyyy", 0, 0)) Then
                    mskDataAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                End If
            End If

        End If

        ' Joins the non-empty codes from index 1 upward with ", " and closes the list with " )",
        ' which completes the "IN(" written later. For example, codes 3 and 7 give "3, 7 )".
        ' Nothing is built when the first entry is empty.
        If VB6ArrayMethods.UBound6(glfTipoEfetividade, 1) > 0 Then
            If glfTipoEfetividade(1).campo1 <> "" Then
                For X = 1 To VB6ArrayMethods.UBound6(glfTipoEfetividade, 1)
                    If glfTipoEfetividade(X).campo1 <> "" Then
                        If X > 1 Then
                            strTipoEfetividade = strTipoEfetividade & ", " & glfTipoEfetividade(X).campo1
                        Else
                            strTipoEfetividade = strTipoEfetividade & glfTipoEfetividade(X).campo1
                        End If
                    End If
                Next
                strTipoEfetividade = strTipoEfetividade & " )"
            End If
        End If

        ' Builds the document type list the same way, for the CdTipoDocumentoLegal IN clause.
        If VB6ArrayMethods.UBound6(glfTipoDocumento, 1) > 0 Then
            If glfTipoDocumento(1).campo1 <> "" Then
                For X = 1 To VB6ArrayMethods.UBound6(glfTipoDocumento, 1)
                    If glfTipoDocumento(X).campo1 <> "" Then
                        If X > 1 Then
                            strTipoDocumento = strTipoDocumento & ", " & glfTipoDocumento(X).campo1
                        Else
                            strTipoDocumento = strTipoDocumento & glfTipoDocumento(X).campo1
                        End If
                    End If
                Next
                strTipoDocumento = strTipoDocumento & " )"
            End If
        End If

        ' Builds the movement type list the same way, for the cdTipoMovimentoAto IN clause.
        If VB6ArrayMethods.UBound6(glfTipoMovimento, 1) > 0 Then
            If glfTipoMovimento(1).campo1 <> "" Then
                For X = 1 To VB6ArrayMethods.UBound6(glfTipoMovimento, 1)
                    If glfTipoMovimento(X).campo1 <> "" Then
                        If X > 1 Then
                            strTipoMovimento = strTipoMovimento & ", " & glfTipoMovimento(X).campo1
                        Else
                            strTipoMovimento = strTipoMovimento & glfTipoMovimento(X).campo1
                        End If
                    End If
                Next
                strTipoMovimento = strTipoMovimento & " )"
            End If
        End If

        ' An organogram code of 0 means none was chosen, so the main organogram is used. The
        ' lotation mask lookup and both queries depend on this value.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Quando o nível de totalização é maior que o salto de página o CABEÇALHO é impresso de acordo
        'com o nível de totalização (caso o nível de totalização seja menor que o salto de página)
        'o cabeçalho é impresso de acordo com o nível pré-definido para o salto de página.

        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        'Analisa o tamanho da mascara de lotação para quebrar os níveis

        glfTamanhoMascara = 0

        ' The length of the placement code at the header level becomes the prefix width. That
        ' width is used by LEFT() in ORDER BY and when matching rows against snpControleQuebra.
        ' With no header level it stays 0.
        If glfNivelCabecalho > 0 Then
            glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        gstrFuncionario = "Funcionario"

        ' The work table name is "Work" plus the seconds since midnight padded to six digits. For
        ' example, a Timer of 3725.4 gives "Work003725".
        If ((VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
             dadosSelecaoFuncionario.inCedencia Or _
             dadosSelecaoFuncionario.inFuncao) _
            Then

            gstrFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            Call subTabWorkFuncionarioCriacao(gstrFuncionario, dadosSelecaoFuncionario, False, False, False)

        End If

        ' Uses implicit joins: employee to person, and employee to placement through the local
        ' code, limited to one organogram. The movement join is appended after the selection
        ' filter.
        strSql = "SELECT Pessoa.CdPessoa, Pessoa.NmFuncionario,
                         Funcionario.CdLocal, MovimentoAtoLegal.CdCargo, Lotacao.cdOrganograma, 
                         Lotacao.CdLotacao, MovimentoAtoLegal.* 
                    FROM Funcionario, Pessoa , Lotacao, MovimentoAtoLegal
                   WHERE Funcionario.CdPessoa  = Pessoa.CdPessoa
                     AND Funcionario.CdLocal   = Lotacao.cdLocal
                     AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If optMatricula.Value Then

            ' With no name and no registration typed, the general selection filter applies.
            ' Otherwise only the single contract given by glfcdMatricula and mskSqContrato is
            ' listed.
            If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then

                strSql = strSql & funSQLSelecao(gstrFuncionario, dadosSelecaoFuncionario)

            Else

                strSql = strSql & " AND (
                                    Funcionario.cdMatricula    = " & Val(Me.glfcdMatricula) & "
                                    AND Funcionario.sqContrato = " & Val(mskSqContrato.Text) & "
                                 )"

            End If

        Else
            strSql = strSql & funSQLSelecao(gstrFuncionario, dadosSelecaoFuncionario)

        End If

        strSql = strSql & " AND MovimentoAtoLegal.cdMatricula = Funcionario.cdMatricula
                    AND MovimentoAtoLegal.sqContrato  = Funcionario.sqContrato "

        ' Each list already ends in " )", so "IN(" plus the list forms a complete clause.
        ' glbParametro serves as a flag here, so that " AND " appears only between clauses that
        ' are present. For example, effectiveness codes 3 and 7 alone give " AND (
        ' CdTipoEfetividade IN(3, 7 ))".
        If strTipoMovimento <> "" Or strTipoEfetividade <> "" Or strTipoDocumento <> "" Then

            strSql = strSql & " AND ("

            glbParametro = False

            If strTipoMovimento <> "" Then
                strSql = strSql & "             cdTipoMovimentoAto IN(" & strTipoMovimento
                glbParametro = True
            End If

            If strTipoEfetividade = "" Then
            Else
                If glbParametro = True Then
                    strSql = strSql & " AND "
                End If
                strSql = strSql & "              CdTipoEfetividade IN(" & strTipoEfetividade
                glbParametro = True
            End If


            If strTipoDocumento = "" Then
            Else
                If glbParametro = True Then
                    strSql = strSql & " AND "
                End If
                strSql = strSql & "              CdTipoDocumentoLegal IN(" & strTipoDocumento
            End If

            strSql = strSql & ")"

        End If

        ' Validity mode keeps any movement that overlaps the range: one that starts inside it,
        ' ends inside it, or has no end date and starts by the range end. Dates are written as
        ' mm/dd/yyyy inside # delimiters, the Jet SQL date literal form.
        If optValidade.Value Then

            strSql = strSql & " AND (
                               (dtInicioValidade BETWEEN #" & VB6Methods.Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#)
                               OR (dtFinalValidade BETWEEN #" & VB6Methods.Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#)
                               OR (dtFinalValidade IS NULL AND dtInicioValidade <= #" & VB6Methods.Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#)
                             )"

        ElseIf optInicioFim.Value Then

            ' Start/end mode keeps only movements that both start and end inside the range. A null
            ' end date fails BETWEEN, so open-ended movements drop out.
            strSql = strSql & " AND (
                                    dtInicioValidade BETWEEN #" & VB6Methods.Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# 
                                                         AND #" & VB6Methods.Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#
                                AND dtFinalValidade  BETWEEN #" & VB6Methods.Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0) & "# 
                                                         AND #" & VB6Methods.Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "#
                            )"

        End If

        ' The sort order has to match the break logic in the loop. It goes cargo first when cargo
        ' precedes placement, then placement and its header prefix, then cargo when it follows
        ' placement, then date or the priority columns, then name or registration.
        strSql = strSql & " ORDER BY "

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then

            strSql = strSql & "Funcionario.CdCargo,"

        End If

        If glfNivelCabecalho > 0 Then
            strSql = strSql & "Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, " & glfTamanhoMascara & "), "
        End If

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then

            strSql = strSql & "Funcionario.CdCargo,"

        End If

        If OpcData.Value Then

            strSql = strSql & " movimentoatolegal.DtInicioValidade, "

        Else

            ' Each priority item holds its label in characters 1 to 20 and a column name from
            ' character 21 on. That column name is appended as a sort key.
            For X = 0 To lstPrioridade.ListCount - 1 Step 1

                strSql = strSql & " " & Mid(lstPrioridade.List(X), 21) & ", "

            Next

        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strSql = strSql & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            strSql = strSql & " Funcionario.cdmatricula, Funcionario.SqContrato "
        End If

        ' Rewrites references to Funcionario in the finished SQL so that they point at the work
        ' table.
        If gstrFuncionario <> "Funcionario" Then

            strSql = subTabWorkFuncionarioSubstituicao(gstrFuncionario, strSql)

        End If

        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, opOpenSnapshot, glbPlataforma, rst) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When no rows are returned, the recordset is closed and control jumps straight to Sair.
        ' The placement snapshot has not been opened at that point, so its close is skipped.
        If rst.EOF Then
            rst.Close()
            Call supSMsgBox("Não foram selecionados registros.", vbExclamation)
            GoTo Sair
        End If

        ' Opens the placement cursor for level breaks, ordered by code so it advances in step with
        ' the main rows. When a header level is set, it is limited to levels up to that one.
        strSql = "SELECT * 
                    FROM Lotacao
                   WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If glfNivelCabecalho > 0 Then
            strSql = strSql & " AND Lotacao.nrNivel <= " & glfNivelCabecalho
        End If

        strSql = strSql & " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, opOpenSnapshot, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        If snpControleQuebra.EOF Then
            Call supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
            GoTo FecharQuebra
        End If

        glfcdMatricula = ""

        ' glbParametro now becomes the header text: each priority label trimmed and followed by "
        ' / ". Dropping the last two characters removes the trailing "/ ", so "Classificação: A /
        ' B / " becomes "Classificação: A / B ".
        glbParametro = "Classificação: "

        For z = 0 To lstPrioridade.ListCount - 1 Step 1
            glbParametro = glbParametro & Trim(Mid(lstPrioridade.List(z), 1, 20)) & " / "
        Next z

        glbParametro = Mid(glbParametro, 1, VB6Methods.Len6(glbParametro) - 2)

        ' Starts report layout 210, passing the company name, reference date and classification
        ' text as <@...@> fields.
        If Not supInicializaRelatorio(210, "<@" & glbNomeEmpresa & "@><@" & glbDtRef & "@><@" & glbParametro & "@>", Nothing) Then
            GoTo FecharQuebra
        End If

        ' The description cache is indexed directly by movement type code, so codes are expected
        ' to fall within 0 to 9999.
        VB6ArrayMethods.Redim6(ArrayDescricaoVerbas, 0, 9999)

        For X = 1 To VB6ArrayMethods.UBound6(ArrayDescricaoVerbas, 1)
            ArrayDescricaoVerbas(X).Value = ""
        Next

        ' Reserves one slot per header level plus slot 0, which is named "Total Geral". Without a
        ' header level, two slots are reserved. ArrayValorVerbas is sized over the same level
        ' range.
        If glfNivelCabecalho > 0 Then
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
            ReDim ArrayValorVerbas(0 To glfNivelCabecalho, 9999)
        Else
            VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
            ReDim ArrayValorVerbas(0 To 1, 9999)
        End If

        glfTabNiveis(0).Nivel = 0
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"

        glfCdCargoAnterior = 0
        glfVlrTotalCargo = 0

        ' Primes the level break with the first placement, and the cargo break with the first
        ' row's cargo, before any row is printed.
        Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            Call Analisar_Quebra_De_Cargo(rst!cdCargo.Value)
        End If

        While Not rst.EOF

            ' When cargo sorts ahead of placement, a new cargo rewinds the placement cursor,
            ' because the placement sequence repeats inside each cargo.
            If glfCdCargoAnterior <> rst!cdCargo.Value Then
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    snpControleQuebra.MoveFirst()
                    Call Analisar_Quebra_De_Nivel(1)
                End If
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                Call Analisar_Quebra_De_Cargo(rst!cdCargo.Value)
            End If

            ' Advances the placement cursor until its code prefix matches the row's, and each step
            ' may fire a level break. The loop is skipped when there is no header level. It
            ' depends on both recordsets being sorted by placement code.
            While Not (Left(rst!cdLotacao.Value, glfTamanhoMascara) = Left(snpControleQuebra!cdLotacao.Value, glfTamanhoMascara) Or glfNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            End While

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                Call Analisar_Quebra_De_Cargo(rst!cdCargo.Value)
            End If

            ' A page break requested by the break logic prints a form feed (Chr 12) and forces the
            ' header to print again.
            If glfNivelCabecalho > 0 Then
                If glfSaltarDePagina Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    glbSaltouPagina = True
                    glfSaltarDePagina = False
                    glfImprimeCabecalho = True
                End If
            End If

            If glbRelatorioCancelado Then
                Exit While
            End If

            ' Without a page break, two blank lines separate the new header block from the
            ' previous one. The cargo name prints before the placements only when cargo sorts
            ' first.
            If glbSaltouPagina Or glfImprimeCabecalho Then
                glfImprimeCabecalho = False
                If glbSaltouPagina = 0 Then
                    Call supImprimeLinha("", "")
                    Call supImprimeLinha("", "")
                End If
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                        Call ImprimeNomeLotacoes(glfNivelCabecalho)
                    Else
                        Call ImprimeNomeCargo(CShort(Val(rst!cdCargo.Value)), BuscaDescricao("Cargo", rst!cdCargo.Value, "cdCargo", "dsCargo", ""))
                        Call ImprimeNomeLotacoes(glfNivelCabecalho)
                    End If
                Else
                    Call ImprimeNomeLotacoes(glfNivelCabecalho)
                End If
            Else
                If glfQuebrouCargo Then
                    Call ImprimeNomeCargo(CShort(Val(rst!cdCargo.Value)), BuscaDescricao("Cargo", rst!cdCargo.Value, "cdCargo", "dsCargo", ""))
                End If
            End If

            ' A change in any of the three type codes starts a new group heading.
            If cd_tipo_ato_do_ultimo_movimento <> rst!cdTipoMovimentoAto.Value Or _
               cd_tipo_efet_do_ultimo_movimento <> rst!cdtipoEfetividade.Value Or _
               cd_tipo_doc_do_ultimo_movimento <> rst!cdTipoDocumentoLegal.Value Then

                glbParametro = ""

                ' For each priority column in order, this finds the matching vQualquer entry. When
                ' the row's code differs from the cached campo4, the code and its description are
                ' refreshed, and effectiveness also gets its abbreviation in parentheses. Each
                ' non-zero code is appended as "code description / ".
                For z = 0 To lstPrioridade.ListCount - 1 Step 1
                    X = 1
                    Do Until X > 3 'while X < 4
                        If UCase(Mid(lstPrioridade.List(z), 21)) = UCase(vQualquer(X).campo1) Then
                            If rst(vQualquer(X).campo1).Value <> Val(vQualquer(X).campo4) Then
                                vQualquer(X).campo4 = rst(vQualquer(X).campo1).Value
                                vQualquer(X).campo5 = BuscaDescricao(vQualquer(X).campo3, rst(vQualquer(X).campo1).Value, vQualquer(X).campo1, vQualquer(X).campo2, "")
                                If UCase(vQualquer(X).campo1) = "CDTIPOEFETIVIDADE" Then
                                    vQualquer(X).campo5 = vQualquer(X).campo5 & "(" & BuscaDescricao(vQualquer(X).campo3, rst(vQualquer(X).campo1).Value, vQualquer(X).campo1, "SgTipoEfetividade", "") & ")"
                                End If
                            End If
                            If Val(vQualquer(X).campo4) <> 0 Then
                                glbParametro = glbParametro & vQualquer(X).campo4 & " " & vQualquer(X).campo5 & " / "
                            End If
                        End If
                        X = X + 1
                    Loop
                Next z

                cd_tipo_ato_do_ultimo_movimento = rst!cdTipoMovimentoAto.Value
                cd_tipo_efet_do_ultimo_movimento = rst!cdtipoEfetividade.Value
                cd_tipo_doc_do_ultimo_movimento = rst!cdTipoDocumentoLegal.Value

                Call supImprimeLinha("", "")

                ' Removes the trailing "/ " from the heading text before it is printed between
                ' blank lines.
                glbParametro = Mid(glbParametro, 1, VB6Methods.Len6(glbParametro) - 2)

                Call supImprimeLinha(glbParametro, "")
                Call supImprimeLinha("", "")

            End If

            glfcdMatricula = rst!cdMatricula.Value
            glfSqContrato = rst!Sqcontrato.Value

            If dadosSelecaoFuncionario.inAnalitico Then
                Call supImprimeLinha("", "")
            End If

            ' Fills the columns of the detail line. Column 1 is the name, and column 3 is the
            ' registration in @@@@@@-@ form plus "/contract". Column 5 is the movement type padded
            ' to three digits plus its description. Columns 9 and 11 are the validity dates, 13
            ' the occurrence, 15 the document number in glfMascaraEdicao, and 17 the document
            ' year. All other columns are single spaces.
            glbColunas(1).dsTexto = rst!nmFuncionario.Value
            glbColunas(2).dsTexto = " "
            glbColunas(3).dsTexto = VB6Methods.Format6(rst!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & rst!Sqcontrato.Value
            glbColunas(4).dsTexto = " "
            glbColunas(5).dsTexto = VB6Methods.Format6(rst!cdTipoMovimentoAto.Value, "000", 0, 0) & "-" & Trim(BuscaDescricao("AtoTipoMovimento", rst!cdTipoMovimentoAto.Value, "cdTipoMovimentoAto", "DsTipoMovimentoAto", ""))
            glbColunas(6).dsTexto = " "
            glbColunas(7).dsTexto = " "
            glbColunas(8).dsTexto = " "
            glbColunas(9).dsTexto = VB6Methods.Format6(rst!dtInicioValidade.Value, "dd/mm/yyyy", 0, 0)
            glbColunas(10).dsTexto = " "
            glbColunas(11).dsTexto = VB6Methods.Format6(rst!DtFinalValidade.Value, "dd/mm/yyyy", 0, 0)
            glbColunas(12).dsTexto = " "
            glbColunas(13).dsTexto = VB6Methods.Format6(rst!nrOcorrencia.Value, "##0", 0, 0)
            glbColunas(14).dsTexto = " "
            glbColunas(15).dsTexto = VB6Methods.Format6(rst!nrDocumentoLegal.Value, glfMascaraEdicao, 0, 0)
            glbColunas(16).dsTexto = " "
            glbColunas(17).dsTexto = rst!dtAnoDocumentoLegal.Value

            ' Detail lines and non-blank observations print only in analytic mode. The observation
            ' text is wrapped by supWordWrapString.
            If dadosSelecaoFuncionario.inAnalitico Then

                supMontaImprimeLinhaDetalhe()

                If Not IsNull(rst!DsObservacao.Value) Then
                    If Trim(rst!DsObservacao.Value) <> "" Then
                        Call supWordWrapString(rst!DsObservacao.Value, 50, 37, True)
                        Call supImprimeLinha("", "")
                    End If
                End If

            End If

            ' The movement description is looked up only while the cached entry equals 26 spaces.
            If ArrayDescricaoVerbas(rst!cdTipoMovimentoAto.Value).Value = Space(26) Then
                ArrayDescricaoVerbas(rst!cdTipoMovimentoAto.Value).Value = BuscaDescricao("AtoTipoMovimento", rst!cdTipoMovimentoAto.Value, "cdTipoMovimentoAto", "DsTipoMovimentoAto", "")
            End If

            ' Cancellation is checked again after printing, so a cancelled run stops before moving
            ' to the next row.
            If glbRelatorioCancelado Then
                Exit While
            End If

            rst.MoveNext()
        End While

        If glbRelatorioCancelado Then
            GoTo FinalizarRelatorio
        End If

        ' These final calls flush the groups that are still open. With cargo breaks the order is
        ' level 1, then cargo 0, then level 0, which is the "Total Geral" slot. Otherwise only
        ' level 0 is called.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            Call Analisar_Quebra_De_Nivel(1)
            Call Analisar_Quebra_De_Cargo(0)
            Call Analisar_Quebra_De_Nivel(0)
        Else
            Call Analisar_Quebra_De_Nivel(0)
        End If

' Even a cancelled run finalizes the report before falling through to close the placement
' snapshot.
FinalizarRelatorio:

        Call supFinalizaRelatorio(Nothing)

FecharQuebra:

        snpControleQuebra.Close()

Sair:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Errors are ignored from here on, because rst may already have been closed on the no-rows
        ' path.
        On Error Resume Next

        rst.Close()

        ' Deletes the work table whenever one was created for this run.
        If gstrFuncionario <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(gstrFuncionario)
        End If

        ' Hides the printing frame and shows the input frames and grid again, whatever the outcome
        ' of the run.
        fraImprime.Visible = False
        fraInformar.Visible = True
        fraGera.Visible = True
        fraDados.Visible = True
        trgMovimento.Visible = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class
