' Edits the options for a 13th-salary run and recomputes an employee's earned twelfths (avos) for
' a period year. AtualizaAvos13s works out a cutoff date and stores it in shared modComum globals.
' It counts monthly competency rows up to a month cap, reads the stored acquisition row, derives
' the earned avos and writes the parts back. The Leave and Click handlers respond to form
' controls: they set the class-level LocInColetivo, locTp13Salario and LocTp13SFicha, show or hide
' the dependent options, and prefill the period fields. cboTp13Salario_Leave disables its own
' combo after a successful choice, so the type is chosen once per form session.
Imports SULibrary

Partial Public Class clrProgramacao13Salario
    Inherits SULibrary.SUControlador

    Private snpPeriodo13SAquisicaoW As VBLibrary.DAORecordset
    Private snpInstalacao13Salario As VBLibrary.DAORecordset


    Private locTpCalculo As Short
    Private locNrAvosParc As Short
    Private locVlAnterior As Double
    Private locPcAnterior As Double
    Private locVlMediaAnterior As Double
    Private LocPcMediaAnterior As Double
    Private locvlCalculado As Double
    Private LocSalario As Double
    Private locSalarioFaixa As Double
    Private locTeveTp13SAnual As Short
    Private locTeveTp13SFinal As Boolean
    Private LocNrMesesFalta As Short
    Private locLen As Short
    Private LocPerguntaExcl As Short
    Private LocPerguntaExclGer As Short
    Private snpPeriodo13SParcelas As VBLibrary.DAORecordset
    ''' <summary>
    ''' Set by cboParcela_Leave: 1 for the first list entry, 0 for the second and -1 for any other
    ''' index.
    ''' </summary>
    Private LocInColetivo As Short
    Private LocFreeFile As Short

    ''' <summary>
    ''' These options and the adjacent checkbox are shown, hidden and reset by cboTp13Salario_Leave
    ''' according to the chosen type; Label4 is disabled together with the type combo.
    ''' </summary>
    Public WithEvents optInDescPerc13sAnt As SUControls.ISUOptionButton
    Public WithEvents optinDeduzPerc13sAnt As SUControls.ISUOptionButton
    Public WithEvents optinDeduzValor13sAnt As SUControls.ISUOptionButton
    Public WithEvents chkInPagaAdtoAnterior As SUControls.ISUCheckBox
    Public WithEvents Label4 As SUControls.ISULabel
    Public WithEvents chkinPagaMedia13s As SUControls.ISUCheckBox


    ''' <summary>
    ''' Flow: set the cutoff date, count worked and lost months from Periodo13SAquisicaoMesesTrab,
    ''' load the year's Periodo13SAquisicao row, cap the complement, then update the row inside a
    ''' transaction. Earned avos are returned only through PnrAvosGanhos and are never written back.
    ''' </summary>
    Private Sub AtualizaAvos13s(ByVal pcdMatricula As Object, ByVal psqContrato As Object, ByVal PnrAnoPeriodo As Short, ByVal PnrMesProjetado As Short, ByVal PinPagarMesesPerdidos As Short, ByRef PnrAvosGanhos As Short, ByRef PnrAvosAbonados As Short, ByRef PinErro As Short)

        '------------------------------------------------------------------------------------------------------------------------------------------
        'Descricao:       Atualiza Aquisição de Avos do Funcionario
        'Parametros:      pcdMatricula = Codigo da Matricula
        '                 PnrAno =  Ano do periodo selecionado para calculo
        '                 PnrMesProjetado = Mês projetado para calculo
        '                 PinPagarMesesPerdidos - Indica se deve ser recalculado avos Perdidos
        '                 PnrAvosGanhos - retorna numero de avos do periodo aquisitivo
        '                 PinErro - Retorna -1 se não existir Registro de Periodo Aquisitivo vigente
        '------------------------------------------------------------------------------------------------------------------------------------------

        Dim snpPeriodo13SAquisicao As VBLibrary.DAORecordset
        Dim snpPeriodo13SAquisicao_T As VBLibrary.DAORecordset
        Dim lcdMatricula As Integer
        Dim lsqContrato As Short
        Dim lnrAvosPeriodo As Short
        Dim lnrAvosTrabalhados As Short
        Dim lnrAvosComplemento As Short
        Dim lnrAvosPerdidos As Short
        Dim lnrAvosAbonados As Short
        Dim lnrAvosGanhos As Short

        ' Every GoTo lblSaida path reaches the line that restores the default pointer.
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' CInt and CShort raise an error if the values are not numeric; the procedure has no local
        ' error handler.
        lcdMatricula = CInt(pcdMatricula)
        lsqContrato = CShort(psqContrato)
        lnrAvosPerdidos = 0
        lnrAvosTrabalhados = 0

        lnrAvosAbonados = 0

        ' If the procedure exits early, lblSaida copies the still-zero locals into the outputs, so
        ' callers get 0 avos and PinErro stays 0 unless the period row is missing.
        PnrAvosGanhos = 0
        PnrAvosAbonados = 0
        PinErro = 0

        'Definindo a data de Corte do Periodo
        If Val(mskNrMesProjetado.Text) <> 0 Then
            modComum.glcDataCalculo = "01/" & mskNrMesProjetado.Text & "/" & Year(CDate(modComum.glbDtRef))
        Else
            modComum.glcDataCalculo = modComum.glbDtRef
        End If

        ' Adding one month and subtracting one day gives the last day of the cutoff month; for
        ' example, 01/02 becomes 01/03 and then the last day of February.
        modComum.glcDtSaldoSalario = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, modComum.glcDataCalculo))

        'Atualiza Avos de Periodo Aquisitivo
        Call modCALCULO.AtualizaPeriodo13S(lcdMatricula, lsqContrato)


        'Procurando o saldo de avos dos meses trabalhados
        locSql = "SELECT * from Periodo13SAquisicaoMesesTrab "
        ' Each matching row counts as one worked month. The year filter uses the year of glbDtRef,
        ' not PnrAnoPeriodo.
        locSql = locSql & " where (CdMatricula = " & lcdMatricula
        locSql = locSql & " and SqContrato = " & CStr(lsqContrato) & ")"
        locSql = locSql & " and year(DtCompetencia) = " & Year(CDate(modComum.glbDtRef))

        ' The month cap is the projected month when one is given; otherwise it is the cutoff
        ' month.
        If PnrMesProjetado <> 0 Then
            locSql = locSql & " and month(DtCompetencia) <= " & PnrMesProjetado
        Else
            locSql = locSql & " and month(DtCompetencia) <= " & Month(CDate(modComum.glcDataCalculo))
        End If
        locSql = locSql & " order by DtCompetencia"

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpConsulta, SULibrary.modSUSQL.glbPlataforma, snpPeriodo13SAquisicao_T) Then
            GoTo lblSaida
        End If

        ' Every row adds a worked avo, and rows flagged "S" also add a lost avo. Lost avos are
        ' subtracted later, so a lost month nets to zero unless it is credited back as abonado.
        If Not snpPeriodo13SAquisicao_T.EOF Then
            Do While Not snpPeriodo13SAquisicao_T.EOF
                If snpPeriodo13SAquisicao_T("stPerdeAvosMes").Value = "S" Then
                    lnrAvosPerdidos = lnrAvosPerdidos + 1
                End If
                lnrAvosTrabalhados = lnrAvosTrabalhados + 1
                snpPeriodo13SAquisicao_T.MoveNext()
            Loop
            snpPeriodo13SAquisicao_T.MoveLast(0)
        End If
        snpPeriodo13SAquisicao_T.Close()

        lnrAvosGanhos = 0
        lnrAvosComplemento = 0

        'Buscando os dados cadastrados até então
        locSql = "SELECT * from Periodo13SAquisicao"
        ' One acquisition row per contract and period year. If it is absent, PinErro becomes -1
        ' and no update happens.
        locSql = locSql & " where (CdMatricula = " & lcdMatricula
        locSql = locSql & " and SqContrato = " & CStr(lsqContrato) & ")"
        locSql = locSql & " and  NrAnoPeriodo = " & CStr(PnrAnoPeriodo)

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpConsulta, SULibrary.modSUSQL.glbPlataforma, snpPeriodo13SAquisicao) Then
            GoTo lblSaida
        End If


        If snpPeriodo13SAquisicao.EOF Then
            PinErro = -1
            snpPeriodo13SAquisicao.Close()
            GoTo lblSaida
        End If

        ' The transaction covers only the UPDATE below; it is committed only after that statement
        ' succeeds.
        Call supBeginTrans()

        lnrAvosPeriodo = snpPeriodo13SAquisicao("nrAvosPeriodo").Value
        lnrAvosComplemento = snpPeriodo13SAquisicao("nrAvosComplemento").Value


        ' Worked plus complement may not exceed the months elapsed: 12 for a past year, otherwise
        ' the projected or cutoff month. Example: projected month 6, 4 worked rows and a stored
        ' complement of 5 gives a complement of 2.
        If PnrAnoPeriodo < Year(CDate(modComum.glbDtRef)) Then
            If lnrAvosComplemento > (12 - lnrAvosTrabalhados) Then
                lnrAvosComplemento = 12 - lnrAvosTrabalhados
            End If
        Else
            If PnrMesProjetado > 0 Then
                If lnrAvosComplemento > (PnrMesProjetado - lnrAvosTrabalhados) Then
                    lnrAvosComplemento = PnrMesProjetado - lnrAvosTrabalhados
                End If
            Else
                If lnrAvosComplemento > (Month(CDate(modComum.glcDataCalculo)) - lnrAvosTrabalhados) Then
                    lnrAvosComplemento = Month(CDate(modComum.glcDataCalculo)) - lnrAvosTrabalhados
                End If
            End If
        End If

        ' If there are more worked rows than the cap allows, the subtraction goes negative; it is
        ' floored here.
        If lnrAvosComplemento < 0 Then
            lnrAvosComplemento = 0
        End If

        'Pagar Meses Perdidos?
        If PinPagarMesesPerdidos = True Then
            lnrAvosAbonados = lnrAvosPerdidos
        Else
            lnrAvosAbonados = snpPeriodo13SAquisicao("nrAvosAbonados").Value
        End If


        ' Example: 4 worked, 1 abonado, 2 complement and 1 lost gives 4 + 1 + 2 - 1 = 6.
        lnrAvosGanhos = lnrAvosTrabalhados + lnrAvosAbonados + lnrAvosComplemento - lnrAvosPerdidos

        If lnrAvosGanhos < 0 Then
            lnrAvosGanhos = 0
        End If


        'Atualizando os dados
        locSql = "UPDATE Periodo13SAquisicao SET "
        ' The update writes the four components recomputed above for the same contract and year;
        ' it does not touch nrAvosPeriodo.
        locSql = locSql & "nrAvosTrabalhados = " & CStr(lnrAvosTrabalhados)
        locSql = locSql & ", nrAvosComplemento = " & CStr(lnrAvosComplemento)
        locSql = locSql & ", nrAvosPerdidos = " & CStr(lnrAvosPerdidos)
        locSql = locSql & ", nrAvosAbonados = " & CStr(lnrAvosAbonados)
        locSql = locSql & " Where (CdMatricula = " & lcdMatricula
        locSql = locSql & " and SqContrato = " & CStr(lsqContrato) & ")"
        locSql = locSql & " and  NrAnoPeriodo = " & CStr(PnrAnoPeriodo)

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSemRetorno, SULibrary.modSUSQL.glbPlataforma) Then GoTo lblSaida

        Call supCommitTrans()

        snpPeriodo13SAquisicao.Close()

lblSaida:
        ' Outputs are assigned only here, so every exit path returns the locals' values at that
        ' moment.
        PnrAvosGanhos = lnrAvosGanhos
        PnrAvosAbonados = lnrAvosAbonados
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns dsMascara of the first matching Organograma row, or an empty string when no row
    ''' matches or the query fails.
    ''' </summary>
    Private Function BuscaMascaraOrganograma(ByVal POrganograma As Short) As String
        '*****************************************************************
        'Funcao        : BuscaMascaraOrganograma
        'Objetivo      : Funcao que retorna mascara do organograma
        'Parametros    : POrganograma   Codigo organograma
        'Retorno       : Mascara organograma
        '*****************************************************************

        Dim lSnpOrganograma As VBLibrary.DAORecordset
        Dim lDsMascara As String
        lDsMascara = ""
        Dim lsql As String
        lsql = "SELECT * FROM Organograma where CdOrganograma = " & CStr(POrganograma)

        If Not supCreateRecordset(lsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpConsulta, SULibrary.modSUSQL.glbPlataforma, lSnpOrganograma) Then GoTo lblSaida

        If Not lSnpOrganograma.EOF Then
            lDsMascara = lSnpOrganograma("dsMascara").Value
        End If
        lSnpOrganograma.Close()

lblSaida:
        BuscaMascaraOrganograma = lDsMascara

    End Function

    ''' <summary>
    ''' Translates the parcel list position into LocInColetivo. Only the first entry re-evaluates
    ''' whether the delete button is enabled; a failed validation leaves the flag as it was.
    ''' </summary>
    Sub cboParcela_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro


        If supValidaCampo(cboParcela) = False Then Exit Sub

        If cboParcela.ListIndex = 0 Then
            LocInColetivo = 1
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        ElseIf cboParcela.ListIndex = 1 Then
            LocInColetivo = 0
        Else
            LocInColetivo = -1
        End If

lblSaida:
        Exit Sub


' All handlers route runtime errors to supTrataErro and then leave, so no partial state change is
' undone.
TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' A failed validation shows all four discount and deduction options unchecked and hides the
    ''' advance and birthday controls. An empty selection shows a required-field message and returns
    ''' focus. A valid choice sets the type code and ledger number and locks the combo.
    ''' </summary>
    Sub cboTp13Salario_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        If supValidaCampo(cboTp13Salario) = False Then
            optinDescValor13sAnt.Visible = True
            optinDescValor13sAnt.Value = False
            optInDescPerc13sAnt.Visible = True
            optInDescPerc13sAnt.Value = False
            optinDeduzPerc13sAnt.Visible = True
            optinDeduzPerc13sAnt.Value = False
            optinDeduzValor13sAnt.Visible = True
            optinDeduzValor13sAnt.Value = False
            chkInPagaAdtoAnterior.Visible = False
            chkInPagaAdtoAnterior.Value = 0
            chkAniversariantes.Visible = False
            chkAniversariantes.Value = 0
            msknrMesAniversario.Visible = False
            Exit Sub
        End If

        If cboTp13Salario.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTp13Salario)
            Exit Sub


        Else

            MostraInstalacaoTp13S()

            ' Index 0 maps to "A"/5, 1 to "D"/6 and 2 to "F"/7. The first two expose the discount
            ' options of a previous payment; the third exposes the deduction options instead. Only
            ' index 0 shows the previous-advance checkbox.
            If cboTp13Salario.ListIndex = 0 Then
                locTp13Salario = "A"
                LocTp13SFicha = 5
                optinDescValor13sAnt.Visible = True
                optInDescPerc13sAnt.Visible = True
                optinDeduzPerc13sAnt.Visible = False
                optinDeduzValor13sAnt.Visible = False
                chkInPagaAdtoAnterior.Visible = True
            ElseIf cboTp13Salario.ListIndex = 1 Then
                locTp13Salario = "D"
                LocTp13SFicha = 6
                optinDescValor13sAnt.Visible = True
                optInDescPerc13sAnt.Visible = True
                optinDeduzPerc13sAnt.Visible = False
                optinDeduzValor13sAnt.Visible = False
                chkInPagaAdtoAnterior.Visible = False
            ElseIf cboTp13Salario.ListIndex = 2 Then
                locTp13Salario = "F"
                LocTp13SFicha = 7
                optinDescValor13sAnt.Visible = False
                optInDescPerc13sAnt.Visible = False
                optinDeduzPerc13sAnt.Visible = True
                optinDeduzValor13sAnt.Visible = True
                chkInPagaAdtoAnterior.Visible = False

            End If

            ' Locking the combo here means a later Leave cannot change the type or its dependent
            ' visibility.
            cboTp13Salario.Enabled = False
            Label4.Enabled = False


            optIndividual.Value = True

            'Definir período de processamento inicial
            If optIndividual.Value = True Then
                mskDtPeriodo.Text = Year(CDate(modComum.glbDtRef))
                mskDtParcela.Text = VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mmyyyy", 0, 0)
            Else
                mskDtPeriodo.Text = Year(CDate(dadosSelecaoFuncionario.dtAte))
                mskDtParcela.Text = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            End If

        End If


lblSaida:
        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Unchecking hides the birthday-month field and resets it to the reference month, so the
    ''' hidden field still holds a value between 1 and 12.
    ''' </summary>
    Sub chkAniversariantes_Click()
        On Error GoTo TrataErro

        If chkAniversariantes.Value = 1 Then
            msknrMesAniversario.Visible = True
        Else
            msknrMesAniversario.Visible = False
            msknrMesAniversario.Text = Month(CDate(modComum.glbDtRef))
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Like the other Leave handlers below, only the shared field validation runs here; neither
    ''' outcome changes any state.
    ''' </summary>
    Sub chkAniversariantes_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        If supValidaCampo(chkAniversariantes) = False Then Exit Sub


lblSaida:
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Sub chkInPagaAdtoAnterior_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' Runs only the shared validation for the previous-advance checkbox.
        If supValidaCampo(chkInPagaAdtoAnterior) = False Then Exit Sub


lblSaida:
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Paying with the month's payroll disables and clears the payment date. Otherwise the date is
    ''' prefilled with day 01 of the parcel's formatted month and year and becomes editable.
    ''' </summary>
    Sub chkInPagaFolhaMes_Click()
        On Error GoTo TrataErro

        If chkInPagaFolhaMes.Value = 1 Then
            mskDtPagamento.Enabled = False
            mskDtPagamento.Clear()
        Else
            mskDtPagamento.Text = "01/" & mskDtParcela.FormattedText
            mskDtPagamento.Enabled = True
        End If

        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub
    End Sub

    Sub chkInPagaFolhaMes_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' Runs only the shared validation for the pay-with-monthly-payroll checkbox.
        If supValidaCampo(chkInPagaFolhaMes) = False Then Exit Sub

lblSaida:
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Sub chkinPagaMedia13s_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' Runs only the shared validation for the average-pay checkbox.
        If supValidaCampo(chkinPagaMedia13s) = False Then Exit Sub


lblSaida:
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    Sub chkPagarMesesPerdidos_Leave()

        '------------------------------------------------------------------------------------
        'Descrição     : Validação
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        ' Runs only the shared validation for the pay-lost-months checkbox, whose value is the
        ' kind of flag AtualizaAvos13s takes.
        If supValidaCampo(chkPagarMesesPerdidos) = False Then Exit Sub

lblSaida:
        Exit Sub

TrataErro:

        Call supTrataErro(Err, Nothing)

        Exit Sub

    End Sub

    Sub msknrMesAniversario_Leave()

        On Error GoTo TrataErro

        ' The formatted text is converted to a number for the comparisons; valid months are 1 to
        ' 12. The message and refocus occur only while the field is visible, so a hidden field
        ' never blocks leaving.
        If (msknrMesAniversario.FormattedText > 12) Or (msknrMesAniversario.FormattedText < 1) Then
            If msknrMesAniversario.Visible = True Then
                supSMsgBox("Mês de Aniversário inválido.", vbExclamation)
            End If
            If msknrMesAniversario.Visible = True Then
                supVoltaCampo(msknrMesAniversario)
            End If
        End If


lblSaida:
        Exit Sub

TrataErro:
        Call supTrataErro(Err, Nothing)
        Exit Sub

    End Sub


End Class
