' Prints the simplified transport-voucher protocol report and handles the form events that set it
' up. ImprimeDadosSimplificado runs once per recordset row and groups rows by employee
' registration plus contract sequence, so rows must arrive ordered by that key.
' ImprimeLinhaSimplificado completes and writes the pending line for the previous group. The
' class-level glf* fields carry the group state between the two methods: the key, the padded text
' line, the list of transport codes and the quantity. The option and checkbox handlers keep
' report-type choices consistent, and sbbButtonBar_Imprime validates the inputs and resets that
' shared state before calling PreparaRelatorios.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrProtocoloValeTransp
    Inherits SUControlador

    ''' <summary>
    ''' Control-break step run once per row: a new key flushes the previous group's line and starts
    ''' a new one, while a repeated key only adds to the current group. The current group's line is
    ''' written only when a row with a different key arrives or ImprimeLinhaSimplificado is called
    ''' directly.
    ''' </summary>
    Private Sub ImprimeDadosSimplificado(ByRef snpRelatorio As VBLibrary.DAORecordset)

        ' An empty glfCdMatricula means no group is open yet; sbbButtonBar_Imprime clears it
        ' before each run.
        If glfCdMatricula = "" Then
            glfCdMatricula = snpRelatorio!cdMatricula.Value
            glfSqContrato = snpRelatorio!Sqcontrato.Value
            glfLinhaDetalhe = ""
            ' Right-aligns the "registration/contract" text in 10 columns. For example, 12345 with
            ' sequence 1 formats as "1234-5/1", which is 8 characters, so 2 leading spaces are
            ' added.
            glfLinhaDetalhe = glfLinhaDetalhe & Space(10 - Len6(Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio!Sqcontrato.Value, "0", 0, 0)))
            glfLinhaDetalhe = glfLinhaDetalhe & Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio!Sqcontrato.Value, "0", 0, 0) & " "

            ' The name is cut to 30 characters and upper-cased, then padded to exactly 30 columns
            ' plus a separator so the following columns line up.
            glfLinhaDetalhe = glfLinhaDetalhe & UCase(Mid(snpRelatorio!nmFuncionario.Value, 1, 30))
            glfLinhaDetalhe = glfLinhaDetalhe & Space(30 - Len6(Mid(snpRelatorio!nmFuncionario.Value, 1, 30))) & " "

            ' Starts the group's list of company.line codes. Later rows of the same employee
            ' append to it, separated by spaces.
            glfCdEmpresa = snpRelatorio!CdEmpresaTransp.Value & "." & snpRelatorio!CdLinhaTransp.Value

            LeQtdPorEtinerario(snpRelatorio)

            ' True marks the first row of a new employee group; later rows of the same group pass
            ' False.
            ApuraPorFuncionario(True, snpRelatorio)

            ' Counts distinct employee groups, not rows.
            glfNrFunc += 1
        Else
            ' Both the registration and the contract must match for the row to stay in the current
            ' group, so one employee with two contracts gives two lines.
            If glfCdMatricula = snpRelatorio!cdMatricula.Value And glfSqContrato = snpRelatorio!Sqcontrato.Value Then
                LeQtdPorEtinerario(snpRelatorio)
                glfCdEmpresa &= " " & snpRelatorio!CdEmpresaTransp.Value & "." & snpRelatorio!CdLinhaTransp.Value
                ApuraPorFuncionario(False, snpRelatorio)
            Else
                ' Must run before the shared fields are overwritten, because it reads
                ' glfLinhaDetalhe, glfCdEmpresa and the old key to finish the previous employee's
                ' line.
                ImprimeLinhaSimplificado(snpRelatorio)
                glfCdMatricula = snpRelatorio!cdMatricula.Value
                glfSqContrato = snpRelatorio!Sqcontrato.Value
                ' Same line setup as the first-row branch, now for the new group.
                glfLinhaDetalhe = ""
                glfLinhaDetalhe = glfLinhaDetalhe & Space(10 - Len6(Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio!Sqcontrato.Value, "0", 0, 0)))
                glfLinhaDetalhe = glfLinhaDetalhe & Format6(snpRelatorio!cdMatricula.Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio!Sqcontrato.Value, "0", 0, 0) & " "

                glfLinhaDetalhe = glfLinhaDetalhe & UCase(Mid(snpRelatorio!nmFuncionario.Value, 1, 30))
                glfLinhaDetalhe = glfLinhaDetalhe & Space(30 - Len6(Mid(snpRelatorio!nmFuncionario.Value, 1, 30))) & " "

                glfCdEmpresa = snpRelatorio!CdEmpresaTransp.Value & "." & snpRelatorio!CdLinhaTransp.Value

                LeQtdPorEtinerario(snpRelatorio)

                ApuraPorFuncionario(True, snpRelatorio)

                glfNrFunc += 1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Appends the optional columns and the quantity to glfLinhaDetalhe and writes it followed by a
    ''' blank line. Nothing happens when chkSomente is 1. A group whose glfQtde is 0 is not printed,
    ''' but the page-break check below still runs.
    ''' </summary>
    Private Sub ImprimeLinhaSimplificado(ByRef snpRelatorio As VBLibrary.DAORecordset)

        If chkSomente.Value <> 1 Then
            If glfQtde > 0 Then
                ' With the company/line option on, the collected codes are padded to 15 columns
                ' plus two spaces. Otherwise a blank filler keeps the later columns aligned.
                If chkEmpLinha.Value = 1 Then
                    glfLinhaDetalhe = glfLinhaDetalhe & glfCdEmpresa
                    glfLinhaDetalhe = glfLinhaDetalhe & Space(15 - Len6(glfCdEmpresa)) & "  "
                Else
                    glfLinhaDetalhe = glfLinhaDetalhe & "                 "
                End If
                ' Adds a blank underscore field for the return signature, or spaces when that
                ' option is off.
                If chkdevolucao.Value = 1 Then
                    glfLinhaDetalhe = glfLinhaDetalhe & "_______ "
                Else
                    glfLinhaDetalhe = glfLinhaDetalhe & "        "
                End If

                ' imprimeSituacao receives the period start and end dates from the labels that
                ' LePeriodo fills. Otherwise a blank block keeps the column position.
                If chkSituacao.Value = 1 And chkSomente.Value = 0 Then
                    imprimeSituacao(glfCdMatricula, glfSqContrato, lblDtInicioPeriodo.Caption, lblDtFimPeriodo.Caption, snpRelatorio)
                Else
                    glfLinhaDetalhe = glfLinhaDetalhe & "                                      "
                End If

                ' Right-aligns the quantity in 5 columns. For example, 42 becomes three spaces
                ' plus "42".
                glfLinhaDetalhe = glfLinhaDetalhe & Space(5 - Len6(Format6(glfQtde, "####0", 0, 0)))
                glfLinhaDetalhe = glfLinhaDetalhe & Format6(glfQtde, "####0", 0, 0)
                glfLinhaDetalhe = glfLinhaDetalhe & "   "
                glfLinhaDetalhe = glfLinhaDetalhe & "___________________________"
                If chkSomente.Value <> 1 Then
                    ImprimeLinhaDetalhe(glfLinhaDetalhe, "", snpRelatorio)
                    ImprimeLinhaDetalhe("", "", snpRelatorio)
                End If
                ' Clears the per-group accumulators so the next employee starts from zero. This
                ' happens only when a line was actually printed.
                glfTotal = 0
                glfQtde = 0
            End If
            ' When no lines remain on the page, sets the three flags that request a page break and
            ' a new header before further output.
            If glbLinhasRestantes < 1 Then
                glbSaltouPagina = True
                glfImprimeCabecalho = True
                glfSaltarDePagina = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each _Leave handler in this group only validates its own checkbox through supValidaCampo and
    ''' sends any exception to supTrataErro.
    ''' </summary>
    Public Sub chkdevolucao_Leave()
        Try
            supValidaCampo(chkdevolucao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkEmpLinha_Leave()
        Try
            supValidaCampo(chkEmpLinha)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkEmpresa_Leave()
        Try
            supValidaCampo(chkEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkAfastamento_Leave()
        Try
            supValidaCampo(chkAfastamento)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkImprimeresumo_Leave()
        Try
            supValidaCampo(chkImprimeresumo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkImprimeValor_Leave()
        Try
            supValidaCampo(chkImprimeValor)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkInFuncional_Leave()
        Try
            supValidaCampo(chkInFuncional)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkinSuspensos_Leave()
        Try
            supValidaCampo(chkinSuspensos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkPorQuebra_Leave()
        Try
            supValidaCampo(chkPorQuebra)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSituacao_Leave()
        Try
            supValidaCampo(chkSituacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSomente_Leave()
        Try
            supValidaCampo(chkSomente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkSoOcorrencia_Leave()
        Try
            supValidaCampo(chkSoOcorrencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub ChkSoSuspenso_Leave()
        Try
            supValidaCampo(ChkSoSuspenso)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Card mode disables the break and situation frames, clears and disables the return, situation
    ''' and company/line checkboxes, and enables the value and per-company summary options. Nothing
    ''' changes when the option is being unselected.
    ''' </summary>
    Public Sub optCartao_Click()
        Try
            If optCartao.Value Then
                fraQuebra.Enabled = False
            End If
            If optCartao.Value Then
                FraSituacao.Enabled = False
            End If
            If optCartao.Value Then
                chkImprimeValor.Enabled = True
            End If
            If optCartao.Value Then
                chkdevolucao.Value = 0
                chkdevolucao.Enabled = False
            End If
            If optCartao.Value Then
                chkSituacao.Value = 0
                chkSituacao.Enabled = False
            End If
            If optCartao.Value Then
                chkEmpLinha.Value = 0
                chkEmpLinha.Enabled = False
            End If
            If optCartao.Value Then
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same card-mode state as the click handler, but only after supValidaCampo accepts
    ''' the field.
    ''' </summary>
    Public Sub optCartao_Leave()
        Try
            If Not supValidaCampo(optCartao) Then
                Exit Sub
            End If
            If optCartao.Value Then
                fraQuebra.Enabled = False
            End If
            If optCartao.Value Then
                FraSituacao.Enabled = False
            End If
            If optCartao.Value Then
                chkImprimeValor.Enabled = True
            End If
            If optCartao.Value Then
                chkdevolucao.Value = 0
                chkdevolucao.Enabled = False
            End If
            If optCartao.Value Then
                chkSituacao.Value = 0
                chkSituacao.Enabled = False
            End If
            If optCartao.Value Then
                chkEmpLinha.Value = 0
                chkEmpLinha.Enabled = False
            End If
            If optCartao.Value Then
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grouped mode only disables the break frame and enables the per-company summary, leaving the
    ''' other checkboxes as they are.
    ''' </summary>
    Public Sub OptConjunto_Click()
        Try
            If OptConjunto.Value Then
                fraQuebra.Enabled = False
            End If
            If OptConjunto.Value Then
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub OptIndividual_Click()
        Try
            If OptIndividual.Value Then
                fraQuebra.Enabled = False
            End If
            If OptIndividual.Value Then
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The break frame is usable only in simplified mode, where the per-company summary is also
    ''' cleared and locked. Any other mode reverses both settings.
    ''' </summary>
    Public Sub optSimplificado_Click()
        Try
            If optSimplificado.Value Then
                fraQuebra.Enabled = True
                chkResumoEmp.Value = 0
                chkResumoEmp.Enabled = False
            Else
                fraQuebra.Enabled = False
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Besides the click-handler settings, this re-enables the situation frame and the return,
    ''' situation and company/line checkboxes that card mode disabled, and clears and locks the
    ''' value option. It runs only when validation succeeds.
    ''' </summary>
    Public Sub optSimplificado_Leave()
        Try
            If Not supValidaCampo(optSimplificado) Then
                Exit Sub
            End If
            If optSimplificado.Value Then
                fraQuebra.Enabled = True
            Else
                fraQuebra.Enabled = False
            End If
            If optSimplificado.Value Then
                FraSituacao.Enabled = True
            End If
            If optSimplificado.Value Then
                chkImprimeValor.Value = 0
                chkImprimeValor.Enabled = False
            End If
            If optSimplificado.Value Then
                chkdevolucao.Enabled = True
            End If
            If optSimplificado.Value Then
                chkSituacao.Enabled = True
            End If
            If optSimplificado.Value Then
                chkEmpLinha.Enabled = True
            End If
            If optSimplificado.Value Then
                chkResumoEmp.Value = 0
                chkResumoEmp.Enabled = False
            Else
                chkResumoEmp.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Seleciona" toolbar event is handled here; other event names fall through with no
    ''' action. Errors are shown in a message box with style 16, the critical icon.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the glb* lookup parameters read by supConsultaTabela, then takes the chosen code from
    ''' glbItemSelect.
    ''' </summary>
    Public Sub mskCdPeriodoTransp_ButtonClick()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Consulta de Periodos de Transporte"
            glbNomeTabela = "PeriodoTransporte"
            glbCampo = "[CdPeriodoTransp][DtInicioPeriodo][DtFimPeriodo]"
            glbNomeColunas = "[Código] [Data Início] [Data Final]"
            glbRetorno = "CdPeriodoTransp"
            ' Lists only the periods whose reference date equals glfDtRef, written as a
            ' #mm/dd/yyyy# date literal in the SQL text.
            glbSQL = String.Format("SELECT * FROM PeriodoTransporte WHERE DtRefPeriodo = #{0}# ORDER BY CdPeriodoTransp", Format6(glfDtRef, "mm/dd/yyyy", 0, 0))
            glbNomeDatabase = "" 'no caso de database diferente da corrente, alimentar corretamente 
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            ' An empty selection means the lookup was cancelled, so focus returns to the period
            ' field.
            If glbItemSelect <> "" Then
                mskCdPeriodoTransp.Text = glbItemSelect
            Else
                supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If

            If mskCdPeriodoTransp.Text = "" Then
                supVoltaCampo(mskCdPeriodoTransp)
            Else
                LePeriodo()
                ' LePeriodo leaves lblDtInicioPeriodo empty when the code is not found, and that
                ' caption is used as the found/not-found test.
                If Me.lblDtInicioPeriodo.Caption = "" Then
                    supVoltaCampo(mskCdPeriodoTransp)
                    Exit Sub
                Else
                    ' After a valid period, focus moves to whichever report type is selected.
                    If OptConjunto.Value Then
                        supVoltaCampo(OptConjunto)
                    Else
                        supVoltaCampo(OptIndividual)
                    End If
                End If

            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            ' Runs on every exit, including each Exit Sub above, so the hourglass pointer is
            ' always restored.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub
    Public Sub sbbButtonBar_Imprime()
        Try

            ' "__/__" is the reference-date mask with nothing typed in it.
            If mskDtRef.Text = "__/__" Or mskDtRef.Text = "" Then
                supSMsgBox("Data inválida.", 48)
                Exit Sub
            ElseIf Not IsDate6(glfDtRef) Then
                supSMsgBox("Data inválida.", 48)
                Exit Sub
            End If

            If mskCdPeriodoTransp.Text = "" Or Val(mskCdPeriodoTransp.Text) = 0 Then
                supSMsgBox("Informe o Período Transporte.", 48)
                supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If

            ' The period is read again before printing so the date labels used by imprimeSituacao
            ' match the code now entered.
            LePeriodo()
            If Me.lblDtInicioPeriodo.Caption = "" Then
                supVoltaCampo(mskCdPeriodoTransp)
                Exit Sub
            End If
            ' glfInQuebraVale decides which selection array must hold at least one company when
            ' the company filter is on. An empty first element counts as no selection.
            If glfInQuebraVale = 0 Then
                If chkEmpresa.Value = 1 Then
                    If glfMatrizEmpresa(1).campo1 = "" Then
                        supSMsgBox("Faltou selecionar a empresa de transporte.", 48)
                        supVoltaCampo(trgEmpresa)
                        Exit Sub
                    End If
                End If
            Else
                If chkEmpresa.Value = 1 Then
                    If glfMatrizLotacao(1).campo1 = "" Then
                        supSMsgBox("Faltou selecionar a empresa de transporte.", 48)
                        supVoltaCampo(trgLotacao)
                        Exit Sub
                    End If
                End If
            End If
            If chkInFuncional.Value = 1 Then
                If Val(mskcdIndicadorFuncional.Text) = 0 Or (mskcdIndicadorFuncional.Description = "") Then
                    supSMsgBox("Faltou selecionar Indicador Funcional.", 48)
                    supVoltaCampo(mskcdIndicadorFuncional)
                    Exit Sub
                End If
            End If

            ' If no organization chart was chosen in the selection, the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
            End If

            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalization and page-break levels. For
            ' example, totalization 3 and page break 2 give 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                glfNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If
            ' This only warns; printing continues with a header level of 0.
            If glfNivelCabecalho = 0 And chkPorQuebra.Value = 1 And chkInFuncional.Value <> 1 Then
                supSMsgBox("Faltou indicar no Seleciona o Nível Quebra, ja que marcou a opção 'Resumo a Cada Quebra'", 48)
            End If
            ' Clearing the key makes ImprimeDadosSimplificado treat the first row as a new group,
            ' and zeroing the totals stops values from a previous run carrying over.
            glfCdMatricula = ""
            glfSqContrato = ""
            glfTotal = 0
            glfQuantidade = 0
            glfTotalGeral = 0
            glfQtde = 0
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            PreparaRelatorios()

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Resets the form and puts focus back on the period code, the first required field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaForm()
            supVoltaCampo(mskCdPeriodoTransp)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
