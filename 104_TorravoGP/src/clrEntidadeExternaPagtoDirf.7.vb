' Loads and resets the screen for one payment to an external entity, keyed by entity code, payment
' date and sequence. Leitura locks the key fields and reads the payment row and the entity's
' category-13 row. With no payment row it switches to include mode and puts zero in blank amount
' fields; with a row it fills the screen through MostraDados. LimpaForm unlocks the keys, clears
' amounts and resets the form-level calculation variables. Both methods share the glf* flags, such
' as glfInIncluir and glfprivez.
Imports VBLibrary
Imports SULibrary

Partial Public Class clrEntidadeExternaPagtoDirf
  Inherits SULibrary.SUControlador

#Region "Variaveis Globais"
#End Region

#Region "Leitura"
  Private Sub Leitura()

    ' glfprivez starts True here and becomes False only when an existing payment is found, so
    ' later code can tell a new record from a loaded one.
    glfInIncluir = 0
    glfprivez = True
    ' The three key fields and their lookup buttons stay locked while a record is on screen;
    ' LimpaForm is what enables them again.
    Me.mskcdEntidade.Enabled = False
    Me.mskDtPagamento.Enabled = False
    Me.msksqPagamento.Enabled = False
    Me.cmdConsultaSequencia.Enabled = False
    Me.cmdConsultaDataPagamento.Enabled = False

    ' The SQL is built by concatenation: Val turns empty or non-numeric key text into 0, so entity
    ' text "12" gives "cdEntidade = 12" and blank text gives 0. The date is reformatted
    ' month-first and wrapped in # as a date literal.
    If Not supCreateRecordset("SELECT * " & vbCrLf & _
                          "  FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf & _
                          " WHERE cdEntidade  = " & Val(Me.mskcdEntidade.Text) & vbCrLf & _
                          "   AND dtPagamento =#" & Format6(Me.mskDtPagamento.Text, "mm/dd/yyyy") & "#" & vbCrLf & _
                          "   AND sqPagamento = " & Val(Me.msksqPagamento.Text), _
                             0, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             dbdOpenDynaset, _
                             glbPlataforma, _
                             Me.snpPagamento) Then
      ' If the query fails, the cursor is reset and the method leaves early, so the key fields
      ' remain disabled.
      Screen6.MousePointer = 0
      Exit Sub

    End If

    ' Only category 13 is looked up. Whether a row exists decides the transport-guide flag below
    ' and whether the material-deductions field can be edited.
    If Not supCreateRecordset("SELECT cdCategoriaTrabalhador, tpInscricao " & vbCrLf & _
                             "  FROM ENTIDADEEXTERNAOUTROS " & vbCrLf & _
                             " WHERE cdEntidade = " & Val(Me.mskcdEntidade.Text) & vbCrLf & _
                             "   AND cdCategoriaTrabalhador IN (13)", _
                             0, _
                             glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             dbdOpenDynaset, _
                             glbPlataforma, _
                             Me.snpCategoriaTrabalhador) Then

      Screen6.MousePointer = 0
      Exit Sub

    End If

    ' glfMostraGuiaTransporte is True exactly when the entity has a category-13 row.
    If Me.snpCategoriaTrabalhador.EOF Then
      glfMostraGuiaTransporte = False
    Else
      glfMostraGuiaTransporte = True
    End If

    If Not Me.snpCategoriaTrabalhador.EOF Then
      ' Only the current (first) row's tpInscricao is tested. A value of 1 enables the
      ' material-deductions field; any other value leaves its enabled state unchanged.
      If Me.snpCategoriaTrabalhador("tpInscricao").Value = 1 Then
        txtvlDeducoesMateriais.Enabled = True
      End If
    End If

    ' No matching payment means a new record: glfInIncluir is set and the empty payment recordset
    ' is closed.
    If Me.snpPagamento.EOF Then
      glfInIncluir = True
      Me.snpPagamento.Close()
      Call HabilitaBotoes(False)
      DoEvents6()

      ' Include mode always opens on the first tab.
      Call TrocaTab(Me.picTabs, 0)
      ' Each blank amount or rate field gets "0" so numeric handling finds a value. Text already
      ' in a field is kept, so anything typed before the key lookup survives.
      If Me.txtVlDescontoRAT.Text = "" Then
        Me.txtVlDescontoRAT.Text = "0"
      End If

      If Me.txtVlBruto.Text = "" Then
        Me.txtVlBruto.Text = "0"
      End If

      If Me.txtvlAdiantamento.Text = "" Then
        Me.txtvlAdiantamento.Text = "0"
      End If

      If Me.txtvlBaseOutrasEmp.Text = "" Then
        Me.txtvlBaseOutrasEmp.Text = "0"
      End If

      If Me.txtVlDescontoContrib.Text = "" Then
        Me.txtVlDescontoContrib.Text = "0"
      End If

      If Me.txtAliquotaDescContrib.Text = "" Then
        Me.txtAliquotaDescContrib.Text = "0"
      End If

      If Me.txtvlIRRF.Text = "" Then
        Me.txtvlIRRF.Text = "0"
      End If

      If Me.txtAliquotaIRRF.Text = "" Then
        Me.txtAliquotaIRRF.Text = "0"
      End If

      If Me.txtvlLiquido.Text = "" Then
        Me.txtvlLiquido.Text = "0"
      End If

      If Me.txtvlINSSEmpresa.Text = "" Then
        Me.txtvlINSSEmpresa.Text = "0"
      End If

      If Me.txtAliquotaINSSEmpresa.Text = "" Then
        Me.txtAliquotaINSSEmpresa.Text = "0"
      End If

      If Me.mskvlBrutoINSS.Text = "" Then
        Me.mskvlBrutoINSS.Text = "0"
      End If

      If Me.mskvlBrutoIRRF.Text = "" Then
        Me.mskvlBrutoIRRF.Text = "0"
      End If

      If Me.mskvlDespesasMateriais.Text = "" Then
        Me.mskvlDespesasMateriais.Text = "0"
      End If

      If Me.txtnrDependentes.Text = "" Then
        Me.txtnrDependentes.Text = "0"
      End If

      If Me.txtvlDependente.Text = "" Then
        Me.txtvlDependente.Text = "0"
      End If

      If Me.txtvlContribuicaoIndividual.Text = "" Then
        Me.txtvlContribuicaoIndividual.Text = "0"
      End If

      If Me.txtvlPensao.Text = "" Then
        Me.txtvlPensao.Text = "0"
      End If

      If Me.txtvlOutrasDeducoes.Text = "" Then
        Me.txtvlOutrasDeducoes.Text = "0"
      End If

      If Me.txtvlBaseIRRFAtual.Text = "" Then
        Me.txtvlBaseIRRFAtual.Text = "0"
      End If

      If Me.txtvlIRRFOutrosPagtos.Text = "" Then
        Me.txtvlIRRFOutrosPagtos.Text = "0"
      End If

      If Me.txtvlBaseIRRFOutros.Text = "" Then
        Me.txtvlBaseIRRFOutros.Text = "0"
      End If

      If Me.txtVlDescontoRAT.Text = "" Then
        Me.txtVlDescontoRAT.Text = "0"
      End If
      If Me.txtAliquotaDescRAT.Text = "" Then
        Me.txtAliquotaDescRAT.Text = "0"
      End If

      If Me.txtVlrISS.Text = "" Then
        Me.txtVlrISS.Text = "0"
      End If

      If Me.txtPercISS.Text = "" Then
        Me.txtPercISS.Text = "0"
      End If

      If Me.txtVlrPIS.Text = "" Then
        Me.txtVlrPIS.Text = "0"
      End If

      If Me.txtPercPIS.Text = "" Then
        Me.txtPercPIS.Text = "0"
      End If

      If Me.txtVlrIRPJ.Text = "" Then
        Me.txtVlrIRPJ.Text = "0"
      End If

      If Me.txtPercIRPJ.Text = "" Then
        Me.txtPercIRPJ.Text = "0"
      End If

      If Me.txtVlrCofins.Text = "" Then
        Me.txtVlrCofins.Text = "0"
      End If

      If Me.txtPercCofins.Text = "" Then
        Me.txtPercCofins.Text = "0"
      End If

      If Me.txtVlrCSLL.Text = "" Then
        Me.txtVlrCSLL.Text = "0"
      End If

      If Me.txtPercCSLL.Text = "" Then
        Me.txtPercCSLL.Text = "0"
      End If

      If Me.mskvlOutrasEntidades.Text = "" Then
        Me.mskvlOutrasEntidades.Text = "0"
      End If

      If Me.mskVlTxExpediente.Text = "" Then
        Me.mskVlTxExpediente.Text = "0"
      End If

      If Me.mskvlAliquotaOutrasEntidades.Text = "" Then
        Me.mskvlAliquotaOutrasEntidades.Text = "0"
      End If


    Else

      ' An existing payment was found; its values replace whatever is on screen.
      glfprivez = False

      'Move dados da tabela para tela Pagamento
      Call MostraDados()

      ' This is a string comparison, so "7" locks the RPA number and "0" leaves it editable. A
      ' record that already has an RPA number keeps it.
      If Me.mskNumRPA.Text <> "" And Me.mskNumRPA.Text > "0" Then
        Me.mskNumRPA.Enabled = False
      End If
      Me.snpCategoriaTrabalhador.Close()

      Call HabilitaBotoes(False)
    End If


    Exit Sub


  End Sub

#End Region

#Region "Limpa Formulário"

  ''' <summary>
  ''' glfLimpando is set to True at the start and is not reset by this method.
  ''' </summary>
  Private Sub LimpaForm()

    glfLimpando = True

    ' Save and Delete are disabled whenever the form is cleared.
    sbbButtonBar.Buttons("Grava").Enabled = False
    sbbButtonBar.Buttons("Exclui").Enabled = False

    ' ReDim to 0 leaves a one-element array, and the grid built from it is emptied with it.
    ReDim glfDescricaoValores(0)
    Me.tgrDescricaoValores.Clear()


    ' The total caption uses a comma as the decimal separator, matching the screen's number
    ' format.
    Me.lbltotal.Caption = "Valor Total --> 0,00"

    Me.mskNumRPA.Enabled = True
    Me.mskNrContrato.Enabled = True

    Me.txtdsServico.Clear()

    Me.mskcdFilialPagamento.Clear()
    Me.mskcdFilialPagamento.Description = ""

    Me.mskcdLocal.Clear()
    Me.mskcdLocal.Description = ""

    Me.mskcdFormaPagamento.Clear()
    Me.mskcdFormaPagamento.Description = ""

    ' Some amounts are set to "0" and others are only cleared. Leitura later turns the blank ones
    ' into "0" in include mode.
    Me.txtVlBruto.Text = "0"
    Me.txtvlAdiantamento.Text = "0"
    Me.txtvlBaseOutrasEmp.Clear()
    Me.txtVlDescontoContrib.Text = "0"
    Me.txtAliquotaDescContrib.Clear()
    Me.txtvlIRRF.Text = "0"
    Me.txtAliquotaIRRF.Clear()

    Me.txtvlLiquido.Clear()
    Me.txtvlINSSEmpresa.Clear()
    glfVlEmpresa = 0
    Me.txtAliquotaINSSEmpresa.Clear()
    Me.mskvlBrutoINSS.Clear()
    Me.mskvlBrutoIRRF.Clear()
    Me.mskvlDespesasMateriais.Clear()
    Me.txtnrDependentes.Clear()
    Me.txtvlDependente.Clear()
    Me.txtvlContribuicaoIndividual.Clear()
    Me.txtvlPensao.Clear()
    Me.txtvlOutrasDeducoes.Clear()
    Me.txtvlBaseIRRFAtual.Clear()
    Me.txtvlIRRFOutrosPagtos.Clear()
    Me.txtvlBaseIRRFOutros.Clear()

    Me.txtVlDescontoRAT.Text = "0"
    Me.txtAliquotaDescRAT.Clear()
    Me.txtVlrISS.Text = "0"
    Me.txtPercISS.Clear()
    Me.txtVlrPIS.Clear()
    Me.txtPercPIS.Clear()
    Me.txtVlrIRPJ.Clear()
    Me.txtPercIRPJ.Clear()
    Me.txtVlrCofins.Clear()
    Me.txtPercCofins.Clear()
    Me.txtVlrCSLL.Clear()
    Me.txtPercCSLL.Clear()
    Me.mskvlOutrasEntidades.Text = "0"
    Me.mskvlAliquotaOutrasEntidades.Clear()
    Me.mskVlTxExpediente.Text = "0"

    Me.mskcdEntidade.Enabled = True
    Me.mskDtPagamento.Enabled = True
    Me.cmdConsultaDataPagamento.Enabled = True
    Me.msksqPagamento.Enabled = True
    Me.cmdConsultaSequencia.Enabled = True
    ' Rates, net value and dependent amount are disabled for direct typing; only the keys are
    ' re-enabled here.
    Me.txtAliquotaINSSEmpresa.Enabled = False
    Me.txtAliquotaDescContrib.Enabled = False
    Me.txtAliquotaIRRF.Enabled = False
    Me.txtvlLiquido.Enabled = False
    Me.txtvlDependente.Enabled = False

    ' These previous-value trackers are zeroed on every clear, whichever key field is reset below.
    glfVlTetoINSS = 0
    glfvlBrutoAnt = 0
    glfnrDependentesAnt = 0
    glfvlContribuicaoIndividualAnt = 0
    glfvlPensaoAnt = 0
    Me.picIRRF.Enabled = True

    Call TrocaTab(Me.picTabs, 0)

    ' Clearing happens one key at a time. With no date, the entity is cleared and gets focus. With
    ' a date but no sequence, the date is cleared. With all three filled, only the sequence is
    ' cleared and the full calculation state is reset, so another sequence can be entered for the
    ' same entity and date.
    If Me.mskDtPagamento.Text = "" Then
      Me.mskcdEntidade.Clear()
      Me.mskcdEntidade.Description = ""
      Call supVoltaCampo(Me.mskcdEntidade)
    ElseIf Me.msksqPagamento.Text = "" Then
      Me.mskDtPagamento.Clear()
      Call supVoltaCampo(Me.mskDtPagamento)
    Else
      Me.msksqPagamento.Clear()
      ' The RPA number and contract number go back to "0", not blank.
      Me.mskNumRPA.Text = "0"
      Me.mskNrContrato.Clear()
      Me.mskNrContrato.Text = "0"
      Me.msksqPagamento.Enabled = True
      ' The rates, discount ceilings and per-tax strings are reset only in this branch, where a
      ' whole payment was on screen.
      glfValorDescontoTetoLimite = False
      glfVlDesconto = 0
      glfVlTetoINSS = 0
      glfVlCalculado = 0
      glfAliquotaDescContrib = 0
      glfAliquotaDescRAT = 0
      glfAliquotaISS = 0
      glfAliquotaPIS = 0
      glfAliquotaIRPJ = 0
      glfAliquotaCofins = 0
      glfAliquotaCSLL = 0
      glfAliquotaOutrasEntidades = 0
      glfAliquotaINSS = 0
      glfAliquotaIRRF = 0
      glfDescRAT = 0
      glfVlDescontoContribAnt = 0
      glfvlBaseOutrasEmpresasAnt = 0
      glfvlBaseOutrasEmpresas = 0
      glfVlDescontoContribMax = 0
      glfVlDescontoOutrasEmpresas = 0
      glfVlDescontoOutrosPagto = 0
      glfVl1 = 0
      glfVl2 = 0
      glfVl3 = 0
      glfvlBaseOutEmprOutrosPagto = 0
      glfvlBrutoAnt = 0
      glfvlContribuicaoIndividualAnt = 0
      glfvlPensaoAnt = 0
      glfvlRAT = ""
      glfvlISS = ""
      glfvlPIS = ""
      glfvlIRPJ = ""
      glfvlCofins = ""
      glfvlCSLL = ""
      glfTotalPagto = 0
      glfxVlBruto = 0
      glfVlEmpresa = 0
      Call supVoltaCampo(Me.msksqPagamento)

    End If

    Exit Sub


  End Sub

#End Region


#Region "Declarações SULibrary"
  ''' <summary>
  ''' WithEvents lets Handles clauses in this class bind to these masked controls. Leitura and
  ''' LimpaForm read and write their Text.
  ''' </summary>
  Public WithEvents txtnrDependentes As SUControls.ISUMask
  Public WithEvents txtvlPensao As SUControls.ISUMask
  Public WithEvents txtvlContribuicaoIndividual As SUControls.ISUMask
  Public WithEvents txtvlOutrasDeducoes As SUControls.ISUMask
  Public WithEvents txtvlBaseIRRFAtual As SUControls.ISUMask
  Public WithEvents txtvlIRRFOutrosPagtos As SUControls.ISUMask
  Public WithEvents txtvlLiquido As SUControls.ISUMask
  Public WithEvents txtAliquotaIRRF As SUControls.ISUMask
  Public WithEvents mskvlDespesasMateriais As SUControls.ISUMask
  Public WithEvents mskvlBrutoIRRF As SUControls.ISUMask
  Public WithEvents txtvlBaseIRRFOutros As SUControls.ISUMask
  ''' <summary>
  ''' Leitura enables this field only for tpInscricao 1, and LimpaForm never clears or disables it.
  ''' </summary>
  Public WithEvents txtvlDeducoesMateriais As SUControls.ISUMask
  Public WithEvents txtvlINSSEmpresa As SUControls.ISUMask
  Public WithEvents txtAliquotaINSSEmpresa As SUControls.ISUMask
  Public WithEvents txtvlDependente As SUControls.ISUMask
  Public WithEvents txtVlrPIS As SUControls.ISUMask
  Public WithEvents txtVlrIRPJ As SUControls.ISUMask
  Public WithEvents txtVlrCofins As SUControls.ISUMask
  Public WithEvents txtVlrCSLL As SUControls.ISUMask

#End Region


End Class
