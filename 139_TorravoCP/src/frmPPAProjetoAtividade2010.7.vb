' Builds a spreadsheet report of government actions and also handles the form's load, first paint
' and clear behaviour. The report reads action rows into the shared recordset snfProjetoAtividade.
' It then writes a title, a header row and one bordered row per action through the supXLS calls.
' FunRetornaColuna shifts column positions so the "Vinc." column exists only for PR
' municipalities. Form_Load fills the combo boxes according to the movement year and state and
' tags the form, so the first Form_Paint clears it once; the Limpa handler returns the controls to
' their search state.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Writes one header row and one data row per action, using the global UF and margin settings.
    ''' It clears the form when it finishes, or when there is nothing to print.
    ''' </summary>
    Private Sub ImprimeRelatorioProjetoAtividade()
        Dim loctdLinha As Integer
        Dim loclinDestino As String = ""
        Dim loclinProjetoAtividade As String = ""
        Dim loclinAssinatura As String = ""
        Dim locsql As String

        ' The last column index: PR adds the "Vinc." column, giving 11 columns; any other state
        ' gets 10. Title merges, borders and shading all span columns 1 to this value.
        If glbUFPrefeitura = "PR" Then
            loctdLinha = 11
        Else
            loctdLinha = 10
        End If

        ' The INNER JOIN drops actions whose product has no matching PPAProdutos row. The LEFT
        ' JOIN keeps actions without a government action type, leaving DESCRICAO null for them.
        locsql = " Select PPAProj.ID, PPAProj.cdDestino, PPAProj.cdvinculacao, PPAProj.cdProjetoAtividade, PPAProj.cdSubprojetoSubatividade, "
        locsql += " PPAProj.dsProjetoAtividade, PPAProj.dsObjetivo, PPAProj.dsDetAcao, PPAProj.cdProduto, PPAProj.dtAlteracao, "
        locsql += " PPAProd.dsProduto, TAG.DESCRICAO, PPAProj.inSituacao "
        locsql += " FROM PPAProjetoAtividade PPAProj "
        locsql += " INNER JOIN PPAProdutos PPAProd ON PPAProd.cdProduto = PPAProj.cdProduto "
        locsql += " LEFT JOIN TIPO_ACAO_GOVERNO TAG ON TAG.ID = PPAProj.ID_TIPO_ACAO_GOVERNO "
        ' The zero filters keep only action-level rows, so subprojects/subactivities never appear
        ' in this report.
        locsql += " WHERE PPAProj.cdChavePrimaria = 0 And PPAProj.cdSubprojetoSubatividade = 0 And PPAProd.cdChavePrimaria = 0 "
        ' Rows for the same destination and action are listed in change-date order, so repeated
        ' codes appear next to each other.
        locsql += " ORDER BY PPAProj.cdDestino, PPAProj.cdProjetoAtividade, PPAProj.cdSubprojetoSubatividade, PPAProj.dtAlteracao "

        ' When the recordset cannot be created, nothing else runs: no message, no cursor change
        ' and no form clear.
        If supCreateRecordset(locsql, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dinaset, glbPlataforma, snfProjetoAtividade) = True Then
            ' On an empty result the recordset is closed before the message and clear, because the
            ' method exits here.
            If snfProjetoAtividade.EOF Then
                snfProjetoAtividade.Close()
                supSMsgBox("M9999 - Não existem registros a serem impressos!", 48)
                supLimpaForm(Me)
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Layout directives are passed through to supXLSInicializaRelatorio unchanged.
            loclinDestino = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"

            ' The right header carries page "current of final" placeholders, then a carriage
            ' return, then date and time placeholders.
            loclinDestino = loclinDestino & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"

            ' If initialization fails, the recordset is still closed, and the cursor reset and
            ' form clear below still run.
            If Not supXLSInicializaRelatorio(loccdRelatorio, loclinDestino, True) Then
                snfProjetoAtividade.Close()
            Else
                ' Current sheet row, starting at 1. It is handed to supXLSPulaLinha after each
                ' block to move the writing position down.
                Dim loctdLinhaCount = 1

                supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, loctdLinhaCount, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSAgrupaCelulas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 0, False)
                supXLSPulaLinha(1, loctdLinhaCount)

                supXLSImprimeCelula("Relação Cadastral de Ações de Governo", loctdLinhaCount, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSAgrupaCelulas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 0, False)
                supXLSPulaLinha(1, loctdLinhaCount)

                ' loclinAssinatura is not assigned anywhere in this method, so this writes an
                ' empty merged row, followed by a two-row skip before the header.
                supXLSImprimeCelula(loclinAssinatura, loctdLinhaCount, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSAgrupaCelulas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 0, False)
                supXLSPulaLinha(2, loctdLinhaCount)

                ' Header captions go through FunRetornaColuna so they line up with the data
                ' columns. For example, outside PR "Descrição" lands in column 2 instead of 3.
                supXLSImprimeCelula("Ação", loctdLinhaCount, FunRetornaColuna(1, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                If glbUFPrefeitura = "PR" Then
                    supXLSImprimeCelula("Vinc.", loctdLinhaCount, FunRetornaColuna(2, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                End If

                supXLSImprimeCelula("Descrição", loctdLinhaCount, FunRetornaColuna(3, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Objetivo", loctdLinhaCount, FunRetornaColuna(4, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Detalhamento Ação", loctdLinhaCount, FunRetornaColuna(5, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Produto", loctdLinhaCount, FunRetornaColuna(6, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Alteração", loctdLinhaCount, FunRetornaColuna(7, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Descrição do Produto", loctdLinhaCount, FunRetornaColuna(8, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Tipo de Ação", loctdLinhaCount, FunRetornaColuna(9, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Situação", loctdLinhaCount, FunRetornaColuna(10, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("Localização do Gasto", loctdLinhaCount, FunRetornaColuna(11, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", False, 0)

                ' Borders and shading cover the whole header row from column 1 to loctdLinha. Only
                ' then does the row advance.
                supXLSPoeBordas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 12, 1, 0, 1, 1, 0, 0, 0)
                supXLSPintaCelulas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 15, 0)
                supXLSPulaLinha(1, loctdLinhaCount)

                While Not snfProjetoAtividade.EOF
                    ' The cancel flag is checked before each row; rows already written are still
                    ' finalized and saved below.
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' Builds the action code, e.g. cdDestino 3 and cdProjetoAtividade 7 give
                    ' "3.007".
                    loclinProjetoAtividade = snfProjetoAtividade("cdDestino").Value & "." & Format(snfProjetoAtividade("cdProjetoAtividade").Value, "000")

                    supXLSAjustaColuna(FunRetornaColuna(1, glbUFPrefeitura), 10)
                    ' The leading apostrophe makes the spreadsheet keep the code as text, so
                    ' "3.007" is not read as a number. Column 1 is used directly because
                    ' FunRetornaColuna(1, ...) is 1 for every state.
                    supXLSImprimeCelula("'" & loclinProjetoAtividade, loctdLinhaCount, 1, "C", 0, 0, "", 0, 0, "C", 0, "", True, 0)

                    If glbUFPrefeitura = "PR" Then
                        supXLSAjustaColuna(FunRetornaColuna(2, glbUFPrefeitura), 7)

                        ' Only values 2, 3 and 4 print a label; any other value leaves the Vinc.
                        ' cell blank but still bordered.
                        Select Case snfProjetoAtividade("cdvinculacao").Value
                            Case 2
                                supXLSImprimeCelula("FUNDEB", loctdLinhaCount, FunRetornaColuna(2, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", True, 0)
                            Case 3
                                supXLSImprimeCelula("FMS", loctdLinhaCount, FunRetornaColuna(2, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", True, 0)
                            Case 4
                                supXLSImprimeCelula("FMDCA", loctdLinhaCount, FunRetornaColuna(2, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", True, 0)
                        End Select
                    End If

                    supXLSAjustaColuna(FunRetornaColuna(3, glbUFPrefeitura), 37)
                    supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsProjetoAtividade").Value), loctdLinhaCount, FunRetornaColuna(3, glbUFPrefeitura), "J", 0, 0, "", 0, 0, "C", 0, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(4, glbUFPrefeitura), 37)
                    supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsObjetivo").Value), loctdLinhaCount, FunRetornaColuna(4, glbUFPrefeitura), "J", 0, 0, "", 0, 0, "C", 0, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(5, glbUFPrefeitura), 37)
                    supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsDetAcao").Value), loctdLinhaCount, FunRetornaColuna(5, glbUFPrefeitura), "J", 0, 0, "", 0, 0, "C", 0, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(6, glbUFPrefeitura), 6)
                    ' The field object itself is passed here and in the next product, type and
                    ' situation cells, not its Value as in the text columns above.
                    supXLSImprimeCelula(snfProjetoAtividade("cdProduto"), loctdLinhaCount, FunRetornaColuna(6, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 0, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(7, glbUFPrefeitura), 11)
                    ' The change date is converted through CStr and CDate6 before being written.
                    supXLSImprimeCelula(CDate6(CStr(snfProjetoAtividade("dtAlteracao").Value)), loctdLinhaCount, FunRetornaColuna(7, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 17, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(8, glbUFPrefeitura), 20)
                    supXLSImprimeCelula(snfProjetoAtividade("dsProduto"), loctdLinhaCount, FunRetornaColuna(8, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 17, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(9, glbUFPrefeitura), 11)
                    supXLSImprimeCelula(snfProjetoAtividade("DESCRICAO"), loctdLinhaCount, FunRetornaColuna(9, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 17, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(10, glbUFPrefeitura), 11)
                    ' The stored situation code is turned into display text by FunRetornaSituacao.
                    supXLSImprimeCelula(FunRetornaSituacao(snfProjetoAtividade("inSituacao").Value), loctdLinhaCount, FunRetornaColuna(10, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 17, "", True, 0)

                    supXLSAjustaColuna(FunRetornaColuna(11, glbUFPrefeitura), 18)
                    ' The location column issues one ConsultaBairrosPorAcao lookup per row, keyed
                    ' by the action's ID.
                    supXLSImprimeCelula(ConsultaBairrosPorAcao(snfProjetoAtividade("ID").Value), loctdLinhaCount, FunRetornaColuna(11, glbUFPrefeitura), "C", 0, 0, "", 0, 0, "C", 17, "", True, 0)

                    ' Each data row gets borders across all used columns before the row advances.
                    supXLSPoeBordas(loctdLinhaCount, 1, loctdLinhaCount, loctdLinha, 11, 1, 0, 1, 1, 0, 0, 0)
                    supXLSPulaLinha(1, loctdLinhaCount)

                    snfProjetoAtividade.MoveNext()
                End While

                ' Page margins and orientation come from the global settings; the final argument
                ' is passed as 90.
                supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 90)

                supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

                snfProjetoAtividade.Close()
            End If

            ' Reached both after a finished report and after a failed initialization, so the
            ' hourglass never stays on in either case.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Maps a logical column (1 to 11) to its sheet column. PR keeps the number unchanged;
    ''' elsewhere 1 stays 1 and every other column moves left by one, e.g. 11 becomes 10. Logical
    ''' column 2 would also become 1, but it is only requested for PR.
    ''' </summary>
    Private Function FunRetornaColuna(parColuna As Integer, parUFPrefeitura As String) As Integer
        If parUFPrefeitura = "PR" Then
            FunRetornaColuna = parColuna
        Else
            Select Case parColuna
                Case 1
                    FunRetornaColuna = 1
                Case Else
                    FunRetornaColuna = parColuna - 1
            End Select

        End If
    End Function

    ''' <summary>
    ''' Returns the form to search mode. Key fields (destination, action, subproject, date) are
    ''' enabled and cleared; descriptive fields and combos are disabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            mskcdProduto.Visible = True
            lblUnidade.Visible = True
            mskcdProduto.Clear()
        End If

        ' The linkage combo is reset only for PR from the year threshold on; otherwise it keeps
        ' its current selection.
        If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 Then
            cboVinculadoFundef.ListIndex = 0
        End If

        mskcdDestino.Enabled = True
        mskcdDestino.Clear()
        lbldsDestino.Caption = ""
        mskcdProjAtividade.Enabled = True
        mskcdProjAtividade.Clear()
        lbldaProjAtividade.Caption = ""
        lbldaProjAtividade.Enabled = True

        ' Whitespace is removed before comparing, so "Subprojeto Subatividade" also matches. Both
        ' branches enable the subproject field, but only this one clears it.
        If Replace(Trim(txtTipoOpcao.Text), " ", "") = "SubprojetoSubatividade" Then
            mskcdSubProjeto.Enabled = True
            mskcdSubProjeto.Clear()
        Else
            mskcdSubProjeto.Enabled = True
        End If
        txtdsProjAtividade.Clear()
        txtdsObjetivo.Clear()
        ' The situation combo is reset and enabled here, then disabled again further down.
        cboSituacao.ListIndex = 0
        cboSituacao.Enabled = True
        cboAvaliarSituacaoLiquidacaoEmp.ListIndex = 0
        mskdtAlteracao.Enabled = True
        mskdtAlteracao.Clear()
        cmdBuscaDatas.Enabled = True
        ' Saving and deleting stay off until a record is loaded; printing stays available.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        txtdsDetalhamento.Clear()
        txtdsDetalhamento.Visible = True
        lblUnidade.Caption = "Unidade de Medida: "
        ' These captions replace the ones Form_Load set, and the detail caption becomes
        ' "Detalhamento Ação" whatever the option text.
        txtdsProjAtividade.Caption = "Descrição"
        txtdsObjetivo.Caption = "Objetivo"
        txtdsDetalhamento.Caption = "Detalhamento Ação"
        cboVinculadoFundef.Enabled = False
        txtdsProjAtividade.Enabled = False
        txtdsObjetivo.Enabled = False
        txtdsDetalhamento.Enabled = False
        mskcdProduto.Enabled = False
        cboSituacao.Enabled = False
        cboAvaliarSituacaoLiquidacaoEmp.Enabled = False
        lblUnidade.Enabled = False
        lblSituacao.Enabled = False
        lblVinculadoFundef.Enabled = False
        lbldsDestino.Enabled = True
        supVoltaCampo(mskcdDestino)
        ' The region tab is hidden first and shown again only when UtilizaCadastroDeRegiao returns
        ' True, with its tree emptied.
        tabGeral.TabVisible(1) = False
        If UtilizaCadastroDeRegiao() Then
            tabGeral.TabVisible(1) = True
            trvRegiao.Nodes.Clear()
        End If

        mskTipoAcaoGoverno.Clear()
        mskTipoAcaoGoverno.Enabled = False

        tabGeral.Tab = 0
        ' Resetting the ID keeps a previously loaded action's ID from carrying over after the
        ' clear.
        glfProjetoAtividadeID = 0
    End Sub

    ''' <summary>
    ''' Sets permissions, layout and combo contents; combo items depend on the movement year and on
    ''' the state being PR.
    ''' </summary>
    Private Sub Form_Load()
        subPoeHelpContexIdObjetos(Me)
        glfPrimeiraVez = True
        ' The "#LIMPAR#" tag defers the first supLimpaForm call to Form_Paint.
        Me.Tag = "#LIMPAR#"
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, True, False)
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, True, False)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        cboSituacao.AddItem("Nova", -1)
        cboSituacao.AddItem("Em Andamento", -1)
        cboAvaliarSituacaoLiquidacaoEmp.AddItem("Não", -1)
        cboAvaliarSituacaoLiquidacaoEmp.AddItem("Sim", -1)
        ' Newer movement years get a wider combo with named linkages; PR adds more options at
        ' later year thresholds. Older years only offer "Não"/"Sim".
        If Year(glbDtMovimento) >= 2007 Then
            lblVinculadoFundef.Caption = "Vinculado:"
            cboVinculadoFundef.Width = 1580
            cboVinculadoFundef.AddItem("Sem Vinculação", -1)
            cboVinculadoFundef.AddItem("FUNDEB", -1)
            If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2010 Then
                cboVinculadoFundef.AddItem("FMS", -1)
                cboVinculadoFundef.AddItem("FMDCA", -1)
                If Year(glbDtMovimento) >= 2015 Then
                    cboVinculadoFundef.Width = 3960
                    cboVinculadoFundef.AddItem("Política Municipal de Resíduos Sólidos", -1)
                End If
            End If
        Else
            cboVinculadoFundef.AddItem("Não", -1)
            cboVinculadoFundef.AddItem("Sim", -1)
        End If
        ' Every branch above adds at least two items, so index 0 always exists here.
        cboVinculadoFundef.ListIndex = 0
        lblUnidade.Visible = False
        txtdsDetalhamento.Visible = True
        If mskcdProduto.Visible Then
            lblUnidade.Visible = True
        End If
        txtdsProjAtividade.Caption = "Descrição/Título"
        txtdsObjetivo.Caption = "Objetivo/Finalidade"
        ' For subprojects/subactivities the liquidation evaluation label and combo are hidden.
        If Replace(Trim(txtTipoOpcao.Text), " ", "") = "SubprojetoSubatividade" Then
            txtdsDetalhamento.Caption = "Detalhamento Subação"
            lblDescAvaliacaoLiquidacao.Visible = False
            cboAvaliarSituacaoLiquidacaoEmp.Visible = False
        Else
            txtdsDetalhamento.Caption = "Detalhamento Ação"
        End If
        fraAcoes.Enabled = True
        subAjustaPermissoesBarraBotoesTela(sbbButtonBar)
        funAbreBancoDadosSQL_LOA(0, 0)
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after load, then removes the tag so later repaints
    ''' keep the user's input. glfPrimeiraVez is set to False on every paint.
    ''' </summary>
    Private Sub Form_Paint()
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
        glfPrimeiraVez = False
    End Sub
End Class
