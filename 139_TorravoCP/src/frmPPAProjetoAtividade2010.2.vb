' Edits budget-plan action records stored in PPAProjetoAtividade, keyed by the destination, action
' and sub-action codes typed into the mask fields. Two query helpers find the nearest earlier or
' later change date for the current key. A date picker sends its filter to a lookup through the
' shared globals glbWhere and glbItemSelect and copies the chosen date back. Combo boxes get
' autocomplete and leave-time validation. Activation sets report parameters according to the
' form's mode, and unload closes the database.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm

#Region " Código gerado pelo SUVB DESIGNER "

    Public WithEvents tabGeral As SUControls.SUTab
    Public WithEvents tabGeral_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraAcoes As SUControls.SUFrame
    Public WithEvents cboVinculadoFundef As SUControls.SUComboBox
    Public WithEvents cboSituacao As SUControls.SUComboBox
    Public WithEvents cmdBuscaDatas As SUControls.SUFocusButton
    Public WithEvents mskcdProjAtividade As SUControls.SUMask
    Public WithEvents SpncdDestino As VBLibrary.VB6UpDown
    Public WithEvents txtdsObjetivo As SUControls.SUMask
    Public WithEvents mskcdSubProjeto As SUControls.SUMask
    Public WithEvents txtdsProjAtividade As SUControls.SUMask
    Public WithEvents mskcdProduto As SUControls.SUMask
    Public WithEvents mskcdDestino As SUControls.SUMask
    Public WithEvents txtdsDetalhamento As SUControls.SUMask
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents mskTipoAcaoGoverno As SUControls.SUMask
    Public WithEvents lblVinculadoFundef As SUControls.SULabel
    Public WithEvents lblUnidade As SUControls.SULabel
    Public WithEvents lbldaProjAtividade As SUControls.SULabel
    Public WithEvents lbldsDestino As SUControls.SULabel
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents tabGeral_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trvRegiao As SUControls.SUTreeView
    Public WithEvents sbbButtonBarRegiao As SUControls.SUButtonBar
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cboAvaliarSituacaoLiquidacaoEmp As SUControls.SUComboBox
    Public WithEvents lblDescAvaliacaoLiquidacao As SUControls.SULabel
#End Region

    ''' <summary>
    ''' Returns the latest dtAlteracao before the given date for the current key. When
    ''' parFiltrarMenorOuIgual is True, that date itself also counts. With parFiltrarSubAcao False,
    ''' only rows with sub-action code 0 are searched, which are the action-level rows. For stored
    ''' dates A &lt; B and input B, the strict form returns A and the inclusive form returns B.
    ''' </summary>
    Private Function funVerificaDataAnterior(pardtAlteracaoAtual As Date, Optional parFiltrarSubAcao As Boolean = True, Optional parFiltrarMenorOuIgual As Boolean = False) As Date
        Dim loctmpSQL As String
        Dim locDaorstDados As DAORecordset

        loctmpSQL = "SELECT MAX(dtAlteracao) dtAlteracao FROM PPAProjetoAtividade "
        ' Every query here is limited to rows whose cdChavePrimaria is 0.
        loctmpSQL = loctmpSQL & "WHERE cdChavePrimaria = 0"
        ' Val turns an empty or non-numeric mask into 0, so a blank field matches code-0 rows
        ' instead of raising an error.
        loctmpSQL = loctmpSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        loctmpSQL = loctmpSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)

        If parFiltrarSubAcao Then
            loctmpSQL = loctmpSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        Else
            loctmpSQL = loctmpSQL & " AND cdSubprojetoSubatividade = 0"
        End If

        If parFiltrarMenorOuIgual Then
            loctmpSQL = loctmpSQL & " AND dtAlteracao <= " & supRetornaDataSQL(pardtAlteracaoAtual)
        Else
            loctmpSQL = loctmpSQL & " AND dtAlteracao < " & supRetornaDataSQL(pardtAlteracaoAtual)
        End If

        ' Not yields 0 only when supCreateRecordset returns -1 (True), so the result is read only
        ' after the recordset opens.
        If (Not supCreateRecordset(loctmpSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.lngDaoUseODBCDirect, glbPlataforma, locDaorstDados)) = 0 Then
            If locDaorstDados.EOF Then
                funVerificaDataAnterior = pardtAlteracaoAtual
            Else
                ' MAX over no matching rows still returns one row holding NULL, so this branch is
                ' the usual "no earlier date" case. Returning the input date lets callers detect
                ' that case by comparing the result with their argument.
                If Not IsNull(locDaorstDados("dtAlteracao").Value) Then
                    funVerificaDataAnterior = locDaorstDados("dtAlteracao").Value
                Else
                    funVerificaDataAnterior = pardtAlteracaoAtual
                End If
            End If
            locDaorstDados.Close()
        End If

    End Function

    ''' <summary>
    ''' Mirror of funVerificaDataAnterior: uses MIN and a strictly later date, and always filters by
    ''' the typed sub-action code. It returns the input date when there is no later change.
    ''' </summary>
    Private Function funVerificaProximaData(pardtAlteracaoAtual As Date) As Date
        Dim loctmpSQL As String
        Dim locDaorstDados As DAORecordset

        loctmpSQL = "SELECT MIN(dtAlteracao) dtAlteracao FROM PPAProjetoAtividade "
        loctmpSQL = loctmpSQL & "WHERE cdChavePrimaria = 0"
        loctmpSQL = loctmpSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        loctmpSQL = loctmpSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        loctmpSQL = loctmpSQL & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
        loctmpSQL = loctmpSQL & " AND dtAlteracao > " & supRetornaDataSQL(pardtAlteracaoAtual)

        If (Not supCreateRecordset(loctmpSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.lngDaoUseODBCDirect, glbPlataforma, locDaorstDados)) = 0 Then
            If locDaorstDados.EOF Then
                funVerificaProximaData = pardtAlteracaoAtual
            Else
                If Not IsNull(locDaorstDados("dtAlteracao").Value) Then
                    funVerificaProximaData = locDaorstDados("dtAlteracao").Value
                Else
                    funVerificaProximaData = pardtAlteracaoAtual
                End If
            End If
            locDaorstDados.Close()
        End If

    End Function

    Private Sub cboSituacao_Change() Handles cboSituacao.Change

        ' Runs the library autocomplete each time the text changes.
        glbGenericas.CompletaComboBox(cboSituacao)

    End Sub

    Private Sub cboVinculadoFundef_Change() Handles cboVinculadoFundef.Change

        glbGenericas.CompletaComboBox(cboVinculadoFundef)

    End Sub

    Private Sub cboVinculadoFundef_DropDown() Handles cboVinculadoFundef.DropDown

        cboVinculadoFundef.Tag = "Drop Down"

    End Sub

    Private Sub cboVinculadoFundef_Leave() Handles cboVinculadoFundef.Leave

        ' supCampoPreenchido runs only after supValidaCampo accepts the value on leaving the
        ' field.
        If supValidaCampo(cboVinculadoFundef) Then supCampoPreenchido(cboVinculadoFundef)

    End Sub

    Private Sub cmdBuscaDatas_Click() Handles cmdBuscaDatas.Click

        ' glbWhere is a global filter that funConsultaTabela reads, so it must be fully built
        ' before the lookup call.
        glbWhere = " and cdDestino = " & Val(mskcdDestino.Text)
        glbWhere = glbWhere & " and cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)

        Dim loctmpItem As String

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            ' In action mode, the list shows only action-level dates, which are the rows with
            ' sub-action code 0.
            glbWhere = glbWhere & " and cdSubprojetoSubatividade = 0"
            loctmpItem = "ProjetoAtividadeDatas"
            Call funConsultaTabela(loctmpItem, True)
        Else
            glbWhere = glbWhere & " and cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
            loctmpItem = "SubProjetoSubAtividadeDatas"
            Call funConsultaTabela(loctmpItem, True)
        End If

        ' glbItemSelect holds the value the user picked in the lookup. It is empty when the lookup
        ' was cancelled.
        If glbItemSelect <> "" Then
            mskdtAlteracao.Text = glbItemSelect
            mskdtAlteracao.SetFocus()
            ' Lets pending focus and validation events run before the shared selection is cleared.
            VB6Methods.DoEvents6()
            ' Resetting the global keeps a later lookup from reusing this pick.
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Errors are ignored so that a failure while closing the database cannot stop the form
        ' from unloading.
        On Error Resume Next

        Call funFechaBancoDadosSQL_LOA()

    End Sub

    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave

        ' The situation combo is validated only when a product code has been entered.
        If mskcdProduto.Text <> "" Then
            If supValidaCampo(cboSituacao) Then supCampoPreenchido(cboSituacao)
        End If

    End Sub

    Private Sub Form_Activate()
        ' In action mode, the action report is registered. Otherwise, the sub-action report is
        ' used, but only when the caption names the sub-action form. Any other case leaves the
        ' report parameters unchanged.
        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            funParametrosRelatorio("ORcetil", loccdRelatorio, 126, "I", "Rel. Cad. Ações do Governo", "<@                                           @><@                                                         @>            Folha: " & Chr(14) & "#### ", "<@                                                   @>", " ")
        ElseIf Me.Caption = "Subação de Governo" Then
            funParametrosRelatorio("ORcetil", loccdRelatorio, 126, "I", "Rel. Cad. Sub Ações do Governo", "<@                                           @><@                                                         @>            Folha: " & Chr(14) & "#### ", "<@                                                   @>", " ")
        End If
    End Sub

End Class
