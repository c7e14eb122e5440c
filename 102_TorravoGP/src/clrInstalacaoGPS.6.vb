' Sets up and reads a GPS installation form. On load it opens recordsets over Terceiro,
' PagamentoGps, ContribuicaoTerceiro and InstalacaoFpas, then fills the tab captions, combos and
' grid backing arrays, and finally selects the first tab. The first paint, guarded by locprivez,
' clears the form and calls LeituraInstalacaoGPS. Each grid's row count follows the upper bound of
' its backing array. LeituraFpas fills an Fpas description, and VerificaPagamentoTerceiros warns
' about third-party payments in the reference month.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador
    Public WithEvents PicRemuneracao As SUControls.ISUPictureBox
    Public WithEvents PicEndereco As SUControls.ISUPictureBox
    Public WithEvents PicGPSPendente As SUControls.ISUPictureBox
    Public WithEvents PicProcesso As SUControls.ISUPictureBox
    Public WithEvents Label5 As SUControls.ISULabel

    ''' <summary>
    ''' If any recordset fails to open, the default cursor is restored and the load stops before the
    ''' form is cleared or filled.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            ' Setting locprivez to 0 arms the one-time read that Form_Paint performs.
            locprivez = 0
            eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select * From Terceiro "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTerceiro) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            glbSQL = "Select * From PagamentoGps "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpPagamentoGPS) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            glbSQL = "Select * From ContribuicaoTerceiro "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpContribuicaoTerceiro) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

            glbSQL = "Select * From InstalacaoFpas "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpInstalacaoFpas) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub


            LimpaFormNovo(Me.Form)

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            ' Stores glbDtRef as dd/mm/yyyy text.
            locDtCompetencia = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)

            ' ReDim (4) gives indexes 0 to 4, and only 1 to 4 are filled. The & marks each
            ' caption's access-key letter.
            ReDim locTabItens(4)
            locTabItens(1) = "Parametri&zação"
            locTabItens(2) = "&Convênios"
            locTabItens(3) = "GPS Pen&dente"
            locTabItens(4) = "P&rocesso"

            PicRemuneracao.Visible = True
            PicGPSPendente.Visible = True
            PicEndereco.Visible = True
            PicProcesso.Visible = True

            'Preenche combo "Tipos ddas Atividades"
            CboTpAtividade.AddItem("Normal", -1)
            CboTpAtividade.AddItem("Rural", -1)

            'Preenche combo "Tipos ddo Produtor Rural"
            CboFpas620.AddItem("Sim", -1)
            CboFpas620.AddItem("Não", -1)

            'Preenche combo "Escolher o Critério de Pagamento"
            CboCriterioPagto.AddItem("Geral", -1)
            CboCriterioPagto.AddItem("Filial", -1)

            ' Empties the backing array and sets the grid to zero rows. IncluiNovaLinha then grows
            ' the array to upper bound 1, so the grid opens with one blank row.
            ReDim locMatrizFpasTerceiros(0)
            trgFpasTerceiros.Rows = 0
            trgFpasTerceiros.ColumnIndex = 1
            trgFpasTerceiros.Enabled = True
            IncluiNovaLinha()

            CboTpAtividade.ListIndex = 0
            ' A ListIndex of -1 leaves the payment criterion unselected.
            CboCriterioPagto.ListIndex = -1
            OptInGeraTrabalhador.Value = True
            OptInGeraTrabalhador.Text = "&" & glbNomeEmpresa
            Label5.Caption = "<-----Totais"

            glfclseSocialValida = New clseSocialValida
            glfclseSocialValida.CarregaItensCombo(cboTpProcessoRAT, "tpProc", " CD_ITEM IN (1,2) ")
            glfclseSocialValida.CarregaItensCombo(cboTpProcessoFAP, "tpProc", " CD_ITEM IN (1,2,4) ")

            ' Keeps the starting text of both process-type combos in form-level fields.
            glfTpProcessoRATAnterior = cboTpProcessoRAT.Text
            glfTpProcessoFAPAnterior = cboTpProcessoFAP.Text

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            TrocaTab(picTabs, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Function VerificaPagamentoTerceiros() As Boolean

        Dim lclsSql As String
        Dim msgPagto As Boolean
        Dim dtFim As String
        Dim rdPagamentoTerceiro As VBLibrary.DAORecordset

        ' Adds one month to glbDtRef and subtracts one day. When glbDtRef is the 1st of a month,
        ' this gives that month's last day, so the window covers the whole month.
        dtFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("M", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)


        lclsSql = "select f.cdMatricula From FICHAFINANCEIRA F"

        msgPagto = False

        ' Matches cedence history whose start or end date falls inside the window. The dates are
        ' written as #mm/dd/yyyy# literals.
        lclsSql = lclsSql & " inner join HISTORICOCEDENCIA h on ("
        lclsSql = lclsSql & "h.dtInicio BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#  and #" & VB6Methods.Format6(dtFim, "mm/dd/yyyy", 0, 0) & "#"
        lclsSql = lclsSql & " or h.dtFim BETWEEN #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#  and #" & VB6Methods.Format6(dtFim, "mm/dd/yyyy", 0, 0) & "#"
        lclsSql = lclsSql & ")"
        lclsSql = lclsSql & " inner join ENTIDADEEXTERNA e on (e.CdEntidade = h.cdEntidade)"
        lclsSql = lclsSql & " Where"
        lclsSql = lclsSql & " f.cdMatricula = h.cdMatricula AND "
        lclsSql = lclsSql & " f.sqContrato = h.sqContrato AND "
        lclsSql = lclsSql & " f.dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# And "
        ' Limits the check to entries for verba 1013 in the reference competence.
        lclsSql = lclsSql & " F.cdverba = 1013"

        ' A filled tomador code narrows the check to that entity. Val reads only the leading
        ' numeric part of the text.
        If mskcdTomador.Text <> "" Then
            lclsSql = lclsSql & " and h.cdEntidade = " & Val(Trim(mskcdTomador.Text))
        End If

        supCreateRecordset(lclsSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdPagamentoTerceiro)

        ' Any returned row shows the warning and makes the function return True. No rows means it
        ' returns False.
        If Not rdPagamentoTerceiro.EOF Then
            VB6Methods.MsgBox6("Existem pagamentos de terceiros em aberto.", MsgBoxStyle.Exclamation, Nothing)
            msgPagto = True
        End If

        rdPagamentoTerceiro.Close()

        VerificaPagamentoTerceiros = msgPagto

    End Function

    Public Sub Form_Paint()
        Try

            ' On the first paint locprivez is 0, so Not gives -1 (true). Setting it to -1 makes
            ' Not return 0 afterwards, so this block runs once.
            If Not locprivez Then
                locprivez = -1
                supLimpaForm(Form)
                CboTpAtividade.ListIndex = 0
                LeituraInstalacaoGPS()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Closes the Terceiro and PagamentoGps recordsets. On Error Resume Next ignores any error from
    ''' Close, so the unload goes ahead.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        snpTerceiro.Close()
        SnpPagamentoGPS.Close()
    End Sub

    ''' <summary>
    ''' Grows the array by one and sets the grid rows to the new upper bound. The new row's data
    ''' sits at that last index and starts with a blank percentage.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve locMatrizFpasTerceiros(VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1) + 1)
        trgFpasTerceiros.Rows = VB6ArrayMethods.UBound6(locMatrizFpasTerceiros, 1)
        locMatrizFpasTerceiros(trgFpasTerceiros.Rows).PcContribuicaoterceiro = " "
        trgFpasTerceiros.Refresh(0)

    End Sub
    ''' <summary>
    ''' Grows the pending-GPS array the same way and puts the cursor in column 1. It leaves the new
    ''' element's fields at their defaults.
    ''' </summary>
    Private Sub IncluiNovaLinhaGPSPendente()

        ReDim Preserve locMatrizGpsPendente(VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1) + 1)
        trgGPSPendente.Rows = VB6ArrayMethods.UBound6(locMatrizGpsPendente, 1)
        trgGPSPendente.ColumnIndex = 1
        trgGPSPendente.Refresh(0)

    End Sub

    Private Sub LeituraFpas()

        ' Val turns an empty mask into 0, so the query still runs.
        glbSQL = "Select * From Fpas Where CdFpas = " & Val(MskCdFpas.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpFpas) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub

        ' An empty result means the code is not registered: the user is warned, focus returns to
        ' the field if it is enabled, and the procedure exits. Otherwise DsFpas becomes the
        ' field's description.
        If SnpFpas.EOF Then
            supSMsgBox("Fpas não Cadastrado!", 48)
            If MskCdFpas.Enabled Then supVoltaCampo(MskCdFpas)
            SnpFpas.Close()
            Exit Sub
        Else
            MskCdFpas.Description = SnpFpas("DsFpas").Value
        End If

        SnpFpas.Close()

    End Sub

End Class
