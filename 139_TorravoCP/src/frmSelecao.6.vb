' Presents a selection form that loads a PPA or LDO record and shows per-year revenue and expense
' sums in the trgResumo grid. Form_Load fills the legal-basis combo according to glbUFPrefeitura
' and the dates, and the PPA and LDO routines later pick the item whose ItemData matches the
' stored code. Both routines build SQL in glbSQL and fill locValoresResumo, which backs the grid.
' LocInPrimeiraVez is set in Form_Load and cleared on the first Form_Paint. glfinFimProcesso is
' False while the form is loaded and True after it unloads.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmSelecao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Delegates the selection to subSelecionarDocumento with this form, then reads locDocExiste;
    ''' when it is False the query and edit buttons are disabled, and when True their state is left
    ''' unchanged.
    ''' </summary>
    Private Sub cmdSelecionar_Click() Handles cmdSelecionar.Click

        Try
            ' Trata a sele??o de acordo com o tipo de documento
            subSelecionarDocumento(Me, locDocExiste)

            If (Not locDocExiste) Then
                cmdConsultar.Enabled = False
                cmdAlterar.Enabled = False
            End If

        Catch excErro As Exception

            ' Any exception from the selection is shown as a critical message built from Err, and
            ' the buttons keep their previous state.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub Form_Load()

        supAtribuiPermissaoBotoes(Me) ' Atribui permiss?es aos bot?es

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        glfinFimProcesso = False

        ' Carrega o combo de fundamentos legais de acordo com a UF
        cboIdFundamentoLegal.Clear()
        ' Each AddItem is paired with ItemData(NewIndex), so the numeric code stays attached to
        ' its text; the lookups later match on ItemData, not on list position.
        cboIdFundamentoLegal.AddItem("1 - Decreto") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 1
        cboIdFundamentoLegal.AddItem("2 - Portaria") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 2
        cboIdFundamentoLegal.AddItem("3 - Resolução") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 3
        cboIdFundamentoLegal.AddItem("4 - Edital") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 4
        ' RJ gets code 5; the RJ and SC conditions cannot both hold, so code 5 is added at most
        ' once.
        If glbUFPrefeitura = "RJ" Then
            cboIdFundamentoLegal.AddItem("5 - Lei") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 5
        End If

        ' For SC the year of glbDtMovimento decides the extra codes, e.g. a movement date in 2005
        ' or later adds 5 and 6.
        If glbUFPrefeitura = "SC" And Year(glbDtMovimento) >= 2005 Then
            cboIdFundamentoLegal.AddItem("5 - Lei") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 5
            cboIdFundamentoLegal.AddItem("6 - Convênio") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 6
        End If

        ' The text shows "9" but the stored code is 91, so a record matches this item only when
        ' its idFundamentoLegal is 91.
        cboIdFundamentoLegal.AddItem("9 - Outros") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 91
        cboIdFundamentoLegal.ListIndex = -1

        ' PR with a numeric exercise of 2004 or later discards the list built above and keeps only
        ' codes 1 to 3; Val returns 0 for non-numeric text, which skips this branch.
        If glbUFPrefeitura = "PR" And Val(glbExercicio) >= 2004 Then
            cboIdFundamentoLegal.Clear()
            cboIdFundamentoLegal.AddItem("1 - Decreto") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 1
            cboIdFundamentoLegal.AddItem("2 - Ato do Gestor") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 2
            cboIdFundamentoLegal.AddItem("3 - Resolução") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 3

            cboIdFundamentoLegal.ListIndex = -1

            ' Widens the number field and shifts its description label to the right.
            msknrFundamentoLegal.Width = 2700
            lbldsFundamentoLegal.Left = 2940
        End If

        ' Applies the same layout when the movement year qualifies, even if the exercise test
        ' above did not.
        If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2005 Then
            msknrFundamentoLegal.Width = 2700
            lbldsFundamentoLegal.Left = 2940
        End If


        ' Appended after every branch, so code 11 is always present, e.g. PR from 2004 gives 1, 2,
        ' 3, 11 and RJ gives 1, 2, 3, 4, 5, 91, 11. ListIndex stays -1, so nothing is selected.
        cboIdFundamentoLegal.AddItem("11 – Projeto de Lei") : cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.NewIndex) = 11

        fraDocumentos.BackColor = Me.BackColor

        ' Indica que o sistema est? sendo carregado pela 1a.vez
        ' para limpar o form quando a aplica??o ? executada
        LocInPrimeiraVez = True

    End Sub

    ''' <summary>
    ''' Reads the PPA header for the key and version, selects its legal basis in the combo, then
    ''' sums revenue and expense for four consecutive years starting at dtInicioPPA and shows them
    ''' in the grid.
    ''' </summary>
    Private Sub subAtualizaValoresPPA()

        Dim Ano As Short
        Dim locRsTemp As DAORecordset

        Dim locDescricaoNatureza As String

        ' Obt?m a descri??o da natureza retirando o c?digo e mantendo apenas a descri??o
        locDescricaoNatureza = fugAjustaMascaraReceitaDespesa(tcoReceita, "9", True, "01/01/" & CStr(glfDtAnoVigenciaNatureza))

        ' Shows only the first tab and resizes the tab control and the form to fit.
        SSTabSelecao.TabVisible(0) = True ' Habilita apenas o SSPanPagina0
        SSTabSelecao.TabVisible(1) = False
        SSPanPagina0.Enabled = True
        SSPanPagina1.Enabled = False
        fraDocumentos.Enabled = False
        SSTabSelecao.Height = 5055
        Me.Height = 7150

        locAnoPPA = glfDtInicio ' Inicializa com o ano inicial do PPA
        Dim Versao As Short
        ' Option 0 means version 1; otherwise CShort converts the typed version, which throws on
        ' empty or non-numeric text, and nothing in this routine catches it.
        If optPosicaoDados.Item(0).Value = True Then
            Versao = 1
        Else
            Versao = CShort(mskNrVersao.Text)
        End If

        ' The grid is emptied first, so an early exit never leaves rows from an earlier selection.
        trgResumo.Rows = 0
        trgResumo.Refresh(0)

        glbSQL = "SELECT * "
        glbSQL = glbSQL & " FROM PPA INNER JOIN PPAVersao"
        glbSQL = glbSQL & " ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria "
        glbSQL = glbSQL & " WHERE PPAVersao.cdChavePrimaria = " & Val(mskCdChavePrimaria.Text)
        glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Versao

        ' The test is True when supCreateRecordset returns True, because Not True is False, which
        ' equals 0; the header row is then read from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            Dim Contador As Short

            ' Somente se foi encontrado
            If Not glbSnapShot.EOF Then
                ' Carrega o ano inicial e final
                Ano = glbSnapShot!dtInicioPPA.Value
                ' Ano takes the first PPA year and drives the four-year loop below.
                msknrFundamentoLegal.Text = glbSnapShot!nrFundamentoLegal.Value

                ' Selects the combo item whose ItemData equals the stored code; with no match the
                ' selection stays at -1.
                For Contador = 0 To cboIdFundamentoLegal.ListCount - 1
                    If cboIdFundamentoLegal.ItemData(Contador) = Val(glbSnapShot!idFundamentoLegal.Value) Then
                        cboIdFundamentoLegal.ListIndex = Contador
                        Exit For
                    End If
                Next

                ' Fecha o snapShot
                glbSnapShot.Close()

            Else

                ' Fecha o snapShot
                glbSnapShot.Close()

                ' Sai fora
                Exit Sub

            End If

            ' Acrescenta uma linha para o somat?rio dos valores em cada ano
            ReDim locValoresResumo(0) : trgResumo.Rows = UBound6(locValoresResumo, 1) : trgResumo.Refresh(0)

            Dim locReceitaTotal As Double
            Dim locDespesaTotal As Double

            ' Rows are added from index 1 and index 0 stays unused, so UBound equals the number of
            ' years; e.g. a start year of 2010 fills indices 1 to 4 with years 2010 to 2013.
            For Contador = 1 To 4

                ReDim Preserve locValoresResumo(UBound6(locValoresResumo, 1) + 1)
                locValoresResumo(UBound6(locValoresResumo, 1)).Ano = Ano

                ' -------------------------------------------------------------------------
                ' Obt?m o valor de receita projetado para cada exerc?cio do PPA
                ' -------------------------------------------------------------------------
                glbSQL = "Select SUM(vlReceitaDireta) + SUM(vlReceitaIndireta) - "
                ' Receita is the direct plus indirect sum minus a correlated subquery over the
                ' same key, version and year; COALESCE makes that subtraction 0 when no rows
                ' match.
                glbSQL = glbSQL & " (SELECT  COALESCE(SUM(vlReceitaDireta),0) + COALESCE(SUM(vlReceitaIndireta),0) AS VlrParaDiminuir"
                glbSQL = glbSQL & " From PPAEstimativaReceita"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = e.cdChavePrimaria AND nrVersao = e.nrVersao AND dtAnoExercicio = e.dtAnoExercicio "
                glbSQL = glbSQL & " And idOperacao <> 'E'"
                ' For years after 2009 the deduction rows are subtracted; for 2009 and earlier the
                ' subtracted rows are non-deduction rows under the natureza found by
                ' locDescricaoNatureza.
                If Ano > 2009 Then
                    glbSQL = glbSQL & " AND idTipoDeducao <> 0 "
                    glbSQL = glbSQL & " AND idTipoRegistro = 0 ) AS Receita"
                Else
                    glbSQL = glbSQL & " AND idTipoDeducao = 0"
                    glbSQL = glbSQL & " AND IdNaturezaReceita IN ( "
                    glbSQL = glbSQL & "      SELECT PPANaturezaReceita.idNaturezaReceita FROM PPANaturezaReceita "
                    glbSQL = glbSQL & "      WHERE PPANaturezaReceita.idnaturezareceita IN ( "
                    glbSQL = glbSQL & "            SELECT idnaturezareceita from ppahierarquianaturezareceita "
                    glbSQL = glbSQL & "            WHERE ppahierarquianaturezareceita.idnaturezareceitapai = ( "
                    glbSQL = glbSQL & "                  SELECT top 1 NaturezaReceitaBusca.idNaturezareceita "
                    glbSQL = glbSQL & "                  FROM ppanaturezareceita NaturezaReceitaBusca "
                    glbSQL = glbSQL & "                  where NaturezaReceitaBusca.cdNaturezareceita = " & funSQLAjustaString(locDescricaoNatureza) & ")"
                    glbSQL = glbSQL & "            ) "
                    glbSQL = glbSQL & " AND idTipoRegistro = 0 ) AS Receita"
                End If

                glbSQL = glbSQL & " From PPAEstimativaReceita E"
                glbSQL = glbSQL & " Where cdChavePrimaria = " & Val(mskCdChavePrimaria.Text)
                glbSQL = glbSQL & " And nrVersao = " & Versao
                glbSQL = glbSQL & " And dtAnoExercicio = " & Ano

                ' The outer sum skips receipt natures whose parent is the natureza whose code
                ' equals locDescricaoNatureza.
                glbSQL = glbSQL & " AND IdNaturezaReceita NOT IN ( "
                glbSQL = glbSQL & "      SELECT PPANaturezaReceita.idNaturezaReceita FROM PPANaturezaReceita "
                glbSQL = glbSQL & "      WHERE PPANaturezaReceita.idnaturezareceita IN ( "
                glbSQL = glbSQL & "            SELECT idnaturezareceita from ppahierarquianaturezareceita "
                glbSQL = glbSQL & "            WHERE ppahierarquianaturezareceita.idnaturezareceitapai= ( "
                glbSQL = glbSQL & "                  SELECT top 1 NaturezaReceitaBusca.idNaturezareceita "
                glbSQL = glbSQL & "                  FROM ppanaturezareceita NaturezaReceitaBusca "
                glbSQL = glbSQL & "                  where NaturezaReceitaBusca.cdNaturezareceita = " & funSQLAjustaString(locDescricaoNatureza) & ")"
                glbSQL = glbSQL & "            ) "
                glbSQL = glbSQL & ") "


                glbSQL = glbSQL & " And idOperacao <> 'E'"
                glbSQL = glbSQL & " And idTipoDeducao = 0"
                glbSQL = glbSQL & " And idTipoRegistro = 0"

                ' idOperacao is part of the grouping, and only the first returned row is read
                ' below.
                glbSQL = glbSQL & " GROUP BY cdChavePrimaria, nrVersao, idOperacao, dtAnoExercicio"

                ' On a failed query the routine returns, leaving the grid at the row count set
                ' before the loop and the total labels untouched.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, locRsTemp) Then Exit Sub

                ' Somente se foi encontrado
                If Not locRsTemp.EOF Then
                    ' A NULL sum is stored as 0 and the year's value is added to the running
                    ' revenue total.
                    locValoresResumo(UBound6(locValoresResumo, 1)).ReceitaAno = If(IsNull(locRsTemp.Item("Receita").Value), 0, locRsTemp.Item("Receita").Value)
                    locReceitaTotal = locReceitaTotal + CDbl(locValoresResumo(UBound6(locValoresResumo, 1)).ReceitaAno)
                End If

                locRsTemp.Close()

                ' ---------------------------------------------------------------------------
                ' Obt?m o valor e despesa projetado par cada exerc?cio do PPA
                ' ---------------------------------------------------------------------------

                glbSQL = "SELECT SUM(Valor) AS Despesa"
                ' Expense for the year is the sum of Valor over the project and activity items
                ' with the same key, version and year.
                glbSQL = glbSQL & " From PPADefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " Where cdChavePrimaria = " & Val(mskCdChavePrimaria.Text)
                glbSQL = glbSQL & " And nrVersao = " & Versao
                glbSQL = glbSQL & " And dtAnoExercicio = " & Ano
                glbSQL = glbSQL & " And idTipoRegistro = 0"
                glbSQL = glbSQL & " And idOperacao <> 'E'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, locRsTemp) Then Exit Sub

                ' Somente se foi encontrado
                If Not locRsTemp.EOF Then
                    ' A NULL sum counts as 0 in both the row and the expense total.
                    locValoresResumo(UBound6(locValoresResumo, 1)).DespesaAno = If(IsNull(locRsTemp.Item("Despesa").Value), 0, locRsTemp.Item("Despesa").Value)
                    locDespesaTotal = locDespesaTotal + CDbl(locValoresResumo(UBound6(locValoresResumo, 1)).DespesaAno)
                End If

                locRsTemp.Close()

                ' Incrementa o ano
                Ano = Ano + 1

            Next Contador

            ' Exibe os valores no Grid
            If Not locReceitaTotal = 0 Or Not locDespesaTotal = 0 Then

                ' The total labels are shown only when at least one total is nonzero; otherwise
                ' their visibility is not changed here.
                lblTotais.Visible = True

                ' The mask gives thousands separators and two decimal places.
                lblReceitasTotais.Caption = VB6Methods.Format6(locReceitaTotal, "##,###,###,##0.00", 0, 0)
                lblReceitasTotais.Visible = True

                lblDespesasTotais.Caption = VB6Methods.Format6(locDespesaTotal, "##,###,###,##0.00", 0, 0)
                lblDespesasTotais.Visible = True

            End If

            ' Rows equals UBound, which after the loop is 4, one grid row per year.
            trgResumo.Rows = UBound6(locValoresResumo, 1)
            trgResumo.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Loads the LDO for the reference year typed in the key field, selects its legal basis, and
    ''' shows one summary row with that year's revenue and expense.
    ''' </summary>
    Private Sub subAtualizaValoresLDO()

        SSTabSelecao.TabVisible(0) = True ' Habilita apenas o SSPanPagina0
        SSTabSelecao.TabVisible(1) = False
        SSPanPagina0.Enabled = True
        SSPanPagina1.Enabled = False
        fraDocumentos.Enabled = False
        SSTabSelecao.Height = 5055
        Me.Height = 7150

        Dim Versao As Short

        If optPosicaoDados.Item(0).Value = True Then
            Versao = 1
        Else
            Versao = CShort(mskNrVersao.Text)
        End If

        trgResumo.Rows = 0
        trgResumo.Refresh(0)

        glbSQL = "SELECT * "
        glbSQL = glbSQL & " FROM LDO INNER JOIN PPAVersao"
        glbSQL = glbSQL & " ON LDO.dtAnoReferencia = PPAVersao.dtAnoReferencia "
        ' Here the key field holds a reference year; Val turns non-numeric text into 0.
        glbSQL = glbSQL & " WHERE PPAVersao.dtAnoReferencia = " & Val(mskCdChavePrimaria.Text)
        glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Versao

        ' Runs when supCreateRecordset returns True, as in the PPA routine.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            Dim Ano As Short
            Dim locRsTemp As DAORecordset
            Dim Contador As Short

            ' Se foi encontrado
            If Not glbSnapShot.EOF Then
                ' The reference year becomes the year of the single summary row.
                Ano = glbSnapShot!DtAnoReferencia.Value
                ' Uses the LDO-specific legal-basis columns, matched against ItemData as in the
                ' PPA routine.
                msknrFundamentoLegal.Text = glbSnapShot!nrFundamentoLegalLDO.Value
                For Contador = 0 To cboIdFundamentoLegal.ListCount - 1
                    If cboIdFundamentoLegal.ItemData(Contador) = Val(glbSnapShot!idFundamentoLegalLDO.Value) Then
                        cboIdFundamentoLegal.ListIndex = Contador
                        Exit For
                    End If
                Next
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                Exit Sub
            End If

            ' Acrescenta duas linhas para o somat?rio dos valores do ano atual e do exerc?cio seguinte
            ReDim locValoresResumo(1)

            ' Inicializa o ano de refer?ncia
            locValoresResumo(UBound6(locValoresResumo, 1)).Ano = Ano

            ' -----------------------------------------------------------------------------------------------
            ' Obt?m o valor de receita para o ano de refer?ncia
            ' -----------------------------------------------------------------------------------------------
            glbSQL = "Select SUM(vlReceitaDireta) + SUM(vlReceitaIndireta) - "
            glbSQL = glbSQL & " (SELECT  COALESCE(SUM(vlReceitaDireta),0) + COALESCE(SUM(vlReceitaIndireta),0) AS VlrParaDiminuir"
            glbSQL = glbSQL & " From LDOEstimativaReceita"
            glbSQL = glbSQL & " WHERE dtAnoReferencia = e.dtAnoReferencia AND nrVersao = e.nrVersao "
            glbSQL = glbSQL & " And idOperacao <> 'E'"
            glbSQL = glbSQL & " AND idTipoDeducao <> 0 "
            glbSQL = glbSQL & " AND idTipoRegistro = 0 ) AS Receita"

            glbSQL = glbSQL & " From LDOEstimativaReceita E"
            glbSQL = glbSQL & " Where dtAnoReferencia = " & Val(mskCdChavePrimaria.Text)
            glbSQL = glbSQL & " And nrVersao = " & Versao
            glbSQL = glbSQL & " And idOperacao <> 'E'"
            glbSQL = glbSQL & " And idTipoDeducao = 0"
            glbSQL = glbSQL & " And idTipoRegistro = 0"

            glbSQL = glbSQL & " GROUP BY dtAnoReferencia, nrVersao, idOperacao"

            ' A failed revenue query skips the expense query and the grid refresh, leaving the
            ' grid empty.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, locRsTemp)) = 0 Then

                ' Somente se foi encontrado
                If Not locRsTemp.EOF Then
                    ' Only index 1 is filled; a NULL sum is stored as 0.
                    locValoresResumo(UBound6(locValoresResumo, 1)).ReceitaAno = If(IsNull(locRsTemp.Item("Receita").Value), 0, locRsTemp.Item("Receita").Value)
                End If

                locRsTemp.Close()

                glbSQL = "SELECT SUM(Valor) AS Despesa"
                glbSQL = glbSQL & " From LDODefinicaoProjAtividadeItens "
                glbSQL = glbSQL & " Where dtAnoReferencia = " & Val(mskCdChavePrimaria.Text)
                glbSQL = glbSQL & " And nrVersao = " & Versao
                glbSQL = glbSQL & " And idTipoRegistro = 0"
                glbSQL = glbSQL & " And idOperacao <> 'E'"

                ' The grid is refreshed only when both queries succeed.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, locRsTemp)) = 0 Then

                    ' Somente se foi encontrado
                    If Not locRsTemp.EOF Then
                        locValoresResumo(UBound6(locValoresResumo, 1)).DespesaAno = If(IsNull(locRsTemp.Item("Despesa").Value), 0, locRsTemp.Item("Despesa").Value)
                    End If

                    locRsTemp.Close()

                    ' UBound of the array is 1, so the grid shows one row.
                    trgResumo.Rows = UBound6(locValoresResumo, 1)
                    trgResumo.Refresh(0)

                End If

            End If

        End If

    End Sub

    ' Evento acionado quando o formul?rio ? exibido fisicamente na Tela
    Private Sub Form_Paint()

        ' Only the first paint after loading clears the form; later repaints leave entered data as
        ' it is.
        If LocInPrimeiraVez Then

            LocInPrimeiraVez = False

            ' Limpa o formul?rio
            supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Clears the three module flags whenever the form is about to close, whatever the close mode.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        glbModuloPPA = False
        glbModuloLDO = False
        glbModuloLOA = False

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Counterpart of the False set in Form_Load.
        glfinFimProcesso = True

    End Sub

    ''' <summary>
    ''' The document type decides the lookup: types 1 and 2 use the PPA lookup on the key field,
    ''' types 3 and 4 open the LDOAnos table, and any other type does nothing.
    ''' </summary>
    Private Sub mskCdChavePrimaria_ButtonClick() Handles mskCdChavePrimaria.ButtonClick

        Select Case Val(mskCdTipoDocto.Text)

            Case 1, 2

                funTrataClickButtonCdPPA(mskCdChavePrimaria)

            Case 3, 4

                funConsultaTabela("LDOAnos", True)
                ' When an item was picked it is copied into the key field, the global is reset to
                ' Null6 so a later lookup cannot reuse it, and TAB moves focus to the next
                ' control.
                If glbItemSelect <> "" Then
                    mskCdChavePrimaria.Text = glbItemSelect
                    glbItemSelect = VB6VariantMethods.Null6
                    modRotinas.SendKeys("{TAB}", False)
                End If

        End Select

    End Sub

End Class
