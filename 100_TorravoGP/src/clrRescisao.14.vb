' Loads and shows a terminated employee's 13th-salary acquisition period in the termination
' screen, and works out the balance of twelfths (avos) due. LePeriodo13s clears the local period
' and avo fields, refreshes the period with AtualizaPeriodo13S, then reads the Periodo13SAquisicao
' row for the termination year. It fills the labels and the abonados mask from that row and sets
' which controls are enabled from the termination type and whether a complementary termination
' exists. It ends by running chkin13Salario_Click and, for complementary terminations, locking the
' whole frame.
Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.DAO.modGlobal

Partial Public Class clrRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Editable count of abonados avos; LePeriodo13s fills it from the database row only while its
    ''' value is zero, so a number the user typed survives a re-read.
    ''' </summary>
    Public WithEvents mskAvosAbonados As SUControls.ISUMask

    Public WithEvents lblAvosTrabalhados As SUControls.ISULabel

    Public WithEvents lblPeriodo13s As SUControls.ISULabel

    Public WithEvents lblMeses13s As SUControls.ISULabel

    Public WithEvents lblAvosComplemento As SUControls.ISULabel

    Public WithEvents lblAvosPerdidos As SUControls.ISULabel

    Public WithEvents lblnrAvosProjetados As SUControls.ISULabel

    Public WithEvents lblSaldo13s As SUControls.ISULabel

    ''' <summary>
    ''' Every reset field is refilled only on the success path, so an employee without 13th salary,
    ''' or with no period row, keeps zeros and empty dates.
    ''' </summary>
    Sub LePeriodo13s()

        Call subHabilitaDesabilitaCtrlFrame(Form, frm13Salario, True)

        locInicioPeriodo13s = ""
        locFinalPeriodo13s = ""
        locInicioPeriodoApurado13s = ""
        locFinalPeriodoApurado13s = ""

        locMeses13s = 0
        locnrAvosProjetados = 0
        locSaldo13S = 0

        locAvosComplemento = 0
        locAvosPerdidos = 0
        locAvosPerdidosNoMes = 0
        locAvosAbonados = 0
        locAvosIndenizado = 0
        locAvosApurados = 0
        locTp13Salario.Value = ""

        If chkin13Salario.Value = 1 Then frm13Salario.Visible = True
        If glfIdTipoRescisao <> enuTipoRescisao.enuTipoRescisaoNormal Then
            chkin13Salario.Enabled = False
        End If
        If sncFuncionario("In13Sal").Value = "N" Then
            chkin13Salario.Value = 0
        Else
            ' Builds the first day of the termination month; DateDiff with "m" counts month
            ' boundaries from there to the termination date.
            glcDataCalculo = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
            locnrAvosProjetados = VB6VariantMethods.DateDiff6("m", glcDataCalculo, mskDtDesligamento.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            glcDtRescisao = mskDtDesligamento.FormattedText
            glcDtSaldoSalario = mskdtSaldoSalario.FormattedText
            glbGrupo3370 = LeituraGrupo3370()

            ' Runs before the select so the row read below reflects the current matricula and
            ' contract.
            AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value)


            glbSQL = "select * from  Periodo13SAquisicao "
            glbSQL = glbSQL & " where cdMatricula = " & Val(LoccdMatricula)
            glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
            glbSQL = glbSQL & " and NrAnoPeriodo = " & Year(CDate(mskDtDesligamento.FormattedText))

            ' A failed open leaves the sub here, skipping chkin13Salario_Click and the
            ' complementary-termination lock at the end.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuOpenStatic, glbPlataforma, snpPeriodo13S) Then Exit Sub
            If snpPeriodo13S.EOF Then
                supSMsgBox("Não existe período de aquisição de 13 salário cadastrado para este funcionário.", vbExclamation)
                ' Besides the message, glbSQL is set to "erro" and focus goes back to the
                ' termination date.
                glbSQL = "erro"
                supVoltaCampo(mskDtDesligamento)
            Else
                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    If glfIdTemRescisaoComplementar = True Then
                        chkin13Salario.Enabled = False
                    Else
                        chkin13Salario.Enabled = True
                    End If
                End If
                lblPeriodo13s.Caption = snpPeriodo13S("dtInicioPeriodo").Value & " a " & VB6Methods.Format6(mskDtDesligamento.FormattedText, "dd/mm/yyyy", 0, 0)
                locInicioPeriodo13s = snpPeriodo13S("dtInicioPeriodo").Value
                locFinalPeriodo13s = snpPeriodo13S("dtFimPeriodo").Value

                locMeses13s = snpPeriodo13S("nrAvosPeriodo").Value
                lblMeses13s.Caption = locMeses13s

                locAvosComplemento = snpPeriodo13S("nrAvosComplemento").Value
                lblAvosComplemento.Caption = locAvosComplemento

                locAvosPerdidos = snpPeriodo13S("nrAvosPerdidos").Value
                lblAvosTrabalhados.Caption = snpPeriodo13S("nrAvosTrabalhados").Value

                locAvosPerdidos = snpPeriodo13S("nrAvosPerdidos").Value
                lblAvosPerdidos.Caption = locAvosPerdidos

                ' For a normal termination the mask is enabled only when lost avos exist and no
                ' complementary termination exists.
                If Val(mskAvosAbonados.Text) = 0 Then
                    mskAvosAbonados.Text = Val(snpPeriodo13S("nrAvosAbonados").Value)
                End If

                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    If glfIdTemRescisaoComplementar = True Then
                        mskAvosAbonados.Enabled = False
                    Else
                        If locAvosPerdidos > 0 Then
                            mskAvosAbonados.Enabled = True
                        End If
                    End If
                End If

                ' One projected avo is dropped when the termination day falls below the configured
                ' minimum days; with a minimum of 15 and a termination on day 10, 1 becomes 0.
                If locnrAvosProjetados > 0 And Day(CDate(mskDtDesligamento.FormattedText)) < SnpInstalacao13Salario("NrDiasMesAquisicao").Value Then
                    locnrAvosProjetados = locnrAvosProjetados - 1
                End If
                lblnrAvosProjetados.Caption = locnrAvosProjetados

                ' Uses the stored abonados, not the mask, e.g. 5 worked + 1 abonado + 0 complement
                ' + 1 projected − 2 lost = 5; 2 worked − 4 lost gives −2, clamped to 0.
                locSaldo13S = snpPeriodo13S("nrAvosTrabalhados").Value + snpPeriodo13S("nrAvosAbonados").Value + snpPeriodo13S("nrAvosComplemento").Value + locnrAvosProjetados - snpPeriodo13S("nrAvosPerdidos").Value
                If locSaldo13S < 0 Then
                    locSaldo13S = 0
                End If
                lblSaldo13s.Caption = locSaldo13S ' calcular o saldo
                locTp13Salario.Value = ""
            End If
        End If
        ' Applies the checkbox state to the frame after all fields are set; the
        ' complementary-termination lock runs afterwards, so it overrides any enabling done above.
        Call chkin13Salario_Click()
        If glfIdTemRescisaoComplementar = True Then
            chkin13Salario.Enabled = False
            frm13Salario.Enabled = False
            Call subHabilitaDesabilitaCtrlFrame(Form, frm13Salario, False)

        End If

    End Sub

End Class
