' Prints GPS guides for the competence month typed on the form, from the button-bar print action.
' It first checks the installation and FPAS parameters, then chooses one of three groupings: one
' guide per lotação at the header level, one company-wide guide (or one per tomador row), or one
' guide per filial. In each case CalculaGPSEmpresa fills glbGuiaGPS, its rows are summed into the
' class-level loc* totals, and ImprimeGPS prints the copies. Pending guides are marked as emitted
' when the total passes the vlLimite read from SnpInstalGPS, which stays open for the whole run. A
' single report job is opened on the first printed guide and closed at the end, and the Fim and
' Sai labels handle the shared cleanup.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Public Class clrEmissaoGps
    Inherits SULibrary.SUControlador

#Region "Declaração de Eventos"
    ''' <summary>
    ''' Exits taken with Exit Sub skip the cleanup at Fim and Sai. GoTo Fim clears the form and
    ''' drops the temporary table. GoTo Sai drops the table but leaves the form as it is.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        ' These totals and flags are fields of the class, not locals, so they are zeroed here;
        ' otherwise values from an earlier print would carry into this run.
        locIndNivel = 0
        locVlINSSPendente = 0
        locVlINSSAcumulado = 0
        locVlINSSMes = 0
        locVlINSSEmpresaMes = 0
        locVlINSSEmpresaAcumulado = 0
        locVlINSSRATMes = 0
        locVlINSSRATAcumulado = 0
        locVlEntidadesPendente = 0
        locVlEntidadesAcumulado = 0
        locVlEntidadesMes = 0
        locVljurosMultaPendente = 0
        locVljurosMultaAcumulado = 0
        locVljurosMultaMes = 0
        locVlTotalPendente = 0
        locVlTotalAcumulado = 0
        locVlTotalMes = 0
        locVlTotalParcelaDecimo = 0
        locVlParcelaDecimo = 0
        locMatriculaAnt = 0
        locSeqAnt = 0
        locAbriuRelatorio = False
        locProcessandoPendente = False

        ' ReDim without Preserve creates a fresh, zeroed array with indices 0 to 11, which is
        ' twelve slots.
        ReDim locTotalGeral(11)

        ' All three conditions must hold to block the print: the typed month is the reference
        ' month glbDtRef, the 13th-salary box is unchecked, and VerificaCalculoFechado(0, 9) is
        ' false. The And operator does not short-circuit, so VerificaCalculoFechado runs even when
        ' the months differ.
        If Not VerificaCalculoFechado(0, 9) And glbDtRef = ("01/" & mskdtCompetencia.FormattedText) And chkCompetencia13.Value = 0 Then
            supSMsgBox("Não existe Cálculo Total Fechado!", vbOKOnly + vbExclamation)
            Exit Sub
        End If

        ' The analytic (detailed) mode needs a temporary table. It is removed by ExcluiTabelaTemp
        ' at the Sai label, which every path through Fim or Sai reaches.
        If dadosSelecaoFuncionario.inAnalitico Then
            If Not CriaTabelaTemp() Then
                Resume Next
            End If
        End If

        ' The first character of the activity-type combo text becomes the TpAtividade filter in
        ' the FPAS queries below, so the combo must be filled.
        If Not supCampoPreenchido(CboTpAtividade) Then
            Exit Sub
        End If

        ' Only the first row of InstalacaoGPS is read. This recordset stays open to the end
        ' because its vlLimite field is compared against every printed total.
        glbSQL = "SELECT * from InstalacaoGPS "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, SnpInstalGPS) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If SnpInstalGPS.EOF Then
            supSMsgBox("Instalação de GPS/Geral não encontrada!", vbOKOnly + vbExclamation)
            GoTo Fim
        End If

        ' A null or zero limit stops the run, because every "mark as emitted" test below compares
        ' against this value.
        If IsNullOrZero(SnpInstalGPS!vlLimite.Value) = True Then
            supSMsgBox("Limite de recolhimento da GPS na parametrização deve ser informado!", vbOKOnly + vbExclamation)
            GoTo Fim
        End If

        ' Reads the FPAS row for the company's own inscription. CDbl turns locInscricao into a
        ' number, so leading zeros do not appear in the SQL literal; for example, "0012" is sent
        ' as 12.
        glbSQL = "SELECT * from InstalacaoFpas where "
        glbSQL = glbSQL & "TpAtividade = " & Chr(34) & VB.Left(CboTpAtividade.Text, 1) & Chr(34)
        glbSQL = glbSQL & " AND NrInscricao = " & CDbl(locInscricao)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, SnpFPASEmpresa) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If SnpFPASEmpresa.EOF Then
            supSMsgBox("Instalação de GPS/FPAS Empresa não encontrada, verifique Inscrição da Empresa com a Filial!", vbOKOnly + vbExclamation)
            GoTo Fim
        End If

        ' In tomador mode there must be an FPAS row for some other inscription. The recordset is
        ' only checked for existence and then closed; LeFpasTomador performs the real read later,
        ' once per tomador.
        If optinGeraTomador.Value = True Then
            glbSQL = "SELECT * from InstalacaoFpas where "
            glbSQL = glbSQL & "TpAtividade = " & Chr(34) & VB.Left(CboTpAtividade.Text, 1) & Chr(34)
            glbSQL = glbSQL & " AND NrInscricao <> " & CDbl(locInscricao)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, snpFPASTomador) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When no row exists for another inscription, the same activity type is retried with
            ' NrInscricao = 0 before the run gives up.
            If snpFPASTomador.EOF Then
                snpFPASTomador.Close()

                glbSQL = "SELECT * from InstalacaoFpas where "
                glbSQL = glbSQL & "TpAtividade = " & Chr(34) & VB.Left(CboTpAtividade.Text, 1) & Chr(34)
                glbSQL = glbSQL & " AND NrInscricao = " & CDbl(0)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, snpFPASTomador) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

            If snpFPASTomador.EOF Then
                supSMsgBox("Instalação de GPS/FPAS TOMADOR não encontrada!", vbOKOnly + vbExclamation)
                GoTo Fim
            End If

            snpFPASTomador.Close()
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' When no organogram was chosen, the main one is written back into
        ' dadosSelecaoFuncionario, so every later call that receives this structure sees it.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the deeper of the totalization and page-break levels. For example,
        ' totalization 2 and page break 3 give 3. A value of 0 means no lotação grouping, which
        ' selects the single company-wide branch below.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        ' The mask length is the length of a lotação code built down to the header level. It is
        ' used later to cut each lotação code to that prefix in analytic mode.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' Slot 0 holds the grand total and slots 1 onward hold the levels. The table is always
        ' given at least indices 0 to 1, even when no header level is set.
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0
        locIndNivel = 0

        ' In non-analytic mode, individual contributors need at least one selected entry. If
        ' reading the array bound raises an error, the handler rebuilds glbSelecaoAutonomo2 as
        ' indices 0 to 1, sets element 1 to "0", turns error trapping off, and falls through to
        ' proximo_1. The normal path jumps over the handler with GoTo proximo_1.
        If chkAutonomo.Value <> 0 Then 'CONTRIBUINTE INDIVIDUAL
            On Error GoTo Erro_Selecao
            If Not dadosSelecaoFuncionario.inAnalitico Then
                If UBound6(glbSelecaoAutonomo2, 1) = 0 Then
                    supSMsgBox("Falta selecionar Entidade Externa/Contribuinte Individual!", vbOKOnly + vbExclamation)
                    supVoltaCampo(chkAutonomo)
                    Exit Sub
                End If
            End If
            GoTo proximo_1
Erro_Selecao:
            ReDim glbSelecaoAutonomo2(0 To 0)
            ReDim Preserve glbSelecaoAutonomo2(0 To UBound6(glbSelecaoAutonomo2, 1) + 1)
            glbSelecaoAutonomo2(UBound6(glbSelecaoAutonomo2, 1)) = "0"
            On Error GoTo 0
        End If
proximo_1:

        ' A warning appears when the emission choice differs from the configured criterion:
        ' "Geral" combined with per-filial emission, or any other criterion without it. Answering
        ' anything but Yes goes to Fim.
        If lblCriterio.Caption = "Geral" Then
            If chkEmitirPorFilial.Value <> 0 Then
                If supFMsgBox("Você mudou o critério de recolhimento da GPS na emissão, portanto ela não vale para pagamento. Confirma a emissão assim mesmo?", vbYesNo + vbQuestion, 0) <> vbYes Then
                    GoTo Fim
                End If
            End If
        Else
            If chkEmitirPorFilial.Value = 0 Then
                If supFMsgBox("Você mudou o critério de recolhimento da GPS na emissão, portanto ela não vale para pagamento. Confirma a emissão assim mesmo?", vbYesNo + vbQuestion, 0) <> vbYes Then
                    GoTo Fim
                End If
            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The saved pending list is always emptied. CarregaGPSPendentes refills it only for the
        ' reference month outside 13th-salary mode, so other months print without pending values.
        Erase6(gpsPendentesSalva)
        ReDim gpsPendentesSalva(0)

        ' Both sides are rebuilt as first-of-month dates, so only the month and year are compared.
        If CDate6("01/" & Format6(mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0)) = CDate6(Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) Then
            If chkCompetencia13.Value = 0 Then
                Call CarregaGPSPendentes()
            End If
        End If

        ' When the user cancels while pending guides are being emitted, the run jumps to Sai. That
        ' drops the temporary table but skips supLimpaForm.
        If chkEmissaoGPSPendente.Value <> 0 Then
            If glbRelatorioCancelado = True Then
                GoTo Sai
            End If
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' This holds the name of the employee table used for the selection. The base table
        ' "Funcionario" is used unless the selection needs its own work table: a different month,
        ' cedência, or a function filter. The work table is named "Work" followed by the timer
        ' formatted to six digits.
        Dim locPrimeiroFuncionario As Object = Nothing

        If chkEmitirPorFilial.Value = 0 Then
            If locNivelCabecalho > 0 Then
                locPrimeiroFuncionario = "Funcionario"

                If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    locPrimeiroFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
                    subTabWorkFuncionarioCriacao(locPrimeiroFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                If locPrimeiroFuncionario <> "Funcionario" Then
                    subTabWorkFuncionarioDelecao(locPrimeiroFuncionario)
                End If

                ' Loads every lotação of the organogram down to the header level, ordered by code,
                ' so the break analysis receives them in code sequence.
                glbSQL = "Select * from Lotacao"
                glbSQL = glbSQL & " where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, snpControleQuebra) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    supSMsgBox("Não há Lotações para Classificação!", vbOKOnly + vbExclamation)
                    GoTo Fim
                End If

                Do While Not snpControleQuebra.EOF
                    ' Every row updates the level table, but a guide is computed only for rows
                    ' that sit exactly at the header level. Rows above that level only feed the
                    ' break and heading data.
                    Analisar_Quebra_De_Nivel_GPS(snpControleQuebra!nrNivel.Value, snpControleQuebra, locIndNivel, locTabNiveis, locMascara)
                    If snpControleQuebra!nrNivel.Value = locNivelCabecalho Then
                        locFilial = 0
                        ' The result arrays are recreated empty before each lotação, because
                        ' CalculaGPSEmpresa fills them and entries from the previous lotação must
                        ' not carry over.
                        ReDim glbGuiaGPS(0)
                        ReDim locBaseEmpregados(0)
                        ReDim locBaseAutonomos(0)
                        ReDim locTotalFuncionarios(0)

                        ' The second argument is True for the "Geral" criterion and False
                        ' otherwise. The lotação code passed in limits the calculation to that
                        ' lotação.
                        If lblCriterio.Caption = "Geral" Then
                            Call CalculaGPSEmpresa(optinGeraTomador.Value, True, locFilial,
                                                   mskdtCompetencia.Text, CBool(chkCompetencia13.Value),
                                                   locTpCalculo, CBool(chkAutonomo.Value), True, CBool(chkIncluirTomador.Value),
                                                   snpControleQuebra!cdLotacao.Value, CBool(dadosSelecaoFuncionario.inAnalitico),
                                                   CBool(chkVerifica13Anual.Value), Val(cboSequenciaCalculo.Text), dadosSelecaoFuncionario,
                                                   CBool(chkConsideraMembro.Value), "")
                        Else
                            Call CalculaGPSEmpresa(optinGeraTomador.Value, False, locFilial,
                                                   mskdtCompetencia.Text, CBool(chkCompetencia13.Value),
                                                   locTpCalculo, CBool(chkAutonomo.Value), True, CBool(chkIncluirTomador.Value),
                                                   snpControleQuebra!cdLotacao.Value, CBool(dadosSelecaoFuncionario.inAnalitico),
                                                   CBool(chkVerifica13Anual.Value), Val(cboSequenciaCalculo.Text), dadosSelecaoFuncionario,
                                                   CBool(chkConsideraMembro.Value), "")
                        End If

                        ' The totals restart for each lotação, so each printed guide covers only
                        ' its own lotação.
                        locVlINSSEmpresaAcumulado = 0
                        locVlINSSRATAcumulado = 0
                        locVlEntidadesAcumulado = 0
                        locVlINSSAcumulado = 0
                        locVlTotalAcumulado = 0

                        ' Rows start at index 1, because ReDim(0) leaves slot 0 unused. The
                        ' deduction is taken off the company value. The total is recomputed after
                        ' each row, so after the last row it holds the full sum. Example: segurado
                        ' 100 and 50, empresa 200 and 0, RAT 20, entidades 30, deductions 10 and 5
                        ' give 150 + 185 + 20 + 30 = 385.
                        For LocX = 1 To UBound6(glbGuiaGPS, 1)
                            locCdEntidadeQuebra = glbGuiaGPS(LocX).cdEntidade
                            locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado + glbGuiaGPS(LocX).vlEmpresa
                            locVlINSSRATAcumulado = locVlINSSRATAcumulado + glbGuiaGPS(LocX).vlRAT
                            locVlEntidadesAcumulado = locVlEntidadesAcumulado + glbGuiaGPS(LocX).vlEntidade
                            locVlINSSAcumulado = locVlINSSAcumulado + glbGuiaGPS(LocX).vlSegurado
                            locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado - glbGuiaGPS(LocX).vlDeducao
                            locVlTotalAcumulado = locVlINSSAcumulado + locVlINSSEmpresaAcumulado + locVlINSSRATAcumulado + locVlEntidadesAcumulado

                            If dadosSelecaoFuncionario.inAnalitico Then
                                ' In analytic mode, the guide's lotação is cut to the header-level
                                ' prefix before the detail lines are printed. With a mask length
                                ' of 4, for example, only the first four characters are kept.
                                glbGuiaGPS(LocX).cdLotacao = Mid$(snpControleQuebra!cdLotacao.Value, 1, LocTamanhoMascara)
                                ImprimeAnalitico(glbGuiaGPS(LocX).cdEntidade, glbGuiaGPS(LocX).tpCategoriaTrabalhador, locFilial)
                            End If
                        Next LocX

                        ' Only positive totals print, and only in synthetic mode. The report is
                        ' opened on the first guide that prints, and all later guides go into the
                        ' same job. If it fails to open, the run goes to Fim without printing.
                        If locVlTotalAcumulado > 0 And Not dadosSelecaoFuncionario.inAnalitico Then
                            If locAbriuRelatorio = False Then
                                If supInicializaRelatorio(174, "<@<SR>@>", Nothing) = False Then
                                    GoTo Fim
                                Else
                                    locAbriuRelatorio = True
                                End If
                            End If

                            ' One pass runs per copy requested in MskNrVias; an empty or zero
                            ' value prints nothing. Chr 12 is a form feed, so each copy starts on
                            ' a new page.
                            For LocNrVias = 1 To Val(MskNrVias.Text)
                                ImprimeGPS()
                                ImprimeNomeLotacoes(locNivelCabecalho)
                                supImprimeLinha(Chr6(CShort(12)), "")

                                ' Pending guides are marked as emitted only when this is not a
                                ' pending-guide emission and the emission matches the configured
                                ' criterion. The absolute total must also exceed vlLimite: with a
                                ' limit of 10, a total of 385 is marked and a total of 8 is
                                ' printed but not marked. The call sits inside the copy loop, so
                                ' it runs once for each copy.
                                If chkEmissaoGPSPendente.Value = 0 Then
                                    If lblCriterio.Caption = "Geral" Then
                                        If chkEmitirPorFilial.Value = 0 Then

                                            If locVlTotalAcumulado <> 0 Then
                                                If locVlTotalAcumulado > 0 Then
                                                    If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                Else
                                                    If (locVlTotalAcumulado * (-1)) > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        If chkEmitirPorFilial.Value <> 0 Then
                                            If locVlTotalAcumulado <> 0 Then
                                                If locVlTotalAcumulado > 0 Then
                                                    If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                Else
                                                    If locVlTotalAcumulado * (-1) > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next LocNrVias
                        End If
                    End If
                    ' The loop moves to the next lotação whether or not the current one produced a
                    ' guide.
                    snpControleQuebra.MoveNext()
                Loop
            Else
                ' With no header level, the whole company is computed without any lotação filter.
                locFilial = 0
                ReDim glbGuiaGPS(0)
                ReDim locBaseEmpregados(0)
                ReDim locBaseAutonomos(0)
                ReDim locTotalFuncionarios(0)

                ' For a complementary payroll that carries only employer charges, a first
                ' calculation runs with type 9 and sequence 1, limited to the employees returned
                ' by funBuscaFuncionariosRecalculoEncargosPatronal. Its result is kept in
                ' locGPSFolha; otherwise locGPSFolha is reset to an empty array.
                If VerificarFolhaComplementarSomenteEncargosPatronais(CDate("01/" & mskdtCompetencia.FormattedText), CInt(Val(cboSequenciaCalculo.Text))) = True Then

                    Dim AuxLocNomeUltimosFuncionarios As String = funBuscaFuncionariosRecalculoEncargosPatronal(CDate("01/" & mskdtCompetencia.FormattedText), 10, CInt(Val(cboSequenciaCalculo.Text)))

                    CalculaGPSEmpresa(optinGeraTomador.Value, True, locFilial, mskdtCompetencia.Text, CBool(chkCompetencia13.Value), 9, CBool(chkAutonomo.Value), True, CBool(chkIncluirTomador.Value), "", CBool(dadosSelecaoFuncionario.inAnalitico), CBool(chkVerifica13Anual.Value), 1, dadosSelecaoFuncionario, chkConsideraMembro.Value, AuxLocNomeUltimosFuncionarios)
                    ' Array assignment copies the reference. The ReDim on the next step then gives
                    ' glbGuiaGPS a new array, so locGPSFolha keeps this first result while the
                    ' main calculation fills the new one.
                    locGPSFolha = glbGuiaGPS
                Else
                    ReDim locGPSFolha(0)
                End If

                ReDim glbGuiaGPS(0)
                CalculaGPSEmpresa(optinGeraTomador.Value, True, locFilial, mskdtCompetencia.Text, CBool(chkCompetencia13.Value), locTpCalculo, CBool(chkAutonomo.Value), True, CBool(chkIncluirTomador.Value), "", CBool(dadosSelecaoFuncionario.inAnalitico), CBool(chkVerifica13Anual.Value), Val(cboSequenciaCalculo.Text), dadosSelecaoFuncionario, CBool(chkConsideraMembro.Value), "")

                ' In tomador mode, each row is printed as its own guide. The totals are assigned
                ' rather than added, so each total covers only that row. Example: a row with
                ' segurado 40, empresa 60, deduction 10, RAT 5, entidades 5 prints 100.
                If optinGeraTomador.Value = True Then

                    For LocX = 1 To UBound6(glbGuiaGPS, 1)
                        locVlINSSEmpresaAcumulado = 0
                        locCdEntidadeQuebra = glbGuiaGPS(LocX).cdEntidade
                        locVlINSSEmpresaAcumulado = glbGuiaGPS(LocX).vlEmpresa
                        locVlINSSRATAcumulado = glbGuiaGPS(LocX).vlRAT
                        locVlEntidadesAcumulado = glbGuiaGPS(LocX).vlEntidade
                        locVlINSSAcumulado = glbGuiaGPS(LocX).vlSegurado
                        locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado - glbGuiaGPS(LocX).vlDeducao
                        locVlTotalAcumulado = locVlINSSAcumulado + locVlINSSEmpresaAcumulado + locVlINSSRATAcumulado + locVlEntidadesAcumulado

                        If dadosSelecaoFuncionario.inAnalitico Then
                            ImprimeAnalitico(glbGuiaGPS(LocX).cdEntidade, glbGuiaGPS(LocX).tpCategoriaTrabalhador, locFilial)
                        End If

                        ' The tomador inscription is zero-padded by type: types 1 and 2 to 14
                        ' digits, type 3 to 12 digits, type 4 to 11 digits, and any other type
                        ' becomes "0". LeFpasTomador is then called after both tomador fields are
                        ' set.
                        locTpInscricaoTom = glbGuiaGPS(LocX).tpInscricao

                        If glbGuiaGPS(LocX).tpInscricao = 1 Then
                            locInscricaoTom = Format6(glbGuiaGPS(LocX).nrInscricao, "00000000000000", 0, 0)
                        ElseIf glbGuiaGPS(LocX).tpInscricao = 2 Then
                            locInscricaoTom = Format6(glbGuiaGPS(LocX).nrInscricao, "00000000000000", 0, 0)
                        ElseIf glbGuiaGPS(LocX).tpInscricao = 3 Then
                            locInscricaoTom = Format6(glbGuiaGPS(LocX).nrInscricao, "000000000000", 0, 0)
                        ElseIf glbGuiaGPS(LocX).tpInscricao = 4 Then
                            locInscricaoTom = Format6(glbGuiaGPS(LocX).nrInscricao, "00000000000", 0, 0)
                        Else
                            locInscricaoTom = "0"
                        End If

                        Call LeFpasTomador()

                        If locVlTotalAcumulado > 0 And Not dadosSelecaoFuncionario.inAnalitico Then
                            If locAbriuRelatorio = False Then
                                If supInicializaRelatorio(174, "<@<SR>@>", Nothing) = False Then
                                    GoTo Fim
                                Else
                                    locAbriuRelatorio = True
                                End If
                            End If

                            For LocNrVias = 1 To Val(MskNrVias.Text)
                                ImprimeGPS()
                                ImprimeNomeLotacoes(locNivelCabecalho)
                                supImprimeLinha(Chr6(CShort(12)), "")

                                If chkEmissaoGPSPendente.Value = 0 Then
                                    If lblCriterio.Caption = "Geral" Then
                                        If chkEmitirPorFilial.Value = 0 Then
                                            If locVlTotalAcumulado <> 0 Then
                                                If locVlTotalAcumulado > 0 Then
                                                    If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                Else
                                                    If (locVlTotalAcumulado * (-1)) > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Else
                                        If chkEmitirPorFilial.Value <> 0 Then
                                            If locVlTotalAcumulado <> 0 Then
                                                If locVlTotalAcumulado > 0 Then
                                                    If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                Else
                                                    If locVlTotalAcumulado * (-1) > SnpInstalGPS!vlLimite.Value Then
                                                        MarcaGpsPendenteComoEmitida(locFilial)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next LocNrVias
                        End If
                    Next LocX
                Else
                    ' Without tomador mode, every row is summed into a single company guide.
                    ' locVlTotalAcumulado is not reset here. If glbGuiaGPS has no rows, the total
                    ' keeps the 0 set at the start of the method, and nothing prints.
                    locVlINSSEmpresaAcumulado = 0
                    locVlINSSRATAcumulado = 0
                    locVlEntidadesAcumulado = 0
                    locVlINSSAcumulado = 0

                    For LocX = 1 To UBound6(glbGuiaGPS, 1)
                        locCdEntidadeQuebra = glbGuiaGPS(LocX).cdEntidade
                        locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado + glbGuiaGPS(LocX).vlEmpresa
                        locVlINSSRATAcumulado = locVlINSSRATAcumulado + glbGuiaGPS(LocX).vlRAT
                        locVlEntidadesAcumulado = locVlEntidadesAcumulado + glbGuiaGPS(LocX).vlEntidade
                        locVlINSSAcumulado = locVlINSSAcumulado + glbGuiaGPS(LocX).vlSegurado
                        locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado - glbGuiaGPS(LocX).vlDeducao
                        locVlTotalAcumulado = locVlINSSAcumulado + locVlINSSEmpresaAcumulado + locVlINSSRATAcumulado + locVlEntidadesAcumulado

                        If dadosSelecaoFuncionario.inAnalitico Then
                            ImprimeAnalitico(glbGuiaGPS(LocX).cdEntidade, glbGuiaGPS(LocX).tpCategoriaTrabalhador, locFilial)
                        End If
                    Next LocX

                    If locVlTotalAcumulado > 0 And Not dadosSelecaoFuncionario.inAnalitico Then
                        If locAbriuRelatorio = False Then
                            If supInicializaRelatorio(174, "<@<SR>@>", Nothing) = False Then
                                GoTo Fim
                            Else
                                locAbriuRelatorio = True
                            End If
                        End If

                        For LocNrVias = 1 To Val(MskNrVias.Text)
                            ImprimeGPS()
                            ImprimeNomeLotacoes(locNivelCabecalho)
                            supImprimeLinha(Chr6(CShort(12)), "")

                            If chkEmissaoGPSPendente.Value = 0 Then
                                If lblCriterio.Caption = "Geral" Then
                                    If chkEmitirPorFilial.Value = 0 Then
                                        If locVlTotalAcumulado <> 0 Then
                                            If locVlTotalAcumulado > 0 Then
                                                If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                    MarcaGpsPendenteComoEmitida(locFilial)
                                                End If
                                            Else
                                                If (locVlTotalAcumulado * (-1)) > SnpInstalGPS!vlLimite.Value Then
                                                    MarcaGpsPendenteComoEmitida(locFilial)
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    If chkEmitirPorFilial.Value <> 0 Then
                                        If locVlTotalAcumulado <> 0 Then
                                            If locVlTotalAcumulado > 0 Then
                                                If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                    MarcaGpsPendenteComoEmitida(locFilial)
                                                End If
                                            Else
                                                If locVlTotalAcumulado * (-1) > SnpInstalGPS!vlLimite.Value Then
                                                    MarcaGpsPendenteComoEmitida(locFilial)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next LocNrVias
                    End If
                End If
            End If
        Else
            ' The per-filial path loops over every filial, or only the one typed in MskCdFilial
            ' when that value is greater than zero. Each filial is computed separately, with False
            ' as the second argument.
            glbSQL = "Select * from Filial"
            If Val(MskCdFilial.Text) > 0 Then
                glbSQL = glbSQL & " where cdFilial = " & Val(MskCdFilial.Text)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DOFORWARDONLY, glbPlataforma, snpRelatorio) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Do While Not snpRelatorio.EOF
                locFilial = snpRelatorio!cdFilial.Value

                ReDim glbGuiaGPS(0)
                ReDim locBaseEmpregados(0)
                ReDim locBaseAutonomos(0)
                ReDim locTotalFuncionarios(0)

                CalculaGPSEmpresa(optinGeraTomador.Value, False, locFilial, mskdtCompetencia.Text, CBool(chkCompetencia13.Value), locTpCalculo, CBool(chkAutonomo.Value), True, CBool(chkIncluirTomador.Value), "", CBool(dadosSelecaoFuncionario.inAnalitico), CBool(chkVerifica13Anual.Value), Val(cboSequenciaCalculo.Text), dadosSelecaoFuncionario, chkConsideraMembro.Value, "")

                locVlINSSEmpresaAcumulado = 0
                locVlINSSRATAcumulado = 0
                locVlEntidadesAcumulado = 0
                locVlINSSAcumulado = 0
                locVlTotalAcumulado = 0

                For LocX = 1 To UBound6(glbGuiaGPS, 1)
                    locCdEntidadeQuebra = glbGuiaGPS(LocX).cdEntidade
                    locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado + glbGuiaGPS(LocX).vlEmpresa
                    locVlINSSRATAcumulado = locVlINSSRATAcumulado + glbGuiaGPS(LocX).vlRAT
                    locVlEntidadesAcumulado = locVlEntidadesAcumulado + glbGuiaGPS(LocX).vlEntidade
                    locVlINSSAcumulado = locVlINSSAcumulado + glbGuiaGPS(LocX).vlSegurado
                    locVlINSSEmpresaAcumulado = locVlINSSEmpresaAcumulado - glbGuiaGPS(LocX).vlDeducao
                    ' Only this path cuts each part to two decimals before adding them. For
                    ' example, segurado 10.129 and empresa 5.005 add up as 10.12 + 5.00 = 15.12,
                    ' not 15.134.
                    locVlTotalAcumulado = TruncaDecimal(locVlINSSAcumulado, 2) + TruncaDecimal(locVlINSSEmpresaAcumulado, 2) + TruncaDecimal(locVlINSSRATAcumulado, 2) + TruncaDecimal(locVlEntidadesAcumulado, 2)

                    If dadosSelecaoFuncionario.inAnalitico Then
                        ImprimeAnalitico(glbGuiaGPS(LocX).cdEntidade, glbGuiaGPS(LocX).tpCategoriaTrabalhador, locFilial)
                    End If
                Next LocX

                If locVlTotalAcumulado > 0 And Not dadosSelecaoFuncionario.inAnalitico Then
                    If locAbriuRelatorio = False Then
                        If supInicializaRelatorio(174, "<@<SR>@>", Nothing) = False Then
                            GoTo Fim
                        Else
                            locAbriuRelatorio = True
                        End If
                    End If

                    For LocNrVias = 1 To Val(MskNrVias.Text)
                        ' Unlike the other paths, no lotação names are printed after the guide
                        ' here.
                        ImprimeGPS()
                        supImprimeLinha(Chr6(CShort(12)), "")

                        If chkEmissaoGPSPendente.Value = 0 Then
                            If lblCriterio.Caption = "Geral" Then
                                If chkEmitirPorFilial.Value = 0 Then
                                    If locVlTotalAcumulado <> 0 Then
                                        If locVlTotalAcumulado > 0 Then
                                            If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                MarcaGpsPendenteComoEmitida(locFilial)
                                            End If
                                        Else
                                            If (locVlTotalAcumulado * (-1)) > SnpInstalGPS!vlLimite.Value Then
                                                MarcaGpsPendenteComoEmitida(locFilial)
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                If chkEmitirPorFilial.Value <> 0 Then
                                    If locVlTotalAcumulado <> 0 Then
                                        If locVlTotalAcumulado > 0 Then
                                            If locVlTotalAcumulado > SnpInstalGPS!vlLimite.Value Then
                                                MarcaGpsPendenteComoEmitida(locFilial)
                                            End If
                                        Else
                                            If locVlTotalAcumulado * (-1) > SnpInstalGPS!vlLimite.Value Then
                                                MarcaGpsPendenteComoEmitida(locFilial)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next LocNrVias
                End If

                snpRelatorio.MoveNext()
            Loop

            ' The filial recordset is closed only on this path. An Exit Sub earlier in the method
            ' leaves the other recordsets as they are.
            snpRelatorio.Close()
        End If

        ' The analytic footer is printed only when a lotação grouping was used.
        If dadosSelecaoFuncionario.inAnalitico And locNivelCabecalho > 0 Then
            Call ImprimeRodape(True)
        End If

        ' The report is closed only if at least one guide opened it; otherwise the user is told
        ' there was nothing to print.
        If locAbriuRelatorio = True Then
            supFinalizaRelatorio(Nothing)
        Else
            supSMsgBox("Não há dados para impressão da GPS!", vbOKOnly + vbExclamation)
        End If
' From here on, errors are ignored, so a failure while clearing the form or dropping the temporary
' table does not interrupt the cleanup. The Sai steps run on both the Fim path and the cancel
' path.
Fim:
        On Error Resume Next
        supLimpaForm(MyBase.Form)
Sai:
        ExcluiTabelaTemp()
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

#End Region


End Class
