' Validates and saves a normal termination, checks for and deletes a complementary termination,
' looks up a payment receipt number and fills the vacation tabs. Saving goes through
' funGravaRescisaoNormal, which first runs funValidaGravacaoRescNormal and only then calls
' GravaRescisao and subGeraVerbasHomologNet. The validator runs its checks in a fixed order; on
' the first failure it shows a message, moves focus back to the offending control and returns
' False. The query methods build their SQL in the shared glbSQL string, and the
' complementary-termination methods share glfRescisaoComplementar, whose Data each call reloads or
' overwrites. Exceptions are caught and shown as a translated message, so each Boolean method then
' returns False.
Imports VB = Microsoft.VisualBasic

Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports Torravo.GP.modComum


Imports GPFE
Imports GPFE.Enumeracoes
Imports GPFE.EntidadesNegocio

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

#Region " Campos Privados "

    ''' <summary>
    ''' Declared WithEvents so that handlers in this class can respond to the events this object
    ''' raises.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#End Region

#Region " Controles "
    Public WithEvents mskDtDesligamento As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaRescComp As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents CboTipoCOntrato As SUControls.ISUComboBox
    Public WithEvents mskDtPagto As SUControls.ISUMask
    Public WithEvents OcxNrDiasAdicTrabalhados As SUControls.ISUMask
    Public WithEvents LblAnosTrabalhados As SUControls.ISULabel
    Public WithEvents mskPerPensaoFGTS As SUControls.ISUMask
    Public WithEvents mskPerPensaoTRCT As SUControls.ISUMask
    Public WithEvents chkInPagtoJuntoFolha As SUControls.ISUCheckBox
    Public WithEvents mskDtRescComplementar As SUControls.ISUMask
    Public WithEvents tabRescisao As SUControls.ISUSSTab
    Public WithEvents mskdtEmissaoTermo As SUControls.ISUMask
    Public WithEvents mskCdDesligamento As SUControls.ISUMask
    Public WithEvents chkinFGTSAntGRFP As SUControls.ISUCheckBox
    Public WithEvents cmbTipoAvisoPrevio As SUControls.ISUComboBox
    Public WithEvents mskNrDiasAvisoPrevio As SUControls.ISUMask
    Public WithEvents mskDtAposentadoria As SUControls.ISUMask
    Public WithEvents mskcdTipoAposentadoria As SUControls.ISUMask
    Public WithEvents chkinFerias_000 As SUControls.ISUCheckBox
    Public WithEvents mskDiasSemRemun_000 As SUControls.ISUMask
    Public WithEvents chkinFerias_001 As SUControls.ISUCheckBox
    Public WithEvents mskDiasSemRemun_001 As SUControls.ISUMask
#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Returns nrReciboPagto from the first FichaFinanceiraHeaderCalculo row with tpCalculo 1 for
    ''' this registration and contract in the month and year of the termination date. It returns 0
    ''' when there is no such row or the recordset cannot be created. CLng raises if either key is
    ''' not numeric.
    ''' </summary>
    Private Function funBuscaNrReciboPagto(ByVal parcdMatricula As String, ByVal parsqContrato As String) As Short
        glbSQL = "SELECT * FROM  FichaFinanceiraHeaderCalculo"
        glbSQL += " WHERE cdMatricula = " & CLng(parcdMatricula)
        glbSQL += " AND sqContrato = " & CLng(parsqContrato)
        glbSQL += " AND Month(dtCompetencia) = #" & VB6Methods.Format6(mskDtDesligamento.Text, "mm", 0, 0) & "#"
        glbSQL += " AND Year(dtCompetencia) = #" & VB6Methods.Format6(mskDtDesligamento.Text, "yyyy", 0, 0) & "#"
        glbSQL += " AND tpCalculo = 1"
        Dim Rcc As VBLibrary.DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Rcc) Then

            If Not Rcc.EOF Then
                funBuscaNrReciboPagto = Rcc("nrReciboPagto").Value
            End If
            Rcc.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns True only after the delete has been committed. A No to either prompt, or a refused
    ''' delete, leaves it False.
    ''' </summary>
    Private Function funExcluiRescisaoComplementar() As Boolean
        Dim locAlerta As String = ""
        funExcluiRescisaoComplementar = False
        Try
            ' Comparing against vbNo means any answer other than No carries on with the deletion.
            If Not supFMsgBox("Confirma a exclusão da Rescisão Complementar?", vbYesNo + vbQuestion, 0) = vbNo Then

                ' Prefixing "01/" to the MM/YYYY competence gives the first day of that month. A
                ' positive value means a financial record already exists, so a second, stronger
                ' confirmation is asked.
                If BuscaValorFicha("B", "DP", LoccdMatricula, locSqcontrato, "01/" & mskdtCompetenciaRescComp.FormattedText, 2, 1, 0, " ") > 0 Then
                    If supFMsgBox("Funcionário COM Ficha Financeira de Rescisão Complementar. Confirma a exclusão da Rescisão Complementar e da Ficha Financeira?", vbYesNo + vbQuestion, 0) = vbNo Then
                        Exit Function
                    End If
                End If

                locAlerta = ""
                ' Clears the dataset and inserts a single key row, so Exclui acts only on the
                ' registration, contract and competence set below.
                glfRescisaoComplementar.Data.DeleteAll()
                glfRescisaoComplementar.Data.Insert()
                glfRescisaoComplementar.Data.FieldByName("CD_MATRICULA").AsInteger = CInt(Me.LoccdMatricula)
                glfRescisaoComplementar.Data.FieldByName("SQ_CONTRATO").AsInteger = glbSqContrato
                ' The competence text is MM/YYYY, so the last four characters give the year and
                ' the first two give the month.
                glfRescisaoComplementar.Data.FieldByName("NR_ANO_COMPETENCIA").AsInteger = CInt(Right(Me.mskdtCompetenciaRescComp.FormattedText, 4))
                glfRescisaoComplementar.Data.FieldByName("NR_MES_COMPETENCIA").AsInteger = CInt(Left(Me.mskdtCompetenciaRescComp.FormattedText, 2))
                ' Exclui runs inside a transaction. Its failure rolls back and shows the alert it
                ' filled in, while success commits.
                supBeginTrans()
                If Not glfRescisaoComplementar.Exclui(locAlerta) Then
                    supRollback()
                    supSMsgBox(locAlerta, vbExclamation)
                Else
                    supCommitTrans()
                    funExcluiRescisaoComplementar = True
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Loads every complementary termination for the registration and contract, passing zeros for
    ''' year and month. It returns True when at least one row came back. The loaded rows stay in
    ''' glfRescisaoComplementar until another call replaces them.
    ''' </summary>
    Private Function funExisteRescisaoComplementar() As Boolean
        Try
            glfRescisaoComplementar.Carrega(LoccdMatricula, locSqcontrato, 0, 0)


            funExisteRescisaoComplementar = glfRescisaoComplementar.Data.Count > 0


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Values are generated only after GravaRescisao has stored the termination, and nothing is
    ''' stored when validation fails.
    ''' </summary>
    Private Function funGravaRescisaoNormal() As Boolean
        funGravaRescisaoNormal = False

        Try
            If funValidaGravacaoRescNormal() Then
                GravaRescisao()

                'Calculo de ferias nas rescisões normais e gera verbas "Ferias Vencidas AvoSal" e Ferias Vencidas Media"
                subGeraVerbasHomologNet(LoccdMatricula, Me.mskSqContrato.Text)

                funGravaRescisaoNormal = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Each failed check leaves the result False and exits at once, so only the first problem found
    ''' is reported.
    ''' </summary>
    Private Function funValidaGravacaoRescNormal() As Boolean
        Dim SnpFgts As VBLibrary.DAORecordset
        Try
            funValidaGravacaoRescNormal = False

            If CboTipoCOntrato.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(CboTipoCOntrato)
                Exit Function
            End If

            ' The order of the two dates is compared only when both fields hold text. The checks
            ' that the dates are valid come after this one.
            If Trim(mskDtDesligamento.Text) <> "" And Trim(mskDtPagto.Text) <> "" Then
                If VB6Methods.CDate6(mskDtPagto.FormattedText) < VB6Methods.CDate6(mskDtDesligamento.FormattedText) Then
                    supSMsgBox("A Data do pagamento não pode ser menor do que a Data do Desligamento.", vbExclamation)
                    supVoltaCampo(mskDtPagto)
                    Exit Function
                End If
            End If

            ' Val turns empty or non-numeric text into 0, so only values above 60 are rejected,
            ' and the field is cleared before focus returns to it.
            If Val(OcxNrDiasAdicTrabalhados.Text) > 60 Then
                supSMsgBox("Dias Adicionais por Anos Trabalhados não pode ser maior que 60.", vbExclamation)
                OcxNrDiasAdicTrabalhados.Clear()
                supVoltaCampo(OcxNrDiasAdicTrabalhados)
                Exit Function
            End If

            If Not VB6Methods.IsDate6(mskDtPagto.FormattedText) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtPagto)
                Exit Function
            End If

            If Not VB6Methods.IsDate6(mskDtDesligamento.FormattedText) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtDesligamento)
                Exit Function
            End If

            ' Verificar data desligamento com a data do fim do afastamento
            If VerificaAfastamento() = -1 Then
                ' Applies only when VerificaAfastamento returns -1. It then rejects a termination
                ' date that falls before the end date of the leave record in
                ' SnpHistoricoAfastamento.
                If Not IsNull(SnpHistoricoAfastamento("dtFimAfastamento").Value) And VB6Methods.CDate6(SnpHistoricoAfastamento("dtFimAfastamento").Value) > VB6Methods.CDate6(mskDtDesligamento.FormattedText) Then
                    supSMsgBox("Data Desligamento não deve ser menor que Data Fim Afastamento.", vbExclamation)
                    supVoltaCampo(mskDtDesligamento)
                    Exit Function
                End If
            End If

            If CboTipoCOntrato.ListIndex = -1 And LblAnosTrabalhados.Caption > 0 Then
                ' não pode entrar no cálculo de aviso prévio se não tiver tipo de contrato selecionado
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(CboTipoCOntrato)
                Exit Function
            End If

            ' Blank pension percentages are stored as "0" so that later numeric use of the fields
            ' has a value.
            If mskPerPensaoFGTS.Text = "" Then
                mskPerPensaoFGTS.Text = "0"
            End If

            If mskPerPensaoTRCT.Text = "" Then
                mskPerPensaoTRCT.Text = "0"
            End If

            ' Zero-padded "yyyy/mm" strings sort like dates, so "2023/12" < "2024/01". This branch
            ' runs when the termination falls in or after the payroll reference month.
            If VB6Methods.Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                ' Type 9 is checked in the calculation month. An existing monthly record must be
                ' deleted with the user's consent, otherwise saving stops.
                If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & VB6Methods.Format6(locDtCalcRescisao, "mm/yyyy", 0, 0), 9, 1, 0, " ") > 0 Then
                    If supFMsgBox("Funcionário COM Ficha Financeira Mensal. Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                        Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, "01/" & VB6Methods.Format6(locDtCalcRescisao, "mm/yyyy", 0, 0), 9, 1, False, False, False, 0, True, 0)
                    Else
                        supVoltaCampo(mskDtDesligamento)
                        Exit Function
                    End If
                End If
            End If

            If Not VB6Methods.IsDate6(mskDtPagto.FormattedText) Then
                supSMsgBox("Data de Pagamento inválida.", vbExclamation)
                supVoltaCampo(mskDtPagto)
                Exit Function
            End If

            ' A payment date before the reference month is accepted only when an original payment
            ' date exists and the entered date matches it to the day.
            If VB6Methods.Format6(mskDtPagto.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                ' Permitir gravação da rescisão normal para complementar
                ' quando a data pagto for menor que a competencia da folha
                If Not VB6Methods.IsDate6(locDtPagamentoOrigem) Then
                    supSMsgBox("Data de Pagamento deve ser maior ou igual a Data da Competência da Folha.", vbExclamation)
                    supVoltaCampo(mskDtPagto)
                    Exit Function
                Else
                    If VB6Methods.Format6(mskDtPagto.FormattedText, "yyyy/mm/dd", 0, 0) <> VB6Methods.Format6(locDtPagamentoOrigem, "yyyy/mm/dd", 0, 0) Then
                        supSMsgBox("Data de Pagamento alterada deve ser maior ou igual a Data da Competência da Folha.", vbExclamation)
                        supVoltaCampo(mskDtPagto)
                        Exit Function
                    End If
                End If

            Else
                ' Under regime "C" with payment together with payroll, the payment month must be
                ' at least the month after the termination. DateAdd rolls a December termination
                ' over to January of the next year.
                If chkInPagtoJuntoFolha.Value And snpInstalacaoGeral("tpRegimeIR").Value = "C" Then
                    Dim LocMesRescisao As String
                    LocMesRescisao = VB6VariantMethods.DateAdd6("m", 1, mskDtDesligamento.FormattedText)
                    LocMesRescisao = "01/" & VB6Methods.Format6(LocMesRescisao, "mm/yyyy", 0, 0)
                    If VB6Methods.Format6(mskDtPagto.FormattedText, "yyyy/mm", 0, 0) < VB6Methods.Format6(LocMesRescisao, "yyyy/mm", 0, 0) Then
                        supSMsgBox("Mês de Pagamento deve ser maior que o mês da rescisão para Regime de Caixa (junto folha).", vbExclamation)
                        supVoltaCampo(mskDtPagto)
                        Exit Function
                    End If
                End If

                ' The Sunday and holiday checks apply only when the payment date is in or after
                ' the reference month.
                If VB6Support.Weekday6(CDate(mskDtPagto.FormattedText), vbSunday) = vbSunday Then
                    supSMsgBox("Data de Pagamento não pode ser um Domingo.", vbExclamation)
                    supVoltaCampo(mskDtPagto)
                    Exit Function
                End If

                If Feriado(locCdFilial, mskDtPagto.FormattedText) = True Then
                    supSMsgBox("Data de Pagamento não pode ser um Feriado.", vbExclamation)
                    supVoltaCampo(mskDtPagto)
                    Exit Function
                End If
            End If

            ' Applies only when the complementary field is enabled and tab 5 is visible. The month
            ' is rejected when it is neither after the termination month nor after the reference
            ' month.
            If mskDtRescComplementar.Enabled And tabRescisao.TabVisible(5) Then
                If VB6Methods.Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm", 0, 0) <= VB6Methods.Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) And VB6Methods.Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    supSMsgBox("Mes/Ano da Rescisão Complementar deve ser maior que Mês/Ano do Desligamento.", vbExclamation)
                    If supAmbienteDesktop() Then
                        ' Focus moves back only on the desktop and only when the tab control's
                        ' TabIndex is 6. Either way, the save stops.
                        If CObj(Me.tabRescisao).TabIndex = 6 Then
                            supVoltaCampo(mskDtRescComplementar)
                        End If
                    End If
                    Exit Function
                End If
            End If

            If Not VB6Methods.IsDate6(mskdtEmissaoTermo.FormattedText) Then
                supSMsgBox("Data de emissão do termo inválida.", vbExclamation)
                supVoltaCampo(mskdtEmissaoTermo)
                Exit Function
            End If

            ' An unknown termination code yields an empty description, which the next check
            ' rejects.
            mskCdDesligamento.Description = LeituraTipoDesligamento(Val(mskCdDesligamento.Text))

            If mskCdDesligamento.Description = "" Then
                supSMsgBox("Tipo de desligamento inválido.", vbExclamation)
                supVoltaCampo(mskCdDesligamento)
                Exit Function
            End If

            ' When the FGTS-before-GRFP option is ticked, it looks for the type 9 FGTS row of the
            ' month before glbDtRef. An "S" mark means that month was already paid, which blocks
            ' the save. If the recordset cannot be created, the function returns False without a
            ' message.
            If chkinFGTSAntGRFP.Value = 1 Then
                glbSQL = " SELECT InMarcaFgts FROM Fgts Where "
                glbSQL += " Fgts.cdMatricula = " & CLng(LoccdMatricula)
                glbSQL += " AND Fgts.sqContrato = " & CLng(Me.mskSqContrato.Text)
                glbSQL += " AND Fgts.TpCalculo = 9 "
                ' The date is written month first inside # delimiters, the format that Jet/Access
                ' SQL date literals use.
                glbSQL += " AND Fgts.DtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpFgts) Then
                    Exit Function
                End If

                If Not SnpFgts.EOF Then
                    If SnpFgts("inMarcaFgts").Value = "S" Then
                        supSMsgBox("FGTS do mês anterior já foi recolhido.", vbExclamation)
                        SnpFgts.Close()
                        supVoltaCampo(chkinFGTSAntGRFP)
                        Exit Function
                    End If
                End If

                SnpFgts.Close()
            End If

            ' Only notice type index 3 may have zero days. These two branches do not exit, but
            ' they leave the result False.
            If cmbTipoAvisoPrevio.ListIndex = -1 Then
                supSMsgBox("Informe a situação do aviso prévio.", vbExclamation)
                supVoltaCampo((cmbTipoAvisoPrevio))
            ElseIf Val(mskNrDiasAvisoPrevio.Text) = 0 And Not cmbTipoAvisoPrevio.ListIndex = 3 Then
                supSMsgBox("Dias de Aviso Prévio não pode ser 0.", vbExclamation)
                supVoltaCampo((cmbTipoAvisoPrevio))
            Else

                'Trecho incluido para obrigar a data de aposentadoria quando o tipo de desligamento for aposentadoria
                If Trim(mskCdDesligamento.Text) <> "" Then
                    ' When the termination code is a retirement type, both the retirement date and
                    ' the retirement type are required.
                    If ehTipoAposentadoriaCAGED(CShort(mskCdDesligamento.Text)) Then
                        If Trim(mskDtAposentadoria.Text) = "" Then
                            supSMsgBox("Informe data de aposentadoria.", vbExclamation)
                            supVoltaCampo(mskDtAposentadoria)
                            Exit Function
                        End If

                        If Trim(mskcdTipoAposentadoria.Text) = "" Then
                            supSMsgBox("Informe tipo de aponsentadoria.", vbExclamation)
                            supVoltaCampo(mskcdTipoAposentadoria)
                            Exit Function
                        End If
                    End If
                End If

                ' Reached only when every earlier check has passed.
                funValidaGravacaoRescNormal = True

            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Slot 0 holds overdue vacation and slot 1 holds proportional vacation. For each slot it sets
    ''' the checkbox from an "S" flag, fills the unpaid days, reads acquisition period 2 or 3, and
    ''' then runs the click handler so that it sees the values just set.
    ''' </summary>
    Private Sub subCarregaGuiasFerias()
        Try
            Me.chkinFerias_000.Value = If(Me.locinFeriasVencidas.Value <> "S", 0, 1)
            Me.mskDiasSemRemun_000.Text = Me.locnrDiasFeriasSemRemunVenc

            Me.LePeriodoAquisicao(2)
            Me.chkInFerias_Click(0)

            Me.chkinFerias_001.Value = If(Me.locInFeriasProporcionais.Value <> "S", 0, 1)
            Me.mskDiasSemRemun_001.Text = Me.locnrDiasFeriasSemRemunProp

            Me.LePeriodoAquisicao(3)
            Me.chkInFerias_Click(1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#End Region

End Class
