' Holds the state of a reversal (estorno) screen for one or more accounting entries and carries
' the reversal out through LancamentoContabilController. Setters store a value only when it
' changes and raise EstadoAlterado with a property name. The history code, description, copy flag
' and complement are chained: clearing the code clears the description, which may then be copied
' into the complement. Expected order: set DadosEstornos, call subCarregarSecao, let the user
' edit, then call funEstornar. funEstornar reverses each item, records the debit/credit sequence
' numbers, reports the counts, offers to print notes and marks the data as saved.
Option Explicit On

Imports VBLibrary
Imports Torravo.SU
Imports GARMETIX.Financeira.CP.LancamentoContabil
Imports SULibrary.CetilInfra
Imports SULibrary

Public Class DetalhesEstornoVM
#Region "Eventos"
  Delegate Sub EstadoAlteradoEventHandler(parNomePropriedade As String)
  Public Event EstadoAlterado As EstadoAlteradoEventHandler
#End Region


#Region "Atributos Privados (Fields)"
  ''' <summary>
  ''' Items are read by 1-based index, from Item(1) to Item(Total), and each carries the per-entry
  ''' data filled in before Estornar.
  ''' </summary>
  Dim glfDadosEstornos As IColecao
  ''' <summary>
  ''' Rebuilt at the start of each funEstornar run with one row per successful reversal. Its Count
  ''' drives the final summary and the list of notes to print.
  ''' </summary>
  Dim glfEstornosRealizados As clsContainer
  ''' <summary>
  ''' Kept as the entered text; the getter formats it with thousands grouping and two decimals on
  ''' every read.
  ''' </summary>
  Dim glfVlEstorno As String = ""
  Dim glfVlSaldo As String = ""
  Dim glfCdHistorico As String = ""
  Dim glfDsHistorico As String = ""
  ''' <summary>
  ''' Nonzero means the history description is copied into the complement whenever the description
  ''' or this flag changes.
  ''' </summary>
  Dim glfCopiarHistorico As Short
  Dim glfComplHistorico As String = ""
  Dim glfTituloTela As String = ""
  Dim glfTituloFrame As String = ""
  Dim glfInformacoesGravadas As Boolean
  ''' <summary>
  ''' Read by subImprimirNotas; subFinalizarEstorno sets it True only when at least one reversal
  ''' succeeded.
  ''' </summary>
  Dim glfExibirMensagemNota As Boolean
  Dim glfController As New LancamentoContabilController
#End Region


#Region "Propriedades Publicas"
  Public Property DadosEstornos As IColecao
    Get
      Return glfDadosEstornos
    End Get
    Set(value As IColecao)
      ' The setter raises change events for EstornoUnitario and DataMovimento because both are
      ' derived from this collection; no event is raised under the name DadosEstornos.
      If glfDadosEstornos Is Nothing Then
        glfDadosEstornos = New Colecao
      End If
      glfDadosEstornos = value

      subChamarEvento(NameOf(EstornoUnitario))
      subChamarEvento(NameOf(DataMovimento))
    End Set
  End Property

  ''' <summary>
  ''' True only for a one-item collection. This value switches the value override in
  ''' subCompletarInformacoesDto, the Yes/No continue prompt and the count lines in the summary.
  ''' </summary>
  Public ReadOnly Property EstornoUnitario As Boolean
    Get
      Return (Me.DadosEstornos.Total = 1)
    End Get
  End Property

  Public ReadOnly Property DataMovimento As String
    Get
      ' Comes from the first item only, so a batch shows one movement date; the collection must
      ' hold at least one item.
      Return DadosEstornos.Item(1).dtMovimento
    End Get
  End Property

  Public Property ValorEstorno() As String
    Get
      Return VB6Methods.Format6(glfVlEstorno, "###,###,###,##0.00", 0, 0)
    End Get
    Set(ByVal value As String)
      ' Compares against the raw stored text, not the formatted getter value, so setting the
      ' formatted text of the same amount still counts as a change.
      If value <> glfVlEstorno Then
        glfVlEstorno = value
        subChamarEvento(NameOf(ValorEstorno))
      End If
    End Set
  End Property

  Public Property ValorSaldo As String
    Get
      Return VB6Methods.Format6(glfVlSaldo, "###,###,###,##0.00", 0, 0)
    End Get
    Private Set(ByVal value As String)
      If value <> glfVlSaldo Then
        glfVlSaldo = value
      End If
    End Set
  End Property

  Public Property CodigoHistorico() As String
    Get
      Return glfCdHistorico
    End Get
    Set(ByVal value As String)
      ' A changed code raises its event, then clears the description if the code became empty. A
      ' non-empty code does not load its description here; funCarregarDescricaoHistorico does
      ' that.
      If value <> glfCdHistorico Then
        glfCdHistorico = value
        subChamarEvento(NameOf(CodigoHistorico))
        subAtualizarDescricaoHistorico()
      End If
    End Set
  End Property

  Public Property DescricaoHistorico() As String
    Get
      Return glfDsHistorico
    End Get
    Set(ByVal value As String)
      If value <> glfDsHistorico Then
        glfDsHistorico = value
        subChamarEvento(NameOf(DescricaoHistorico))
        subAtualizaComplementoHistorico()
      End If
    End Set
  End Property

  Public Property CopiarHistorico() As Short
    Get
      Return glfCopiarHistorico
    End Get
    Set(ByVal value As Short)
      ' Turning the flag on copies the current description at once; turning it off leaves the
      ' complement as it is.
      If value <> glfCopiarHistorico Then
        glfCopiarHistorico = value
        subChamarEvento(NameOf(CopiarHistorico))
        subAtualizaComplementoHistorico()
      End If
    End Set
  End Property

  Public Property complementoHistorico() As String
    Get
      Return glfComplHistorico
    End Get
    Set(ByVal value As String)
      If value <> glfComplHistorico Then
        glfComplHistorico = value
        ' The event name is the literal "ComplementoHistorico" with a capital C, so listeners must
        ' match that spelling rather than the property name.
        subChamarEvento("ComplementoHistorico")
      End If
    End Set
  End Property

  Public Property TituloTela As String
    Get
      Return glfTituloTela
    End Get
    Set(value As String)
      If value <> glfTituloTela Then
        glfTituloTela = value
        subChamarEvento(NameOf(TituloTela))
      End If
    End Set
  End Property

  Public Property TituloFrame As String
    Get
      Return glfTituloFrame
    End Get
    Set(value As String)
      If value <> glfTituloFrame Then
        glfTituloFrame = value
        subChamarEvento(NameOf(TituloFrame))
      End If
    End Set
  End Property

  Public ReadOnly Property GravacaoHabilitada As Boolean
    Get
      ' Has no field of its own; InformacoesGravadas raises the change event under this name.
      Return Not InformacoesGravadas
    End Get
  End Property

  Public Property InformacoesGravadas As Boolean
    Get
      Return glfInformacoesGravadas
    End Get
    Set(value As Boolean)
      If value <> glfInformacoesGravadas Then
        glfInformacoesGravadas = value
        subChamarEvento(NameOf(GravacaoHabilitada))
      End If
    End Set
  End Property
#End Region


#Region "MÃ©todos Publicos"
  ''' <summary>
  ''' Must run after DadosEstornos is set. Value and balance both start as the first item's
  ''' vlEstorno, so the balance is the ceiling later checked by funValidarValor.
  ''' </summary>
  Public Sub subCarregarSecao()
    Me.subConverterDtoParaViewModel(Me.DadosEstornos)
  End Sub

  Public Sub subLimparDados()
    ValorEstorno = ""
    CodigoHistorico = ""
    ' Clearing CodigoHistorico also clears DescricaoHistorico through the setter chain.
    complementoHistorico = ""
  End Sub

  ''' <summary>
  ''' Returns True whenever validation passes, even if some or all items failed; the per-item
  ''' outcome is reported by subFinalizarEstorno instead. Returns False only when no justification
  ''' was given.
  ''' </summary>
  Public Function funEstornar() As Boolean

      Dim locMensagemRetornada As String = ""
      Dim locResultadoExecucao As Boolean
      Dim locNumeroSequenciaEstorno As String = ""
      Dim locParamentrosMensagem As Short
      Dim locMensagemUsuario As String = ""

      If funValidarInformacoesParaEstornar() Then

          subCriarContainerDeEstornosRealizados(glfEstornosRealizados)

          For locIndice As Short = 1 To Me.DadosEstornos.Total

              subCompletarInformacoesDto(locIndice)

              ' The controller fills the "debit;credit" sequence string and the message through
              ' its ByRef arguments.
              locResultadoExecucao = glfController.Estornar(Me.DadosEstornos.Item(locIndice), locNumeroSequenciaEstorno, locMensagemRetornada)

              ' A non-empty returned message counts as failure. In a batch, Yes skips to the next
              ' item and any other answer stops the loop. A single item's box has no Yes button,
              ' so the loop ends there.
              If Not funTratarResultadoExecucaoEstorno(locMensagemRetornada, locResultadoExecucao, Me.DadosEstornos.Item(locIndice), locParamentrosMensagem, locMensagemUsuario) Then
                  If supFMsgBox(locMensagemUsuario, locParamentrosMensagem, 0) = MsgBoxResult.Yes Then
                      Continue For
                  Else
                      Exit For
                  End If
              Else
                  subAdicionarNovoEstornoRealizado(locNumeroSequenciaEstorno)

                  subAtualizarAcumulaSaldo(Me.DadosEstornos.Item(locIndice).vlEstorno)
              End If

          Next

          funEstornar = True

          ' Runs even when the loop was stopped early; items never reached are counted as not
          ' reversed.
          subFinalizarEstorno(glfEstornosRealizados)
      End If

  End Function

  Public Sub subImprimirNotas()

      Dim locNotasParaImpressao As IColecao

      ' AndAlso keeps the controller from being queried when the last run had no success.
      If glfExibirMensagemNota AndAlso funVerificaSeImprimeNotaEstorno() Then

          locNotasParaImpressao = New Colecao
          subPrepararListaDeNotasParaImpressao(glfEstornosRealizados, locNotasParaImpressao)
          funImprimirNotasEstorno(locNotasParaImpressao)
      End If

  End Sub

  Public Sub subConsultarHistorico()
    Dim locCodigoHistoricoPadrao As Short

    If fugConsultaHistoricoPadrao(locCodigoHistoricoPadrao) Then
      Me.CodigoHistorico = locCodigoHistoricoPadrao
      ' The TAB keystroke moves focus on after the chosen code is placed in the field.
      modRotinas.SendKeys("{TAB}", False)
    End If
  End Sub

  Public Function funValidarCodigoHistorico(ByVal parCodigoHistorico As String) As Boolean
    If parCodigoHistorico <> "" Then
      ' Val reads only the leading number, so "401" or "401x" is rejected and "400" passes. On
      ' rejection the function returns its Boolean default, False.
      If Val(parCodigoHistorico) > 400 Then
        supSMsgBox("Códigos acima de 400 são reservados para o sistema!", vbExclamation)
        Exit Function
      End If
    End If

    funValidarCodigoHistorico = True
  End Function

  ''' <summary>
  ''' An empty code is valid and leaves the description as it is. Otherwise the looked-up text
  ''' replaces the description and may flow into the complement; False means no description was
  ''' found.
  ''' </summary>
  Public Function funCarregarDescricaoHistorico(parCodigoHistorico As String) As Boolean
    Dim locDescricaoHistorico As String = ""

    If parCodigoHistorico = "" Then
      Return True
    End If

    locDescricaoHistorico = funBuscaHistoricoPadrao(parCodigoHistorico, True)

    Me.DescricaoHistorico = locDescricaoHistorico

    Return Me.DescricaoHistorico <> ""
  End Function

  ''' <summary>
  ''' Returns True within the balance. Above it, the function shows the balance and returns Nothing,
  ''' which a Boolean test reads as False.
  ''' </summary>
  Public Function funValidarValor(ByVal parValorEstorno As Decimal)
      If (parValorEstorno > Me.ValorSaldo) Then
          supSMsgBox("O valor informado é maior do que o do saldo disponível." & vbCrLf & vbCrLf &
                     "Saldo: " & Me.ValorSaldo, vbExclamation)
          Exit Function
      End If

      Return True
  End Function
#End Region


#Region "MÃ©todos Privados"
  Private Function funValidarInformacoesParaEstornar() As Boolean
    ' Needs a history code, or a trimmed complement of at least 6 characters; for example, "abcde"
    ' with no code fails and "abcdef" passes.
    If Me.CodigoHistorico = "" And VB6Methods.Len6(Trim(Me.complementoHistorico)) < 6 Then
      supSMsgBox("O estorno precisa ser justificado através dos campos Histórico ou Complemento Histórico." & vbCrLf &
                 "Para o campo Complemento Histórico deve ser informado mais do que 5 caracteres.", vbExclamation)

      Exit Function
    End If

    Return True
  End Function

  ''' <summary>
  ''' ByRef, so the field passed in is replaced by a fresh two-column container, dropping the
  ''' previous run's rows.
  ''' </summary>
  Private Sub subCriarContainerDeEstornosRealizados(ByRef parEstornosRealizados As clsContainer)
    parEstornosRealizados = New clsContainer
    parEstornosRealizados.AddField("nrSequenciaDebito", enuContainerDataType.ctIntegerType)
    parEstornosRealizados.AddField("nrSequenciaCredito", enuContainerDataType.ctIntegerType)
  End Sub

  Private Sub subAdicionarNovoEstornoRealizado(ByVal parNrSequenciaEstorno As String)

    ' The sequence string must hold a ";" because index 1 is read; for example, "15;16" records
    ' debit 15 and credit 16.
    Dim locNrSequenciasEstorno = Split(parNrSequenciaEstorno, ";")

    glfEstornosRealizados.Insert()
    glfEstornosRealizados.FieldByName("nrSequenciaDebito").AsString = Val(locNrSequenciasEstorno(0))
    glfEstornosRealizados.FieldByName("nrSequenciaCredito").AsString = Val(locNrSequenciasEstorno(1))

  End Sub

  Private Sub subAtualizaComplementoHistorico()
    If Me.CopiarHistorico <> 0 Then
      Me.complementoHistorico = Me.DescricaoHistorico
    End If

  End Sub

  Private Sub subAtualizarDescricaoHistorico()
    If Me.CodigoHistorico = "" Then
      Me.DescricaoHistorico = ""

    End If
  End Sub

  ''' <summary>
  ''' Code and complement apply to every item. The edited value replaces the amount only for a
  ''' single reversal, so batch items keep their own amounts.
  ''' </summary>
  Private Sub subCompletarInformacoesDto(ByVal parIndice As Short)
      Me.DadosEstornos.Item(parIndice).cdHistorico = Val(Me.CodigoHistorico)
      Me.DadosEstornos.Item(parIndice).dsComplementoHistorico = Me.complementoHistorico
      If Me.EstornoUnitario Then
          Me.DadosEstornos.Item(parIndice).vlEstorno = Me.ValorEstorno
      End If
  End Sub

  Private Sub subFinalizarEstorno(ByVal parEstornosRealizados As clsContainer)
      Dim locMensagemRetornada As String = ""
      Dim locParamentrosMensagem As Short
      Dim locQuantidadeEstornosRealizados As Short
      Dim locQuantidadeEstornosNaoRealizados As Short

      locQuantidadeEstornosRealizados = parEstornosRealizados.Count
      ' Not reversed = Total minus recorded successes; for example, 5 items with 3 recorded give
      ' 2, which selects the partial-success message.
      locQuantidadeEstornosNaoRealizados = (Me.DadosEstornos.Total - locQuantidadeEstornosRealizados)

      If (locQuantidadeEstornosNaoRealizados = 0) Then

          locMensagemRetornada = "Estorno(s) realizado(s) com sucesso."
          locParamentrosMensagem = vbInformation
          ' The note flag is set here, before subImprimirNotas reads it below.
          glfExibirMensagemNota = True

      ElseIf locQuantidadeEstornosNaoRealizados > 0 And locQuantidadeEstornosRealizados > 0 Then

          locMensagemRetornada = "Alguns estornos não foram realizados."
          locParamentrosMensagem = vbExclamation
          glfExibirMensagemNota = True

      ElseIf locQuantidadeEstornosNaoRealizados > 0 And locQuantidadeEstornosRealizados = 0 Then

          locMensagemRetornada = "Nenhum estorno foi realizado."
          locParamentrosMensagem = vbExclamation
          glfExibirMensagemNota = False
      End If

      If (Not Me.EstornoUnitario) Then
          locMensagemRetornada = locMensagemRetornada & vbCrLf & vbCrLf &
                                 "Quantidade de lançamentos estornados: " & locQuantidadeEstornosRealizados & vbCrLf &
                                 "Quantidade de lançamentos não estornados: " & locQuantidadeEstornosNaoRealizados

      End If

      supSMsgBox(locMensagemRetornada, locParamentrosMensagem)

      Me.subImprimirNotas()

      ' Disables saving through GravacaoHabilitada whatever the outcome.
      InformacoesGravadas = True
  End Sub

  Private Function funVerificaSeImprimeNotaEstorno() As Boolean
      Dim locExisteNotaEstorno As Boolean
      Dim locRetornoExecucao As Boolean
      Dim locMensagem As String = ""

      ' Returns True only when the controller reports no message, notes are in use and the user
      ' answers Yes; every other path returns the default False.
      locRetornoExecucao = glfController.VerificarSeUtilizaNotaLancamentoDireto(locExisteNotaEstorno, locMensagem)

      If funTratarRetornoExecucao(locRetornoExecucao, locMensagem) Then
          If locExisteNotaEstorno Then
              Return supFMsgBox("Deseja imprimir Nota(s) de estorno?", vbQuestion + vbYesNo, 0) = vbYes
          End If
      End If
  End Function

  Private Sub subPrepararListaDeNotasParaImpressao(parEstornosRealizados As clsContainer, ByRef parNotasParaImpressao As IColecao)
      Dim locNotaLancamentoDTO As NotaLancamentoDTO

      parNotasParaImpressao = New Colecao
      parEstornosRealizados.MoveFirst()

      Do While Not parEstornosRealizados.EOF
          locNotaLancamentoDTO = New NotaLancamentoDTO
          ' Unit and date come from the first item; the sequence number comes from each recorded
          ' reversal's debit row.
          locNotaLancamentoDTO.cdUnidadeGestora = DadosEstornos.Item(1).cdUnidadeGestora
          locNotaLancamentoDTO.dtMovimento = DadosEstornos.Item(1).dtMovimento
          locNotaLancamentoDTO.nrSequencia = parEstornosRealizados.FieldByName("nrSequenciaDebito").Value
          parNotasParaImpressao.Adiciona(locNotaLancamentoDTO)
          locNotaLancamentoDTO = Nothing
          parEstornosRealizados.MoveNext()
      Loop
  End Sub

  Private Function funImprimirNotasEstorno(parNotas As IColecao) As Boolean
      Dim locResultadoExecucao As Boolean
      Dim locMensagemRetornada As String = ""

      locResultadoExecucao = glfController.ImprimirNotaLancamento(parNotas, locMensagemRetornada)

      If funTratarRetornoExecucao(locResultadoExecucao, locMensagemRetornada) Then
          Return True
      End If

  End Function

  Private Sub subAtualizarAcumulaSaldo(parValor As Double)
    ' Runs only when SISTEMA_ENTRADA is "STcetil". It lists the amount in parentheses on the
    ' accumulated-balance form and subtracts it from the shown total; for example, a total of
    ' 1.000,00 and a value of 250 give 750,00.
    If SISTEMA_ENTRADA = "STcetil" Then
      CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.AddItem("(" & VB6Methods.Format6(parValor, "###,###,###,##0.00", 0, 0) & ")", -1)
      CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = VB6Methods.Format6((CDec(CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption) - parValor), "###,###,###,##0.00", 0, 0)
      CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = VB6Methods.Format6(CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption, "###,###,###,###,##0.00", 0, 0)

      ' Past 30000 entries a warning is shown; once past 30010, which is ten entries later, the
      ' list is cleared and the total reset to 0,00.
      If CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.ListCount > 30000 Then
        supSMsgBox("M1520 - ATENÇÃO!!! Você precisa executar uma totalização nos próximos 10 lançamentos, em função de exceder o limite de arrecadações na visualização dos lançamentos!", vbExclamation)
      End If

      If CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.ListCount > 30010 Then
        CPGeral.frmAcumulaSaldoFornecedor.lstValoresArrecadados.Clear()
        CPGeral.frmAcumulaSaldoFornecedor.txtTotalAcumulado.Caption = "0,00"
      End If
    End If
  End Sub

  Private Sub subChamarEvento(parNomePropriedade As String)
    RaiseEvent EstadoAlterado(parNomePropriedade)
  End Sub

  Private Sub subConverterDtoParaViewModel(parDto As IColecao)
    ' Both fields come from the first item, even in a batch.
    Me.ValorEstorno = parDto.Item(1).vlEstorno
    Me.ValorSaldo = parDto.Item(1).vlEstorno
  End Sub

  Private Function funTrataMensagem(parMensagem As String) As String

    ' The controller separates reasons with ";", and each reason becomes a new line.
    Return Replace(parMensagem, ";", vbCrLf)

  End Function

  ''' <summary>
  ''' Returns True for an empty message. Otherwise it passes the failed item's amount to
  ''' subAtualizarAcumulaSaldo, builds the user text and returns the default False. For a batch it
  ''' adds vbYesNo to the box style and appends the continue question.
  ''' </summary>
  Private Function funTratarResultadoExecucaoEstorno(parMensagemRetornada As String, parResultadoExecucao As Boolean, parEstorno As EstornoContabilDTO, ByRef parParamentrosMensagem As Short, ByRef parMensagemUsuario As String) As Boolean
    Dim locMensagemParaUsuario As String = ""
    Dim locMotivo As String = ""
    Dim locDeclaracaoPermitirContinuar As String = ""

    If parMensagemRetornada = "" Then
      Return True
    End If

    parMensagemRetornada = funTrataMensagem(parMensagemRetornada)
    locMensagemParaUsuario = "Ocorreu um problema durante o estorno do lançamento: " & parEstorno.nrSequencia & vbCrLf
    locMotivo = vbCrLf & "Motivo: " & parMensagemRetornada & vbCrLf
    parParamentrosMensagem = vbExclamation
    Me.subAtualizarAcumulaSaldo(parEstorno.vlEstorno)

    If Not EstornoUnitario Then
      locDeclaracaoPermitirContinuar = vbCrLf & "Deseja continuar a realizar os demais estornos ?"
      parParamentrosMensagem += vbYesNo
    End If

    parMensagemUsuario = locMensagemParaUsuario & locMotivo & locDeclaracaoPermitirContinuar

  End Function

  ''' <summary>
  ''' Returns True only when there is no message. A message is shown as critical when the call
  ''' failed, or as a warning when it succeeded, and False is returned in both cases.
  ''' </summary>
  Private Function funTratarRetornoExecucao(ByVal parRetornoExecucao As Boolean, ByVal locMensagem As String) As Boolean

      If locMensagem = "" Then
          Return True
      ElseIf Not parRetornoExecucao Then
          subTrataMensagem(locMensagem, vbCritical)
      Else
          subTrataMensagem(locMensagem, vbExclamation)
      End If

  End Function

  Private Sub subTrataMensagem(ByVal parMensagem As String, ByVal parTipo As Short)

      If parMensagem <> "" Then
          supSMsgBox(parMensagem, parTipo)
      End If

  End Sub

#End Region


End Class
