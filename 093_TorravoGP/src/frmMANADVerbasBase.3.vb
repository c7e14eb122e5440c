' Loads and edits the lists of codes (verbas) that make up each base on this form: INSS, IRRF,
' third-party processes and the ProvDesc list. LeituraVerbas first clears everything through
' Limpa_form, then fills four form-level arrays from the company database and sizes each grid to
' its array. The grids then pull cell text back from those arrays, as trgProvDesc_Fetch shows.
' Each array leaves index 0 empty, so UBound equals the number of loaded rows and a grid row
' number is also the array index. The lstSituacao list edits the operation sign of the current
' INSS row, and ProcuraVerbasBase resolves a code's description.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Friend Class frmMANADVerbasBase

    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Reads the grids in a fixed order: INSS, IRRF, third parties, then ProvDesc. A read that
    ''' fails ends the routine at that point, so the later grids stay as Limpa_form left them.
    ''' </summary>
    Private Sub LeituraVerbas()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Resets every array to a single element and every grid to zero rows; the ReDim Preserve
        ' growth below relies on UBound starting at 0.
        Limpa_form()

        ' Button state is set after Limpa_form, because Limpa_form disables both buttons and would
        ' otherwise overwrite the permission result.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        'Vai Carregar as Verbas Base para Contribuição da INSS
        '-----------------------------------------------------
        glbSQL = "SELECT ManardVerbasBase.*, COALESCE(Verba.dsVerba,'*** Não cadastrada ***') AS dsVerba FROM ManardVerbasBase"
        glbSQL += " LEFT JOIN Verba ON (Verba.cdVerba = ManardVerbasBase.cdVerba)"
        glbSQL += " WHERE cdTipoBase = 1"
        glbSQL += " AND cdTipoCalculo = 0"
        glbSQL += " ORDER BY ManardVerbasBase.cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpWk) Then
            'Erro ao ler Manard Verbas Base !!!!
            Exit Sub
        End If
        If Not snpWk.EOF Then
            Do While snpWk.EOF = False
                ' Grows the array by one and writes into the new last slot, so the first record
                ' lands at index 1 and index 0 stays unused.
                ReDim Preserve locVerbasBaseINSS(0 To UBound(locVerbasBaseINSS, 1) + 1)
                locVerbasBaseINSS(UBound(locVerbasBaseINSS, 1)).campo1 = snpWk("cdverba").Value
                locVerbasBaseINSS(UBound(locVerbasBaseINSS, 1)).campo2 = snpWk("dsVerba").Value
                ' A null operation defaults to '+'.
                locVerbasBaseINSS(UBound(locVerbasBaseINSS, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                locVerbasBaseINSS(UBound(locVerbasBaseINSS, 1)).campo4 = snpWk("cdTipoBase").Value
                locVerbasBaseINSS(UBound(locVerbasBaseINSS, 1)).campo5 = snpWk("cdTipoCalculo").Value
                ' Rows and RowIndex follow the array on each pass, so the grid ends positioned on
                ' the last record read.
                trgVerbasBaseINSS.Rows = UBound(locVerbasBaseINSS)
                trgVerbasBaseINSS.RowIndex = UBound(locVerbasBaseINSS)
                snpWk.MoveNext()
            Loop
        Else
            'O Bloco Abaixo Inclui uma nova linha no GRID
            IncluiNovaLinhaINSS()
            ' With no records, a blank line is added so the user can type the first code, and
            ' positioning moves to it.
            supTGPosicionaUltimaLinha(trgVerbasBaseINSS)
        End If
        ' Applied after both branches so the grid count matches UBound whichever path ran.
        trgVerbasBaseINSS.Rows = UBound(locVerbasBaseINSS)
        trgVerbasBaseINSS.Refresh(0)
        supTGPosicionaUltimaLinha(trgVerbasBaseINSS)
        '--------------------------------------------------------
        'Vai Carregar as Verbas Base para Contribuição do IRRF
        '-----------------------------------------------------
        glbSQL = "SELECT ManardVerbasBase.*, COALESCE(Verba.dsVerba,'*** Não cadastrada ***') AS dsVerba FROM ManardVerbasBase"
        glbSQL += " LEFT JOIN Verba ON (Verba.cdVerba = ManardVerbasBase.cdVerba)"
        ' Same steps as the INSS block with base type 2; the IRRF array and grid are filled
        ' independently of the INSS ones.
        glbSQL += " WHERE cdTipoBase = 2"
        glbSQL += " AND cdTipoCalculo = 0"
        glbSQL += " ORDER BY ManardVerbasBase.cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpWk) Then
            'Erro ao ler Manard Verbas Base !!!!
            Exit Sub
        End If
        If Not snpWk.EOF Then
            Do While snpWk.EOF = False
                ReDim Preserve locVerbasBaseIRRF(0 To UBound(locVerbasBaseIRRF, 1) + 1)
                locVerbasBaseIRRF(UBound(locVerbasBaseIRRF, 1)).campo1 = snpWk("cdverba").Value
                locVerbasBaseIRRF(UBound(locVerbasBaseIRRF, 1)).campo2 = snpWk("dsVerba").Value
                locVerbasBaseIRRF(UBound(locVerbasBaseIRRF, 1)).campo3 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
                locVerbasBaseIRRF(UBound(locVerbasBaseIRRF, 1)).campo4 = snpWk("cdTipoBase").Value
                locVerbasBaseIRRF(UBound(locVerbasBaseIRRF, 1)).campo5 = snpWk("cdTipoCalculo").Value
                trgVerbasBaseIRRF.Rows = UBound(locVerbasBaseIRRF)
                trgVerbasBaseIRRF.RowIndex = UBound(locVerbasBaseIRRF)
                snpWk.MoveNext()
            Loop
        Else
            'O Bloco Abaixo Inclui uma nova linha no GRID
            IncluiNovaLinhaIRRF()
            supTGPosicionaUltimaLinha(trgVerbasBaseIRRF)
        End If
        trgVerbasBaseIRRF.Rows = UBound(locVerbasBaseIRRF)
        trgVerbasBaseIRRF.Refresh(0)
        supTGPosicionaUltimaLinha(trgVerbasBaseIRRF)

        '--------------------------------------------------------
        'Vai Carregar as Verbas Base para o Imposto Terceiros
        '----------------------------------------------------
        glbSQL = "SELECT * FROM ManardProcessoTerceiros WHERE cdProcesso > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpWork) Then
            'Erro ao ler Manard Processo Terceiros !!!!
            Exit Sub
        End If
        Do While snpWork.EOF = False
            ReDim Preserve locVerbasBaseTerceiros(0 To UBound(locVerbasBaseTerceiros, 1) + 1)
            ' campo1 holds the process name; the code and description start blank and are filled
            ' only when a linked base row exists.
            locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo1 = snpWork("nmProcesso").Value
            locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo2 = ""
            locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo3 = ""
            'vai ver se há verba associada pra esse processo
            glbSQL = "SELECT ManardVerbasBase.*, COALESCE(Verba.dsVerba,'*** Não cadastrada ***') as dsVerba FROM ManardVerbasBase"
            glbSQL += " LEFT JOIN Verba ON (Verba.cdVerba = ManardVerbasBase.cdVerba)"
            ' For third-party rows the calculation-type column carries the process code, so each
            ' process gets its own lookup. Example: process 5 queries cdTipoBase = 3 AND
            ' cdTipoCalculo = 5.
            glbSQL += " WHERE cdTipoBase = 3 "
            'com = 0 as verbas de terceiro não existem
            glbSQL &= " AND cdTipoCalculo = " & snpWork("CdProcesso").Value 'Deve pesquisar a verba inicial
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpwk2) Then
                'Erro ao ler Manard Verbas Base !!!!
                Exit Sub
            End If
            ' Only the first matching row is used; any further codes linked to the same process do
            ' not appear in the grid.
            If Not snpwk2.EOF Then
                locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo2 = snpwk2("cdverba").Value
                locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo3 = snpwk2("dsVerba").Value
            Else
                locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo2 = ""
                locVerbasBaseTerceiros(UBound(locVerbasBaseTerceiros, 1)).campo3 = ""
            End If
            ' The inner recordset is closed on each pass because it is reopened for the next
            ' process.
            snpwk2.Close()
            snpWork.MoveNext()
        Loop
        snpWork.Close()
        ' No blank line is added here, so with no processes the grid simply has zero rows.
        trgVerbasBaseTerceiros.Rows = UBound(locVerbasBaseTerceiros)
        trgVerbasBaseTerceiros.Refresh(0)
        supTGPosicionaUltimaLinha(trgVerbasBaseTerceiros)

        ' locContador counts the rows read, for the progress message.
        locContador = 0
        ' Reads every ProvDesc entry with its description and category from Verba; a missing
        ' category becomes a single space instead of null.
        glbSQL = "SELECT ManardVerbasProvDesc.*, COALESCE(Verba.dsVerba,'*** Não cadastrada ***') as dsVerba, COALESCE(Verba.TpCategoria,' ') as TpCategoria FROM ManardVerbasProvDesc"
        glbSQL += " LEFT JOIN Verba ON (Verba.cdVerba = ManardVerbasProvDesc.cdVerbaManard)"
        glbSQL += " ORDER BY ManardVerbasProvDesc.cdVerbaManard "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpWk) Then
            'Erro ao ler Manard Verbas Base !!!!
            Exit Sub
        End If
        If Not snpWk.EOF Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            InstanciaProgressoCria("", 1, False, "Carregando Todas Verbas", "", " ", " ", False)
            ' A non-empty list is shown as all codes and the checkbox is locked while entries
            ' exist; with an empty list it is cleared and left editable.
            chkTodasVerbas.Value = CheckBoxConstants.vbChecked
            chkTodasVerbas.Enabled = False
            Do While snpWk.EOF = False
                locContador += 1
                ' Example: on the 3rd of 40 records the text reads '3 de 40'.
                InstanciaProgressoAtualiza("Aguarde... ", "Carregando Verbas Processo", CStr(locContador) & " de " & CStr(snpWk.RecordCount), "", 0)
                ' Lets the progress window repaint while a long list is loading.
                VB6Methods.DoEvents6()
                ReDim Preserve locProvDesc(0 To UBound(locProvDesc, 1) + 1)
                locProvDesc(UBound(locProvDesc, 1)).campo1 = snpWk("cdVerbaManard").Value
                locProvDesc(UBound(locProvDesc, 1)).campo2 = snpWk("dsVerba").Value
                locProvDesc(UBound(locProvDesc, 1)).campo3 = snpWk("TpCategoria").Value
                locProvDesc(UBound(locProvDesc, 1)).campo4 = snpWk("inParticipa").Value
                locProvDesc(UBound(locProvDesc, 1)).campo5 = snpWk("inBaseIRRF").Value
                locProvDesc(UBound(locProvDesc, 1)).campo6 = snpWk("inBasePS").Value
                snpWk.MoveNext()
            Loop
            trgProvDesc.Rows = UBound(locProvDesc)
            ' Positions on the first row, unlike the other grids, which end on their last row.
            trgProvDesc.RowIndex = 1
        Else
            chkTodasVerbas.Value = CheckBoxConstants.vbUnchecked
            chkTodasVerbas.Enabled = True
            'O Bloco Abaixo Inclui uma nova linha no GRID
            IncluiNovaLinhaProvDesc()
            trgProvDesc.RowIndex = 1
        End If
        snpWk.Close()
        ' Closes the progress window and restores the pointer set at the start.
        InstanciaProgressoDestroi()
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Empties all four arrays and grids and disables saving and deleting; LeituraVerbas calls it
    ''' first, so every reload starts again from index 0.
    ''' </summary>
    Private Sub Limpa_form()
        ' ***********************************************
        ' Essa procedure é executada no Form_Load,
        '                no btnCancela_Click
        '                e após gravar um registro
        ' ************************************************

        On Error GoTo Trata_Erro

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' ReDim(0) keeps one unused element, so UBound is 0, which stands for no rows.
        ReDim locVerbasBaseINSS(0)
        trgVerbasBaseINSS.Rows = 0
        trgVerbasBaseINSS.Refresh(0)

        ReDim locVerbasBaseIRRF(0)
        trgVerbasBaseIRRF.Rows = 0
        trgVerbasBaseIRRF.Refresh(0)

        ReDim locVerbasBaseTerceiros(0)
        trgVerbasBaseTerceiros.Rows = 0
        trgVerbasBaseTerceiros.Refresh(0)

        ReDim locProvDesc(0)
        trgProvDesc.Rows = 0
        trgProvDesc.Refresh(0)

        ' LeituraVerbas sets this again according to whether ProvDesc has entries.
        chkTodasVerbas.Value = CheckBoxConstants.vbUnchecked

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Double-click copies the chosen item into the operation column (campo3) of the current INSS
    ''' row. It then acts like Tab on the grid, returns focus to it and hides the list.
    ''' </summary>
    Private Sub lstSituacao_DblClick() Handles lstSituacao.DblClick

        ' ******************************************************
        ' Não é Executada na Versão multi-plataforma
        ' ******************************************************

        On Error GoTo Trata_Erro

        locVerbasBaseINSS(trgVerbasBaseINSS.RowIndex).campo3 = lstSituacao.List(lstSituacao.ListIndex)
        trgVerbasBaseINSS.Refresh(0)

        ' Passing Tab with shift 0 reuses the grid's own key handler to move on to the next cell.
        trgVerbasBaseINSS_Keydown(Keys.Tab, 0)
        supVoltaCampo(trgVerbasBaseINSS)
        lstSituacao.Visible = False

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub lstSituacao_Enter() Handles lstSituacao.Enter

        ' *************************************************
        ' Nao é executada na versao multi-plataforma
        ' *************************************************
        Dim ContaLista As Short

        On Error GoTo Trata_Erro

        ' Preselects the item whose text equals the current INSS cell, ignoring case. Each
        ' non-matching item resets the selection to 0, so with no match the first item stays
        ' selected. Example: with items '+' and '-' and cell '-', the index goes to 0, then to 1,
        ' and the loop stops. If the matching item is empty, it leaves without changing the
        ' selection.
        For ContaLista = 0 To lstSituacao.ListCount
            If UCase(lstSituacao.List(ContaLista)) = UCase(trgVerbasBaseINSS.Text) Then
                If UCase(lstSituacao.List(ContaLista)) = "" Then
                    Exit Sub
                Else
                    lstSituacao.ListIndex = ContaLista
                End If

                Exit For
            Else

                lstSituacao.ListIndex = 0
            End If
        Next ContaLista

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub lstSituacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstSituacao.KeyDown

        ' ************************************************
        ' Não é executada na versão multi-plataforma
        ' ************************************************

        On Error GoTo Trata_Erro

        ' Only Return commits the choice, with the same steps as a double-click; other keys are
        ' left to the list.
        If KeyCode = Keys.Return Then

            locVerbasBaseINSS(trgVerbasBaseINSS.RowIndex).campo3 = lstSituacao.List(lstSituacao.ListIndex)
            trgVerbasBaseINSS.Refresh(0)

            trgVerbasBaseINSS_Keydown(Keys.Tab, 0)
            supVoltaCampo(trgVerbasBaseINSS)
            lstSituacao.Visible = False
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Leaving the list writes no value; it only redraws the grid, returns focus to it and hides
    ''' the list.
    ''' </summary>
    Private Sub lstSituacao_Leave() Handles lstSituacao.Leave

        ' ***************************************************************
        ' Não é executada na versão multi-plataforma
        ' ***************************************************************

        On Error GoTo Trata_Erro

        trgVerbasBaseINSS.Refresh(0)
        supVoltaCampo(trgVerbasBaseINSS)
        lstSituacao.Visible = False

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        ' **********************************************************************
        ' Descarrega colunas de campo, em branco, nas tabs de
        ' // Parcelas e Descontos e Lançamentos //
        ' Essa função só é executada, no caso de ter acontecido PreviousTab.
        ' Porque o evento click também é gerado por código.
        ' Se PreviousTab = -1, não foi click do mouse, mas gerado por programa.(Anterior a versão 3.0)
        ' Na Versao 3.0  é executada sempre.
        ' *********************************************************************

        On Error GoTo Trata_Erro

        ' Tab is zero-based, so adding 1 maps the four tabs to cases 1 to 4: INSS, IRRF, third
        ' parties and ProvDesc. Each case redraws its grid, returns focus to it and moves to its
        ' last line.
        Select Case picTabs.Tab + 1
            Case 1
                trgVerbasBaseINSS.Refresh(0)
                supVoltaCampo(trgVerbasBaseINSS)

                ' So exibe registro zero se não for update
                supTGPosicionaUltimaLinha(trgVerbasBaseINSS)
            Case 2
                trgVerbasBaseIRRF.Refresh(0)
                supVoltaCampo(trgVerbasBaseIRRF)

                ' So exibe registro zero se não for update
                supTGPosicionaUltimaLinha(trgVerbasBaseIRRF)

            Case 3
                trgVerbasBaseTerceiros.Refresh(0)
                supVoltaCampo(trgVerbasBaseTerceiros)

                ' So exibe registro zero se não for update
                supTGPosicionaUltimaLinha(trgVerbasBaseTerceiros)

            Case 4
                trgProvDesc.Refresh(0)
                supVoltaCampo(trgProvDesc)

                ' So exibe registro zero se não for update
                supTGPosicionaUltimaLinha(trgProvDesc)
        End Select

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the description of the code in PVerba when its category is P, D or F. Otherwise it
    ''' returns an empty string, and it does the same when the query fails or finds nothing. Val
    ''' turns a non-numeric input into 0.
    ''' </summary>
    Private Function ProcuraVerbasBase(PVerba As Object, PParametro As Object) As String

        Dim snpWorkC1 As VBLibrary.DAORecordset
        ProcuraVerbasBase = ""

        glbSQL = "Select * from Verba "
        glbSQL += " WHERE "
        glbSQL = glbSQL & " cdVerba = " & Val(PVerba)
        ' Each category is written as a double-quoted literal built with Chr(34), after passing
        ' through supDuplicaAspas.
        glbSQL = glbSQL & " And (TpCategoria =" & Chr(34) & supDuplicaAspas("P") & Chr(34)
        glbSQL = glbSQL & " Or  TpCategoria =" & Chr(34) & supDuplicaAspas("D") & Chr(34)
        glbSQL = glbSQL & " Or  TpCategoria =" & Chr(34) & supDuplicaAspas("F") & Chr(34) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRecordseEstatico, glbPlataforma, snpWorkC1) Then
            Exit Function
        End If

        If snpWorkC1.EOF = False Then

            ' The Select repeats the WHERE filter, so any other category still yields an empty
            ' string.
            Select Case snpWorkC1("TpCategoria").Value

                Case "P", "D", "F"
                    ProcuraVerbasBase = snpWorkC1("dsVerba").Value

                Case Else
                    ProcuraVerbasBase = ""

            End Select

        End If
        snpWorkC1.Close()

    End Function

    Private Sub trgProvDesc_CellChange() Handles trgProvDesc.CellChange


        On Error GoTo Trata_Erro

        ' Cell edits go through the shared grid helper.
        supTGCellChange(trgProvDesc)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)


    End Sub

    Private Sub trgProvDesc_Click() Handles trgProvDesc.Click

        ' **************************************************************
        ' Não é executada na versão multi-plataforma
        ' para que não fque mais de uma linha selecionada
        ' se algum (poucos e grandes clientes) solicitar (topgráfico) uma migração
        ' sera uma melhoria
        ' **************************************************************

        On Error GoTo Trata_Erro

        ' Column 2 holds the description, which is filled from the code, so a click there moves
        ' the cursor back to the code column.
        If trgProvDesc.ColumnIndex = 2 Then
            trgProvDesc.ColumnIndex = 1
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgProvDesc_ButtonClick() Handles trgProvDesc.ButtonClick


        On Error GoTo Trata_Erro

        ' Only the code column has a lookup button. The lookup reads its settings from the glb
        ' variables set below, so they must all be assigned before supConsultaTabela runs.
        If trgProvDesc.ColumnIndex = 1 Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[CdVerba][DsAbreviada][DsVerba][TpCategoria]"
            ' Widths and headers are tab-separated lists in the same order as the four fields in
            ' glbCampo.
            glbTamanhoColunas = 7 & Chr(9) & 30 & Chr(9) & 50 & Chr(9) & 5
            glbNomeColunas = "[Código]" & Chr(9) & "[Desc. abreviada]" & Chr(9) & "[Descrição]" & Chr(9) & "[Categoria]"
            glbRetorno = "CdVerba"

            glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
            glbSQL += " Order By CdVerba"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' An empty selection leaves the grid as it is. Otherwise the chosen CdVerba goes into
            ' the cell, Tab moves on, and glbItemSelect is reset to null so the next lookup starts
            ' empty.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgProvDesc)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Supplies cell text on demand: the grid row number indexes locProvDesc directly, and the
    ''' column picks the field, 1 to 6 in load order. Example: row 2, column 3 returns the category
    ''' of the second entry. Column 1 is trimmed, and other columns leave Value unchanged.
    ''' </summary>
    Private Sub trgProvDesc_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgProvDesc.Fetch

        On Error GoTo Trata_Erro

        Select Case col
            Case 1
                Value = Trim(locProvDesc(Row).campo1)
            Case 2
                Value = locProvDesc(Row).campo2
            Case 3
                Value = locProvDesc(Row).campo3
            Case 4
                Value = locProvDesc(Row).campo4
            Case 5
                Value = locProvDesc(Row).campo5
            Case 6
                Value = locProvDesc(Row).campo6
        End Select

        Exit Sub

Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    Private Sub trgProvDesc_Enter() Handles trgProvDesc.Enter


        On Error GoTo Trata_Erro

        ' Focus setup on entering the grid is handled by the shared helper.
        supTGGotFocus(trgProvDesc)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

End Class
