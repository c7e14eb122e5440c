' Sets up and drives two grids: a filter grid where each row pairs a chosen field with a typed
' value and its looked-up description, and a grouping grid where each row names one field to group
' by. Each grid's row count is kept equal to a collection of records (glfRegistrosFiltro,
' glfRegistrosAgrupamento), and the grid pulls cell text from those records through Fetch events.
' Grid events are passed to the public handlers only while glfComEventos is True.
' sub_Inicializa_LOA must run first, because it fills the field collections, sets the object that
' reflection lookups run against, and configures the grid. Code and description lookups go either
' through an ICampoFiltroServico or, by reflection, through a method named by the field.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsFiltro
    Implements IDisposable

    '> Coleções dos campos que aparecem no Grid

    Public Sub sub_Inicializa_LOA(parTrueGrid As SUControls.SUGrid,
                                  parCdUnidadeGestora As String,
                                  Optional ByRef parExcluirCamposDoFiltro As enuCamposDoFiltro = enuCamposDoFiltro.stcClasseFuncional,
                                  Optional parObjetoComAsConsultas As Object = Nothing,
                                  Optional parComeventos As Boolean = False,
                                  Optional parinPosicaoDados As enuPosicaoDados = enuPosicaoDados.enuPosicaoEspecifica,
                                  Optional parDtReferencia As Date = #12/30/1899#,
                                  Optional parinCronogramaDesembolso As Boolean = False, Optional parCamposPesquisa As SULibrary.clsContainer = Nothing, Optional parUnidadeGestoraTela As String = "")

        ' Stores the settings before the collections are built, since the steps below read these
        ' fields.
        glfinCronogramaDesembolso = parinCronogramaDesembolso
        UnidadeGestora = parCdUnidadeGestora

        ' Reflection lookups in FunExecutarConsulta invoke methods on glfObjetoConsulta, so it
        ' must point at this instance before any lookup button can be pressed.
        glfObjetoConsulta = Me

        ' A blank or whitespace-only screen value falls back to the managing unit code, so
        ' UnidadeGestoraTela is never left empty by this step.
        If String.IsNullOrWhiteSpace(parUnidadeGestoraTela) Then
            UnidadeGestoraTela = parCdUnidadeGestora
        Else
            UnidadeGestoraTela = parUnidadeGestoraTela
        End If

        subInicializaParametrosMovimento()

        glfComEventos = parComeventos

        ' The collections must exist before the old and container filters are added to glfCampos,
        ' and glfCampos must be filled before the grid's dropdown list is built from it.
        SubInicializarColecoes()

        subIncluiFiltrosAntigos(parinCronogramaDesembolso, glfCampos)

        subIncluiFiltrosDisponiveisContainer(glfCampos, parCamposPesquisa)

        ' The grid is configured before its dropdown is filled, because SubMontarGridSelecao
        ' resets VListCount to 0 and would clear any earlier entries.
        SubMontarGridSelecao(parTrueGrid)

        SubIncluirFiltrosGrid(parCamposPesquisa, parinCronogramaDesembolso, parExcluirCamposDoFiltro)

    End Sub

    ''' <summary>
    ''' Column 1 holds the field name chosen from a dropdown, column 2 the typed value, and column 3
    ''' the read-only description. Columns 1 and 2 are required. Every column may be left when it is
    ''' empty or zero.
    ''' </summary>
    Private Sub SubMontarGridSelecao(parTrueGrid As SUControls.SUGrid)

        glfGridSelecao = parTrueGrid

        ' Column 2 is excluded from automatic formatting because its type and mask are set per row
        ' in FiltroCellChange and FiltroClickButtonExt.
        glfGridSelecao.ColumnDoNotFormat(2) = True

        ' The value list is attached to column 1 and emptied here. SubIncluirFiltrosGrid fills it
        ' starting at index 1.
        glfGridSelecao.VListColumn = 1
        glfGridSelecao.VListStyle = 1
        glfGridSelecao.VListCount = 0

        glfGridSelecao.LineInsertType = SUControls.SUGridLineInsertType.sulinConfirmAppend

        glfGridSelecao.ColumnEditable(1) = True
        glfGridSelecao.ColumnEditable(2) = True
        glfGridSelecao.ColumnEditable(3) = False

        glfGridSelecao.ColumnRequired(1) = True
        glfGridSelecao.ColumnRequired(2) = True
        glfGridSelecao.ColumnRequired(3) = False

        glfGridSelecao.ColumnLeaveIfEmpty(1) = True
        glfGridSelecao.ColumnLeaveIfEmpty(2) = True
        glfGridSelecao.ColumnLeaveIfEmpty(3) = True

        glfGridSelecao.ColumnLeaveIfZero(1) = True
        glfGridSelecao.ColumnLeaveIfZero(2) = True
        glfGridSelecao.ColumnLeaveIfZero(3) = True

        ' Column 3 shows its full text as a tooltip. FiltroFetchToolTip supplies that text from
        ' the row's description.
        glfGridSelecao.ColumnToolTipType(3) = SUControls.SUGridToolTipType.sugtttContent

        glfGridSelecao.ColumnAlign(2) = SUControls.SUGridAlignment.sugalLeft

    End Sub

    ''' <summary>
    ''' Fills the column 1 dropdown in one of three ways. With no container, every field in
    ''' glfCampos that is not excluded is listed. With a container that has an idCampo field, only
    ''' the matching fields are listed, in alphabetical order. With any other container, a blank
    ''' entry comes first, followed by the container's dsCampo values.
    ''' </summary>
    Private Sub SubIncluirFiltrosGrid(parCamposPesquisa As SULibrary.clsContainer, parinCronogramaDesembolso As Boolean, parExcluirCamposDoFiltro As enuCamposDoFiltro)

        Dim i As Short = 1

        Dim objCampoDoFiltro As clsFiltroCampo
        Dim cmpOrdenado As New SULibrary.clsContainer

        If parCamposPesquisa Is Nothing Then
            For Each objCampoDoFiltro In glfCampos
                ' The exclusion argument is a bit mask: a field is skipped when all of its id bits
                ' are set in it. For example, with idCampo 4 and mask 6, 6 And 4 = 4, so the field
                ' is skipped; with mask 3, 3 And 4 = 0, so it is listed unless
                ' FunExcluiElementoPadrao also drops it.
                If (parExcluirCamposDoFiltro And objCampoDoFiltro.idCampo) <> objCampoDoFiltro.idCampo AndAlso Not FunExcluiElementoPadrao(objCampoDoFiltro.idCampo, parinCronogramaDesembolso) Then

                    glfGridSelecao.VListData(i) = objCampoDoFiltro.dsCampo
                    i = i + 1

                End If

            Next objCampoDoFiltro
        Else
            If parCamposPesquisa.FieldExists("idCampo") Then
                cmpOrdenado.AddField("nmCampo", enuContainerDataType.sucontainer_string)
                parCamposPesquisa.MoveFirst()
                While Not parCamposPesquisa.EOF()
                    For Each objCampoDoFiltro In glfCampos
                        ' Each container row is matched against glfCampos by id. Exit For stops at
                        ' the first match, and the row is added only if FunPodeAdicionarCampo
                        ' allows it. A matched field is also passed to
                        ' InserirCampoListaDisponivel.
                        If objCampoDoFiltro.idCampo = parCamposPesquisa.FieldByName("idCampo").AsInteger AndAlso FunPodeAdicionarCampo(parCamposPesquisa.FieldByName("idCampo").AsInteger) Then
                            cmpOrdenado.Insert()
                            cmpOrdenado.FieldByName("nmCampo").AsString = objCampoDoFiltro.dsCampo
                            InserirCampoListaDisponivel(objCampoDoFiltro)
                            Exit For
                        End If
                    Next
                    parCamposPesquisa.MoveNext()
                End While
                ' The names are sorted before they are copied, so the dropdown order follows the
                ' field names, not the container order.
                cmpOrdenado.OrderBy("nmCampo")
                cmpOrdenado.MoveFirst()

                While Not cmpOrdenado.EOF()
                    glfGridSelecao.VListData(i) = cmpOrdenado.FieldByName("nmCampo").AsString
                    i = i + 1
                    cmpOrdenado.MoveNext()
                End While
            Else
                ' Index 1 holds a single space, so the container entries take indexes 2 onward: i
                ' is raised before each write.
                glfGridSelecao.VListData(1) = " "
                parCamposPesquisa.MoveFirst()
                While Not parCamposPesquisa.EOF()
                    i = i + 1
                    glfGridSelecao.VListData(i) = parCamposPesquisa.FieldByName("dsCampo").AsString
                    parCamposPesquisa.MoveNext()
                End While

            End If
        End If

    End Sub

    ''' <summary>
    ''' Decides whether a field is left out of the default list. Fourteen listed fields are always
    ''' left out. Institutional classification is left out only in disbursement-schedule mode when
    ''' glbidUtilizaCronograma is 2 or less. For example, with a value of 3 it stays. Every other
    ''' field stays.
    ''' </summary>
    Private Function FunExcluiElementoPadrao(parCampo As enuCamposDoFiltro, parinCronogramaDesembolso As Boolean) As Boolean

        Select Case parCampo
            Case enuCamposDoFiltro.enuCredor,
            enuCamposDoFiltro.enuDocumentoHabil,
            enuCamposDoFiltro.enuDocumentoFiscal,
            enuCamposDoFiltro.enuDetalhamentoFonte,
            enuCamposDoFiltro.enuImportado,
            enuCamposDoFiltro.enuSubItemDespesa

                Return True

        End Select

        Select Case parCampo
            Case enuCamposDoFiltro.enuCategoriaDespesa,
            enuCamposDoFiltro.enuOrgao,
            enuCamposDoFiltro.enuOrgaoOrcamentario,
            enuCamposDoFiltro.enuUnidadeOrcamentaria,
            enuCamposDoFiltro.enuCNPJ

                Return True

        End Select

        Select Case parCampo
            Case enuCamposDoFiltro.enuUgResponsavel,
            enuCamposDoFiltro.enuOrgaoResponsavel,
            enuCamposDoFiltro.enuUnidadeOrcamentariaResponsavel
                Return True
        End Select

        If parCampo = enuCamposDoFiltro.enuClassificacaoInstitucional Then
            If parinCronogramaDesembolso Then
                Return glbidUtilizaCronograma <= 2
            End If
        End If

        Return False

    End Function

#Region "Agrupamento"

    ''' <summary>
    ''' Each grouping-grid event is passed on only when events are enabled, so the public handlers
    ''' can also be called directly without the grid.
    ''' </summary>
    Private Sub glfGridAgrupamento_RowDelete(ByVal Row As Integer) Handles glfGridAgrupamento.RowDelete

        If glfComEventos Then AgrupamentoExcluirLinha(Row)

    End Sub

    Private Sub glfGridAgrupamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles glfGridAgrupamento.Fetch

        If glfComEventos Then AgrupamentoFetch(Row, Col, Value)

    End Sub

    Private Sub glfGridAgrupamento_RowInsert(ByVal Row As Integer) Handles glfGridAgrupamento.RowInsert

        If glfComEventos Then AgrupamentoInserirLinha(Row)

    End Sub

    Private Sub glfGridAgrupamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles glfGridAgrupamento.CellValidate

        If glfComEventos Then AgrupamentoValidateCell(Row, Col, CStr(Value), Cancel)

    End Sub

    ''' <summary>
    ''' Removes the record at that position and shrinks the grid to match. It then rebuilds the
    ''' field dropdown for the current row, through the same routine as CellWillChange, so the
    ''' removed field becomes selectable again.
    ''' </summary>
    Public Sub AgrupamentoExcluirLinha(ByVal Row As Integer)

        If Row > 0 Then
            glfRegistrosAgrupamento.Remove(Row)
            glfGridAgrupamento.Rows = glfRegistrosAgrupamento.Count
            glfGridAgrupamento.Refresh()
            If glfGridAgrupamento.Rows > 0 Then
                Dim intSq As Integer
                intSq = glfGridAgrupamento.RowIndex
                Dim Intate As Short
                Intate = 1
                Dim bolProxima As Boolean
                bolProxima = False
                Dim bolCancel As Boolean
                bolCancel = False
                glfGridAgrupamento_CellWillChange(intSq, Intate, bolProxima, bolCancel)
            End If
        End If

        ' A blank row is added when nothing remains, so the grid always keeps at least one row.
        If glfGridAgrupamento.Rows = 0 Then

            AgrupamentoInserirLinha(1)

        End If

    End Sub

    Public Sub AgrupamentoFetch(ByVal Row As Integer, ByVal Col As Short, ByRef Value As String)

        Dim objLinha As clsFiltroRegistro

        Select Case Col

            Case 1  'Campo

                objLinha = glfRegistrosAgrupamento.Item(Row)
                Value = objLinha.Campo.dsCampo

        End Select

    End Sub

    ''' <summary>
    ''' The Row argument is not used; the record goes to the end of the collection. It is keyed by
    ''' its default field description, so while another record with that same key exists, no second
    ''' record is added and the grid is not resized.
    ''' </summary>
    Public Sub AgrupamentoInserirLinha(ByVal Row As Integer)

        Dim objRegistro As New clsFiltroRegistro

        If Not funExiteKeyNaColecao(glfRegistrosAgrupamento, objRegistro.Campo.dsCampo) Then
            glfRegistrosAgrupamento.Add(objRegistro, objRegistro.Campo.dsCampo)
            glfGridAgrupamento.Rows = glfRegistrosAgrupamento.Count
            glfGridAgrupamento.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Replaces the field on a grouping row while keeping its position and rejecting duplicates.
    ''' Blank values and columns other than 1 change nothing.
    ''' </summary>
    Public Sub AgrupamentoValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)

        If Row < 1 Then
            Exit Sub
        End If

        ' Lets pending window messages run before the collection is read.
        VB6Methods.DoEvents6()

        Dim objLinhaAnterior As clsFiltroRegistro

        Dim objLinha As clsFiltroRegistro = glfRegistrosAgrupamento.Item(Row)

        ' The record before the edited row is the anchor for the insert below. On row 1 the anchor
        ' is row 1 itself, so the new entry lands just after it and the old one is then removed.
        If Row > 1 Then
            objLinhaAnterior = glfRegistrosAgrupamento.Item(Row - 1)
        Else
            objLinhaAnterior = glfRegistrosAgrupamento.Item(1)
        End If

        glbErroValidate = 0

        Dim strDescAntes As String
        strDescAntes = objLinha.Campo.dsCampo

        If Trim(Value) = "" Then
        Else

            Dim objNovoRegistro As clsFiltroRegistro
            objNovoRegistro = New clsFiltroRegistro

            Select Case Col
                Case 1 'Classificação
                    ' A value that already exists on a different row is refused with a message,
                    ' and Cancel keeps the old value in the cell. Re-entering the row's own
                    ' current field passes this check.
                    If funExiteKeyNaColecao(glfRegistrosAgrupamento, Value) And (Value <> objLinha.Campo.dsCampo) Then
                        supSMsgBox("Este campo já foi informado no agrupamento", 64)
                        Cancel = True
                        Exit Sub
                    End If
                    If Not funExiteKeyNaColecao(glfRegistrosAgrupamento, Value) Then
                        objNovoRegistro.Campo = glfCampos.Item(Value)
                        objNovoRegistro.Conteudo = ""
                        ' Example for rows [A, B] with row 2 changed to C: C is inserted after A,
                        ' giving [A, C, B], and removing B leaves [A, C]. For row 1 changed to C,
                        ' C goes after A, giving [A, C, B], and removing A leaves [C, B].
                        glfRegistrosAgrupamento.Add(objNovoRegistro, objNovoRegistro.Campo.dsCampo, , objLinhaAnterior.Campo.dsCampo)
                        objNovoRegistro = Nothing
                    End If
                    If Value <> strDescAntes Then
                        glfRegistrosAgrupamento.Remove(strDescAntes)
                    End If
            End Select
        End If

    End Sub

#Region "Funções para executar consulta"

    ''' <summary>
    ''' Calls the lookup method named parMetodo on glfObjetoConsulta through reflection, passing the
    ''' consult flag, code and description. Type.Missing is added once for each optional parameter
    ''' the method declares. Reflection writes ByRef results back into the argument array, so the
    ''' code and description are read from positions 1 and 2 after the call. The return value is
    ''' converted to Boolean under Option Strict Off.
    ''' </summary>
    Private Function FunExecutarConsulta(parMetodo As String, parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim parametrosSalvo As New List(Of Object) From {parConsulta, parCodigo, parDescricao}

        Dim metodoInfo = glfObjetoConsulta.GetType().GetMethod(parMetodo)
        Dim parameters = metodoInfo.GetParameters()

        For Each param In parameters
            If param.IsOptional Then
                parametrosSalvo.Add(Type.Missing)
            End If
        Next

        Dim args = parametrosSalvo.ToArray()

        Dim result = metodoInfo.Invoke(glfObjetoConsulta, args)

        parCodigo = args(1)
        parDescricao = args(2)

        Return result

    End Function

    ''' <summary>
    ''' Chooses the parameter type for a field's service lookup. Some fields also carry the managing
    ''' unit, either as text or converted with Val. Institutional classification also carries a
    ''' reference year: glfdtInicioPPA when it is above 0, otherwise glbExercicio. Any other field
    ''' gets only the code.
    ''' </summary>
    Private Function ObterParametrosFiltro(Campo As ConfiguracaoCampoFiltro, parCodigo As String) As ParametrosCampoFiltroBase
        Select Case Campo.Id
            Case enuCamposDoFiltro.enuOrdemCronologica
                Dim param = New ParametrosCampoFiltroOrdemCronologica()
                param.Codigo = parCodigo
                param.ListaCodigoUnidadeGestora = UnidadeGestora
                Return param
            Case enuCamposDoFiltro.enuDetalhamentoFonte
                Dim param = New ParametrosCampoFiltroDetalhamentoFonte()
                param.Codigo = parCodigo
                param.CodigoUnidadeGestora = Val(UnidadeGestora)
                Return param
            Case enuCamposDoFiltro.enuClassificacaoInstitucional
                Dim param = New ParametrosCampoFiltroClassificacaoInstitucional
                param.Codigo = parCodigo
                param.ListaCodigoUnidadeGestora = UnidadeGestora
                param.AnoReferencia = If(glfdtInicioPPA > 0, glfdtInicioPPA, glbExercicio)
                Return param
            Case enuCamposDoFiltro.enuFiltroCredorOB15Base, enuCamposDoFiltro.enuFiltroCredorCPRF, enuCamposDoFiltro.enuFiltroCredorPrestadorServico, enuCamposDoFiltro.enuFiltroFornecedorOrgaoPublico, enuCamposDoFiltro.enuListarCredorReinf
                Dim param = New ParametrosCampoFiltroCredorReinf()
                param.Codigo = parCodigo
                param.ListaCodigoUnidadeGestora = UnidadeGestora
                Return param
            Case Else
                Dim param = New ParametrosCampoFiltroPadrao()
                param.Codigo = parCodigo
                Return param
        End Select
    End Function

    ''' <summary>
    ''' Runs the service's lookup with parameters built from the typed code. On failure both outputs
    ''' are cleared. On success both are taken from the parameters, which may hold a code different
    ''' from the one typed.
    ''' </summary>
    Private Function FunExecutarConsulta(parCampoFiltroServico As ICampoFiltroServico, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim parametros = ObterParametrosFiltro(parCampoFiltroServico.Campo, parCodigo)

        If Not parCampoFiltroServico.Consultar(parametros) Then

            parCodigo = ""
            parDescricao = ""

            Return False

        Else
            parCodigo = parametros.Codigo
            parDescricao = parametros.Descricao
            Return True
        End If
    End Function

    ''' <summary>
    ''' An empty description counts as "not found" and leaves parCodigo unchanged. Otherwise the
    ''' code is replaced by the one the parameters hold.
    ''' </summary>
    Private Function FunObterDescricao(parCampoFiltroServico As ICampoFiltroServico, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim parametros = ObterParametrosFiltro(parCampoFiltroServico.Campo, parCodigo)
        parDescricao = parCampoFiltroServico.ObterDescricao(parametros)

        If parDescricao.Length = 0 Then
            Return False
        Else
            parCodigo = parametros.Codigo
            Return True
        End If

    End Function

#End Region

    ''' <summary>
    ''' A missing key makes Collection.Item raise an error, which the Catch turns into False. An
    ''' empty collection also returns False. The first item's type decides whether the lookup result
    ''' goes into an object or a string variable.
    ''' </summary>
    Private Function funExiteKeyNaColecao(parcolecao As Collection, parkey As String) As Boolean

        Try

            If parcolecao.Count > 0 Then

                If VB6VariantMethods.IsObject6(parcolecao.Item(1)) Then
                    Dim objItem
                    objItem = parcolecao.Item(parkey)
                    Return True
                Else
                    Dim strvalor As String
                    strvalor = parcolecao.Item(parkey)
                    Return True
                End If

            End If

            Return False

        Catch ex As Exception

            Return False

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Rebuilds the dropdown for the row being entered. It lists each grouping field that no row
    ''' uses yet, plus the row's own field. For example, with fields A, B and C and rows [A, B],
    ''' entering row 2 lists B and C.
    ''' </summary>
    Private Sub glfGridAgrupamento_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles glfGridAgrupamento.CellWillChange

        'Trata o recarregamento da Descrição Agrupamento para atualização dos campos já Selecionados.
        If lin = 0 Then
            Exit Sub
        End If

        Dim intPos As Short
        intPos = 1
        Dim strDescCampo As String
        strDescCampo = glfRegistrosAgrupamento.Item(lin).Campo.dsCampo
        glfGridAgrupamento.VListCount = 0
        Dim objCampoAgrupamento As clsFiltroCampo

        For Each objCampoAgrupamento In glfCamposAgrupamento

            If Not funExiteKeyNaColecao(glfRegistrosAgrupamento, objCampoAgrupamento.dsCampo) Or objCampoAgrupamento.dsCampo = strDescCampo Then
                glfGridAgrupamento.VListData(intPos) = objCampoAgrupamento.dsCampo
                intPos = intPos + 1
            End If

        Next


    End Sub

#Region "Grid Seleção"

    ''' <summary>
    ''' The two flags are reset after every cell change, so glfJaFezValidate is True only between a
    ''' validation and the next change.
    ''' </summary>
    Private Sub glfGridSelecao_CellChange() Handles glfGridSelecao.CellChange

        If glfComEventos Then FiltroCellChange(glfParaValidarFiltro)
        glfJaFezValidate = False
        glfvoltaColuna = False


    End Sub

    Private Sub glfGridSelecao_ButtonClickExt(Col As Short) Handles glfGridSelecao.ButtonClickExt

        If glfComEventos Then FiltroClickButtonExt(Col)

    End Sub

    Private Sub glfGridSelecao_RowDelete(ByVal Row As Integer) Handles glfGridSelecao.RowDelete

        If glfComEventos Then FiltroExcluirLinha(Row)

    End Sub

    Private Sub glfGridSelecao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles glfGridSelecao.Fetch

        If glfComEventos Then FiltroFetch(Row, Col, Value)

    End Sub

    Private Sub glfGridSelecao_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles glfGridSelecao.FetchToolTip

        If glfComEventos Then FiltroFetchToolTip(Row, Col, Value)

    End Sub

    Private Sub glfGridSelecao_RowInsert(ByVal Row As Integer) Handles glfGridSelecao.RowInsert

        If glfComEventos Then FiltroInserirLinha(Row)

    End Sub

    Private Sub glfGridSelecao_keyPress(ByRef KeyAscii As Short) Handles glfGridSelecao.KeyPress

        If glfComEventos Then FiltroKeyPress(KeyAscii)

    End Sub

    Private Sub glfGridSelecao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles glfGridSelecao.CellValidate

        If glfComEventos Then FiltroValidateCell(Row, Col, Value, Cancel)
        ' Set even when events are disabled, so that CellChange can tell a validation took place.
        glfJaFezValidate = True

    End Sub


    Private Sub glfGridSelecao_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles glfGridSelecao.CellWillChange

        If glfComEventos Then FiltroWillCellChange(lin, Col, Proxima, Cancel)

    End Sub

#End Region


    ''' <summary>
    ''' A field backed by a service shows the lookup button as its configuration says. Any other
    ''' field needs both a data type and a lookup method other than "funNaoImplementada".
    ''' </summary>
    Private Function FunHabilitarBotaoConsulta(parRegistro As clsFiltroRegistro) As Boolean

        If Not parRegistro.Campo.campoFiltroServico Is Nothing Then
            Return parRegistro.Campo.campoFiltroServico.Campo.PossuiTelaConsulta
        End If

        Return parRegistro.Campo.TipoDadoCampo <> enuTipoDadoCampo.sutipdNenhum AndAlso parRegistro.Campo.NmConsulta <> "funNaoImplementada"

    End Function

    ''' <summary>
    ''' glfEstaNoCellChange blocks re-entry, because the column and grid changes below can raise
    ''' CellChange again.
    ''' </summary>
    Public Sub FiltroCellChange(parLinhaValidarFiltro As Integer)

        If glfEstaNoCellChange Then Exit Sub
        glfEstaNoCellChange = True

        If parLinhaValidarFiltro = 0 Then
            Exit Sub
        End If

        If parLinhaValidarFiltro > 0 Then
            ' When glfvoltaColuna is set, a move to column 1 is sent on to column 2.
            If glfvoltaColuna Then
                If glfGridSelecao.ColumnIndex = 1 Then
                    glfGridSelecao.ColumnIndex = 2
                End If
            End If
            ' On entering column 2, the column's type, button, mask and length are set from the
            ' field of the row being validated, since each row can hold a field with a different
            ' format.
            If glfGridSelecao.ColumnIndex = 2 Then
                Dim objlinha As clsFiltroRegistro
                objlinha = glfRegistrosFiltro.Item(parLinhaValidarFiltro)

                glfGridSelecao.ColumnDataType(2) = funDefineTipodeDado(objlinha.Campo.DsFormato)

                glfGridSelecao.ColumnButton(2) = FunHabilitarBotaoConsulta(objlinha)

                glfGridSelecao.ColumnMask(2) = objlinha.Campo.DsFormato
                glfGridSelecao.ColumnLength(2) = objlinha.Campo.Tamanho
                glfGridSelecao.Refresh(parLinhaValidarFiltro)

            End If
        End If

        glfEstaNoCellChange = False

    End Sub

    ''' <summary>
    ''' An empty format gives text, "DD/MM/YYYY" gives a date, and any other format gives a number.
    ''' For example, "999.999" becomes numeric.
    ''' </summary>
    Private Function funDefineTipodeDado(parFormato As String) As SUControls.SUGridColumnDataType

        funDefineTipodeDado = SUControls.SUGridColumnDataType.sugcdtString

        If parFormato = "DD/MM/YYYY" Then
            funDefineTipodeDado = SUControls.SUGridColumnDataType.sugcdtDate
        ElseIf parFormato <> "" Then
            funDefineTipodeDado = SUControls.SUGridColumnDataType.sugcdtNumeric
        End If

    End Function

    ''' <summary>
    ''' Removes the dots from the typed value and stores the result as the record's content. For
    ''' example, "1.234" becomes "1234". Initiative and process fields return that bare text. Other
    ''' fields return the record's formatted content.
    ''' </summary>
    Private Function funRetornaValorInformadoFiltro(parRegistro As clsFiltroRegistro, parValor As String) As String

        Dim semPonto As String
        semPonto = ""

        If parValor.Length > 0 Then
            semPonto = Replace(parValor, ".", "")
        End If

        parRegistro.Conteudo = semPonto

        Select Case parRegistro.Campo.idCampo
            Case enuCamposDoFiltro.stcIniciativa, enuCamposDoFiltro.enuProcesso
                Return semPonto
            Case Else
                Return parRegistro.ConteudoFormatado
        End Select

    End Function

    ''' <summary>
    ''' For initiative and process fields, the content is shown only when the record has original
    ''' content, otherwise the cell is blank.
    ''' </summary>
    Private Function funRetornaValorInformadoFetch(parRegistro As clsFiltroRegistro) As String

        Select Case parRegistro.Campo.idCampo
            Case enuCamposDoFiltro.stcIniciativa, enuCamposDoFiltro.enuProcesso

                If parRegistro.ConteudoOriginal.Length > 0 Then
                    Return parRegistro.Conteudo
                Else
                    Return ""
                End If

            Case Else
                Return parRegistro.Conteudo
        End Select

    End Function

    ''' <summary>
    ''' Used for rows filled by hand. The value column is forced to text, while the button and mask
    ''' still follow the row's field. The Finally block clears glfestaNoClickButtonExt even if an
    ''' error occurs.
    ''' </summary>
    Private Sub AjustarMascaLinhasManuais(parLinha As Integer)

        Try
            Dim objLinha As clsFiltroRegistro
            objLinha = glfRegistrosFiltro.Item(parLinha)
            glfGridSelecao.ColumnIndex = 2
            glfGridSelecao.ColumnDataType(2) = SUControls.SUGridColumnDataType.sugcdtString

            glfGridSelecao.ColumnButton(2) = FunHabilitarBotaoConsulta(objLinha)

            glfGridSelecao.ColumnMask(2) = objLinha.Campo.DsFormato
            glfGridSelecao.Refresh(parLinha)
        Finally
            glfestaNoClickButtonExt = False
        End Try

    End Sub

    ''' <summary>
    ''' A Row of -1 means the grid's current row. Any other value first moves the grid to that row.
    ''' </summary>
    Public Sub FiltroClickButtonExt(Col As Short, Optional ByVal Row As Integer = -1)

        If Row <> -1 Then
            glfGridSelecao.RowIndex = Row
        End If

        glfestaNoClickButtonExt = True
        Dim cf As clsFiltroRegistro
        cf = glfRegistrosFiltro.Item(glfGridSelecao.RowIndex)

        Select Case cf.Campo.idCampo

            ' A row with field id 0 has no field chosen yet, so the focus is sent back to column 1
            ' to choose one.
            Case 0

                glfGridSelecao.ColumnIndex = 1
            Case Else
                Dim campoFiltro = cf.Campo

                ' The code passed to the lookup is the cell text with dots removed, and it has
                ' already been stored as the row's content.
                Dim parCodigo As String = funRetornaValorInformadoFiltro(cf, glfGridSelecao.Text)
                Dim parDescricao As String = cf.Descricao

                If campoFiltro.NmConsulta <> "funNaoImplementada" Then

                    Dim result As Boolean

                    ' The service is used when the field has one and FunRetornaNomeDaConsulta
                    ' returns no name for its id. Otherwise the named method is called through
                    ' reflection with the consult flag set.
                    If Not campoFiltro.campoFiltroServico Is Nothing AndAlso FunRetornaNomeDaConsulta(campoFiltro.campoFiltroServico.Campo.Id) = "" Then
                        result = FunExecutarConsulta(campoFiltro.campoFiltroServico, parCodigo, parDescricao)
                    Else
                        result = FunExecutarConsulta(campoFiltro.NmConsulta, True, parCodigo, parDescricao)
                    End If


                    'Obtive o codigo/descricao com o botão consulta, antes de alterar o nome e a mascara, devido a mudança de mascara
                    glfGridSelecao.ColumnDataType(2) = funDefineTipodeDado(cf.Campo.DsFormato)

                    glfGridSelecao.ColumnButton(2) = FunHabilitarBotaoConsulta(cf)


                    glfGridSelecao.ColumnMask(2) = campoFiltro.DsFormato

                    ' A successful lookup sets both code and description. A failed one still
                    ' updates the description, which the service path has emptied.
                    If result Then
                        cf.Conteudo = parCodigo
                        cf.Descricao = parDescricao
                    Else
                        cf.Descricao = parDescricao
                    End If

                    ' Moving away from the column and back makes the grid leave and re-enter the
                    ' cell, so it shows the new content.
                    glfGridSelecao.ColumnIndex -= 1
                    glfGridSelecao.ColumnIndex += 1


                End If

        End Select

        glfestaNoClickButtonExt = False

    End Sub

    Public Sub FiltroExcluirLinha(Row As Integer)

        'Há um BUG na funcao removerrow do grid, que está gerando dois eventos de RowDelete ao invés de 1 apenas, devido à isso se fez está gambiarra para
        'impedir que esta linha seja excluida duas vezes.

        If glfExcluirLinha Then
            Exit Sub
        End If
        glfExcluirLinha = True

        ' After a removal the value column goes back to text, because the next row may hold a
        ' different field.
        If Row > 0 Then
            glfRegistrosFiltro.Remove(Row)
            'Default
            glfGridSelecao.ColumnDataType(2) = SUControls.SUGridColumnDataType.sugcdtString

            glfGridSelecao.Rows = glfRegistrosFiltro.Count
            RaiseEvent AlterouRegistro()
        End If

        ' The grid never stays empty: a blank row is added when the last one is deleted.
        If glfGridSelecao.Rows = 0 Then
            FiltroInserirLinha(1)
        End If

        ' Focus moves back to column 1, so the next action on the row starts with choosing a
        ' field.
        If glfGridSelecao.ColumnIndex = 2 Then
            glfGridSelecao.ColumnIndex = 1
        End If
        glfExcluirLinha = False

    End Sub

    Public Sub FiltroFetch(Row As Integer, Col As Short, ByRef Value As String)

        Dim objRegistro As clsFiltroRegistro
        objRegistro = glfRegistrosFiltro.Item(Row)
        Dim objCampo As clsFiltroCampo
        objCampo = objRegistro.Campo
        Select Case Col

            Case 1  'Campo

                Value = objCampo.dsCampo
                Exit Sub

            Case 2  'Conteudo

                ' A text column shows the formatted content. Date and numeric columns receive the
                ' raw content from funRetornaValorInformadoFetch, so the grid can apply its own
                ' mask.
                If glfGridSelecao.ColumnDataType(Col) = SUControls.SUGridColumnDataType.sugcdtString Then
                    Value = objRegistro.ConteudoFormatado
                Else
                    Value = funRetornaValorInformadoFetch(objRegistro)
                End If

                Exit Sub

            Case 3  'Descrição

                Value = objRegistro.Descricao
                Exit Sub

        End Select

    End Sub


    ''' <summary>
    ''' Only column 3 has a tooltip: it shows the row's full description.
    ''' </summary>
    Public Sub FiltroFetchToolTip(Row As Integer, Col As Short, ByRef Value As String)

        Dim objRegistro As clsFiltroRegistro
        objRegistro = glfRegistrosFiltro.Item(Row)
        Select Case Col

            Case 3  'Resultado
                Value = objRegistro.Descricao
        End Select

    End Sub


    ''' <summary>
    ''' The Row argument is not used. A blank record is always added at the end, the grid is resized
    ''' to the collection, and AlterouRegistro tells listeners the rows changed.
    ''' </summary>
    Public Sub FiltroInserirLinha(Row As Integer)

        Dim objRegistro As New clsFiltroRegistro
        glfRegistrosFiltro.Add(objRegistro)
        glfGridSelecao.Rows = glfRegistrosFiltro.Count
        RaiseEvent AlterouRegistro()

    End Sub
End Class
