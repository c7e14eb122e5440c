' Handles the termination form's event logic: LePeriodo14s reads the 14th-salary acquisition
' period and computes the remaining balance, and the other handlers react to controls gaining
' focus, losing focus or being clicked. Enter handlers bring the matching tab forward through
' subPosicionaGuia. Leave handlers validate through supValidaCampo. Click handlers copy checkbox
' state into "S"/"N" flag fields and show or hide the related frames. The routines share the loc*
' and glc* fields and the glbSnapShot recordset, and glbSQL doubles as an error signal: a routine
' sets it to "erro" and the caller stops on seeing it.
Imports Torravo.GP.clrRescisao.enuGuiaRescisao
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GP.Dominio.Pessoal
Imports GP.Dominio.Auxiliar

Partial Public Class clrRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Fills the 14th-salary labels and computes locSaldo14S for the dismissal year. It first
    ''' refreshes the period through cls14Salario, then reads the Periodo14SAquisicao row and
    ''' subtracts lost avos and avos already paid in parcels. When that balance is not positive, it
    ''' recounts month by month.
    ''' </summary>
    Public Sub LePeriodo14s()

        Dim locObjetoSN As New cls14Salario

        ' Every field is reset before any early exit, so a non-entitled employee or a missing
        ' period row leaves zeros and empty strings rather than values from the previous call.
        locnrAvosParcela = 0
        locInicioPeriodo14s = ""
        locFinalPeriodo14s = ""
        locInicioPeriodoApurado14s = ""
        locFinalPeriodoApurado14s = ""
        locMeses14s = 0
        locSaldo14S = 0
        locAvosComplemento14s = 0
        locAvosPerdidos14s = 0
        locAvosPerdidosNoMes14s = 0
        locAvosAbonados14s = 0
        locAvosIndenizado14s = 0
        locAvosApurados14s = 0
        locTp14Salario.Value = ""

        '--------------------------------
        If tabRescisao.TabVisible(4) = True Then
            frm14Salario.Visible = True
        Else
            frm14Salario.Visible = False
        End If

        ' Starts disabled and is re-enabled further down only for a normal termination that has a
        ' period row.
        chkin14Salario.Enabled = False

        ' An employee without the 14th-salary entitlement gets the box unticked and nothing else
        ' is calculated.
        If sncFuncionario!In14sal.Value = 0 Then
            chkin14Salario.Value = 0
            Exit Sub

        End If

        ' Calculation date is the first day of the dismissal month: a dismissal on day 17 of month
        ' 08 becomes "01/08/" followed by the year.
        glcDataCalculo = "01" & "/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)

        'Guarda datas para não perdê-las após mudar a data de rescisão no objeto
        glcDtRescisao = mskDtDesligamento.FormattedText
        glcDtSaldoSalario = Me.mskdtSaldoSalario.FormattedText

        ' The period tables are refreshed here so the queries below read figures based on the
        ' current dismissal and salary-balance dates.
        Call locObjetoSN.AtualizaPeriodo14s(CInt(sncFuncionario!cdMatricula.Value), sncFuncionario!sqContrato.Value, glcDtSaldoSalario, glcDataCalculo, sncFuncionario!dtAdmissao.Value, sncFuncionario!DtNascimento.Value, _
                                             sncFuncionario!cdFilial.Value, sncFuncionario!cdEscalaTrabalho.Value, sncFuncionario!In14sal.Value, True)

        ' The key is matricula, contract sequence and the year of the dismissal date; the values
        ' are concatenated into the SQL text.
        glbSQL = "select * from  Periodo14SAquisicao "
        glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and nrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRecordsetPadrao, glbPlataforma, snpPeriodo14S) Then

            Exit Sub

        Else

            ' If the user has unticked the 14th salary, the frame is hidden after the period
            ' refresh but before any label is filled.
            If locIn14Salario.Value = "N" Then

                frm14Salario.Visible = False
                Exit Sub

            End If

            ' With no period row, glbSQL is set to "erro" so the calling code can stop, and focus
            ' returns to the dismissal date.
            If snpPeriodo14S.EOF Then

                Call supSMsgBox("Não existe período de aquisição de 14 salário cadastrado para este funcionário.", vbExclamation)

                glbSQL = "erro"
                Call supVoltaCampo(mskDtDesligamento)
                Exit Sub

            End If

            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                chkin14Salario.Enabled = True
            End If

            ' The displayed period ends at the dismissal date, not at the stored dtFimPeriodo.
            lblPeriodo14s.Caption = snpPeriodo14S!dtInicioPeriodo.Value & " a " & VB6Methods.Format6(mskDtDesligamento.FormattedText, "dd/mm/yyyy", 0, 0)
            locInicioPeriodo14s = snpPeriodo14S!dtInicioPeriodo.Value
            locFinalPeriodo14s = snpPeriodo14S!dtFimPeriodo.Value

            locMeses14s = snpPeriodo14S!nrAvosPeriodo.Value

            lblMeses14s.Caption = locMeses14s

            locAvosComplemento14s = snpPeriodo14S!nrAvosComplemento.Value
            locAvosPerdidos14s = snpPeriodo14S!nrAvosPerdidos.Value

            lblAvosTrabalhados14s.Caption = snpPeriodo14S!nrAvosTrabalhados.Value

            locAvosPerdidos14s = snpPeriodo14S!nrAvosPerdidos.Value

            lblAvosPerdidos14s.Caption = locAvosPerdidos14s
            ' The abated avos are prefilled from the period row only while mskAvosAbonados holds
            ' zero or no number (Val returns 0), so a value the user typed is kept.
            If Val(mskAvosAbonados.Text) = 0 Then
                msknrAvosAbonados14.Text = Val(snpPeriodo14S!nrAvosAbonados.Value)
            End If
            ' The abated-avos field is only switched on here, never off, and only when the
            ' employee lost avos.
            If locAvosPerdidos14s > 0 Then
                msknrAvosAbonados14.Enabled = True
            End If

            ' Buscar as parcelas do 14S encerradas pois a data de desligamento está anterior
            ' ao período encerrado
            If (Month(sncFuncionario!DtNascimento.Value) <> Month(mskDtDesligamento.FormattedText)) Then

                glbSQL = "select * from  PERIODO14SPARCELAS "
                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
                glbSQL = glbSQL & " and nrAnoPeriodo = " & snpPeriodo14S!nrAnoPeriodo.Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRecordsetPadrao, glbPlataforma) Then

                    Exit Sub

                Else
                    ' Only the first parcel row returned is used.
                    If glbSnapShot.EOF = False Then
                        locnrAvosParcela = glbSnapShot!nrAvosParcela.Value
                    End If
                    glbSnapShot.Close()

                End If

            End If

            ' Example: 8 worked plus 1 abated minus (2 lost plus 3 already paid in parcels) gives
            ' a balance of 4.
            locSaldo14S = snpPeriodo14S!nrAvosTrabalhados.Value + snpPeriodo14S!nrAvosAbonados.Value - (snpPeriodo14S!nrAvosPerdidos.Value + locnrAvosParcela)

            ' A zero or negative balance is rebuilt from zero. Each competence month in the
            ' dismissal year that comes after the birth month and is flagged stPerdeAvosMes = "N"
            ' adds one avo.
            If locSaldo14S <= 0 Then

                locSaldo14S = 0
                glbSQL = "select * from  Periodo14sAquisicaoMesesTrab "
                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)

                ' Passar a analisar pela data de nascimento e não mais pelo mês da rescisão. Estava errado.
                glbSQL = glbSQL & " and month(dtCompetencia) >  " & Month(sncFuncionario!DtNascimento.Value)

                glbSQL = glbSQL & " and year(dtCompetencia) = " & Year(mskDtDesligamento.FormattedText)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRecordsetPadrao, glbPlataforma) Then
                    Exit Sub
                End If

                ' The month records are walked from last to first. An empty result jumps straight
                ' to closing the recordset, leaving the balance at 0.
                If Not glbSnapShot.EOF Then
                    glbSnapShot.MoveLast()
                Else
                    GoTo fimcalculo
                End If

' Together with testaprimeiro, this label forms a backward loop that ends when MovePrevious passes
' the first record. Example: months flagged N, S, N give a balance of 2.
primeiroregistro:

                If glbSnapShot!stPerdeAvosMes.Value = "N" Then
                    locSaldo14S = locSaldo14S + 1
                End If

                glbSnapShot.MovePrevious()

testaprimeiro:
                If Not glbSnapShot.BOF Then GoTo primeiroregistro
fimcalculo:
                ' Both the finished loop and the empty-result jump close glbSnapShot here, so the
                ' shared recordset is not left open.
                glbSnapShot.Close()
                lblAvosTrabalhados14s.Caption = locSaldo14S

            End If

            If locSaldo14S < 0 Then
                locSaldo14S = 0
            End If

            lblSaldo14s.Caption = locSaldo14S

            ' The worked-avos label ends up showing the final balance on every path, overriding
            ' the value set from nrAvosTrabalhados above.
            lblAvosTrabalhados14s.Caption = locSaldo14S
            '--------
            locTp14Salario.Value = ""

        End If

    End Sub
    ''' <summary>
    ''' Focus entering this combo brings the general tab forward; the other Enter handlers follow
    ''' the same pattern, each with its own tab.
    ''' </summary>
    Public Sub CboTipoCOntrato_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            ' Errors are passed on as the VB Err object, not the caught exception.
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' After the generic validation, a ListIndex of -1 means nothing was chosen; the user gets a
    ''' message and focus returns to the combo.
    ''' </summary>
    Public Sub CboTipoCOntrato_Leave()
        Try

            If supValidaCampo(Me.CboTipoCOntrato) = False Then Exit Sub

            If CboTipoCOntrato.ListIndex = -1 Then

                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                Call supVoltaCampo(Me.CboTipoCOntrato)

                Exit Sub
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkIdPagamentoMovimentacaoV3_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaRescisaoComplementar)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkIdPagamentoMovimentacaoV3_Leave()
        Try

            Call supValidaCampo(Me.chkIdPagamentoMovimentacaoV3)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin13Salario_Click()
        Try

            ' The flag field keeps "S" or "N", and the 13th-salary frame is visible only while the
            ' box is ticked.
            locIn13Salario.Value = If(chkin13Salario.Value = SUControles.enuValor.enuSim, "S", "N")
            If chkin13Salario.Value = SUControles.enuValor.enuSim Then
                frm13Salario.Visible = True

            Else
                frm13Salario.Visible = False
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin13Salario_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuia13Salario)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin13Salario_Leave()
        Try

            Call supValidaCampo(Me.chkin13Salario)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin14Salario_Click()
        Try

            ' LePeriodo14s reads this flag: "N" makes it hide the 14th-salary frame and stop.
            locIn14Salario.Value = If(chkin14Salario.Value = SUControles.enuValor.enuSim, "S", "N")

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin14Salario_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuia14Salario)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkin14Salario_Leave()
        Try

            Call supValidaCampo(Me.chkin14Salario)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Index 0 is the overdue-vacation checkbox and any other index the proportional one; each
    ''' updates its own flag and frame.
    ''' </summary>
    Private Sub chkInFerias_Click(ByRef Index As Short)
        Try
            If Index = 0 Then
                locinFeriasVencidas.Value = If(chkinFerias_000.Value = SUControles.enuValor.enuSim, "S", "N")
                If chkinFerias_000.Value = SUControles.enuValor.enuSim Then
                    fraFerias_000.Visible = True
                Else
                    fraFerias_000.Visible = False
                End If
            Else
                locInFeriasProporcionais.Value = If(chkinFerias_001.Value = SUControles.enuValor.enuSim, "S", "N")
                If chkinFerias_001.Value = SUControles.enuValor.enuSim Then
                    fraFerias_001.Visible = True
                Else
                    fraFerias_001.Visible = False
                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub chkinFerias_Enter(ByRef Index As Short)
        Try

            ' Same index split as the click handler, choosing the overdue or proportional vacation
            ' tab.
            If Index = 0 Then
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasVencidas)
            Else
                Call subPosicionaGuia(enuGuiaRescisao.enuGuiaFeriasProporcionais)
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinFGTSAntGRFP_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinFGTSAntGRFP_Leave()
        Try

            Call supValidaCampo(Me.chkinFGTSAntGRFP)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInPagaDiaDesligamento_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInPagaDiaDesligamento_Leave()
        Try

            ' The months of service are recalculated only when the dismissal date is valid. A
            ' later "erro" in glbSQL from calculaMesesServico stops the handler before the balance
            ' date is touched.
            If supValidaCampo(Me.chkInPagaDiaDesligamento) = False Then Exit Sub

            If VB6Methods.IsDate6(mskDtDesligamento.FormattedText) Then

                Call calculaMesesServico()
                If glbSQL = "erro" Then Exit Sub

            End If

            'Data do Saldo de Salário

            If chkInPagaDiaDesligamento.Value = SUControles.enuValor.enuSim Then
                ' When the dismissal day itself is paid, the salary-balance date equals the
                ' dismissal date.
                mskdtSaldoSalario.Text = mskDtDesligamento.Text
            Else
                ' Without an admission date or a valid dismissal date, the salary-balance date is
                ' left as it was.
                If lblDtAdmissao.Caption <> "" And VB6Methods.IsDate6(mskDtDesligamento.FormattedText) Then

                    ' Otherwise the day before dismissal is used, unless it falls before
                    ' admission. The dates are compared as yyyy/mm/dd strings so that text order
                    ' matches date order. Example: admission and dismissal on the same day make
                    ' the day before earlier than admission, so the dismissal date is kept.
                    If VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, mskDtDesligamento.FormattedText), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(lblDtAdmissao.Caption, "yyyy/mm/dd", 0, 0) Then
                        mskdtSaldoSalario.Text = mskDtDesligamento.FormattedText
                    Else

                        mskdtSaldoSalario.Text = VB6VariantMethods.DateAdd6("d", -1, mskDtDesligamento.FormattedText)

                    End If

                End If
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInPagtoFeriasDobro_Leave()
        Try

            Call supValidaCampo(Me.chkInPagtoFeriasDobro)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInPagtoJuntoFolha_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInPagtoJuntoFolha_Leave()
        Try

            Call supValidaCampo(Me.chkInPagtoJuntoFolha)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInRecolheGRFP_Click()
        Try

            ' The FGTS-previous-GRFP box is enabled only while GRFP collection is ticked and
            ' always takes its value, so unticking GRFP also unticks it.
            chkinFGTSAntGRFP.Enabled = If(chkInRecolheGRFP.Value = enuValor.enuSim, True, False)
            chkinFGTSAntGRFP.Value = chkInRecolheGRFP.Value

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInRecolheGRFP_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)
            ' Unlike the other Enter handlers, this one also runs the field validation on entry.
            Call supValidaCampo(Me.chkInRecolheGRFP)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkInRecolheGRFP_Leave()
        Try

            Call supValidaCampo(Me.chkInRecolheGRFP)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalario_Click()
        Try

            ' The analytic option is shown alongside the salary balance but enabled only for
            ' normal terminations. Hiding it does not reset locInSaldoSalarioAnalitico.
            If chkinSaldoSalario.Value Then
                chkinSaldoSalarioAnalitico.Visible = True

                If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                    ' Chamado 040702Não.Conformid.Rescisão Compl.alterada
                    ' Mover para antes do calculo de datas anterior a rescisao
                    chkinSaldoSalarioAnalitico.Enabled = True
                End If
            Else
                chkinSaldoSalarioAnalitico.Visible = False
            End If

            locInSaldoSalario.Value = If(chkinSaldoSalario.Value = SUControles.enuValor.enuSim, "S", "N")

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalario_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalario_Leave()
        Try

            Call supValidaCampo(Me.chkinSaldoSalario)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalarioAnalitico_Click()
        Try

            locInSaldoSalarioAnalitico.Value = If(chkinSaldoSalarioAnalitico.Value = SUControles.enuValor.enuSim, "S", "N")

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalarioAnalitico_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSaldoSalarioAnalitico_Leave()
        Try

            Call supValidaCampo(Me.chkinSaldoSalarioAnalitico)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSemPagtoFer13s_Enter()
        Try

            Call subPosicionaGuia(enuGuiaRescisao.enuGuiaGeral)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub chkinSemPagtoFer13s_Leave()
        Try

            Call supValidaCampo(Me.chkinSemPagtoFer13s)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Public Sub cmbTipoAvisoPrevio_DropDown()
        Try

            ' Nothing in these handlers clears the marker once it is set.
            cmbTipoAvisoPrevio.Tag = "Drop Down"

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
End Class
