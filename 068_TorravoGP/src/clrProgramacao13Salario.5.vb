' Checks whether a 13th-salary installment of type locTp13Salario can be programmed for one
' employee contract in the month typed in mskDtParcela, for the period year in mskDtPeriodo. It
' loads the employee and the installation settings, confirms an acquisition period exists, then
' reads the installments already stored in Periodo13SParcelas: those in the same month, those in
' earlier months, and later advance ("A") installments. From the latest earlier installment of
' each type it fills the shared "previous" fields (date, values, percentages, avos), refreshes
' avos through AtualizaAvos13s and rejects conflicting combinations of types A, D and F. A
' rejection shows a message box in individual mode, or writes a line to file LocFreeFile in batch
' mode, and usually sets locInErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProgramacao13Salario
    Inherits SUControlador
    ''' <summary>
    ''' When PMostraParcela is nonzero, MostraParcela is called once for each installment type found
    ''' in earlier months, after the previous-installment fields for that type are filled.
    ''' </summary>
    Private Sub PreparaParcela(ByVal PMostraParcela As Short)
        Dim sncPeriodo As DAORecordset
        Dim locDtMMAAParcela As String
        Dim locPercAnual3 As Double
        Dim locPercAnual4 As Double
        locDtMMAAParcela = ""
        ' Reloaded on every call, before any lookup or check runs.
        modCALCULO.glbGrupo3370 = modCALCULO.LeituraGrupo3370()
        ' Turns the masked "mm/yyyy" text into "01/mm/yyyy", the first day of the installment
        ' month, which is the key matched against dtParcela below.
        locDtMMAAParcela = "01/" & Me.mskDtParcela.FormattedText
        ' Cleared first so an error flag from a previous employee in the same run does not carry
        ' over.
        modFOLHA.locInErro = 0
        ' In lotação mode the current row of sncFuncionario gives the key; otherwise the recordset
        ' is reloaded from glbCdMatricula and glbSqContrato.
        If Me.optLotacao.Value = True Then
            LoccdMatricula = sncFuncionario("cdMatricula").Value
            locSqcontrato = sncFuncionario("sqContrato").Value
        Else
            ' Val turns the matricula text into a number, so non-numeric text is queried as 0.
            If Not supConsultaSQL("Select * From Funcionario" &
                                  " Where (cdMatricula = " & Val(glbCdMatricula) & " and sqContrato =" & glbSqContrato & ")", 512, glbDatabaseEmpresaODBC, sncFuncionario) Then Exit Sub
            ' An unknown employee ends the method silently, without a message or error flag.
            If sncFuncionario.EOF Then Exit Sub
            LoccdMatricula = sncFuncionario("cdMatricula").Value
            locSqcontrato = sncFuncionario("sqContrato").Value
        End If
        ' No join condition is given, so the query returns the cross product of the four
        ' installation tables; the code reads fields from its first row, such as
        ' cdVerbaAdtoProvento.
        glcSQLCalculo = "SELECT * " &
                                "FROM InstalacaoFolha, " &
                                      "Empresa, " &
                                      "Instalacao13Salario, " &
                                      "InstalacaoGeral"
        If Not supConsultaSQL(glcSQLCalculo, 512, glbDatabaseEmpresaODBC, snpInstalacaoGeral) Then Exit Sub
        ' A nonzero projected month gives "01/<month>/<year of glbDtRef>"; zero or empty text
        ' keeps glbDtRef itself.
        If Val(Me.mskNrMesProjetado.Text) <> 0 Then
            glcDataCalculo = "01/" & Me.mskNrMesProjetado.Text & "/" & Year(glbDtRef)
        Else
            glcDataCalculo = glbDtRef
        End If
        If Me.optLotacao.Value = True Then
            ' In lotação mode the first report column becomes "matricula/contrato", which prefixes
            ' batch log lines.
            glbColunas(1).dsTexto = LoccdMatricula & "/" & locSqcontrato
        End If
        ' An acquisition period for the year in mskDtPeriodo must exist before any installment can
        ' be programmed.
        If Not supConsultaSQL("SELECT * from Periodo13SAquisicao" &
                              " where (CdMatricula = " & LoccdMatricula & " and SqContrato = " & locSqcontrato & ")" &
                              " and  NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text), 512, glbDatabaseEmpresaODBC, snpPeriodo13SAquisicaoW) Then Exit Sub
        If snpPeriodo13SAquisicaoW.EOF Then
            If Me.optIndividual.Value = True Then
                Call supSMsgBox("Funcionário sem Período de 13º Salário.", vbExclamation)
            Else
                VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Funcionário sem Período de 13º Salário")
            End If
            snpPeriodo13SAquisicaoW.Close()
            locInErro = True
            Exit Sub
        End If
        ' The anual flag set just below reads glbvl13sAnualCalculado, so this call has to run
        ' first.
        Call AtualizaParcela13sCalculada(LoccdMatricula, locSqcontrato, Me.mskDtPeriodo.Text, locTp13Salario, locDtMMAAParcela, snpInstalacaoGeral("cdVerbaAdtoProvento").Value)
        ' Previous-installment fields are reset so values from an earlier employee cannot reach
        ' MostraParcela or the checks below.
        locDtParcelaAnt = ""
        locTp13SalarioAnt = ""
        locVlAnterior = 0
        locPcAnterior = 0
        locVlMediaAnterior = 0
        LocPcMediaAnterior = 0
        locvlCalculado = 0
        ' Starts true when an anual amount above zero is already calculated; rows below can also
        ' set it.
        locTeveTp13SAnual = (glbvl13sAnualCalculado > 0)
        locTeveTp13SFinal = False
        ' Reads installments dated exactly on the first day of the month; the date is formatted
        ' mm/dd/yyyy and single quotes are doubled so the literal stays inside its quotes.
        If Not supCreateRecordset("SELECT * From Periodo13SParcelas " &
                              " Where (CdMatricula = " & LoccdMatricula & " and SqContrato = " & locSqcontrato & ")" &
                              " and NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text) & " and dtParcela = '" &
                              Replace(VB6Methods.Format6(locDtMMAAParcela, "mm/dd/yyyy", 0, 0), "'", "''") & "'", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic, glbPlataforma) Then Exit Sub
        Do While Not glbSnapShot.EOF
            ' Same type in the same month only warns; it neither sets locInErro nor stops
            ' processing.
            If glbSnapShot("Tp13Salario").Value = locTp13Salario Then
                If Me.optIndividual.Value = True Then
                    Call supSMsgBox("Parcela Já Programada.", vbExclamation)
                Else
                    VB6FileMethods.FilePrintLine6(LocFreeFile, LoccdMatricula & "/" & locSqcontrato & " " & "Parcela Já Programada")
                End If
            End If
            ' An anual row keeps its percentages so that a final installment can use them as the
            ' previous percentages later.
            If glbSnapShot("Tp13Salario").Value = "D" Then
                locTeveTp13SAnual = True
                locPercAnual3 = glbSnapShot("pcVlCalculado").Value
                locPercAnual4 = glbSnapShot("pcVlMediaCalculado").Value
            End If
            If glbSnapShot("Tp13Salario").Value = "F" Then
                locTeveTp13SFinal = True
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' Earlier installments are ordered by type, then date descending, so the first row of each
        ' type is its latest one.
        If Not supConsultaSQL("SELECT * From Periodo13SParcelas " &
                              " Where (CdMatricula = " & LoccdMatricula & " and SqContrato = " & locSqcontrato & ")" &
                              " and NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text) & " and dtParcela < '" &
                              Replace(VB6Methods.Format6(locDtMMAAParcela, "mm/dd/yyyy", 0, 0), "'", "''") & "'" &
                              " order by Tp13Salario, dtParcela Desc", 512, glbDatabaseEmpresaODBC, sncPeriodo) Then
            snpWork.Close()
            Exit Sub
        End If
        ' With no earlier installment, the only conflict left to check is a later advance
        ' installment.
        If sncPeriodo.EOF Then
            sncPeriodo.Close()
            If Not supConsultaSQL("SELECT * From Periodo13SParcelas " &
                                  " Where (CdMatricula = " & LoccdMatricula & " and SqContrato = " & locSqcontrato & ")" &
                                  " and NrAnoPeriodo = " & Val(Me.mskDtPeriodo.Text) & " and dtParcela > '" &
                                  Replace(VB6Methods.Format6(locDtMMAAParcela, "mm/dd/yyyy", 0, 0), "'", "''") & "'" &
                                  " and Tp13Salario = 'A'", 512, glbDatabaseEmpresaODBC, sncPeriodo) Then
                snpWork.Close()
                Exit Sub
            End If
            ' "yyyy/mm" strings compare in calendar order because the year comes first and both
            ' parts are zero-padded.
            If Not sncPeriodo.EOF AndAlso VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "yyyy/mm", 0, 0) Then
                ' Together these tests reject only when the new percentage is 100, whatever the
                ' later installment's percentage is. For example, new 100 against a later 40 is
                ' rejected, while new 50 against a later 100 passes.
                If Not (sncPeriodo("pcParcela").Value = 100 AndAlso Val(Me.txtValorPercentual.Text) < 100) Then
                    If sncPeriodo("pcParcela").Value <> 100 AndAlso Val(Me.txtValorPercentual.Text) = 100 OrElse sncPeriodo("pcParcela").Value = 100 AndAlso Val(Me.txtValorPercentual.Text) = 100 Then
                        If Me.optIndividual.Value = True Then
                            Call supSMsgBox("Funcionário já possui Parcela de 13º Salário " & locDescTp13sAnt & " " & sncPeriodo("pcParcela").Value & "% programado para o mês " & sncPeriodo("dtParcela").Value & ".", vbExclamation)
                        Else
                            VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " " & sncPeriodo("pcParcela").Value & "% programado para mês " & sncPeriodo("dtParcela").Value)
                        End If
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                End If
            End If
            ' Installation details are shown only when no projected month is given.
            If Val(Me.mskNrMesProjetado.Text) = 0 Then
                Call MostraInstalacao()
            End If
            glcDataCalculo = "01/" & Me.mskNrMesProjetado.Text & "/" & Year(glbDtRef)
            ' Recomputes the gained and abonado avos for the period, up to the projected month,
            ' with chkPagarMesesPerdidos ticked (value 1) passed as True.
            Call AtualizaAvos13s(sncFuncionario("cdMatricula").Value,
                                 sncFuncionario("sqContrato").Value,
                                  Val(Me.mskDtPeriodo.Text),
                                  Val(Me.mskNrMesProjetado.Text),
                                  Me.chkPagarMesesPerdidos.Value = 1,
                                  locNrAvosGanhos, locNrAvosAbonados, modFOLHA.locInErro)
            If Me.optIndividual.Value = True Then
                Me.mskAvos13s.Text = locNrAvosGanhos
            End If
            If locInErro Then
                Exit Sub
            End If
            ' The previous date is taken only when an earlier amount was calculated and
            ' Glbdt13sAnt holds a valid date.
            If glbvl13sCalculado > 0 AndAlso VB6Methods.IsDate6(Glbdt13sAnt) Then
                locDtParcelaAnt = Glbdt13sAnt
            End If
            locVlAnterior = glbvl13sCalculado
            locVlMediaAnterior = glbvl13sMediaCalculado
            ' A final installment is compared against the anual totals, not against the last
            ' installment's values.
            If locTp13Salario = "F" Then
                locVlAnterior = glbvl13sAnualCalculado
                locVlMediaAnterior = glbvl13sMediaAnualCalculado
            End If
            If locTp13Salario = "A" Then
                ' AndAlso binds tighter than OrElse, so this reads (advance not allowed and value
                ' above zero) or (media nonzero and type A). A nonzero media value therefore
                ' rejects the advance even when chkInPagaAdtoAnterior is ticked.
                If chkInPagaAdtoAnterior.Value <> 1 AndAlso glbvl13sCalculado > 0 OrElse glbvl13sMediaCalculado <> 0 AndAlso locTp13Salario = "A" Then
                    If Me.optIndividual.Value = True Then
                        Call supSMsgBox("Funcionário já possui Parcela do 13º Salário Adto.", vbExclamation)
                    Else
                        VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S Adto ")
                        ' Only batch mode sets the error flag here; individual mode shows the
                        ' message and exits.
                        locInErro = True
                    End If
                    sncPeriodo.Close()
                    Exit Sub
                End If
            End If
            ' A positive result for these arguments is treated as the employee already having a
            ' monthly financial record in the installment month, which must be deleted before
            ' continuing.
            If BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato,
                               "01/" &
                               VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "mm/yyyy", 0, 0),
                               9, 1, 2100, " ") > 0 Then
                If Me.optIndividual.Value = True Then
                    If supFMsgBox("Funcionário com Ficha Financeira Mensal. Confirma a exclusão? " _
                                  , vbYesNo + vbQuestion, 0) = vbYes Then
                        Call DeletaCalculoMatricula(sncFuncionario("CdPessoa").Value,
                                                sncFuncionario("cdMatricula").Value,
                                                sncFuncionario("sqContrato").Value,
                                                "01/" & Me.mskDtParcela.FormattedText, 9, 1, False, False, False, 0, True, 0)
                    Else
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                Else
                    ' In batch mode the question is asked once: LocPerguntaExcl is cleared after
                    ' asking, and the answer in LocPerguntaExclGer applies to the rest of the run.
                    If LocPerguntaExcl <> 0 Then
                        If supFMsgBox("Funcionário com Ficha Financeira Mensal. Confirma a Exclusão Geral? " _
                        , vbYesNo + vbQuestion, 0) = vbYes Then
                            LocPerguntaExclGer = True
                        End If
                        LocPerguntaExcl = 0
                    End If
                    If LocPerguntaExclGer <> 0 Then
                        Call DeletaCalculoMatricula(sncFuncionario("CdPessoa").Value,
                                                        sncFuncionario("cdMatricula").Value,
                                                        sncFuncionario("sqContrato").Value,
                                                        "01/" & Me.mskDtParcela.FormattedText, 9, 1, False, False, False, 0, True, 0)
                    Else
                        ' When deletion was not confirmed the employee is logged and skipped.
                        VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " " & "Funcionário já Possui Folha Mensal.")
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                End If
            End If
        Else
            Do While Not sncPeriodo.EOF
                ' Rows are handled only when the type changes, so only the latest earlier row of
                ' each type feeds the fields and checks.
                If locTp13SalarioAnt <> sncPeriodo("Tp13Salario").Value Then
                    locTp13SalarioAnt = sncPeriodo("Tp13Salario").Value
                    If sncPeriodo("Tp13Salario").Value = "A" Then
                        locDescTp13sAnt = "Adiantamento"
                    ElseIf sncPeriodo("Tp13Salario").Value = "D" Then
                        locDescTp13sAnt = "Anual"
                    ElseIf sncPeriodo("Tp13Salario").Value = "F" Then
                        locDescTp13sAnt = "Final"
                    End If
                    ' A valid Glbdt13sAnt takes priority over the row's own date.
                    If VB6Methods.IsDate6(Glbdt13sAnt) Then
                        locDtParcelaAnt = Glbdt13sAnt
                    Else
                        locDtParcelaAnt = sncPeriodo("dtParcela").Value
                    End If
                    ' For an advance, the global amount is used when it is above zero and the
                    ' stored row value otherwise; other types always take the global amount.
                    If sncPeriodo("Tp13Salario").Value = "A" Then
                        If glbvl13sCalculado > 0 Then
                            locVlAnterior = glbvl13sCalculado
                        Else
                            locVlAnterior = sncPeriodo("vlCalculado").Value
                        End If
                    Else
                        locVlAnterior = glbvl13sCalculado
                    End If
                    locPcAnterior = sncPeriodo("pcVlCalculado").Value
                    If sncPeriodo("Tp13Salario").Value = "A" Then
                        If glbvl13sMediaCalculado > 0 Then
                            locVlMediaAnterior = glbvl13sMediaCalculado
                        Else
                            locVlMediaAnterior = sncPeriodo("VlMediaCalculado").Value
                        End If
                    Else
                        locVlMediaAnterior = glbvl13sMediaCalculado
                    End If
                    LocPcMediaAnterior = sncPeriodo("pcVlMediaCalculado").Value
                    ' Total already paid for the row is the base value plus the media value.
                    locvlCalculado = sncPeriodo("vlCalculado").Value + sncPeriodo("VlMediaCalculado").Value
                    ' A zero total on a row with inParcela "F" is read again from the financial
                    ' record of that row's month, summing two items.
                    If locvlCalculado = 0 AndAlso sncPeriodo("inParcela").Value = "F" Then
                        locvlCalculado = BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato,
                                                         "01/" &
                                                         VB6Methods.Format6(sncPeriodo("dtParcela").Value, "mm/yyyy", 0, 0),
                                                         3, 0, 1136, " ")
                        locvlCalculado = locvlCalculado +
                                BuscaValorFicha("B", "VM", LoccdMatricula, locSqcontrato,
                                                         "01/" &
                                                         VB6Methods.Format6(sncPeriodo("dtParcela").Value, "mm/yyyy", 0, 0),
                                                         3, 0, 1137, " ")
                    End If
                    ' When both sources are still zero, the current global amounts are used.
                    If locvlCalculado = 0 Then
                        locvlCalculado = (glbvl13sCalculado + glbvl13sMediaCalculado)
                    End If
                    locNrAvosParc = sncPeriodo("nrAvosParcela").Value
                    ' A final installment takes the anual totals and the percentages kept from a
                    ' same-month anual row; with no such row those percentages stay 0.
                    If locTp13Salario = "F" Then
                        locVlAnterior = glbvl13sAnualCalculado
                        locVlMediaAnterior = glbvl13sMediaAnualCalculado
                        locPcAnterior = locPercAnual3
                        LocPcMediaAnterior = locPercAnual4
                    End If
                    If PMostraParcela Then
                        Call MostraParcela()
                    End If
                    ' Avos are recomputed for each type handled, and the gained count is shown in
                    ' individual mode.
                    Call AtualizaAvos13s(sncFuncionario("cdMatricula").Value,
                                         sncFuncionario("sqContrato").Value,
                                          Val(Me.mskDtPeriodo.Text),
                                          Val(Me.mskNrMesProjetado.Text),
                                          Me.chkPagarMesesPerdidos.Value = 1,
                                          locNrAvosGanhos, locNrAvosAbonados, modFOLHA.locInErro)
                    If Me.optIndividual.Value = True Then
                        Me.mskAvos13s.Text = locNrAvosGanhos
                    End If
                    If locInErro Then
                        Exit Sub
                    End If
                    ' An earlier row whose month is still later than the installment month rejects
                    ' the installment.
                    If VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "yyyy/mm", 0, 0) Then
                        If Me.optIndividual.Value = True Then
                            Call supSMsgBox("Funcionário já possui Parcela do 13º Salário " & locDescTp13sAnt & " para o mês posterior.", vbExclamation)
                        Else
                            VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " Para Mês Posterior")
                        End If
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                    ' Asking for an advance while an earlier row of 100% exists in a prior month
                    ' is rejected; the row's type is not checked here.
                    If locTp13Salario = "A" AndAlso sncPeriodo("pcParcela").Value = 100 AndAlso VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "yyyy/mm", 0, 0) > VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) Then
                        If Me.optIndividual.Value = True Then
                            Call supSMsgBox("Funcionário já possui Parcela do 13º Salário " & locDescTp13sAnt & " " & sncPeriodo("pcParcela").Value & "% programado para o mês " & sncPeriodo("dtParcela").Value & ".", vbExclamation)
                        Else
                            VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " " & sncPeriodo("pcParcela").Value & "% programado para mês " & sncPeriodo("dtParcela").Value)
                        End If
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                    ' Types compare as strings, "A" < "D" < "F". For example, an earlier anual row
                    ' ("D") rejects a new advance ("A"), since "D" > "A".
                    If sncPeriodo("Tp13Salario").Value > locTp13Salario Then
                        If Me.optIndividual.Value = True Then
                            Call supSMsgBox("Funcionário já possui Parcela do 13º Salário " & locDescTp13sAnt & " no Mês.", vbExclamation)
                        Else
                            VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " no Mês ")
                        End If
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                    ' For a repeated advance, a row not dated on glbDtRef is rejected when earlier
                    ' advances are not allowed; for the other types, any row not dated on the
                    ' installment's first day is rejected.
                    If sncPeriodo("Tp13Salario").Value = locTp13Salario Then
                        If sncPeriodo("Tp13Salario").Value = "A" Then
                            If sncPeriodo("dtParcela").Value <> glbDtRef Then
                                If locTp13Salario = "A" AndAlso chkInPagaAdtoAnterior.Value = 0 Then
                                    If Me.optIndividual.Value = True Then
                                        Call supSMsgBox("Funcionário já possui Parcela do 13º Salário " & locDescTp13sAnt & " para o mês anterior.", vbExclamation)
                                    Else
                                        VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " Para Mês Anterior")
                                    End If
                                    ' The error flag is set only in batch mode, so individual mode
                                    ' just stops after the message.
                                    If Not Me.optIndividual.Value Then
                                        locInErro = True
                                    End If
                                    sncPeriodo.Close()
                                    Exit Sub
                                End If
                                ' An earlier advance falling in the same month flags an error
                                ' silently.
                                If VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "yyyy/mm", 0, 0) Then
                                    locInErro = True
                                    sncPeriodo.Close()
                                    Exit Sub
                                End If
                            End If
                        ElseIf sncPeriodo("dtParcela").Value <> locDtMMAAParcela Then
                            If Me.optIndividual.Value = True Then
                                Call supSMsgBox("Funcionário já possui Parcela do 13º Salário " & locDescTp13sAnt & " para o mês anterior.", vbExclamation)
                            Else
                                VB6FileMethods.FilePrintLine6(LocFreeFile, LoccdMatricula & "/" & locSqcontrato & " Func.Já Possui Parcela 13S " & locDescTp13sAnt & " Para Mês Anterior")
                            End If
                            locInErro = True
                            sncPeriodo.Close()
                            Exit Sub
                        End If
                    End If
                    If sncPeriodo("Tp13Salario").Value = "D" Then
                        locTeveTp13SAnual = True
                    End If
                    ' A row with worked avos but no amount found anywhere counts as not yet
                    ' calculated.
                    If locvlCalculado = 0 AndAlso sncPeriodo("nrAvosTrab").Value > 0 Then
                        If Me.optIndividual.Value = True Then
                            Call supSMsgBox("Parcela do 13° Salário " & locDescTp13sAnt & " não calculada.", vbExclamation)
                        Else
                            VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Parcela 13S " & locDescTp13sAnt & " Não Calculada")
                        End If
                        locInErro = True
                        sncPeriodo.Close()
                        Exit Sub
                    End If
                    ' In batch mode a single earlier row in both the installment month and the
                    ' glbDtRef month flags an error without any log line.
                    If sncPeriodo.RecordCount = 1 AndAlso VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6("01/" & Me.mskDtParcela.FormattedText, "yyyy/mm", 0, 0) AndAlso VB6Methods.Format6(sncPeriodo("dtParcela").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) AndAlso Not Me.optIndividual.Value Then
                        locInErro = True
                    End If
                End If
                sncPeriodo.MoveNext()
            Loop
        End If
        sncPeriodo.Close()
        ' Final checks: a final installment needs an anual one, and an advance is refused when an
        ' anual or final installment exists in the same month.
        If Not locTeveTp13SAnual AndAlso locTp13Salario = "F" Then
            If Me.optIndividual.Value = True Then
                Call supSMsgBox("Funcionário possui Parcela do 13° Salário " & locDescTp13sAnt &
                                " para o mês anterior.", vbExclamation)
            Else
                VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func. Possui Parcela 13S " & locDescTp13sAnt & " Para Mês Anterior")
            End If
            locInErro = True
        ElseIf locTeveTp13SAnual AndAlso locTp13Salario = "A" Then  'Parcela Adiantamento - Teve Anual no Mesmo Mês
            If Me.optIndividual.Value = True Then
                Call supSMsgBox("Funcionário possui Parcela do 13° Salário Anual para o mês atual.",
                                vbExclamation)
            Else
                VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func. Possui Parcela 13S Anual Para Mês Atual")
            End If
            locInErro = True
        ElseIf locTeveTp13SFinal = True AndAlso locTp13Salario = "A" Then  'Parcela Adiantamento - Teve Final no Mesmo Mês
            If Me.optIndividual.Value = True Then
                Call supSMsgBox("Funcionário possui Parcela do 13° Salário Final para o mês atual.",
                                vbExclamation)
            Else
                VB6FileMethods.FilePrintLine6(LocFreeFile, glbColunas(1).dsTexto & " " & glbColunas(3).dsTexto & " Func. Possui Parcela 13S Final Para Mês Atual")
            End If
            locInErro = True
        End If
    End Sub
End Class
