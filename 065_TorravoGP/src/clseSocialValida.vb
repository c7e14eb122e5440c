' Loads, looks up and checks eSocial reference values kept in the tables eSocial_Campo,
' eSocial_CampoItem, eSocial_Pais, eSocial_Categoria_Trabalhador, eSocial_CLASSIFICACAO_TRIBUTARIA
' and eSocial_Motivo_Afastamento. The combo, list and grid loaders share one flow: BuscaItens
' resolves a field name (NM_CAMPO) to its ID and leaves the shared snpWork recordset open on that
' field's items ordered by CD_ORDEM. The loader then walks snpWork and closes it, so nothing else
' may use snpWork between those two steps. The interactive searches do not return rows directly:
' they fill the global glb* search settings, call supConsultaTabela, and read the user's choice
' from glbItemSelect through supRetiraRetorno. The single-value lookups each open a local
' recordset and return a sentinel (0, "", " " or "0", depending on the method) when the query
' fails or finds nothing.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clseSocialValida

    ''' <summary>
    ''' Returns True only when eSocial_Pais holds at least one row whose cd_Pais equals the numeric
    ''' value of cdPais; a failed query or no match gives False.
    ''' </summary>
    Public Function validaPaiseSocial(cdPais As String) As Boolean
        validaPaiseSocial = False
        ' Blank or whitespace-only input returns False without querying the database.
        If IsNull(cdPais) Or Trim(cdPais) = "" Then
            Exit Function
        End If
        Dim snpPais As DAORecordset
        ' Val reads only the leading numeric part, so "105" queries cd_Pais = 105 and a
        ' non-numeric string queries cd_Pais = 0.
        Dim strSQL As String = "SELECT * FROM eSocial_Pais WHERE cd_Pais = " & Val(cdPais)
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, snpPais) Then
            validaPaiseSocial = False
        Else
            If snpPais.RecordCount > 0 Then
                validaPaiseSocial = True
            End If
            snpPais.Close()
        End If

    End Function

    ''' <summary>
    ''' Adds the fixed items "1" and "2" to any object with AddItem, ItemData and NewIndex. ItemData
    ''' is the loop position, so "1" carries 0 and "2" carries 1, one less than the displayed text.
    ''' </summary>
    Public Sub CarregaUmDoisCombo(parObjeto As Object)
        Dim lista(1) As String

        Dim lCont As Int16
        lista(0) = "1"
        lista(1) = "2"

        For lCont = 0 To VB6ArrayMethods.UBound6(lista, 1)
            parObjeto.AddItem(lista(lCont))
            ' NewIndex is the position of the item just added, so each ItemData is attached to its
            ' own entry even if the control already had items.
            parObjeto.ItemData(parObjeto.NewIndex) = lCont
        Next

    End Sub

    ''' <summary>
    ''' Same pattern as CarregaUmDoisCombo, but the displayed code matches ItemData: "0 - Não"
    ''' carries 0 and "1 - Sim" carries 1.
    ''' </summary>
    Public Sub CarregaSimNaoCombo(parObjeto As Object)
        Dim lista(1) As String

        Dim lCont As Int16
        lista(0) = "0 - Não"
        lista(1) = "1 - Sim"

        For lCont = 0 To VB6ArrayMethods.UBound6(lista, 1)
            parObjeto.AddItem(lista(lCont))
            parObjeto.ItemData(parObjeto.NewIndex) = lCont
        Next

    End Sub


    ''' <summary>
    ''' Método genérico para carregar os Componentes do eSocial: Masks e Combos
    '''  Uso: Alimentar algum componente com Valores oriundos da tabela eSocial_Campo e eSocial_CampoItem 
    '''       para que seja possível realizar cargas ou validações
    ''' </summary>
    ''' <param name="parObjeto">Objeto (ComboBox, TrueDBGrid ou Mask ex:txtPais o CboCargo...)</param>
    ''' <param name="parDscJanela">Titulo da Janela para busca ex:País...</param>
    ''' <remarks></remarks>
    Public Sub subBuscaValores(parObjeto As Object, Optional parDscJanela As String = "")


        ' The field name (NM_CAMPO) is read from the control's Tag. A ComboBox is filled with
        ' every item of that field. An ocxMask opens the interactive search instead. Any other
        ' runtime type is left untouched.
        If VB6Methods.TypeName6(parObjeto) = "ComboBox" Then
            CarregaItensCombo(parObjeto, parObjeto.Tag, "")
        ElseIf VB6Methods.TypeName6(parObjeto) = "ocxMask" Then
            funPesquisaRegistro(parObjeto, parObjeto.Tag, parDscJanela)
        End If

    End Sub

    ''' <summary>
    ''' Sets up and shows the shared lookup window over the items of field parNmCampo. When the user
    ''' picks a row, the code goes to the mask's Text and the description to its Description.
    ''' </summary>
    Private Function funPesquisaRegistro(parComponente As Object, parNmCampo As String, parNmJanela As String) As Boolean
        glbTituloConsulta = ""
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = parNmJanela
        glbNomeTabela = "eSocial_CampoItem"
        glbCampo = "[CD_ITEM][DS_ITEM]"

        glbNomeColunas = "[Código][Descrição]"
        ' The order of names in glbRetorno sets the order in which supRetiraRetorno hands back the
        ' values: first CD_ITEM, then DS_ITEM.
        glbRetorno = "CD_ITEM DS_ITEM"
        glbTamanhoColunas = "10 256"

        glbSQL = " SELECT eSocial_CampoItem.CD_ITEM, eSocial_CampoItem.DS_ITEM FROM eSocial_CampoItem "
        glbSQL = glbSQL & " INNER JOIN eSocial_Campo "
        glbSQL = glbSQL & " ON eSocial_Campo.ID = eSocial_CampoItem.ID_CAMPO "
        ' Single quotes in the field name are doubled, so a name such as a'b becomes 'a''b' inside
        ' the SQL literal.
        glbSQL = glbSQL & " AND eSocial_Campo.NM_CAMPO = '" & Replace(parNmCampo, "'", "''") & "'"

        supConsultaTabela("", Nothing)

        ' glbItemSelect stays empty when the window closes without a choice, and then the mask
        ' keeps its current text.
        If glbItemSelect <> "" Then
            parComponente.Text = supRetiraRetorno()
            parComponente.Description = supRetiraRetorno()
            ' The selection is cleared after reading so that a later search does not pick up this
            ' result.
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Carrega o combo com as classificações tributárias do eSocial
    ''' </summary>
    ''' <param name="parObjeto"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CarregaClassificacaoTributariaCombo(parObjeto As Object) As Boolean
        ' Fills the combo with every tax classification row as "CD_CLASSIFICACAO -
        ' DS_CLASSIFICACAO" and no blank first entry. It returns False when the query fails or the
        ' table is empty, and it uses the shared snpWork.
        CarregaClassificacaoTributariaCombo = True

        Dim Sql As String
        Sql = " SELECT * FROM eSocial_CLASSIFICACAO_TRIBUTARIA "

        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, snpWork) Then
            CarregaClassificacaoTributariaCombo = False
            Exit Function
        End If

        ' An empty table returns early, before MoveFirst, which would have no row to move to.
        If (snpWork.EOF) Then
            CarregaClassificacaoTributariaCombo = False
            Exit Function
        End If

        snpWork.MoveFirst()

        While Not snpWork.EOF

            parObjeto.AddItem(CStr(snpWork("CD_CLASSIFICACAO").Value) & " - " & snpWork("DS_CLASSIFICACAO").Value)
            ' ItemData holds the row's PKID, not CD_CLASSIFICACAO, so turn a selection into its
            ' code with RetornaCodigoClassificacaoTributaria.
            parObjeto.ItemData(parObjeto.NewIndex) = snpWork("PKID").Value
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function

    ''' <summary>
    ''' buscar os itens que serão exibidos em uma lista, seja uma combo ou um grid (Usado pelo Switch)
    ''' </summary>
    ''' <param name="parObjeto">Objeto que receberá os itens</param>
    ''' <param name="parCampo">Nome do campo (NM_CAMPO)</param>
    ''' <param name="parCondicaoESocialCampoItem">Condição para exibição</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CarregaItensCombo(parObjeto As Object, parCampo As String, Optional parCondicaoESocialCampoItem As String = "") As Boolean
        ' Fills a combo from the snpWork recordset left open by BuscaItens, so call it right after
        ' BuscaItens with nothing else touching snpWork in between. It returns False when the
        ' field is unknown, the query fails or the field has no items, and in those cases the
        ' combo gets nothing, not even the blank entry.
        CarregaItensCombo = True

        ' parCondicaoESocialCampoItem is passed through to BuscaItens and added there as an extra
        ' AND clause on eSocial_CampoItem.
        If Not BuscaItens(parCampo, parCondicaoESocialCampoItem) Then
            CarregaItensCombo = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensCombo = False
            Exit Function
        End If

        snpWork.MoveFirst()

        ' The blank first entry carries -1, which no real item ID uses, so
        ' DefinirComboBoxIndexPorItemData and the callers can tell "no value" apart from a real
        ' item.
        parObjeto.AddItem("")
        parObjeto.ItemData(parObjeto.NewIndex) = -1

        While Not snpWork.EOF
            parObjeto.AddItem(snpWork("CD_ITEM").Value & " - " & snpWork("DS_ITEM").Value)
            ' Each entry shows "CD_ITEM - DS_ITEM" (for example "1 - X") but carries the
            ' eSocial_CampoItem ID. RetornaCampoItemCodigo or RetornaCodigoEsocial turn that ID
            ' back into the code.
            parObjeto.ItemData(parObjeto.NewIndex) = snpWork("ID").Value
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Same flow as CarregaItensCombo, including the blank -1 entry, but each entry shows only
    ''' DS_ITEM without the code.
    ''' </summary>
    Public Function CarregaItensComboSimNao(parObjeto As Object, parCampo As String) As Boolean
        CarregaItensComboSimNao = True
        If Not BuscaItens(parCampo, "") Then
            CarregaItensComboSimNao = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensComboSimNao = False
            Exit Function
        End If

        snpWork.MoveFirst()

        parObjeto.AddItem("")
        parObjeto.ItemData(parObjeto.NewIndex) = -1

        While Not snpWork.EOF
            parObjeto.AddItem(snpWork("DS_ITEM").Value)
            parObjeto.ItemData(parObjeto.NewIndex) = snpWork("ID").Value
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function


    ''' <summary>
    ''' Grid-column version of CarregaItensCombo. It adds a blank entry keyed -1 and then one entry
    ''' per item with key = item ID, numbering the item entries from 2 upward.
    ''' </summary>
    Public Function CarregaItensComboTrueGrid(Coluna As clsGridColumn, parCampo As String) As Boolean
        CarregaItensComboTrueGrid = True

        If Not BuscaItens(parCampo, "") Then
            CarregaItensComboTrueGrid = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensComboTrueGrid = False
            Exit Function
        End If

        snpWork.MoveFirst()

        ' The blank entry is added at position 0, but its key is set through ItemCombo(1). Any
        ' change to the numbering must keep these indexes in step with clsGridColumn's numbering.
        Coluna.AdicionaItemCombo(0, "")
        Coluna.ItemCombo(1).Chave = -1

        Dim wCont As Short
        ' Item entries start at 2 and go up by one per record, so the third record gets entry 4.
        wCont = 2

        While Not snpWork.EOF
            Coluna.AdicionaItemCombo(wCont, snpWork("CD_ITEM").Value & " - " & snpWork("DS_ITEM").Value)
            Coluna.ItemCombo(wCont).Chave = snpWork("ID").Value

            wCont = wCont + 1
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function


    ''' <summary>
    ''' Same as CarregaItensComboTrueGrid, but each entry shows only DS_ITEM.
    ''' </summary>
    Public Function CarregaItensComboTrueGridSimNao(Coluna As clsGridColumn, parCampo As String) As Boolean
        CarregaItensComboTrueGridSimNao = True

        If Not BuscaItens(parCampo, "") Then
            CarregaItensComboTrueGridSimNao = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensComboTrueGridSimNao = False
            Exit Function
        End If

        snpWork.MoveFirst()

        Coluna.AdicionaItemCombo(0, "")
        Coluna.ItemCombo(1).Chave = -1

        Dim wCont As Short
        wCont = 2

        While Not snpWork.EOF
            Coluna.AdicionaItemCombo(wCont, snpWork("DS_ITEM").Value)
            Coluna.ItemCombo(wCont).Chave = snpWork("ID").Value

            wCont = wCont + 1
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Fills a list without a blank entry. When parConcatenaInfo is True (the default), each entry
    ''' shows "CD_ITEM - DS_ITEM"; otherwise it shows DS_ITEM alone.
    ''' </summary>
    Public Function CarregaItensList(parObjeto As Object, parCampo As String, Optional parConcatenaInfo As Boolean = True) As Boolean
        CarregaItensList = True

        If Not BuscaItens(parCampo, "") Then
            CarregaItensList = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensList = False
            Exit Function
        End If

        snpWork.MoveFirst()

        While Not snpWork.EOF
            If parConcatenaInfo Then
                parObjeto.AddItem(snpWork("CD_ITEM").Value & " - " & snpWork("DS_ITEM").Value)
            Else
                parObjeto.AddItem(snpWork("DS_ITEM").Value)

            End If
            ' ItemData is set the same way in both display modes, always to the item ID.
            parObjeto.ItemData(parObjeto.NewIndex) = snpWork("ID").Value
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function

    Public Function CarregaItensMaskGrid(parTrgGrid As Object, parClsGrid As clsGridData, parCampo As String, parNomeColuna As String) As Boolean
        ' Moves the grid data object's current record to the grid's current row before the
        ' value-list style is reset.
        parClsGrid.Dados.Index = parTrgGrid.RowIndex
        parTrgGrid.VListStyle = 0

    End Function

    ''' <summary>
    ''' Attaches the field's items as a value list to the grid column named parNomeColumn.
    ''' parNomeColuna should name an existing column, because the loop index is used as the column
    ''' number whether or not a name matched.
    ''' </summary>
    Public Function CarregaItensComboGrid(parObjeto As Object, parCampo As String, parNomeColuna As String, Optional parUsarItemData As Boolean = False) As Boolean
        Dim wID As Short
        wID = 1
        CarregaItensComboGrid = True

        If Not BuscaItens(parCampo, "") Then
            CarregaItensComboGrid = False
            Exit Function
        End If

        If (snpWork.EOF) Then
            CarregaItensComboGrid = False
            Exit Function
        End If

        snpWork.MoveFirst()

        Dim wCont As Short


        ' Columns are searched from 1, so the index that is found refers to a 1-based column
        ' position.
        For wCont = 1 To parObjeto.Columns

            If parObjeto.ColumnName(wCont) = parNomeColuna Then
                Exit For
            End If
        Next

        parObjeto.VListColumn = wCont
        parObjeto.VListStyle = 17
        parObjeto.VListDefault = 0

        ' The list size is taken from RecordCount before the loop, and entries are written from
        ' position 1 upward, one per record.
        parObjeto.VListCount = snpWork.RecordCount
        parObjeto.ColumnDataType(2) = SUGridColumnDataType.gdNumeric

        While Not snpWork.EOF
            ' With parUsarItemData the stored value is the item ID; otherwise the stored value is
            ' the same "CD_ITEM - DS_ITEM" text that is displayed.
            parObjeto.VListData(wID) = If(parUsarItemData,
                                            snpWork("ID").Value,
                                            snpWork("CD_ITEM").Value & " - " & snpWork("DS_ITEM").Value)
            parObjeto.VListText(wID) = snpWork("CD_ITEM").Value & " - " & snpWork("DS_ITEM").Value

            wID = wID + 1
            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Function

    ''' <summary>
    ''' Sets snpWork to the items of field parCampo ordered by CD_ORDEM and leaves it open for the
    ''' caller to read and close. It returns False only when one of the two queries fails; an empty
    ''' item list still returns True, so callers test EOF themselves.
    ''' </summary>
    Private Function BuscaItens(parCampo As String, Optional parCondicaoESocialCampoItem As String = "") As Boolean
        Dim Sql As String
        Sql = "SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"

        BuscaItens = True

        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, snpWork) Then
            BuscaItens = False
            Exit Function
        End If

        Dim wIdCampo As Integer
        ' The field ID is copied into a local variable before snpWork is closed and then reused
        ' for the item query.
        wIdCampo = snpWork("ID").Value
        snpWork.Close()
        Sql = "SELECT CD_ITEM, DS_ITEM, ID FROM eSocial_CampoItem "
        Sql += " WHERE ID_CAMPO = " & CStr(wIdCampo)
        ' The condition is appended as written, so it must be a valid SQL expression over
        ' eSocial_CampoItem columns, for example "CD_ITEM <> '9'".
        If parCondicaoESocialCampoItem <> "" Then
            Sql += " AND " & parCondicaoESocialCampoItem
        End If

        ' CD_ORDEM sets the display order in every loader that uses this method.
        Sql += " ORDER BY CD_ORDEM"
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, snpWork) Then
            BuscaItens = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Recupera a descrição do campo	(usado para tela de usuário: Ajuste de campos para eSocial)
    ''' </summary>
    ''' <param name="parCampo">Nome do campo</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaDescricao(parCampo As String) As String
        ' Returns DS_CAMPO for the named field. On a failed query or an unknown field it returns a
        ' single space, not an empty string, so callers that test for "no description" must trim
        ' first.
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT DS_CAMPO FROM eSocial_Campo WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"
        RetornaDescricao = " "
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaDescricao = " "
            Exit Function
        End If

        If Rst.EOF Then
            RetornaDescricao = " "

        Else
            RetornaDescricao = Rst("DS_CAMPO").Value
        End If

        Rst.Close()

    End Function
    ''' <summary>
    ''' Recupera textos de orientações utilizados em alguns casos para população do campo  (usado para tela de usuário: Ajuste de campos para eSocial)
    ''' </summary>
    ''' <param name="parItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaObs(parItem As String) As String
        ' Returns DS_OBS for the first eSocial_CampoItem row whose DS_ITEM equals parItem, with "
        ' " when there is no match. The search is by description across all fields, not by field
        ' and code.
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT DS_OBS FROM eSocial_CampoItem WHERE DS_ITEM = '" & Replace(parItem, "'", "''") & "'"
        RetornaObs = " "
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaObs = " "
            Exit Function
        End If

        If Rst.EOF Then
            RetornaObs = " "

        Else
            RetornaObs = Rst("DS_OBS").Value
        End If

        Rst.Close()

    End Function

    ''' <summary>
    ''' Looks up DS_ITEM by the item's ID. Like RetornaDescricao, it returns a single space when the
    ''' query fails or finds no row.
    ''' </summary>
    Public Function RetornaCampoitemDS(parID As Integer) As String
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT DS_ITEM FROM eSocial_CampoItem WHERE ID = '" & parID & "'"
        RetornaCampoitemDS = " "
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCampoitemDS = " "
            Exit Function
        End If

        If Rst.EOF Then
            RetornaCampoitemDS = " "
        Else
            RetornaCampoitemDS = Rst("DS_ITEM").Value
        End If

        Rst.Close()

    End Function

    ''' <summary>
    ''' Looks up CD_ITEM by the item's ID and returns " " when the query fails or finds no row.
    ''' RetornaCodigoEsocial does a similar lookup but uses "" as its not-found value.
    ''' </summary>
    Public Function RetornaCampoItemCodigo(parID As Integer) As String
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT CD_ITEM FROM eSocial_CampoItem WHERE ID = '" & parID & "'"
        RetornaCampoItemCodigo = " "
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCampoItemCodigo = " "
            Exit Function
        End If

        If Rst.EOF Then
            RetornaCampoItemCodigo = " "
        Else
            RetornaCampoItemCodigo = Rst("CD_ITEM").Value
        End If

        Rst.Close()

    End Function

    ''' <summary>
    ''' Disponibiliza uma consulta retornando os itens que podem ser inseridos em um determinado campo
    ''' ex: Todos os 'Tipo de Contrato' eSocial (Satisfação, Experiência...)
    ''' </summary>
    ''' <param name="parCampo"></param>
    ''' <param name="TituloConsulta"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConsultaCampo(parCampo As String, Optional TituloConsulta As String = "") As String
        ConsultaCampo = ""
        glbTituloConsulta = ""
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Campo: " & parCampo
        If (TituloConsulta <> "") Then
            glbTituloConsulta = TituloConsulta
        End If

        glbNomeTabela = "eSocial_CampoItem"
        glbCampo = "[CD_ITEM][DS_ITEM]"

        glbNomeColunas = "[código][Item]"
        glbRetorno = "CD_ITEM DS_ITEM"
        glbTamanhoColunas = "10 256"

        glbSQL = " SELECT CD_ITEM, DS_ITEM FROM eSocial_CampoItem "
        glbSQL = glbSQL & " INNER JOIN eSocial_Campo "
        glbSQL = glbSQL & " ON eSocial_Campo.ID = eSocial_CampoItem.ID_CAMPO "
        glbSQL = glbSQL & " AND eSocial_Campo.NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"
        glbSQL = glbSQL & " ORDER BY eSocial_CampoItem.CD_ORDEM "

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            Dim txtReferencia As String
            txtReferencia = supRetiraRetorno() & " - " & supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            ConsultaCampo = txtReferencia.ToString()
        End If

    End Function

    ''' <summary>
    ''' Disponibiliza uma consulta retornando os motivos de afastamento temporário
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConsultaMotivoDoAfastamentoTemporario() As Object
        Dim vRetorno(2) As String
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Motivo do Afastamento Temporário eSocial"
        glbNomeTabela = "eSocial_Motivo_Afastamento"
        glbCampo = "[CD_MOTIVO_AFASTAMENTO] [DS_DESCRICAO]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 @300"
        glbRetorno = "CD_MOTIVO_AFASTAMENTO DS_DESCRICAO"
        glbSQL = "select CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO from esocial_motivo_afastamento"
        supConsultaTabela2("", glbSQL, 10000.0F, Nothing)

        vRetorno(0) = ""
        vRetorno(1) = ""

        If glbItemSelect <> "" Then
            vRetorno(0) = supRetiraRetorno()
            vRetorno(1) = supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
        End If
        Return vRetorno
    End Function

    ''' <summary>
    ''' Turns a field name into its eSocial_Campo ID. It returns 0 both on a failed query and on an
    ''' unknown name, so 0 means "not available".
    ''' </summary>
    Public Function RetornaCampoID(parCampo As String) As Integer
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = '" & Replace(parCampo, "'", "''") & "'"
        RetornaCampoID = 0
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCampoID = 0
            Exit Function
        End If

        If Rst.EOF Then
            RetornaCampoID = 0

        Else
            RetornaCampoID = Rst("ID").Value
        End If

        Rst.Close()

    End Function

    ''' <summary>
    ''' Retornar o Id de um item a partir de um codigo e campo (Editor da telas)
    ''' </summary>
    ''' <param name="parID_CAMPO"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaCampoItemID(parID_CAMPO As Integer, parCD_ITEM As String) As Integer
        ' Finds an item's ID from its field ID and its CD_ITEM code, the reverse of
        ' RetornaCampoItemCD. It returns 0 when the query fails or nothing matches.
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "Select ID FROM eSocial_Campoitem Where ID_CAMPO = " & parID_CAMPO & " And CD_ITEM = '" & Replace(parCD_ITEM, "'", "''") & "'"
        RetornaCampoItemID = 0
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCampoItemID = 0
            Exit Function
        End If

        If Rst.EOF Then
            RetornaCampoItemID = 0
        Else
            RetornaCampoItemID = Rst("ID").Value
        End If

        Rst.Close()

    End Function

    ''' <summary>
    ''' Retorna o Código do item
    ''' </summary>
    ''' <param name="parID_CAMPO">ID da tabela eSOCIALCampo</param>
    ''' <param name="parID_ITEM">ID do registro na tabela eSOCIALCampoItem</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaCampoItemCD(parID_CAMPO As Integer, parID_ITEM As Integer) As String
        ' The item ID is only accepted if it belongs to parID_CAMPO. If it belongs to a different
        ' field, the result is "".
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "Select CD_ITEM FROM eSocial_CampoItem Where ID_CAMPO = " & parID_CAMPO & " And ID = " & parID_ITEM
        ' Here the not-found value is an empty string, unlike the " " used by RetornaCampoitemDS
        ' and RetornaCampoItemCodigo.
        RetornaCampoItemCD = ""
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCampoItemCD = ""
            Exit Function
        End If

        If Rst.EOF Then
            RetornaCampoItemCD = ""
        Else
            RetornaCampoItemCD = Rst("CD_ITEM").Value
        End If

        Rst.Close()

    End Function
    ''' <summary>
    ''' Retorna o Código eSOCIAL do item da tabela eSocial_CampoItem
    ''' </summary>
    ''' <param name="ID">ID do item da tabela eSocial_CampoItem</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaCodigoEsocial(ID As Integer) As String
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT CD_ITEM FROM eSocial_CampoItem WHERE ID = " & ID
        ' A missing ID gives "", while a failed query gives " ". Callers can tell the two cases
        ' apart, but only if they do not trim the result.
        RetornaCodigoEsocial = ""
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCodigoEsocial = " "
        Else
            If Not Rst.EOF Then
                RetornaCodigoEsocial = Rst("CD_ITEM").Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Retorna o Código eSOCIAl desse item da tabela de classificação tributária eSOCIAL
    ''' </summary>
    ''' <param name="ID">ID do item da tabela de classificação tributária eSOCIAL</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RetornaCodigoClassificacaoTributaria(ID As Integer) As Integer
        ' Turns a classification PKID, as stored in ItemData by
        ' CarregaClassificacaoTributariaCombo, into its numeric CD_CLASSIFICACAO, with 0 when the
        ' query fails or finds nothing.
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT CD_CLASSIFICACAO FROM eSocial_CLASSIFICACAO_TRIBUTARIA WHERE PKID = " & ID
        RetornaCodigoClassificacaoTributaria = 0
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCodigoClassificacaoTributaria = 0
        Else
            If Not Rst.EOF Then
                RetornaCodigoClassificacaoTributaria = Rst("CD_CLASSIFICACAO").Value
            End If
        End If
    End Function

    ''' <summary>
    ''' Caso a consulta não retorna o registro selecionado o código não fica selecionado
    ''' Como contorno, a descrição do registro é exibida para o usuário.
    ''' </summary>
    ''' <param name="parObjeto"></param>
    ''' <param name="parItemData"></param>
    ''' <remarks></remarks>
    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As VB6ComboBox, parItemData As Object)
        ' Selects the first combo entry whose ItemData equals parItemData, for example the entry
        ' loaded with item ID 37 when parItemData is 37.
        Dim wValor As String
        Dim wCont As Short
        ' parItemData is trimmed into a string, so the comparison below relies on Visual Basic
        ' converting between the numeric ItemData and this text.
        wValor = Trim(parItemData)
        ' The selection is cleared first, so a value that matches no entry leaves the combo with
        ' nothing selected and does not keep the previous choice.
        parObjeto.ListIndex = -1
        For wCont = 0 To parObjeto.ListCount - 1
            If parObjeto.ItemData(wCont) = wValor Then
                parObjeto.ListIndex = wCont
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same matching rules as the VB6ComboBox overload, for SUComboBox controls.
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As SUComboBox, parItemData As Object)
        Dim wValor As String
        Dim wCont As Short
        wValor = Trim(parItemData)
        parObjeto.ListIndex = -1
        For wCont = 0 To parObjeto.ListCount - 1
            If parObjeto.ItemData(wCont) = wValor Then
                parObjeto.ListIndex = wCont
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same matching rules again, for controls reached through the ISUComboBox interface.
    ''' </summary>
    Public Sub DefinirComboBoxIndexPorItemData(parObjeto As ISUComboBox, parItemData As Object)
        Dim wValor As String
        Dim wCont As Short
        wValor = Trim(parItemData)
        parObjeto.ListIndex = -1
        For wCont = 0 To parObjeto.ListCount - 1
            If parObjeto.ItemData(wCont) = wValor Then
                parObjeto.ListIndex = wCont
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Permite buscar a Descrição de alguns valores que serão exibidos em componentes da Folha
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ConsultaCategoriaTrabalhador()
        ' Opens the shared lookup window over worker categories sorted by description. This method
        ' does not read the choice, so the caller reads glbItemSelect afterwards.
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Categoria do trabalhador para o eSocial"
        glbNomeTabela = "eSocial_Categoria_Trabalhador"
        glbCampo = "[CD_CATEGORIA_TRABALHADOR][DS_DESCRICAO]"
        glbNomeColunas = "[Código] [Descrição]"
        ' Only the code is listed in glbRetorno, so only CD_CATEGORIA_TRABALHADOR comes back from
        ' the selection.
        glbRetorno = "CD_CATEGORIA_TRABALHADOR"
        glbSQL = "SELECT CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO FROM eSocial_Categoria_Trabalhador ORDER BY DS_DESCRICAO"

        supConsultaTabela("NOVACONSULTA", Nothing)
    End Sub

    ''' <summary>
    ''' Busca a Descrição de algumas informações da tabela eSocial_Categoria_Trabalhador
    ''' </summary>
    ''' <param name="parCategoriaTrabalhador">Código da Categoria do trabalhador</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscaCategoriaTrabalhador(parCategoriaTrabalhador As Short) As String
        ' Returns the category description for a CD_CATEGORIA_TRABALHADOR code, or "" when the
        ' code is 0 or not found.
        Dim Rst As DAORecordset
        BuscaCategoriaTrabalhador = ""
        ' A zero code returns "" without touching the database.
        If Val(parCategoriaTrabalhador) <> 0 Then
            ' The shared glbSQL is overwritten here, so anything that reads glbSQL later sees this
            ' query.
            glbSQL = "Select DS_DESCRICAO from eSocial_Categoria_Trabalhador WHERE CD_CATEGORIA_TRABALHADOR = " & Val(parCategoriaTrabalhador)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
                BuscaCategoriaTrabalhador = ""
            Else
                If Not Rst.EOF Then
                    BuscaCategoriaTrabalhador = Rst("DS_DESCRICAO").Value
                End If
                Rst.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Turns a category PKID into its CD_CATEGORIA_TRABALHADOR code, with 0 when the query fails or
    ''' finds nothing. CategoriaeSocial uses it this way.
    ''' </summary>
    Public Function RetornaCodigoCategoriaTrabalhador(ID As Integer) As Integer
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT CD_CATEGORIA_TRABALHADOR FROM eSocial_Categoria_Trabalhador WHERE PKID = " & ID
        RetornaCodigoCategoriaTrabalhador = 0
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaCodigoCategoriaTrabalhador = 0
        Else
            If Not Rst.EOF Then
                RetornaCodigoCategoriaTrabalhador = Rst("CD_CATEGORIA_TRABALHADOR").Value
            End If
        End If
    End Function
    ''' <summary>
    ''' Looks up DS_ITEM by field ID and item code. A failed query returns "0", while a missing item
    ''' returns "", so the two outcomes differ.
    ''' </summary>
    Public Function RetornaItemDS(parID_CAMPO As Integer, parCD_ITEM As String) As String
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "Select DS_ITEM FROM eSocial_Campoitem Where ID_CAMPO = " & parID_CAMPO & " And CD_ITEM = '" & Replace(parCD_ITEM, "'", "''") & "'"
        RetornaItemDS = "0"
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaItemDS = "0"
            Exit Function
        End If

        If Rst.EOF Then
            RetornaItemDS = ""
        Else
            RetornaItemDS = Rst("DS_ITEM").Value
        End If

        Rst.Close()

    End Function
    ''' <summary>
    ''' Retorna a descrição da categoria do trabalhador passando o ID do e-Social
    ''' </summary>
    ''' <param name="ID">ID da tabela eSocial_Categoria_Trabalhador</param>
    ''' <returns>String com a descrição da Categoria do Trabalhador</returns>
    ''' <remarks></remarks>
    Public Function RetornaDescricaoCategoriaTrabalhador(ID As Integer) As String
        ' Looks up a category description by PKID, unlike BuscaCategoriaTrabalhador, which
        ' searches by the category code. It returns "" when nothing is found.
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT DS_DESCRICAO FROM eSocial_Categoria_Trabalhador WHERE PKID = " & ID
        RetornaDescricaoCategoriaTrabalhador = ""
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaDescricaoCategoriaTrabalhador = ""
        Else
            If Not Rst.EOF Then
                RetornaDescricaoCategoriaTrabalhador = Rst("DS_DESCRICAO").Value
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverse of RetornaCodigoCategoriaTrabalhador: turns a category code into its PKID, with 0
    ''' when the query fails or finds nothing.
    ''' </summary>
    Public Function RetornaIdCategoriaTrabalhador(Cd_Categoria As Integer) As Integer
        Dim Sql As String
        Dim Rst As DAORecordset
        Sql = "SELECT PKID FROM eSocial_Categoria_Trabalhador WHERE CD_CATEGORIA_TRABALHADOR = " & Cd_Categoria
        RetornaIdCategoriaTrabalhador = 0
        If Not supCreateRecordset(Sql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            RetornaIdCategoriaTrabalhador = 0
        Else
            If Not Rst.EOF Then
                RetornaIdCategoriaTrabalhador = Rst("PKID").Value
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the shared lookup window over the items of the fixed field grauInstr. Only CD_ITEM
    ''' comes back, and the caller reads it from glbItemSelect.
    ''' </summary>
    Public Sub ConsultaGrauInstrucao()
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Grau de Instrução do eSocial"
        glbNomeTabela = "eSocial_Campoitem"
        glbCampo = "[CD_ITEM][DS_ITEM]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CD_ITEM"
        glbSQL = "SELECT CD_ITEM, DS_ITEM FROM eSocial_CampoItem "
        glbSQL = glbSQL & " INNER JOIN eSocial_Campo "
        glbSQL = glbSQL & " ON eSocial_Campo.ID = eSocial_CampoItem.ID_CAMPO "
        glbSQL = glbSQL & " AND eSocial_Campo.NM_CAMPO = 'grauInstr'"
        supConsultaTabela("", Nothing)
    End Sub

    ''' <summary>
    ''' Returns the eSocial category code for an employment bond. It reads the bond's stored
    ''' category PKID from the company database and turns it into a code with
    ''' RetornaCodigoCategoriaTrabalhador. An unknown bond or a failed query gives 0.
    ''' </summary>
    Public Function CategoriaeSocial(cdVinculo As Short) As Short
        Dim snpVerifica As DAORecordset
        Dim wCd As String = ""
        Dim wUtil As New clseSocialValida
        CategoriaeSocial = 0
        ' This query runs against the company database (glbDataBaseEmpresa), not the eSocial
        ' tables used elsewhere in this class.
        glbSQL = "Select VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial, cdCategoriaTrabalhador from VinculoEmpregaticio " &
                     "Left join CategoriaTrabalhador "
        glbSQL = glbSQL & " on CATEGORIATRABALHADOR.cdCategoria = VinculoEmpregaticio.cdCategoriaTrabalhador"
        glbSQL = glbSQL & " where cdVinculoEmpregaticio = " & cdVinculo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, snOpenStatic, glbPlataforma, snpVerifica) Then
            CategoriaeSocial = 0
            Exit Function
        Else
            If Not snpVerifica.EOF Then
                wCd = TrataNulo(snpVerifica("cdCategoriaTrabalhador_eSocial").Value, "V")
                ' The stored value is treated as an eSocial_Categoria_Trabalhador PKID. An empty
                ' value becomes 0 through Val and then finds no category, so the result stays 0.
                CategoriaeSocial = wUtil.RetornaCodigoCategoriaTrabalhador(Val(wCd))
            End If
            snpVerifica.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the category does not change, or when the change is one of the listed pairs.
    ''' Any other change returns 0. Traced: (101, 111) gives -1, (105, 101) gives -1, (101, 105)
    ''' gives 0, and (111, 111) gives -1.
    ''' </summary>
    Public Function ValidaMudancaCategoriaeSocial(cdCategoriaOld As Short, cdCategoriaNew As Short) As Short
        ValidaMudancaCategoriaeSocial = 0

        If cdCategoriaOld <> cdCategoriaNew Then
            If cdCategoriaOld = 101 And cdCategoriaNew = 111 Then
                ValidaMudancaCategoriaeSocial = -1
            ElseIf (cdCategoriaOld = 102 Or cdCategoriaOld = 103 Or cdCategoriaOld = 105 Or cdCategoriaOld = 106 Or cdCategoriaOld = 111) And cdCategoriaNew = 101 Then
                ValidaMudancaCategoriaeSocial = -1
            End If
        Else
            ValidaMudancaCategoriaeSocial = -1

        End If

    End Function

    ''' <summary>
    ''' Verifica se a mudança de vínculo é permitida de acordo com as categorias do trabalhador no eSocial
    ''' </summary>
    ''' <param name="cdCategoriaOld">Código do vínculo atual</param>
    ''' <param name="cdCategoriaNew">Código do novo vínculo</param>
    ''' <returns>-1 quando a mudança é permitida, 0 caso contrário</returns>
    ''' <remarks></remarks>
    Public Function ValidaMudancaVinculo(cdCategoriaOld As Short, cdCategoriaNew As Short) As Short
        ' Although the parameters are named as categories, both values are used as employment-bond
        ' codes: each is first turned into its eSocial category through CategoriaeSocial, and then
        ' the two categories are compared.
        Dim CategoriaOld As Short
        Dim CategoriaNew As Short
        CategoriaOld = Me.CategoriaeSocial(cdCategoriaOld)
        CategoriaNew = Me.CategoriaeSocial(cdCategoriaNew)

        Return Me.ValidaMudancaCategoriaeSocial(CategoriaOld, CategoriaNew)
    End Function
    ''' <summary>
    ''' Retorna se a Verba é ou não Grupo de Incidência Tributária (Usado no Cadastro de Verbas e no Conf Operacional)
    ''' </summary>
    ''' <param name="parNmVerba">Nome da verba (campo que contém a bandera)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IgnorarIncidenciaTributaria(parNmVerba As String) As Boolean
        ' Only the first two characters of the name are checked, after trimming. Example: "81 ABC"
        ' gives "81" and True. "8 ABC" gives "8" and False. An empty name gives "" and False.
        Dim strbandera As String
        Dim bGrupoIncidenciaTributaria As Boolean

        strbandera = Trim(Mid(parNmVerba, 1, 2))
        bGrupoIncidenciaTributaria = True
        ' The listed prefixes fall through the empty Case, which keeps the initial True. Every
        ' other prefix sets the result to False.
        Select Case strbandera
            Case "81", "82", "91", "92", "93", "94", "95"
            Case Else
                bGrupoIncidenciaTributaria = False
        End Select

        Return bGrupoIncidenciaTributaria
    End Function

    ''' <summary>
    ''' Returns the first row of nomeTabela whose column nomeCampoCodigo equals codigoTabela, as an
    ''' open recordset that the caller must close. It returns Nothing when the query fails or finds
    ''' no row.
    ''' </summary>
    Public Function RetornaRegistroTabela(nomeTabela As String, codigoTabela As Integer, nomeCampoCodigo As String) As DAORecordset
        ' The table and column names are placed into the SQL as written. For example,
        ' ("eSocial_Pais", 105, "cd_Pais") gives SELECT * FROM eSocial_Pais WHERE cd_Pais = 105,
        ' split across CR/LF lines.
        Dim sSql As String = "SELECT" & vbCrLf &
            " * " & vbCrLf &
            $"FROM {nomeTabela}" & vbCrLf &
            $"WHERE {nomeCampoCodigo} = {codigoTabela}"
        Dim Rst As DAORecordset = Nothing
        If Not supCreateRecordset(sSql, 0, glbDatabase, glbDataBaseODBC, snOpenStatic, glbPlataforma, Rst) Then
            Return Nothing
        End If
        ' On success the recordset is handed back still open and positioned on its first row.
        If Not Rst.EOF Then
            Return Rst
        Else
            Return Nothing
        End If
    End Function

End Class
