''' <summary>
''' Loads hierarchical code lists (accounting accounts and groups, revenue and expense natures,
''' functions, sub-functions, resource sources and application codes) into a container, one record
''' per row, and draws them as a tree. CarregaRegistros picks the query, mask and description field
''' for the chosen type, fills the container and derives each record's level fields. CarregaArvore
''' then sorts the records if asked, links each record to its parent through the Pai field, and adds
''' one node per record in container order. Record index and node index therefore stay the same
''' number, and every other method and tree event relies on that. Check and expand state are
''' mirrored into the fields named by CampoSelecionado and CampoExpandido as "S"/"N", so they can be
''' read back from Registros or pushed back onto the tree.
''' </summary>
Public Class objCarregaArvore
    Implements IDisposable

    ''' <summary>
    ''' Declared WithEvents so the Collapse, Expand, NodeCheck and NodeClick handlers below follow
    ''' whatever tree the TreeView property assigns.
    ''' </summary>
    WithEvents locTreeView As VBLibrary.VB6TreeView
    Private locTipoArvore As enumTipoArvore
    ''' <summary>
    ''' Record source shared by every method; its cursor (Index) is moved by loaders, bulk actions
    ''' and tree events alike, so a caller cannot rely on the position after any call.
    ''' </summary>
    Private cRegistros As SULibrary.clsContainer

    ''' <summary>
    ''' Working mask with "." separating segments; segment lengths drive level counting and how many
    ''' characters of Nivel each level keeps.
    ''' </summary>
    Private locMascaraWork As String
    ''' <summary>
    ''' Same mask rewritten by funRetornaMascara for formatting, with dots escaped and "#" turned
    ''' into "0".
    ''' </summary>
    Private locMascaraFormat As String
    Private locMascaraContabil As String 'Mascara Contábil 9.9.99.99.99
    Private locMascaraDespesa As String 'Mascara Despesa 99.99
    Private locMascaraReceita As String 'Mascara receita 9.9.99.99.99

    Private locCampoDescricao As String
    Private locCampoSelecionado As String
    Private locCampoExpandido As String

    Private locExibirNivel As Boolean
    Private locUsaCheck As Boolean
    Private locMarcarDesmarcarFilhos As Boolean

    ''' <summary>
    ''' 1 or -1 sorts through a temporary database table, 2 sorts in memory by Nivel, any other
    ''' value keeps the loaded order; the constructor starts it at -1.
    ''' </summary>
    Private locUsaOrderBy As Short

    ''' <summary>
    ''' When set, SelecionaNode also expands the node it selects, not only its ancestors.
    ''' </summary>
    Private locExpandirPrimeiroNivel As Boolean
    ''' <summary>
    ''' When set, checking or unchecking a node clears the check on a checked parent, and that
    ''' repeats up the ancestor chain through the NodeCheck handler.
    ''' </summary>
    Public Property DesmarcarPais As Boolean

    ''' <summary>
    ''' Only read by CarregaArvore for the manual type; CarregaRegistros overwrites it with the mask
    ''' of the type being loaded.
    ''' </summary>
    Public Property Mascara() As String
        Get
            Mascara = locMascaraWork
        End Get
        Set(ByVal vNewValue As String)
            locMascaraWork = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Exposes the live container, so manual-type callers fill it here before calling
    ''' CarregaArvore, and any caller can read the "S"/"N" flags afterwards.
    ''' </summary>
    Public ReadOnly Property Registros As SULibrary.clsContainer
        Get
            Registros = cRegistros
        End Get
    End Property

    Public Property CampoSelecionado() As String
        Get
            CampoSelecionado = locCampoSelecionado
        End Get
        Set(ByVal vNewValue As String)
            locCampoSelecionado = vNewValue
        End Set
    End Property
    Public Property CampoExpandido() As String
        Get
            CampoExpandido = locCampoExpandido
        End Get
        Set(ByVal vNewValue As String)
            locCampoExpandido = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Write-only; see locUsaOrderBy for the values that change what CarregaArvore does.
    ''' </summary>
    Public WriteOnly Property UsaOrderBy() As Short
        Set(ByVal vNewValue As Short)
            locUsaOrderBy = vNewValue
        End Set
    End Property

    Public Property CampoDescricao() As String
        Get
            CampoDescricao = locCampoDescricao
        End Get
        Set(ByVal vNewValue As String)
            locCampoDescricao = vNewValue

            'SE CAMPO NÃO EXISTIR - ADICIONA
            If cRegistros.FieldIndex(vNewValue) = 0 Then
                ' Creating the field here lets a manual-type caller name the description column
                ' before filling records; an existing field of that name is left as it is.
                cRegistros.AddField(vNewValue, SULibrary.enuContainerDataType.Str)
            End If
        End Set
    End Property

    Public Property MarcarDesmarcarFilhos() As Boolean
        Get
            MarcarDesmarcarFilhos = locMarcarDesmarcarFilhos
        End Get
        Set(ByVal vNewValue As Boolean)
            locMarcarDesmarcarFilhos = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Only affects SelecionaNode.
    ''' </summary>
    Public WriteOnly Property ExpandirPrimeiroNivel() As Boolean
        Set(ByVal vNewValue As Boolean)
            locExpandirPrimeiroNivel = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Accepts a node index, which is also the record index; all ancestors are expanded first so
    ''' the selected node is visible.
    ''' </summary>
    Public Sub SelecionaNode(ByVal parIndex As Integer)
        'VALIDAÇÃO PARA VERIFICAR SE O ITEM ESTÁ VÁLIDO NA ARVORE ANTES DE SELECIONÁ-LO

        Dim locNodeSelecionado As VBLibrary.VB6Node = locTreeView.Nodes(parIndex)
        Dim locNodeTemp As VBLibrary.VB6Node = locTreeView.Nodes(parIndex)

        'EXPANDIR PAIS
        Do While Not locNodeTemp.Parent Is Nothing
            ' Walks up one level per pass; the root has no Parent, which ends the loop, so the
            ' node itself is not expanded here.
            locNodeTemp = locNodeTemp.Parent
            locNodeTemp.Expanded = True
        Loop

        ' Selection is set after the ancestors are open; locNodeSelecionado is the same node,
        ' reached again through the collection.
        locTreeView.Nodes(parIndex).Selected = True

        If locExpandirPrimeiroNivel Then
            locNodeSelecionado.Expanded = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses which loader, mask and level rules CarregaRegistros and subAjustaNiveis apply, and
    ''' whether CarregaArvore validates manual settings.
    ''' </summary>
    Public Property Tipo() As enumTipoArvore
        Get
            Tipo = locTipoArvore
        End Get
        Set(ByVal vNewValue As enumTipoArvore)
            locTipoArvore = vNewValue
        End Set
    End Property

    Public Property CheckBox() As Boolean
        Get
            CheckBox = locUsaCheck
        End Get
        Set(ByVal vNewValue As Boolean)
            locUsaCheck = vNewValue
            ' Pushes the setting to an already assigned tree; otherwise CarregaArvore applies it
            ' when it rebuilds the nodes.
            If Not locTreeView Is Nothing Then locTreeView.CheckBoxes = Me.CheckBox
        End Set
    End Property

    Public Property ExibirNivel() As Boolean
        Get
            ExibirNivel = locExibirNivel
        End Get
        Set(ByVal vNewValue As Boolean)
            locExibirNivel = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Escapes each dot and turns "#" into "0" for use as a format pattern; for example "#.#.##"
    ''' becomes "0\.0\.00".
    ''' </summary>
    Private Function funRetornaMascara(ByVal parMascara As String) As String
        funRetornaMascara = Replace(Replace(parMascara, "." & "", "\." & ""), "#", "0")
    End Function

    ''' <summary>
    ''' Nivel is stored without dots, so the dotted code passed in is stripped before the lookup;
    ''' "1.2.03" is searched as "1203". The cursor is saved and restored so the caller's position
    ''' survives.
    ''' </summary>
    Public Sub NEGRITO(ByVal parNivel As String, ByVal parBold As Boolean)
        cRegistros.SaveIndex()
        If cRegistros.Locate("Nivel", Replace(parNivel, ".", "")) Then
            ' The located record's index doubles as the node index because nodes were added in
            ' record order.
            locTreeView.Nodes.Item(cRegistros.Index).Bold = parBold
        End If
        cRegistros.LoadIndex()
    End Sub

    ''' <summary>
    ''' Same lookup and cursor restore as NEGRITO, applied to the node's Sorted flag instead of
    ''' Bold.
    ''' </summary>
    Public Sub Sorted(ByVal parNivel As String, ByVal parSorted As Boolean)
        cRegistros.SaveIndex()
        If cRegistros.Locate("Nivel", Replace(parNivel, ".", "")) Then
            locTreeView.Nodes.Item(cRegistros.Index).Sorted = parSorted
        End If
        cRegistros.LoadIndex()
    End Sub

    Public Sub MarcarTodos()
        Call subMarcarDesmarcar(True)
    End Sub

    Public Sub DesmarcarTodos()
        Call subMarcarDesmarcar(False)
    End Sub

    ''' <summary>
    ''' Sets every node's check and writes the matching "S"/"N" into the selection field for each
    ''' record; any exception ends the walk silently, leaving already visited rows and nodes
    ''' changed.
    ''' </summary>
    Private Sub subMarcarDesmarcar(ByVal parMarcar As Boolean)
        Try
            ' An empty tree has no nodes to match the records, so nothing is touched.
            If locTreeView.Nodes.Count = 0 Then Exit Sub

            cRegistros.MoveFirst()
            Do While Not cRegistros.EOF
                ' Record index is used directly as node index; this holds only after CarregaArvore
                ' built the nodes from the same container.
                locTreeView.Nodes(cRegistros.Index).Checked = parMarcar
                If parMarcar Then
                    cRegistros.FieldByName(CampoSelecionado).AsString = "S"
                Else
                    cRegistros.FieldByName(CampoSelecionado).AsString = "N"
                End If
                cRegistros.MoveNext()
            Loop
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Collapses every expanded node and records "N"; nodes already collapsed are skipped, so their
    ''' stored flag is not rewritten.
    ''' </summary>
    Public Sub RecolherTodos()
        cRegistros.MoveFirst()
        ' The cursor has already been moved to the first record even when the tree is empty and
        ' the method returns.
        If locTreeView.Nodes.Count = 0 Then Exit Sub
        Do While Not cRegistros.EOF
            If locTreeView.Nodes(cRegistros.Index).Expanded Then
                locTreeView.Nodes(cRegistros.Index).Expanded = False
                cRegistros.FieldByName(CampoExpandido).AsString = "N"
            End If
            cRegistros.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Collapses a single node by its record index and leaves the container cursor on that record.
    ''' </summary>
    Public Sub RecolherItem(ByVal parItem As Integer)
        If locTreeView.Nodes.Count = 0 Then Exit Sub
        cRegistros.Index = parItem
        If locTreeView.Nodes(cRegistros.Index).Expanded Then
            locTreeView.Nodes(cRegistros.Index).Expanded = False
            cRegistros.FieldByName(CampoExpandido).AsString = "N"
        End If
    End Sub

    ''' <summary>
    ''' Mirror of RecolherTodos: only collapsed nodes are expanded and marked "S".
    ''' </summary>
    Public Sub ExpandirTodos()
        cRegistros.MoveFirst()
        If locTreeView.Nodes.Count = 0 Then Exit Sub
        Do While Not cRegistros.EOF
            If locTreeView.Nodes(cRegistros.Index).Expanded = False Then
                locTreeView.Nodes(cRegistros.Index).Expanded = True
                cRegistros.FieldByName(CampoExpandido).AsString = "S"
            End If
            cRegistros.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Sorts the records by Nivel in the database: writes them into a temporary table, reads them
    ''' back with ORDER BY Nivel, then drops the table. The records are only cleared after the table
    ''' write succeeded, so an early exit leaves them in their loaded order.
    ''' </summary>
    Private Sub subOrdenaContainer()
        Dim locSQL As VBLibrary.AutoStringBuilder
        Dim locField As Short
        Dim locNomeTabela As String
        Dim locContainerDB As clsContainerDB

        locSQL = ""
        locContainerDB = New clsContainerDB

        If cRegistros.Count Then
            ' The name combines the user code, the time as hhmmss and a random number from 1 to
            ' 1000, so concurrent sessions of different users, or of one user in different
            ' seconds, get different tables.
            locNomeTabela = "TEMP_ORDENACAO_ARVORE_" _
                          & CStr(SULibrary.modSULIB.glbCdUsuario) _
                          & "_" & Format6(Now, "hhmmss", 0, 0) _
                          & "_" & CStr(Int(1000 * Rnd() + 1))

            ' Drops any leftover table of the same name before creating it; the result of this
            ' call is not checked.
            locSQL = "DROP TABLE " & locNomeTabela
            Call SULibrary.modSUSQL.supCreateRecordset(locSQL, 128, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, 2)

            locSQL = "CREATE TABLE " & locNomeTabela & "("
            ' One column per container field, in field order, typed from the field's data type;
            ' every type not listed becomes VARCHAR(255).
            For locField = 1 To cRegistros.FieldCount
                If locField > 1 Then locSQL &= ", "
                locSQL &= cRegistros.Field(locField).Name
                Select Case cRegistros.Field(locField).DataType
                    Case SULibrary.enuContainerDataType.Flt
                        locSQL &= " FLOAT"
                    Case SULibrary.enuContainerDataType.Dat
                        locSQL &= " DATETIME"
                    Case SULibrary.enuContainerDataType.Int4
                        locSQL &= " INTEGER"
                    Case Else
                        locSQL &= " VARCHAR(255)"
                End Select
            Next
            locSQL &= ")"

            ' If the table cannot be created the method returns before touching cRegistros.
            If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, 2) Then
                Exit Sub
            End If

            With locContainerDB
                .Inicializar(locNomeTabela, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento, SULibrary.TipoParametro.SeeChanges)

                ' Works on a copy of the records so the originals stay intact until the write has
                ' succeeded.
                .Data.LoadFromContainer(cRegistros, "", False)
                .Data.MoveFirst()

                Do While Not .Data.EOF
                    For locField = 1 To .Data.FieldCount
                        If .Data.Field(locField).DataType = SULibrary.enuContainerDataType.Str Then
                            ' Strings are cut to 250 characters so they fit the VARCHAR(255)
                            ' columns created above.
                            If Len6(.Data.Field(locField).AsString) > 250 Then
                                .Data.Field(locField).AsString = Mid(.Data.Field(locField).AsString, 1, 250)
                            End If
                        End If
                    Next
                    .Data.MoveNext()
                Loop

                .Data.MoveFirst()

                ' A failed write returns before DeleteAll, so the records remain loaded but
                ' unsorted.
                If Not .Executar() Then
                    Exit Sub
                End If
            End With

            ' From here the container is emptied and refilled from the sorted table, which changes
            ' every record's index; Pai links are derived only afterwards in CarregaArvore.
            cRegistros.DeleteAll()

            locSQL = "SELECT * FROM " & locNomeTabela

            ' Nivel holds the code with dots removed, so this string order places each parent
            ' before its descendants.
            locSQL &= " ORDER BY Nivel"

            Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, True)

            locSQL = "DROP TABLE " & locNomeTabela
            Call SULibrary.modSUSQL.supCreateRecordset(locSQL, 128, Nothing, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, 2)
        End If
    End Sub

    ''' <summary>
    ''' Builds the tree from the current records. For types other than manual, CarregaRegistros must
    ''' run first; for the manual type, the caller fills Registros and sets Mascara and
    ''' CampoDescricao. TreeView must be assigned before calling.
    ''' </summary>
    Public Sub CarregaArvore()

        ' Manual records never pass through CarregaRegistros, so their levels are derived here
        ' from the caller's mask.
        If locTipoArvore = enumTipoArvore.enuManual Then
            If Mascara = "" Then
                Call SULibrary.modSULIB.supSMsgBox("objCarregaArvore: Para tipo 'manual', a máscara deve ser informada!", vbInformation)
                Exit Sub
            End If
            If locCampoDescricao = "" Then
                Call SULibrary.modSULIB.supSMsgBox("objCarregaArvore: Para tipo 'manual', o campo descrição deve ser informado!", vbInformation)
                Exit Sub
            End If
            ' The format mask must exist before subAjustaNiveis, which formats each level with it.
            locMascaraFormat = funRetornaMascara(locMascaraWork)
            Call subAjustaNiveis()
        End If

        ' Both 1 and -1 take the database path; -1 is the constructor default, so sorting through
        ' a temporary table happens unless a caller changes it.
        If locUsaOrderBy = 1 Or locUsaOrderBy = -1 Then
            If cRegistros.Count > 0 Then
                Call subOrdenaContainer()
            End If
        End If

        If locUsaOrderBy = 2 Then
            If cRegistros.Count > 0 Then
                ' In-memory alternative to subOrdenaContainer, sorting by the same Nivel field.
                cRegistros.OrderBy("Nivel")
            End If
        End If
        'Ajusta os pais e o primeiro filho de cada nó (elementos nulos)
        cRegistros.MoveFirst()
        ' subAjustaPais needs records in an order where each parent precedes its descendants,
        ' which the sorting above or the loaders' ORDER BY clauses provide; it starts with an
        ' empty parent so the first record begins a root.
        Call subAjustaPais("", 0)

        ' Nodes are rebuilt from scratch so node N corresponds to record N again.
        locTreeView.Nodes.Clear()
        locTreeView.CheckBoxes = Me.CheckBox
        locTreeView.SingleSel = False
        cRegistros.MoveFirst()
        Call subAdicionaNos()
    End Sub

    ''' <summary>
    ''' Loads the records for the current Tipo using locWhere as an extra SQL condition, then
    ''' derives level fields. Each branch sets the mask and description field before its loader,
    ''' since subAjustaNiveis and funRetornaTitulo read them. A Tipo not listed loads nothing and
    ''' only rederives levels of whatever records are present.
    ''' </summary>
    Public Sub CarregaRegistros(ByVal locWhere As String)
        Select Case locTipoArvore
            Case enumTipoArvore.enuContabilidadeNivel
                locMascaraWork = locMascaraContabil
                locMascaraFormat = funRetornaMascara(locMascaraWork)
                locCampoDescricao = "dsConta"
                Call subCarregaRegistrosContabil(locWhere)
            Case enumTipoArvore.enuContabilidadeGrupo
                ' Fixed six-segment mask of 1+1+2+2+2+2 = 10 digits, matching the positions
                ' subAjustaNiveis slices for groups.
                locMascaraWork = "#.#.##.##.##.##"
                locMascaraFormat = funRetornaMascara(locMascaraWork)
                locCampoDescricao = "dsContaContabil"
                Call subCarregaRegistrosContabilGrupo(locWhere)
            Case enumTipoArvore.enuReceitaCatEconomica
                locMascaraWork = locMascaraReceita
                locCampoDescricao = "dsNaturezaReceita"
                locMascaraFormat = funRetornaMascara(locMascaraWork)
                Call subCarregaRegistrosNaturezaReceita(locWhere)
            Case enumTipoArvore.enuDespesaCatEconomica
                locMascaraWork = locMascaraDespesa
                locCampoDescricao = "dsNaturezaDespesa"
                locMascaraFormat = funRetornaMascara(locMascaraWork)
                Call subCarregaRegistrosNaturezaDespesa(locWhere)
            Case enumTipoArvore.enuDespesaFuncao
                locCampoDescricao = "Descricao"
                ' Single-digit mask for plain code lists: funNivelConta reads only the first
                ' character of the zero-padded Codigo, and the level text is replaced with the
                ' numeric code later in subAjustaNiveis.
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosFuncao(locWhere)
            Case enumTipoArvore.enuDespesaSubFuncao
                locCampoDescricao = "Descricao"
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosSubFuncao(locWhere)
            Case enumTipoArvore.enuReceitaFonteRecurso, enumTipoArvore.enuDespesaFonteRecurso
                locCampoDescricao = "Descricao"
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosFonteRecurso(locWhere)
            Case enumTipoArvore.enuReceitaGrupoFonteRecurso, enumTipoArvore.enuDespesaGrupoFonteRecurso
                locCampoDescricao = "Descricao"
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosGrupoFonteRecurso(locWhere)
            Case enumTipoArvore.enuReceitaDetalhamentoFonteRecurso, enumTipoArvore.enuDespesaDetalhamentoFonteRecurso
                locCampoDescricao = "Descricao"
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosCodigoAplicacao(locWhere)
            Case enumTipoArvore.enuReceitaGrupoDetalhamentoFonteRecurso, enumTipoArvore.enuDespesaGrupoDetalhamentoFonteRecurso
                locCampoDescricao = "Descricao"
                locMascaraWork = "0"
                locMascaraFormat = "0"
                Call subCarregaRegistrosGrupoCodigoAplicacao(locWhere)
        End Select

        Call subAjustaNiveis()
    End Sub

    'Carregar Pai e Filho dos nós  
    Private Sub subAjustaPais(ByVal parNivelPai As String, ByVal parRecNoPai As Integer)
        Dim locNivel As String
        Dim locRecNo As Integer

        Dim locEIrmao As Boolean
        Dim locEFilho As Boolean
        Dim locEPai As Boolean

        Do While Not cRegistros.EOF
            'Leitura de parametros
            locNivel = cRegistros.FieldByName("NivelFormatado").AsString
            ' The record index is what a child later stores in Pai and what subAdicionaNos uses to
            ' find the parent node.
            locRecNo = cRegistros.Index

            'Qual é a relação entre Parent e locNode?
            locEIrmao = funMesmoNivel(locNivel, parNivelPai)
            ' Child means the parent's text is a prefix and the record is longer, e.g. "1.2.03"
            ' under "1.2".
            locEFilho = locEIrmao AndAlso Len6(locNivel) > Len6(parNivelPai)
            ' A shorter level means the walk has left this parent's subtree.
            locEPai = Len6(locNivel) < Len6(parNivelPai)

            'Primeiro Nó
            If parNivelPai = "" Then
                'Avançar um registro
                cRegistros.MoveNext()
                ' At top level the record is not written, so a root keeps the Pai it already has;
                ' subAdicionaNos treats Pai 0 as root. The record then becomes the candidate
                ' parent for what follows.
                Call subAjustaPais(locNivel, locRecNo)
            ElseIf locEFilho Then
                ' Only ever links to a record earlier in the container, so the parent node already
                ' exists when subAdicionaNos adds the child.
                cRegistros.FieldByName("Pai").AsInteger = parRecNoPai

                'Avançar um registro
                cRegistros.MoveNext()
                ' After the subtree under this record returns, the loop continues here with the
                ' record that ended it.
                Call subAjustaPais(locNivel, locRecNo)
            ElseIf locEIrmao Then
                ' Reached when the formatted level equals the parent's exactly; the record is
                ' attached under that parent but does not become a candidate itself, so several
                ' rows sharing one level all hang from the first.
                cRegistros.FieldByName("Pai").AsInteger = parRecNoPai

                'Avançar um registro
                cRegistros.MoveNext()
            ElseIf locEPai OrElse Not locEIrmao Then
                ' Not under this parent: return without advancing so the caller sees the same
                ' record.
                Exit Sub
            Else
                'Avançar um registro
                cRegistros.MoveNext()
            End If
        Loop
    End Sub

    ''' <summary>
    ''' True when parProximo begins with parNivel, compared character by character; "1.2.03" matches
    ''' "1.2". An empty parNivel never matches, which is how the top-level call starts a root.
    ''' </summary>
    Private Function funMesmoNivel(ByVal parProximo As String, ByVal parNivel As String) As Boolean
        funMesmoNivel = False
        If parNivel = "" Then
            funMesmoNivel = False
        Else
            funMesmoNivel = (Mid$(parProximo, 1, Len6(parNivel)) = parNivel)
        End If
    End Function

    ''' <summary>
    ''' Loads revenue natures ordered by code, then fills cdReduzido for each row with a separate
    ''' query, so the work grows with one query per row.
    ''' </summary>
    Private Sub subCarregaRegistrosNaturezaReceita(ByVal locWhere As String)
        Dim locSQL As VBLibrary.AutoStringBuilder
        Dim locNomesCampos As String

        locNomesCampos = "dsNaturezaReceita" _
                  & ",cdNaturezaReceita" _
                  & ",idNaturezaReceita"

        locSQL = "SELECT " & locNomesCampos _
               & " FROM DATAVIEW_NATUREZA_RECEITA "

        If locWhere <> "" Then locSQL &= " WHERE " & locWhere

        locSQL &= " ORDER BY cdNaturezaReceita"

        ' Records from any earlier load are removed before fields and rows are reloaded.
        cRegistros.DeleteAll()

        Dim locClsContainer As New SULibrary.clsContainer
        ' WHERE 1 = 2 returns no rows, so this only yields the view's column layout; cdReduzido is
        ' added to it, and the combined layout is copied into cRegistros before the real load.
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM DATAVIEW_NATUREZA_RECEITA WHERE 1 = 2", locClsContainer, False)
        locClsContainer.AddField("cdReduzido", SULibrary.enuContainerDataType.Int4)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)

        'Adiciona CodigoReduzido ao RecordSet
        Dim locSQL1 As String
        Dim locRecordSetTMP As RecordSetFinanceira

        locSQL1 = "SELECT cdReceita as cdReduzido FROM Receita "
        locRecordSetTMP = New RecordSetFinanceira

        cRegistros.MoveFirst()

        Do While Not cRegistros.EOF
            ' Each row gets its own query keyed by its id; when several revenues share a nature,
            ' the first one by cdUnidadeGestora supplies the code.
            locSQL = locSQL1 & "WHERE "
            locSQL &= "idNaturezaReceita = " & cRegistros.FieldByName("idNaturezaReceita").SQLInteger
            locSQL &= " ORDER BY cdUnidadeGestora"

            locRecordSetTMP.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento)

            ' A failed query ends the loop, leaving this and later rows without a cdReduzido
            ' value.
            If Not locRecordSetTMP.Exec Then
                Exit Sub
            End If

            ' Natures with no matching revenue leave cdReduzido as loaded.
            If Not locRecordSetTMP.EOF Then
                cRegistros.FieldByName("cdReduzido").AsInteger = locRecordSetTMP.snapShot("cdReduzido").Value
            End If

            cRegistros.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Same flow as the revenue loader, reading expense natures and the first linked expense code
    ''' per row.
    ''' </summary>
    Private Sub subCarregaRegistrosNaturezaDespesa(ByVal locWhere As String)
        Dim locSQL As VBLibrary.AutoStringBuilder
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = "dsNaturezaDespesa" _
                       & ",cdNaturezaDespesa" _
                       & ",idNaturezaDespesa"

        locSQL = "SELECT " & locNomesCampos _
               & " FROM DATAVIEW_NATUREZA_DESPESA "

        If locWhere <> "" Then locSQL &= " WHERE " & locWhere

        locSQL &= " ORDER BY cdNaturezaDespesa"

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        ' Schema-only query; cdReduzido is added before copying the layout so the lookup below has
        ' a field to write.
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM DATAVIEW_NATUREZA_DESPESA WHERE 1 = 2", locClsContainer, False)
        locClsContainer.AddField("cdReduzido", SULibrary.enuContainerDataType.Int4)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)

        'Adiciona CodigoReduzido ao RecordSet
        Dim locSQL1 As String
        Dim locRecordSetTMP As RecordSetFinanceira

        locSQL1 = "SELECT cdDespesa as cdReduzido FROM Despesa "
        locRecordSetTMP = New RecordSetFinanceira

        cRegistros.MoveFirst()

        Do While Not cRegistros.EOF
            locSQL = locSQL1 & "WHERE "
            locSQL &= "idNaturezaDespesa = " & cRegistros.FieldByName("idNaturezaDespesa").SQLInteger
            locSQL &= " ORDER BY cdUnidadeGestora"

            locRecordSetTMP.setSQL(locSQL, GARMETIX.Financeira.Dominio.enuBancoFinanceira.Movimento)

            If Not locRecordSetTMP.Exec Then
                Exit Sub
            End If

            If Not locRecordSetTMP.EOF Then
                cRegistros.FieldByName("cdReduzido").AsInteger = locRecordSetTMP.snapShot("cdReduzido").Value
            End If

            cRegistros.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Loads accounting accounts; cdContaContabil is renamed cdReduzido so the synthetic-node logic
    ''' in subAjustaNiveis can append it.
    ''' </summary>
    Private Sub subCarregaRegistrosContabil(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = "cdContaContabil as cdReduzido" _
                  & ",cdNivelContabil" _
                  & ",dsConta" _
                  & ",idTipoConta"

        locSQL = "SELECT " & locNomesCampos _
               & " FROM DATAVIEW_CONTA_CONTABIL "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        ' Within the same cdNivelContabil, idTipoConta DESC places rows whose type sorts after "A"
        ' before the "A" rows, so subAjustaNiveis has seen the level row when it reaches the
        ' analytic accounts.
        locSQL += " ORDER BY cdNivelContabil, idTipoConta DESC"

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM DATAVIEW_CONTA_CONTABIL WHERE 1 = 2", locClsContainer, False)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Loads accounting groups, renaming columns to cdNivelContabil and dsContaContabil so level
    ''' code and titles read the same field names as the account tree.
    ''' </summary>
    Private Sub subCarregaRegistrosContabilGrupo(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = "cdGrupoContabil as cdNivelContabil, dsGrupoContabil as dsContaContabil"

        locSQL = "SELECT " & locNomesCampos _
               & " FROM QueryGrupoContabil "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        locSQL += " ORDER BY cdGrupoContabil"

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM QueryGrupoContabil WHERE 1 = 2", locClsContainer, False)

        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Loads functions with the code zero-padded to ten characters, so string order matches numeric
    ''' order; 12 becomes "0000000012".
    ''' </summary>
    Private Sub subCarregaRegistrosFuncao(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdFuncao), 10)) as Codigo, dsFuncao as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM QueryFuncao "

        If locWhere <> "" Then
            ' The glbPortaria42 filter is always applied; a caller condition is joined to it with
            ' AND.
            locSQL += " WHERE idPortaria42 = " & glbPortaria42 & " AND " & locWhere
        Else
            locSQL += " WHERE idPortaria42 = " & glbPortaria42
        End If


        locSQL += " ORDER BY cdFuncao "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM QueryFuncao WHERE 1 = 2", locClsContainer, False)

        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Same pattern as subCarregaRegistrosFuncao, reading programs into Codigo and Descricao.
    ''' </summary>
    Private Sub subCarregaRegistrosSubFuncao(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdPrograma), 10)) as Codigo, dsPrograma as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM QueryPrograma "

        If locWhere <> "" Then
            locSQL += " WHERE idPortaria42 = " & glbPortaria42 & " AND " & locWhere
        Else
            locSQL += " WHERE idPortaria42 = " & glbPortaria42
        End If
        locSQL += " ORDER BY cdPrograma "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM QueryPrograma WHERE 1 = 2", locClsContainer, False)

        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Same padded Codigo and Descricao layout, without the glbPortaria42 filter, for resource
    ''' sources.
    ''' </summary>
    Private Sub subCarregaRegistrosFonteRecurso(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdFonteRecurso), 10)) as Codigo, dsFonteRecurso as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM QueryFonteRecurso "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        locSQL += " ORDER BY cdFonteRecurso "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM QueryFonteRecurso WHERE 1 = 2", locClsContainer, False)

        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Same layout for resource source groups.
    ''' </summary>
    Private Sub subCarregaRegistrosGrupoFonteRecurso(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdGrupoFonteRecurso), 10)) as Codigo, dsGrupoFonteRecurso as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM QueryGrupoFonteRecurso "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        locSQL += " ORDER BY cdGrupoFonteRecurso "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM QueryGrupoFonteRecurso WHERE 1 = 2", locClsContainer, False)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Same layout for application codes, taking the description from nmAplicacao.
    ''' </summary>
    Private Sub subCarregaRegistrosCodigoAplicacao(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdAplicacao), 10)) as Codigo, nmAplicacao as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM CodigoAplicacao "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        locSQL += " ORDER BY cdAplicacao "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM CodigoAplicacao WHERE 1 = 2", locClsContainer, False)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Same layout for application code groups.
    ''' </summary>
    Private Sub subCarregaRegistrosGrupoCodigoAplicacao(ByVal locWhere As String)
        Dim locSQL As String
        Dim locNomesCampos As String
        Dim locClsContainer As SULibrary.clsContainer

        locNomesCampos = " (RIGHT('0000000000' + CONVERT(VARCHAR,cdGrupoCodigoAplicacao), 10)) as Codigo, dsGrupoCodigoAplicacao as Descricao "

        locSQL = "SELECT " & locNomesCampos _
               & " FROM GrupoCodigoAplicacao "

        If locWhere <> "" Then locSQL += " WHERE " & locWhere

        locSQL += " ORDER BY cdGrupoCodigoAplicacao "

        cRegistros.DeleteAll()

        locClsContainer = New SULibrary.clsContainer
        Call modContainer.CarregaSQL_Mvto("SELECT " & locNomesCampos & " FROM GrupoCodigoAplicacao WHERE 1 = 2", locClsContainer, False)
        cRegistros.LoadFieldsFromContainer(locClsContainer)

        Call modContainer.CarregaSQL_Mvto(locSQL, cRegistros, False)
    End Sub

    ''' <summary>
    ''' Derives Nivel, NumeroNivel and NivelFormatado for every record and adds the selection and
    ''' expansion fields. Runs after loading and before sorting, since the sorts and subAjustaPais
    ''' depend on these fields.
    ''' </summary>
    Private Sub subAjustaNiveis()
        Dim locNivelTMP As String
        Dim locNivelContabil As String

        'Criando Campo Selecionado
        cRegistros.AddField(CampoSelecionado, SULibrary.enuContainerDataType.Str)
        cRegistros.AddField(CampoExpandido, SULibrary.enuContainerDataType.Str)

        cRegistros.MoveFirst()

        Do While Not cRegistros.EOF
            'Chamada para a subroutina subPreencheNivel que guarda o cdContaContabil no campo Nivel
            Call subPreencheNivel()

            'Recupera o nível formatado
            cRegistros.FieldByName("NumeroNivel").AsInteger = funNivelConta(cRegistros.FieldByName("Nivel").AsString)
            ' NumeroNivel counts the mask segments up to the last non-zero one, and NivelFormatado
            ' keeps that many segments of Nivel, formatted with the same number of format
            ' segments.
            cRegistros.FieldByName("NivelFormatado").AsString = funFormataNivel(cRegistros.FieldByName("NumeroNivel").AsInteger, cRegistros.FieldByName("Nivel").AsString)

            ' Account trees add a level for analytic accounts, because an analytic account and its
            ' level row share one cdNivelContabil.
            If Tipo = enumTipoArvore.enuContabilidadeNivel Then
                'Recupera o nível contábil
                locNivelContabil = cRegistros.FieldByName("cdNivelContabil").AsString

                'TESTA SE É CONTA CONTABIL OU NIVEL
                If cRegistros.FieldByName("idTipoConta").AsString = "A" Then

                    'VERIFICA SE ESTE NÍVEL JÁ EXISTE PARA NÓ SIMBÓLICO
                    If locNivelTMP = locNivelContabil Then
                        'GERA NOVO NÓ SIMBÓLICO
                        cRegistros.FieldByName("NumeroNivel").AsInteger = cRegistros.FieldByName("NumeroNivel").AsInteger + 1

                        'ALTERA O NÓ PARA UM CÓDIGO NOVO
                        cRegistros.FieldByName("Nivel").AsString = locNivelContabil & "_" & cRegistros.FieldByName("cdReduzido").AsString
                    End If
                Else
                    'ATRIBUI O ULTIMO NÍVEL
                    locNivelTMP = locNivelContabil
                End If
            ElseIf Tipo = enumTipoArvore.enuContabilidadeGrupo Then
                'APLICANDO MÁSCARA PARA VERIFICAR O TÉRMINO DA SEQUENCIA DA ARVORE (NÓ FILHO)
                If Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) = "0" Then
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1)
                ElseIf Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2) = "00" Then
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1)
                ElseIf Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 5, 2) = "00" Then
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2)
                ElseIf Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 7, 2) = "00" Then
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 5, 2)
                ElseIf Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 9, 2) = "00" Then
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 5, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 7, 2)
                Else
                    cRegistros.FieldByName("NivelFormatado").AsString = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 5, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 7, 2) _
                                                                        & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 9, 2)
                End If
            Else
                ' Plain code lists replace the formatted level with the code as a number, so
                ' "0000000012" shows as "12"; each then differs from the others by prefix, so
                ' subAjustaPais makes every one a root.
                If {enumTipoArvore.enuDespesaDetalhamentoFonteRecurso _
                  , enumTipoArvore.enuReceitaFonteRecurso _
                  , enumTipoArvore.enuReceitaGrupoFonteRecurso _
                  , enumTipoArvore.enuReceitaDetalhamentoFonteRecurso _
                  , enumTipoArvore.enuReceitaGrupoDetalhamentoFonteRecurso _
                  , enumTipoArvore.enuDespesaFuncao _
                  , enumTipoArvore.enuDespesaSubFuncao _
                  , enumTipoArvore.enuDespesaFonteRecurso _
                  , enumTipoArvore.enuDespesaGrupoFonteRecurso _
                  , enumTipoArvore.enuDespesaDetalhamentoFonteRecurso _
                  , enumTipoArvore.enuDespesaGrupoDetalhamentoFonteRecurso}.Contains(Tipo) Then

                    ' Codigo is read as an integer and written back as text, which removes the
                    ' leading zeros of the padded code.
                    cRegistros.FieldByName("NivelFormatado").AsString = cRegistros.FieldByName("Codigo").AsInteger
                End If
            End If

            cRegistros.MoveNext()
        Loop
    End Sub

    'SUBROUTINE USADO PARA ATRIBUIR AO CAMPO NÍVEL O CÓDIGO NIVEL CONTÁBIL APLICANDO AS FORMATAÇÕES NECESSÁRIAS
    Private Sub subPreencheNivel()
        Select Case locTipoArvore
            Case enumTipoArvore.enuContabilidadeNivel, enumTipoArvore.enuContabilidadeGrupo
                ' Copies the type's code column into Nivel, which every later step reads
                ' regardless of type.
                cRegistros.FieldByName("Nivel").AsString = cRegistros.FieldByName("cdNivelContabil").AsString
            Case enumTipoArvore.enuReceitaCatEconomica
                cRegistros.FieldByName("Nivel").AsString = cRegistros.FieldByName("cdNaturezaReceita").AsString
            Case enumTipoArvore.enuDespesaCatEconomica
                cRegistros.FieldByName("Nivel").AsString = cRegistros.FieldByName("cdNaturezaDespesa").AsString
            Case enumTipoArvore.enuReceitaFonteRecurso, enumTipoArvore.enuReceitaGrupoFonteRecurso,
                    enumTipoArvore.enuReceitaDetalhamentoFonteRecurso, enumTipoArvore.enuReceitaGrupoDetalhamentoFonteRecurso,
                    enumTipoArvore.enuDespesaFuncao, enumTipoArvore.enuDespesaSubFuncao,
                    enumTipoArvore.enuDespesaFonteRecurso, enumTipoArvore.enuDespesaGrupoFonteRecurso,
                    enumTipoArvore.enuDespesaDetalhamentoFonteRecurso, enumTipoArvore.enuDespesaGrupoDetalhamentoFonteRecurso
                cRegistros.FieldByName("Nivel").AsString = cRegistros.FieldByName("Codigo").AsString
        End Select

        'SUBROUTINE USADA PARA FORMATATAR MASCARAS EM NÍVEIS APENAS NO CAMPO NÍVEL, ATENDE MÁSCARAS PERSONALIZADAS
        Dim locNivelFinal As String = cRegistros.FieldByName("Nivel").AsString

        'VERIFICA SE POSSUI MASCARA PARA FORMATAR DADO
        If locNivelFinal.IndexOf("."c) >= 0 Then
            'SEPARA A MÁSCARA EM UM ARRAY
            Dim locArrMascara() As String
            ' Only codes that contain dots are rewritten; each code segment is padded to the width
            ' of the matching mask segment.
            locArrMascara = Split6(locMascaraWork, ".", -1, CompareMethod.Binary)

            'SEPARA O CÓDIGO DO NÍVEL EM UM ARRAY
            Dim locArrCodigo() As String
            locArrCodigo = Split6(locNivelFinal, ".", -1, CompareMethod.Binary)

            'VARIAVEL PARA ARMAZENAR O TEXTO COM A NOVA MÁSCARA
            Dim locNivelNovoSB As System.Text.StringBuilder

            locNivelNovoSB = New System.Text.StringBuilder

            'VARIAVEIS PARA MONTAR O NIVEL COM OS PONTOS E SUA MASCARA
            Dim locMascaraTmp As String
            Dim locCodigoTmp As Decimal

            'PERCORRE O ARRAY DO CÓDIGO E BUSCA A MÁSCARA RESPECTIVA DE CADA INDICE
            For locIndex As Integer = 0 To UBound(locArrCodigo)
                ' Each segment goes through Decimal so a pattern of zeros can pad it; with mask
                ' "#.#.##" the code "1.2.3" becomes "1", "2", "03".
                locCodigoTmp = CDec(locArrCodigo(locIndex))
                locMascaraTmp = Replace(locArrMascara(locIndex), "#", "0") 'ALTERADO O CARACTERE # PARA 0

                'COLOCA A MÁSCARA APLICADA À VARIÁVEL
                locNivelNovoSB.AppendFormat("{0:" & locMascaraTmp & "}", locCodigoTmp)
            Next

            ' Segments are joined without separators, so the example above is stored as "1203";
            ' NEGRITO and Sorted strip dots from their input for this reason.
            cRegistros.FieldByName("Nivel").AsString = locNivelNovoSB.ToString
        End If

    End Sub

    ''' <summary>
    ''' Adds one node per record in container order, under the node at index Pai or as a root when
    ''' Pai is 0, then sets its color and Tag. Must start with the cursor on the first record and an
    ''' empty tree, which CarregaArvore arranges.
    ''' </summary>
    Private Sub subAdicionaNos()

        Dim locNode As VBLibrary.VB6Node
        Dim locNodeParent As VBLibrary.VB6Node
        Dim locNivel As String

        Dim locUsaColuna As Boolean
        Dim locUsaOrigem As Boolean

        Dim locUsaOrigemNatureza As Boolean

        ' Color rules apply only when the container carries these columns, so the same routine
        ' serves loaders that lack them.
        locUsaColuna = cRegistros.FieldExists("idSituacao")
        locUsaOrigem = cRegistros.FieldExists("idOrigemConta")
        locUsaOrigemNatureza = cRegistros.FieldExists("idOrigemNatureza")

        locTreeView.BeginUpdate()

        'Usado para colocar as contas inativadas para automático com cor.
        Dim locTipoManual As Boolean = cRegistros.FieldExists("idRegra") AndAlso cRegistros.FieldExists("cdCodigo") AndAlso Tipo = enumTipoArvore.enuManual

        Do While Not cRegistros.EOF
            locNivel = cRegistros.FieldByName("Nivel").AsString

            If cRegistros.FieldByName("Pai").AsInteger = 0 Then
                ' Root nodes are added with no relative node.
                locNode = locTreeView.Nodes.Add(Nothing, 2, Nothing, funRetornaTitulo(), 0, 0)
            Else
                locNodeParent = locTreeView.Nodes(cRegistros.FieldByName("Pai").AsInteger)
                ' Relationship 4 adds the node as a child of the given parent; the parent exists
                ' because Pai always points to an earlier record.
                locNode = locTreeView.Nodes.Add(locNodeParent, 4, Nothing, funRetornaTitulo(), 0, 0)
            End If

            locNode.ForeColor = System.Drawing.SystemColors.WindowText
            If locUsaOrigem Then
                ' A later rule can override an earlier one: origin 3 turns blue, then the nature
                ' rule and the status rule below may replace it.
                locNode.ForeColor = VBLibrary.VB6Support.FromOleColor6(If(cRegistros.FieldByName("idOrigemConta").AsInteger = 3, VBLibrary.VBRUN.ColorConstants.vbBlue, VBLibrary.VBRUN.SystemColorConstants.vbWindowText))
            End If

            If locUsaOrigemNatureza Then
                locNode.ForeColor = VBLibrary.VB6Support.FromOleColor6(If(cRegistros.FieldByName("idOrigemNatureza").AsInteger = 0, VBLibrary.VBRUN.ColorConstants.vbBlue, VBLibrary.VBRUN.SystemColorConstants.vbWindowText))
            End If

            If locUsaColuna Then
                ' Status meaning is inverted by mode: in manual mode with rule columns a status of
                ' 0 is shown red, otherwise a status of 1 is.
                If (locTipoManual AndAlso cRegistros.FieldByName("idSituacao").AsInteger = 0) _
                    OrElse (Not locTipoManual AndAlso cRegistros.FieldByName("idSituacao").AsInteger = 1) Then
                    locNode.ForeColor = System.Drawing.Color.Red
                End If
            End If

            'Atualiza a tag 
            locNode.Tag = cRegistros.Index

            ' Tag keeps the record index on the node.
            cRegistros.MoveNext()
        Loop

        locTreeView.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds a node caption as level, " - ", optional "(type) - ", description and optional " -
    ''' (extra)"; with ExibirNivel off only the description parts appear. For example "1.2.03 -
    ''' Receitas - (X)".
    ''' </summary>
    Private Function funRetornaTitulo() As String
        Dim locNivelContaContabil As String = ""

        Dim locDescricao As String
        Dim locCampoExtra As String

        Dim locCampoTipoRegistro As String

        locDescricao = cRegistros.FieldByName(locCampoDescricao).AsString

        locCampoExtra = ""
        locCampoTipoRegistro = ""

        If ExibirNivel Then
            If Tipo = enumTipoArvore.enuContabilidadeGrupo Then
                ' Groups always show all six segments of the code, e.g. "3.1.10.20.00.00", even
                ' though the tree level was cut at the first zero segment.
                locNivelContaContabil = Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 1, 1) _
                                      & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 2, 1) _
                                      & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 3, 2) _
                                      & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 5, 2) _
                                      & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 7, 2) _
                                      & "." & Mid(cRegistros.FieldByName("cdNivelContabil").AsString, 9, 2)
            Else
                locNivelContaContabil = cRegistros.FieldByName("NivelFormatado").AsString
            End If

            ' The separator depends on NivelFormatado even for groups, so a group with an empty
            ' formatted level shows its full code with no " - ".
            If Not String.IsNullOrEmpty(cRegistros.FieldByName("NivelFormatado").AsString) Then
                locNivelContaContabil += " - "
            End If
        End If

        If cRegistros.FieldExists("CampoExtra") Then
            locCampoExtra = " - (" & cRegistros.FieldByName("CampoExtra").AsString & ")"
        End If

        If cRegistros.FieldExists("CampoTipoRegistro") Then
            locCampoTipoRegistro = "(" & cRegistros.FieldByName("CampoTipoRegistro").AsString & ") - "
        End If

        Return locNivelContaContabil &
                locCampoTipoRegistro &
                locDescricao & locCampoExtra
    End Function

    ''' <summary>
    ''' Formats the first parNivel segments of a dot-free level code. It joins parNivel segments of
    ''' the format mask and sums the widths of the same segments of the working mask to know how
    ''' many characters to keep. With mask "#.#.##" and level 3, "1203000" keeps its first 4
    ''' characters, "1203", formatted with pattern "0\.0\.00".
    ''' </summary>
    Private Function funFormataNivel(ByVal parNivel As Short, ByVal parStrNivel As String) As String
        Dim locArrMascara() As String
        Dim locArrMascaraWork() As String
        Dim locMascaraExibir As VBLibrary.AutoStringBuilder

        Dim locControle As Integer
        Dim locPos As Integer

        locArrMascara = Split6(locMascaraFormat, ".", -1, CompareMethod.Binary)
        locArrMascaraWork = Split6(locMascaraWork, ".", -1, CompareMethod.Binary)
        locMascaraExibir = ""
        locPos = 0

        ' A level of 0 skips the loop, so an empty string is formatted with an empty pattern.
        For locControle = 0 To parNivel - 1
            If Not String.IsNullOrEmpty(locMascaraExibir) Then locMascaraExibir &= "."

            locMascaraExibir &= locArrMascara(locControle)
            locPos += locArrMascaraWork(locControle).Length
        Next

        funFormataNivel = Format6(CStr(Mid(parStrNivel, 1, locPos)), locMascaraExibir, 0, 0)
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the last mask segment whose digits are non-zero, reading
    ''' Nivel in slices as wide as each segment. With mask "#.#.##.##.##" the code "1120000000"
    ''' splits into "1", "1", "20", "00", "00" and yields 3; all zeros yields 0.
    ''' </summary>
    Private Function funNivelConta(ByVal parNivel As String) As Short
        Dim locAux1 As Integer
        Dim locAux2 As Integer
        Dim locAux3 As Integer

        Dim locArrMascara() As String

        locArrMascara = Split6(locMascaraWork, ".", -1, CompareMethod.Binary)
        locAux2 = 1
        funNivelConta = 0
        For locAux1 = 0 To UBound(locArrMascara)
            locAux3 = Len6(locArrMascara(locAux1))
            ' A later non-zero segment still raises the level, so zeros between segments do not
            ' stop the count.
            If Val(Mid$(parNivel, locAux2, locAux3)) > 0 Then
                funNivelConta = locAux1 + 1
            End If
            locAux2 = locAux2 + locAux3
        Next
    End Function

    ''' <summary>
    ''' Assigning a new tree clears the previous tree's nodes first; the records themselves are
    ''' kept.
    ''' </summary>
    Public Property TreeView() As VBLibrary.VB6TreeView
        Get
            TreeView = locTreeView
        End Get
        Set(ByVal Value As VBLibrary.VB6TreeView)
            If Not locTreeView Is Nothing Then
                locTreeView.Nodes.Clear()
            End If
            locTreeView = Value
        End Set
    End Property

    ''' <summary>
    ''' Copies the stored "S"/"N" selection flags back onto the nodes, one record per node. When
    ''' parNivel is above 0, only records whose nrNivel, a field none of the loaders here add, is at
    ''' most parNivel are updated.
    ''' </summary>
    Public Sub UpdateChecks(Optional ByVal parNivel As Object = 0)
        cRegistros.MoveFirst()
        Do While Not cRegistros.EOF
            If parNivel > 0 Then
                If cRegistros.FieldByName("nrNivel").AsInteger <= parNivel Then
                    locTreeView.Nodes(cRegistros.Index).Checked = cRegistros.FieldByName(CampoSelecionado).AsString = "S"
                End If
            Else
                locTreeView.Nodes(cRegistros.Index).Checked = cRegistros.FieldByName(CampoSelecionado).AsString = "S"
            End If
            cRegistros.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Expands the given node and then every ancestor above it by recursion until the root's
    ''' missing parent ends it.
    ''' </summary>
    Private Function ExpandParents(ByVal parNode As VBLibrary.VB6Node)
        If Not parNode Is Nothing Then
            parNode.Expanded = True
            ExpandParents(parNode.Parent)
        End If
    End Function

    ''' <summary>
    ''' Opens the path to every checked node, then writes every node's expanded state back into its
    ''' record, so the stored flags match what the user now sees.
    ''' </summary>
    Public Sub ExpandChecked()
        Dim locNodeIndex As Short
        Dim locCount As Short

        'EXPANDE NÓ PAI
        locCount = locTreeView.Nodes.Count

        ' The checked node itself stays as it was; only its ancestors open.
        For locNodeIndex = 1 To locCount
            If locTreeView.Nodes.Item(locNodeIndex).Checked Then
                ExpandParents(locTreeView.Nodes(locNodeIndex).Parent)
            End If
        Next locNodeIndex

        'ATUALIZA TABELA
        locCount = locTreeView.Nodes.Count
        ' The record is found through the node's Index, relying on record and node numbering
        ' matching.
        For locNodeIndex = 1 To locCount
            cRegistros.Index = locTreeView.Nodes(locNodeIndex).Index
            cRegistros.FieldByName(CampoExpandido).AsString = modConsultas.funRetornaSN(locTreeView.Nodes(locNodeIndex).Expanded)
        Next locNodeIndex
    End Sub

    ''' <summary>
    ''' Restores expansion from the stored "S"/"N" flags, the inverse of what the Expand and
    ''' Collapse handlers record.
    ''' </summary>
    Public Sub UpdateExpanded()
        cRegistros.MoveFirst()
        Do While Not cRegistros.EOF
            locTreeView.Nodes(cRegistros.Index).Expanded = (cRegistros.FieldByName(CampoExpandido).AsString = "S")
            cRegistros.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Runs once from the constructor: masks first, then the container, then field names, which
    ''' subAjustaNiveis later adds as fields.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Call subBuscaMascaras()
        Call subInicializaContainers()
        Me.CampoSelecionado = "Selecionado"
        Me.CampoExpandido = "Expandido"

    End Sub

    Private Sub subInicializaContainers()
        ' These four fields exist before any loader runs; loaders add their own columns through
        ' LoadFieldsFromContainer.
        cRegistros = New SULibrary.clsContainer

        cRegistros.AddField("NumeroNivel", SULibrary.enuContainerDataType.Int4)
        cRegistros.AddField("NivelFormatado", SULibrary.enuContainerDataType.Str)
        cRegistros.AddField("Nivel", SULibrary.enuContainerDataType.Str)
        cRegistros.AddField("Pai", SULibrary.enuContainerDataType.Int4)
    End Sub

    Private Sub subFinaliza()
        ' Drops the container reference; the tree is not cleared here.
        cRegistros = Nothing
    End Sub

    Private Sub subBuscaMascaras()

        ' Masks are looked up once for the current movement date held in the global settings and
        ' reused by every later load.
        locMascaraContabil = fugRetornaMascara(enuMascara.enuMSK_ContaContabil, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        locMascaraDespesa = fugRetornaMascara(enuMascara.enumsk_Despesa, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        locMascaraReceita = fugRetornaMascara(enuMascara.enumsk_Receita, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)

    End Sub

    Private Sub Class_Terminate_VB6()

        Call subFinaliza()

    End Sub

    ''' <summary>
    ''' Keeps the stored flag in step with a node the user collapses, setting it from the node's
    ''' current state.
    ''' </summary>
    Private Sub locTreeView_Collapse(ByVal Node As VBLibrary.VB6Node) Handles locTreeView.Collapse

        cRegistros.Index = Node.Index

        If Node.Expanded Then
            cRegistros.FieldByName(CampoExpandido).AsString = "S"
        Else
            cRegistros.FieldByName(CampoExpandido).AsString = "N"
        End If
    End Sub

    Private Sub locTreeView_Expand(ByVal Node As VBLibrary.VB6Node) Handles locTreeView.Expand

        ' The cursor moves before the count check, so on an empty container only the index
        ' changes.
        cRegistros.Index = Node.Index
        If cRegistros.Count = 0 Then Exit Sub
        If Node.Expanded Then
            cRegistros.FieldByName(CampoExpandido).AsString = "S"
        Else
            cRegistros.FieldByName(CampoExpandido).AsString = "N"
        End If
    End Sub

    ''' <summary>
    ''' Stores the node's check as "S"/"N", then optionally clears a checked parent and cascades to
    ''' children. Public, and called again for the parent, so each ancestor is processed the same
    ''' way in turn.
    ''' </summary>
    Public Sub locTreeView_NodeCheck(ByVal Node As VBLibrary.VB6Node) Handles locTreeView.NodeCheck
        cRegistros.Index = Node.Index

        If Node.Checked Then
            cRegistros.FieldByName(CampoSelecionado).AsString = "S"
        Else
            cRegistros.FieldByName(CampoSelecionado).AsString = "N"
        End If

        If Not Node.Parent Is Nothing AndAlso DesmarcarPais AndAlso Node.Parent.Checked Then
            Node.Parent.Checked = False
            ' Cascading is turned off while the parent is handled so unchecking the parent does
            ' not overwrite its other children, then restored for this node.
            Dim _Locked As Boolean = MarcarDesmarcarFilhos
            MarcarDesmarcarFilhos = False
            locTreeView_NodeCheck(Node.Parent)
            MarcarDesmarcarFilhos = _Locked
        End If

        ' Children follow this node's new state only when cascading is on and the node has
        ' children.
        If MarcarDesmarcarFilhos AndAlso Node.Children > 0 Then subMarcarFilhos(Node)

    End Sub

    ''' <summary>
    ''' Copies a node's check to every descendant, depth first, walking siblings through Next and
    ''' recursing through Child; each visited record gets the matching "S"/"N".
    ''' </summary>
    Private Sub subMarcarFilhos(ByVal no As VBLibrary.VB6Node)
        Dim noFilho As VBLibrary.VB6Node

        noFilho = no.Child
        While Not (noFilho Is Nothing)
            cRegistros.Index = noFilho.Index
            noFilho.Checked = no.Checked
            If noFilho.Checked Then
                cRegistros.FieldByName(CampoSelecionado).AsString = "S"
            Else
                cRegistros.FieldByName(CampoSelecionado).AsString = "N"
            End If

            If noFilho.Children > 0 Then
                subMarcarFilhos(noFilho)
            End If

            noFilho = noFilho.Next
        End While

    End Sub

    Private Sub locTreeView_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles locTreeView.NodeClick
        ' Clicking a node moves the container cursor to its record, so Registros then points at
        ' the clicked item.
        cRegistros.Index = Node.Index
    End Sub

    ''' <summary>
    ''' Sets defaults before initialisation: levels shown, checkboxes off, database sorting on
    ''' through -1.
    ''' </summary>
    Sub New()

        MyBase.New()

        locTreeView = Nothing
        locMascaraWork = ""
        locMascaraFormat = ""
        locMascaraContabil = ""
        locMascaraDespesa = ""
        locMascaraReceita = ""
        locCampoDescricao = ""
        locCampoSelecionado = ""
        locCampoExpandido = ""
        locExibirNivel = True
        locUsaCheck = False
        locUsaOrderBy = -1
        Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Disposing only releases the container reference; the tree passed in stays with its owner.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
