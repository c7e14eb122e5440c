' Lets the user link original funding sources (codes up to 8000) to consignation funding sources
' (codes from 8001) for the current exercise. Two in-memory containers back two virtual grids.
' Each consignation row keeps a 'Fontes' string of '@'-prefixed six-digit original codes. Each
' original row keeps a check flag 'X' that mirrors that string for the selected consignation.
' Selecting a consignation rebuilds the checks from its string, and toggling checks rebuilds the
' string after confirming the original is not linked to another consignation. Saving deletes every
' link of the exercise and reinserts all pairs parsed from the strings inside one transaction.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class frmFonteRecursoDePara
    ''' <summary>
    ''' glfFonteConsignacaoPara holds the consignation (PARA) sources with their 'Fontes' link
    ''' string, and gfFonteOriginalDe holds the original (DE) sources with the check flag. Both are
    ''' positioned by setting Index, and several methods below move that position as a side effect,
    ''' so code that reads a row must reposition first.
    ''' </summary>
    Private glfFonteConsignacaoPara As New clsContainer, gfFonteOriginalDe As New clsContainer
    ''' <summary>
    ''' Used only inside Form_Load to read the mask, then released.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL                                             'Parametros dos movimentos
    ''' <summary>
    ''' Applied by supEditaMascara to every code shown in both grids.
    ''' </summary>
    Private glfMascaraFonteRecurso As String = ""                                                          'Máscara do Fonte de Recursos
    ''' <summary>
    ''' Item numbers of the original grid's context menu, matched in
    ''' trgFonteRecursoOriginalDE_ItemMenuClick.
    ''' </summary>
    Private Const MENU_MARCAR_TODOS As Short = 0
    Private Const MENU_DESMARCAR_TODOS As Short = 1
    ''' <summary>
    ''' Code of the consignation row currently selected, set by subAtualizaRegistro;
    ''' funVerificaFonte skips this row when looking for conflicts, and the click handler uses it to
    ''' locate the row whose string it rebuilds.
    ''' </summary>
    Private glfcdFonteConsignacao As Integer                                                            'Código do Fonte de Consignação
    Private Sub Form_Load() Handles MyBase.Load

        Try

            Call subPoeHelpContexIdObjetos(Me)                                                      'Chama a funcao que coloca o HelpContextID automaticamente

            Call supAtribuiPermissaoBotoes(Me)                                                      'Atribui permissao aos botoes do sbbButtonBar
            Call supTornaLabelTransparente(Me)                                                      'Transforma o fundo dos labels transparente

            glfParametrosMovimento = New clsParametrosPL
            ' Parameters are loaded for 1 January of glbExercicio, so the mask is the one in force
            ' at the start of the exercise.
            glfParametrosMovimento.CarregaVigencia("01/01/" & CStr(glbExercicio))
            glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
            glfParametrosMovimento = Nothing

            ' Grava starts disabled and is enabled by a selection or a mark change.
            sbbButtonBar.ButtonEnabled("Grava") = False
            ' Fields must be defined before subCarregaGridFontes fills the containers.
            glfFonteConsignacaoPara.AddField("cdFonteRecurso", enuContainerDataType.gsInteger)
            glfFonteConsignacaoPara.AddField("dsFonteRecurso", enuContainerDataType.gsText)
            glfFonteConsignacaoPara.AddField("Fontes", enuContainerDataType.gsText)

            ' X is the check shown in column 1; Index stores the position the row received on
            ' insert.
            gfFonteOriginalDe.AddField("X", enuContainerDataType.gsLogic)
            gfFonteOriginalDe.AddField("cdFonteRecurso", enuContainerDataType.gsInteger)
            gfFonteOriginalDe.AddField("dsFonteRecurso", enuContainerDataType.gsText)
            gfFonteOriginalDe.AddField("Index", enuContainerDataType.gsInteger)

            Call subCarregaGridFontes()                                                               'Carrega o grid  de Fontes

            Call supCentralizaForm(Me)                                                              'centraliza o Form no meio do MDI

        Catch excecao As Exception                                                              'Rotina de tratamento de erro

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Context menu 'unmark all': clears every check and empties the link string of the
    ''' consignation row selected in the grid, so that consignation ends with no originals until
    ''' Grava is pressed.
    ''' </summary>
    Private Sub subDesmarcar()

        Try

            Screen6.MousePointer = vbHourglass

            ' Positions on the selected consignation so the 'Fontes' write inside the loop lands
            ' on it.
            glfFonteConsignacaoPara.Index = trgFonteRecursoConsignacaoPara.RowIndex

            For intIndice As Integer = 1 To gfFonteOriginalDe.Count

                gfFonteOriginalDe.Index = intIndice
                gfFonteOriginalDe.FieldByName("X").AsBoolean = False
                glfFonteConsignacaoPara.FieldByName("Fontes").AsString = ""

            Next intIndice

            ' Redraws the grid so the cleared checks appear.
            Me.trgFonteRecursoOriginalDE.Refresh(0)

            sbbButtonBar.ButtonEnabled("Grava") = True

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Call subGravar()

    End Sub

    ''' <summary>
    ''' Context menu 'mark all': walks the originals in container order, checking each one and
    ''' appending its code to the selected consignation's string. It stops at the first original
    ''' already linked to another consignation; originals before it stay marked and the rest are
    ''' untouched.
    ''' </summary>
    Private Sub subMarcar()

        Try

            Screen6.MousePointer = vbHourglass


            For intIndice As Integer = 1 To gfFonteOriginalDe.Count

                gfFonteOriginalDe.Index = intIndice
                ' funVerificaFonte moves glfFonteConsignacaoPara through all rows, which is why
                ' the next line repositions on the selected row before each append.
                If Not funVerificaFonte() Then Exit For

                glfFonteConsignacaoPara.Index = trgFonteRecursoConsignacaoPara.RowIndex
                gfFonteOriginalDe.FieldByName("X").AsBoolean = True
                ' Example: code 15 gives "000000" & 15 = "00000015", Right 6 = "000015", appended
                ' as "@000015".
                glfFonteConsignacaoPara.FieldByName("Fontes").AsString = glfFonteConsignacaoPara.FieldByName("Fontes").AsString & "@" & Strings.Right("000000" & gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsInteger, 6)

            Next intIndice

            sbbButtonBar.ButtonEnabled("Grava") = True

            Me.trgFonteRecursoOriginalDE.Refresh(0)

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Discards unsaved changes by clearing both grids and reloading everything from the database.
    ''' Grava is disabled afterwards because the reload path through subAtualizaRegistro enables it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Screen6.MousePointer = vbHourglass

            trgFonteRecursoOriginalDE.Rows = 0
            trgFonteRecursoConsignacaoPara.Rows = 0

            Call subCarregaGridFontes()
            sbbButtonBar.ButtonEnabled("Grava") = False

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub subDesmarcaFontesRecursos()

        glfFonteConsignacaoPara.FieldByName("Fontes").AsString = ""


        For intIndice As Integer = 1 To gfFonteOriginalDe.Count

            gfFonteOriginalDe.Index = intIndice
            gfFonteOriginalDe.FieldByName("X").AsBoolean = False

        Next intIndice

    End Sub

    ''' <summary>
    ''' Virtual-mode callback for the consignation grid: positions the container on the requested
    ''' Row and returns the text for Col (1 = masked code, 2 = description); other columns leave
    ''' Value unchanged.
    ''' </summary>
    Private Sub trgFonteRecursoConsignacaoPara_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFonteRecursoConsignacaoPara.Fetch

        Try

            glfFonteConsignacaoPara.Index = Row

            Select Case Col
                Case 1
                    Value = supEditaMascara(glfFonteConsignacaoPara.FieldByName("cdFonteRecurso").AsString, glfMascaraFonteRecurso)
                Case 2
                    Value = glfFonteConsignacaoPara.FieldByName("dsFonteRecurso").AsString
            End Select

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgFonteRecursoOriginalDE_Click() Handles trgFonteRecursoOriginalDE.Click

        Try

            ' The shared routine acts only when column 1 was clicked.
            Call subtrgFonteRecursoOriginalDE_Click()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgFonteRecursoOriginalDE_ItemMenuClick(ItemMenu As Short) Handles trgFonteRecursoOriginalDE.ItemMenuClick

        ' Both items act on the consignation row currently selected in the other grid.
        Select Case ItemMenu
            Case MENU_MARCAR_TODOS
                subMarcar()
            Case MENU_DESMARCAR_TODOS
                subDesmarcar()
        End Select

    End Sub

    ''' <summary>
    ''' Virtual-mode callback for the original grid: column 1 returns the check flag as an integer
    ''' string, column 2 the masked code and column 3 the description.
    ''' </summary>
    Private Sub trgFonteRecursoOriginalDE_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFonteRecursoOriginalDE.Fetch

        Try

            gfFonteOriginalDe.Index = Row

            Select Case Col
                Case 1
                    Value = CStr(gfFonteOriginalDe.FieldByName("X").AsInteger)
                Case 2
                    Value = supEditaMascara(gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsString, glfMascaraFonteRecurso)
                Case 3
                    Value = gfFonteOriginalDe.FieldByName("dsFonteRecurso").AsString
            End Select

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgFonteRecursoOriginalDE_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgFonteRecursoOriginalDE.FetchToolTip

        Try

            ' Shows the full description as a tooltip while the grid's current column is the
            ' description column.
            If Me.trgFonteRecursoOriginalDE.ColumnIndex = 3 Then
                gfFonteOriginalDe.Index = Row
                Value = gfFonteOriginalDe.FieldByName("dsFonteRecurso").AsString
            End If

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgFonteRecursoOriginalDE_keyPress(ByRef KeyAscii As Short) Handles trgFonteRecursoOriginalDE.KeyPress

        Try

            ' Space toggles the current row from any column by passing parEspaco = True, which
            ' bypasses the column 1 test.
            If KeyAscii = Keys.Space Then
                Call subtrgFonteRecursoOriginalDE_Click(True)
            End If

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub
    Private Sub trgFonteRecursoConsignacaoPara_Click() Handles trgFonteRecursoConsignacaoPara.Click

        Try

            ' Clicking a consignation re-syncs the original grid's checks with that row.
            subAtualizaRegistro()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgFonteRecursoConsignacaoPara_CellChange() Handles trgFonteRecursoConsignacaoPara.CellChange

        Try

            ' Moving between cells re-syncs the same way as a click, so keyboard navigation also
            ' changes the selection.
            subAtualizaRegistro()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub
    ''' <summary>
    ''' Makes the grid's selected consignation row current: stores its code in glfcdFonteConsignacao
    ''' and redraws the original grid's checks from its link string. Row 0 means no selection and is
    ''' ignored. Grava is enabled here even when nothing has changed.
    ''' </summary>
    Private Sub subAtualizaRegistro()
        Try

            If Me.trgFonteRecursoConsignacaoPara.RowIndex = 0 Then Exit Sub
            glfFonteConsignacaoPara.Index = trgFonteRecursoConsignacaoPara.RowIndex
            sbbButtonBar.ButtonEnabled("Grava") = True
            glfcdFonteConsignacao = glfFonteConsignacaoPara.FieldByName("cdFonteRecurso").AsInteger
            subCarregaGridFonte()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the consignation container from all funding sources, keeping only codes 8001 and
    ''' above. For each one it fetches the saved links of the exercise into the 'Fontes' string. A
    ''' null or empty result leaves the container empty.
    ''' </summary>
    Private Sub subCarregaGridFonteConsignacao()

        Try

            Screen6.MousePointer = vbHourglass

            glfFonteConsignacaoPara.DeleteAll()

            ' All sources come from one call; the split between the two grids is made only by code
            ' range, here and in subCarregaGridFonteOriginal (8000 goes to originals, 8001 to
            ' consignations).
            Dim result As List(Of FonteRecursoViewModel) = New GARMETIX.Financeira.Aplicacao.FonteRecursoServico(False).ObterTodos(glbDataBaseCPODBC)

            If result IsNot Nothing AndAlso result.Count > 0 Then
                For Each fonte As FonteRecursoViewModel In result
                    If fonte.Codigo >= 8001 Then
                        glfFonteConsignacaoPara.Insert()
                        glfFonteConsignacaoPara.FieldByName("cdFonteRecurso").AsInteger = fonte.Codigo
                        glfFonteConsignacaoPara.FieldByName("dsFonteRecurso").AsString = fonte.Descricao
                        glfFonteConsignacaoPara.FieldByName("Fontes").AsString = FunCarregaFonteRecursoDEPARA(fonte.Codigo)
                    End If
                Next
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Carrega o grid de fonte de recurso original
    ''' </summary>
    Private Sub subCarregaGridFonteOriginal()

        Try

            Screen6.MousePointer = vbHourglass

            ' Every original starts unchecked; subCarregaGridFonte sets the checks later from the
            ' selected consignation's string.
            gfFonteOriginalDe.DeleteAll()

            Dim result As List(Of FonteRecursoViewModel) = New GARMETIX.Financeira.Aplicacao.FonteRecursoServico(False).ObterTodos(glbDataBaseCPODBC)

            If result IsNot Nothing AndAlso result.Count > 0 Then
                For Each fonte As FonteRecursoViewModel In result
                    ' Complement of the >= 8001 filter used for consignations, so no code lands in
                    ' both grids.
                    If fonte.Codigo <= 8000 Then
                        gfFonteOriginalDe.Insert()
                        gfFonteOriginalDe.FieldByName("X").AsBoolean = False
                        gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsInteger = fonte.Codigo
                        gfFonteOriginalDe.FieldByName("dsFonteRecurso").AsString = fonte.Descricao
                        ' Insert leaves the container on the new row, so Index here is that row's
                        ' position.
                        gfFonteOriginalDe.FieldByName("Index").AsInteger = gfFonteOriginalDe.Index
                    End If
                Next
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Full reload, where the order matters: consignations first so the row count and the row 1
    ''' selection exist, then originals, and only then subAtualizaRegistro. subCarregaGridFonte
    ''' locates codes in the originals container and would find nothing if it were still empty.
    ''' </summary>
    Private Sub subCarregaGridFontes()

        Try
            Screen6.MousePointer = vbHourglass

            glfFonteConsignacaoPara.DeleteAll()
            trgFonteRecursoOriginalDE.Rows = 0
            Call subCarregaGridFonteConsignacao()
            trgFonteRecursoConsignacaoPara.Rows = glfFonteConsignacaoPara.Count()
            trgFonteRecursoConsignacaoPara.RowIndex = 1
            glfFonteConsignacaoPara.MoveFirst()

            Call subCarregaGridFonteOriginal()
            Call subAtualizaRegistro()

            Screen6.MousePointer = vbDefault
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Function FunCarregaFonteRecursoDEPARA(ByVal parcdFonteConsignacao As Integer) As String

        Dim strFontes As AutoStringBuilder = ""

        Try

            ' busca fontes De/Para
            Dim result As List(Of FonteRecursoDEPARAViewModel) = New FonteRecursoDEPARAServico(False).
                ObterFonteConsignacao(glbExercicio, parcdFonteConsignacao, glbPrefixoSql, glbDataBasePAODBC)

            If result IsNot Nothing AndAlso result.Count > 0 Then
                For Each item As FonteRecursoDEPARAViewModel In result
                    strFontes &= "@" & Strings.Right("000000" & item.cdFonteRecursoDE, 6)
                Next
            End If

            Return strFontes

        Catch excecao As Exception

            ' Exceptions are handed to sugRepassaMensagemExcecao rather than shown here.
            TratamentoExcecoes.sugRepassaMensagemExcecao(excecao)

        End Try

    End Function

    ''' <summary>
    ''' Toggles one original's check and rebuilds the selected consignation's string from scratch.
    ''' It acts only on column 1 clicks, or on any column when called from the space key. A check
    ''' that would conflict with another consignation is forced to unchecked instead of toggled,
    ''' after funVerificaFonte has shown its message.
    ''' </summary>
    Private Sub subtrgFonteRecursoOriginalDE_Click(Optional ByVal parEspaco As Boolean = False)

        Try

            If trgFonteRecursoOriginalDE.ColumnIndex = 1 Or parEspaco Then

                ' Posiciona na Fonte Original
                gfFonteOriginalDe.Index = trgFonteRecursoOriginalDE.RowIndex

                ' Must run while gfFonteOriginalDe is on the clicked row, because funVerificaFonte
                ' reads that row's code.
                If Not funVerificaFonte() Then

                    gfFonteOriginalDe.FieldByName("X").AsBoolean = False

                Else

                    If Not gfFonteOriginalDe.FieldByName("X").AsBoolean Then
                        gfFonteOriginalDe.FieldByName("X").AsBoolean = True
                    Else
                        gfFonteOriginalDe.FieldByName("X").AsBoolean = False
                    End If

                End If

                ' funVerificaFonte left glfFonteConsignacaoPara on another row, so Locate returns
                ' to the selected consignation by code before its string is rewritten.
                If glfFonteConsignacaoPara.Locate("cdFonteRecurso", glfcdFonteConsignacao) Then

                    glfFonteConsignacaoPara.FieldByName("Fontes").AsString = ""

                    ' The string is rebuilt from every checked original, not appended to, so
                    ' unchecking removes the code. For example, checks on 15 and 120 give
                    ' "@000015@000120".
                    For intIndice As Integer = 1 To gfFonteOriginalDe.Count

                        gfFonteOriginalDe.Index = intIndice
                        If gfFonteOriginalDe.FieldByName("X").AsBoolean Then
                            glfFonteConsignacaoPara.FieldByName("Fontes").AsString = glfFonteConsignacaoPara.FieldByName("Fontes").AsString & "@" & Strings.Right("000000" & gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsInteger, 6)
                        End If

                    Next intIndice

                End If

                Me.trgFonteRecursoOriginalDE.Refresh(0)

                sbbButtonBar.ButtonEnabled("Grava") = True

            End If

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the current original (gfFonteOriginalDe's row) is absent from the link
    ''' string of every consignation other than the selected one. On the first conflict it shows a
    ''' message naming both sources and returns False. It moves glfFonteConsignacaoPara through the
    ''' rows, so callers reposition afterwards. An exception also yields False.
    ''' </summary>
    Private Function funVerificaFonte() As Boolean

        Try

            Screen6.MousePointer = vbHourglass

            funVerificaFonte = False
            For intX = 1 To glfFonteConsignacaoPara.Count

                glfFonteConsignacaoPara.Index = intX

                If glfcdFonteConsignacao <> glfFonteConsignacaoPara.FieldByName("cdFonteRecurso").AsInteger AndAlso _
                   InStr(1, glfFonteConsignacaoPara.FieldByName("Fontes").AsString, "@" & Strings.Right("000000" & gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsString, 6)) > 0 Then
                    Screen6.MousePointer = vbDefault
                    supSMsgBox("A Fonte de Recurso " & gfFonteOriginalDe.FieldByName("cdFonteRecurso").AsInteger & "-" & gfFonteOriginalDe.FieldByName("dsFonterecurso").AsString & " já esta vinculada a Fonte de Recursos " & Trim(glfFonteConsignacaoPara.FieldByName("cdFonteRecurso").AsString) & ".", vbExclamation + vbOKOnly)
                    Exit Function
                End If

            Next intX

            funVerificaFonte = True
            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Clears every check, then re-checks the originals whose codes appear in the current
    ''' consignation row's string, and resets the original grid to row 1. It relies on
    ''' glfFonteConsignacaoPara already being positioned, as subAtualizaRegistro does.
    ''' </summary>
    Private Sub subCarregaGridFonte()

        Try

            Screen6.MousePointer = vbHourglass

            Dim intInicio As Integer : Dim strFonte As String

            For intIndice As Integer = 1 To gfFonteOriginalDe.Count

                gfFonteOriginalDe.Index = intIndice
                gfFonteOriginalDe.FieldByName("X").AsBoolean = False

            Next intIndice

            If glfFonteConsignacaoPara.FieldByName("Fontes").AsString <> "" Then

                intInicio = 1

                ' Trace for "@000015@000120": the upper bound (14) is computed once. InStr from 1
                ' finds '@' at 1, and Mid(2,6) = "000015" gives 15. Next moves the start to 2,
                ' InStr finds 8, and Mid(9,6) = "000120" gives 120. Next moves to 9, InStr returns
                ' 0 and the loop exits. Assigning the loop variable is what jumps past each found
                ' code.
                For intInicio = 1 To VB6Methods.Len6(glfFonteConsignacaoPara.FieldByName("Fontes").AsString)

                    intInicio = InStr(intInicio, glfFonteConsignacaoPara.FieldByName("Fontes").AsString, "@")

                    If intInicio = 0 Then
                        Exit For
                    End If

                    strFonte = Mid(glfFonteConsignacaoPara.FieldByName("Fontes").AsString, intInicio + 1, 6)

                    ' Codes not present among the originals are ignored.
                    If gfFonteOriginalDe.Locate("cdFonteRecurso", CInt(strFonte)) Then
                        gfFonteOriginalDe.FieldByName("X").AsBoolean = True
                    End If

                Next intInicio

            End If

            ' Resetting Rows makes the grid fetch every row again with the new checks.
            trgFonteRecursoOriginalDE.Rows = gfFonteOriginalDe.Count
            trgFonteRecursoOriginalDE.RowIndex = 1
            gfFonteOriginalDe.MoveFirst()

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Saves all links of the exercise as a full replacement: deletes every DE/PARA row of
    ''' glbExercicio, then inserts one row per code in each consignation's string, between
    ''' sugBeginTrans and sugCommitTrans. An exception anywhere rolls back and is reported through
    ''' sugTrataMensagensSistema.
    ''' </summary>
    Private Sub subGravar()

        'Inicialização de Variáveis
        Dim intInicio As Integer

        Dim strFonte As String = ""

        Try

            Screen6.MousePointer = vbHourglass

            ' If the save fails, Grava stays disabled, because only subAtualizaRegistro and the
            ' mark routines enable it again.
            sbbButtonBar.ButtonEnabled("Grava") = False
            Call sugBeginTrans()

            ' The deletion must come before the inserts; otherwise pairs already saved would be
            ' inserted again.
            If Not FunRemoverFonteRecursoDEPARA() Then Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir as fontes de recursos.")

            For intIndice As Integer = 1 To glfFonteConsignacaoPara.Count

                glfFonteConsignacaoPara.Index = intIndice

                If Not String.IsNullOrWhiteSpace(glfFonteConsignacaoPara.FieldByName("Fontes").AsString) Then

                    intInicio = 1

                    ' Same '@'-scanning parse as in subCarregaGridFonte, with one insert per code
                    ' found.
                    For intInicio = 1 To VB6Methods.Len6(glfFonteConsignacaoPara.FieldByName("Fontes").AsString)

                        intInicio = InStr(intInicio, glfFonteConsignacaoPara.FieldByName("Fontes").AsString, "@")

                        If intInicio = 0 Then
                            Exit For
                        End If

                        strFonte = Mid(glfFonteConsignacaoPara.FieldByName("Fontes").AsString, intInicio + 1, 6)

                        ' The original code goes first and the consignation code second, matching
                        ' the DE and PARA parameters of FunInserirFonteRecursoDEPARA.
                        If Not FunInserirFonteRecursoDEPARA(CInt(strFonte), glfFonteConsignacaoPara.FieldByName("cdfonteRecurso").AsInteger) Then Call TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir as fontes de recursos.")

                    Next intInicio

                End If

            Next intIndice

            Call sugCommitTrans()

            supSMsgBox("Gravação realizada com sucesso.", vbInformation)

            ' After the commit, row 1 is reselected and its checks redrawn; subAtualizaRegistro
            ' also re-enables Grava.
            trgFonteRecursoConsignacaoPara.RowIndex = 1
            subAtualizaRegistro()

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception

            ' Undoes the deletion and any inserts done before the failure.
            sugRollback()

            Call sugTrataMensagensSistema(excecao)

            Screen6.MousePointer = vbDefault

        End Try

    End Sub

#Region "Metodos"

    ''' <summary>
    ''' Deletes every DE/PARA link of glbExercicio through glbDataBasePAODBC and returns the
    ''' service's success flag.
    ''' </summary>
    Private Function FunRemoverFonteRecursoDEPARA() As Boolean

        Dim rep As IFonteRecursoDEPARAServico = New FonteRecursoDEPARAServico(False)
        Return rep.Remover(glbExercicio, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Inserts one link for glbExercicio, with the original as DE and the consignation as PARA;
    ''' glbExercicio is narrowed to Short for the view model.
    ''' </summary>
    Private Function FunInserirFonteRecursoDEPARA(ByVal parcdFonteOriginal As Integer, ByVal parcdFonteConsignacao As Integer) As Boolean

        Dim rep As IFonteRecursoDEPARAServico = New FonteRecursoDEPARAServico(False)
        Dim FonteDEPARA As New FonteRecursoDEPARAViewModel With
        {
            .Exercicio = CShort(glbExercicio),
            .cdFonteRecursoDE = parcdFonteOriginal,
            .cdFonteRecursoPARA = parcdFonteConsignacao
        }

        Return rep.Adicionar(FonteDEPARA, glbDataBasePAODBC)

    End Function

#End Region


End Class
