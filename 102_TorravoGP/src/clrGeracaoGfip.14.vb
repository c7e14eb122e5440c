' Generates the SEFIP file for the chosen competence when the generate command runs. It first
' validates the form and the company, GFIP, FPAS and GPS parameter tables, and then follows one of
' two paths. An already-updated competence is rebuilt from its stored history. Otherwise, for each
' selected company, the code fills temporary tables of employees, autonomous workers and
' tomadores, walks them in sorted order and writes fixed-width records through GravaMovimento. The
' global database handles are switched per company and restored afterwards from the glf*Princ
' copies. A chain of GoTo labels at the end of the method performs the cleanup and resets the
' screen.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Imports SUControls
Imports GARMETIX.eSocial.Model.S2220_v01_02_00
Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole generation in one method. The validations come first. If the competence is
    ''' already updated and the Seleciona button is hidden, it takes the regeneration branch;
    ''' otherwise it takes the per-company generation branch. Both branches fall through to
    ''' ProcessoEncerrado, which writes the files. Early failures jump to RestauraTela, which only
    ''' re-enables the screen. Cancellation goes through Cancela and Retorno, which also restore the
    ''' global database handles and drop the temporary tables.
    ''' </summary>
    Private Sub cmdGera_Click()
        Dim snpPeriodico As DAORecordset
        ' Name of the employee source table for the selection query. It stays "Funcionario" unless
        ' a dated or filtered work table has to be built. The same value later decides whether the
        ' query text is rewritten and whether the work table is deleted.
        Dim S As String
        Dim X As Short
        Dim Y As Short
        S = ""
        ' Starts as False and is handed to funRetornaSQLRescisoesComplementaresComeSemV3 each time
        ' the employee union query is assembled.
        Dim ESFil As Boolean = False
        ' Holds a copy of the selection data. Inside the company loop,
        ' dadosSelecaoFuncionario.cdOrganograma is overwritten with the main organogram, and this
        ' copy is put back once all companies have been processed.
        Dim loc As Seleciona

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Keeps the form open while the command runs; every exit label except RestauraTela and the
        ' validation exits sets it back to False.
        LocMantemFormAberto = True
        'Esta declaração visa a recuperação da visão original do usuário
        loc = dadosSelecaoFuncionario


        ' Locks the input frames and the three recolhimento frames so the parameters cannot change
        ' mid-run; RestauraTela unlocks them on every path that reaches it.
        subHabilitaDesabilitaFramesCampos(False)
        CType(fraRecolhimentoFGTS, ISUControl).Enabled = False
        CType(fraRecolhimentoPrevidencia, ISUControl).Enabled = False
        CType(fraEspecifico, ISUControl).Enabled = False

        ' When the Seleciona button is hidden, there is no user-built selection, so the filtering
        ' option is forced to "T" before any query uses it.
        If sbbButtonBar.Buttons("Seleciona").Visible = False Then
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
        End If

        ' Builds the company working directory by appending a backslash only when the base path
        ' lacks one. For example, base path D:\Base and company code 7 give D:\Base\0007. Every
        ' abort path changes back to this folder with ChDir.
        locnmDir = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0)

        If Not VerificaInstalacao() Then
            Exit Sub
        End If

        ' Stops the run if any company in the list has a non-empty campo3. Because of this check,
        ' every entry reaching the later generation loop passes its own campo3 = "" test.
        For Y = 1 To UBound6(locEmpresas, 1)
            If locEmpresas(Y).campo3 <> "" Then
                supSMsgBox("Existem  problemas nas empresas a Processar.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                GoTo RestauraTela
            End If
        Next Y

        ' ConsisteDadosRegistro00 validates one named field; a result equal to LocTemErro means
        ' the field failed, and the command stops there.
        If LocTemErro = ConsisteDadosRegistro00("MskDtCompetencia") Then Exit Sub

        'Busca dados da empresa
        glbSQL = "select Empresa.CdFilial, Empresa.TpRecolhimentoFgts, Empresa.CdFilialRecFGTS, Empresa.inOptanteSimples from Empresa, Filial"
        glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"

        ' The join with Filial means a company row is returned only when its filial exists, so an
        ' empty result is reported as the missing head-office filial.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpEmpresa) Then Exit Sub

        If snpEmpresa.EOF() Then
            supSMsgBox("Falta Cadastramento da Filial Matriz.", vbExclamation)
            snpEmpresa.Close()

            supVoltaCampo(MskCdRecolhimento)

            GoTo RestauraTela
        End If

        ' Stores the Simples option flag of the company; the FPAS check below compares it with "1"
        ' to decide whether the 903/868 combination is allowed.
        LoccdSimples.Value = snpEmpresa("inOptanteSimples").Value
        ' The competence mask holds month and year, so prefixing "01/" gives the first day of that
        ' month. For example, 04/YYYY becomes the 1st of April, and every later month and date
        ' range is derived from this value.
        locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)

        ' The FGTS recolhimento type must be present: both a null value and a single space are
        ' rejected before it is copied into LocTpRecolhimento.
        If IsNull(snpEmpresa("TpRecolhimentoFGTS").Value) Then
            supSMsgBox("Falta dados do recolhimento FGTS na tabela EMPRESA.", vbExclamation)
            supVoltaCampo(MskCdRecolhimento)
            GoTo RestauraTela
        End If

        If snpEmpresa("TpRecolhimentoFGTS").Value = " " Then
            supSMsgBox("Falta dados do recolhimento FGTS na tabela EMPRESA.", vbExclamation)
            supVoltaCampo(MskCdRecolhimento)
            GoTo RestauraTela
        End If
        LocTpRecolhimento = snpEmpresa("TpRecolhimentoFGTS").Value

        ' Loads the company data for the head-office filial and then the installation data; the
        ' recolhimento and date validations that follow depend on these values.
        BuscaDadosEmpresa(snpEmpresa("cdFilial").Value)
        Call BuscaInstalacao()

        ' Validates the registro-00 fields in a fixed order: recolhimento code, competence, FGTS
        ' date, social security option and its date. The first failure releases the form and
        ' restores the default cursor before leaving.
        If LocTemErro = ConsisteDadosRegistro00("CdRecolhimento") Then
            LocMantemFormAberto = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

        If LocTemErro = ConsisteDadosRegistro00("MskDtCompetencia") Then
            LocMantemFormAberto = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

        If LocTemErro = ConsisteDadosRegistro00("MskDtRecFgts") Then
            LocMantemFormAberto = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

        If LocTemErro = ConsisteDadosRegistro00("CboinRecolhimentoPrevSocial") Then
            LocMantemFormAberto = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

        If LocTemErro = ConsisteDadosRegistro00("MskDtRecPrevSocial") Then
            LocMantemFormAberto = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        End If

        ' Recomputes the first day of the competence after the validations, in case they
        ' reformatted the mask.
        locDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)

        ' Takes the regeneration path only when a previous update date exists and the Seleciona
        ' button is hidden. In that path, files are rebuilt from the stored history without
        ' reprocessing payroll data.
        If IsDate6(glfDtAtualizacao) And sbbButtonBar.Buttons("Seleciona").Visible = False Then
            glbSQL = "A Competência " & mskdtCompetencia.FormattedText & Space(1)
            glbSQL = glbSQL & " já foi atualizada." & vbNewLine
            glbSQL = glbSQL & "Deseja gerar o arquivo original novamente (não haverá reprocessamento das informações)?"
            ' A negative answer clears the form and leaves through RestauraTela without generating
            ' anything.
            If supFMsgBox(glbSQL, vbQuestion + vbYesNo, 0) <> vbYes Then
                supLimpaForm(Form)
                GoTo RestauraTela
            End If

            ' Reads the rectification number from the form; together with the year, month and
            ' 13th-salary flag it identifies the stored competence.
            glfnrSEFIPRetificadora = Val(CType(mskNrRetificadora, ISUControl).Text)

            ' Year and month are cut from the formatted competence text (the last four and first
            ' two characters). The 13th-salary flag is written as -1 when chkCompetencia13 is 1
            ' and as 0 otherwise, matching the stored boolean.
            glbSQL = "SELECT TOP 1 PKID from sefip_historico_competencia WHERE nr_ano_competencia=" & Right(mskdtCompetencia.FormattedText, 4)
            glbSQL = glbSQL & " and NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
            glbSQL = glbSQL & " AND FL_COMPETENCIA_13 = " & If(chkCompetencia13.Value = 1, "-1", "0")
            glbSQL = glbSQL & " AND NR_RETIFICADORA = " & glfnrSEFIPRetificadora

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpPeriodico) Then GoTo RestauraTela
            ' Keeps the key of the stored competence for the history-based file writing that
            ' follows.
            glffk_SEFIP_Historico_Competencia = snpPeriodico("PKID").Value
            snpPeriodico.Close()

            ' Busca PK3 da GeracaoAnterior
            glfpkGeracaoAnterior = funRetornapkGeracaoAnterior()

            ' Saves the current company database handles. The exit paths copy these back into the
            ' globals, which the generation loop switches from one company to another.
            glfDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC
            glfDataBaseEmpresaPrinc = glbDataBaseEmpresa


            'FC28687 FC28770 INICIO
            Dim ResultadoAtualizaSitRecolhiemnto As Short
            ' Refreshes the stored recolhimento situations. A result of 0 aborts, 99 is treated as
            ' no data, and any other value continues to the panels and then falls through to
            ' ProcessoEncerrado.
            ResultadoAtualizaSitRecolhiemnto = funAtualizaSEFIPSituacoesRecolhimento()
            Select Case ResultadoAtualizaSitRecolhiemnto
                Case 0
                    GoTo RestauraTela
                Case 99
                    GoTo SemDados
                Case Else
            End Select

            CType(pnlProcesso, VB6Label).Visible = True
            CType(pnlProgresso, VB6Label).Visible = True
            'FC28687 FC28770 FIM

        Else
            ' Generation branch: the responsible person must be valid before any temporary table
            ' or file is touched.
            If Not funValidaResponsavel() Then
                supVoltaCampo(MskCdRecolhimento)
                GoTo FimCmdGera
            End If

            glbSQL = "SELECT TOP 1 * FROM InstalacaoGFIP"

            ' Only the first InstalacaoGFIP row is read; its responsible name must be non-null and
            ' different from both "" and a single space, or the run is aborted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, SnpInstalacaoGfip) Then Exit Sub

            If SnpInstalacaoGfip.EOF Then
                supSMsgBox("Parâmetros de instalação da GFIP não cadastrado.", vbExclamation)
                ' Every abort block closes the recordsets opened so far, hides the cancel button
                ' and progress panels, switches back to the company folder, releases the form and
                ' restores the cursor. Any new early exit should repeat the same steps.
                supVoltaCampo(sbbButtonBar)
                snpEmpresa.Close()
                SnpResponsavel.Close()
                SnpInstalacaoGfip.Close()

                CType(cmdCancela, ISUControl).Visible = False

                CType(pnlProgresso, VB6Label).Visible = False
                CType(pnlProcesso, VB6Label).Visible = False

                ChDir(locnmDir)

                LocMantemFormAberto = False

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                GoTo RestauraTela
            End If

            If Not SnpInstalacaoGfip.EOF Then
                If IsNull(SnpInstalacaoGfip("nmResponsavel").Value) Then
                    supSMsgBox("Responsável pelo CNPJ da empresa não cadastrado na parametrização GFIP.", vbExclamation)
                    supVoltaCampo(sbbButtonBar)
                    snpEmpresa.Close()
                    SnpResponsavel.Close()
                    SnpInstalacaoGfip.Close()

                    CType(cmdCancela, ISUControl).Visible = False

                    CType(pnlProgresso, VB6Label).Visible = False
                    CType(pnlProcesso, VB6Label).Visible = False

                    ChDir(locnmDir)

                    LocMantemFormAberto = False

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    GoTo RestauraTela
                End If

                If SnpInstalacaoGfip("nmResponsavel").Value = " " Or SnpInstalacaoGfip("nmResponsavel").Value = "" Then
                    supSMsgBox("Responsável pela GFIP não cadastrado.", vbExclamation)
                    supVoltaCampo(sbbButtonBar)
                    snpEmpresa.Close()
                    SnpResponsavel.Close()
                    SnpInstalacaoGfip.Close()

                    CType(cmdCancela, ISUControl).Visible = False

                    CType(pnlProgresso, VB6Label).Visible = False
                    CType(pnlProcesso, VB6Label).Visible = False

                    ChDir(locnmDir)

                    LocMantemFormAberto = False

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    GoTo RestauraTela
                End If
            End If

            ' A rectifying file (optTipoSEFIP1) is generated only when
            ' funVerificaRegistrosGeracaoRetificadora finds records for the given rectification
            ' number; otherwise the form is cleared.
            If optTipoSEFIP1.Value Then
                glfnrSEFIPRetificadora = Val(CType(mskNrRetificadora, ISUControl).Text)
                If Not funVerificaRegistrosGeracaoRetificadora() Then
                    supSMsgBox("Não existem dados para geração.", vbInformation)
                    supLimpaForm(Form)
                    GoTo RestauraTela
                End If
            End If

            ' Saves the original company handles before the loop reassigns glbDataBaseEmpresa and
            ' glbDatabaseEmpresaODBC for each company.
            glfDataBaseEmpresaODBCPrinc = glbDatabaseEmpresaODBC
            glfDataBaseEmpresaPrinc = glbDataBaseEmpresa

            'Inicializa Sair pelo Botão CANCELA
            locGravouReg00 = False

            'Cria tabela temporaria
            If Not CriaTabelaTemp(3) Then Resume Next
            ' Loads the competence keys and zeroes the grouped record-12 total. After the loop,
            ' this total is compared with the per-company value before RegravaValorApurado is
            ' called.
            subCarregaPKIDsCompetencias()
            locVlCampo5Reg12Agrupada = 0
            Dim Ci As String = ""
            Dim locSqlUniaoRescisaoComTomador As String

            'Seleciona Lotacao atraves do painel
            For locY = 1 To UBound6(locEmpresas, 1)
                '   Se a empresa esta selecionada prossegue no processo de geração do Sefip
                If locEmpresas(locY).campo3 = "" Then
                    'Abre arquivos da Empresas
                    'No Unix Obter qual o Diretório da Empresa
                    glbItemSelect = Abre_EmpresaSEFIP(locEmpresas(locY).campo1)
                    If CBool(glbItemSelect = "") Then
                        ' Points the global handles at the opened company, so every later query
                        ' without an explicit database runs against that company.
                        glbDataBaseEmpresa = LocDataBaseEmpresa
                        glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC
                        glfcdEmpresa = locEmpresas(locY).campo1

                        ' Busca PK3 da GeracaoAnterior
                        glffk_SEFIP_Historico_Competencia_Empresa = funRetornafkCompetenciaEmpresa(glfcdEmpresa)
                        glfsqHabilitacaoCalcComplementar = funRetornaHabilitacaoUltFolhaComplementar()
                        If glfsqHabilitacaoCalcComplementar = 0 Then
                            glfsqHabilitacaoCalcComplementar = -1
                        End If

                        ' When tomadores are generated, each selected tomador must have FPAS
                        ' parameters. The list ends at the first entry whose value is 0 after the
                        ' first entry; for example, "5","8","0" checks entities 5 and 8 only.
                        If locGeraTomador Then
                            For locContador = 1 To UBound6(glbSelecaoAutonomo2, 1)
                                If Val(glbSelecaoAutonomo2(locContador)) = 0 And locContador > 1 Then Exit For

                                ' A first entry of "0" means all tomadores. Only the generic FPAS
                                ' row (inscription 0) is required in that case, and the loop ends
                                ' at once.
                                If glbSelecaoAutonomo2(locContador) = "0" Then
                                    glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                                    glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                                    glbSQL = glbSQL & " AND (nrInscricao = 0)"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFPASTomador) Then Exit Sub

                                    If snpFPASTomador.EOF Then
                                        supSMsgBox("Parâmetro de instalação da GPS/FPAS Tomador(0=Todos) não cadastrado para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)
                                        supVoltaCampo(sbbButtonBar)
                                        snpEmpresa.Close()
                                        SnpResponsavel.Close()
                                        SnpInstalacaoGfip.Close()
                                        snpFPASTomador.Close()

                                        CType(cmdCancela, ISUControl).Visible = False

                                        CType(pnlProgresso, VB6Label).Visible = False
                                        CType(pnlProcesso, VB6Label).Visible = False

                                        ChDir(locnmDir)

                                        LocMantemFormAberto = False

                                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                        GoTo RestauraTela
                                    End If
                                    snpFPASTomador.Close()
                                    Exit For

                                Else
                                    ' Looks up the entity's inscription and searches for FPAS
                                    ' parameters under that inscription. If none exist, it falls
                                    ' back to the generic row with inscription 0, and it aborts
                                    ' only when both are missing.
                                    glbSQL = "SELECT DISTINCT * FROM EntidadeExterna WHERE cdEntidade = " & CStr(Val(glbSelecaoAutonomo2(locContador)))
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFPASTomador) Then GoTo RestauraTela
                                    locInscricaoQuebra = snpFPASTomador("nrInscricao").Value
                                    snpFPASTomador.Close()

                                    glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                                    glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)

                                    glbSQL = glbSQL & " AND (nrInscricao = " & CStr(CDbl(locInscricaoQuebra)) & ")"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFPASTomador) Then GoTo RestauraTela

                                    If snpFPASTomador.EOF Then
                                        snpFPASTomador.Close()
                                        glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                                        glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)
                                        glbSQL = glbSQL & " AND (nrInscricao = 0)"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFPASTomador) Then GoTo RestauraTela
                                    End If

                                    If snpFPASTomador.EOF Then
                                        supSMsgBox("Parâmetro de instalação da GPS/FPAS Tomador não cadastrado para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)
                                        supVoltaCampo(sbbButtonBar)
                                        snpEmpresa.Close()
                                        SnpResponsavel.Close()
                                        SnpInstalacaoGfip.Close()
                                        snpFPASTomador.Close()


                                        CType(cmdCancela, ISUControl).Visible = False

                                        CType(pnlProgresso, VB6Label).Visible = False
                                        CType(pnlProcesso, VB6Label).Visible = False

                                        ChDir(locnmDir)

                                        LocMantemFormAberto = False

                                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                        GoTo RestauraTela
                                    End If
                                    snpFPASTomador.Close()

                                End If
                            Next
                        End If

                        ' Reads the FPAS parameters for the company's own inscription. The open
                        ' SnpFPASEmpresa recordset is also used by the Simples check below, and it
                        ' is closed after the employee loop.
                        glbSQL = "SELECT TOP 1 * FROM instalacaoFPAS"
                        glbSQL = glbSQL & " where TpAtividade = " & Chr(34) & "N" & Chr(34)

                        glbSQL = glbSQL & " AND (nrInscricao = " & CStr(CDbl(locInscricao)) & ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, SnpFPASEmpresa) Then GoTo RestauraTela

                        If SnpFPASEmpresa.EOF Then
                            supSMsgBox("Parâmetro de instalação da GPS/FPAS Empresa não encontrado para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)
                            supVoltaCampo(sbbButtonBar)
                            snpEmpresa.Close()
                            SnpResponsavel.Close()
                            SnpInstalacaoGfip.Close()
                            SnpFPASEmpresa.Close()


                            CType(cmdCancela, ISUControl).Visible = False

                            CType(pnlProgresso, VB6Label).Visible = False
                            CType(pnlProcesso, VB6Label).Visible = False

                            ChDir(locnmDir)

                            LocMantemFormAberto = False

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                            GoTo RestauraTela
                        End If

                        ' For a company that is not Simples (flag other than "1"), recolhimento
                        ' code 903 combined with FPAS 868 is rejected, and the focus is returned
                        ' to the recolhimento field.
                        If LoccdSimples.Value <> "1" Then

                            If CType(MskCdRecolhimento, ISUControl).Text = "903" And SnpFPASEmpresa("CdFpas").Value = 868 Then
                                supSMsgBox("Código de optante SIMPLES na Empresa não esta de acordo com o código recolhimento(903, FPAS=868) para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)

                                snpEmpresa.Close()
                                SnpResponsavel.Close()
                                SnpInstalacaoGfip.Close()
                                SnpFPASEmpresa.Close()

                                CType(cmdCancela, ISUControl).Visible = False

                                CType(pnlProgresso, VB6Label).Visible = False
                                CType(pnlProcesso, VB6Label).Visible = False

                                ChDir(locnmDir)

                                LocMantemFormAberto = False

                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                supVoltaCampo(MskCdRecolhimento)

                                GoTo RestauraTela
                            End If
                        End If


                        ' The general GPS parameters must exist and must have a non-zero cdVerba,
                        ' because that verba identifies the maternity absence below.
                        glbSQL = "SELECT * FROM instalacaoGPS"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, SnpInstalacaoGPS) Then GoTo RestauraTela

                        If SnpInstalacaoGPS.EOF Then
                            supSMsgBox("Parâmetro de instalação da GPS geral não encontrados para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)
                            supVoltaCampo(sbbButtonBar)
                            snpEmpresa.Close()
                            SnpResponsavel.Close()
                            SnpInstalacaoGfip.Close()
                            SnpFPASEmpresa.Close()
                            SnpInstalacaoGPS.Close()


                            CType(cmdCancela, ISUControl).Visible = False

                            CType(pnlProgresso, VB6Label).Visible = False
                            CType(pnlProcesso, VB6Label).Visible = False

                            ChDir(locnmDir)

                            LocMantemFormAberto = False

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                            GoTo RestauraTela
                        End If

                        If SnpInstalacaoGPS("cdVerba").Value = 0 Then
                            supSMsgBox("Verba Sal.Maternidade para dedução, na parametrização da GPS, não encontrada para a empresa" & locEmpresas(locY).campo1 & ".", vbExclamation)
                            supVoltaCampo(sbbButtonBar)
                            snpEmpresa.Close()
                            SnpResponsavel.Close()
                            SnpInstalacaoGfip.Close()
                            SnpFPASEmpresa.Close()
                            SnpInstalacaoGPS.Close()


                            CType(cmdCancela, ISUControl).Visible = False

                            CType(pnlProgresso, VB6Label).Visible = False
                            CType(pnlProcesso, VB6Label).Visible = False

                            ChDir(locnmDir)

                            LocMantemFormAberto = False

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                            GoTo RestauraTela
                        End If
                        ' A null or zero Covid-19 verba is stored as 0.
                        LocCdVerbaCovid19 = If(Not IsNullOrZero(SnpInstalacaoGPS("CdVerbaCovid19").Value), SnpInstalacaoGPS("CdVerbaCovid19").Value, 0)


                        Dim locRec As DAORecordset

                        locCdAfastamentoMaternidade = 0

                        ' Finds the absence code whose hours-per-day verba equals the GPS cdVerba;
                        ' if none matches, locCdAfastamentoMaternidade stays 0.
                        glbSQL = "SELECT cdAfastamento FROM motivoAfastamentoIntervalo WHERE cdVerbaHorasDia = " & SnpInstalacaoGPS("cdVerba").Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, locRec) Then GoTo RestauraTela
                        If Not locRec.EOF Then
                            locCdAfastamentoMaternidade = locRec("cdAfastamento").Value
                        End If
                        locRec.Close()

                        'Exclui Gps Pendente
                        glbSQL = "Delete from GpsPendente "
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " VlTotal > " & supConverteNumeroFormatoAmericano(CDbl(Format6(SnpInstalacaoGPS("vlLimite").Value, "0.00", 0, 0)))

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpDateSet, glbPlataforma) Then GoTo RestauraTela

                        ' From here on, a failing statement does not stop the method: execution
                        ' continues with the next statement. Failures therefore have to be
                        ' detected through return values and the loccancela flag.
                        On Error Resume Next
                        LocMantemFormAberto = True

                        ' Clears the cancel flag, shows the progress panels and disables the
                        ' button bar so that the user cannot start a second generation while
                        ' DoEvents6 lets the screen refresh.
                        loccancela = 0

                        CType(pnlProcesso, VB6Label).Visible = True
                        CType(pnlProgresso, VB6Label).Visible = True
                        CType(pnlProcesso, VB6Label).Caption = "Selecionando"
                        If UBound6(locEmpresas, 1) > 1 Then
                            CType(pnlProcesso, VB6Label).Caption = CType(pnlProcesso, VB6Label).Caption & "-" & Format6(locEmpresas(locY).campo1, "0000", 0, 0)
                        End If

                        CType(pnlProcesso, System.Windows.Forms.Control).Refresh()
                        CType(pnlProgresso, VB6SSPanel).FloodPercent = 0
                        locPcProgresso = 0
                        LocCdContador = 0

                        DoEvents6()

                        sbbButtonBar.Buttons("Gera").Enabled = False
                        sbbButtonBar.Buttons("Atualiza").Enabled = False
                        CType(sbbButtonBar, ISUControl).Enabled = False

                        'Cria tabela Temporaria 
                        If Not CriaTabelaTemp(1) Then Resume Next


                        'Limpa a tabela Temporária 
                        glbSQL = "TRUNCATE TABLE " & LocNomeTabela

                        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.UpDateSet, glbPlataforma)

                        CType(pnlProcesso, VB6Label).Caption = "Preparando Dados"


                        If UBound6(locEmpresas, 1) > 1 Then
                            CType(pnlProcesso, VB6Label).Caption = CType(pnlProcesso, VB6Label).Caption & " - " & Format6(locEmpresas(locY).campo1, "0000", 0, 0)
                        End If


                        ' Table 2 is the tomador table in the company database. It is rebuilt for
                        ' each company before the employee selection, which reads from it.
                        If Not CriaTabelaTemp(2) Then Resume Next

                        'Limpa a tabela Temporária 
                        glbSQL = "TRUNCATE TABLE " & LocNomeTabelaTomador
                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpDateSet, glbPlataforma)

                        ' Stores one row per contract and tomador, taking the latest start and end
                        ' dates of the matching cedência periods.
                        glbSQL = "INSERT INTO " & LocNomeTabelaTomador & "("
                        glbSQL = glbSQL & "cdMatricula,"
                        glbSQL = glbSQL & "sqContrato,"
                        glbSQL = glbSQL & "TpInscricaoTomador,"
                        glbSQL = glbSQL & "NrInscricaoTomador,"
                        glbSQL = glbSQL & "cdEntidade,"
                        glbSQL = glbSQL & "dtInicio,"
                        glbSQL = glbSQL & "dtFim"
                        glbSQL = glbSQL & ")"

                        glbSQL = glbSQL & " SELECT"
                        glbSQL = glbSQL & "   Cdmatricula,"
                        glbSQL = glbSQL & "   Sqcontrato,"
                        glbSQL = glbSQL & "   Tpinscricaotomador,"
                        glbSQL = glbSQL & "   Nrinscricaotomador,"
                        glbSQL = glbSQL & "   Cdentidade,"
                        glbSQL = glbSQL & "   Max(Dtinicio) AS Dtinicio,"
                        glbSQL = glbSQL & "   Max(Dtfim)    AS Dtfim"
                        glbSQL = glbSQL & " FROM"
                        glbSQL = glbSQL & "   (              "

                        'seleciona os tomadores
                        glbSQL = glbSQL & "SELECT "
                        glbSQL = glbSQL & " Funcionario.cdMatricula, "
                        glbSQL = glbSQL & " Funcionario.sqContrato, "
                        glbSQL = glbSQL & " EntidadeExterna.TpInscricao AS TpInscricaoTomador, "
                        glbSQL = glbSQL & " EntidadeExterna.NrInscricao AS NrInscricaoTomador, "
                        glbSQL = glbSQL & " EntidadeExterna.CdEntidade, "
                        glbSQL = glbSQL & " HistoricoCedencia.dtInicio, "
                        glbSQL = glbSQL & " HistoricoCedencia.dtFim "
                        glbSQL = glbSQL & " FROM EntidadeExterna RIGHT JOIN (HistoricoCedencia RIGHT JOIN Funcionario "
                        glbSQL = glbSQL & " ON HistoricoCedencia.cdMatricula = Funcionario.cdMatricula"
                        glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = Funcionario.sqContrato) "
                        glbSQL = glbSQL & " ON EntidadeExterna.cdEntidade = HIstoricoCedencia.cdEntidade"
                        ' Includes contracts that are not ceded, and contracts ceded with
                        ' inPagamento 0. The period tests use the first and last day of the
                        ' competence. For an April competence, the last day is 1 month later minus
                        ' 1 day, which gives the 30th. Dates are sent as mm/dd/yyyy literals
                        ' between # signs.
                        glbSQL = glbSQL & " WHERE  ((HistoricoCedencia.inCedido = 0 OR HistoricoCedencia.inCedido IS NULL)"
                        'FC 30647 inicio
                        glbSQL = glbSQL & " AND  ((#" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                        glbSQL = glbSQL & " OR    (#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtInicio IS NULL"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtFim IS NULL)"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtFim < #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " OR dtInicio > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtCompetencia)), "mm/dd/yyyy", 0, 0) & "#)"

                        glbSQL = glbSQL & " OR ((HistoricoCedencia.inCedido = 1 and HistoricoCedencia.inPagamento =0)"
                        glbSQL = glbSQL & " AND  ((#" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                        glbSQL = glbSQL & " OR    (#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtInicio IS NULL"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtFim IS NULL)"
                        glbSQL = glbSQL & " OR HistoricoCedencia.DtFim < #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " OR dtInicio > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtCompetencia)), "mm/dd/yyyy", 0, 0) & "#)"

                        'FC 30647 FIM
                        glbSQL = glbSQL & ") Tomador "

                        glbSQL = glbSQL & " GROUP BY"
                        glbSQL = glbSQL & "   Cdmatricula,"
                        glbSQL = glbSQL & "   Sqcontrato,"
                        glbSQL = glbSQL & "   Tpinscricaotomador,"
                        glbSQL = glbSQL & "   Nrinscricaotomador,"
                        glbSQL = glbSQL & "   Cdentidade"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpDateSet, glbPlataforma) Then GoTo RestauraTela

                        ' retira os tomadores que não estao nas datas
                        glbSQL = "UPDATE " & LocNomeTabelaTomador
                        glbSQL = glbSQL & " SET "
                        glbSQL = glbSQL & " tpInscricaoTomador = null,"
                        glbSQL = glbSQL & " nrInscricaoTomador = null,"
                        glbSQL = glbSQL & " cdEntidade = null,"
                        glbSQL = glbSQL & " dtInicio = null,"
                        glbSQL = glbSQL & " dtFim = null"


                        'FC 30647 INICIO

                        glbSQL = glbSQL & " WHERE dtFim < #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " OR dtInicio > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"

                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UpDateSet, glbPlataforma)
                        'FC 30647 FIM


                        CType(pnlProgresso, VB6SSPanel).FloodPercent = 0

                        If UBound6(locEmpresas, 1) > 1 Then
                            CType(pnlProcesso, VB6Label).Caption = "Selecionando" & "-" & Format6(locEmpresas(locY).campo1, "0000", 0, 0)
                        Else
                            CType(pnlProcesso, VB6Label).Caption = "Selecionando"
                        End If


                        ' Uses the main organogram for the lotação mask. The mask length is the
                        ' length of Monta_Lotacao at the larger of the totalisation and page-break
                        ' levels, and it stays 0 when both levels are 0.
                        dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

                        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

                        X = dadosSelecaoFuncionario.nrNivelTotalizacao
                        If dadosSelecaoFuncionario.nrNivelSaltoPagina > X Then
                            X = dadosSelecaoFuncionario.nrNivelSaltoPagina
                        End If

                        locTamanhoMascara = 0
                        If X > 0 Then
                            locTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), X))
                        End If

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                        ' A work table named "Work" plus the timer formatted to six digits is
                        ' built when the selection's end month differs from glbDtRef, or when
                        ' cedência or função filters are on. For example, a timer of 3725 gives
                        ' Work003725.
                        S = "Funcionario"

                        If CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) _
                              Or dadosSelecaoFuncionario.inCedencia _
                              Or dadosSelecaoFuncionario.inFuncao Then

                            S = "Work" & Format6(Timer6(), "000000", 0, 0)
                            subTabWorkFuncionarioCriacao(S, dadosSelecaoFuncionario, False, False, False)
                        End If


                        ' Adds computed columns to each selected row. In a rectifying run these
                        ' are whether the contract had a complementary calculation, whether base
                        ' verbas exist, and its previous record-30 text. Otherwise the first two
                        ' are 0 and the previous record is 4000 spaces.
                        glbSQL = "SELECT SelecaoFuncionarios.* "
                        glbSQL = glbSQL & ", "
                        If optTipoSEFIP1.Value Then
                            glbSQL = glbSQL & funRetornaSQLVerificacaoRetificadora()
                        Else
                            glbSQL = glbSQL & "0 "
                        End If
                        glbSQL = glbSQL & " AS idMatriculaCalculoComplementar, "
                        If optTipoSEFIP1.Value Then
                            glbSQL = glbSQL & funRetornaSQLVerificacaoVerbasBaseRetif()
                        Else
                            glbSQL = glbSQL & "0 "
                        End If
                        glbSQL = glbSQL & " AS idExistemVerbasBaseRetificacao, "
                        If optTipoSEFIP1.Value Then

                            glbSQL = glbSQL & "COALESCE("

                            glbSQL = glbSQL & "("

                            glbSQL = glbSQL & "SELECT TOP 1 SEFIPHistorico.cdRegistro "

                            ' Takes the record-30 text stored for the same contract in the
                            ' previous generation of this company, read from the grouping
                            ' company's database. COALESCE returns 4000 spaces when there is none.
                            glbSQL = glbSQL & "FROM (SELECT * FROM " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIPHistorico WHERE tpRegistro = 30) as SEFIPHistorico "

                            glbSQL = glbSQL & "INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIP_HISTORICO_COMPETENCIA_EMPRESA as SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                            glbSQL = glbSQL & "ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.pkid = SEFIPHistorico.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                            glbSQL = glbSQL & " WHERE SEFIPHistorico.Fk_sefip_historico_competencia = " & glfpkGeracaoAnterior
                            glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.CD_EMPRESA = " & glfcdEmpresa
                            glbSQL = glbSQL & " AND SEFIPHistorico.cdMatricula = SelecaoFuncionarios.cdMatricula "
                            glbSQL = glbSQL & " AND SEFIPHistorico.sqContrato = SelecaoFuncionarios.sqContrato "

                            glbSQL = glbSQL & "), SPACE(4000)) "
                        Else
                            glbSQL = glbSQL & " space(4000) "
                        End If
                        glbSQL = glbSQL & " as cdRegistroAnterior, "

                        ' IndConselheiroCI is 1 for category 13 with a positive cdCI when the
                        ' competence is on or after the fixed date in the SQL; the employee loop
                        ' uses the flag to process paired rows.
                        glbSQL = glbSQL & "  (CASE"
                        glbSQL = glbSQL & "     WHEN "
                        glbSQL = glbSQL & "        (SELECAOFUNCIONARIOS.CdCategoriaTrabalhador = 13) AND"
                        glbSQL = glbSQL & "        (SELECAOFUNCIONARIOS.cdCI > 0) AND "
                        glbSQL = glbSQL & "        (CAST(" & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) & " AS DATE ) >= CAST('02/01/2015' AS DATE ))"
                        glbSQL = glbSQL & "        THEN 1"
                        glbSQL = glbSQL & "        ELSE 0"
                        glbSQL = glbSQL & "  END) AS IndConselheiroCI"

                        glbSQL = glbSQL & " FROM ("

                        ' realiza o procedimento semelhante a criarScript do EntidadesFechadas
                        locSqlUniaoRescisaoComTomador = funRetornaSQLRescisoesComplementaresComeSemV3(locDtCompetencia, False, ESFil, S)
                        If Trim(locSqlUniaoRescisaoComTomador) <> "" Then glbSQL = glbSQL & locSqlUniaoRescisaoComTomador
                        If optTipoSEFIP1.Value Then
                            locSqlUniaoRescisaoComTomador = ""
                            locSqlUniaoRescisaoComTomador = funRetornaSQLRescisoesComplementaresComeSemV3(locDtCompetencia, True, ESFil, S)
                            If Trim(locSqlUniaoRescisaoComTomador) <> "" Then
                                glbSQL = glbSQL & " UNION "
                                glbSQL = glbSQL & locSqlUniaoRescisaoComTomador
                            End If
                        End If
                        glbSQL = glbSQL & " ) as SelecaoFuncionarios "

                        ' Ordering by contract (and by calculation type in a rectifying run)
                        ' groups each contract's rows together for subProcessaFuncionarios.
                        glbSQL = glbSQL & " order by cdMatricula, sqContrato"

                        If optTipoSEFIP1.Value Then
                            glbSQL = glbSQL & " , tpcalculo"
                        End If

                        ' Rewrites the query to read from the work table instead of Funcionario.
                        If S <> "Funcionario" Then
                            glbSQL = subTabWorkFuncionarioSubstituicao(S, glbSQL)
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFuncionario) Then GoTo RestauraTela

                        ' Checks the cancel flag after the long query, so that a cancel requested
                        ' during DoEvents6 stops before any rows are processed.
                        If loccancela Then GoTo Cancela

                        If Not snpFuncionario.EOF Then
                            ' Sets the progress step per row. For example, 400 rows give 0.25
                            ' percent per row.
                            locPcProgresso = 100 / snpFuncionario.RecordCount
                            subProcessaFuncionarios()
                        End If
                        snpFuncionario.Close()

                        ' Autonomous workers are never selected for a 13th-salary competence or
                        ' for recolhimento codes 7, 317, 327 and 337.
                        If chkCompetencia13.Value Then
                        Else
                            Select Case Val(CType(MskCdRecolhimento, ISUControl).Text)
                                Case 7, 317, 327, 337 '#32689 Novo código 337
                                'Não trabalha com AUTÔNOMOS
                                Case Else
                                    'Dados dos autônomos
                                    glbSQL = "SELECT SelecaoAutonomos.*, "
                                    If optTipoSEFIP1.Value Then

                                        glbSQL = glbSQL & "COALESCE("

                                        glbSQL = glbSQL & "("

                                        glbSQL = glbSQL & "SELECT TOP 1 SEFIPHistorico.cdRegistro "

                                        glbSQL = glbSQL & "FROM (SELECT * FROM " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIPHistorico WHERE tpRegistro = 30) as SEFIPHistorico "

                                        glbSQL = glbSQL & "INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIP_HISTORICO_COMPETENCIA_EMPRESA as SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & "ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA.pkid = SEFIPHistorico.fk_SEFIP_HISTORICO_COMPETENCIA_EMPRESA "
                                        glbSQL = glbSQL & " WHERE SEFIPHistorico.Fk_sefip_historico_competencia = " & glfpkGeracaoAnterior
                                        glbSQL = glbSQL & " AND SEFIP_HISTORICO_COMPETENCIA_EMPRESA.CD_EMPRESA = " & glfcdEmpresa
                                        ' An autonomous worker's previous record is matched by
                                        ' entity code against cdMatricula, with contract 0.
                                        glbSQL = glbSQL & " AND SEFIPHistorico.cdMatricula = SelecaoAutonomos.cdEntidade "
                                        glbSQL = glbSQL & " AND SEFIPHistorico.sqContrato = 0 "

                                        glbSQL = glbSQL & "), SPACE(4000)) "
                                    Else
                                        glbSQL = glbSQL & "space(4000) "
                                    End If
                                    glbSQL = glbSQL & "as cdRegistroAnterior, "
                                    glbSQL = glbSQL & "   0 AS IndConselheiroCI"

                                    glbSQL = glbSQL & " FROM ("

                                    glbSQL = glbSQL & "SELECT DISTINCT "
                                    glbSQL = glbSQL & "Empresa.TpInscricao as TpInscricao, "
                                    glbSQL = glbSQL & "Empresa.NrInscricao as NrInscricao, "
                                    glbSQL = glbSQL & "      Filial.Nrinscricao                         AS Nrinscricaofilial,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrinscricao                AS Cdci,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrcampo1                   AS Cdgrupocbocargo,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrcampo2                   AS Cdcbocargo,"
                                    glbSQL = glbSQL & "      Entidadeexternapagamento.Cdfilialpagamento AS Cdfilial,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdagentenocivo,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Dsendereco,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdbairro,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdcep,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nmentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Naentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Dscomplemento,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrendereco,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrfone,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrinscricaoestadual,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Email,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrfonefax,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdmunicipio,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdpais,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cduf,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdlogradouro,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrsegmento,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrbancocontacorrente,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nragenciacontacorrente,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrcontacorrente,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrcaixapostal,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdcategoriatrabalhador,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Inconsiderasefip,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nmorgaoidentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Sgestadoidentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nridentidade,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Incooperativa,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdpessoa,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Inprodutorrural,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Cdregistrotrab,"
                                    glbSQL = glbSQL & "      Entidadeexterna.Nrdigcontacorrente,"
                                    glbSQL = glbSQL & "      '01/01/1900' as dtPagamentoResc"

                                    glbSQL = glbSQL & " FROM Empresa, EntidadeExterna, EntidadeExternaPagamento, Filial"
                                    glbSQL = glbSQL & " WHERE (EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade)"
                                    glbSQL = glbSQL & " AND   (EntidadeExternaPagamento.cdFilialPagamento = Filial.CdFilial) "
                                    glbSQL = glbSQL & " AND  (EntidadeExternaPagamento.cdLocal > 0) "

                                    glbSQL = glbSQL & " and (EntidadeExterna.CdCategoriaTrabalhador = 13"
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 14"
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 15"
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 16"
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 17"
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 18"
                                    '**************CI 
                                    glbSQL = glbSQL & "  OR  EntidadeExterna.CdCategoriaTrabalhador = 23"
                                    '******************
                                    glbSQL = glbSQL & ")"

                                    glbSQL = glbSQL & " AND  (EntidadeExternaPagamento.vlBruto > 0 "
                                    glbSQL = glbSQL & "  OR   EntidadeExternaPagamento.vlDescontoContribuicao > 0) "

                                    glbSQL = glbSQL & " AND (EntidadeExterna.inConsideraSefip = -1)"

                                    glbSQL = glbSQL & " AND (month(EntidadeExternaPagamento.dtPagamento) = " & Month(locDtCompetencia)
                                    glbSQL = glbSQL & " and year(EntidadeExternaPagamento.dtPagamento) = " & Year(locDtCompetencia)

                                    glbSQL = glbSQL & ")"

                                    glbSQL = glbSQL & ") AS SelecaoAutonomos "

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpAutonomo) Then
                                        GoTo RestauraTela
                                    End If

                                    If Not snpAutonomo.EOF Then
                                        ProcessaAutonomo()
                                    End If
                                    snpAutonomo.Close()

                            End Select
                        End If

                        If loccancela = True Then
                            GoTo Cancela
                        End If
                        ' Reads the work table filled above. The sort order (inscription, filial,
                        ' tomador, classification, PIS, admission and so on) is what the loop
                        ' below depends on to detect company and tomador breaks and to group each
                        ' worker's rows.
                        glbSQL = "SELECT "
                        glbSQL = glbSQL & LocNomeTabela & ".*, "
                        glbSQL = glbSQL & "  (CASE"
                        glbSQL = glbSQL & "     WHEN "
                        glbSQL = glbSQL & "        (" & LocNomeTabela & ".CdCategoriaTrabalhador = 13) AND"
                        glbSQL = glbSQL & "        (" & LocNomeTabela & ".NrPis > 0) AND "
                        glbSQL = glbSQL & "        (" & LocNomeTabela & ".sqContrato > 0) AND "
                        glbSQL = glbSQL & "        (" & LocNomeTabela & ".cdPessoa > 0) AND "
                        glbSQL = glbSQL & "        (CAST(" & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) & " AS DATE ) >= CAST('02/01/2015' AS DATE ))"
                        glbSQL = glbSQL & "        THEN 1"
                        glbSQL = glbSQL & "        ELSE 0"
                        glbSQL = glbSQL & "  END) AS IndConselheiroCI"

                        glbSQL = glbSQL & " FROM " & LocNomeTabela

                        glbSQL = glbSQL & " ORDER BY  "
                        glbSQL = glbSQL & LocNomeTabela & ".TpInscricao, "
                        glbSQL = glbSQL & LocNomeTabela & ".NrInscricao, "
                        glbSQL = glbSQL & LocNomeTabela & ".NrInscricaoFilial, "
                        glbSQL = glbSQL & LocNomeTabela & ".TpInscricaoTomador, "
                        glbSQL = glbSQL & LocNomeTabela & ".NrInscricaoTomador, "
                        glbSQL = glbSQL & LocNomeTabela & ".CdClassificacao, "
                        glbSQL = glbSQL & LocNomeTabela & ".NrPis, "
                        glbSQL = glbSQL & LocNomeTabela & ".DtAdmissao, "
                        glbSQL = glbSQL & LocNomeTabela & ".CdCategoriaTrabalhador, "
                        glbSQL = glbSQL & LocNomeTabela & ".CdRegistro, "
                        glbSQL = glbSQL & LocNomeTabela & ".NrSequencia,"
                        glbSQL = glbSQL & LocNomeTabela & ".cdCategoriaTrabalhador_eSocial "


                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.ForwardRecordSet, glbPlataforma, snpFuncionario) Then GoTo RestauraTela
                        'Cria clsContainer para a consulta
                        glfContainerFuncionario = New clsContainer

                        'carrega name form
                        CarregaSQL_GPWork(glbSQL, glfContainerFuncionario)

                        ' With no rows, the company's stored movement is removed and the loop
                        ' moves to the next company. Continue For skips
                        ' GravaSEFIPHistoricoAgrupada for this company; if the removal fails, the
                        ' transaction is rolled back.
                        If snpFuncionario.EOF Then
                            If Not funRemoveMovimentoEmpresa() Then
                                supRollback()
                                GoTo RestauraTela
                            Else
                                Continue For
                            End If

                        End If


                        If UBound6(locEmpresas, 1) > 1 Then
                            CType(pnlProcesso, VB6Label).Caption = "Gerando SEFIP" & "-" & Format6(locEmpresas(locY).campo1, "0000", 0, 0)
                        Else
                            CType(pnlProcesso, VB6Label).Caption = "Gerando SEFIP"
                        End If
                        CType(pnlProcesso, System.Windows.Forms.Control).Refresh()
                        CType(pnlProgresso, VB6SSPanel).FloodPercent = 0

                        locPcProgresso = 0
                        LocCdContador = 0


                        'Inicializa as Variaveis
                        LocRegistro00 = ""
                        LocRegistro20 = ""
                        LocRegistro21 = ""
                        LocRegistro30 = ""
                        LocRegistro10 = ""
                        locRegistro12 = ""
                        LocRegistro20Ant = ""
                        locPcProgresso = 100 / snpFuncionario.RecordCount
                        locAberto = 0
                        locVlCampo5Reg12 = 0
                        LocPisAnt = 0
                        LocdtAdmissaoAnt = "0"
                        ' Removes any movement already stored for this company before writing the
                        ' new one; on failure, the transaction is rolled back and the run ends.
                        If Not funRemoveMovimentoEmpresa() Then
                            supRollback()
                            GoTo RestauraTela
                        End If

                        ' For a December competence, the company's 13th-salary payment date is
                        ' looked up; when its month is not December, the 20th of December of the
                        ' competence year is used instead.
                        If Month(locDtCompetencia) = 12 Then
                            LocdtPagamento13Empresa = BuscaDataPagto13(0, 0)
                            If Month(Me.LocdtPagamento13Empresa) <> 12 Then
                                LocdtPagamento13Empresa = "20/12/" & Year(locDtCompetencia)
                            End If
                        End If

                        While Not snpFuncionario.EOF
                            glfCdUltimaModalidade = 0

                            ' Cancellation inside the loop rolls back the writes made so far and
                            ' leaves through Cancela.
                            If loccancela = True Then
                                supRollback()

                                GoTo Cancela
                            End If

                            ' Category 1 rows with tpFGTS "N" are skipped entirely.
                            If snpFuncionario("cdCategoriaTrabalhador").Value = 1 Then
                                If snpFuncionario("tpFGTS").Value = "N" Then GoTo ProximoFunc

                            End If

                            ' Before the first written row, the file header (00) and the company
                            ' header (10) are built, together with the rural production value and
                            ' record 12. When tomadores are generated, records 20 and 21 are built
                            ' as well.
                            If Not locGravouReg00 Then
                                GravaHeaderArquivoReg00()
                                GravaHeaderEmpresaReg10()


                                'Calcula o Produtor Rural
                                VlProducaoRural = 0

                                VlProducaoRural = funRetornaValorProdutorRural(snpFuncionario("cdMatricula").Value, Month(mskdtCompetencia.FormattedText), Year(mskdtCompetencia.FormattedText))


                                GravaRegistro12()
                                ' Grava Tomador
                                If locGeraTomador Then
                                    GravaRegistro20()
                                    GravaRegistro21()
                                End If

                            End If


                            ' A row with the same inscription type and filial inscription as the
                            ' current break keeps the current company headers. Any change calls
                            ' RegravaValorApurado for the finished block and builds new 10 and 12
                            ' records.
                            If locTpInscricaoQuebra = snpFuncionario("tpInscricao").Value Then
                                If locInscricaoQuebra = snpFuncionario("NrInscricaoFilial").Value Then
                                    GoTo VerificaTomador
                                End If
                                RegravaValorApurado()
                                GravaHeaderEmpresaReg10()

                                'Calcula o Produtor Rural
                                VlProducaoRural = 0
                                VlProducaoRural = funRetornaValorProdutorRural(snpFuncionario("cdMatricula").Value, Month(mskdtCompetencia.FormattedText), Year(mskdtCompetencia.FormattedText))

                                GravaRegistro12()

                            Else

                                RegravaValorApurado()
                                GravaHeaderEmpresaReg10()

                                'Calcula o Produtor Rural
                                VlProducaoRural = 0
                                VlProducaoRural = funRetornaValorProdutorRural(snpFuncionario("matricula").Value, Month(mskdtCompetencia.FormattedText), Year(mskdtCompetencia.FormattedText))


                                GravaRegistro12()

                            End If

' The same break rule applies to the tomador: a changed inscription type or number closes the
' block and builds new 20 and 21 records.
VerificaTomador:
                            ' Grava Tomador
                            If locGeraTomador Then
                                If loctpInscricaoTomador = snpFuncionario("TpInscricaoTomador").Value Then
                                    If locInscricaoTomador = snpFuncionario("nrInscricaoTomador").Value Then
                                        GoTo VerificaEstagiorioAutonomo
                                    End If

                                    RegravaValorApurado()

                                    GravaRegistro20()
                                    GravaRegistro21()

                                Else
                                    RegravaValorApurado()

                                    GravaRegistro20()
                                    GravaRegistro21()

                                End If
                            End If

VerificaEstagiorioAutonomo:

                            ' Consumes the consecutive rows of classification 1 and builds record
                            ' 13 for each, except those whose alteration code is 999.
                            While snpFuncionario("CdClassificacao").Value = 1
                                If snpFuncionario("CdAlteracao").Value = 999 Then
                                Else

                                    GravaRegistro13()

                                End If

                                snpFuncionario.MoveNext()
                                LocCdContador += 1
                                CType(pnlProgresso, VB6SSPanel).FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)
                            End While


                            ' Consumes the consecutive rows of classification 2, building record
                            ' 14 only for alteration code 999; the progress bar is capped at 100.
                            While snpFuncionario("CdClassificacao").Value = 2
                                If snpFuncionario("CdAlteracao").Value = 999 Then
                                    GravaRegistro14()
                                End If
                                snpFuncionario.MoveNext()
                                LocCdContador += 1
                                CType(pnlProgresso, VB6SSPanel).FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)
                            End While

                            ' Once a tomador record exists, the pending 00, 10 and 12 records are
                            ' written first. Their keys are the layout fields 2 and 3 cut from the
                            ' record text, and the buffers are cleared so that each record is
                            ' written once.
                            If LocRegistro20 <> "" Then
                                If LocRegistro10 <> "" Then
                                    If LocRegistro00 <> "" Then
                                        GravaMovimento(0, 0, 0, "", LocRegistro00, 0, 0)

                                    End If

                                    If LocRegistro10 <> "" Then
                                        GravaMovimento(10, 0, 0, Mid(LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), LocRegistro10, locEmpresas(locY).campo1, 0)

                                    End If

                                    If locRegistro12 <> "" Then
                                        GravaMovimento(12, 0, 0, Mid(locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) & Mid(locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), locRegistro12, locEmpresas(locY).campo1, 0)

                                    End If

                                    LocRegistro00 = ""
                                    LocRegistro10 = ""
                                    locRegistro12 = ""
                                End If

                                ' Record 20 is written only when it differs from the last one
                                ' written, so repeated tomador headers within a company are not
                                ' duplicated; record 21 is written whenever it is present.
                                If LocRegistro20 <> LocRegistro20Ant Then
                                    GravaMovimento(20, 0, 0, Mid(LocRegistro20, Layout20(2).PosIni, Layout20(2).Tamanho) & Mid(LocRegistro20, Layout20(3).PosIni, Layout20(3).Tamanho) & Mid(LocRegistro20, Layout20(4).PosIni, Layout20(4).Tamanho) & Mid(LocRegistro20, Layout20(5).PosIni, Layout20(5).Tamanho), LocRegistro20, locEmpresas(locY).campo1, 0)

                                End If

                                LocRegistro20Ant = LocRegistro20

                                LocRegistro20 = ""

                                If LocRegistro21 <> "" Then
                                    GravaMovimento(21, 0, 0, Mid(LocRegistro21, Layout21(2).PosIni, Layout21(2).Tamanho) & Mid(LocRegistro21, Layout21(3).PosIni, Layout21(3).Tamanho) & Mid(LocRegistro21, Layout20(4).PosIni, Layout21(4).Tamanho) & Mid(LocRegistro21, Layout21(5).PosIni, Layout21(5).Tamanho), LocRegistro21, locEmpresas(locY).campo1, 0)

                                    LocRegistro21 = ""
                                End If
                            End If

                            'seleciona verbas para trabalhador
                            If snpFuncionario("CdClassificacao").Value <> 4 Then
                                GoTo ProximoFunc
                            End If

                            locVlTotalParcelaDecimo_1400 = 0

                            'Escolhe os afastamentos que serao processados
                            VerificaAfastamentos()


                            Dim locMatriculaCII As String = ""

                            ' For a CI board member, the code looks at the next row. When it has
                            ' the same PIS and the same flag, the PIS is kept and the cursor stays
                            ' on the second row, so both are accumulated together. Otherwise the
                            ' cursor moves back; at the end of the recordset it moves to the last
                            ' row and the PIS is cleared.
                            If snpFuncionario("IndConselheiroCI").Value = 1 Then

                                locMatriculaCII = snpFuncionario("nrPis").Value

                                snpFuncionario.MoveNext()
                                If snpFuncionario.EOF Then
                                    snpFuncionario.MoveLast(0)
                                    locMatriculaCII = ""
                                Else
                                    If snpFuncionario("nrPis").Value = locMatriculaCII And snpFuncionario("IndConselheiroCI").Value = 1 Then
                                    Else
                                        locMatriculaCII = ""
                                        snpFuncionario.MovePrevious()
                                    End If
                                End If
                            End If
                            ' In a rectifying run, a complementary calculation for a contract with
                            ' a complementary calculation accumulates verbas using the contract's
                            ' last complementary rescission competence. All other rows use the
                            ' current competence.
                            If optTipoSEFIP1.Value Then
                                If snpFuncionario("tpCalculo").Value = TipoCalculo.ModalidadeComplementar And snpFuncionario("idMatriculaCalculoComplementar").Value Then
                                    AcumulaVerbasPersonalizadas(funRetornaUltCompetenciaRescisaoComp(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value), "")
                                Else
                                    AcumulaVerbasPersonalizadas(locDtCompetencia, locMatriculaCII)

                                End If
                            Else
                                AcumulaVerbasPersonalizadas(locDtCompetencia, locMatriculaCII)

                            End If

                            ' Builds record 30 from the accumulated verbas and then processes
                            ' record 32 for the same worker.
                            GravaRegistro30()

                            ProcessaRegistro32()
ProximoFunc:

                            ' Common advance point for skipped rows; DoEvents6 keeps the screen
                            ' and the cancel button responsive.
                            snpFuncionario.MoveNext()
                            LocCdContador += 1
                            CType(pnlProgresso, VB6SSPanel).FloodPercent = If(LocCdContador * locPcProgresso > 100, 100, LocCdContador * locPcProgresso)
                            DoEvents6()
                        End While


                        ' Closes this company's FPAS and employee recordsets and deletes the work
                        ' table when one was created for this company.
                        SnpFPASEmpresa.Close()
                        snpFuncionario.Close()

                        If S <> "Funcionario" Then
                            subTabWorkFuncionarioDelecao(S)
                        End If
                    Else
                        supSMsgBox(CType(glbItemSelect, String), vbExclamation)
                        GoTo Retorno
                    End If
                End If
                ' Records the grouped history for the company; a company with no rows skips this
                ' through Continue For.
                GravaSEFIPHistoricoAgrupada()
            Next locY

            CType(cmdCancela, ISUControl).Enabled = False

            snpEmpresa.Close()
            SnpResponsavel.Close()
            SnpInstalacaoGfip.Close()
            SnpInstalacaoGPS.Close()


            ' Restores the saved selection and the original database handles, then clears the
            ' saved copies.
            dadosSelecaoFuncionario = loc

            glbDataBaseEmpresa = glfDataBaseEmpresaPrinc
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCPrinc

            glfDataBaseEmpresaPrinc = Nothing
            glfDataBaseEmpresaODBCPrinc = Nothing

            ' Closes the file with record 90: "90", 51 nines, 306 spaces and "*", which is 360
            ' characters.
            If locGravouReg00 Then

                locRegistro = "90"
                locRegistro = locRegistro & String6(51, "9")
                locRegistro = locRegistro & String6(306, " ")
                locRegistro = locRegistro & "*"
                GravaMovimento(90, 0, 0, "999999999999999", locRegistro, 0, 0)

                ' Record 12 keeps the larger of the grouped total and the last company's total
                ' before the final RegravaValorApurado.
                If locVlCampo5Reg12Agrupada > locVlCampo5Reg12 Then
                    locVlCampo5Reg12 = locVlCampo5Reg12Agrupada
                End If
                RegravaValorApurado()

                ' A failed rectification check goes to Cancela instead of writing files. In a
                ' rectifying run, the complementary-calculation contracts are then updated.
                If Not VerificaRetificacao(S) Then GoTo Cancela

                If optTipoSEFIP1.Value Then
                    If Not funAtualizaMatriculasCalculoComplementar() Then GoTo RestauraTela
                End If


            Else

                ' If no header was written, no row qualified for any company, so the run reports
                ' that there is no data.
                GoTo SemDados
            End If

        End If


' Reached by fall-through from both branches; writes the SEFIP files for the competence and the
' 13th-salary flag into the company folder.
ProcessoEncerrado:
        GravaArquivosSEFIP(locnmDir, CType(mskdtCompetencia, ISUControl).Text, chkCompetencia13.Value)
        FileClose6(1)
        supSMsgBox("Processo de geração da SEFIP concluída.", vbInformation)
        GoTo FimCmdGeraClick

SemDados:
        supSMsgBox("Não há dados para processamento.", vbExclamation)
        FileClose6(1)
        GoTo FimCmdGeraClick

' Cancel path: closes the loop recordsets and continues into Retorno for the shared cleanup.
Cancela:
        LocMantemFormAberto = False
        snpFuncionario.Close()
        SnpFPASEmpresa.Close()
        SnpInstalacaoGPS.Close()

' Shared cleanup for cancellation and for a company that failed to open. It restores the original
' handles, closes the recordsets, drops the work and temporary tables, hides the progress controls
' and clears the form. It skips the log written at FimCmdGeraClick.
Retorno:
        glbDataBaseEmpresa = glfDataBaseEmpresaPrinc
        glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCPrinc

        glfDataBaseEmpresaPrinc = Nothing
        glfDataBaseEmpresaODBCPrinc = Nothing

        snpEmpresa.Close()
        SnpResponsavel.Close()
        SnpInstalacaoGfip.Close()
        If S <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(S)
        End If
        ExcluiTabelaTemp()
        CType(cmdCancela, ISUControl).Visible = False

        CType(pnlProgresso, VB6Label).Visible = False
        CType(pnlProcesso, VB6Label).Visible = False

        ChDir(locnmDir)

        supLimpaForm(Form)

        GoTo FimCmdGera


' Normal end: logs the run with the file type (tomador or worker), the competence and the
' recolhimento code, then clears the form and drops the temporary tables.
FimCmdGeraClick:

        Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERAFGTS-Opção:Simular GERAFGTS-Sefip:" & If(locGeraTomador, "Tomador", "Trabalhador") & _
                               ";dtCompetencia:" & CType(mskdtCompetencia, ISUControl).Text & _
                               ";cdRecolhimento:" & CType(MskCdRecolhimento, ISUControl).Text)
        supLimpaForm(Form)
        ExcluiTabelaTemp()

        CType(cmdCancela, ISUControl).Visible = False

        CType(pnlProgresso, VB6Label).Visible = False
        CType(pnlProcesso, VB6Label).Visible = False

        ChDir(locnmDir)
FimCmdGera:
        LocMantemFormAberto = False

' Final step of every exit path: unlocks the frames and restores the default cursor.
RestauraTela:
        subHabilitaDesabilitaFramesCampos(True)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Error handler block: restores the screen and the original database handles. supVerificaErro then
' decides whether to retry the failing statement (1) or clear the form and leave (2).
Vr:
        subHabilitaDesabilitaFramesCampos(True)

        glbDataBaseEmpresa = glfDataBaseEmpresaPrinc
        glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCPrinc

        LocMantemFormAberto = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
        End Select
    End Sub

End Class
