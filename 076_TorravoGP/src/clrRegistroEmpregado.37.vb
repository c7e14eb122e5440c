' Handles the leave and enter events of the employment-bond, history-date and admission-date
' fields in the employee registration controller. Each handler validates the value and updates the
' controls that depend on it. Leaving the bond code derives the INSS and pension-fund flags and
' labels from the bond's TpINSS and contract-regime columns. It then either loads the pension-fund
' history into the two glf arrays behind trgFundoPrevidencia, or closes and trims the existing
' rows when that grid becomes disabled. The admission handler checks the date against the FGTS
' option date, payroll closing, previous service time and clsFuncionario. For a new employee it
' then fills default history and 13th-salary dates. glbDtRef is the reference date all of these
' comparisons use, and a matrícula of 999999 relaxes several mandatory checks.
Option Strict Off
Option Explicit On

Imports GP.Comum.modComum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrRegistroEmpregado

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each failure sends focus back to the bond field through supVoltaCampo and stops, while a
    ''' code of zero only clears the description. The judicial-process check is handled later: its
    ''' result is kept in erroProcesso, and focus moves only at the end, after the flags, labels and
    ''' pension-fund grid have been refreshed for the new bond.
    ''' </summary>
    Public Sub mskcdVinculoEmpregaticio_Leave()

        Dim iCont As Short
        Dim sTpRegContr As String = ""

        Try

            If (Not supValidaCampo(mskCdVinculoEmpregaticio)) Then
                Exit Sub
            End If


            Dim erroProcesso As Boolean = False

            ' Unless the matrícula is 999999, an empty bond code switches SSTab1 to tab index 2
            ' instead of showing a message.
            If Val(CType(mskCdMatricula, ISUControl).Text) <> 999999 AndAlso Not supCampoPreenchido(mskCdVinculoEmpregaticio) Then
                TrocaTab(SSTab1, 2)
                Exit Sub
            End If

            ' Val of an empty or non-numeric text is 0, so a blank code also ends here with the
            ' description cleared.
            If Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text) = 0 Then
                mskCdVinculoEmpregaticio.Description = ""
                Exit Sub
            End If

            If CType(mskCdVinculoEmpregaticio, ISUControl).Text = "" Then
                CType(mskCdVinculoEmpregaticio, ISUControl).Text = "0"
            End If

            mskCdVinculoEmpregaticio.Description = ""

            If Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text) = 0 Then
                supSMsgBox(("Vínculo empregatício não cadastrado."), 48)
                supVoltaCampo(mskCdVinculoEmpregaticio)
                Exit Sub
            End If

            ' An empty description from the lookup means the code is not registered as a bond.
            mskCdVinculoEmpregaticio.Description = modGPLIB.ProcuraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text))

            If mskCdVinculoEmpregaticio.Description = "" Then
                supSMsgBox(("Vínculo empregatício não cadastrado."), 48)
                supVoltaCampo(mskCdVinculoEmpregaticio)
                Exit Sub
            End If

            If Not funValidaVinculoCategoria() Then
                supVoltaCampo(mskCdVinculoEmpregaticio)
                Exit Sub
            End If

            ' This check only runs when cbotpContr is on its third entry (ListIndex 2).
            If cbotpContr.ListIndex = 2 AndAlso funehTrabalhadorSemVinculo() Then
                supVoltaCampo(mskCdVinculoEmpregaticio)
                Exit Sub
            End If
            Call subHabilitaNaturezaAtividade()

            'LEG: 09.08.2004
            Dim sEstagio As Short = (cbonatEstagio.ListIndex > 0)
            ' The comparison gives a Boolean that is stored in a Short, so a selected internship
            ' nature (ListIndex above 0) is passed as -1 and no selection as 0.
            subHabilitaDesabilitaEstagio(sEstagio)

            'LEG: 06/2006
            If funValidaProcessoJudicialVinculo() Then
                ' A judicial process counts as an error only when its admission field is enabled,
                ' and the focus change waits until the end of the handler.
                If CType(msknrProcessoJudicialAdmissao, ISUControl).Enabled Then
                    erroProcesso = True
                End If
            End If
            '02/07/2007
            DoEvents6()

            ' The FGTS option date can only be edited when LeituraVinculoEmpregaticio accepts the
            ' bond; otherwise the field is emptied so an old date is not kept.
            If LeituraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text)) Then
                CType(mskDtOpcaoFgts, ISUControl).Enabled = True
            Else
                mskDtOpcaoFgts.Clear()
                CType(mskDtOpcaoFgts, ISUControl).Enabled = False
            End If

            glbParametro = BuscaDescricao("VinculoEmpregaticio", CType(mskCdVinculoEmpregaticio, ISUControl).Text, "cdVinculoEmpregaticio", "TpINSS", "")
            ' TpINSS codes C, 1, T and 2 include INSS, and E, T and 2 include the pension fund.
            ' For example, T checks both boxes, E checks only the fund box and N checks neither.
            Select Case glbParametro
                Case "C", "1", "T", "2"
                    chkinContribuiINSS.Value = System.Windows.Forms.CheckState.Checked
                Case Else
                    chkinContribuiINSS.Value = 0
            End Select
            Select Case glbParametro
                Case "E", "T", "2"
                    chkinContribuiFundoPrev.Value = System.Windows.Forms.CheckState.Checked
                Case Else
                    chkinContribuiFundoPrev.Value = 0
            End Select
            '25/08/2006 Acerto da carga de "Fundo de Previdência" 
            sTpRegContr = ""
            ' The contract regime is read only when the functional situation is past its second
            ' entry; otherwise sTpRegContr stays empty and the second condition below cannot be
            ' true.
            If Val(cboSituacaoFuncional.ListIndex) > 1 Then
                sTpRegContr = BuscaDescricao("VinculoEmpregaticio", CType(mskCdVinculoEmpregaticio, ISUControl).Text, "cdVinculoEmpregaticio", "TpRegimeContrato", "")
            End If

            ' And binds tighter than Or, so the grid is enabled when the fund box is checked, or
            ' when TpINSS is N with a statutory regime (E) and a functional situation above index
            ' 1.
            CType(trgFundoPrevidencia, ISUControl).Enabled = chkinContribuiFundoPrev.Value Or glbParametro = "N" And sTpRegContr = "E" And Val(cboSituacaoFuncional.ListIndex) > 1 '14/08/2006
            'fim Acerto da carga de "Fundo de Previdência" 

            If BuscaDescricao("VinculoEmpregaticio", CType(mskCdVinculoEmpregaticio, ISUControl).Text, "cdVinculoEmpregaticio", "tpRegimeContrato", "") = "E" Then
                lbltpRegimeContrato.Caption = "Estatutário"
            Else
                lbltpRegimeContrato.Caption = "Celetista"
            End If

            ' A TpINSS value outside these six codes leaves lbltpINSS with its previous caption.
            If glbParametro = "C" Then
                lbltpINSS.Caption = "INSS Normal"
            ElseIf glbParametro = "1" Then
                lbltpINSS.Caption = "INSS Empresa"
            ElseIf glbParametro = "E" Then
                lbltpINSS.Caption = "Fundo de Previdência"
            ElseIf glbParametro = "T" Then
                lbltpINSS.Caption = "Fundo de Previdência + INSS Normal"
            ElseIf glbParametro = "2" Then
                lbltpINSS.Caption = "Fundo de Previdência + INSS Empresa"
            ElseIf glbParametro = "N" Then
                lbltpINSS.Caption = "Não Desconta"
            End If

            'Carrega array fundos previdencia
            If CType(trgFundoPrevidencia, ISUControl).Enabled Then
                ' Slot 0 is a placeholder, so an upper bound of 0 means no rows are loaded yet.
                ' Rows that are already loaded are kept and the database is not read again.
                If UBound6(glfFundoPrevidencia, 1) = 0 Then
                    ReDim glfFundoPrevidencia(0)
                    ReDim glfFundoPrevidenciaAnt(0)
                    ' Selects fund rows still open at the reference date: those ending on or after
                    ' glbDtRef, those with no end date, and those ending on the first day of the
                    ' month that contains the day before glbDtRef. When glbDtRef is the first of a
                    ' month, that day falls in the previous month. Dates are written as mm/dd/yyyy
                    ' between # delimiters.
                    If Not supCreateRecordset("SELECT * " & vbCrLf &
                                 "                                 FROM HistoricoFundoPrevidencia  " & vbCrLf &
                                 "                                WHERE cdMatricula = " & glfcdMatricula & vbCrLf &
                                 "                                  AND sqContrato  = " & Val(CType(mskSqContrato, ISUControl).Text) & vbCrLf &
                                 "                                  AND cdFundoPrevidencia > 0 " & vbCrLf &
                                 "                                  AND (" & vbCrLf &
                                 "                                         dtFim =#" & Format6(("01/" & Format6(DateAdd6("d", -1, glbDtRef), "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#" & vbCrLf &
                                 "                                         OR dtFim >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & vbCrLf &
                                 "                                         OR dtFim IS NULL" & vbCrLf &
                                 "                                      ) " & vbCrLf &
                                 "                             ORDER BY cdFundoPrevidencia,DtInicio",
                                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        ' If the query cannot be opened, the rest of the handler is skipped,
                        ' including glfTpInss and the postponed process check.
                        Exit Sub
                    End If
                    Do While Not snpWork.EOF
                        ' Each row is added to both arrays with the same values: fund code, its
                        ' description from TipoFundoPrevidencia, registration number, and start
                        ' and end as mm/yyyy, with a single space when the end is not a date.
                        ReDim Preserve glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1) + 1)
                        glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo1 = snpWork!cdFundoPrevidencia.Value
                        glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWork!cdFundoPrevidencia.Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
                        glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo3 = snpWork!nrInscricaoFundoPrev.Value
                        glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo4 = Format6(snpWork!dtInicio.Value, "mm/yyyy", 0, 0)
                        glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo5 = If(IsDate6(snpWork!dtFim.Value), Format6(snpWork!dtFim.Value, "mm/yyyy", 0, 0), " ")

                        ReDim Preserve glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1) + 1)
                        glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1)).Campo1 = snpWork!cdFundoPrevidencia.Value
                        glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1)).Campo2 = glfFundoPrevidencia(UBound6(glfFundoPrevidencia, 1)).Campo2
                        glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1)).Campo3 = snpWork!nrInscricaoFundoPrev.Value
                        glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1)).Campo4 = Format6(snpWork!dtInicio.Value, "mm/yyyy", 0, 0)
                        glfFundoPrevidenciaAnt(UBound6(glfFundoPrevidenciaAnt, 1)).Campo5 = If(IsDate6(snpWork!dtFim.Value), Format6(snpWork!dtFim.Value, "mm/yyyy", 0, 0), " ")

                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()

                    ' IncluiNovaLinha runs after loading and before the grid is redrawn.
                    IncluiNovaLinha()
                    Me.trgFundoPrevidencia.Refresh(0)
                End If
            Else
                ' Disabling the grid closes the current rows instead of clearing the arrays.
                CType(trgFundoPrevidencia, ISUControl).Enabled = False
                ' Continue Do restarts the For scan from row 1 after each excluilinha call on the
                ' row chosen through RowIndex. Exit Do is reached only after a full pass that
                ' removes nothing.
                Do
                    For iCont = 1 To UBound6(glfFundoPrevidencia, 1)
                        ' Rows with a blank start month are left as they are.
                        If Trim(glfFundoPrevidencia(iCont).Campo4) <> "" Then
                            ' A row that starts in the reference month is removed completely.
                            If Format6(glfFundoPrevidencia(iCont).Campo4, "mm/yyyy", 0, 0) = Format6(glbDtRef, "mm/yyyy", 0, 0) Then   '04/11/2005
                                trgFundoPrevidencia.RowIndex = iCont
                                excluilinha()
                                Continue Do '17/11/2005
                            ElseIf Trim(glfFundoPrevidencia(iCont).Campo5) = String.Empty OrElse CDate6(Format6(("01/" & glfFundoPrevidencia(iCont).Campo5), "dd/mm/yyyy", 0, 0)) > CDate6(Format6(glbDtRef, "dd/mm/yyyy", 0, 0)) Then
                                ' A row with no end, or one ending after the reference date, is
                                ' closed in the month before glbDtRef. Campo5 holds mm/yyyy, so it
                                ' is prefixed with 01/ to compare as the first day of that month.
                                glfFundoPrevidencia(iCont).Campo5 = Format6(DateAdd6("d", -1, glbDtRef), "mm/yyyy", 0, 0) '30/08/2006
                            End If
                        End If
                    Next
                    Exit Do
                Loop
                Me.trgFundoPrevidencia.Refresh(0)
            End If

            ' glfTpInss gets the same TpINSS column already read into glbParametro.
            glfTpInss.Value = BuscaDescricao("VinculoEmpregaticio", CType(mskCdVinculoEmpregaticio, ISUControl).Text, "cdVinculoEmpregaticio", "TpINSS", "")

            ' True only when the process check failed earlier; focus goes to the process number
            ' after all other updates.
            If erroProcesso Then
                supVoltaCampo(msknrProcessoJudicialAdmissao)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Fills the history date with the reference date when the cargo, level, salary structure,
    ''' group, band, limit band or payment type differs from its stored glf value. This applies only
    ''' to an existing employee record (snpFuncionario not at EOF) whose matrícula is neither 0 nor
    ''' 999999. When nothing has changed, the field keeps its content.
    ''' </summary>
    Public Sub mskDataHistorico_Enter()

        Try

            If ((Val(CType(mskCdCargo, ISUControl).Text) <> glfCdCargoAux) _
            Or (Val(CType(msknrNivelCargo, ISUControl).Text) <> glfNrNivelCargoAnt) _
            Or (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) <> glfcdEstruturaFSant) _
            Or (Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) <> glfcdGrupoFSant) _
            Or (Val(CType(mskCdFaixaSal, ISUControl).Text) <> glfCdFxaCargoAnt) _
            Or (Val(CType(mskCdFaixaSalLimite, ISUControl).Text) <> glfCdFaixaLimiteAnt) _
             Or (glfTpPagamento <> cboTpPagamento.ListIndex)) _
             AndAlso (Val(CType(mskCdMatricula, ISUControl).Text) <> 999999 _
             And Val(CType(mskCdMatricula, ISUControl).Text) <> 0) _
             AndAlso Not (snpFuncionario.EOF) Then

                CType(mskDataHistorico, ISUControl).Text = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub mskDataHistorico_Leave()

        Try

            If (Not supValidaCampo(mskDataHistorico)) Then
                Exit Sub
            End If


            ' The history date is required except for matrícula 999999.
            If Trim(CType(mskDataHistorico, ISUControl).Text) = "" And Val(CType(mskCdMatricula, ISUControl).Text) <> 999999 Then
                supSMsgBox(("Este campo tem conteúdo obrigatório."), 48)
                supVoltaCampo(mskDataHistorico)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The checks run in a fixed order: date format, FGTS option date, the matrícula 999999 exit,
    ''' identification fields, closed payroll, previous service time, the additional-time check,
    ''' then clsFuncionario. Each failure sends focus back and stops. Only when all of them pass
    ''' does a new employee get default dates and the under-18 warning.
    ''' </summary>
    Public Sub mskDtAdmissao_Leave()

        Dim objScriptingDictionary As Object = Nothing
        Dim snpCalculos As DAORecordset

        Try

            If (Not supValidaCampo(mskDtAdmissao)) Then
                Exit Sub
            End If


            If Not ValidaData(mskDtAdmissao) Then
                Exit Sub
            End If

            If CType(mskDtOpcaoFgts, ISUControl).Text <> "" Then
                ' When an FGTS option date is filled in, the admission date must not be later than
                ' it.
                If CDate6(CType(mskDtAdmissao, ISUControl).Text) > CDate6(CType(mskDtOpcaoFgts, ISUControl).Text) Then
                    supSMsgBox(("Data de Admissão maior do que a Data de Opção do FGTS."), 48)
                    supVoltaCampo(mskDtAdmissao)
                    Exit Sub
                End If
            End If

            '25/06/2003
            If Val(CType(mskCdMatricula, ISUControl).Text) = 999999 Then
                Exit Sub
            End If


            If Not supCampoPreenchido(mskDtAdmissao) Then
                Exit Sub
            End If

            ' All four identification fields must be filled. Otherwise the admission date is
            ' cleared and focus goes to the name when it is blank, or to the matrícula when it is
            ' not.
            If CType(mskCdMatricula, ISUControl).Text = "" Or CType(mskCdDigito, ISUControl).Text = "" Or CType(mskSqContrato, ISUControl).Text = "" Or CType(TxtNmFuncionario, ISUControl).Text = "" Then
                supSMsgBox(("Informe a matrícula do funcionário."), 48)
                mskDtAdmissao.Clear()
                If Trim(CType(TxtNmFuncionario, ISUControl).Text) = "" Then
                    supVoltaCampo(TxtNmFuncionario)
                Else
                    supVoltaCampo(mskCdMatricula)
                End If
                Exit Sub
            End If

            ' The closed-payroll check runs only when the date differs from LocDtAdmissaoAnterior
            ' and VerificaDataMovimentoFolha returns True for it against glbDtRef.
            If LocDtAdmissaoAnterior <> CType(mskDtAdmissao, ISUControl).Text Then
                If VerificaDataMovimentoFolha(CType(mskDtAdmissao, ISUControl).Text, glbDtRef) Then
                    If VerificaCalculoFechado(-1, 9) Then
                        supVoltaCampo(mskDtAdmissao)
                        Exit Sub
                    End If
                End If
            End If

            '10/01/2005 - Se tiver tempo anterior a admissão tem que ser posterior ao tempo anterior 
            If Format6(CType(mskDtAdmissao, ISUControl).Text, "yyyy/mm/dd", 0, 0) <= Format6(VerificaTempoAnterior(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, CType(mskDtAdmissao, ISUControl).Text), "yyyy/mm/dd", 0, 0) Then
                ' Both dates are formatted as yyyy/mm/dd, so comparing them as strings follows
                ' date order. An admission equal to the previous-time date is also rejected.
                supSMsgBox(("A Data de Admissão não pode ser menor que Tempo Anterior informado."), 48)
                supVoltaCampo(mskDtAdmissao)
                Exit Sub
            End If

            '14/02/2011
            If Not funValidaAdmissaoTSAdicionalReducao() Then
                ' On failure, focus goes back to the field and the remaining steps are skipped;
                ' only the mouse-pointer reset still runs.
                supVoltaCampo(mskDtAdmissao)                                                                            '14/07/2016
            Else

                'Atualiza o histórico de alteração de admissão
                glfdtAdmissaoAnterior = BuscaInformacaoFuncionario(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, "dtAdmissao")

                'Havendo alteração de admissão, verifica se existem históricos que possam ser alterados
                If IsDate6(glfdtAdmissaoAnterior) AndAlso glfdtAdmissaoAnterior <> CType(mskDtAdmissao, ISUControl).Text Then
                    ' CompareMode is set before any key is added, as Scripting.Dictionary
                    ' requires, which makes the keys case-insensitive. The dictionary passes the
                    ' old and new admission dates to DataAdmissaoVerifica, along with the
                    ' admission field's caption without its last character.
                    objScriptingDictionary = CreateObject6("Scripting.Dictionary", "")
                    objScriptingDictionary.CompareMode = vbTextCompare
                    objScriptingDictionary("cdMatricula") = glfcdMatricula
                    objScriptingDictionary("sqContrato") = CType(mskSqContrato, ISUControl).Text
                    objScriptingDictionary("dtAdmissao") = glfdtAdmissaoAnterior
                    objScriptingDictionary("dtAdmissaoNova") = CType(mskDtAdmissao, ISUControl).Text
                    objScriptingDictionary("Formulario") = "frmRegistroEmpregado"
                    ' Campo de admissão gravado no historicoAdmissao.Campo
                    objScriptingDictionary("CampoAdmissao") = Mid(mskDtAdmissao.Caption, 1, Len6(mskDtAdmissao.Caption) - 1)

                    ' ArrayCritica is reset to its placeholder slot before the check, so only this
                    ' call's criticisms are counted. An upper bound above 1 shows the general
                    ' message and then the list through VerificaCriticas; a single criticism is
                    ' shown from ArrayCritica(1).
                    ReDim ArrayCritica(0)
                    glfClasseFuncionario = New clsFuncionario
                    If Not glfClasseFuncionario.DataAdmissaoVerifica(objScriptingDictionary) Then
                        Screen6.MousePointer = 0
                        If UBound6(ArrayCritica, 1) > 1 Then
                            supSMsgBox("Data de Admissão Inválida. Verifique as críticas." + Chr(13), 48)
                            If UBound6(ArrayCritica, 1) > 0 Then
                                Call VerificaCriticas(False)
                            End If
                        Else
                            supSMsgBox(ArrayCritica(1), 48)
                        End If

                        ' The clsFuncionario instance is released on both outcomes.
                        glfClasseFuncionario = Nothing
                        supVoltaCampo(mskDtAdmissao)
                        Exit Sub
                    Else
                        glfClasseFuncionario = Nothing
                    End If
                End If

                '10/04/2006
                If snpFuncionario.EOF Then
                    ' Defaults here apply only to a new employee, when snpFuncionario has no
                    ' current record.
                    If chkInFerias.Value = System.Windows.Forms.CheckState.Checked Then
                        '13/04/2006
                        CType(mskDtUltPerFerGoz, ISUControl).Text = CType(mskDtAdmissao, ISUControl).Text
                    End If

                    ' History start dates are set to the first day of the admission month. Level
                    ' and band dates are set only when the salary structure code is above 0.
                    CType(mskDataHistorico, ISUControl).Text = "01/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy", 0, 0) '13/04/2006
                    CType(mskInicioHistoricoCargo, ISUControl).Text = "01/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy", 0, 0)

                    If Val(CType(mskcdEstruturaSalarial, ISUControl).Text) > 0 Then
                        CType(mskInicioHistoricoNivel, ISUControl).Text = "01/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy", 0, 0)
                        CType(mskInicioHistoricoFaixa, ISUControl).Text = "01/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy", 0, 0)
                    End If

                    If chkIn13Sal.Value = System.Windows.Forms.CheckState.Checked Then
                        '07/10/2010
                        If Year(CType(mskDtAdmissao, ISUControl).Text) < Year(glbDtRef) Then
                            ' The 13th-salary period starts on January 1 of the reference year for
                            ' an admission in an earlier year, and on the admission date itself
                            ' otherwise.
                            CType(ocxdtInicioPeriodo13s, ISUControl).Text = "01/01/" & Year(glbDtRef)
                        Else
                            CType(ocxdtInicioPeriodo13s, ISUControl).Text = CType(mskDtAdmissao, ISUControl).Text
                        End If
                    End If

                End If

                ' Once glfPassou is set, the age query is no longer run, so the warning does not
                ' repeat.
                If glfPassou Then
                    Exit Sub
                End If
                If Not supCreateRecordset("SELECT DtNascimento " & vbCrLf & "                            FROM Pessoa" & vbCrLf & "                           WHERE cdPessoa = " & glfcdpessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpCalculos) Then
                    Exit Sub
                End If
                ' Age is measured from birth to glbDtRef, not to the admission date. DateDiff with
                ' "m" counts the month boundaries crossed, and fewer than 216 (18 × 12) triggers
                ' the warning; a difference of 215 months is warned, 216 is not.
                If CShort(DateDiff6("m", snpCalculos!DtNascimento.Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < (18 * 12) Then
                    supSMsgBox(("Funcionário é menor de 18 anos."), 48)
                    glfPassou = True
                End If
                snpCalculos.Close()
            End If

            ' The mouse pointer is reset on this path; the earlier Exit Sub paths return without
            ' reaching it.
            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

End Class
