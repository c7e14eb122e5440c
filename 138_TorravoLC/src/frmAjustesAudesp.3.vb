' These event handlers drive the masked fields of the contract, commitment request (Pedido de
' Empenho) and additive term areas of the form. Most fields follow one cycle: a button click opens
' a lookup whose choice comes back in the shared glbItemSelect, and sending TAB moves focus on so
' that Leave runs. Enter strips CPF punctuation, KeyPress admits only digits and backspace, and
' Leave validates, compares with the values loaded in glfContrato, glfPedidoEmpenho,
' glfTermoAditivo or glfAjusteAudesp, and reformats. Any difference sets the shared HouveAlteracao
' flag. A failed check shows a message and returns focus to the field on its tab of tabPrincipal
' through supVoltaCampoComSSTab.
Imports SULibrary.modSULIB
Imports SUControls
Imports [AS].Comum
Imports VBLibrary

Partial Public Class frmAjustesAudesp
  Inherits SUControls.SUForm

#Region " Contrato "

  ''' <summary>
  ''' Checks the additive term code. It must be at least 13 characters long and must not already be
  ''' in use in the sequence identified by glfAjusteAudesp.NR_SEQUENCIA_TERMO_ADITIVO. Once
  ''' accepted, the field is frozen. HouveAlteracao is set only when the trimmed code differs from
  ''' the stored one.
  ''' </summary>
  Private Sub mskCodigoTermoAditivo_Leave() Handles mskCodigoTermoAditivo.Leave
    ' This handler uses unstructured error handling, unlike its neighbours. Any runtime error
    ' jumps to ErrorHandler, which shows the translated error with message icon 16.
    On Error GoTo ErrorHandler

    ' Verifica se o campo é válido.
    If (supValidaCampo(mskCodigoTermoAditivo)) Then
      ' Verifica se o campo está preenchido
      If (supCampoPreenchidoTab(mskCodigoTermoAditivo, tabPrincipal, 0)) Then
        ' Len6 counts the raw text. A 12-character entry shows the message, returns focus to the
        ' field on tab 0 and stops before any sequence lookup.
        If (VB6Methods.Len6(mskCodigoTermoAditivo.Text) < 13) Then
          ' Controle de exibição da SSTab.
          supSMsgBox("Tamanho do Código do Termo Aditivo não pode ser inferior ou superior a 13 caracteres.", 64)
          supVoltaCampoComSSTab(tabPrincipal, mskCodigoTermoAditivo, 0)
          Exit Sub
        End If
        Dim objSequencia As New clsAjusteAudesp_Sequencia

        ' If the sequence object cannot be initialised, the handler returns without a message, and
        ' the field stays enabled and editable.
        If (Not objSequencia.Inicializa(glfAjusteAudesp.NR_SEQUENCIA_TERMO_ADITIVO)) Then
          ' Erro ao inicializar a sequência do Ajuste Audesp - Fechar AjusteAudesp
          objSequencia = Nothing
          Exit Sub
        End If

        ' The code is trimmed before the duplicate check. When it is already used, the user is
        ' sent back to the field on tab 0.
        If objSequencia.fugVerificaCodigoExistente(Trim(mskCodigoTermoAditivo.Text)) Then
          objSequencia = Nothing
          supSMsgBox("O Código informado para o Termo Aditivo já está sendo utilizado." & vbNewLine &
                      "Informe outro código para o Termo Aditivo.", 64)
          supVoltaCampoComSSTab(tabPrincipal, mskCodigoTermoAditivo, 0)
          Exit Sub
        End If
        objSequencia = Nothing

        ' Disabling and locking the field keeps it from being focused or edited again, so this
        ' validation does not run a second time for the accepted code.
        mskCodigoTermoAditivo.Enabled = False
        mskCodigoTermoAditivo.Locked = True

        ' StrComp returns 0 for equal strings, so an unchanged trimmed code leaves HouveAlteracao
        ' untouched.
        If StrComp(Trim(glfAjusteAudesp.CODIGO_TERMO_ADITIVO), Trim(mskCodigoTermoAditivo.Text)) = 0 Then Exit Sub
        HouveAlteracao = True
      End If
    End If
    ' This exit keeps the normal path from falling into ErrorHandler.
    Exit Sub
ErrorHandler:
    supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    Exit Sub
  End Sub

  ''' <summary>
  ''' glbItemSelect holds the supplier code before subConsultaTabelaRepresentante runs and is read
  ''' back afterwards for the chosen representative.
  ''' </summary>
  Private Sub mskContratoCPFRepresentante_ButtonClick() Handles mskContratoCPFRepresentante.ButtonClick
    Try

      glbItemSelect = glfContrato.cdFornecedor
      subConsultaTabelaRepresentante(#12/30/1899#, False, 1)

      ' An empty glbItemSelect means no choice was made, and the field keeps its text. Otherwise
      ' dots, hyphens and slashes are stripped, e.g. "123.456.789-09" becomes "12345678909".
      ' glbItemSelect is then reset so the next lookup does not see a stale value, and TAB moves
      ' focus out so Leave validates and formats the new value.
      If glbItemSelect <> String.Empty Then
        mskContratoCPFRepresentante.Text = Replace(Replace(Replace(glbItemSelect, ".", ""), "-", ""), "/", "")
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  ''' <summary>
  ''' Removing the punctuation on entry lets the user edit bare digits. Leave puts the mask back.
  ''' </summary>
  Private Sub mskContratoCPFRepresentante_Enter() Handles mskContratoCPFRepresentante.Enter
    Try

      If mskContratoCPFRepresentante.Text <> String.Empty Then
        mskContratoCPFRepresentante.Text = funRetiraFormatacaoCPF(mskContratoCPFRepresentante.Text)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Codes 48 to 57 are the digits 0 to 9 and 8 is backspace. Setting KeyAscii to 0 discards any
  ''' other key. An accepted key also clears the Description shown beside the field.
  ''' </summary>
  Private Sub mskContratoCPFRepresentante_KeyPress(ByRef KeyAscii As Short) Handles mskContratoCPFRepresentante.KeyPress
    Try

      If (KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii = 8) Then
        mskContratoCPFRepresentante.Description = vbNullString
      Else
        KeyAscii = 0
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  Private Sub mskContratoCPFRepresentante_Leave() Handles mskContratoCPFRepresentante.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskContratoCPFRepresentante) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchidoTab(mskContratoCPFRepresentante, tabPrincipal, 0) Then Exit Sub
      ' The text holds digits only at this point, so "00000000000" converts to 0 and is rejected.
      ' Text that cannot be converted raises an error, which the Catch below reports.
      If CDbl(mskContratoCPFRepresentante.Text) = 0 Then
        supSMsgBox("O CPF do Representante não pode ser zerado.", 48)
        supVoltaCampoComSSTab(tabPrincipal, mskContratoCPFRepresentante, 0)
        Exit Sub
      End If

      ' Valida se o Representante está cadastrado ou vigente
      If Not funValidaRepresentante(glfContrato.cdFornecedor, mskContratoCPFRepresentante, glfContrato.dtInstrumentoContratual, "Contrato", False, 0) Then
        supVoltaCampoComSSTab(tabPrincipal, mskContratoCPFRepresentante, 0)
        Exit Sub
      End If

      ' The comparison uses the unformatted digits and has to run before funFormataCPF below adds
      ' punctuation.
      If StrComp(glfContrato.nrCPFContratada, mskContratoCPFRepresentante.Text) <> 0 Then
        HouveAlteracao = True
      End If

      ' With this mask "12345678909" becomes "123.456.789-09". The backslashes make the dot and
      ' hyphen literal characters.
      mskContratoCPFRepresentante.Text = funFormataCPF(mskContratoCPFRepresentante.Text)

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  Private Sub mskContratodtOrdemServico_Leave() Handles mskContratodtOrdemServico.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskContratodtOrdemServico) Then Exit Sub

      ' Change detection runs before the empty-text exit, so clearing a stored date still counts
      ' as a change.
      If glfAjusteAudesp.DT_ORDEM_SERVICO <> mskContratodtOrdemServico.Text Then
        HouveAlteracao = True
      End If

      If mskContratodtOrdemServico.Text = vbNullString Then Exit Sub

      ' When supValidaDataEx rejects the date, only the tab is switched here.
      If Not supValidaDataEx(mskContratodtOrdemServico, , 1753) Then
        tabPrincipal.Tab = 0
        Exit Sub
      End If

      ' DateDiff6 counts days from the contract date to the entered date. An order date five days
      ' before the contract gives -5 and is rejected.
      If VB6VariantMethods.DateDiff6("d", glfContrato.dtInstrumentoContratual, mskContratodtOrdemServico.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
        supSMsgBox("Data inferior à data do contrato.", 48)
        supVoltaCampoComSSTab(tabPrincipal, mskContratodtOrdemServico, 0)
        Exit Sub
      End If
      ' A valid date sends focus on to trgPublicacoes on tab 1.
      supVoltaCampoComSSTab(tabPrincipal, trgPublicacoes, 1)


    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
    Exit Sub
  End Sub

  ''' <summary>
  ''' Errors in this handler and in the next one go to ExibeException instead of the message box
  ''' used elsewhere.
  ''' </summary>
  Private Sub mskContratoResponsavel_ButtonClick() Handles mskContratoResponsavel.ButtonClick
    Try
      ConsultaIntegrante(mskContratoResponsavel)
    Catch ex As Exception
      Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
    End Try
  End Sub

  Private Sub mskContratoResponsavel_Leave() Handles mskContratoResponsavel.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskContratoResponsavel) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchido(mskContratoResponsavel) Then Exit Sub
      ' After ValidaIntegrante, HouveAlteracao is set whenever the code differs from
      ' glfContrato.cdResponsavel.
      ValidaIntegrante(mskContratoResponsavel)

      If glfContrato.cdResponsavel <> mskContratoResponsavel.Text Then
        HouveAlteracao = True
      End If

    Catch ex As Exception
      Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
    End Try
  End Sub

#End Region

#Region " Pedido de Empenho "

  Private Sub mskNotaEmpenhoCPFRepresentante_ButtonClick() Handles mskNotaEmpenhoCPFRepresentante.ButtonClick
    Try

      ' This follows the contract handler, but the supplier comes from glfPedidoEmpenho.
      glbItemSelect = glfPedidoEmpenho.cdFornecedor
      subConsultaTabelaRepresentante(#12/30/1899#, False, 1)

      If glbItemSelect <> String.Empty Then
        mskNotaEmpenhoCPFRepresentante.Text = Replace(Replace(Replace(glbItemSelect, ".", ""), "-", ""), "/", "")
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  Private Sub mskNotaEmpenhoCPFRepresentante_Enter() Handles mskNotaEmpenhoCPFRepresentante.Enter
    Try

      If mskNotaEmpenhoCPFRepresentante.Text <> String.Empty Then
        mskNotaEmpenhoCPFRepresentante.Text = funRetiraFormatacaoCPF(mskNotaEmpenhoCPFRepresentante.Text)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Only dots and hyphens are removed, e.g. "123.456.789-09" becomes "12345678909". Slashes are
  ''' left in place.
  ''' </summary>
  Private Function funRetiraFormatacaoCPF(parCPF As String) As String
    funRetiraFormatacaoCPF = Replace(Replace(parCPF, ".", vbNullString), "-", vbNullString)
  End Function

  ''' <summary>
  ''' This is the inverse of funRetiraFormatacaoCPF for an 11-digit value. Leave handlers call it
  ''' after comparing, so stored values are compared without punctuation.
  ''' </summary>
  Private Function funFormataCPF(parCPF As String) As String
    funFormataCPF = VB6Methods.Format6(parCPF, "000\.000\.000\-00", 0, 0)
  End Function

  Private Sub mskNotaEmpenhoCPFRepresentante_Leave(sender As Object, e As EventArgs) Handles mskNotaEmpenhoCPFRepresentante.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskNotaEmpenhoCPFRepresentante) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchidoTab(mskNotaEmpenhoCPFRepresentante, tabPrincipal, 0) Then Exit Sub

      If CDbl(mskNotaEmpenhoCPFRepresentante.Text) = 0 Then
        supSMsgBox("O CPF do Representante não pode ser zerado.", 48)
        supVoltaCampoComSSTab(tabPrincipal, mskNotaEmpenhoCPFRepresentante, 0)
        Exit Sub
      End If

      ' Valida se o Representante está cadastrado ou vigente
      If Not funValidaRepresentante(glfPedidoEmpenho.cdFornecedor, mskNotaEmpenhoCPFRepresentante, glfPedidoEmpenho.dtempenho, "Pedido de Empenho", False, 0) Then
        supVoltaCampoComSSTab(tabPrincipal, mskNotaEmpenhoCPFRepresentante, 0)
        Exit Sub
      End If

      If StrComp(glfAjusteAudesp.NR_DOCUMENTO_REPRESENTANTE, mskNotaEmpenhoCPFRepresentante.Text) <> 0 Then
        HouveAlteracao = True
      End If

      mskNotaEmpenhoCPFRepresentante.Text = funFormataCPF(mskNotaEmpenhoCPFRepresentante.Text)

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskNotaEmpenhoCPFRepresentante_KeyPress(ByRef KeyAscii As Short) Handles mskNotaEmpenhoCPFRepresentante.KeyPress
    Try

      If (KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii = 8) Then
        mskNotaEmpenhoCPFRepresentante.Description = vbNullString
      Else
        KeyAscii = 0
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskNotaEmpenhodtOrdemServico_Leave(sender As Object, e As EventArgs) Handles mskNotaEmpenhodtOrdemServico.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskNotaEmpenhodtOrdemServico) Then Exit Sub

      If glfAjusteAudesp.DT_ORDEM_SERVICO <> mskNotaEmpenhodtOrdemServico.Text Then
        HouveAlteracao = True
      End If

      If mskNotaEmpenhodtOrdemServico.Text = vbNullString Then Exit Sub

      If Not supValidaDataEx(mskNotaEmpenhodtOrdemServico, , 1753) Then
        tabPrincipal.Tab = 0
        Exit Sub
      End If


      ' The order date must not be earlier than the commitment date. When idTipoEmpenho is 2, the
      ' message adds " complementar".
      If VB6VariantMethods.DateDiff6("d", glfPedidoEmpenho.dtempenho, mskNotaEmpenhodtOrdemServico.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
        supSMsgBox("Data inferior à data do pedido de empenho" & If(glfPedidoEmpenho.idTipoEmpenho = 2, " complementar", vbNullString) & ".", 48)
        supVoltaCampoComSSTab(tabPrincipal, mskNotaEmpenhodtOrdemServico, 0)
        Exit Sub
      End If

      ' Focus jumps to cboObraConstaRelatorio only when tab 3 is visible. Otherwise it moves on
      ' normally.
      If tabPrincipal.TabVisible(3) Then
        supVoltaCampoComSSTab(tabPrincipal, cboObraConstaRelatorio, 3)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  Private Sub mskNotaEmpenhoOrdenador_ButtonClick() Handles mskNotaEmpenhoOrdenador.ButtonClick
    Try


      ' Unlike the representative lookups, the chosen value is copied unchanged, without stripping
      ' punctuation.
      funConsultaTabela(59)
      If glbItemSelect <> String.Empty Then
        mskNotaEmpenhoOrdenador.Text = glbItemSelect
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskNotaEmpenhoOrdenador_Leave(sender As Object, e As EventArgs) Handles mskNotaEmpenhoOrdenador.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskNotaEmpenhoOrdenador) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchidoTab(mskNotaEmpenhoOrdenador, tabPrincipal, 0) Then Exit Sub
      ' Val gives 0 for "0" or for text that does not start with digits, and then the lookup is
      ' skipped. A non-zero code puts the result of ProcuraOrdenador into Description, and an
      ' empty result means the ordenador is not registered.
      If Val(mskNotaEmpenhoOrdenador.Text) <> 0 Then
        mskNotaEmpenhoOrdenador.Description = ProcuraOrdenador(mskNotaEmpenhoOrdenador.Text)
        If mskNotaEmpenhoOrdenador.Description = vbNullString Then
          supSMsgBox("Ordenador não cadastrado.", 48)
          supVoltaCampoComSSTab(tabPrincipal, mskNotaEmpenhoOrdenador, 0)
          Exit Sub
        End If
      End If

      If glfAjusteAudesp.CD_ORDENADOR <> mskNotaEmpenhoOrdenador.Text Then
        HouveAlteracao = True
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub
#End Region

#Region " Termo Aditivo "

  Private Sub mskTermoAditivoDataAutorizacao_Leave(sender As Object, e As EventArgs) Handles mskTermoAditivoDataAutorizacao.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskTermoAditivoDataAutorizacao) Then Exit Sub

      ' When fugValidaData fails, tab 0 is shown and no change is recorded.
      If Not fugValidaData(mskTermoAditivoDataAutorizacao) Then
        tabPrincipal.Tab = 0
        Exit Sub
      End If

      ' Any non-zero day difference from the stored authorisation date, earlier or later, counts
      ' as a change.
      If VB6VariantMethods.DateDiff6("d", glfAjusteAudesp.DT_TA_AUTORIZACAO, mskTermoAditivoDataAutorizacao.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <> 0 Then
        HouveAlteracao = True
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskTermoAditivoResponsavel_ButtonClick() Handles mskTermoAditivoResponsavel.ButtonClick
    Try
      ConsultaIntegrante(mskTermoAditivoResponsavel)
    Catch ex As Exception
      ExibeException(Nothing)
    End Try
  End Sub

  Private Sub mskTermoAditivoResponsavel_Leave(sender As Object, e As EventArgs) Handles mskTermoAditivoResponsavel.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskTermoAditivoResponsavel) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchido(mskTermoAditivoResponsavel) Then Exit Sub
      ' HouveAlteracao is then set by comparing with glfTermoAditivo.cdResponsavel.
      ValidaIntegrante(mskTermoAditivoResponsavel)

      If glfTermoAditivo.cdResponsavel <> mskTermoAditivoResponsavel.Text Then
        HouveAlteracao = True
      End If

    Catch ex As Exception
      ExibeException(Nothing)
    End Try

  End Sub
#End Region

#Region " Principal "
  Private Sub mskTermoAditivoRepresentante_ButtonClick() Handles mskTermoAditivoRepresentante.ButtonClick
    Try

      ' The supplier for the lookup comes from glfTermoAditivo. The rest matches the contract and
      ' commitment handlers.
      glbItemSelect = glfTermoAditivo.cdFornecedor
      subConsultaTabelaRepresentante(#12/30/1899#, False, 1)

      If glbItemSelect <> String.Empty Then
        mskTermoAditivoRepresentante.Text = Replace(Replace(Replace(glbItemSelect, ".", ""), "-", ""), "/", "")
        glbItemSelect = VB6VariantMethods.Null6
        modRotinas.SendKeys("{TAB}", False)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskTermoAditivoRepresentante_Enter(sender As Object, e As EventArgs) Handles mskTermoAditivoRepresentante.Enter
    Try

      ' Unlike the other two Enter handlers, this one strips punctuation without first checking
      ' for empty text.
      mskTermoAditivoRepresentante.Text = funRetiraFormatacaoCPF(mskTermoAditivoRepresentante.Text)

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskTermoAditivoRepresentante_KeyPress(ByRef KeyAscii As Short) Handles mskTermoAditivoRepresentante.KeyPress
    Try

      If (KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii = 8) Then
        mskTermoAditivoRepresentante.Description = vbNullString
      Else
        KeyAscii = 0
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try

  End Sub

  Private Sub mskTermoAditivoRepresentante_Leave(sender As Object, e As EventArgs) Handles mskTermoAditivoRepresentante.Leave
    Try

      ' Verifica se o campo é válido.
      If Not supValidaCampo(mskTermoAditivoRepresentante) Then Exit Sub
      ' Verifica se o campo está preenchido.
      If Not supCampoPreenchidoTab(mskTermoAditivoRepresentante, tabPrincipal, 0) Then Exit Sub

      If CDbl(mskTermoAditivoRepresentante.Text) = 0 Then
        supSMsgBox("O CPF do Representante não pode ser zerado.", 48)
        supVoltaCampoComSSTab(tabPrincipal, mskTermoAditivoRepresentante, 0)
        Exit Sub
      End If

      ' Valida se o Representante está cadastrado ou vigente
      If Not funValidaRepresentante(glfTermoAditivo.cdFornecedor, mskTermoAditivoRepresentante, glfTermoAditivo.dtTermoAditivo, "Termo Aditivo", False, 0) Then
        supVoltaCampoComSSTab(tabPrincipal, mskTermoAditivoRepresentante, 0)
        Exit Sub
      End If

      ' The unformatted digits are compared with glfTermoAditivo.nrCNPJCPF before the CPF mask is
      ' applied.
      If StrComp(glfTermoAditivo.nrCNPJCPF, mskTermoAditivoRepresentante.Text) <> 0 Then
        HouveAlteracao = True
      End If
      mskTermoAditivoRepresentante.Text = funFormataCPF(mskTermoAditivoRepresentante.Text)

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub flbContratoCadastroResponsavel_Click() Handles flbContratoCadastroResponsavel.Click
    Try
      ' Opens the member registration screen from the contract area, and any error goes to
      ' ExibeException.
      subChamaTelaIntegrante()
    Catch ex As Exception
      Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
    End Try
  End Sub
#End Region

#Region "Publicação Diário"
#End Region

End Class
