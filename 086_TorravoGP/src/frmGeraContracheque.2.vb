' Builds the message text for one printed form field and handles the leave, lookup and tab events
' of the same form. ChecaMensagem loads general, birthday and employee-specific texts, picks one
' by the order in lstPrioridade(0), and splits it into up to four slices sized by
' TabPosicaoCampo(x). It relies on form state set elsewhere: the employee record snpSelecao,
' locMatricula, locSqcontrato, locTpCalculo, the message codes and the index x. The
' general-message Leave handler stores locnrMensagemGeral for it, lstMensagem_Enter rebuilds a
' priority list, and the tab click loads locVerbas from the array of the chosen grid.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports GP.Comum
Imports SULibrary
Imports GP.DAO


Partial Public Class frmGeraContracheque
  Inherits Torravo.GP.frmBase

  'Variaveis Locais

  Private Sub ChecaMensagem()

    Dim snp As DAORecordset
    Dim DtComp As Object
    Dim i As Short
    Dim Tamanho As Short
    Dim MensagemGeral As String = ""
    Dim MensagemAniversario As String = ""
    Dim MensagemEspecifica As String = ""
    Dim Mensagem As String = ""

    ' With no general, birthday or web-logon message configured, the method returns at once and
    ' the four message slices keep whatever values they already held.
    If locnrMensagemGeral = 0 And locnrMensagemAniversario = 0 And locMensagemCCWeb = 0 Then Exit Sub

    ' Putting "01/" in front of the month/year text from mskDataCompetencia(0) gives a complete
    ' date; only its month and its yyyy/mm form are used below.
    DtComp = VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "dd/mm/yyyy", 0, 0)

    ' The birthday text is loaded only when the birth month equals the competence month; day and
    ' year are ignored.
    If Month(CDate(snpSelecao("DtNascimento").Value)) = Month(CDate(DtComp)) Then
      If locnrMensagemAniversario <> 0 Then
        glbSQL = "Select * from Texto where cdTexto = " & CStr(locnrMensagemAniversario)
        ' The birthday text is read from glbDatabase, while the general and specific texts come
        ' from glbDataBaseEmpresa. A failed query ends the method early, and the slices are then
        ' not updated.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snp) Then Exit Sub
        If snp.EOF = False Then
          MensagemAniversario = snp("dsTexto").Value
        Else
          ' A single space means "configured but not found"; the priority loop trims it and treats
          ' it like no message.
          MensagemAniversario = " "
        End If
        snp.Close()
      End If
    End If

    If locnrMensagemGeral <> 0 Then
      glbSQL = "Select * from Texto where cdTexto = " & CStr(locnrMensagemGeral)
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snp) Then Exit Sub

      If snp.EOF = False Then
        MensagemGeral = snp("dsTexto").Value
      Else
        MensagemGeral = " "
      End If
      snp.Close()
    End If

    ' locMensagemCCWeb is tested as a Boolean here, so any nonzero value builds the logon line.
    If locMensagemCCWeb Then
      '*** Monta Mensagem de que o funcionário possui Senha para Logon na Intranet

      glbSQL = "Select dsLogonIntranet from SenhaContraCheque "
      glbSQL = glbSQL & " Where CdMatricula = " & locMatricula & " And sqContrato = " & locSqcontrato
      glbSQL = glbSQL & " And cdEmpresa = " & glbCdEmpresa
      If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub
      If snpWork.EOF = False Then
        locdsLogon = snpWork("dsLogonIntranet").Value
      Else
        locdsLogon = ""
      End If
      snpWork.Close()

      ' LocMensagemSenhaContraCheque is assigned only when a logon exists; otherwise it keeps its
      ' earlier value.
      If locdsLogon <> "" Then
        LocMensagemSenhaContraCheque = "Logon: " & locdsLogon & " Senha: " & RetornaSenhaContraChequeWeb(CStr(locMatricula), locSqcontrato)
      End If

    End If

    '*** Monta mensagem Especifica
    glbSQL = "Select * from FuncionarioMensagem where cdMatricula = " & locMatricula & " and sqContrato =" & locSqcontrato

    ' Only the first FuncionarioMensagem row for this employee and contract is examined.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snp) Then Exit Sub

    If snp.EOF = False Then
      ' The yyyy/mm strings sort by year and then by month, so a message valid through the
      ' competence month still applies. An expired message leaves MensagemEspecifica as an empty
      ' string.
      If VB6Methods.Format6(snp("dtValidade").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "yyyy/mm", 0, 0) Then
        ' cdTipoCalculo 0 applies the message to every calculation type. Any other value must
        ' equal locTpCalculo, and a different type gives a blank specific message.
        If snp("cdTipoCalculo").Value = 0 Then
          ' A positive cdTexto takes the text from the Texto table. Otherwise the free text
          ' dsMensagem stored on the employee row is used.
          If snp("cdTexto").Value > 0 Then
            glbSQL = "Select * from Texto where cdTexto = " & snp("cdTexto").Value
            ' This call leaves its result in glbSnapShot. The employee row is closed and snp is
            ' replaced by a clone of the Texto result so that glbSnapShot can be closed. The
            ' snp.Close after the If block then closes that clone.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
            snp.Close()
            snp = glbSnapShot.Clone
            glbSnapShot.Close()
            If snp.EOF = False Then
              MensagemEspecifica = snp("dsTexto").Value
            End If
          Else
            MensagemEspecifica = snp("dsMensagem").Value
          End If

        ElseIf snp("cdTipoCalculo").Value = locTpCalculo Then
          If snp("cdTexto").Value > 0 Then
            glbSQL = "Select * from Texto where cdTexto = " & snp("cdTexto").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
            snp.Close()
            snp = glbSnapShot.Clone
            glbSnapShot.Close()
            If snp.EOF = False Then
              MensagemEspecifica = snp("dsTexto").Value
            End If
          Else
            MensagemEspecifica = snp("dsMensagem").Value
          End If
        Else
          MensagemEspecifica = " "
        End If
      End If

    Else
      MensagemEspecifica = " "
    End If

    snp.Close()

    ' Field numbers 217 to 220 take the first non-blank message in priority order, and 259 and 260
    ' always take the specific message. For any other field number Mensagem stays empty.
    If TabPosicaoCampo(x).nrCampoBoletim = 217 Or TabPosicaoCampo(x).nrCampoBoletim = 218 Or TabPosicaoCampo(x).nrCampoBoletim = 219 Or TabPosicaoCampo(x).nrCampoBoletim = 220 Then

      ' Example: with the priority list "Específica", "Geral" and a blank specific message, the
      ' first entry is skipped and the general text is used.
      For i = 0 To lstPrioridade(0).ListCount
        If lstPrioridade(0).List(i) = "Geral" And VB.Trim(MensagemGeral) <> "" Then
          Mensagem = MensagemGeral
          Tamanho = Len(Mensagem)
          Exit For
        ElseIf lstPrioridade(0).List(i) = "Específica" And VB.Trim(MensagemEspecifica) <> "" Then
          Mensagem = MensagemEspecifica
          Tamanho = Len(Mensagem)
          Exit For
        ElseIf lstPrioridade(0).List(i) = "Aniversário" And VB.Trim(MensagemAniversario) <> "" Then
          Mensagem = MensagemAniversario
          Tamanho = Len(Mensagem)
          Exit For
        End If
      Next
    ElseIf TabPosicaoCampo(x).nrCampoBoletim = 259 Or TabPosicaoCampo(x).nrCampoBoletim = 260 Then
      Mensagem = MensagemEspecifica
      Tamanho = Len(Mensagem)
    End If

    ' The text is cut into consecutive slices of vlTamanhoCampo characters. With width 40 and a
    ' 100-character message, the slices are characters 1–40, 41–80 and 81–100, and the fourth
    ' slice is blank. Text beyond four widths is dropped.
    If Tamanho > TabPosicaoCampo(x).vlTamanhoCampo Then
      locPrimeiraMensagem = Mid(Mensagem, 1, TabPosicaoCampo(x).vlTamanhoCampo)
      locSegundaMensagem = Mid(Mensagem, TabPosicaoCampo(x).vlTamanhoCampo + 1, TabPosicaoCampo(x).vlTamanhoCampo)
      If Tamanho > TabPosicaoCampo(x).vlTamanhoCampo * 2 Then
        locTerceiraMensagem = Mid(Mensagem, TabPosicaoCampo(x).vlTamanhoCampo * 2 + 1, TabPosicaoCampo(x).vlTamanhoCampo)
      Else
        locTerceiraMensagem = " "
      End If
      If Tamanho > TabPosicaoCampo(x).vlTamanhoCampo * 3 Then
        locQuartaMensagem = Mid(Mensagem, TabPosicaoCampo(x).vlTamanhoCampo * 3 + 1, TabPosicaoCampo(x).vlTamanhoCampo)
      Else
        locQuartaMensagem = "  "
      End If
    Else
      ' Text that fits in one width goes wholly into the first slice, and the other three become a
      ' single space.
      locPrimeiraMensagem = Mensagem
      locSegundaMensagem = " "
      locTerceiraMensagem = " "
      locQuartaMensagem = " "
    End If

  End Sub

  ''' <summary>
  ''' Leaving the box checked enables the description field and sends focus to it on tab 0.
  ''' Unchecking disables the field and clears it, so no stale description remains.
  ''' </summary>
  Private Sub chkImprimeFormadoras_Leave() Handles chkImprimeFormadoras.Leave

    Try

      If chkImprimeFormadoras.Value = VBRUN.CheckBoxConstants.vbChecked Then
        txtDescricaoFormadoras.Enabled = True
        supVoltaCampoComSSTab(picTabs, txtDescricaoFormadoras, 0)
      Else
        txtDescricaoFormadoras.Enabled = False
        txtDescricaoFormadoras.Text = ""
      End If

    Catch ex As Exception
      ' Errors in these handlers go to supTrataErro instead of escaping from the event.
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Only Index 1 is handled. "Geral" and "Aniversário" are added only when their code fields hold
  ''' positive numbers, and "Específica" is always added. The items are then copied in that order
  ''' into lstPrioridade(1), and lstMensagem(1) is left empty.
  ''' </summary>
  Private Sub lstMensagem_Enter(ByRef Index As Short)

    Try

      If Index = 1 Then
        lstMensagem(Index).Clear()
        If Val(mskcdMensagemGeral.Text) > 0 Then
          lstMensagem(Index).AddItem("Geral", -1)
        End If
        If Val(mskcdMensagemAniversario.Text) > 0 Then
          lstMensagem(Index).AddItem("Aniversário", -1)
        End If
        lstMensagem(Index).AddItem("Específica", -1)
        lstPrioridade(Index).Clear()
        For x = 0 To lstMensagem(Index).ListCount - 1
          ' Each item is selected through ListIndex so that Text returns it for the copy.
          lstMensagem(Index).ListIndex = x
          lstPrioridade(Index).AddItem(lstMensagem(Index).Text, -1)
        Next
        lstMensagem(Index).Clear()
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskCdCompromisso_Leave() Handles mskCdCompromisso.Leave

    Try

      ' The Leave handlers of this kind stop when supValidaCampo rejects the value and then call
      ' supCampoPreenchidoTab with the tab index shown. The If has no body, so only the call
      ' itself has an effect.
      If Not (supValidaCampo(mskCdCompromisso)) Then Exit Sub
      If supCampoPreenchidoTab(mskCdCompromisso, picTabs, 2) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskCdConvenio_Leave() Handles mskCdConvenio.Leave

    Try

      If Not (supValidaCampo(mskCdConvenio)) Then Exit Sub
      If supCampoPreenchidoTab(mskCdConvenio, picTabs, 2) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcdEmpresa_Leave() Handles mskcdEmpresa.Leave

    Try

      If Not (supValidaCampo(mskcdEmpresa)) Then Exit Sub
      If supCampoPreenchidoTab(mskcdEmpresa, picTabs, 1) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcdMensagemAniversario_ButtonClick() Handles mskcdMensagemAniversario.ButtonClick

    Dim Tabela As String

    Try

      ' Pending UI events are processed before the hourglass is shown and the lookup opens.
      VB6Methods.DoEvents6()

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      Tabela = "Texto"
      ' Opens the lookup on the Texto table. A chosen code arrives through glbItemSelect.
      ConsultaTabela(Tabela, "")

      If glbItemSelect <> "" Then
        mskcdMensagemAniversario.Text = glbItemSelect
        ' glbItemSelect is reset so a later lookup does not reuse this choice. The TAB keystroke
        ' then moves focus off the field, which runs its Leave handler and validates the code.
        glbItemSelect = VB6VariantMethods.Null6
        supVoltaCampoComSSTab(picTabs, mskcdMensagemAniversario, 1)
        modRotinas.SendKeys("{TAB}", False)
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcdMensagemAniversario_Leave() Handles mskcdMensagemAniversario.Leave

    Try

      VB6Methods.DoEvents6()

      If Not (supValidaCampo(mskcdMensagemAniversario)) Then Exit Sub

      ' Label and text are cleared first, so an emptied or zero code leaves no old description
      ' behind.
      lblMensagemAniversario.Caption = ""
      LocMensagemAniversario = ""

      If Val(mskcdMensagemAniversario.Text) = 0 Then Exit Sub

      ' The label shows nmTexto. Once the code is found, the upper-cased dsTexto is kept in
      ' LocMensagemAniversario. An unknown code shows a warning and returns focus to the field on
      ' tab 1.
      lblMensagemAniversario.Caption = BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "nmTexto", "")

      If lblMensagemAniversario.Caption = "" Then
        supSMsgBox("Mensagem de aniversário não cadastrada!", vbExclamation + vbOKOnly)
        supVoltaCampoComSSTab(picTabs, mskcdMensagemAniversario, 1)

      Else
        LocMensagemAniversario = UCase(BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "dsTexto", ""))

      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcdMensagemGeral_ButtonClick() Handles mskcdMensagemGeral.ButtonClick

    Dim Tabela As String

    Try

      VB6Methods.DoEvents6()

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      Tabela = "Texto"
      ConsultaTabela(Tabela, "")

      If glbItemSelect <> "" Then
        mskcdMensagemGeral.Text = glbItemSelect
        glbItemSelect = VB6VariantMethods.Null6
        supVoltaCampoComSSTab(picTabs, mskcdMensagemGeral, 1)
        modRotinas.SendKeys("{TAB}", False)
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskcdMensagemGeral_Leave() Handles mskcdMensagemGeral.Leave

    Try

      VB6Methods.DoEvents6()

      If Not (supValidaCampo(mskcdMensagemGeral)) Then Exit Sub
      ' After a calculation type is chosen, leaving this field enables the Gera and Seleciona
      ' buttons, whatever code the field holds.
      If locTpCalculo > 0 Then
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
      End If

      lblMensagemGeral.Caption = ""
      LocMensagemGeral = ""

      If Val(mskcdMensagemGeral.Text) = 0 Then Exit Sub
      ' ChecaMensagem uses this code to load the general text. It is stored before the description
      ' lookup, so it is kept even when the warning below fires.
      locnrMensagemGeral = Val(mskcdMensagemGeral.Text)

      lblMensagemGeral.Caption = BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "NmTexto", "")

      If lblMensagemGeral.Caption = "" Then
        supSMsgBox("Mensagem geral não cadastrada!", vbExclamation + vbOKOnly)
        supVoltaCampoComSSTab(picTabs, mskcdMensagemGeral, 1)

      Else
        ' Like the birthday field, the general message text is stored in upper case.
        LocMensagemGeral = UCase(BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "dsTexto", ""))

      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskDataDisponibilizacao_Leave() Handles mskDataDisponibilizacao.Leave

    Try

      If Not (supValidaCampo(mskDataDisponibilizacao)) Then Exit Sub
      ' Same validation pattern as the other Leave handlers, on tab 2.
      If supCampoPreenchidoTab(mskDataDisponibilizacao, picTabs, 2) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskOperacaoConta_Leave() Handles mskOperacaoConta.Leave

    Try

      If Not (supValidaCampo(mskOperacaoConta)) Then Exit Sub
      If supCampoPreenchidoTab(mskOperacaoConta, picTabs, 2) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub mskTipoCompromisso_Leave() Handles mskTipoCompromisso.Leave

    Try

      If Not (supValidaCampo(mskTipoCompromisso)) Then Exit Sub
      If supCampoPreenchidoTab(mskTipoCompromisso, picTabs, 2) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Repeats the mskcdEmpresa_Leave check on tab 1.
  ''' </summary>
  Private Sub ocxMask3_Leave()

    Try

      If Not (supValidaCampo(mskcdEmpresa)) Then Exit Sub
      If supCampoPreenchidoTab(mskcdEmpresa, picTabs, 1) Then
      End If

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Each tab loads locVerbas from its own array and shows the matching grid. Tabs 0 to 6 map to
  ''' trgVerbas 13 down to 7. When that array's first-dimension upper bound is 0, IncluiNovaLinha
  ''' adds a row for the grid before the grid moves to its last row and takes focus.
  ''' </summary>
  Private Sub picTabsVerbasCEF_Click(ByRef PreviousTab As Short) Handles picTabsVerbasCEF.Click

    Try

      'Verificar grid
      Select Case picTabsVerbasCEF.Tab
        Case 0 'Salário Base Informado para o Cálculo do FGTS Mês
          locVerbas = VB6Support.CloneArray6(locVerbasSB, False)
          ' Example: for tab 0 with locVerbasSB at upper bound 0, IncluiNovaLinha(13) runs before
          ' trgVerbas(13) is positioned.
          If VB6ArrayMethods.UBound6(locVerbasSB, 1) = 0 Then Call IncluiNovaLinha(13)
          supTGPosicionaUltimaLinha(trgVerbas(13))
          supVoltaCampo(trgVerbas(13))
        Case 1 'Valor Bruto para o Cálculo da Contribuição INSS
          locVerbas = VB6Support.CloneArray6(locVerbasINSS, False)
          If VB6ArrayMethods.UBound6(locVerbasINSS, 1) = 0 Then Call IncluiNovaLinha(12)
          supTGPosicionaUltimaLinha(trgVerbas(12))
          supVoltaCampo(trgVerbas(12))
        Case 2 'Valor para o Cálculo do FGTS
          locVerbas = VB6Support.CloneArray6(locVerbasFGTS, False)
          If VB6ArrayMethods.UBound6(locVerbasFGTS, 1) = 0 Then Call IncluiNovaLinha(11)
          supTGPosicionaUltimaLinha(trgVerbas(11))
          supVoltaCampo(trgVerbas(11))
        Case 3 'Salário Para o Cálculo do Imposto de Renda Retido na Fonte
          locVerbas = VB6Support.CloneArray6(locVerbasIRRF, False)
          If VB6ArrayMethods.UBound6(locVerbasIRRF, 1) = 0 Then Call IncluiNovaLinha(10)
          supTGPosicionaUltimaLinha(trgVerbas(10))
          supVoltaCampo(trgVerbas(10))
        Case 4 'Valor FGTS Rescisório - Pago Com Recurso Próprio
          locVerbas = VB6Support.CloneArray6(locVerbasFgtsR, False)
          If VB6ArrayMethods.UBound6(locVerbasFgtsR, 1) = 0 Then Call IncluiNovaLinha(9)
          supTGPosicionaUltimaLinha(trgVerbas(9))
          supVoltaCampo(trgVerbas(9))
        Case 5 'Valor Para o Cálculo de Dependente Salário-Família
          locVerbas = VB6Support.CloneArray6(locVerbasDepSF, False)
          If VB6ArrayMethods.UBound6(locVerbasDepSF, 1) = 0 Then Call IncluiNovaLinha(8)
          supTGPosicionaUltimaLinha(trgVerbas(8))
          supVoltaCampo(trgVerbas(8))
        Case 6 'Valor Para o Cálculo de Dependente IR
          locVerbas = VB6Support.CloneArray6(locVerbasDepIR, False)
          If VB6ArrayMethods.UBound6(locVerbasDepIR, 1) = 0 Then Call IncluiNovaLinha(7)
          supTGPosicionaUltimaLinha(trgVerbas(7))
          supVoltaCampo(trgVerbas(7))
      End Select

    Catch ex As Exception
      Call supTrataErro(Err, Nothing)
    End Try

  End Sub

End Class
