' Loads 13th-salary settings and saved installment records into the form's controls, and validates
' the payment date, installment month/year, period year and projected month as the user leaves
' each field. The combo index picks which settings columns are read. Each Leave handler shows a
' message and calls supVoltaCampo on bad input, then exits. The flag locInErro, set by the
' installment routines and checked in mskDtParcela_Leave, decides whether the form goes to saving
' or back to the date. The recordsets snpInstalacao13Salario and snpParcelas are read here, and
' snpParcelas is closed on every path of MostraParcela.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProgramacao13Salario
  Inherits SULibrary.SUControlador

#Region " Variaveis Locais do Form "

#End Region

#Region " Propriedades "
#End Region

#Region "Autos"

  ''' <summary>
  ''' Shows the gained count that mskNrMesProjetado_Leave gets back in locNrAvosGanhos from
  ''' AtualizaAvos13s.
  ''' </summary>
  Public WithEvents mskAvos13s As SUControls.ISUMask

#End Region

#Region " Mostra Instalacao ( Adiantamento Salarial) "
  ''' <summary>
  ''' Sets the four deduction options and the pay-in-month checkbox from snpInstalacao13Salario,
  ''' reading a different group of columns for combo index 0, 1 or 2.
  ''' </summary>
  Private Sub MostraInstalacaoTp13S()

    ' Index 0 is the only case that reads InPagaAdtoAnterior, and it only ever sets that box to 1;
    ' the other two indexes clear it.
    If cboTp13Salario.ListIndex = 0 Then

      If snpInstalacao13Salario("InPagaAdtoAnterior").Value = "S" Then
        chkInPagaAdtoAnterior.Value = 1
      End If

      ' Codes D, P, X and Y each select one of the four deduction options; any other code leaves
      ' the current selection as it is.
      If snpInstalacao13Salario("inDescAnt13sAdto").Value = "D" Then
        optinDescValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "P" Then
        optInDescPerc13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "X" Then
        optinDeduzValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sAdto").Value = "Y" Then
        optinDeduzPerc13sAnt.Value = True
      End If

      chkInPagaFolhaMes.Value = If(snpInstalacao13Salario("InPagaFolhaAdto").Value = "S", 1, 0)

    ElseIf cboTp13Salario.ListIndex = 1 Then 'Anual
      chkInPagaAdtoAnterior.Value = 0

      If snpInstalacao13Salario("InDescAnt13sAnual").Value = "D" Then
        optinDescValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "P" Then
        optInDescPerc13sAnt.Value = True
      ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "X" Then
        optinDeduzValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("InDescAnt13sAnual").Value = "Y" Then
        optinDeduzPerc13sAnt.Value = True
      End If

      chkInPagaFolhaMes.Value = If(snpInstalacao13Salario("InPagaFolhaAnual").Value = "S", 1, 0)

    ElseIf cboTp13Salario.ListIndex = 2 Then 'Final
      chkInPagaAdtoAnterior.Value = 0

      If snpInstalacao13Salario("inDescAnt13sFinal").Value = "D" Then
        optinDescValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "P" Then
        optInDescPerc13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "X" Then
        optinDeduzValor13sAnt.Value = True
      ElseIf snpInstalacao13Salario("inDescAnt13sFinal").Value = "Y" Then
        optinDeduzPerc13sAnt.Value = True
      End If

      chkInPagaFolhaMes.Value = If(snpInstalacao13Salario("InPagaFolhaFinal").Value = "S", 1, 0)
    End If

    ' The box is re-enabled first so an earlier lock does not carry over; Final (index 2) then
    ' forces it checked and locked, while inNaoTransita13Folha locks it but keeps the loaded
    ' value.
    chkInPagaFolhaMes.Enabled = True
    If cboTp13Salario.ListIndex = 2 Then
      chkInPagaFolhaMes.Enabled = False
      chkInPagaFolhaMes.Value = 1
    ElseIf snpInstalacao13Salario("inNaoTransita13Folha").Value Then
      chkInPagaFolhaMes.Enabled = False
    End If

  End Sub

#End Region

#Region " Mostra Parcela "
  ''' <summary>
  ''' Fills the installment fields from the row in snpParcelas that LeituraParcela leaves open; with
  ''' no row, percent mode is selected and the recordset is closed without loading anything.
  ''' </summary>
  Private Sub MostraParcela()

    LeituraParcela()

    If snpParcelas.EOF Then
      optPercentual.Value = True
      snpParcelas.Close()
      Exit Sub
    End If

    If snpParcelas("InPagtoParcela").Value = "P" Then
      optPercentual.Value = True
    Else
      optValor.Value = True
    End If

    ' When the option now selected disagrees with the stored InPagtoParcela, values come from
    ' MostraInstalacao instead of the stored amount or percent.
    If optPercentual.Value And _
       snpParcelas("InPagtoParcela").Value = "V" Then
      MostraInstalacao()
    ElseIf optValor.Value And _
           snpParcelas("InPagtoParcela").Value = "P" Then
      MostraInstalacao()
    Else

      If snpParcelas("InPagtoParcela").Value = "P" Then
        ' Percent mode allows 3 integer and 2 decimal digits (up to 999,99); value mode at 119
        ' allows 9 and 2. The projected month and average box are usable only in percent mode.
        txtValorPercentual.Mask = "##0,00"
        txtValorPercentual.Tag = "N 3,2"
        mskNrMesProjetado.Enabled = True
        chkinPagaMedia13s.Enabled = True
        txtValorPercentual.Text = VB6Methods.Format6(snpParcelas("pcParcela").Value, "##0.00", 0, 0)
      ElseIf snpParcelas("InPagtoParcela").Value = "V" Then
        txtValorPercentual.Mask = "########0,00"
        txtValorPercentual.Tag = "N 9,2"
        mskNrMesProjetado.Enabled = False
        chkinPagaMedia13s.Enabled = False
        txtValorPercentual.Text = VB6Methods.Format6(snpParcelas("vlParcela").Value, "######0.00", 0, 0)
      End If

      'Isto Aqui so vale para percentual na individual 
      '*TruqueAlterado em 08/04/04 **************
      If snpParcelas("InPagaMediaParcela").Value = "S" Then
        chkinPagaMedia13s.Value = 1
      Else
        chkinPagaMedia13s.Value = 0
      End If

    End If

    ' From here on the fields are filled from the stored row whichever branch ran above.
    mskNrMesProjetado.Text = snpParcelas("NrMesProjetado").Value

    If snpParcelas("InPagaAdtoAnterior").Value = "S" Then
      chkInPagaAdtoAnterior.Value = 1
    Else
      chkInPagaAdtoAnterior.Value = 0
    End If

    If snpParcelas("InDesconta13SAnterior").Value = "D" Then
      optinDescValor13sAnt.Value = True
    ElseIf snpParcelas("InDesconta13SAnterior").Value = "P" Then
      optInDescPerc13sAnt.Value = True
    ElseIf snpParcelas("InDesconta13SAnterior").Value = "X" Then
      optinDeduzValor13sAnt.Value = True
    ElseIf snpParcelas("InDesconta13SAnterior").Value = "Y" Then
      optinDeduzPerc13sAnt.Value = True
    End If

    If snpParcelas("InPagaFolhaMes").Value = "S" Then
      chkInPagaFolhaMes.Value = 1
    Else
      chkInPagaFolhaMes.Value = 0
    End If

    ' The date is left untouched when the stored payment date is empty or null.
    If Not IsNullOrEmpty(snpParcelas("DtPagamento").Value) Then
      mskDtPagamento.Text = snpParcelas("DtPagamento").Value
    End If

    snpParcelas.Close()

  End Sub

#End Region

#Region "Mask Data Pagamento Leave"
  ''' <summary>
  ''' Checks the payment date in order: required, valid date, not before the installment month, not
  ''' on a Sunday, not on a Saturday. Nothing is checked while locCalendarioAtivo is set.
  ''' </summary>
  Public Sub mskDtPagamento_Leave()
    Try

      If locCalendarioAtivo Then Exit Sub

      If Not modSULIB.supValidaCampo(mskDtPagamento) Then Exit Sub

      ' The date is required only when the pay-in-month box is not checked.
      If chkInPagaFolhaMes.Value <> 1 AndAlso _
         mskDtPagamento.Text = "" Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If
      If Not VB6Methods.IsDate6(mskDtPagamento.FormattedText) Then
        supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If

      ' Compares against the first day of the installment month, for example 01/03/2024 for
      ' 03/2024. There is no Exit Sub here, so the weekend checks still run after the message.
      If VB6Methods.CDate6(mskDtPagamento.FormattedText) < VB6Methods.CDate6("01/" & mskDtParcela.FormattedText) Then
        supSMsgBox("Data de Pagamento não deve ser menor que data Folha.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
      End If

      ' With vbSunday as the first day of the week, Weekday6 returns vbSunday (1) for Sunday and
      ' vbSaturday (7) for Saturday.
      If VB6Support.Weekday6(CDate(mskDtPagamento.FormattedText), vbSunday) = vbSunday Then
        supSMsgBox("Data de Pagamento não pode ser no Domingo " & _
                    mskDtPagamento.FormattedText & ".", _
                    MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
        Exit Sub
      End If

      If VB6Support.Weekday6(CDate(mskDtPagamento.FormattedText), vbSunday) = vbSaturday Then
        supSMsgBox("Data de Pagamento não pode ser no Sábado " & _
                    mskDtPagamento.FormattedText & ".", _
                    MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPagamento)
      End If

    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region "Date Parcela Leave"
  ''' <summary>
  ''' Save and delete stay disabled until the installment month/year passes every check below; only
  ''' the accepting paths turn them back on.
  ''' </summary>
  Public Sub mskDtParcela_Leave()
    Try
      sbbButtonBar.Buttons("Exclui").Enabled = False
      sbbButtonBar.Buttons("Grava").Enabled = False

      If Not modSULIB.supValidaCampo(mskDtParcela) Then Exit Sub

      If mskDtParcela.Text = "" Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtParcela)
        Exit Sub
      End If

      ' The field holds month/year only, so "01/" is put in front to build a full day-first date
      ' for the checks.
      If Not VB6Methods.IsDate6("01/" & mskDtParcela.FormattedText) Then
        supSMsgBox("Data Inválida.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtParcela)
        Exit Sub
      End If

      ' A closed calculation of type 9, the same tpCalculo used in the query below, blocks this
      ' month and returns focus to the field.
      If VerificaDataMovimentoFolha("01/" & mskDtParcela.FormattedText, _
                                     "01/" & mskDtParcela.FormattedText) Then
        If VerificaCalculoFechado(True, 9) Then
          supVoltaCampo(mskDtParcela)
          Exit Sub
        End If
      End If

      ' The month/year becomes a yyyymm number, for example 03/2024 gives 202403, which is
      ' compared with 175302.
      If CDbl(VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
        supSMsgBox("Mês/Ano não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtParcela)
        Exit Sub
      End If

      ' Mid from position 4 of "MM/YYYY" takes the year, for example "03/2024" gives "2024".
      If CDbl(Mid(VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0), 4)) < 1753 Then
        supSMsgBox("Mês/Ano não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtParcela)
        Exit Sub
      End If

      'Checagem no caso do Adiantamento salarial ter sido pago
      If cboTp13Salario.ListIndex = 0 Then
        ' For index 0, any FichaFinanceira row in the installment's year with calc type 9 and the
        ' verba set as cdVerbaAdtoProvento blocks the programming for this employee and contract.
        glbSQL = "Select vlMensal from FichaFinanceira, Instalacao13Salario"
        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
        glbSQL = glbSQL & " and sqContrato =" & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and year(dtCompetencia) = " & Year(CDate("01/" & VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0)))
        glbSQL = glbSQL & " and tpCalculo = 9"
        glbSQL = glbSQL & " and cdVerba = Instalacao13Salario.cdVerbaAdtoProvento"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
           glbDatabaseEmpresaODBC, TipoRecordset.C_AbreComOBDC, glbPlataforma) Then
          Exit Sub
        End If
        If Not glbSnapShot.EOF Then
          supSMsgBox("Funcionário recebeu o Adiantamento Salarial, programação não permitida.", MsgBoxStyle.Exclamation)
          supVoltaCampo(mskDtParcela)
          glbSnapShot.Close()
          Exit Sub
        End If
        glbSnapShot.Close()
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' Cleared before the installment routines run; -1 afterwards means they reported a problem.
      locInErro = 0
      If optIndividual.Value Then
        PreparaParcela(True)
        DadosParcela()
        If locInErro <> -1 Then
          MostraParcela()
        End If
      Else
        optPercentual.Value = True
      End If

      If locInErro = -1 Then
        ' When the type and month match the previous values, the error is dropped and saving or
        ' deleting is offered again; otherwise focus goes back to the date.
        If locTp13SalarioAnt = locTp13Salario And VB6Methods.Format6(locDtParcelaAnt, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6("01/" & mskDtParcela.FormattedText, "yyyy/mm/dd", 0, 0) Then
          locInErro = 0
          sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
          sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
          supVoltaCampo(sbbButtonBar)
        Else
          supVoltaCampo(mskDtParcela)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' A month earlier than the payroll reference date (glbDtRef) needs a Yes answer to go on.
      If VB6Methods.CDate6("01/" & mskDtParcela.FormattedText) < VB6Methods.CDate6(glbDtRef) Then
        If supFMsgBox("Data da Parcela menor que a Data da Folha. Confirma a exclusão? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
          supVoltaCampo(mskDtParcela)
          VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If
      End If
      sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

      ' Once accepted, the month/year is locked. The situation range runs from the first to the
      ' last day of the month, for example 01/02/2024 plus one month minus one day gives
      ' 29/02/2024.
      mskDtParcela.Enabled = False
      If optIndividual.Value And glbCdMatricula <> "" Then
        SelecaoFuncionario.MostrarSituacao("01/" & mskDtParcela.FormattedText, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtParcela.FormattedText)), 242, 68)
      End If

      supVoltaCampo(txtValorPercentual)

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region
#Region "Mask Period Leave"
  ''' <summary>
  ''' Accepts only the year of glbDtRef or the year before it; for a 2024 reference, 2024 and 2023
  ''' pass.
  ''' </summary>
  Public Sub mskDtPeriodo_Leave()
    Try
      If Not modSULIB.supValidaCampo(mskDtPeriodo) Then Exit Sub

      If mskDtPeriodo.Text = "" Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPeriodo)
        Exit Sub
      End If

      If Not (Val(mskDtPeriodo.Text) = Year(CDate(glbDtRef)) Or _
              Val(mskDtPeriodo.Text) = Year(CDate(glbDtRef)) - 1) Then
        ' A "0" entry is replaced by the current year, but the message still shows and focus still
        ' returns.
        If mskDtPeriodo.Text = "0" Then
          mskDtPeriodo.Text = CStr(Year(Today()))
        End If
        supSMsgBox("Período deve ser igual ao Ano Atual ou Anterior.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskDtPeriodo)
        Exit Sub
      End If

      ' The period is locked once it is accepted.
      mskDtPeriodo.Enabled = False

    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region
#Region "Month Design Projeted Leave"
  Public Sub mskNrMesProjetado_Leave()
    Try

      If Not modSULIB.supValidaCampo(mskNrMesProjetado) Then Exit Sub

      If Not modSULIB.supCampoPreenchido(mskNrMesProjetado) Then
        Exit Sub
      End If

      If mskNrMesProjetado.Text = "" Then
        mskNrMesProjetado.Text = "0"
      End If

      ' Both months are padded to two digits, so the text comparison matches numeric order ("03" <
      ' "05"). There is no Exit Sub here, so the upper-limit check below still runs.
      If VB6Methods.Format6(mskNrMesProjetado.Text, "00", 0, 0) < VB6Methods.Format6(Month(CDate(glbDtRef)), "00", 0, 0) Then
        supSMsgBox("Mês Projetado não pode ser menor que a Data da Folha.", MsgBoxStyle.Exclamation)
        supVoltaCampo(mskNrMesProjetado)
      End If

      If Val(mskNrMesProjetado.Text) > 12 Then
        supSMsgBox("Mês Projetado não pode ser maior que 12 (" & mskNrMesProjetado.Text & ").", _
                    MsgBoxStyle.Exclamation)
        supVoltaCampo(mskNrMesProjetado)
        Exit Sub
      End If

      'Calcula o Numero de Corrente em 13S
      If optIndividual.Value Then
        glbGrupo3370 = LeituraGrupo3370
        Call AtualizaAvos13s(glbCdMatricula, _
                             glbSqContrato, _
                             CShort(Val(mskDtPeriodo.Text)), _
                             CShort(Val(mskNrMesProjetado.Text)), _
                             chkPagarMesesPerdidos.Value = 1, _
                             locNrAvosGanhos, _
                             locNrAvosAbonados, locInErro)

        mskAvos13s.Text = CStr((locNrAvosGanhos))
      End If

    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region " optinDeduzPerc13sAnt_Leave "
  ''' <summary>
  ''' This handler and the three below it only run supValidaCampo on their option button; any
  ''' exception goes to supTrataErro with the VB Err object.
  ''' </summary>
  Public Sub optinDeduzPerc13sAnt_Leave()
    Try
      supValidaCampo(optinDeduzPerc13sAnt)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region
#Region " optinDeduzValor13sAnt_Leave "
  Public Sub optinDeduzValor13sAnt_Leave()
    Try
      supValidaCampo(optinDeduzValor13sAnt)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region " optInDescPerc13sAnt_Leave "
  Public Sub optInDescPerc13sAnt_Leave()
    Try
      supValidaCampo(optInDescPerc13sAnt)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region " optinDescValor13sAnt_Leave "
  Public Sub optinDescValor13sAnt_Leave()
    Try
      supValidaCampo(optinDescValor13sAnt)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region
#Region " Botoao Opcao em Percentual (Square 883.530) "
  ''' <summary>
  ''' Runs only when the button ends up selected, then reloads settings and installment data for
  ''' percent mode.
  ''' </summary>
  Public Sub optPercentual_Click()
    Try
      If Not optPercentual.Value Then Exit Sub

      MostraInstalacao()
      DadosParcela()
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region "Botao Opcao em Percentual Leave"
  Public Sub optPercentual_Leave()
    Try
      supValidaCampo(optPercentual)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region "Botao Opcao em Valor Click "
  ''' <summary>
  ''' Same reload as percent mode, then empties the value field so value mode starts blank.
  ''' </summary>
  Public Sub optValor_Click()
    Try
      If Not optValor.Value Then Exit Sub

      MostraInstalacao()
      DadosParcela()
      txtValorPercentual.Clear()
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub
#End Region
#Region "Botao Opcao em Valor Leave"
  ''' <summary>
  ''' Only runs supValidaCampo on the button, like optPercentual_Leave.
  ''' </summary>
  Public Sub optValor_Leave()
    Try
      supValidaCampo(optValor)
    Catch excErro As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub
#End Region
End Class
