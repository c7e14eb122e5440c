' Validates and saves a manual correction of one employee's RAIS record for a base year, as the
' save action of the form's button bar. sbbButtonBar_Grava checks the form fields in a fixed order
' and stops at the first failure, showing a message and returning focus to that field. It then
' confirms that a generated Rais row exists for the company, prefix, registration and contract.
' Inside one transaction it deletes any earlier RaisAcertoValor and RaisAcerto rows for that key
' and year, inserts a new RAISAcerto row and a new RaisAcertoValor row built from the form and the
' per-month tables locTabelaCampo and locTabelaHoras, logs the change and commits. Form-level
' state shared with the rest of the class includes locAnoBase, locDtInicioTrab, locdtFimTrab and
' the running day counts locDias1 to locDias3.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modVB6
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GP.Comum.modComum
Partial Public Class clrAcertoRais
    Inherits SUControlador

  ''' <summary>
  ''' Runs the whole save: validation first, then the transaction. Each validation failure calls
  ''' cmdValores_Click before returning focus with supVoltaCampo, and leaves the database untouched.
  ''' The error handler is armed only after all checks and the Rais lookup have passed.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()

    Dim strSQL As String

    ' The four key fields must be filled. supCampoPreenchido deals with the user when a field is
    ' empty, so the method just exits.
    If Not supCampoPreenchido(mskAnoBase) Then Exit Sub
    If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
    If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
    If Not supCampoPreenchido(txtnmEmpregado) Then Exit Sub

    ' Only emptiness is tested here. The 1 to 44 range in the message is not compared in this
    ' method.
    If mskqtHoras.Text = "" Then
      supSMsgBox("O valor da Quantidade de Horas Semanais deve ser entre 1 e 44.", 48)
      supVoltaCampo((mskqtHoras))
      Exit Sub
    End If

    ' Dismissal fields hold only day and month. The year comes from locAnoBase, so "/" and the
    ' base year are appended before the date is checked.
    If Val(mskdtDemissao.Text) > 0 Then
      If Not IsDate6(mskdtDemissao.FormattedText & "/" & locAnoBase) Then
        supSMsgBox("Data inválida " & mskdtDemissao.Text & "!", 48)
        cmdValores_Click()
        supVoltaCampo(mskdtDemissao)
        Exit Sub
      End If

    End If

    If Val(mskdtMesAdto.Text) > 0 Then
      ' The month must fall inside the months of the working period. For example, with admission
      ' month 3 and end month 11, a value of 2 or 12 is rejected and 3 through 11 are accepted.
      ' The empty Then branch means "valid".
      If Val(mskdtMesAdto.Text) >= Month(locDtInicioTrab) And Val(mskdtMesAdto.Text) <= Month(locdtFimTrab) Then
      Else
        supSMsgBox("Mês do Adiantamento do Décimo Terceiro inválido, verifique intervalo Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo((mskdtMesAdto))
        Exit Sub
      End If
    End If

    ' An advance amount above zero needs a month. A zero month with a zero amount is allowed.
    If Val((mskdtMesAdto.Text)) = 0 And Val((txtvlAdto.Text)) > 0 Then
      supSMsgBox("Faltou informar o mês da ocorrência do Adiantamento Décimo Terceiro!", 48)
      cmdValores_Click()
      supVoltaCampo(mskdtMesAdto)
      Exit Sub
    End If


    ' Same month-window rule as the advance month, applied to the final 13th-salary instalment.
    If Val(mskdtMesFinal.Text) > 0 Then
      If Val(mskdtMesFinal.Text) >= Month(locDtInicioTrab) And Val(mskdtMesFinal.Text) <= Month(locdtFimTrab) Then
      Else
        supSMsgBox("Mês da Parcela Final do Décimo Terceiro inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo((mskdtMesFinal))
        Exit Sub
      End If
    End If

    ' A final-instalment amount above zero needs its month, just as the advance does.
    If Val(mskdtMesFinal.Text) = 0 And Val(txtvlDecimo.Text) > 0 Then
      supSMsgBox("Faltou informar o mês da ocorrência da Parcela Final Décimo!", 48)
      cmdValores_Click()
      supVoltaCampo(mskdtMesFinal)
      Exit Sub
    End If

    ' A nonzero absence reason code must exist in MotivoAfastamentoIntervalo with cdRais above
    ' zero. The check reads glbItemSelect, which the lookup sets when a row is found. If
    ' supCreateRecordset fails, the method exits without a message of its own.
    If Not mskcdMotivo1.Text = "" And Not Val(mskcdMotivo1.Text) = 0 Then
      strSQL = "SELECT cdRais FROM MotivoAfastamentoIntervalo"
      strSQL = strSQL & "  WHERE cdRais = " & Val(mskcdMotivo1.Text)
      strSQL = strSQL & "  AND cdRais > 0"
      If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetPadrao, glbPlataforma, snpWk) Then Exit Sub
      If Not snpWk.EOF Then
        glbItemSelect = CStr(snpWk("cdRais").Value)
      End If
      snpWk.Close()
      If Val(CStr(glbItemSelect)) = 0 Then
        supSMsgBox("Motivo não cadastrado!", 48)
        cmdValores_Click()
        supSelecionaCampo(mskcdMotivo1)
        supVoltaCampo(mskcdMotivo1)
        Exit Sub
      End If
    End If

    ' A reason code requires a valid start date for interval 1. The next checks then require both
    ' dates to be present together, whether or not a reason was typed.
    If Val(mskcdMotivo1.Text) > 0 And Not IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Início Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtInicio1)
      supVoltaCampo(mskDtInicio1)
      Exit Sub
    End If

    If Val(mskcdMotivo1.Text) > 0 And Not IsDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta a Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtFim1)
      supVoltaCampo(mskDtFim1)
      Exit Sub
    End If

    If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And Not IsDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta a Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtFim1)
      supVoltaCampo(mskDtFim1)
      Exit Sub
    End If

    If IsDate6(mskDtFim1.FormattedText & "/" & locAnoBase) And Not IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta a Data de Início do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtInicio1)
      supVoltaCampo(mskDtInicio1)
      Exit Sub
    End If

    ' Only when both dates of interval 1 are valid is each of them checked against the month
    ' window of the working period. Only the month part is compared, so day values inside a
    ' boundary month always pass.
    If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And IsDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
      If (Month(CDate(mskDtInicio1.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab)) And (Month(CDate(mskDtInicio1.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab)) Then
      Else
        supSMsgBox("Mês do Início do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo(mskDtInicio1)
        Exit Sub
      End If
    End If

    If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And IsDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
      If (Month(CDate(mskDtFim1.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab) And (Month(CDate(mskDtFim1.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab))) Then
      Else
        supSMsgBox("Mês do Fim do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo(mskDtFim1)
        Exit Sub
      End If
    End If

    ' Interval 1's end date is compared with the start and end of interval 2 and of interval 3. A
    ' value that falls inside either range, inclusive at both ends, is reported as a conflict. The
    ' other intervals are checked only when their start date is valid.
    If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
      If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) >= CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) <= CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskDtFim1)
          supVoltaCampo(mskDtFim1)
          Exit Sub
        End If
      End If

      If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) >= CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) <= CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskDtFim1)
          supVoltaCampo(mskDtFim1)
          Exit Sub
        End If
      End If

      ' mskqtDias is kept as a running total. The day count stored from the previous save of this
      ' interval is removed first, then the new count is added, so repeated saves do not add it
      ' twice. For example: total 20, previous count 6, new interval of 8 days gives 20 - 6 = 14,
      ' then 14 + 8 = 22.
      mskqtDias.Text = Val(mskqtDias.Text) - locDias1
      ' The count is inclusive of both ends. Day 10 to day 15 of the same month gives a DateDiff
      ' of 5, plus 1, so 6 days.
      locDias1 = DateDiff6("d", mskDtInicio1.FormattedText & "/" & locAnoBase, mskDtFim1.FormattedText & "/" & locAnoBase, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
      mskqtDias.Text = Val(mskqtDias.Text) + locDias1
      lblnrdias1.Caption = locDias1
    End If

    ' Interval 2 repeats interval 1's rules: reason lookup, paired dates, the month window, a
    ' conflict test of its end date against intervals 1 and 3, and the running day count.
    If Not mskcdMotivo2.Text = "" And Not Val(mskcdMotivo2.Text) = 0 Then
      strSQL = "SELECT cdRais FROM MotivoAfastamentoIntervalo"
      strSQL = strSQL & "  WHERE cdRais = " & Val(mskcdMotivo2.Text)
      strSQL = strSQL & "  AND cdRais > 0"
      If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetPadrao, glbPlataforma, snpWk) Then Exit Sub
      If Not snpWk.EOF Then
        glbItemSelect = CStr(snpWk("cdRais").Value)
      End If
      snpWk.Close()
      If Val(CStr(glbItemSelect)) = 0 Then
        supSMsgBox("Motivo não cadastrado!", 48)
        cmdValores_Click()
        supSelecionaCampo(mskcdMotivo2)
        supVoltaCampo(mskcdMotivo2)
        Exit Sub
      End If
    End If

    If Val(mskcdMotivo2.Text) > 0 And Not IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Início do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskdtInicio2)
      supVoltaCampo(mskdtInicio2)
      Exit Sub
    End If

    If Val(mskcdMotivo2.Text) > 0 And Not IsDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskdtFim2)
      supVoltaCampo(mskdtFim2)
      Exit Sub
    End If

    If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And Not IsDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskdtFim2)
      supVoltaCampo(mskdtFim2)
      Exit Sub
    End If

    If IsDate6(mskdtFim2.FormattedText & "/" & locAnoBase) And Not IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Início do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskdtInicio2)
      supVoltaCampo(mskdtInicio2)
      Exit Sub
    End If

    If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And IsDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
      If (Month(CDate(mskdtInicio2.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab)) And (Month(CDate(mskdtInicio2.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab)) Then
      Else
        supSMsgBox("Mês de Início do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo(mskdtInicio2)
        Exit Sub
      End If
    End If

    If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And IsDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
      If (Month(CDate(mskdtFim2.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab)) And (Month(CDate(mskdtFim2.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab)) Then
      Else
        supSMsgBox("Mês de Fim do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo(mskdtFim2)
        Exit Sub
      End If
    End If

    If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
      If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) >= CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) <= CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskdtFim2)
          supVoltaCampo(mskdtFim2)
          Exit Sub
        End If
      End If

      If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) >= CDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) <= CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 3!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskdtFim2)
          supVoltaCampo(mskdtFim2)
          Exit Sub
        End If
      End If

      ' Same subtract-then-add update of mskqtDias as for interval 1, using locDias2.
      mskqtDias.Text = Val(mskqtDias.Text) - locDias2
      locDias2 = DateDiff6("d", mskdtInicio2.FormattedText & "/" & locAnoBase, mskdtFim2.FormattedText & "/" & locAnoBase, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
      mskqtDias.Text = Val(mskqtDias.Text) + locDias2
      lblnrdias2.Caption = locDias2
    End If

    ' Interval 3 repeats the same sequence, with its end date tested against intervals 1 and 2.
    If Not mskcdMotivo3.Text = "" And Not Val(mskcdMotivo3.Text) = 0 Then
      strSQL = "SELECT cdRais FROM MotivoAfastamentoIntervalo"
      strSQL = strSQL & "  WHERE cdRais = " & Val(mskcdMotivo3.Text)
      strSQL = strSQL & "  AND cdRais > 0"
      If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetPadrao, glbPlataforma, snpWk) Then Exit Sub
      If Not snpWk.EOF Then
        glbItemSelect = CStr(snpWk("cdRais").Value)
      End If
      snpWk.Close()
      If Val(CStr(glbItemSelect)) = 0 Then
        supSMsgBox("Motivo não cadastrado!", 48)
        cmdValores_Click()
        supSelecionaCampo(mskcdMotivo3)
        supVoltaCampo(mskcdMotivo3)
        Exit Sub
      End If
    End If

    If Val(mskcdMotivo3.Text) > 0 And Not IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Início do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtInicio3)
      supVoltaCampo(mskDtInicio3)
      Exit Sub
    End If

    If Val(mskcdMotivo3.Text) > 0 And Not IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtFim3)
      supVoltaCampo(mskDtFim3)
      Exit Sub
    End If

    If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And Not IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Fim do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtFim3)
      supVoltaCampo(mskDtFim3)
      Exit Sub
    End If

    If IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) And Not IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
      supSMsgBox("Falta Data de Início do Afastamento!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskDtInicio3)
      supVoltaCampo(mskDtInicio3)
      Exit Sub
    End If

    ' Month-window check for interval 3's start. On failure this branch returns focus to the start
    ' field without calling cmdValores_Click.
    If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
      If Month(CDate(mskDtInicio3.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab) And Month(CDate(mskDtInicio3.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab) Then
      Else
        supSMsgBox("Mês de Início do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        supVoltaCampo((mskDtInicio3))
        Exit Sub
      End If
    End If

    If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) And IsDate6(mskDtFim3.FormattedText & "/" & locAnoBase) Then
      If Month(CDate(mskDtFim3.FormattedText & "/" & locAnoBase)) >= Month(locDtInicioTrab) And Month(CDate(mskDtFim3.FormattedText & "/" & locAnoBase)) <= Month(locdtFimTrab) Then
      Else
        supSMsgBox("Mês de Fim do Afastamento inválido, verifique o intervalo de Admissão/Desligamento!", 48)
        cmdValores_Click()
        supVoltaCampo(mskDtFim3)
        Exit Sub
      End If
    End If

    If IsDate6(mskDtInicio3.FormattedText & "/" & locAnoBase) Then
      If IsDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) >= CDate6(mskDtInicio1.FormattedText & "/" & locAnoBase) And CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) <= CDate6(mskDtFim1.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 1!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskDtFim3)
          supVoltaCampo(mskDtFim3)
          Exit Sub
        End If
      End If

      If IsDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) Then
        If CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) >= CDate6(mskdtInicio2.FormattedText & "/" & locAnoBase) And CDate6(mskDtFim3.FormattedText & "/" & locAnoBase) <= CDate6(mskdtFim2.FormattedText & "/" & locAnoBase) Then
          supSMsgBox("Intervalo de data inválido. Conflito com intervalo 2!", 48)
          cmdValores_Click()
          supSelecionaCampo(mskDtFim3)
          supVoltaCampo(mskDtFim3)
          Exit Sub
        End If
      End If

      ' Same running-total update for interval 3, using locDias3.
      mskqtDias.Text = Val(mskqtDias.Text) - locDias3
      locDias3 = DateDiff6("d", mskDtInicio3.FormattedText & "/" & locAnoBase, mskDtFim3.FormattedText & "/" & locAnoBase, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
      mskqtDias.Text = Val(mskqtDias.Text) + locDias3
      lblnrdias3.Caption = locDias3
    End If

    ' The typed total may exceed the sum of the intervals but not fall below it. For example, with
    ' intervals of 6, 8 and 0 days the sum is 14; a total of 10 is rejected and a total of 20 is
    ' accepted.
    locDiasToT = locDias1 + locDias2 + locDias3
    If Val(mskqtDias.Text) < locDiasToT Then
      supSMsgBox("Total Nr. Dias Afastado não pode ser menor que a soma de dias dos intervalos!", 48)
      cmdValores_Click()
      supSelecionaCampo(mskqtDias)
      supVoltaCampo(mskqtDias)
      Exit Sub
    End If

    '  verifica se existe no arquivo da RAIS antes de gerar (existe deu erro por nao passar pela verificacao do VB)
    strSQL = "SELECT * FROM Rais"
    ' Looks for the generated Rais row for company number, prefix, registration and contract. If
    ' none exists, the form is cleared and nothing is written.
    strSQL = strSQL & " WHERE NrCGC = " & locNrCGC
    strSQL = strSQL & " AND   NrPrefixo = " & locNrPrefixo
    strSQL = strSQL & " AND   NrMatricula = " & glbCdMatricula
    strSQL = strSQL & " AND   SqContrato = " & glbSqContrato
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetPadrao, glbPlataforma, snpRAIS) Then Exit Sub

    If snpRAIS.EOF Then
      snpRAIS.Close()
      supSMsgBox("Matrícula não encontrado no arquivo da RAIS gerada!", 48)
      supLimpaForm(Form)
      supVoltaCampo((txtCdMatricula))
      Exit Sub
    End If
    snpRAIS.Close()

    ' From here on, runtime errors go to sbbButtonBar_GravaErro. Every earlier exit happens before
    ' the transaction starts, so there is nothing to roll back there.
    On Error GoTo sbbButtonBar_GravaErro

    ' inicia a transacao
    supBeginTrans()

    ' elimina Valores original (RaisAcertoValor)
    strSQL = "DELETE FROM RaisAcertoValor "
    ' Earlier correction values for this registration, contract and base year are removed first,
    ' so the insert further down never meets a duplicate. Each statement runs through
    ' supCreateRecordset with the updatable recordset type. Any failure rolls back the whole
    ' transaction, including any deletes already done.
    strSQL = strSQL & " WHERE cdMatricula = " & glbCdMatricula
    strSQL = strSQL & " AND   sqContrato = " & glbSqContrato
    strSQL = strSQL & " and   dtAnoBase = " & locAnoBase
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetAtualizavel, glbPlataforma) Then
      supRollback()
      Exit Sub
    End If

    ' elimina acerto rais (RaisAcerto)
    strSQL = "DELETE FROM RaisAcerto "
    ' The header row is removed by the full key, including company number and prefix.
    ' RaisAcertoValor is keyed only by registration, contract and year.
    strSQL = strSQL & " WHERE nrCgc = " & locNrCGC
    strSQL = strSQL & " AND   nrPrefixo = " & locNrPrefixo
    strSQL = strSQL & " AND   nrMatricula = " & glbCdMatricula
    strSQL = strSQL & " AND   sqContrato = " & glbSqContrato
    strSQL = strSQL & " and   dtAnoBase = " & locAnoBase
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetAtualizavel, glbPlataforma) Then
      supRollback()
      Exit Sub
    End If

    ' The column list and the VALUES list below are matched by position. Adding, removing or
    ' reordering a column requires the same change to the value it pairs with.
    strSQL = "INSERT INTO RAISAcerto ("
    strSQL = strSQL & "dtAnoBase, "
    strSQL = strSQL & "NrCGC, "
    strSQL = strSQL & "NrPrefixo, "
    strSQL = strSQL & "NrMatricula, "
    strSQL = strSQL & "SqContrato, "
    strSQL = strSQL & "NrPISPASEP, "
    strSQL = strSQL & "nmEmpregado, "
    strSQL = strSQL & "DtNascimento, "
    strSQL = strSQL & "CdNacionalidade, "
    strSQL = strSQL & "DtAnoChegada, "
    strSQL = strSQL & "CdInstrucao, "
    strSQL = strSQL & "NrCPF, "
    strSQL = strSQL & "NrCarteiraTrabalho, "
    strSQL = strSQL & "NrSerieCarteiraTrab, "
    strSQL = strSQL & "DtAdmissao, "
    strSQL = strSQL & "CdTipoAdmissao, "
    strSQL = strSQL & "CdTipoSalario, "
    strSQL = strSQL & "QtHorasSemana, "
    strSQL = strSQL & "CdCBOGrupo, "
    strSQL = strSQL & "cdCboCargo, "
    strSQL = strSQL & "CdCBOGrupo94, "
    strSQL = strSQL & "cdCboCargo94, "
    strSQL = strSQL & "cdVinculo, "
    strSQL = strSQL & "CdDesligamento, "
    strSQL = strSQL & "DtDMDesligamento, "
    strSQL = strSQL & "dtMesAdDecimo13Sal, "
    strSQL = strSQL & "DtMesDecimo13Sal, "
    strSQL = strSQL & "CdRacaCor, "
    strSQL = strSQL & "CdDeficiente, "
    strSQL = strSQL & "InAlvara, "
    strSQL = strSQL & "cdmtAfast1, "
    strSQL = strSQL & "dtInicioAfast1, "
    strSQL = strSQL & "dtFimAfast1, "
    strSQL = strSQL & "cdmtAfast2, "
    strSQL = strSQL & "dtInicioAfast2, "
    strSQL = strSQL & "dtFimAfast2, "
    strSQL = strSQL & "cdmtAfast3, "
    strSQL = strSQL & "dtInicioAfast3, "
    strSQL = strSQL & "dtFimAfast3, "
    strSQL = strSQL & "qtTotalAfast, "
    strSQL = strSQL & "cdFilial, "
    strSQL = strSQL & "cdEmpresa, "
    strSQL = strSQL & "TpSexo) VALUES ("
    strSQL = strSQL & locAnoBase & ", "
    strSQL = strSQL & locNrCGC & ", "
    strSQL = strSQL & locNrPrefixo & ", "
    strSQL = strSQL & glbCdMatricula & ", "
    strSQL = strSQL & glbSqContrato & ", "
    ' An empty PIS or CPF is sent as 0. Otherwise the text goes through
    ' supConverteNumeroFormatoAmericano before being concatenated.
    strSQL = strSQL & supConverteNumeroFormatoAmericano(If(mskNrPis.Text = "", 0, mskNrPis.Text)) & ", "
    ' Text values are wrapped in double quotes after supDuplicaAspas, so quotes inside the name do
    ' not end the literal early.
    strSQL = strSQL & """" & supDuplicaAspas(txtnmEmpregado.Text) & """, "
    ' Dates are written as #mm/dd/yyyy# literals. The form shows day first, so Format6 reorders
    ' the date before it goes into the SQL.
    strSQL = strSQL & "#" & Format6((mskDtNascimento.FormattedText), "mm/dd/yyyy", 0, 0) & "#, "
    strSQL = strSQL & Val(mskcdNacionalidade.Text) & ", "
    strSQL = strSQL & Val(mskDtAnoChegada.Text) & ", "
    strSQL = strSQL & Val(mskcdInstrucao.Text) & ", "
    strSQL = strSQL & supConverteNumeroFormatoAmericano(If(mskNrCpf.Text = "", 0, mskNrCpf.Text)) & ", "
    strSQL = strSQL & Val(mskNrCarteiraprof.Text) & ", "
    ' A blank or zero work-card series is stored as a single space, not as an empty string.
    If mskNrSerieCarteiraProf.Text = "" Or Val(mskNrSerieCarteiraProf.Text) = 0 Then
      strSQL = strSQL & """" & supDuplicaAspas(" ") & """, "
    Else
      strSQL = strSQL & """" & supDuplicaAspas(mskNrSerieCarteiraProf.Text) & """, "
    End If
    strSQL = strSQL & "#" & Format6(If(mskdtAdmissao.Text <> "", Format6(mskdtAdmissao.FormattedText, "dd/mm/yyyy", 0, 0), Null6), "mm/dd/yyyy", 0, 0) & "#, "
    strSQL = strSQL & Val(msktpAdmissao.Text) & ", "
    ' The salary type is the combo position plus one, quoted. For example, position 0 gives '1';
    ' no selection, at position -1, gives '0'.
    strSQL = strSQL & "'" & cboTpPagamento.ListIndex + 1 & "', "
    strSQL = strSQL & Val(mskqtHoras.Text) & ", "
    strSQL = strSQL & Val(mskCdGrupoCboCargo.Text) & ", "
    strSQL = strSQL & Val(mskcdCboCargo.Text) & ", "
    ' Both CBO94 columns are always written as 0.
    strSQL = strSQL & "0, "
    strSQL = strSQL & "0, "
    strSQL = strSQL & Val(mskcdVinculoRais.Text) & ", "
    strSQL = strSQL & Val(msktpDesligamento.Text) & ", "
    ' A blank dismissal date becomes SQL Null. Otherwise day and month are joined to locAnoBase
    ' and written as a # date literal.
    strSQL = strSQL & If(mskdtDemissao.FormattedText = "", "Null", "#" & Format6(Format6(mskdtDemissao.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & Val(mskdtMesAdto.Text) & ", "
    strSQL = strSQL & Val(mskdtMesFinal.Text) & ", "
    ' Race/colour is mapped from the combo position to a fixed one-character code. Positions 0 to
    ' 5 each have a code; any other position, including no selection, stores a space.
    If cboRacaCor.ListIndex = 0 Then
      strSQL = strSQL & """" & supDuplicaAspas("6") & """, "
    ElseIf cboRacaCor.ListIndex = 1 Then
      strSQL = strSQL & """" & supDuplicaAspas("2") & """, "
    ElseIf cboRacaCor.ListIndex = 2 Then
      strSQL = strSQL & """" & supDuplicaAspas("0") & """, "
    ElseIf cboRacaCor.ListIndex = 3 Then
      strSQL = strSQL & """" & supDuplicaAspas("8") & """, "
    ElseIf cboRacaCor.ListIndex = 4 Then
      strSQL = strSQL & """" & supDuplicaAspas("4") & """, "
    ElseIf cboRacaCor.ListIndex = 5 Then
      strSQL = strSQL & """" & supDuplicaAspas("9") & """, "
    Else
      strSQL = strSQL & """" & supDuplicaAspas(" ") & """, "
    End If
    ' The deficiency column takes only the first character of the combo's visible text.
    strSQL = strSQL & """" & supDuplicaAspas(Mid(cboDeficiente.Text, 1, 1)) & """, "
    ' Any nonzero checkbox value is stored as "S"; an unchecked box stores a space.
    strSQL = strSQL & """" & supDuplicaAspas(If(chkinAlvara.Value <> 0, "S", " ")) & """, "
    ' The total-days field is set to "0" on the form itself before it is written, so it shows 0
    ' after the save.
    If mskqtDias.Text = "" Then
      mskqtDias.Text = "0"
    End If

    ' For each of the three intervals, the reason code goes through Val, so a blank code becomes
    ' 0. Blank dates become Null, and filled dates get the base year the same way as the dismissal
    ' date.
    strSQL = strSQL & Val(mskcdMotivo1.Text) & ", "
    strSQL = strSQL & If(mskDtInicio1.FormattedText = "", "Null", "#" & Format6(Format6(mskDtInicio1.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & If(mskDtFim1.FormattedText = "", "Null", "#" & Format6(Format6(mskDtFim1.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & Val(mskcdMotivo2.Text) & ", "
    strSQL = strSQL & If(mskdtInicio2.FormattedText = "", "Null", "#" & Format6(Format6(mskdtInicio2.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & If(mskdtFim2.FormattedText = "", "Null", "#" & Format6(Format6(mskdtFim2.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & Val(mskcdMotivo3.Text) & ", "
    strSQL = strSQL & If(mskDtInicio3.FormattedText = "", "Null", "#" & Format6(Format6(mskDtInicio3.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & If(mskDtFim3.FormattedText = "", "Null", "#" & Format6(Format6(mskDtFim3.FormattedText, "dd/mm/", 0, 0) & locAnoBase, "mm/dd/yyyy", 0, 0) & "#") & ", "
    strSQL = strSQL & Val(mskqtDias.Text) & ", "
    ' Branch and company come from form and global state, not from input fields.
    strSQL = strSQL & locCdFilial & ", "
    strSQL = strSQL & glbCdEmpresa & ", "
    ' Combo position 0 stores "F". Every other position, including no selection, stores "M".
    strSQL = strSQL & """" & supDuplicaAspas((If(cboSexo.ListIndex = 0, "F", "M"))) & """)"

    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetAtualizavel, glbPlataforma) Then
      supRollback()
      Exit Sub
    End If

    ' grava tabela dos Valores
    strSQL = "INSERT INTO RaisAcertoValor ("
    ' The values row is keyed by base year, registration and contract, and also records the person
    ' code from glbCdPessoa.
    strSQL = strSQL & "dtAnoBase,"
    strSQL = strSQL & "cdMatricula,"
    strSQL = strSQL & "sqContrato,"
    strSQL = strSQL & "CdPessoa,"
    strSQL = strSQL & "VlSalarioContratual,"
    strSQL = strSQL & "VlDecimoAdiantamento,"
    strSQL = strSQL & "VlDecimoFinal,"
    strSQL = strSQL & "VlRemuneracaoMes1,"
    strSQL = strSQL & "VlRemuneracaoMes2,"
    strSQL = strSQL & "VlRemuneracaoMes3,"
    strSQL = strSQL & "VlRemuneracaoMes4,"
    strSQL = strSQL & "VlRemuneracaoMes5,"
    strSQL = strSQL & "VlRemuneracaoMes6,"
    strSQL = strSQL & "VlRemuneracaoMes7,"
    strSQL = strSQL & "VlRemuneracaoMes8,"
    strSQL = strSQL & "VlRemuneracaoMes9,"
    strSQL = strSQL & "VlRemuneracaoMes10,"
    strSQL = strSQL & "VlRemuneracaoMes11,"
    strSQL = strSQL & "VlRemuneracaoMes12,"
    strSQL = strSQL & "VlAvisoPrevio,"
    strSQL = strSQL & "MesAdiantamentoDecimo,"
    strSQL = strSQL & "MesDecimo,"
    strSQL = strSQL & "cdSindicato,"
    strSQL = strSQL & "VlFeriasIndenizadas,"
    strSQL = strSQL & "VlBancoHoras,"
    strSQL = strSQL & "qtBancoHoras,"
    strSQL = strSQL & "VlDissidioColetivo,"
    strSQL = strSQL & "qtDissidioColetivo,"
    strSQL = strSQL & "VlGratificacoes,"
    strSQL = strSQL & "qtGratificacoes,"
    strSQL = strSQL & "VlMultaRescisao,"
    strSQL = strSQL & "VlContAssociativa1,"
    strSQL = strSQL & "VlContAssociativa2,"
    strSQL = strSQL & "VlContSindical,"
    strSQL = strSQL & "VlContAssistencial,"
    strSQL = strSQL & "VlContConfederativa,"
    strSQL = strSQL & "VlHoras1,"
    strSQL = strSQL & "VlHoras2,"
    strSQL = strSQL & "VlHoras3,"
    strSQL = strSQL & "VlHoras4,"
    strSQL = strSQL & "VlHoras5,"
    strSQL = strSQL & "VlHoras6,"
    strSQL = strSQL & "VlHoras7,"
    strSQL = strSQL & "VlHoras8,"
    strSQL = strSQL & "VlHoras9,"
    strSQL = strSQL & "VlHoras10,"
    strSQL = strSQL & "VlHoras11,"
    strSQL = strSQL & "VlHoras12,"
    strSQL = strSQL & "inSindicalizado"
    strSQL = strSQL & ") VALUES ( "
    strSQL = strSQL & locAnoBase
    strSQL = strSQL & "," & glbCdMatricula
    strSQL = strSQL & "," & glbSqContrato
    strSQL = strSQL & "," & glbCdPessoa

    ' An empty salary field is first set to the comma-decimal zero "0,00". It is then formatted
    ' with five decimals and converted to Double before the number format helper is applied.
    If txtVlFaixaSal.Text = "" Then
      txtVlFaixaSal.Text = "0,00"
    End If
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(txtVlFaixaSal.Text, "0.00000", 0, 0)))

    ' Empty 13th-salary amounts are set to "0" so CDbl does not fail on blank text.
    If Trim(txtvlAdto.Text) = "" Then
      txtvlAdto.Text = "0"
    End If
    If Trim(txtvlDecimo.Text) = "" Then
      txtvlDecimo.Text = "0"
    End If
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(txtvlAdto.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(txtvlDecimo.Text, "0.00", 0, 0)))

    ' Blank monthly values in campo2 are defaulted to "0,00". The remuneration columns below are
    ' built from campo3.
    For locIndice = 1 To 12
      If Trim(locTabelaCampo(locIndice).campo2) = "" Then
        locTabelaCampo(locIndice).campo2 = "0,00"
      End If
    Next locIndice

    ' One column per month, 1 to 12, in order. A filled campo3 is converted to Double. A blank one
    ' is written as -1, which keeps an untouched month apart from one entered as 0.
    If Trim(locTabelaCampo(1).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(1).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(2).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(2).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(3).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(3).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(4).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(4).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(5).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(5).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(6).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(6).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(7).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(7).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(8).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(8).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(9).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(9).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(10).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(10).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(11).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(11).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If
    If Trim(locTabelaCampo(12).campo3) <> "" Then
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(locTabelaCampo(12).campo3))
    Else
      strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(-1)
    End If

    ' Each optional money field that is empty is set to "0,00" on the form, so the
    ' CDbl(Format6(...)) calls below always get a number.
    If mskFeriasIndenizadas.Text = "" Then
      mskFeriasIndenizadas.Text = "0,00"
    End If
    If mskBancoHoras.Text = "" Then
      mskBancoHoras.Text = "0,00"
    End If
    If mskDissidio.Text = "" Then
      mskDissidio.Text = "0,00"
    End If

    If mskGratificacoes.Text = "" Then
      mskGratificacoes.Text = "0,00"
    End If
    If mskMultaRescisao.Text = "" Then
      mskMultaRescisao.Text = "0,00"
    End If

    If txtVlIndenizado.Text = "" Then
      txtVlIndenizado.Text = "0,00"
    End If


    ' This value fills the VlAvisoPrevio column, the next one after the twelve monthly values.
    ' Text that IsNumeric6 rejects becomes 0, so this field never stops the save.
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(If(IsNumeric6(txtVlIndenizado.Text), txtVlIndenizado.Text, 0), "0.00", 0, 0)))

    ' These two columns hold the same months already validated above. A blank month becomes 0.
    strSQL = strSQL & "," & If(Trim(mskdtMesAdto.Text) = "", 0, Val(mskdtMesAdto.Text))
    strSQL = strSQL & "," & If(Trim(mskdtMesFinal.Text) = "", 0, Val(mskdtMesFinal.Text))
    strSQL = strSQL & "," & Val(loccdSindicato)
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskFeriasIndenizadas.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskBancoHoras.Text, "0.00", 0, 0)))
    ' Quantities are taken from FormattedText through Val, which reads only the leading number.
    ' They are written without the number format helper, unlike the money values around them.
    strSQL = strSQL & "," & Val(mskqtBancoHoras.FormattedText)
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskDissidio.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & Val(mskqtDissidio.FormattedText)
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskGratificacoes.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & Val(mskqtGratificacoes.FormattedText)
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskMultaRescisao.Text, "0.00", 0, 0)))
    ' The five contribution amounts get the same empty-to-"0,00" default before they are
    ' converted.
    If mskAssociativa1.Text = "" Then
      mskAssociativa1.Text = "0,00"
    End If
    If mskAssociativa2.Text = "" Then
      mskAssociativa2.Text = "0,00"
    End If
    If mskSindical.Text = "" Then
      mskSindical.Text = "0,00"
    End If

    If mskAssistencial.Text = "" Then
      mskAssistencial.Text = "0,00"
    End If
    If mskConfederativa.Text = "" Then
      mskConfederativa.Text = "0,00"
    End If

    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskAssociativa1.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskAssociativa2.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskSindical.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskAssistencial.Text, "0.00", 0, 0)))
    strSQL = strSQL & "," & supConverteNumeroFormatoAmericano(CDbl(Format6(mskConfederativa.Text, "0.00", 0, 0)))

    ' Hours per month, 1 to 12: campo3 is used when filled, otherwise campo2, which the loop has
    ' just defaulted. Val reads "0,00" as 0, so a month with neither value filled is written as 0.
    For locIndice = 1 To 12
      If Trim(locTabelaHoras(locIndice).campo2) = "" Then
        locTabelaHoras(locIndice).campo2 = "0,00"
      End If
    Next locIndice
    If Trim(locTabelaHoras(1).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(1).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(1).campo2)
    End If
    If Trim(locTabelaHoras(2).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(2).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(2).campo2)
    End If
    If Trim(locTabelaHoras(3).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(3).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(3).campo2)
    End If
    If Trim(locTabelaHoras(4).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(4).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(4).campo2)
    End If
    If Trim(locTabelaHoras(5).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(5).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(5).campo2)
    End If
    If Trim(locTabelaHoras(6).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(6).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(6).campo2)
    End If
    If Trim(locTabelaHoras(7).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(7).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(7).campo2)
    End If
    If Trim(locTabelaHoras(8).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(8).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(8).campo2)
    End If
    If Trim(locTabelaHoras(9).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(9).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(9).campo2)
    End If
    If Trim(locTabelaHoras(10).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(10).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(10).campo2)
    End If
    If Trim(locTabelaHoras(11).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(11).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(11).campo2)
    End If
    If Trim(locTabelaHoras(12).campo3) <> "" Then
      strSQL = strSQL & "," & Val(locTabelaHoras(12).campo3)
    Else
      strSQL = strSQL & "," & Val(locTabelaHoras(12).campo2)
    End If
    ' Union membership is stored as 1 only when the checkbox value is exactly 1. Every other value
    ' stores 2.
    If chkinSindicalizado.Value = 1 Then
      strSQL = strSQL & "," & "1"
    Else
      strSQL = strSQL & "," & "2"
    End If
    strSQL = strSQL & ")"
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.gpRecordsetAtualizavel, glbPlataforma) Then
      supRollback()
      Exit Sub
    End If

    ' The audit entry is written before the commit. It records the company number, registration
    ' and contract of the corrected row.
    supLogAtualizacao(sbbButtonBar.Menu, "INC ACERTORAIS-nrCGC:" & CStr(locNrCGC) & ",cdMatrícula:" & CStr(glbCdMatricula) & ",Contr.:" & CStr(glbSqContrato))

    ' finaliza transacao
    supCommitTrans()

    ' After a successful commit the form is cleared and focus goes back to the registration field,
    ' ready for the next employee.
    supLimpaForm(Form)
    supVoltaCampo((txtCdMatricula))


    Exit Sub

sbbButtonBar_GravaErro:
    ' supVerificaErro decides the outcome. Result 1 resumes at the statement that failed. Result 2
    ' leaves the Select and falls through to clearing the form and restoring the mouse pointer.
    ' Any other result exits at once. None of these paths calls supRollback here.
    Select Case supVerificaErro(Err)
      Case 1
        Resume
      Case 2
      Case Else
        Exit Sub
    End Select

    ' Reached only through the Case 2 path: the form is reset and the mouse pointer goes back to
    ' the default.
    supLimpaForm(Form)
    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub


End Class
