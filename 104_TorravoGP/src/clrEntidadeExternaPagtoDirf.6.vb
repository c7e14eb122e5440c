Partial Public Class clrEntidadeExternaPagtoDirf
  Inherits SULibrary.SUControlador

  'Guarda a situação correta dos bits do campo "inStatus"

  'variável utilizada para armazenar o código da forma de pagamento anterior na tela.

  'variável utilizada para identificar se a forma de pagamento selecionada é CHEQUE_DEPOSITO_VISTA ou CHEQUE_DEPOSITO_POUPANCA [true] 
  'ou TRANSFERENCIA_CONTA_CORRENTE [false].

  Public WithEvents txtVlBruto As SUControls.ISUMask
  Public WithEvents txtvlAdiantamento As SUControls.ISUMask
  Public WithEvents txtvlIRRF As SUControls.ISUMask
  Public WithEvents mskvlOutrasEntidades As SUControls.ISUMask
  Public WithEvents picIRRF As SUControls.ISUPictureBox
  Public WithEvents txtVlrISS As SUControls.ISUMask

  ''' <summary>
  ''' Steps to a payment of the provider typed in mskcdEntidade, starting from the date and sequence
  ''' on screen, then shows it and locks the key fields. A non-numeric provider code becomes 0
  ''' through Val. The typed date goes into the SQL as a #month/day/year# literal, and the date
  ''' filter is left out when the field does not hold a valid date.
  ''' </summary>
  Public Sub cmdPrimeiroforma_Click()

    Try

      '11/07/2006
      '   Para pagamentos das verbas da 790 alteradas para sub-rotinas da 783 está sendo
      '   realizada uma verificação para garantir que a validação não está sendo 
      '   executada uma segunda vez.
      '
      '   Quando o usuário clicar no botão confirmação, chamar a validação e se for clicado
      '   em Cancelar no alerta de informação, será apresentado o alerta de erro e o botão Cancelar
      '   que vai chamar a validação novamente.
      '
      If ActiveControl IsNot cmdPrimeiroForma Then
        ' Only a click that leaves this button as the active control does any work; any other call
        ' returns without touching the screen.
        Exit Sub
      End If

      ' Disable o Botão
      cmdPrimeiroForma.Enabled = False
      Screen.MousePointer = vbHourglass

      ' -----------------------------------------------------------------------
      ' Cria o Recordset com os dados do próximo Pagamento
      If CriaRecordsetFormatado(
        "SELECT DISTINCT TOP 1 * " & vbNewLine &
        "                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
        "                            WHERE cdEntidade = {0}" & vbNewLine &
        "                            {1} " & vbNewLine &
        "                         ORDER BY dtPagamento, sqPagamento",
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
        glbPlataforma, TipoRecordset.trSoLeitura,
        snpPagamento,
        CDbl(Val(Me.mskcdEntidade.Text) _
        ) _
        , IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento =#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "") _
      ) = False Then
        ' On a failed query the pointer is reset here, and the Finally resets it again.
        Screen.MousePointer = 0
        Exit Sub
      End If

      ' Verifica se foi encontrado algum registro
      If (snpPagamento.EOF = True) Then

        ' -----------------------------------------------------------------------
        ' Procura o próximo elemento
        snpPagamento.Close()
        ' There is no payment on the typed date, so take the latest earlier date and the lowest
        ' sequence within it. With no valid date the filter is empty, so this finds nothing the
        ' first query missed.
        If CriaRecordsetFormatado(
          "SELECT DISTINCT TOP 1 * " & vbNewLine &
          "                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
          "                            WHERE cdEntidade = {0}" & vbNewLine &
          "                            {1} " & vbNewLine &
          "                         ORDER BY dtPagamento DESC, sqPagamento asc",
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
          glbPlataforma, TipoRecordset.trSoLeitura,
          snpPagamento,
          CDbl(Val(Me.mskcdEntidade.Text) _
          ) _
          , IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento <#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "") _
        ) = False Then
          Screen.MousePointer = 0
          Exit Sub
        End If

      ElseIf Val(Me.msksqPagamento.Text) = snpPagamento.Fields("sqPagamento").Value Then
        ' -----------------------------------------------------------------------
        ' Procura o próximo elemento
        snpPagamento.Close()
        ' The first payment of that date is the one already on screen, so move to the latest
        ' earlier date instead.
        If CriaRecordsetFormatado(
          "SELECT DISTINCT TOP 1 * " & vbNewLine &
          "                                 FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
          "                                WHERE cdEntidade = {0}" & vbNewLine &
          "                                {1} " & vbNewLine &
          "                             ORDER BY dtPagamento desc, sqPagamento asc",
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
          glbPlataforma, TipoRecordset.trSoLeitura,
          snpPagamento,
          CDbl(Val(Me.mskcdEntidade.Text) _
          ) _
          , IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento <#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "") _
        ) = False Then
          Screen.MousePointer = 0
          Exit Sub
        End If
      End If

      ' -----------------------------------------------------------------------

      ' Verifica se foi encontrado algum registro
      If (snpPagamento.EOF = True) Then
        ' There is nothing to move to, so the button is enabled again. Focus returns to the
        ' provider code while it is still editable, otherwise to the service description on the
        ' first tab, and the payment on screen stays.
        snpPagamento.Close()
        cmdPrimeiroForma.Enabled = True
        If mskcdEntidade.Enabled = True Then
          Call supVoltaCampo(mskcdEntidade)
        Else
          Call TrocaTab(Me.picTabs, 0)
          Call supVoltaCampo(txtdsServico)
        End If
        Exit Sub
      End If

      'GPE EXTERNA:
      MostraDados()

      'carrega os dados do PAGAMENTO EXTERNO
      Call Leitura()

      sbbButtonBar.Buttons.Item("Limpa").Enabled = True

      ' The shown payment is identified by provider, date and sequence, so these fields and their
      ' lookup buttons stay locked while it is on screen.
      mskcdEntidade.Enabled = False
      mskDtPagamento.Enabled = False
      msksqPagamento.Enabled = False
      cmdConsultaSequencia.Enabled = False
      cmdConsultaDataPagamento.Enabled = False

      Call TrocaTab(picTabs, 0)
      Call supVoltaCampo(txtdsServico)

      ' Enable o Botão
      cmdPrimeiroForma.Enabled = True

      ' Set to 0 only after a stored payment has been found and shown.
      glfInIncluir = 0

    Catch ex As Exception
      ' Any error goes to supTrataErro; the Finally still restores the mouse pointer, also after
      ' the early Exit Sub paths.
      supTrataErro(Err, vbNullString)
    Finally
      Screen.MousePointer = vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Moves to the payment after the one on screen: a higher sequence on the same date, or failing
  ''' that a payment on a later date.
  ''' </summary>
  Public Sub cmdProximoforma_Click()

    Try

      '11/07/2006
      '   Para pagamentos das verbas da 790 alteradas para sub-rotinas da 783 está sendo
      '   realizada uma verificação para garantir que a validação não está sendo 
      '   executada uma segunda vez.
      '
      '   Quando o usuário clicar no botão confirmação, chamar a validação e se for clicado
      '   em Cancelar no alerta de informação, será apresentado o alerta de erro e o botão Cancelar
      '   que vai chamar a validação novamente.
      '
      If ActiveControl IsNot cmdProximoForma Then
        Exit Sub
      End If

      ' Disable o Botão
      cmdProximoForma.Enabled = False
      Screen.MousePointer = vbHourglass

      If IsDate(Me.mskDtPagamento.Text) = False Then
        ' Without a valid date the search starts from 01/01/1900, so the date filter is always
        ' present. The first query then looks only at that date, and the fallback takes any later
        ' date. The field keeps this value afterwards.
        Me.mskDtPagamento.Text = "01" & "/" & "01" & "/" & "1900"
      End If

      ' -----------------------------------------------------------------------
      ' Cria o Recordset com os dados do próximo pagamento
      If CriaRecordsetFormatado(
        "SELECT DISTINCT TOP 1 * " & vbNewLine &
        "                            FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
        "                           WHERE cdEntidade = {0}" & vbNewLine &
        "                           {1} " & vbNewLine &
        "                             AND sqPagamento > {2}" & vbNewLine &
        "                        ORDER BY dtPagamento ASC, sqPagamento ASC",
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         glbPlataforma, TipoRecordset.trSoLeitura,
         snpPagamento,
        CDbl(Val(Me.mskcdEntidade.Text) _
        ), IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento = #" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "") _
           , CDbl(Val(Me.msksqPagamento.Text))
      ) = False Then
        Screen.MousePointer = 0

        Exit Sub
      End If

      '
      '-------------------------------------------------------------------------------
      '
      ' Verifica se foi encontrado algum registro

      If (snpPagamento.EOF = True) Then
        ' -----------------------------------------------------------------------
        ' Procura o próximo elemento
        snpPagamento.Close()

        ' There is no higher sequence on this date, so look for a payment dated after it.
        If CriaRecordsetFormatado(
          "SELECT DISTINCT TOP 1 * " & vbNewLine &
          "                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
          "                            WHERE cdEntidade = {0}" & vbNewLine &
          "                            {1}",
         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
         glbPlataforma, TipoRecordset.trSoLeitura,
         snpPagamento,
         CDbl(Val(Me.mskcdEntidade.Text) _
         ),
         IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento > #" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "") _
        ) = False Then
          Screen.MousePointer = 0
          Exit Sub
        End If

      End If


      ' Verifica se foi encontrado algum registro
      If (snpPagamento.EOF = True) Then
        'fim das varreduras
        snpPagamento.Close()
        cmdProximoForma.Enabled = True

        ' Same end-of-search handling as the other steps: focus goes to the provider code if
        ' editable, else to the service description.
        If mskcdEntidade.Enabled = True Then
          Call supVoltaCampo(mskcdEntidade)
        Else
          Call TrocaTab(Me.picTabs, 0)
          Call supVoltaCampo(txtdsServico)
        End If

        Exit Sub
      End If

      'GPE EXTERNA:
      MostraDados()

      'carrega os dados do PAGAMENTO EXTERNO
      Call Leitura()

      sbbButtonBar.Buttons.Item("Limpa").Enabled = True

      mskcdEntidade.Enabled = False
      mskDtPagamento.Enabled = False
      msksqPagamento.Enabled = False
      cmdConsultaSequencia.Enabled = False
      cmdConsultaDataPagamento.Enabled = False

      Call TrocaTab(picTabs, 0)
      Call supVoltaCampo(txtdsServico)

      ' Enable o Botão
      cmdProximoForma.Enabled = True

      glfInIncluir = 0

    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    Finally
      Screen.MousePointer = vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Shows the highest sequence on the typed date. If there is none, or that payment is already on
  ''' screen, it shows the earliest later date with its highest sequence.
  ''' </summary>
  Public Sub cmdUltimoforma_Click()

    Try

      '11/07/2006
      '   Para pagamentos das verbas da 790 alteradas para sub-rotinas da 783 está sendo
      '   realizada uma verificação para garantir que a validação não está sendo 
      '   executada uma segunda vez.
      '
      '   Quando o usuário clicar no botão confirmação, chamar a validação e se for clicado
      '   em Cancelar no alerta de informação, será apresentado o alerta de erro e o botão Cancelar
      '   que vai chamar a validação novamente.
      '
      If ActiveControl IsNot cmdUltimoForma Then
        Exit Sub
      End If

      ' Disable o Botão
      cmdUltimoForma.Enabled = False
      Screen.MousePointer = vbHourglass

      ' -----------------------------------------------------------------------
      ' Cria o Recordset com os dados do próximo Pagamento
      If CriaRecordsetFormatado(
        "SELECT DISTINCT TOP 1 * " & vbNewLine &
        "                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
        "                            WHERE cdEntidade = {0}" & vbNewLine &
        "                            {1} " & vbNewLine &
        "                         ORDER BY dtPagamento DESC, sqPagamento DESC",
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
        glbPlataforma, TipoRecordset.trSoLeitura,
        snpPagamento,
        CDbl(Val(Me.mskcdEntidade.Text) _
        ), IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento =#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "")
      ) = False Then
        Screen.MousePointer = 0
        Exit Sub
      End If

      '
      ' Verifica se foi encontrado algum registro
      If (snpPagamento.EOF = True) Then

        ' -----------------------------------------------------------------------
        ' Procura o próximo elemento
        snpPagamento.Close()

        ' Earliest date after the typed one, with the highest sequence within it.
        If CriaRecordsetFormatado(
          "SELECT DISTINCT TOP 1 * " & vbNewLine &
          "                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
          "                            WHERE cdEntidade = {0}" & vbNewLine &
          "                            {1} " & vbNewLine &
          "                        ORDER BY dtPagamento ASC, sqPagamento DESC",
          glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
          glbPlataforma, TipoRecordset.trSoLeitura,
          snpPagamento,
         CDbl(Val(Me.mskcdEntidade.Text) _
         ),
          IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento >#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "")
     ) = False Then
          Screen.MousePointer = 0
          Exit Sub
        End If

      ElseIf (Val(Me.msksqPagamento.Text) = snpPagamento.Fields("sqPagamento").Value) Then
        ' -----------------------------------------------------------------------
        ' Procura o próximo elemento
        If CriaRecordsetFormatado(
          "SELECT DISTINCT TOP 1 * " & vbNewLine &
          "                                 FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine &
          "                                WHERE cdEntidade = {0}" & vbNewLine &
          "                                {1} " & vbNewLine &
        "                             ORDER BY dtPagamento ASC, sqPagamento DESC",
   glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
   glbPlataforma, TipoRecordset.trSoLeitura,
   snpPagamento,
   CDbl(Val(Me.mskcdEntidade.Text) _
   ),
   IIf(IsDate(Me.mskDtPagamento.Text) = True, " AND dtPagamento >#" & Format(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#", "")
) = False Then
          Screen.MousePointer = 0
          Exit Sub
        End If

      End If


      If (snpPagamento.EOF = True) Then
        'fim das varreduras
        snpPagamento.Close()
        cmdUltimoForma.Enabled = True
        If mskcdEntidade.Enabled = True Then
          Call supVoltaCampo(mskcdEntidade)
        Else
          Call TrocaTab(Me.picTabs, 0)
          Call supVoltaCampo(txtdsServico)
        End If
        Exit Sub
      End If

      'GPE EXTERNA:
      MostraDados()

      'carrega os dados do PAGAMENTO EXTERNO
      Call Leitura()

      sbbButtonBar.Buttons.Item("Limpa").Enabled = True

      mskcdEntidade.Enabled = False
      mskDtPagamento.Enabled = False
      msksqPagamento.Enabled = False
      cmdConsultaSequencia.Enabled = False
      cmdConsultaDataPagamento.Enabled = False

      Call TrocaTab(picTabs, 0)
      Call supVoltaCampo(txtdsServico)

      ' Enable o Botão
      cmdUltimoForma.Enabled = True

      glfInIncluir = 0

    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    Finally
      Screen.MousePointer = vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Prepares the screen before any payment is loaded.
  ''' </summary>
  Public Sub Form_Load()

    Try

      Call ajustaPropriedadesPadrao(Me.Form)

      ' In the desktop environment the panels lose their borders, and picFrete is placed at top
      ' 400 and left 105.
      If supAmbienteDesktop() = True Then
        CObj(picCadastro).BorderStyle = 0
        CObj(picIRRF).BorderStyle = 0
        CObj(PicINSS).BorderStyle = 0
        CObj(picFrete).BorderStyle = 0
        CObj(picOutrosImpostos).BorderStyle = 0
        CObj(PicDescriminacaoValores).BorderStyle = 0
        CObj(picFrete).Top = 400
        CObj(picFrete).Left = 105
      End If

      Call TrocaTab(picTabs, 0)

      picCadastro.Visible = True
      picIRRF.Visible = True
      PicINSS.Visible = True
      ' picFrete starts hidden while the other panels are shown.
      picFrete.Visible = False
      picOutrosImpostos.Visible = True
      PicDescriminacaoValores.Visible = True

      Screen.MousePointer = vbHourglass

      ' Pay codes load under the hourglass pointer; the Finally restores it even if loading fails.
      Call CarregaVerbas()

      ' Every amount and rate field starts at "0" rather than blank, and txtVlBruto is also closed
      ' to typing.
      Me.txtVlBruto.Text = "0"
      Me.txtVlBruto.Enabled = False
      Me.txtvlAdiantamento.Text = "0"
      Me.txtVlDescontoContrib.Text = "0"
      Me.txtvlIRRF.Text = "0"
      Me.txtVlDescontoRAT.Text = "0"
      Me.txtAliquotaDescRAT.Text = "0"
      Me.txtVlrISS.Text = "0"
      Me.mskvlOutrasEntidades.Text = "0"
      Me.mskvlAliquotaOutrasEntidades.Text = "0"
      Me.mskVlTxExpediente.Text = "0"
      Me.mskNumRPA.Text = "0"
      ' The contract number is cleared first, then set to "0".
      Me.mskNrContrato.Clear()
      Me.mskNrContrato.Text = "0"

      ' The value-description array is cut back to a single element before the first line is
      ' added.
      ReDim glfDescricaoValores(0)
      Call IncluiLinhaDescricaoValor()

      'variável utilizada para armazenar o código da forma de pagamento anterior na tela.
      glbcdFormaPagamentoAnterior = 0

      'variável utilizada para identificar se a forma de pagamento selecionada é CHEQUE_DEPOSITO_VISTA ou CHEQUE_DEPOSITO_POUPANCA [true] 
      'ou TRANSFERENCIA_CONTA_CORRENTE [false].
      glbcdFormaPagamentoPessoaFisica = False

    Catch ex As Exception
      supTrataErro(Err, vbNullString)
    Finally
      Screen.MousePointer = vbDefault
    End Try

  End Sub

  ''' <summary>
  ''' Opens a query whose {0}, {1}, ... are filled with parValores (String.Format), with its database, connect,
  ''' platform, kind and recordset in the order this screen's navigation passes them.
  ''' </summary>
  Private Function CriaRecordsetFormatado(ByVal parSQL As String, ByVal parBanco As Object, ByVal parBancoODBC As Object, ByVal parPlataforma As Object,
                                          ByVal parTipo As TipoRecordset, ByRef parRecordset As DAORecordset, ByVal ParamArray parValores() As Object) As Boolean
    Return supCreateRecordset(String.Format(parSQL, parValores), 0, parBanco, parBancoODBC, parTipo, parPlataforma, parRecordset)
  End Function

End Class
