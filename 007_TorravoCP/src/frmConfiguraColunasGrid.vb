' Lets the user pick which fields of a grid are shown and printed, and in what order, for the
' functionality passed to subMostraTela. subMostraTela copies the fields not flagged
' idDesconsideraCampo into glfListaCampos, builds the editable grid, fills it through the Limpa
' handler and shows the form modally. Once the form closes, the ByRef flag tells the caller
' whether a save or a Desfaz succeeded. The Up and Down buttons swap the selected record with its
' neighbour in the grid data and renumber idOrdem. The grid's menu sets every row's flags at once.
Imports SULibrary
Imports SUControls

Friend Partial Class frmConfiguraColunasGrid

    ''' <summary>
    ''' Grid wrapper rebuilt by subMontaGrid; its Dados container holds the rows being edited and is
    ''' what GravaConfiguracao receives.
    ''' </summary>
    Private WithEvents glfGridData As clsGridData
    ''' <summary>
    ''' Set only by a successful save or Desfaz, and copied into parRelacaoAlterada after the modal
    ''' form returns.
    ''' </summary>
    Private glfGravouRegistro As Boolean

    ''' <summary>
    ''' Filtered field list kept as the starting point, so Limpa can reload the grid from it at any
    ''' time.
    ''' </summary>
    Private glfListaCampos As New clsContainer
    Private glfConfiguracaoGrid As clsConfiguracaoCamposGrid

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reset the flag first so a closed-without-saving form reports False to the caller.
    ''' </summary>
    Public Sub subMostraTela(paridFuncionalidade As enuFuncionalidadeSistema,
                             parDescricaoFuncionalidade As String,
                             ByVal parListaCampos As clsContainer,
                             ByVal parMostraColunaVisivel As Boolean,
                             ByRef parRelacaoAlterada As Boolean)

        glfGravouRegistro = False
        glfConfiguracaoGrid = New clsConfiguracaoCamposGrid
        Call glfConfiguracaoGrid.InicializaLista(paridFuncionalidade, parDescricaoFuncionalidade)

        '/* só insere os campos que não estão na lista de campos desconsidera */
        With parListaCampos
            ' A row is copied only when idDesconsideraCampo is False; the new record receives the
            ' current record of parListaCampos.
            .MoveFirst()
            Do While Not .EOF
                If Not .FieldByName("idDesconsideraCampo").Value Then
                    Call glfListaCampos.Insert()
                    Call glfListaCampos.LoadRecordFromContainer(parListaCampos)
                End If

                .MoveNext()
            Loop

        End With

        ' Columns must exist before Limpa loads the data into the grid.
        Call subMontaGrid(parMostraColunaVisivel)

        Call sbbButtonBar_Limpa()
        ' Modal show: the next line runs only after the form has been closed by Grava, Desfaz or
        ' the user.
        Call Me.Show(1, Nothing)

        parRelacaoAlterada = glfGravouRegistro

    End Sub

    ''' <summary>
    ''' Replaces every row of the grid data with the records of parListaCampos, so any edits or
    ''' reordering made on screen are discarded.
    ''' </summary>
    Private Sub subPreencheGrid(ByVal parListaCampos As clsContainer)

        Call glfGridData.Dados.DeleteAll()
        Call glfGridData.Dados.LoadFromContainer(parListaCampos, "", False)
        Call glfGridData.MontaGrid()

    End Sub

    Private Sub subMontaGrid(ByVal parMostraColunaVisivel As Boolean)

        Call trgCampos.Clear()

        ' glfGridData is replaced by the object that fugLiberaCriaGridData returns for the
        ' previous one, and then bound to trgCampos.
        glfGridData = fugLiberaCriaGridData(glfGridData)
        glfGridData.Grid = trgCampos
        glfGridData.PermiteExcluirRegistros = False
        glfGridData.PermiteInserirRegistros = False
        glfGridData.Editavel = True

        Call glfGridData.AdicionaColuna("idCampoVisivel", enuGridColumnType.gtBoolean, "Visível")
        Call glfGridData.AdicionaColuna("idImprimeCampo", enuGridColumnType.gtBoolean, "Imprime")
        Call glfGridData.AdicionaColuna("idOrdem", enuGridColumnType.gtInteger, "Ordem")
        Call glfGridData.AdicionaColuna("nmTitulo", enuGridColumnType.gtString, "Título da Coluna")

        ' Hidden column that keeps the field name in each row's data without showing it.
        Call glfGridData.AdicionaColuna("nmCampo", enuGridColumnType.gtString, "nmCampo")
        glfGridData.ColunaPorNome("idCampoVisivel").Editavel = True
        glfGridData.ColunaPorNome("idImprimeCampo").Editavel = True
        glfGridData.ColunaPorNome("nmCampo").Visivel = False

        glfGridData.ColunaPorNome("idOrdem").Tamanho = 8
        ' When the Visível column is hidden, the menu handler forces idCampoVisivel to True for
        ' every row.
        glfGridData.ColunaPorNome("idCampoVisivel").Visivel = parMostraColunaVisivel

    End Sub

    Private Sub btnDown_Click() Handles btnDown.Click

        Dim lngNovaRef As Integer
        Dim lngUltimoRegistro As Integer

        Dim objContainer As clsContainer
        Dim objDown As clsContainer

        objContainer = New clsContainer
        objDown = New clsContainer

        ' Called before the grid data is read, so it runs before the row count and the current
        ' record are taken.
        Call subVoltaCampo(trgCampos)

        lngUltimoRegistro = glfGridData.Dados.Count()

        ' The last row has nothing below it; rows are counted from 1, matching Dados.Index.
        If trgCampos.ReferenceRow = lngUltimoRegistro Then
            Exit Sub
        End If

        If lngUltimoRegistro = trgCampos.ReferenceRow Then
            Exit Sub
        End If

        ' Swap example: selected row 3 of 5. The record at index 3 is copied to objContainer and
        ' the one at index 4 to objDown. Index 4 then receives the original with idOrdem 4, and
        ' index 3 receives the former row 4 with idOrdem 3.
        glfGridData.Dados.Index = trgCampos.ReferenceRow
        lngNovaRef = trgCampos.ReferenceRow + 1

        With objContainer

            '*                   * Passa o registro selecionado para a var DOWN
            Call objContainer.LoadFieldsFromContainer(glfGridData.Dados)
            ' Field definitions are copied before Insert so the new record has the same fields as
            ' Dados.
            Call objDown.LoadFieldsFromContainer(glfGridData.Dados)

            Call objContainer.Insert()
            Call objContainer.LoadRecordFromContainer(glfGridData.Dados)

            '*                   * Desce UM registro
            glfGridData.Dados.Index = glfGridData.Dados.Index + 1
            Call objDown.Insert()

            Call objDown.LoadRecordFromContainer(glfGridData.Dados)

            '*                   * Atualiza a var de grid (grid) com
            '*                   * o proximo registro --> o registro original
            Call glfGridData.Dados.LoadRecordFromContainer(objContainer)
            glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

            '*                   * Atualiza registro corrente praa posicao UP
            glfGridData.Dados.Index = glfGridData.Dados.Index - 1
            Call glfGridData.Dados.LoadRecordFromContainer(objDown)
            glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

            '*                   * Atualiza linha do grid
            glfGridData.AtualizaLinha(trgCampos.ReferenceRow)
            glfGridData.AtualizaLinha(trgCampos.ReferenceRow + 1)

            '*                   * Ajusta o grid
            If lngNovaRef > lngUltimoRegistro Then
                lngNovaRef = lngUltimoRegistro
            End If

            ' Moves the selection along with the record, so repeated clicks keep moving the same
            ' field down.
            Call subSetaLinhaGrid(lngNovaRef)

            objContainer = Nothing
            objDown = Nothing

        End With

    End Sub

    ''' <summary>
    ''' DoEvents6 runs before and after the row change so pending grid events are handled around the
    ''' selection change.
    ''' </summary>
    Private Sub subSetaLinhaGrid(parLinha As Integer)

        Call subVoltaCampo(trgCampos)
        VBLibrary.VB6Methods.DoEvents6()
        trgCampos.ReferenceRow = parLinha
        trgCampos.RowIndex = parLinha
        VBLibrary.VB6Methods.DoEvents6()

    End Sub

    Private Sub btnUp_Click() Handles btnUp.Click

        Dim lngNovaRef As Integer

        Dim objContainer As clsContainer
        Dim objUp As clsContainer

        objContainer = New clsContainer
        objUp = New clsContainer

        ' Row 0 is treated as no selection, and row 1 is already at the top.
        If trgCampos.ReferenceRow = 0 Then
            Exit Sub
        End If

        If trgCampos.ReferenceRow = 1 Then
            Exit Sub
        End If

        lngNovaRef = trgCampos.ReferenceRow - 1
        ' Mirror of btnDown: for row 5, index 4 receives the selected record with idOrdem 4, and
        ' index 5 receives the former row 4 with idOrdem 5.
        glfGridData.Dados.Index = trgCampos.ReferenceRow

        With objContainer

            '*                   * Passa o registro selecionado para a var DOWN
            Call objContainer.LoadFieldsFromContainer(glfGridData.Dados)
            Call objContainer.Insert()
            Call objContainer.LoadRecordFromContainer(glfGridData.Dados)

            '*                   * Sobe UM registro
            glfGridData.Dados.Index = glfGridData.Dados.Index - 1
            Call objUp.LoadFieldsFromContainer(glfGridData.Dados)
            Call objUp.Insert()

            Call objUp.LoadRecordFromContainer(glfGridData.Dados)

            '*                   * Atualiza a var de grid (grid) com
            '*                   * o proximo registro --> o registro original
            Call glfGridData.Dados.LoadRecordFromContainer(objContainer)
            glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

            '*                   * Atualiza registro corrente praa posicao UP
            glfGridData.Dados.Index = glfGridData.Dados.Index + 1
            Call glfGridData.Dados.LoadRecordFromContainer(objUp)
            glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

            '*                   * Atualiza linha do grid
            glfGridData.AtualizaLinha(trgCampos.ReferenceRow)
            glfGridData.AtualizaLinha(trgCampos.ReferenceRow - 1)

            Call subSetaLinhaGrid(lngNovaRef)

        End With

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' The grid is detached from the wrapper before the references are dropped.
        Me.Hide()

        If Not glfGridData Is Nothing Then
            glfGridData.Grid = Nothing
            glfGridData = Nothing
        End If

        glfListaCampos = Nothing
        glfConfiguracaoGrid = Nothing

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Disabled while saving so the save is not started twice; it is re-enabled only if
        ' GravaConfiguracao returns False, so the user can retry.
        sbbButtonBar.ButtonEnabled("Grava") = False

        If glfConfiguracaoGrid.GravaConfiguracao(glfGridData) Then
            glfGravouRegistro = True
            Call supFechaForm2(Me)
        Else
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

    End Sub

    ''' <summary>
    ''' Also used by subMostraTela for the first fill; it reloads the grid from glfListaCampos,
    ''' discarding reordering and checkbox changes.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call subPreencheGrid(glfListaCampos)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Desfaz" Then
            ' A successful Desfaz also counts as a change for the caller, and the form closes
            ' without a save.
            If glfConfiguracaoGrid.DesfazConfiguracao() Then
                glfGravouRegistro = True
                sbbButtonBar.ButtonEnabled("Grava") = False
                Call supFechaForm2(Me)
            End If
        End If

    End Sub

    Private Sub trgCampos_ItemMenuClick(ByVal ItemMenu As Short) Handles trgCampos.ItemMenuClick

        ' SaveIndex and LoadIndex keep the current record in place while every row is visited.
        glfGridData.Dados.SaveIndex()
        glfGridData.Dados.MoveFirst()

        Do While Not glfGridData.Dados.EOF
            If glfGridData.ColunaPorNome("idCampoVisivel").Visivel Then
                ' Menu item 0 sets the flag to True and any other item sets it to False, for both
                ' columns.
                glfGridData.Dados.FieldByName("idCampoVisivel").Value = (ItemMenu = 0)
            Else
                glfGridData.Dados.FieldByName("idCampoVisivel").Value = True
            End If
            glfGridData.Dados.FieldByName("idImprimeCampo").Value = (ItemMenu = 0)

            glfGridData.Dados.MoveNext()

        Loop

        glfGridData.Dados.LoadIndex()
        glfGridData.Atualiza()

    End Sub

End Class
