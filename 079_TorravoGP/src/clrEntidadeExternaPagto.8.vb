' Backs a data-entry screen for payments to an external entity, keyed by entity code, payment date
' and sequence number. Leitura loads the matching EntidadeExternaPagamento row into the form, or
' switches the form into new-record mode when no row exists. LimpaForm clears the form back one
' key level at a time. Both methods share the class-level glf* flags and totals, so they must be
' reset together to avoid one payment's figures leaking into the next.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum
Imports SULibrary
Imports SUControls

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Masked inputs and labels used by the screen; WithEvents lets handlers in this class react to
    ''' their change and focus events.
    ''' </summary>
    Public WithEvents txtvlINSSEmpresa As ISUMask
    Public WithEvents txtnrDependentes As ISUMask
    Public WithEvents txtvlPensao As ISUMask
    Public WithEvents txtvlContribuicaoIndividual As ISUMask
    Public WithEvents txtvlOutrasDeducoes As ISUMask
    Public WithEvents txtvlBaseIRRFAtual As ISUMask
    Public WithEvents txtvlIRRFOutrosPagtos As ISUMask
    Public WithEvents txtvlLiquido As ISUMask
    Public WithEvents txtAliquotaIRRF As ISUMask
    Public WithEvents txtAliquotaDescContrib As ISUMask
    Public WithEvents mskvlDespesasMateriais As ISUMask
    Public WithEvents mskvlBrutoIRRF As ISUMask
    Public WithEvents txtvlBaseIRRFOutros As ISUMask
    Public WithEvents txtvlDeducoesMateriais As ISUMask
    Public WithEvents txtAliquotaINSSEmpresa As ISUMask
    Public WithEvents txtvlDependente As ISUMask
    Public WithEvents txtVlrPIS As ISUMask
    Public WithEvents txtVlrIRPJ As ISUMask
    Public WithEvents txtVlrCofins As ISUMask
    Public WithEvents txtVlrCSLL As ISUMask
    Public WithEvents lbltotal As ISULabel
    Public WithEvents mskcdFilialPagamento As ISUMask
    Public WithEvents lbldsFilialPagamento As ISULabel
    Public WithEvents mskcdLocal As ISUMask
    Public WithEvents lbldsLocal As ISULabel
    Public WithEvents lbldsFormaPagamento As ISULabel
    Public WithEvents lblnmEntidade As ISULabel
    Public WithEvents txtPercISS As ISUMask
    Public WithEvents txtPercPIS As ISUMask
    Public WithEvents txtPercIRPJ As ISUMask
    Public WithEvents txtPercCofins As ISUMask
    Public WithEvents txtPercCSLL As ISUMask

    ''' <summary>
    ''' Expects entity, date and sequence to be already typed. It locks those key fields first, so
    ''' they stay fixed while a record is loaded or created.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset
        Dim rsCategoriaTrabalhador As DAORecordset

        On Error GoTo TrataErro

        ' Cleared to "not inserting" here, then set to True further down only when no payment row
        ' matches the key.
        glfInIncluir = 0
        glfPrivez = True
        mskcdEntidade.Enabled = False
        mskDtPagamento.Enabled = False
        msksqPagamento.Enabled = False
        cmdConsultaSequencia.Enabled = False
        cmdConsultaDataPagamento.Enabled = False

        ' Builds the composite-key query. The date is rewritten as mm/dd/yyyy inside # delimiters,
        ' the date-literal form this SQL expects. If the query cannot be opened, the pointer is
        ' restored and the method stops with the key fields still disabled.
        If Not supCreateRecordset("SELECT * " &
                              "FROM EntidadeExternaPagamento " &
                              "WHERE cdEntidade = " & Val(mskcdEntidade.Text) &
                                  String.Format(" AND dtPagamento = #{0}#",
                                         Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)) &
                                  String.Format(" AND sqPagamento = {0}",
                                         Val(msksqPagamento.Text)),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorDinamico, glbPlataforma, rs) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Looks up the entity only when its worker category is one of the listed codes. An empty
        ' result therefore means "not in those categories", and that decides
        ' glfMostraGuiaTransporte below.
        If Not supCreateRecordset("SELECT cdCategoriaTrabalhador, tpInscricao " &
                                  "FROM EntidadeExterna " &
                                  "WHERE " &
                                      String.Format("cdEntidade = {0}", Val(mskcdEntidade.Text)) &
                                      "AND cdCategoriaTrabalhador in (15, 16, 18, 23, 25)",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorDinamico, glbPlataforma, rsCategoriaTrabalhador) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If
        If rsCategoriaTrabalhador.EOF Then
            glfMostraGuiaTransporte = False
        Else
            glfMostraGuiaTransporte = True
        End If
        ' The inscription type is read for every entity, whatever its category. The recordset's
        ' copy of it is available only for the listed categories.
        glfTpInscricao = BuscaDescricao("EntidadeExterna", CStr(Val(mskcdEntidade.Text)), "cdEntidade", "tpInscricao", "")
        ' txtvlDeducoesMateriais is enabled only for an entity in the listed categories whose
        ' tpInscricao is 1. This method never disables it again.
        If Not rsCategoriaTrabalhador.EOF Then
            If rsCategoriaTrabalhador("tpInscricao").Value = 1 Then
                txtvlDeducoesMateriais.Enabled = True
            End If
        End If
        ' No payment matches the key, so the form becomes a new record. Buttons are turned off and
        ' the first tab is shown. Every blank numeric field is filled with "0", so later
        ' calculations see zero instead of an empty string. LimpaForm leaves many of these fields
        ' as "".
        If rs.EOF Then
            glfInIncluir = True
            rs.Close()
            HabilitaBotoes(False)
            ' Lets pending UI messages run before the tab switch and the field defaults.
            DoEvents6()
            TrocaTab(picTabs, 0)
            If txtVlDescontoRAT.Text = "" Then
                txtVlDescontoRAT.Text = "0"
            End If

            If txtVlBruto.Text = "" Then
                txtVlBruto.Text = "0"
            End If
            If txtvlAdiantamento.Text = "" Then
                txtvlAdiantamento.Text = "0"
            End If
            If txtvlBaseOutrasEmp.Text = "" Then
                txtvlBaseOutrasEmp.Text = "0"
            End If

            If txtVlDescontoContrib.Text = "" Then
                txtVlDescontoContrib.Text = "0"
            End If
            If txtAliquotaDescContrib.Text = "" Then
                txtAliquotaDescContrib.Text = "0"
            End If
            If txtvlIRRF.Text = "" Then
                txtvlIRRF.Text = "0"
            End If
            If txtAliquotaIRRF.Text = "" Then
                txtAliquotaIRRF.Text = "0"
            End If
            If txtvlLiquido.Text = "" Then
                txtvlLiquido.Text = "0"
            End If
            If txtvlINSSEmpresa.Text = "" Then
                txtvlINSSEmpresa.Text = "0"
            End If
            If txtAliquotaINSSEmpresa.Text = "" Then
                txtAliquotaINSSEmpresa.Text = "0"
            End If
            If mskvlBrutoINSS.Text = "" Then
                mskvlBrutoINSS.Text = "0"
            End If
            If mskvlBrutoIRRF.Text = "" Then
                mskvlBrutoIRRF.Text = "0"
            End If
            If mskvlDespesasMateriais.Text = "" Then
                mskvlDespesasMateriais.Text = "0"
            End If

            If txtnrDependentes.Text = "" Then
                txtnrDependentes.Text = "0"
            End If
            If txtvlDependente.Text = "" Then
                txtvlDependente.Text = "0"
            End If
            If txtvlContribuicaoIndividual.Text = "" Then
                txtvlContribuicaoIndividual.Text = "0"
            End If
            If txtvlPensao.Text = "" Then
                txtvlPensao.Text = "0"
            End If
            If txtvlOutrasDeducoes.Text = "" Then
                txtvlOutrasDeducoes.Text = "0"
            End If
            If txtvlBaseIRRFAtual.Text = "" Then
                txtvlBaseIRRFAtual.Text = "0"
            End If
            If txtvlIRRFOutrosPagtos.Text = "" Then
                txtvlIRRFOutrosPagtos.Text = "0"
            End If
            If txtvlBaseIRRFOutros.Text = "" Then
                txtvlBaseIRRFOutros.Text = "0"
            End If

            If txtVlDescontoRAT.Text = "" Then
                txtvlBaseIRRFOutros.Text = "0"
            End If
            If txtAliquotaDescRAT.Text = "" Then
                txtAliquotaDescRAT.Text = "0"
            End If
            If txtVlrISS.Text = "" Then
                txtVlrISS.Text = "0"
            End If
            If txtPercISS.Text = "" Then
                txtPercISS.Text = "0"
            End If
            If txtVlrPIS.Text = "" Then
                txtVlrPIS.Text = "0"
            End If
            If txtPercPIS.Text = "" Then
                txtPercPIS.Text = "0"
            End If
            If txtVlrIRPJ.Text = "" Then
                txtVlrIRPJ.Text = "0"
            End If
            If txtPercIRPJ.Text = "" Then
                txtPercIRPJ.Text = "0"
            End If
            If txtVlrCofins.Text = "" Then
                txtVlrCofins.Text = "0"
            End If
            If txtPercCofins.Text = "" Then
                txtPercCofins.Text = "0"
            End If
            If txtVlrCSLL.Text = "" Then
                txtVlrCSLL.Text = "0"
            End If
            If txtPercCSLL.Text = "" Then
                txtPercCSLL.Text = "0"
            End If

            If mskvlOutrasEntidades.Text = "" Then
                mskvlOutrasEntidades.Text = "0"
            End If
            If mskVlTxExpediente.Text = "" Then
                mskVlTxExpediente.Text = "0"
            End If


            If mskvlAliquotaOutrasEntidades.Text = "" Then
                mskvlAliquotaOutrasEntidades.Text = "0"
            End If

            Exit Sub
        End If

        ' An existing payment was found. glfPrivez is set back to False before MostraDados fills
        ' the controls from rs.
        glfPrivez = False
        MostraDados(rs)

        ' The check is done on the text. A loaded RPA number that is non-empty and sorts above "0"
        ' locks the field, so that number cannot be edited.
        If mskNumRPA.Text <> "" And mskNumRPA.Text > "0" Then
            mskNumRPA.Enabled = False
        End If

        HabilitaBotoes(True)

        ' Both recordsets are closed only on this success path, after the data has been copied
        ' into the form.
        If Not rsCategoriaTrabalhador Is Nothing Then
            rsCategoriaTrabalhador.Close()
        End If

        If Not rs Is Nothing Then
            rs.Close()
        End If

        Exit Sub

' Any runtime error in the method comes here and is passed to TratarErro with its number and
' description.
TrataErro:
        TratarErro(Err.Number, Err.Description)

    End Sub

    ''' <summary>
    ''' Resets the form after a save, delete or cancel. Record-level buttons, the value grid and the
    ''' total label are cleared. Some amounts go back to "0" and others to "" (Leitura turns the
    ''' blanks into "0" when a new record starts). The rate, net and per-dependent fields are
    ''' disabled again.
    ''' </summary>
    Private Sub LimpaForm()
        glfLimpando = True
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        ' Shrinks the description/value array to a single element so it matches the cleared grid.
        ReDim glfDescricaoValores(0)
        tgrDescricaoValores.Clear()

        lbltotal.Caption = "Valor Total --> 0,00"
        mskNumRPA.Enabled = True
        mskNrContrato.Enabled = True
        txtdsServico.Text = ""
        mskcdFilialPagamento.Text = ""
        lbldsFilialPagamento.Caption = ""
        mskcdLocal.Text = ""
        lbldsLocal.Caption = ""
        mskcdFormaPagamento.Text = ""
        lbldsFormaPagamento.Caption = ""
        txtVlBruto.Text = "0"
        txtvlAdiantamento.Text = "0"
        txtvlBaseOutrasEmp.Text = ""
        txtVlDescontoContrib.Text = "0"
        txtAliquotaDescContrib.Text = ""
        txtvlIRRF.Text = "0"
        txtAliquotaIRRF.Text = ""
        txtvlLiquido.Text = ""
        txtvlINSSEmpresa.Text = ""
        ' The stored company amount is zeroed together with its text box, so no stale value stays
        ' behind it.
        glfVlEmpresa = 0
        txtAliquotaINSSEmpresa.Text = ""
        mskvlBrutoINSS.Text = ""
        mskvlBrutoIRRF.Text = ""
        mskvlDespesasMateriais.Text = ""
        txtnrDependentes.Text = ""
        txtvlDependente.Text = ""
        txtvlContribuicaoIndividual.Text = ""
        txtvlPensao.Text = ""
        txtvlOutrasDeducoes.Text = ""
        txtvlBaseIRRFAtual.Text = ""
        txtvlIRRFOutrosPagtos.Text = ""
        txtvlBaseIRRFOutros.Text = ""
        txtVlDescontoRAT.Text = "0"
        txtAliquotaDescRAT.Text = ""

        txtVlrISS.Text = "0"
        txtPercISS.Text = ""
        txtVlrPIS.Text = ""
        txtPercPIS.Text = ""
        txtVlrIRPJ.Text = ""
        txtPercIRPJ.Text = ""
        txtVlrCofins.Text = ""
        txtPercCofins.Text = ""
        txtVlrCSLL.Text = ""
        txtPercCSLL.Text = ""
        mskvlOutrasEntidades.Text = "0"
        mskvlAliquotaOutrasEntidades.Text = ""
        mskVlTxExpediente.Text = "0"
        mskcdEntidade.Enabled = True
        mskDtPagamento.Enabled = True
        cmdConsultaDataPagamento.Enabled = True
        msksqPagamento.Enabled = True
        cmdConsultaSequencia.Enabled = True

        txtAliquotaINSSEmpresa.Enabled = False
        txtAliquotaDescContrib.Enabled = False
        txtAliquotaIRRF.Enabled = False
        txtvlLiquido.Enabled = False
        txtvlDependente.Enabled = False

        ' Previous-value trackers are zeroed on every clear, whichever key level is reset below.
        glfVlTetoINSS = 0
        glfVlBrutoAnt = 0
        glfNrDependentesAnt = 0
        glfVlContribuicaoIndividualAnt = 0
        glfVlPensaoAnt = 0

        picIRRF.Enabled = True
        TrocaTab(picTabs, 0)

        ' Clears one key level per call, starting from the most specific one filled. Example:
        ' entity, date and sequence all filled. The first call clears only the sequence and
        ' focuses it. A second call finds the sequence empty, so it clears the date. A third call
        ' finds the date empty and clears the entity and its name.
        If mskDtPagamento.Text = "" Then
            mskcdEntidade.Text = ""
            lblnmEntidade.Caption = ""
            supVoltaCampo(mskcdEntidade)
        ElseIf msksqPagamento.Text = "" Then
            mskDtPagamento.Text = ""
            supVoltaCampo(mskDtPagamento)
        Else
            msksqPagamento.Text = ""
            mskNumRPA.Text = "0"
            ' The contract mask is cleared first and then given "0", so no leftover masked
            ' characters remain.
            mskNrContrato.Clear()
            mskNrContrato.Text = "0"
            msksqPagamento.Enabled = True
            ' The entity and date are kept, so every rate, ceiling and running total is zeroed
            ' here. The next sequence number then starts its calculations from nothing instead of
            ' from the previous payment's values.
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
            glfVlBaseOutrasEmpresasAnt = 0
            glfVlBaseOutrasEmpresas = 0
            glfVlDescontoContribMax = 0
            glfVlDescontoOutrasEmpresas = 0
            glfVlDescontoOutrosPagto = 0
            glfVl1 = 0
            glfVl2 = 0
            glfVlBaseOutEmprOutrosPagto = 0
            glfVlBrutoAnt = 0
            glfVlContribuicaoIndividualAnt = 0
            glfVlPensaoAnt = 0
            glfTotalPagto = 0
            glfXVlBruto = 0
            glfVlEmpresa = 0

            ' Focus goes back to the sequence field, ready for the next payment of the same entity
            ' and date.
            supVoltaCampo(msksqPagamento)
        End If
    End Sub

End Class
