' Prints PPP reports for selected employees, either as a new emission or as a reprint of
' previously stored reports. sbbButtonBar_Imprime is the main path. It saves the chosen text and
' observation, checks that a legal responsible exists, and then takes one of two routes. The
' reprint route replays lines stored in PppEmissao for grid rows flagged "S" in
' locMatrizMatricula. The emission route builds an employee query, prints each copy through the
' ImprimeQuadro routines and, in update mode, stores a numbered PppControle row plus the lines
' held in locMatrizEmissao. sbbButtonBar_Limpa restores the simulate-mode defaults and empties
' both arrays and the grid.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmite
    Inherits SULibrary.SUControlador

    Public WithEvents mskCdTexto As SUControls.ISUMask

    Public WithEvents txtDsObservacao As SUControls.ISUMask

    ''' <summary>
    ''' Number of copies printed per employee; an empty or zero value is replaced by 1 before
    ''' printing.
    ''' </summary>
    Public WithEvents msknrVias As SUControls.ISUMask

    ''' <summary>
    ''' Competency field; sbbButtonBar_Limpa resets its caption and leaves it disabled.
    ''' </summary>
    Public WithEvents mskdtCompetencia As SUControls.ISUMask

    ''' <summary>
    ''' Result checkbox; sbbButtonBar_Limpa sets it to checked.
    ''' </summary>
    Public WithEvents chkResultado As SUControls.ISUCheckBox

    ''' <summary>
    ''' Dispatches button bar events by name; only "Seleciona" is acted on, and any other name falls
    ''' through with no effect.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        On Error GoTo L5

        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()

        End Select

        Exit Sub
L5:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Shows the modal calendar next to the emission date field, then copies the chosen date back
    ''' into that field.
    ''' </summary>
    Public Sub mskDtEmissao_ButtonClick()
        On Error GoTo L5

        ' Lets pending window messages run before the modal calendar opens.
        VB6Methods.DoEvents6()

        If supAmbienteDesktop() Then
            ' Screen position is the form's offset plus the control's offset, so the calendar
            ' appears over the field.
            glbTopCalendario = Form.Top + mskDtEmissao.Top
            glbLeftCalendario = Form.Left + mskDtEmissao.Left
            GPForms.frmCalendario.Show(1, Nothing)
        End If

        ' The chosen date is read from glbdtCalendario; an empty value leaves the field unchanged.
        If glbdtCalendario <> "" Then
            mskDtEmissao.Text = glbdtCalendario
        End If

        supVoltaCampo(mskDtEmissao)

        Exit Sub
L5:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskCdTexto_ButtonClick()
        On Error GoTo L5
        ' The lookup returns its choice in glbItemSelect; an empty value means nothing was picked,
        ' so focus goes back to the field.
        Call modGPLIB.ConsultaTabela("Texto", "")
        If glbItemSelect <> "" Then
            mskCdTexto.Text = glbItemSelect
            ' The description is fetched from the Texto table by the selected code.
            mskCdTexto.Description = BuscaDescricao("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")
        Else
            supVoltaCampo(mskCdTexto)
        End If
        Exit Sub
L5:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Imprime()
        On Error GoTo L5

        ' Nothing is printed until a text code is filled in.
        If Not supCampoPreenchido(mskCdTexto) Then Exit Sub

        Dim varSQL As String

        ' Val turns a non-numeric code into 0. Quotes in the observation are doubled so it fits
        ' inside the double-quoted literal.
        varSQL = "UPDATE PPPInstalacao SET cdTexto = " & Val(mskCdTexto.Text) &
                               ", dsObservacao = """ & supDuplicaAspas(TrataNulo(txtDsObservacao.Text, "S")) & """ "

        supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma)

        ' A responsible with process 4 must exist. snpInst stays open until L3 closes it on every
        ' normal exit.
        varSQL = "SELECT nmResponsavel, NrPIS FROM Responsavel WHERE CdProcesso = 4"

        If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENFORWARDONLY, glbPlataforma, snpInst) Then Exit Sub

        If snpInst.EOF Then
            supSMsgBox("Falta cadastrar responsável legal da empresa.", vbExclamation)
        Else

            ' Reprint needs at least one grid row flagged "S" in campo7. The scan stops at the
            ' first row whose campo1 is 0, which marks the end of the filled rows.
            If chkReimpressao.Value Then
                locDados = ""

                For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizMatricula, 1)
                    If Val(locMatrizMatricula(locContador).campo1) = 0 Then Exit For
                    If locMatrizMatricula(locContador).campo7 = "S" Then
                        locDados = "Selecionou"
                    End If
                Next

                If locDados <> "Selecionou" Then
                    supSMsgBox("Selecione uma matrícula para reimpressão.", vbExclamation)
                    supVoltaCampo(trgmatricula)
                    Exit Sub
                End If

                mskDtEmissao.Enabled = False
                mskDtEmissaoAte.Enabled = False

            Else
                ' Update mode asks for confirmation first; answering anything but Yes jumps to L3,
                ' which closes snpInst and clears the form.
                If optAtualiza.Value Then
                    If supFMsgBox("O sistema alerta que na Emissão FINAL (controle emissão = ATUALIZA), será dada uma numeração sequêncial de PPP para cada matrícula e este será guardado pelo sistema para posterior reimpressão. Confirma a emissão e sua ATUALIZAÇÃO no CONTROLE de Emissão PPP?", MB_ICONQUESTION + MB_YESNO, 0) <> vbYes Then GoTo L3
                End If

                Dim vartable As String
                vartable = "Funcionario"

                ' An organogram of 0 falls back to the main one before the mask and lotação prefix
                ' are computed.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

                LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
                ' The header level is the larger of the totalization and page-break levels; for
                ' example, levels 2 and 3 give 3. The mask length is the length of the lotação
                ' built for that level, and it drives the left() prefix used for grouping and
                ' ordering.
                locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
                LocTamanhoMascara = 0
                If locNivelCabecalho > 0 Then LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))


                varSQL = "Select distinct Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtadmissao, Funcionario.dtCalcRescisao, Funcionario.dtRescisao, Funcionario.tpReabilitacao, "
                varSQL = varSQL + " Funcionario.cdLocal, Funcionario.cdFilial, Funcionario.cdCargo, Funcionario.cdFuncaoCargo, Funcionario.CdEscalaTrabalho, Funcionario.CdVinculoEmpregaticio, Funcionario.cdAgenteNocivo, "
                varSQL = varSQL + " Pessoa.NmPessoa, Pessoa.NrPIS, Pessoa.DtNascimento, "
                varSQL = varSQL + " Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.sgEstadoCarteira, Pessoa.TpSexo, "
                varSQL = varSQL + " Lotacao.CdLotacao "

                If locNivelCabecalho > 0 Then
                    varSQL = varSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                End If

                ' Organograms above 100 take the lotação from the TMPSELECAOMATRICULAQUEBRA work
                ' table through cdLotacaoQuebra. Other organograms join on Funcionario.CdLocal
                ' instead.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    varSQL = varSQL + ", cdLotacaoQuebra "
                End If

                varSQL = varSQL & " FROM Funcionario, Pessoa, Lotacao "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    varSQL = varSQL + " , TMPSELECAOMATRICULAQUEBRA "
                End If

                varSQL = varSQL + " where funcionario.cdPessoa = Pessoa.cdPessoa "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    varSQL = varSQL + " AND   lotacao.CdLotacao = cdLotacaoQuebra "
                Else
                    varSQL = varSQL + " AND   Funcionario.CdLocal = Lotacao.cdLocal"
                End If

                varSQL = varSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    ' The work table is filled here, before the query runs at supCreateRecordset.
                    ' Its rows are then restricted to the current user by cdUsuario and nrUsuario.
                    GERATMPSELECAOMATRICULAQUEBRA(vartable, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    varSQL = varSQL & " AND cdMatriculaTMP = " & "Funcionario.cdMatricula"
                    varSQL = varSQL & " AND sqContratoTMP = " & "Funcionario.sqContrato"
                    varSQL = varSQL & " AND cdUsuario =" & glbCdUsuario
                    varSQL = varSQL & " AND nrUsuario =" & glbNrUsuario
                End If

                ' Employees that already have a PppControle row for the same competency and
                ' emission date are excluded. This is why a repeated update with the same dates
                ' can find nobody, which the empty-result message points out.
                varSQL = varSQL + " AND  NOT EXISTS (SELECT PppControle.CdMatricula FROM PppControle WHERE"
                varSQL = varSQL + " (Funcionario.cdMatricula = PppControle.cdMatricula)  "


                varSQL = varSQL + " AND (Funcionario.SqContrato = PppControle.SqContrato) "
                ' Dates are written as mm/dd/yyyy between # signs, the Jet/Access date literal
                ' form.
                varSQL = varSQL & " AND (PppControle.DtCompetencia = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
                varSQL = varSQL & " AND (PppControle.DtEmissao = #" & VB6Methods.Format6(mskDtEmissao.FormattedText, "mm/dd/yyyy", 0, 0) & "#))"

                ' funSQLSelecao appends the remaining selection filters before ORDER BY is added.
                varSQL = varSQL & funSQLSelecao(vartable, dadosSelecaoFuncionario)

                varSQL = varSQL + " ORDER BY "

                If locNivelCabecalho > 0 Then
                    varSQL = varSQL & "Lotacao.cdLotacao, " & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
                End If

                ' Inside each lotação group, "A" orders by name; any other value orders by
                ' matricula and contract.
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    varSQL = varSQL & " Pessoa.NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato "

                Else
                    varSQL = varSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "

                End If

                If vartable <> "Funcionario" Then
                    varSQL = subTabWorkFuncionarioSubstituicao(vartable, varSQL)
                End If

                If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENFORWARDONLY, glbPlataforma, snpProcesso) Then
                    supLimpaForm(Form)
                    Exit Sub
                End If

                If snpProcesso.EOF Then
                    Call snpProcesso.Close()
                    supSMsgBox("Nenhuma matrícula foi encontrada para impressão!" & vbCrLf & "Verifique se a(s) matrícula(s) desejadas não estão na lista de Reimpressão.", vbExclamation)
                    GoTo L3
                End If

                ' Both buttons stay disabled while printing; sbbButtonBar_Limpa re-enables
                ' nothing, so they remain off until something else enables them.
                sbbButtonBar.Buttons("Imprime").Enabled = False
                sbbButtonBar.Buttons("Seleciona").Enabled = False

                locContador = 0

                ' Report 199 is forced to 82 lines per page. Under DAO the TableDefs are refreshed
                ' after the update.
                varSQL = " SELECT nrLinhasPagina FROM ParametrosRelatorio where cdRelatorio = 199"

                If Not supCreateRecordset(varSQL, 0, glbDatabase, glbDataBaseODBC, dbOPENFORWARDONLY, glbPlataforma, snpWork) Then
                    GoTo L4
                End If

                If Not snpWork.EOF Then
                    If snpWork("nrLinhasPagina").Value <> 82 Then
                        varSQL = "UPDATE ParametrosRelatorio set nrLinhasPagina = 82 WHERE cdRelatorio = 199"

                        supCreateRecordset(varSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENSNAPSHOT, glbPlataforma)

                        If glbPlataforma = EnumPlataforma.DAO Then
                            glbDatabase.TableDefs.Refresh()
                        End If
                    End If
                End If

                snpWork.Close()

                supParametrosConfiguracaoRelatorio("C", 0, "PPP@@@.rel", 0, -1, 1)
                frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                If Not supInicializaRelatorio(199, "<@ @><SEM_RODAPE><UM_OITAVO><NAO_DESCONTA_LINHAS><NUNCA_FAZ_COMPOSICAO>", Nothing) Then
                    supLimpaForm(Form)
                    Exit Sub
                End If

                ' The temporary table is created once before the employee loop and dropped at L2.
                Call CriaTabelaTemp()

                ' Each employee is handled in its own transaction, committed after MoveNext. The
                ' cancel flag stops the loop before the next transaction begins.
                While Not snpProcesso.EOF
                    If glbRelatorioCancelado Then Exit While

                    supBeginTrans()

                    ' The next PPP number is the employee's highest sqPPP plus one. For example,
                    ' existing numbers 1 and 2 give 3, and no rows give 1.
                    If optAtualiza.Value Then
                        locnrPPP = 0

                        varSQL = " Select TOP 1 sqPPP FROM PppControle "
                        varSQL = varSQL & " WHERE cdMatricula =  " & snpProcesso("cdMatricula").Value
                        varSQL = varSQL & " AND sqContrato =  " & snpProcesso("sqContrato").Value
                        varSQL = varSQL & " ORDER BY sqPPP DESC"

                        If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENFORWARDONLY, glbPlataforma, snpWork) Then
                            GoTo L4
                        End If

                        If Not snpWork.EOF Then
                            locnrPPP = snpWork("sqPPP").Value
                        End If
                        snpWork.Close()

                        locnrPPP += 1

                    End If

                    If Val(msknrVias.Text) = 0 Then msknrVias.Text = "1"

                    ' The emission array is reset for each employee, so the lines stored below
                    ' belong only to that employee.
                    ReDim locMatrizEmissao(0)

                    For LocContadorVia = 1 To Val(msknrVias.Text)

                        ' True only for the first copy in update mode; with 3 copies, copies 2 and
                        ' 3 set it False.
                        locAdicionarnaMatriz = optAtualiza.Value AndAlso LocContadorVia = 1

                        ' Page counter, continuation text and header array restart for every copy.
                        locPag = 0
                        locContinuacao = "                "
                        ReDim locCabecalho(0)

                        ' Sections print in this fixed order for each copy, from the initial block
                        ' to the final block.
                        ImprimeQuadroInicial()


                        Call ImprimeQuadro12_CAT()

                        Call ImprimeQuadro13_LotacaoAtribuicao()

                        Call ImprimeQuadro14_Profissiografia()

                        Call ImprimeQuadro15_Exposicao()

                        Call ImprimeQuadro16_ExposicaoResponsavel()

                        Call ImprimeQuadro17_Exames()

                        Call ImprimeQuadro18_ExamesResponsavel()

                        Call ImprimeQuadroFinal()

                    Next


                    ' This control row is what the NOT EXISTS clause checks on later runs, and its
                    ' sqPPP ties the stored lines to it.
                    If optAtualiza.Value Then
                        varSQL = " INSERT INTO PppControle (cdMatricula, sqContrato, sqPPP, DtCompetencia, DtEmissao) Values ("
                        varSQL = varSQL & snpProcesso("cdMatricula").Value
                        varSQL = varSQL & ", " & snpProcesso("sqContrato").Value
                        varSQL = varSQL & ", " & locnrPPP
                        varSQL = varSQL & ",#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                        varSQL = varSQL & ",#" & VB6Methods.Format6(mskDtEmissao.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        varSQL = varSQL & ")"

                        If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma) Then
                            GoTo L4
                        End If

                        ' Each stored line gets SqLinha equal to its array index. Every "|" is
                        ' stored as "@", so "A|B" is saved as "A@B", and the reprint route turns
                        ' it back.
                        For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizEmissao, 1)

                            For x = 1 To VB6Methods.Len6(locMatrizEmissao(locContador).campo1)
                                If Mid(locMatrizEmissao(locContador).campo1, x, 1) = "|" Then
                                    Mid(locMatrizEmissao(locContador).campo1, x, 1) = "@"
                                End If
                            Next

                            varSQL = "INSERT INTO PppEmissao ("
                            varSQL = varSQL + "CdMatricula, "
                            varSQL = varSQL + "sqContrato, "
                            varSQL = varSQL + "SqPPP, "
                            varSQL = varSQL + "SqLinha, "
                            varSQL = varSQL + "DsLinha, "
                            varSQL = varSQL + "DsSalto)"
                            varSQL = varSQL + "VALUES ("
                            varSQL = varSQL & snpProcesso("cdMatricula").Value
                            varSQL = varSQL & ", " & snpProcesso("sqContrato").Value
                            varSQL = varSQL & ", " & locnrPPP
                            varSQL = varSQL & ", " & locContador
                            varSQL = varSQL & ", """ & supDuplicaAspas(locMatrizEmissao(locContador).campo1) & """"
                            varSQL = varSQL & ", """ & supDuplicaAspas(locMatrizEmissao(locContador).campo2) & """"
                            varSQL = varSQL + ")"

                            ' If this insert fails, the method exits before supCommitTrans for
                            ' this employee.
                            If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma) Then
                                Exit Sub
                            End If


                        Next

                    End If

                    snpProcesso.MoveNext()

                    supCommitTrans()

                End While

                ' The log records the mode (Sim. or At.) and the competency date.
                supLogAtualizacao(sbbButtonBar.Menu, "EMISSÃO PPP:" & If(optSimula.Value, "Sim.", "At.") & ";" & "dtCompetencia:" & dadosSelecaoFuncionario.dtDe)

                ' Skips the reprint route and goes to the shared close and finish steps at L2.
                GoTo L2

            End If

            sbbButtonBar.Buttons("Seleciona").Enabled = False

            ' Reprint route: it uses a different configuration and a different report header
            ' string from the emission route.
            supParametrosConfiguracaoRelatorio("C", 0, "PPP@@@.rel", -1, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"


            If Not supInicializaRelatorio(199, "<@<SR><1/8>@>", Nothing) Then
                supLimpaForm(Form)
                Exit Sub
            End If

            ' Every row flagged "S" is replayed, not only the first one.
            For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizMatricula, 1)

                If Trim(locMatrizMatricula(locContador).campo7) = "S" Then
                    ' A hyphenated matricula has its separator removed. "1234-5" (length 6) keeps
                    ' Mid(1, 4) = "1234" plus the last character "5", giving "12345". This works
                    ' only when the hyphen is the second-to-last character.
                    locContador2 = InStr(1, locMatrizMatricula(locContador).campo4, "-")
                    If locContador2 <> 0 Then
                        glbCdMatricula = Mid(locMatrizMatricula(locContador).campo4, 1, VB6Methods.Len6(locMatrizMatricula(locContador).campo4) - 2) &
                                         Mid(locMatrizMatricula(locContador).campo4, VB6Methods.Len6(locMatrizMatricula(locContador).campo4), 1)
                    Else
                        glbCdMatricula = locMatrizMatricula(locContador).campo4
                    End If

                    ' Stored lines are read by matricula, contract (campo5) and PPP number
                    ' (campo1), in SqLinha order, so the printout matches the original.
                    varSQL = "Select *"
                    varSQL = varSQL & " FROM PppEmissao "
                    varSQL = varSQL & " where cdMatricula = " & glbCdMatricula
                    varSQL = varSQL & "   and sqContrato = " & locMatrizMatricula(locContador).campo5
                    varSQL = varSQL & "   and sqPPP = " & locMatrizMatricula(locContador).campo1
                    varSQL = varSQL & " order by sqLinha"
                    If Not supCreateRecordset(varSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENFORWARDONLY, glbPlataforma, snpProcesso) Then
                        Exit Sub
                    End If

                    While Not snpProcesso.EOF
                        ' Null line or skip values are printed as empty strings.
                        If IsNull(snpProcesso("DsLinha").Value) Then
                            locLinha = ""
                        Else
                            locLinha = snpProcesso("DsLinha").Value
                        End If

                        If IsNull(snpProcesso("DsSalto").Value) Then
                            locsalto1 = ""
                        Else
                            locsalto1 = snpProcesso("DsSalto").Value
                        End If

                        ' Restores "|" characters that were stored as "@".
                        For x = 1 To VB6Methods.Len6(locLinha)
                            If Mid(locLinha, x, 1) = "@" Then
                                Mid(locLinha, x, 1) = "|"
                            End If
                        Next

                        Call supImprimeLinha(locLinha, locsalto1)
                        snpProcesso.MoveNext()
                    End While

                End If

            Next locContador

' Shared finish for both routes: closes the record set, ends the report and drops the temporary
' table.
L2:
            snpProcesso.Close()

            supFinalizaRelatorio(Nothing)

            DestroiTabelaTemp()
        End If

' Reached after printing, after a declined confirmation and after an empty employee query. It
' closes snpInst, restores the cursor and clears the form.
L3:
        snpInst.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Form)

        Exit Sub
L4:

        ' A result of 1 retries the failing statement with Resume. A result of 2 clears the form
        ' first. Any other result exits directly.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select
L5:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Restores simulate mode with reprint off, shows only one emission date, and disables both
    ''' buttons until a selection is made.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo L5
        optSimula.Enabled = True
        optAtualiza.Enabled = True

        optSimula.Value = True
        optAtualiza.Value = False

        chkReimpressao.Value = 0

        mskDtEmissao.Caption = "Data de Emissão:"
        mskdtCompetencia.Caption = "Competência:"
        mskDtEmissao.Enabled = True
        mskDtEmissaoAte.Enabled = True
        mskDtEmissaoAte.Visible = False
        fraEmissao.Enabled = True
        fraControle.Enabled = True

        sbbButtonBar.Buttons("Imprime").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False

        ' dtAte is dtDe plus one month minus one day; for a dtDe on the first of a month, this is
        ' that month's last day.
        dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "dd/mm/yyyy", 0, 0)
        mskdtCompetencia.Enabled = False

        mskDtEmissao.Text = Today

        chkResultado.Value = 1

        ' Both arrays and the grid are emptied, so no earlier selection or emission lines carry
        ' over.
        ReDim locMatrizMatricula(0)
        ReDim locMatrizEmissao(0)


        trgmatricula.Rows = 0
        trgmatricula.Refresh(0)

        ' Returns to the first tab and puts focus on the reprint checkbox.
        Call TrocaTab(picTabs, 0)

        supVoltaCampo(chkReimpressao)
        Exit Sub
L5:
        supTrataErro(Err, Nothing)
    End Sub
End Class
