' Modal form that lets the current user choose which common elements of type 3 linked to a TCE
' current account are shown, and in what order. subMostraTela prepares a
' clsConfiguracaoCamposGridCC for the account, rebuilds and fills the grid through the Limpa
' handler, shows the form modally, and then reports through its ByRef argument whether a save or
' undo succeeded. Rows come from the user's saved configuration or, when none exists, from a
' default in which every element is visible in id order. The up and down buttons swap adjacent
' rows and renumber idOrdem to match row positions. Saving and undoing are handed to the
' configuration object together with the grid data.
Imports SULibrary
Imports VBLibrary

Friend Class frmConfiguraColunasGridCC
    Inherits SUControls.SUForm

    Private WithEvents glfGridData As SULibrary.clsGridData

    ''' <summary>
    ''' Set to True only when GravaConfiguracao or DesfazConfiguracao succeeds. It is reset on each
    ''' subMostraTela call and copied to the caller after the form closes.
    ''' </summary>
    Private glfGravouRegistro As Boolean

    ''' <summary>
    ''' Account code used as the filter in every query built by subPreencheGrid.
    ''' </summary>
    Private glfCdContaCorrenteTCEForm As Short
    Private glfdsContaCorrenteTCEForm As String = ""

    Private glfListaCampos As New SULibrary.clsContainer

    ''' <summary>
    ''' A new instance is created and initialized with the account on each subMostraTela call,
    ''' before any save or undo can reach it.
    ''' </summary>
    Private glfConfiguracaoGrid As clsConfiguracaoCamposGridCC

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The account code and configuration object are set before sbbButtonBar_Limpa runs, because
    ''' the fill queries read glfCdContaCorrenteTCEForm.
    ''' </summary>
    Public Sub subMostraTela(parCdContaCorrenteTCE As Short, pardsContaCorrenteTCE As String, ByRef parRelacaoAlterada As Boolean)

        glfGravouRegistro = False

        glfConfiguracaoGrid = New clsConfiguracaoCamposGridCC
        glfConfiguracaoGrid.Inicializa(parCdContaCorrenteTCE, pardsContaCorrenteTCE)

        glfCdContaCorrenteTCEForm = parCdContaCorrenteTCE
        glfdsContaCorrenteTCEForm = pardsContaCorrenteTCE
        lblContaCorrente.Caption = CStr(glfCdContaCorrenteTCEForm) & " - " & glfdsContaCorrenteTCEForm

        Call sbbButtonBar_Limpa()

        ' Show with 1 opens the form modally, so the next line runs only after the form closes and
        ' reads the final value of glfGravouRegistro.
        Show(1, Nothing)

        parRelacaoAlterada = glfGravouRegistro

    End Sub

    ''' <summary>
    ''' Loads the user's saved rows for this account, ordered by idOrdem. Only elements of type 3
    ''' are kept, and only those linked to the account in its latest vigência whose year is not
    ''' after glbExercicio. For example, with vigências in 2021 and 2023 and glbExercicio 2022, the
    ''' 2021 vigência is used.
    ''' </summary>
    Private Sub subPreencheGrid()
        Dim strSQL As String
        Dim rs As DAORecordset

        strSQL = "SELECT PPAConfiguracaoCamposGridCC.idElementoComum, idCampoVisivel, idOrdem, dsElementoComum as nmTitulo FROM PPAConfiguracaoCamposGridCC" & _
                 ", (SELECT idElementoComum, dsElementoComum " & _
                 "     FROM PPAElementoComum" & _
                 "    WHERE idTipo = " & 3 & _
                 "      AND PPAElementoComum.idElementoComum IN (SELECT PPACC_TCE_Elementos.idElementoComum FROM PPACC_TCE_Elementos" & _
                 "                                                WHERE cdContaCorrenteTCE = " & CStr(glfCdContaCorrenteTCEForm) & _
                 "                                                  AND PPACC_TCE_Elementos.dtAlteracao = (SELECT MAX(Vigencia.dtAlteracao)" & _
                 "                                                                                           FROM PPACC_TCE Vigencia" & _
                 "                                                                                          WHERE Vigencia.cdContaCorrenteTCE = " & CStr(glfCdContaCorrenteTCEForm) & _
                 "                                                                                            AND YEAR(Vigencia.dtAlteracao) <= " & glbExercicio & ")" & _
                 "                                                                                          ) ) ElementoComum" & _
                 " WHERE PPAConfiguracaoCamposGridCC.cdContaCorrenteTCE = " & CStr(glfCdContaCorrenteTCEForm) & _
                 "   AND PPAConfiguracaoCamposGridCC.cdUsuario = " & CStr(glbcdUsuarioAutentica) & _
                 "   AND PPAConfiguracaoCamposGridCC.idElementoComum = ElementoComum.idElementoComum" & _
                 " ORDER BY PPAConfiguracaoCamposGridCC.idOrdem"

        ' The recordset only tests whether a saved configuration exists; the grid data runs strSQL
        ' again itself. Nothing is loaded unless supCreateRecordset returns -1.
        If supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) = -1 Then

            ' When there are no saved rows, the default lists the same elements, all visible.
            ' idOrdem is numbered 1, 2, 3… by ascending idElementoComum.
            If rs.EOF Then
                'não existe configuração, o padrão
                strSQL = "SELECT PPAElementoComum.idElementoComum, 1 as idCampoVisivel, row_number() over (order by PPAElementoComum.idElementoComum) as idOrdem, dsElementoComum as nmTitulo" & _
                         "  FROM PPAElementoComum" & _
                         " WHERE idTipo = " & 3 & _
                         "   AND PPAElementoComum.idElementoComum IN (SELECT PPACC_TCE_Elementos.idElementoComum FROM PPACC_TCE_Elementos" & _
                         "                                                 WHERE cdContaCorrenteTCE = " & CStr(glfCdContaCorrenteTCEForm) & _
                         "                                                   AND PPACC_TCE_Elementos.dtAlteracao = (SELECT MAX(Vigencia.dtAlteracao)" & _
                         "                                                                                            FROM PPACC_TCE Vigencia" & _
                         "                                                                                           WHERE Vigencia.cdContaCorrenteTCE = " & CStr(glfCdContaCorrenteTCEForm) & _
                         "                                                                                             AND YEAR(Vigencia.dtAlteracao) <= " & glbExercicio & ")" & _
                         "                                                                                          )" & _
                         "  ORDER BY PPAElementoComum.idElementoComum"
            End If

            rs.Close()

            glfGridData.Dados.DeleteAll()
            glfGridData.Dados.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False)

            If Not glfGridData.Dados.EOF Then
                glfGridData.Dados.MoveFirst()

                ' Any stored value other than 1 becomes False.
                While Not glfGridData.Dados.EOF
                    'como eh boolean, o ODBC disponibiliza o campo como integer
                    glfGridData.Dados.FieldByName("idCampoVisivel").Value = (glfGridData.Dados.FieldByName("idCampoVisivel").AsInteger = 1)
                    glfGridData.Dados.MoveNext()
                End While
            End If

            glfGridData.MontaGrid()

        End If

    End Sub

    ''' <summary>
    ''' Recreates the grid data bound to trgCampos with fixed rows: no inserts or deletes.
    ''' idElementoComum stays in the data but is hidden from view.
    ''' </summary>
    Private Sub subMontaGrid()

        trgCampos.Clear()

        glfGridData = fugLiberaCriaGridData(glfGridData)

        With glfGridData
            'a chamada a proxima instrução deve ser feita para todo clsGridData especializado
            .Grid = trgCampos

            .PermiteExcluirRegistros = False
            .PermiteInserirRegistros = False
            .Editavel = True

            ' These field names match the aliases selected in both queries of subPreencheGrid.
            Call .AdicionaColuna("idCampoVisivel", enuGridColumnType.grdTipoLogico, "Visível")
            Call .AdicionaColuna("idOrdem", enuGridColumnType.grdCodigo, "Ordem")
            Call .AdicionaColuna("nmTitulo", enuGridColumnType.grdTexto, "Elemento Comum")
            Call .AdicionaColuna("idElementoComum", enuGridColumnType.grdCodigo, "idElementoComum")

            .ColunaPorNome("idCampoVisivel").Editavel = True
            .ColunaPorNome("idElementoComum").Visivel = False

            .ColunaPorNome("idOrdem").Tamanho = 8

        End With

    End Sub

    ''' <summary>
    ''' Swaps the selected row with the one below it, then keeps the selection on the moved row.
    ''' </summary>
    Private Sub btnDown_Click() Handles btnDown.Click
        Dim intApontador As Integer
        Dim ultimaPosicao As Integer

        Dim linha As New SULibrary.clsContainer
        Dim lixeira As New SULibrary.clsContainer

        Call subVoltaCampo(trgCampos)

        ultimaPosicao = glfGridData.Dados.Count()

        ' The last row has no row below it to swap with.
        If trgCampos.ReferenceRow = ultimaPosicao Then Exit Sub
        If ultimaPosicao = trgCampos.ReferenceRow Then Exit Sub

        ' Dados positions are addressed with the same numbers as grid rows, so the last row equals
        ' Count.
        glfGridData.Dados.Index = trgCampos.ReferenceRow

        intApontador = trgCampos.ReferenceRow + 1

        ' linha and lixeira take the field layout of Dados and one inserted record each, to hold
        ' temporary copies of the two rows being swapped.
        linha.LoadFieldsFromContainer(glfGridData.Dados)
        lixeira.LoadFieldsFromContainer(glfGridData.Dados)

        linha.Insert()
        linha.LoadRecordFromContainer(glfGridData.Dados)
        glfGridData.Dados.Index += 1

        lixeira.Insert()
        lixeira.LoadRecordFromContainer(glfGridData.Dados)

        ' Each row is written into the other's position, and idOrdem is set to its new position.
        ' With ReferenceRow 2 of 3, the old row 2 lands at position 3 with idOrdem 3, and the old
        ' row 3 at position 2 with idOrdem 2.
        glfGridData.Dados.LoadRecordFromContainer(linha)
        glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index
        glfGridData.Dados.Index -= 1
        glfGridData.Dados.LoadRecordFromContainer(lixeira)
        glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

        ' Both changed rows are repainted from Dados.
        Call glfGridData.AtualizaLinha(trgCampos.ReferenceRow)
        Call glfGridData.AtualizaLinha(trgCampos.ReferenceRow + 1)

        If intApontador > ultimaPosicao Then intApontador = ultimaPosicao
        Call subSetaLinhaGrid(intApontador)

        linha = Nothing
        lixeira = Nothing

    End Sub

    ''' <summary>
    ''' Sets both ReferenceRow and RowIndex so the grid's reference row and current row agree.
    ''' DoEvents6 before and after lets pending grid messages be processed around the change.
    ''' </summary>
    Private Sub subSetaLinhaGrid(parLinha As Integer)

        Call subVoltaCampo(trgCampos)

        Call VB6Methods.DoEvents6()
        trgCampos.ReferenceRow = parLinha
        trgCampos.RowIndex = parLinha
        Call VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Mirror of btnDown_Click that swaps the selected row with the one above it.
    ''' </summary>
    Private Sub btnUp_Click() Handles btnUp.Click
        Dim intApontador As Integer
        Dim linha As New SULibrary.clsContainer
        Dim lixeira As New SULibrary.clsContainer

        ' A ReferenceRow of 0 or 1 leaves nothing above to swap with.
        If trgCampos.ReferenceRow = 0 Then Exit Sub
        If trgCampos.ReferenceRow = 1 Then Exit Sub
        intApontador = trgCampos.ReferenceRow - 1

        glfGridData.Dados.Index = trgCampos.ReferenceRow
        linha.LoadFieldsFromContainer(glfGridData.Dados)
        linha.Insert()
        linha.LoadRecordFromContainer(glfGridData.Dados)
        glfGridData.Dados.Index -= 1

        lixeira.LoadFieldsFromContainer(glfGridData.Dados)
        lixeira.Insert()
        lixeira.LoadRecordFromContainer(glfGridData.Dados)
        ' With ReferenceRow 3, the old row 3 goes to position 2 with idOrdem 2, and the old row 2
        ' goes to position 3 with idOrdem 3.
        glfGridData.Dados.LoadRecordFromContainer(linha)
        glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index
        glfGridData.Dados.Index += 1
        glfGridData.Dados.LoadRecordFromContainer(lixeira)
        glfGridData.Dados.FieldByName("idOrdem").AsInteger = glfGridData.Dados.Index

        Call glfGridData.AtualizaLinha(trgCampos.ReferenceRow)
        Call glfGridData.AtualizaLinha(trgCampos.ReferenceRow - 1)
        Call subSetaLinhaGrid(intApontador)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

    End Sub

    ''' <summary>
    ''' The grid data is detached from trgCampos before it is released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Hide()

        If Not glfGridData Is Nothing Then
            glfGridData.Grid = Nothing
            glfGridData = Nothing
        End If

        glfListaCampos = Nothing
        glfConfiguracaoGrid = Nothing

    End Sub

    ''' <summary>
    ''' The button is disabled while saving. On success the flag is set and the form closes. On
    ''' failure the button is re-enabled only when relacaoAlterada comes back True; otherwise it
    ''' stays disabled.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim relacaoAlterada As Boolean

        sbbButtonBar.ButtonEnabled("Grava") = False

        If glfConfiguracaoGrid.GravaConfiguracao(glfGridData, relacaoAlterada) Then
            glfGravouRegistro = True
            Call supFechaForm2(Me)
        Else
            If relacaoAlterada Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call subMontaGrid()
        Call subPreencheGrid()

    End Sub

    ''' <summary>
    ''' Only the "Desfaz" event is handled. A successful undo also sets the flag, so the caller sees
    ''' a change, and then the form closes.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Desfaz" Then
            If glfConfiguracaoGrid.DesfazConfiguracao() Then
                glfGravouRegistro = True
                sbbButtonBar.ButtonEnabled("Grava") = False
                Call supFechaForm2(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Menu item 0 marks every row visible, and any other item hides every row. SaveIndex and
    ''' LoadIndex restore the current record after the loop, and Atualiza repaints the grid.
    ''' </summary>
    Private Sub trgCampos_ItemMenuClick(ItemMenu As Short) Handles trgCampos.ItemMenuClick

        glfGridData.Dados.SaveIndex()
        glfGridData.Dados.MoveFirst()

        While Not glfGridData.Dados.EOF
            glfGridData.Dados.FieldByName("idCampoVisivel").Value = (ItemMenu = 0)
            glfGridData.Dados.MoveNext()
        End While

        glfGridData.Dados.LoadIndex()
        glfGridData.Atualiza()

    End Sub

End Class
