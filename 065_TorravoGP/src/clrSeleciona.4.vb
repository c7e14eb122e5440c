' Validates the employee-selection form and, when every check passes, copies the user's choices
' into the shared dadosSelecaoFuncionario record, then closes the form with formResult set to
' True. The checks run in a fixed order: the date range, the accounting organogram lookup, the
' situação funcional, the filter grid, each active filter list, and then the break levels. Any
' failed check shows a message, returns focus with supVoltaCampo and leaves the sub. Database
' reads go through modSUSQL.supCreateRecordset, which leaves its rows in the shared glbSnapShot,
' or in modComum.snpWork/snpWork1 when one is passed. Because of that, each recordset is closed
' before the next query reuses the same object.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ApplicationServices
Imports VB = Microsoft.VisualBasic
Imports GP.DAO
Imports GP.DAO.TabelaAuxiliar
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.Model
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Public Class clrSeleciona

  ''' <summary>
  ''' Save handler of the button bar. The selection arrays of dadosSelecaoFuncionario are rebuilt
  ''' only after the validation block, so an exit before that point leaves the previous selection in
  ''' place.
  ''' </summary>
  Public Sub sbbButtonBar_Grava()
    On Error GoTo trata

    ' lngInd is reused by every scan loop. When a For loop runs to the end without Exit For,
    ' lngInd holds the upper bound plus one, and the "nothing selected" tests below depend on
    ' that.
    Dim lngInd As Short
    Dim mdsAuxiliar = ""
    Dim wrkAuxiliar = ""
    Dim dsMascara As String
    ' cdSeq and cdNoQuebra start at 0 and keep that value when their queries return no row.
    Dim cdSeq As Short
    Dim cdNoQuebra As Short
    Dim snpAuxiliar = ""

    SelectFirstVisibleTab()

    ' supValidaDataEx is the first gate on De. The IsDate6 test after it is a second gate with its
    ' own message.
    If Not supValidaDataEx(mskDtDe) Then
      supVoltaCampo(mskDtDe)
      Exit Sub
    End If

    If VB6Methods.IsDate6(mskDtDe.Text) = False Then
      modSULIB.supSMsgBox("Data inválida.", 48)
      modSULIB.supVoltaCampo(mskDtDe)
      Exit Sub
    End If

    ' The flag is set before the checks that follow, so it stays True even when one of them exits.
    dadosSelecaoFuncionario.inSalvouFormulario = True
    ' When the Ate date is hidden ("N"), the range collapses to the single De day. Otherwise, an
    ' invalid Ate, or one earlier than De, is replaced by the day before the same date next month.
    ' For example, De 15/03 gives 14/04, and De 01/03 gives 31/03.
    If dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" Then
      mskdtAte.Text = mskDtDe.Text
    ElseIf VB6Methods.IsDate6(mskdtAte.Text) = False Then
      mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
    Else
      ' Both dates are formatted as yyyy/mm/dd strings, with fixed-width fields running from most
      ' to least significant, so comparing the strings orders them by date.
      If VB6Methods.Format6(mskDtDe.Text, "yyyy/mm/dd") > VB6Methods.Format6(mskdtAte.Text, "yyyy/mm/dd") Then
        mskdtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, mskDtDe.Text))
      End If
    End If
    ' Both branches run the same ICTipo query for the year and month of the Ate date. The first
    ' applies when the organogram break is blocked; the second applies when it is not blocked but
    ' the accounting organogram is shown. Descending order puts the highest cdOrganogramaContabil
    ' first, so a 0 in that first row means no row for the month carries an organogram.
    If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True Then
      snpAuxiliar = "Select * from ICTipo"
      snpAuxiliar = snpAuxiliar & " where nrAnoExercicio =" & VB.Year(mskdtAte.Text)
      snpAuxiliar = snpAuxiliar & " and nrMesExercicio =" & VB.Month(mskdtAte.Text)
      snpAuxiliar = snpAuxiliar & " order by cdOrganogramaContabil desc"
      ' If the query fails, the sub exits here without a message of its own.
      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
        Exit Sub
      End If
      If modSUSQL.glbSnapShot.EOF = False Then
        If Val(modSUSQL.glbSnapShot("cdOrganogramaContabil").Value) = 0 Then
          modSULIB.supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", 64)
          modSUSQL.glbSnapShot.Close()
          modSULIB.supVoltaCampo(mskDtDe)
          Exit Sub
        Else
          ' The organogram found in ICTipo replaces whatever the user typed. Its code goes into
          ' the field, into dadosSelecaoFuncionario.cdOrganograma and into the field description.
          mskcdOrganograma.Text = modSUSQL.glbSnapShot("cdOrganogramaContabil").Value
          dadosSelecaoFuncionario.cdOrganograma = Val(mskcdOrganograma.Text)
          mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
        End If
      Else
        modSULIB.supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", 64)
        modSUSQL.glbSnapShot.Close()
        modSULIB.supVoltaCampo(mskDtDe)
        Exit Sub
      End If
      modSUSQL.glbSnapShot.Close()
    ElseIf dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False And dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
      snpAuxiliar = "Select * from ICTipo"
      snpAuxiliar = snpAuxiliar & " where nrAnoExercicio =" & VB.Year(mskdtAte.Text)
      snpAuxiliar = snpAuxiliar & " and nrMesExercicio =" & VB.Month(mskdtAte.Text)
      snpAuxiliar = snpAuxiliar & " order by cdOrganogramaContabil desc"
      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
        Exit Sub
      End If
      If modSUSQL.glbSnapShot.EOF = False Then
        If Val(modSUSQL.glbSnapShot("cdOrganogramaContabil").Value) = 0 Then
          modSULIB.supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", 64)
          modSUSQL.glbSnapShot.Close()
          modSULIB.supVoltaCampo(mskDtDe)
          Exit Sub
        Else
          mskcdOrganograma.Text = modSUSQL.glbSnapShot("cdOrganogramaContabil").Value
          dadosSelecaoFuncionario.cdOrganograma = Val(mskcdOrganograma.Text)
          mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
        End If
      Else
        modSULIB.supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", 64)
        modSUSQL.glbSnapShot.Close()
        modSULIB.supVoltaCampo(mskDtDe)
        Exit Sub
      End If
      modSUSQL.glbSnapShot.Close()
    End If

    ' The "consider altered data" box stays under user control only when VerificaDataNBCASP
    ' accepts De and inHabilitaDadosAlterados is set. In every other case the box is locked and
    ' forced to checked, and that value later flows into inConsideraDadosAlterados.
    If Not (locHistorico.VerificaDataNBCASP(mskDtDe.Text) And dadosSelecaoFuncionario.inHabilitaDadosAlterados) Then
      chkConsDadosAlt.Enabled = False
      chkConsDadosAlt.Value = 1
    End If

    ' The Ate checks apply only when that field is visible. When it is hidden, it was already
    ' copied from De above.
    If mskdtAte.Visible = True Then
      If VB6Methods.IsDate6(mskdtAte.Text) = False Then
        modSULIB.supSMsgBox("Data inválida.", 48)
        modSULIB.supVoltaCampo(mskdtAte)
        Exit Sub
      End If

      If Not supValidaDataEx(mskdtAte) Then
        supVoltaCampo(mskdtAte)
        Exit Sub
      End If
      If mskdtAte.Text = "" Then
        modSULIB.supSMsgBox("Campo com conteúdo obrigatório.", 48)
        modSULIB.supVoltaCampo(mskdtAte)
        Exit Sub
      End If
      If VB6Methods.IsDate6(mskdtAte.Text) = False Then
        modSULIB.supSMsgBox("Data inválida.", 48)
        modSULIB.supVoltaCampo(mskdtAte)
        Exit Sub
      End If

      If mskDtDe.Text = "" Then
        modSULIB.supSMsgBox("Campo com conteúdo obrigatório.", 48)
        modSULIB.supVoltaCampo(mskDtDe)
        Exit Sub
      End If
      ' CDate6 compares real dates rather than text, so a De later than Ate is rejected and focus
      ' returns to De.
      If VB6Methods.CDate6(mskdtAte.Text) < VB6Methods.CDate6(mskDtDe.Text) Then
        modSULIB.supSMsgBox("Data DE maior que Data ATÉ.", 48)
        modSULIB.supVoltaCampo(mskDtDe)
        Exit Sub
      End If
    End If

    ' At least one situação must be checked. This also guarantees that dsLiquido has at least one
    ' code when its trailing comma is trimmed below.
    If chkAtivo.Value <> 1 And chkInativo.Value <> 1 And chkPensionista.Value <> 1 And chkPensaoJudicial.Value <> 1 Then
      modSULIB.supSMsgBox("Selecione a opção Situação Funcional.", 48)
      modSULIB.supVoltaCampo(chkAtivo)
      Exit Sub
    End If

    ' The filter grid is used from index 1, so an upper bound above 0 means at least one row
    ' exists. A first row with an empty campo1, or one that ErroFiltro rejects, is reported only
    ' while tab 3 is visible, and the form switches to that tab.
    If VB6ArrayMethods.UBound6(modFILTRO.glbArrayFiltro) > 0 Then
      If modFILTRO.glbArrayFiltro(1).campo1 = "" And picTabs.TabVisible(3) Then
        Call modRotinasForms.TrocaTab(picTabs, 3)
        modSULIB.supSMsgBox("Filtro inválido.", 48)
        Exit Sub
      ElseIf ErroFiltro() And picTabs.TabVisible(3) Then
        Call modRotinasForms.TrocaTab(picTabs, 3)
        modSULIB.supSMsgBox("Filtro inválido.", 48)
        Exit Sub
      End If
    End If

    ' The organogram field must be filled. It may already have been filled by the ICTipo lookup
    ' above.
    If Not supCampoPreenchido(mskcdOrganograma) Then
      Exit Sub
    End If

    'Verifica Filtro de Seleção de Organograma
    'Filtro de Lotação
    If optLotacao.Value Then
      optLotacao.Value = True
      glbPreencheNrNivel = False
      Call optLotacao_Click()
      If Not supNumericoPreenchido(mskCdNivel0) Then
        Exit Sub
      End If
    End If

    If optLotacao.Value Then
      ' The loop scans from index 0 for the first entry with a positive code. If none exists,
      ' lngInd ends one past the upper bound; for example, an upper bound of 3 with all zero codes
      ' leaves lngInd at 4, and the test below catches it.
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizLotacao)
        If Val(locMatrizLotacao(lngInd).campo1) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizLotacao) Then
        modSULIB.supSMsgBox("Selecione uma Lotação.", 48)
        optLotacao.Value = True
        Call optLotacao_Click()
        modSULIB.supVoltaCampo(trgLotacao)
        Exit Sub
      End If
    End If

    'Filtro de Indicador Funcional
    If optIndicadorFuncional.Value Then
      optIndicadorFuncional.Value = True
      Call optIndicadorFuncional_click()
      If Not supNumericoPreenchido(mskCdNivel0) Then
        Exit Sub
      End If
    End If

    If optIndicadorFuncional.Value Then
      ' This scan stops at the first blank code instead. The message appears only when no entry
      ' from index 0 to the upper bound is blank.
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizLotacao)
        If Trim(locMatrizLotacao(lngInd).campo1) = "" Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizLotacao) Then
        modSULIB.supSMsgBox("Selecione uma Sequência do Indicador.", 48)
        optLotacao.Value = True
        Call optLotacao_Click()
        modSULIB.supVoltaCampo(trgLotacao)
        Exit Sub
      End If
    End If

    'Filtro de Matricula
    If optMatricula.Value Then
      ' Matrículas are judged by Sqcontrato rather than by cdMatricula.
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizMatricula)
        If Val(locMatrizMatricula(lngInd).Sqcontrato) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizMatricula) Then
        modSULIB.supSMsgBox("Selecione uma matrícula.", 48)
        optMatricula.Value = True
        Call optMatricula_Click()
        modSULIB.supVoltaCampo(trgmatricula)
        Exit Sub
      End If
    End If

    'Filtro de Cargo
    If chkCargo.Value = 1 Then
      ' Cargos, cargo groups and vínculos below use the same first-positive-code scan as lotação.
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizCargo)
        If Val(locMatrizCargo(lngInd).campo1) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizCargo) Then
        modSULIB.supSMsgBox("Selecione um Cargo.", 48)
        chkCargo.Value = 1
        Call chkCargo_click()
        modSULIB.supVoltaCampo(trgCargo)
        Exit Sub
      End If
    End If

    'Filtro de Cargo/Grupo
    If chkGrupoCargo.Value = 1 Then
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizCargoGrupo)
        If Val(locMatrizCargoGrupo(lngInd).campo1) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizCargoGrupo) Then
        modSULIB.supSMsgBox("Selecione um Grupo de Cargo.", 48)
        chkGrupoCargo.Value = 1
        Call chkGrupoCargo_click()
        modSULIB.supVoltaCampo(trgGrupoCargo)
        Exit Sub
      End If
    End If

    'Filtro de Vínculos
    If chkVinculo.Value = 1 Then
      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizVinculo)
        If Val(locMatrizVinculo(lngInd).campo1) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizVinculo) Then
        modSULIB.supSMsgBox("Selecione um Vínculo.", 48)
        chkVinculo.Value = 1
        chkVinculo_Click()
        modSULIB.supVoltaCampo(trgVinculo)
        Exit Sub
      End If
    End If

    'Filtro de Entidade
    If optEntidade.Value = True Then
      ' At least one paying source, entidade or empresa, must be checked before the entity list is
      ' examined.
      If chkPgtoEntidade.Value = 0 And chkPgtoEmpresa.Value = 0 Then
        modSULIB.supSMsgBox("Selecione a Fonte Pagadora.", 48)
        fraEntidade.Visible = True
        modSULIB.supVoltaCampo(chkPgtoEntidade)
        optEntidade.Value = True
        Call OptEntidade_click()
        Exit Sub
      End If

      For lngInd = 0 To VB6ArrayMethods.UBound6(locMatrizEntidade)
        ' A literal "0" counts as a selected entity. Val would turn it into 0 and fail the
        ' positive-code test, so it is checked as text first.
        If Trim(locMatrizEntidade(lngInd).campo1) = "0" OrElse Val(locMatrizEntidade(lngInd).campo1) > 0 Then
          Exit For
        End If
      Next

      If lngInd > VB6ArrayMethods.UBound6(locMatrizEntidade) Then
        modSULIB.supSMsgBox("Selecione uma Entidade.", 48)
        optEntidade.Value = True
        Call OptEntidade_click()
        modSULIB.supVoltaCampo(trgEntidade)
        Exit Sub
      End If
    End If

    'verifica se existe configuraçao para quebra inicial ICHEff
    If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S" And picTabs.TabVisible(1) Then
      Call modRotinasForms.TrocaTab(picTabs, 1)
      If Not supNumericoPreenchido(mskCdNivel1, True) Then
        Exit Sub
      End If

      If Not supNumericoPreenchido(mskCdNivel2, True) Then
        Exit Sub
      Else
        ' A page-break level combined with a totalization level of "0" raises totalization to 1.
        ' For example, levels 0 and 2 become 1 and 2.
        If Val(mskCdNivel2.Text) > 0 And mskCdNivel1.Text = "0" Then
          mskCdNivel1.Text = "1"
        End If
        ' Breaking by cargo requires choosing one of the sequences, lotação-cargo or
        ' cargo-lotação.
        If optQcargo.Value And optLotacaoCargo.Value = False And optCargoLotacao.Value = False Then
          modSULIB.supSMsgBox("Falta informar a Sequência de quebra do cargo.", 48)
          cmd_Q_click()
          modSULIB.supVoltaCampo(optLotacaoCargo)
          Exit Sub
        End If
      End If
    End If

    ' The hourglass stays on from here until the normal exit at the end.
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    ' Verifica Filtro de Seleção de Funcionário
    dadosSelecaoFuncionario.inSituacaoFuncional(1) = chkAtivo.Value = 1
    dadosSelecaoFuncionario.inSituacaoFuncional(2) = chkInativo.Value = 1
    dadosSelecaoFuncionario.inSituacaoFuncional(3) = chkPensionista.Value = 1
    dadosSelecaoFuncionario.inSituacaoFuncional(4) = chkPensaoJudicial.Value = 1

    ' dsLiquido collects codes: 0 for ativo or inativo (added once even when both are checked), 1
    ' for pensão judicial, and 2 for pensionista. The trailing comma is then dropped. For example,
    ' ativo plus pensionista builds "0,2," and ends as "0,2".
    dadosSelecaoFuncionario.dsLiquido = ""
    If dadosSelecaoFuncionario.inSituacaoFuncional(1) Or dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
      dadosSelecaoFuncionario.dsLiquido = "0,"
    End If
    If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
      dadosSelecaoFuncionario.dsLiquido = dadosSelecaoFuncionario.dsLiquido & "1,"
    End If
    If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
      dadosSelecaoFuncionario.dsLiquido = dadosSelecaoFuncionario.dsLiquido & "2,"
    End If

    dadosSelecaoFuncionario.dsLiquido = Mid(dadosSelecaoFuncionario.dsLiquido, 1, VB6Methods.Len6(dadosSelecaoFuncionario.dsLiquido) - 1)
    ' cdOrganograma is set again from the field text, replacing the Val value assigned during the
    ' ICTipo lookup.
    dadosSelecaoFuncionario.cdOrganograma = mskcdOrganograma.Text
    dadosSelecaoFuncionario.nrNivelOrganograma = Val(mskCdNivel0.Text)
    dadosSelecaoFuncionario.nrNivelTotalizacao = Val(mskCdNivel1.Text)
    dadosSelecaoFuncionario.nrNivelSaltoPagina = Val(mskCdNivel2.Text)
    dadosSelecaoFuncionario.inOpcaoNovaPagina = chkTotalNovaPagina.Value = 1
    dadosSelecaoFuncionario.inAnalitico = optAnalitico.Value
    ' Numeric ordering stores "N"; any other ordering stores "A".
    dadosSelecaoFuncionario.inOrdemClass.Value = If(optNumerica.Value, "N", "A")
    dadosSelecaoFuncionario.inSelecionaExceto = chkExceto.Value = 1

    ' Each selection array restarts with a single slot 0, and the loops below append from index 1.
    ' An upper bound above 0 afterwards therefore means at least one item was chosen. cdFilial and
    ' inTipoSelecao restart at their neutral values for the same reason.
    ReDim dadosSelecaoFuncionario.SelecaoLotacao(0)
    ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
    ReDim dadosSelecaoFuncionario.SelecaoVinculo(0)
    ReDim dadosSelecaoFuncionario.SelecaoCargo(0)
    ReDim dadosSelecaoFuncionario.SelecaoCargoGrupo(0)
    ReDim dadosSelecaoFuncionario.SelecaoEntidade(0)
    dadosSelecaoFuncionario.cdFilial = 0
    dadosSelecaoFuncionario.inTipoSelecao.Value = "0"

    ' cdFiltro becomes 0 when no filter code is typed. When a code is typed but the filter grid is
    ' empty, cdFiltro keeps the value it already had.
    If Val(mskcdFiltro.Text) = 0 Then
      dadosSelecaoFuncionario.cdFiltro = 0
    ElseIf VB6ArrayMethods.UBound6(modFILTRO.glbArrayFiltro) > 0 Then
      dadosSelecaoFuncionario.cdFiltro = mskcdFiltro.Text
      If chkGravaFiltro.Value = 1 Then
        ' A filter that FiltroCadastradoCalculo reports as used by the calculation is not saved,
        ' and its save box is cleared. That makes the next block choose code 1 or 2 instead of 3
        ' or 4.
        If modFILTRO.FiltroCadastradoCalculo(mskcdFiltro.Text) Then
          modSULIB.supSMsgBox("Filtro utilizado no Cálculo não pode ser gravado.", 48)
          chkGravaFiltro.Value = 0
        Else
          Call GravaFiltro()
        End If
      End If
    End If

    ' AtualizaFiltro has five values. It is 0 with no filter; 1 or 2 when saving is off; and 3 or
    ' 4 when saving is on. The higher code of each pair is used when FiltroGridAlterado returns
    ' nonzero. For example, filter 5 with save checked and a nonzero FiltroGridAlterado gives 4.
    If Val(mskcdFiltro.Text) = 0 Then
      dadosSelecaoFuncionario.AtualizaFiltro = 0
    ElseIf chkGravaFiltro.Value = 1 Then
      If FiltroGridAlterado(mskcdFiltro.Text) <> 0 Then
        dadosSelecaoFuncionario.AtualizaFiltro = 4
      Else
        dadosSelecaoFuncionario.AtualizaFiltro = 3
      End If
    ElseIf FiltroGridAlterado(mskcdFiltro.Text) <> 0 Then
      dadosSelecaoFuncionario.AtualizaFiltro = 2
    Else
      dadosSelecaoFuncionario.AtualizaFiltro = 1
    End If

    'BHZ#2
    If cboTpCalculo.ListIndex <> -1 Then
      dadosSelecaoFuncionario.tpCalculo = locTpCalculo
      If locTpCalculo = 8 Or locTpCalculo = 10 Then 'Complementar e/ou Recisão complementar/trabalhista/bruto
        dadosSelecaoFuncionario.SqCalculo = cboSqCalculo.Text
      Else
        dadosSelecaoFuncionario.SqCalculo = 1
      End If
    Else
      dadosSelecaoFuncionario.tpCalculo = 9
      dadosSelecaoFuncionario.SqCalculo = 1
    End If
    dadosSelecaoFuncionario.inConsideraRetificacao = chkinConsideraRetificacao.Value <> 0

    ' These copy loops start at 1 and stop at the first zero code. Only the entries before the
    ' first empty one are copied, so a gap in the list hides everything after it.
    If chkVinculo.Value = 1 Then
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizVinculo)
        If Val(locMatrizVinculo(lngInd).campo1) = 0 Then
          Exit For
        Else
          ' ReDim Preserve grows the array by one slot and the value goes into that new last slot,
          ' so the copied items keep the order of the form's list.
          ReDim Preserve dadosSelecaoFuncionario.SelecaoVinculo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo) + 1)
          dadosSelecaoFuncionario.SelecaoVinculo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoVinculo)) = Trim(locMatrizVinculo(lngInd).campo1)
        End If
      Next
    End If

    If chkCargo.Value = 1 Then
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizCargo)
        If Val(locMatrizCargo(lngInd).campo1) = 0 Then
          Exit For
        Else
          ReDim Preserve dadosSelecaoFuncionario.SelecaoCargo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo) + 1)
          ' Cargo and cargo-group entries are stored as a four-digit zero-padded code, then "@",
          ' then campo2. For example, codes 12 and 3 become "0012@3".
          dadosSelecaoFuncionario.SelecaoCargo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo)) = Trim(Format6(locMatrizCargo(lngInd).campo1, "0000") & "@" & locMatrizCargo(lngInd).campo2)
        End If
      Next
    End If

    If chkGrupoCargo.Value = 1 Then
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizCargoGrupo)
        If Val(locMatrizCargoGrupo(lngInd).campo1) = 0 Then
          Exit For
        Else
          ReDim Preserve dadosSelecaoFuncionario.SelecaoCargoGrupo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo) + 1)
          dadosSelecaoFuncionario.SelecaoCargoGrupo(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo)) = Trim(Format6(locMatrizCargoGrupo(lngInd).campo1, "0000") & "@" & locMatrizCargoGrupo(lngInd).campo2)
        End If
      Next
    End If

    ' Only one of lotação, matrícula, entidade or indicador fills its array, in that priority.
    ' inOpcaoFiltragem gets that option's letter when the array gained items, and "T" otherwise.
    If optLotacao.Value Then
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizLotacao)
        If Val(locMatrizLotacao(lngInd).campo1) = 0 Then
          Exit For
        Else
          ReDim Preserve dadosSelecaoFuncionario.SelecaoLotacao(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao) + 1)
          dadosSelecaoFuncionario.SelecaoLotacao(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao)) = Trim(locMatrizLotacao(lngInd).campo1)
        End If
      Next
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = If(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao) > 0, "O", "T")
    ElseIf optMatricula.Value Then
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizMatricula)
        ' A matrícula containing a hyphen loses the character just before its last one. For
        ' example, "12345-6" has length 7, so the first 5 characters, "12345", plus the last
        ' character, "6", give "123456".
        If InStr(locMatrizMatricula(lngInd).cdMatricula, "-", CompareMethod.Binary) <> 0 Then
          mdsAuxiliar = Trim(Mid(locMatrizMatricula(lngInd).cdMatricula, 1, VB6Methods.Len6(locMatrizMatricula(lngInd).cdMatricula) - 2) & Mid(locMatrizMatricula(lngInd).cdMatricula, VB6Methods.Len6(locMatrizMatricula(lngInd).cdMatricula), 1))
        Else
          mdsAuxiliar = Trim(locMatrizMatricula(lngInd).cdMatricula)
        End If
        ' A matrícula whose value converts to 0 ends the loop, just like a zero code in the other
        ' lists.
        If Val(mdsAuxiliar) = 0 Then
          Exit For
        Else
          ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula) + 1)
          dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula)).cdMatricula = mdsAuxiliar
          dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula)).Sqcontrato = Trim(locMatrizMatricula(lngInd).Sqcontrato)
          dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula)).nmFuncionario = Trim(locMatrizMatricula(lngInd).nmFuncionario)
        End If
      Next
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = If(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula) > 0, "M", "T")
    ElseIf optEntidade.Value Then
      ' Unlike the other lists, entities are copied without stopping at a blank entry, so every
      ' slot from 1 up to the upper bound is appended.
      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade)
        ReDim Preserve dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade) + 1)
        dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = Trim(locMatrizEntidade(lngInd).campo1)
      Next
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = If(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade) > 0, "E", "T")
    ElseIf optIndicadorFuncional.Value Then
      ' cdNoQuebra takes the organogram of the integration type flagged with inIntegracaoPadrao =
      ' -1. It stays 0 when no such type exists, and only case 4 below uses it.
      snpAuxiliar = "Select cdOrganogramaContabil from TipoIntegracao"
      snpAuxiliar = snpAuxiliar & " where inIntegracaoPadrao = -1"
      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
        Exit Sub
      End If
      If modSUSQL.glbSnapShot.EOF = False Then
        cdNoQuebra = modSUSQL.glbSnapShot("cdOrganogramaContabil").Value
      End If
      modSUSQL.glbSnapShot.Close()

      '   Preenche dsMascara
      ' -----------------------------------------
      dsMascara = modComum.BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")
      snpAuxiliar = "Select TOP 1 nrNivelOrganograma from IndicadorFuncionalInstalacao"
      snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
      snpAuxiliar = snpAuxiliar & " and nrNivelOrganograma > 0"
      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
        Exit Sub
      End If
      If modSUSQL.glbSnapShot.EOF = False Then
        dsMascara = modSULIB.supRetornaNNiveisMascara(dsMascara, modSUSQL.glbSnapShot("nrNivelOrganograma").Value)
      End If
      modSUSQL.glbSnapShot.Close()

      ' wrkAuxiliar becomes a run of zeros as long as supTiraMascara's result, and it then serves
      ' as a Format6 pattern. Codes are left-padded to that width; for example, "0000" formats 12
      ' as "0012".
      wrkAuxiliar = modSULIB.supTiraMascara(dsMascara)
      If InStr(dsMascara, ".") > 0 Then
        dsMascara = Mid(dsMascara, 1, InStr(dsMascara, ".") - 1)
      End If

      dsMascara = VB6Methods.String6(VB6Methods.Len6(dsMascara), "0")
      wrkAuxiliar = VB6Methods.String6(VB6Methods.Len6(wrkAuxiliar), "0")

      snpAuxiliar = "Select * from IndicadorFuncionalSequencia "
      snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
      snpAuxiliar = snpAuxiliar & " order by nrSequencia"
      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
        Exit Sub
      End If
      ' cdSeq takes the lowest nrSequencia only when the indicator has more than one sequence. If
      ' a selected entry equals it, inTipoSelecao becomes "1", which enables the complement
      ' queries further down.
      If modSUSQL.glbSnapShot.EOF = False And modSUSQL.glbSnapShot.RecordCount > 1 Then
        cdSeq = modSUSQL.glbSnapShot("nrSequencia").Value
      End If
      modSUSQL.glbSnapShot.Close()

      For lngInd = 1 To VB6ArrayMethods.UBound6(locMatrizLotacao)
        If Trim(locMatrizLotacao(lngInd).campo1) = "" Then
          Exit For
        Else
          ' SelecaoLotacao and SelecaoEntidade grow together, so the same index pairs a chosen
          ' sequence with its comma-separated code list in SelecaoEntidade.
          ReDim Preserve dadosSelecaoFuncionario.SelecaoLotacao(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao) + 1)
          ReDim Preserve dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade) + 1)
          dadosSelecaoFuncionario.SelecaoLotacao(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao)) = Trim(locMatrizLotacao(lngInd).campo1)
          If cdSeq = Val(dadosSelecaoFuncionario.SelecaoLotacao(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao))) Then
            dadosSelecaoFuncionario.inTipoSelecao.Value = "1"
          End If
          snpAuxiliar = "Select * from IndicadorFuncionalInstalacao "
          snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
          If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
            Exit Sub
          End If
          If modSUSQL.glbSnapShot.EOF = False Then
            ' cdFilial holds the nrtabela value of the indicator's first installation row. It
            ' decides how codes are gathered; the value 6 treats the installed codes as organogram
            ' units.
            dadosSelecaoFuncionario.cdFilial = modSUSQL.glbSnapShot("nrtabela").Value
          End If
          modSUSQL.glbSnapShot.Close()

          If dadosSelecaoFuncionario.cdFilial = 6 Then 'Para organograma, preenche os filhos como selecao de entidade
            snpAuxiliar = "Select * from IndicadorFuncionalInstalacao"
            snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
            snpAuxiliar = snpAuxiliar & "   and nrSequencia =" & Val(locMatrizLotacao(lngInd).campo1)
            ' The outer loop runs on snpWork, which lets the inner Lotacao query reuse glbSnapShot
            ' without losing the outer position.
            If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, modComum.snpWork) Then
              Exit Sub
            Else
              Do While Not (modComum.snpWork.EOF)

                snpAuxiliar = "Select * from Lotacao"
                snpAuxiliar = snpAuxiliar & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                ' This matches lotações whose code begins with the zero-padded nrCodigo and that
                ' have a local, and appends each cdLocal followed by a comma. Padding makes code
                ' 12 match only the prefix "0012".
                snpAuxiliar = snpAuxiliar & "   and mid(cdLotacao,1, " & VB6Methods.Len6(VB6Methods.Format6(modComum.snpWork("nrCodigo").Value, wrkAuxiliar)) & ") = '" & VB6Methods.Format6(modComum.snpWork("nrCodigo").Value, wrkAuxiliar) & "'"
                snpAuxiliar = snpAuxiliar & "   and cdLocal > 0"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                ElseIf modSUSQL.glbSnapShot.EOF = False Then
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdlocal").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If

                modSUSQL.glbSnapShot.Close()
                modComum.snpWork.MoveNext()
              Loop
              modComum.snpWork.Close()
            End If


          Else
            snpAuxiliar = "Select * from IndicadorFuncionalInstalacao "
            snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
            snpAuxiliar = snpAuxiliar & "   and nrSequencia =" & Val(locMatrizLotacao(lngInd).campo1)
            If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
              Exit Sub
            Else
              ' For tables other than the organogram, the nrCodigo values installed for this
              ' sequence are appended directly.
              Do While Not (modSUSQL.glbSnapShot.EOF)
                dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("nrCodigo").Value & ","
                modSUSQL.glbSnapShot.MoveNext()
              Loop
            End If

            modSUSQL.glbSnapShot.Close()
          End If

          ' When the lowest sequence was picked, the list is extended with every code of the
          ' cdFilial table that is not installed for the indicator. Only case 1 limits its
          ' subquery to the chosen sequence; cases 2, 3, 5 and 7 exclude codes installed under any
          ' sequence.
          If dadosSelecaoFuncionario.cdFilial > 0 And Val(dadosSelecaoFuncionario.inTipoSelecao.Value) = 1 Then
            Select Case dadosSelecaoFuncionario.cdFilial

              Case 1 'Vínculo Empregatício (todos exceto item selecionado)
                snpAuxiliar = "Select * from VinculoEmpregaticio"
                snpAuxiliar = snpAuxiliar & " where cdVinculoEmpregaticio"
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrSequencia =" & Val(locMatrizLotacao(lngInd).campo1)
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdVinculoEmpregaticio)"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdVinculoEmpregaticio").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If
                modSUSQL.glbSnapShot.Close()

              Case 2 'Tipo de Cargo (todos exceto item selecionado)
                snpAuxiliar = "Select * from TipoCargo"
                snpAuxiliar = snpAuxiliar & " where cdTipoCargo"
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdTipoCargo)"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdTipoCargo").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If
                modSUSQL.glbSnapShot.Close()

              Case 3 'Local (todos exceto item selecionado)
                snpAuxiliar = "Select * from Local"
                snpAuxiliar = snpAuxiliar & " where cdLocal "
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdLocal)"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdlocal").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If
                modSUSQL.glbSnapShot.Close()

              ' Case 4 searches the organogram in cdNoQuebra and groups by cdLocalContabil, so
              ' each accounting local is appended once.
              Case 4 'Local Contábil
                snpAuxiliar = "Select cdLocalContabil from Lotacao"
                snpAuxiliar = snpAuxiliar & " where cdOrganograma =" & cdNoQuebra
                snpAuxiliar = snpAuxiliar & "   and cdLocal > 0"
                snpAuxiliar = snpAuxiliar & "   and cdLocalContabil "
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdLocalContabil)"
                snpAuxiliar = snpAuxiliar & " GROUP BY cdLocalContabil "
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdLocalContabil").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If
                modSUSQL.glbSnapShot.Close()

              Case 5 'Cargo
                snpAuxiliar = "Select * from Cargo"
                snpAuxiliar = snpAuxiliar & " where cdCargo "
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdCargo)"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While Not (modSUSQL.glbSnapShot.EOF)
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdCargo").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                End If
                modSUSQL.glbSnapShot.Close()

              ' Case 6 walks the level-1 lotações of the main organogram using snpWork and checks
              ' each one against the indicator using snpWork1. For every unit not installed, it
              ' appends the locals of all lotações under that code prefix.
              Case 6 'Organograma

                snpAuxiliar = "Select * from Lotacao"
                snpAuxiliar = snpAuxiliar & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                snpAuxiliar = snpAuxiliar & "   and nrNivel = 1"

                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, modComum.snpWork) Then
                  Exit Sub
                Else
                  Do While Not (modComum.snpWork.EOF)

                    snpAuxiliar = "Select * from IndicadorFuncionalInstalacao"
                    snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                    ' Comparing against Val of cdLotacao means leading zeros in the lotação code
                    ' do not affect the match.
                    snpAuxiliar = snpAuxiliar & "   and nrCodigo =" & Val(modComum.snpWork("cdLotacao").Value)
                    If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma, modComum.snpWork1) Then
                      Exit Sub
                    ElseIf modComum.snpWork1.EOF = True Then

                      snpAuxiliar = "Select * from Lotacao"
                      snpAuxiliar = snpAuxiliar & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                      snpAuxiliar = snpAuxiliar & " and cdLocal > 0"
                      ' Here the prefix is the level-1 cdLotacao exactly as stored, with its own
                      ' length, and is not padded.
                      snpAuxiliar = snpAuxiliar & "   and mid(cdLotacao,1, " & VB6Methods.Len6(modComum.snpWork("cdLotacao").Value) & ") = '" & modComum.snpWork("cdLotacao").Value & "'"
                      If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                        Exit Sub
                      Else
                        Do While Not (modSUSQL.glbSnapShot.EOF)
                          dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdlocal").Value & ","
                          modSUSQL.glbSnapShot.MoveNext()
                        Loop
                        modSUSQL.glbSnapShot.Close()
                      End If
                    End If
                    ' snpWork1 is closed on every pass, whether or not it returned rows, so the
                    ' next query can open into it.
                    modComum.snpWork1.Close()
                    modComum.snpWork.MoveNext()
                  Loop
                  modComum.snpWork.Close()
                End If

              Case 7 'situaçăo do contrato
                snpAuxiliar = "Select * from SituacaoContrato"
                snpAuxiliar = snpAuxiliar & " where cdSituacaoContrato "
                snpAuxiliar = snpAuxiliar & " not in("
                snpAuxiliar = snpAuxiliar & " Select nrCodigo from IndicadorFuncionalInstalacao "
                snpAuxiliar = snpAuxiliar & " where cdIndicador =" & dadosSelecaoFuncionario.nrNivelOrganograma
                snpAuxiliar = snpAuxiliar & "   and nrCodigo = cdSituacaoContrato)"
                If Not modSUSQL.supCreateRecordset(snpAuxiliar, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) Then
                  Exit Sub
                Else
                  Do While modSUSQL.glbSnapShot.EOF = False
                    dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) & modSUSQL.glbSnapShot("cdSituacaoContrato").Value & ","
                    modSUSQL.glbSnapShot.MoveNext()
                  Loop
                  modSUSQL.glbSnapShot.Close()
                End If
            End Select
          End If

          ' The trailing comma is removed, so "3,7," becomes "3,7". An empty list is left
          ' untouched.
          If dadosSelecaoFuncionario.cdFilial > 0 Then
            If VB6Methods.Len6(dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade))) > 0 Then
              dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)) = Mid(dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade)), 1, VB6Methods.Len6(dadosSelecaoFuncionario.SelecaoEntidade(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoEntidade))) - 1)
            End If
          End If

        End If
      Next
      ' The letter is "I" when at least one indicator sequence was copied.
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = If(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoLotacao) > 0, "I", "T")
    Else
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
    End If
    'M4920
    If optFiltraTodos.Value = True AndAlso (chkVinculo.Value = 1 Or chkCargo.Value = 1 Or chkGrupoCargo.Value = 1) Then
      dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "X"
    End If

    ' Cedido stores 0; the other option stores 1.
    dadosSelecaoFuncionario.inTipoMovimentacao = If(optCedido.Value, 0, 1)
    dadosSelecaoFuncionario.inPagtoEmpresa = chkPgtoEmpresa.Value = 1
    dadosSelecaoFuncionario.inPagtoEntidade = chkPgtoEntidade.Value = 1

    ' The checkbox value itself is stored, not a Boolean comparison, so any locked value set above
    ' passes through unchanged.
    dadosSelecaoFuncionario.inConsideraDadosAlterados = chkConsDadosAlt.Value
    dadosSelecaoFuncionario.inReintegrados = chkReintegrados.Value = 1
    dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = chkHistoricoBancario.Value = 1
    dadosSelecaoFuncionario.inDemitidosMes = chkDemitidosMes.Value = 1

    dadosSelecaoFuncionario.inIncluiDemitidos.Value = If(chkinIncluiDemitidos.Value = 1, "S", "N")

    dadosSelecaoFuncionario.inCedencia = chkCedencia.Value = 1
    dadosSelecaoFuncionario.inOpcaoQuebraLotacao = optQlotacao.Value
    dadosSelecaoFuncionario.inOpcaoQuebraCargo = optQcargo.Value
    dadosSelecaoFuncionario.inOpcaoQuebraVinculo = optQvinculo.Value
    dadosSelecaoFuncionario.inFuncao = chkFuncao.Value = 1
    ' FormattedText keeps the field's mask formatting in the stored dates.
    dadosSelecaoFuncionario.dtDe = mskDtDe.FormattedText
    dadosSelecaoFuncionario.dtAte = mskdtAte.FormattedText

    dadosSelecaoFuncionario.inSeqLotacaoCargo = optLotacaoCargo.Value
    dadosSelecaoFuncionario.inSeqCargoLotacao = optCargoLotacao.Value
    dadosSelecaoFuncionario.inCargoSaltaPagina = chkinCargoSaltaPagina.Value = 1
    dadosSelecaoFuncionario.inSeqLotacaoVinculo = optLotacaoVinculo.Value
    dadosSelecaoFuncionario.inSeqVinculoLotacao = optVinculoLotacao.Value
    dadosSelecaoFuncionario.inVinculoSaltaPagina = chkinQuebraPaginaVinculo.Value = 1
    dadosSelecaoFuncionario.inConsideraLocalCCheque = chkLocalCCheque.Value = 1

    ' Local cheque forces cedência on, regardless of chkCedencia.
    If dadosSelecaoFuncionario.inConsideraLocalCCheque Then dadosSelecaoFuncionario.inCedencia = True
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    ' On success the Grava button is disabled, formResult becomes True and the form closes. The
    ' caller then reads formResult and dadosSelecaoFuncionario.
    sbbButtonBar.Buttons("Grava").Enabled = False
    formResult = True
    supFechaForm(Me.Form)
    Exit Sub
' Any runtime error raised after On Error lands here, is passed to supTrataErro, and ends the sub
' without setting formResult.
trata:
    Call supTrataErro(Err, Nothing)
    Exit Sub
  End Sub

End Class
