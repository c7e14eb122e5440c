' Manages a form that schedules and removes 13º Salário instalments by resetting and filling its
' fields and deleting the instalments of selected employees in an organizational chart. Form_Load
' fills the instalment-type and parcel-kind lists, opens the Instalacao13Salario settings and
' seeds the reference date and birthday month. Form_Unload closes the recordsets the class keeps
' open. LimpaCampos returns the controls to their editable defaults and is reused by the
' button-bar clear action. DadosParcela copies the previous-instalment values held in the loc
' fields into read-only boxes. ExclusaoLotacao walks the selected employees, deletes the matching
' instalment, prints a report line for it and recalculates the affected period.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrProgramacao13Salario
  Inherits SULibrary.SUControlador

  ''' <summary>
  ''' Shows and enables the inputs again and clears their values, then turns off Exclui and Grava so
  ''' that nothing can be saved or deleted until other code enables them again.
  ''' </summary>
  Private Sub LimpaCampos()
    cboTp13Salario.ListIndex = -1
    cboTp13Salario.Enabled = True
    cboTp13Salario.Visible = True

    mskDtPeriodo.Clear()
    mskDtPeriodo.Visible = True
    mskDtPeriodo.Enabled = True

    optIndividual.Value = True
    optIndividual.Enabled = True
    optIndividual.Visible = True
    ' Runs the Individual option's leave handler, so that whatever it adjusts for that choice is
    ' applied as part of the reset.
    optIndividual_Leave()

    optLotacao.Value = False
    optLotacao.Enabled = True
    optLotacao.Visible = True

    chkInPagaAdtoAnterior.Value = 0
    chkInPagaAdtoAnterior.Enabled = True
    chkInPagaAdtoAnterior.Visible = True

    chkAniversariantes.Value = 0
    chkAniversariantes.Enabled = True
    chkAniversariantes.Visible = True

    msknrMesAniversario.Clear()
    msknrMesAniversario.Enabled = True
    msknrMesAniversario.Visible = True

    optinDescValor13sAnt.Value = False
    optinDescValor13sAnt.Enabled = True
    optinDescValor13sAnt.Visible = True

    optInDescPerc13sAnt.Value = False
    optInDescPerc13sAnt.Enabled = True
    optInDescPerc13sAnt.Visible = True

    optinDeduzValor13sAnt.Value = False
    optinDeduzValor13sAnt.Enabled = True
    optinDeduzValor13sAnt.Visible = True

    optinDeduzPerc13sAnt.Value = False
    optinDeduzPerc13sAnt.Enabled = True
    optinDeduzPerc13sAnt.Visible = True

    txtNmFuncionario.Clear()
    txtNmFuncionario.Enabled = True
    txtNmFuncionario.Visible = True

    txtCdMatricula.Clear()
    txtCdMatricula.Enabled = True
    txtCdMatricula.Visible = True

    ' The contract box is cleared and shown, but its Enabled state is left as it was.
    mskSqContrato.Clear()
    mskSqContrato.Visible = True

    mskDtParcela.Clear()
    mskDtParcela.Enabled = True
    mskDtParcela.Visible = True

    mskNrMesProjetado.Clear()
    mskNrMesProjetado.Enabled = True
    mskNrMesProjetado.Visible = True

    mskAvos13s.Clear()
    mskAvos13s.Enabled = True
    mskAvos13s.Visible = True

    optValor.Value = False
    optValor.Visible = True
    optValor.Enabled = True

    optPercentual.Value = False
    optPercentual.Visible = True
    optPercentual.Enabled = True

    txtValorPercentual.Text = False
    txtValorPercentual.Visible = True
    txtValorPercentual.Enabled = True

    chkPagarMesesPerdidos.Value = 0
    chkPagarMesesPerdidos.Visible = True
    chkPagarMesesPerdidos.Enabled = True

    chkinPagaMedia13s.Value = 0
    chkinPagaMedia13s.Visible = True
    chkinPagaMedia13s.Enabled = True

    chkInPagaFolhaMes.Value = 0
    chkInPagaFolhaMes.Visible = True
    chkInPagaFolhaMes.Enabled = True

    ' These previous-instalment boxes are only cleared here; DadosParcela fills them again from
    ' the loc fields.
    txtTp13SalarioAnt.Clear()
    txtVlAnterior.Clear()
    txtVlMediaAnterior.Clear()
    mskDtParcelaAnt.Clear()
    txtPcAnterior.Clear()
    txtPcMediaAnterior.Clear()
    txtVlCalculado.Clear()

    mskDtPagamento.Clear()
    mskDtPagamento.Clear()
    frmSaldo.Visible = True

    sbbButtonBar.Buttons("Exclui").Enabled = False
    sbbButtonBar.Buttons("Grava").Enabled = False
  End Sub
  ''' <summary>
  ''' Clear button of the bar: resets the form and puts focus back on the instalment-type combo,
  ''' handing any exception to supTrataErro.
  ''' </summary>
  Public Sub sbbButtonBar_Limpa()
    Try
      Call LimpaCampos()
      Call supVoltaCampo(cboTp13Salario)
    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub DadosParcela()
    ' When Individual is not selected, the previous values are blanked, so the boxes show zeros
    ' and LocInParcela "D" makes the label fall to the default caption.
    If optIndividual.Value = False Then
      locDtParcelaAnt = ""
      locTp13SalarioAnt = ""
      locTp13SalarioAnt = " "
      locVlAnterior = 0
      locPcAnterior = 0
      locVlMediaAnterior = 0
      LocPcMediaAnterior = 0
      locvlCalculado = 0
      LocInParcela = "D"
    End If

    ' An empty or invalid payment date defaults to day 1 of the instalment month, built by
    ' prefixing "01/" to mskDtParcela's month/year text.
    If IsDate6((mskDtPagamento.FormattedText)) = False Then
      mskDtPagamento.Text = "01/" & mskDtParcela.FormattedText
    End If

    ' Only the codes A, D and F get a label; any other code, such as the blank " ", leaves the box
    ' as it was.
    If locTp13SalarioAnt = "A" Then
      txtTp13SalarioAnt.Text = "Adto"
    ElseIf locTp13SalarioAnt = "D" Then
      txtTp13SalarioAnt.Text = "Anual"
    ElseIf locTp13SalarioAnt = "F" Then
      txtTp13SalarioAnt.Text = "Final"
    End If

    ' An empty previous date skips formatting, so the box keeps its cleared value.
    If locDtParcelaAnt <> "" Then
      mskDtParcelaAnt.Text = Format6(locDtParcelaAnt, "mmyyyy", 0, 0)
    End If
    ' Amounts are shown with two decimals, for example 1234.5 becomes "1234.50".
    txtVlAnterior.Text = Format6(locVlAnterior, "######0.00", 0, 0)
    txtPcAnterior.Text = Format6(locPcAnterior, "##0.00", 0, 0)
    txtVlMediaAnterior.Text = Format6(locVlMediaAnterior, "######0.00", 0, 0)
    txtPcMediaAnterior.Text = Format6(LocPcMediaAnterior, "##0.00", 0, 0)
    txtVlCalculado.Text = Format6(locvlCalculado, "##0.00", 0, 0)

    ' "F" and "R" choose the holiday and termination captions; every other value, including "D",
    ' shows "Parcela de Décimo".
    If LocInParcela = "F" Then
      lblInParcela.Caption = "Parcela de Férias"
    ElseIf LocInParcela = "R" Then
      lblInParcela.Caption = "Parcela de Rescisão"
    Else
      lblInParcela.Caption = "Parcela de Décimo"
    End If

  End Sub
  ''' <summary>
  ''' Returns 0 only when opening the employee, lotação or parcel query or running the delete fails.
  ''' Every other exit, including an empty result, a cancel or the normal end, leaves -1.
  ''' </summary>
  Private Function ExclusaoLotacao() As Short
    Dim snpLotacao As DAORecordset
    Dim snpParcelas As DAORecordset
    Dim cdOrganograma As Object
    Dim locContador As Integer
    Dim locMudaMes As String = ""
    Dim locOrgao As Short
    Dim llocOrgaoPai As Short

    Screen6.MousePointer = vbHourglass
    glbGrupo3370 = LeituraGrupo3370()
    ExclusaoLotacao = -1
    InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

    Dim locTabWork As Object
    locTabWork = "Funcionario"

    ' The plain Funcionario table is used only when the selection ends in glbDtRef's month and
    ' neither the cedência nor the função filter is set; otherwise a temporary work table is
    ' built.
    If Format6((dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0) <> Format6((glbDtRef), "mm/yyyy", 0, 0) _
     Or dadosSelecaoFuncionario.inCedencia _
     Or dadosSelecaoFuncionario.inFuncao Then
      ' The name comes from the seconds since midnight as six digits, for example Timer 45296.7
      ' gives "Work045297".
      locTabWork = "Work" & Format6((Timer6()), "000000", 0, 0)
      Call subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)
    End If

    locSql = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, Cargo.DsCargo, Funcionario.cdLocal, Funcionario.dtRescisao,dtAposentadoria,"
    locSql = locSql & " Funcionario.DtAdmissao, Pessoa.DtNascimento, Funcionario.SqContrato, Funcionario.In13Sal, Lotacao.CdLotacao, Funcionario.cdPessoa, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho, dtAltFer13s, dtInicioPeriodo13s "
    locSql = locSql & " from Funcionario, Pessoa, Cargo, Lotacao "
    locSql = locSql & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
    locSql = locSql & " and Funcionario.In13Sal = 'S'"
    locSql = locSql & " and Funcionario.dtRescisao is null"
    locSql = locSql & " and Cargo.CdCargo = Funcionario.CdCargo "
    locSql = locSql & " and Lotacao.CdLocal = Funcionario.CdLocal "
    ' Birthday filter: keeps only people born in glbDtRef's month.
    If chkAniversariantes.Value = vbChecked Then
      locSql = locSql & " and month(Pessoa.DtNascimento) =" & Month(CDate(glbDtRef))
    End If
    locSql = locSql & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

    locSql = locSql & funSQLSelecao(locTabWork, dadosSelecaoFuncionario)
    ' Sorting by lotação keeps each lotação's employees together, which the header check inside
    ' the loop depends on.
    locSql = locSql & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.SqContrato "
    ' Rewrites table references in the query to point at the work table.
    If locTabWork <> "Funcionario" Then
      locSql = subTabWorkFuncionarioSubstituicao(locTabWork, locSql)
    End If

    If Not supCreateRecordset(locSql, vbUseDefaultCursorType, glbDataBaseEmpresa, _
                          glbDatabaseEmpresaODBC, _
                          TipoRecordset.ConjuntoRegistrosLeitura, _
                          glbPlataforma, sncFuncionario) Then
      ExclusaoLotacao = 0
      Exit Function
    End If

    If sncFuncionario.EOF Then
      supSMsgBox("Nenhum Registro foi Selecionado.", 48)
      Exit Function
    End If

    locSql = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

    locSql = locSql & " order by Lotacao.CdLotacao"
    If Not supCreateRecordset(locSql, vbUseDefaultCursorType, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                                 TipoRecordset.ConjuntoRegistrosLeitura, _
                                 glbPlataforma, snpLotacao) Then
      ExclusaoLotacao = 0
      Exit Function
    End If

    If snpLotacao.EOF Then
      snpLotacao.Close()
      supSMsgBox("Não existe Lotação para este Organograma.", 48)
      Exit Function
    End If


    ' A zero from the report set-up ends the run before any deletion.
    If supInicializaRelatorio(106, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy@>", 0, 0), Nothing) = 0 Then
      Exit Function
    End If

    cdOrganograma = supTiraMascara(BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma), llocOrgaoPai)
    LocPerguntaExcl = -1
    LocPerguntaExclGer = 0


    Dim locTotal As Integer
    locTotal = sncFuncionario.RecordCount
    glbItemSelect = Now()
    ' The combined settings recordset is opened once before the loop and closed after it.
    glcSQLCalculo = "SELECT * FROM InstalacaoFolha, Empresa, Instalacao13Salario, InstalacaoGeral"
    If Not supCreateRecordset(glcSQLCalculo, vbUseDefaultCursorType, _
                          glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                          TipoRecordset.ConjuntoRegistrosLeitura, _
                          glbPlataforma, snpInstalacaoGeral) Then
      Exit Function
    End If

    locInErro = 0
    Do While Not sncFuncionario.EOF

      ' Cancelling the report stops the loop but still runs the clean-up after it.
      If glbRelatorioCancelado Then
        Exit Do
      End If

      locContador = locContador + 1
      ' Shows text such as "Processados 3 de 120 Início: hh:nn:ss Término: hh:nn:ss".
      InstanciaProgressoAtualiza("", "Processados", CStr(locContador), " de " & CStr(locTotal) & " Início: " & Format6(glbItemSelect, "hh:nn:ss", 0, 0) & " Término: " & Format6(Now(), "hh:nn:ss", 0, 0), 0)
      DoEvents6()

      ' Looks for a parcel of this contract in the chosen month; only employees that have one are
      ' printed and deleted.
      locSql = "SELECT * from Periodo13SParcelas "
      locSql = locSql & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
      locSql = locSql & " and SqContrato = " & sncFuncionario("sqContrato").Value & ")"
      locSql = locSql & " and  DtParcela = #" & Format6(("01/" & mskDtParcela.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
      ' With LocInColetivo at 1 or more, no InColetivo filter is added, so parcels of both kinds
      ' match.
      If LocInColetivo < 1 Then locSql = locSql & " and  InColetivo = " & LocInColetivo

      If Not supCreateRecordset(locSql, vbUseDefaultCursorType, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.ConjuntoRegistrosLeitura, _
                            glbPlataforma, snpParcelas) Then
        ExclusaoLotacao = 0
        Exit Function
      End If

      If snpParcelas.EOF = False Then
        ' A header block is printed only when the lotação differs from the previous employee's.
        If locMudaMes <> sncFuncionario("cdLotacao").Value Then
          Call ProcuraOrgaoPai(sncFuncionario("cdlocal").Value, dadosSelecaoFuncionario.cdOrganograma)

          If UBound6(glbNiveis, 1) > 0 Then
            locOrgao = UBound6(glbNiveis, 1)
            glbSQL = Space(1)
            Call supImprimeLinha("", "")

            ' Prints the levels from the last index down to 1, adding one space of indent per
            ' level.
            Do While (locOrgao <> 0)
              Call supImprimeLinha(glbSQL & glbNiveis(locOrgao).dsNivel, "")

              If UBound6(glbNiveis, 1) = locOrgao Then
                If InStr(1, glbNiveis(locOrgao).dsNivel, " ") = 0 Then
                  locMudaMes = Mid(glbNiveis(locOrgao).dsNivel, 1, InStr(1, glbNiveis(locOrgao).dsNivel, "-") - 1)
                Else
                  locMudaMes = Mid(glbNiveis(locOrgao).dsNivel, 1, InStr(1, glbNiveis(locOrgao).dsNivel, " ") - 1)
                End If
              End If
              locOrgao = locOrgao - 1
              glbSQL = glbSQL & Space(1)

            Loop

          End If
          locMudaMes = sncFuncionario("cdLotacao").Value
        End If

        ' The mask puts a hyphen before the last digit, so matricula 1234567 with contract 1
        ' prints as "123456-7/1".
        glbColunas(1).dsTexto = Format6((sncFuncionario("cdMatricula").Value), "@@@@@@-@", 0, 0) & "/" & sncFuncionario("sqContrato").Value
        glbColunas(3).dsTexto = sncFuncionario("nmFuncionario").Value
        glbColunas(5).dsTexto = sncFuncionario("DsCargo").Value
        glbColunas(7).dsTexto = sncFuncionario("dtAdmissao").Value

        ' The delete runs between supBeginTrans and supCommitTrans.
        Call supBeginTrans()

        ' The delete is narrower than the check above, because it also matches the instalment type
        ' and the period year.
        locSql = "DELETE from Periodo13SParcelas "
        locSql = locSql & " where (CdMatricula = " & sncFuncionario("cdMatricula").Value
        locSql = locSql & " and SqContrato = " & sncFuncionario("sqContrato").Value & ")"
        locSql = locSql & " and Tp13Salario ='" & locTp13Salario & "'"
        locSql = locSql & " and NrAnoPeriodo = " & mskDtPeriodo.Text
        locSql = locSql & " and  DtParcela = #" & Format6(("01/" & mskDtParcela.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        If LocInColetivo < 1 Then locSql = locSql & " and  InColetivo = " & LocInColetivo
        If Not supCreateRecordset(locSql, vbUseDefaultCursorType, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              TipoRecordset.ConjuntoRegistrosAlteracao, _
                              glbPlataforma) Then
          ExclusaoLotacao = 0
          Exit Function
        End If

        Call supCommitTrans()

        glbColunas(13).dsTexto = "Parcela Excluida"
        Call supMontaImprimeLinhaDetalhe()
        snpParcelas.Close()

        glcDataCalculo = glbDtRef
        ' Adding one month and subtracting one day gives the day before the same day next month;
        ' from day 1 of a 30-day month this is day 30.
        glcDtSaldoSalario = DateAdd6("d", -1, DateAdd6("m", 1, glcDataCalculo))
        Call AtualizaPeriodo13S(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value)
        ' Removes this contract's calculation for the parcel month, passing the instalment type
        ' held in LocTp13SFicha.
        Call DeletaCalculoMatricula(sncFuncionario("CdPessoa").Value, sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, ("01/" & mskDtParcela.FormattedText), LocTp13SFicha, 1, False, False, False, 0, True, 0)

      End If
      sncFuncionario.MoveNext()
    Loop

    ' Drops the temporary work table when one was created.
    If locTabWork <> "Funcionario" Then
      Call subTabWorkFuncionarioDelecao(locTabWork)
    End If

    snpInstalacaoGeral.Close()
    InstanciaProgressoDestroi()
    snpLotacao.Close()
    supFinalizaRelatorio(Nothing)
    sncFuncionario.Close()
    Screen6.MousePointer = vbDefault


  End Function
  ''' <summary>
  ''' Sets up the form: employee selector, list contents, settings check and default dates.
  ''' </summary>
  Public Sub Form_Load()
    Try
      Screen6.MousePointer = vbHourglass
      SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)

      locCalendarioAtivo = False
      Call ajustaPropriedadesPadrao(MyBase.Form)

      cboTp13Salario.AddItem("Parcela Adiantamento", -1)
      cboTp13Salario.AddItem("Parcela Anual", -1)
      cboTp13Salario.AddItem("Parcela Final", -1)
      cboTp13Salario.ListIndex = -1
      cboParcela.AddItem("Ambas (Somente Exclusão)", -1)
      cboParcela.AddItem("Individual", -1)
      cboParcela.AddItem("Coletiva", -1)
      ' Index 2 selects the third item, "Coletiva".
      cboParcela.ListIndex = 2
      ' A bare table name is passed as the recordset source.
      locSql = "Instalacao13Salario"
      If Not supCreateRecordset(locSql, vbUseDefaultCursorType, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                            TipoRecordset.ConjuntoRegistrosLeitura, _
                            glbPlataforma, snpInstalacao13Salario) Then
        Exit Sub
      End If

      ' With no settings row, a warning is shown and the form is closed, although the rest of this
      ' procedure still runs.
      If snpInstalacao13Salario.EOF Then
        Call supSMsgBox("Falta instalação 13º Salário.", 48)
        Call supFechaForm(MyBase.Form)
      End If

      Call supLimpaForm(MyBase.Form)
      Screen6.MousePointer = vbHourglass
      dadosSelecaoFuncionario.dtAte = glbDtRef
      Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
      ' The birthday month starts as the month of glbDtRef, matching the filter used in
      ' ExclusaoLotacao.
      msknrMesAniversario.Text = Month(CDate(glbDtRef))
      Screen6.MousePointer = vbDefault
      Frame1.Enabled = False
      optIndividual.Value = True
    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' On Error Resume Next lets the remaining closes and the selector clean-up run even when a
  ''' recordset was never opened.
  ''' </summary>
  Public Sub Form_Unload(ByRef Cancel As Short)
    On Error Resume Next
    sncFuncionario.Close()
    snpParcelas.Close()
    snpInstalacao13Salario.Close()
    snpInstalacaoGeral.Close()
    SelecaoFuncionario.Finalize()
  End Sub

End Class
