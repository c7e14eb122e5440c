' Runs a dialog where the user builds a list of external entity codes in a grid, starting from the
' shared array glbSelecaoAutonomo2 and writing the list back to it. Form_Load copies the shared
' list into locMatrizEntidade, the grid reads its cells from that array through trgEntidade_Fetch,
' and CellValidate, RowInsert and RowDelete edit it. sbbButtonBar_Grava copies the rows back to
' glbSelecaoAutonomo2 and closes the form. The code "0" stands for all entities, and
' IncluiNovaLinhaEntidade adds no row while any element holds "0". The checkbox mirrors its state
' into glbSelecaoAutonomo.inOpcaoConsiderar.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.subControle
Imports SULibrary.General
Imports GPLibrary.General
Imports SUControls
Imports VBLibrary

Public Class clrSelecionaEntidadeExterna
    Inherits SUControlador

    ''' <summary>
    ''' Grid row n reads element n, so grid rows map to indices 1..UBound and element 0 lies outside
    ''' the grid. campo1 holds the entity code and campo2 its description.
    ''' </summary>
    Dim locMatrizEntidade() As typQualquer
    Dim locTabItens() As String
    ''' <summary>
    ''' Kept at class level and used as the loop counter when Form_Load copies the shared list.
    ''' </summary>
    Dim locContador As Short

    Public WithEvents chkSomente As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgEntidade As ISUGrid

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Any nonzero checkbox value is stored as 1, so the shared flag only ever receives 0 or 1 from
    ''' here.
    ''' </summary>
    Public Sub chkSomente_Click()

        On Error GoTo TrataErro
        '#############################################################################################

        If chkSomente.Value <> 0 Then
            glbSelecaoAutonomo.inOpcaoConsiderar = 1
        Else
            glbSelecaoAutonomo.inOpcaoConsiderar = 0
        End If

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same mapping as the click handler, but only after supValidaCampo accepts the field; if
    ''' validation fails, the shared flag keeps its previous value.
    ''' </summary>
    Public Sub chkSomente_Leave()


        On Error GoTo TrataErro
        '#############################################################################################

        If supValidaCampo(chkSomente) = False Then
            Exit Sub
        End If

        If chkSomente.Value <> 0 Then
            glbSelecaoAutonomo.inOpcaoConsiderar = 1
        Else
            glbSelecaoAutonomo.inOpcaoConsiderar = 0
        End If

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Before saving, at least one row must hold "0" or a code whose Val is positive. For example,
    ''' rows "" and "abc" both fail, because Val("abc") is 0 and the text is not "0".
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo TrataErro

        Dim locCont As Short

        For locCont = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
            If Trim(locMatrizEntidade(locCont).campo1) = "0" OrElse Val(locMatrizEntidade(locCont).campo1) > 0 Then
                Exit For
            End If
        Next
        ' When the search loop finds no match it runs to completion, which leaves locCont one past
        ' the upper bound; that is the signal that no valid row was found.
        If locCont > VB6ArrayMethods.UBound6(locMatrizEntidade, 1) Then
            Call supSMsgBox("Selecione uma Entidade!", vbExclamation)
            supVoltaCampo(trgEntidade)
            Exit Sub
        End If

        ' Rebuilds the shared list from scratch. Element 0 keeps its ReDim default and codes
        ' occupy 1..n, the same layout Form_Load expects on the next open.
        ReDim glbSelecaoAutonomo2(0)

        ' Copies every grid row, blank ones included, in grid order.
        For locCont = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
            ReDim Preserve glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) + 1)
            glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)) = Trim(locMatrizEntidade(locCont).campo1)
        Next

        sbbButtonBar.Buttons("Grava").Enabled = False
        Call supFechaForm()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub sbbButtonBar_Limpa()

        On Error GoTo TrataErro

        LimpaCampos()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Deletes the grid's current row by shifting each later element up one place and then
    ''' shrinking the array. Example: with three rows and RowIndex 1, row 2 moves to 1, row 3 moves
    ''' to 2, and the array shrinks to upper bound 2. Nothing happens when RowIndex is 0.
    ''' </summary>
    Private Sub ExcluiNovaLinhaEntidade()

        Dim locCont As Short

        If trgEntidade.RowIndex > 0 Then
            For locCont = trgEntidade.RowIndex + 1 To trgEntidade.Rows
                locMatrizEntidade(locCont - 1).campo1 = locMatrizEntidade(locCont).campo1
                locMatrizEntidade(locCont - 1).campo2 = locMatrizEntidade(locCont).campo2
            Next
            ReDim Preserve locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1) - 1)
            ' If the array would leave the grid empty, a blank row is added back instead of
            ' setting Rows to 0.
            If VB6ArrayMethods.UBound6(locMatrizEntidade, 1) = 0 Then
                Call IncluiNovaLinhaEntidade()
            Else
                trgEntidade.Rows = VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                trgEntidade.Refresh(0)
            End If
        End If

    End Sub

    Public Sub Form_Load()


        '#############################################################################################

        ajustaPropriedadesPadrao(Me.Form)

        ' glbItemSelect is also the value that trgEntidade_ButtonClick fills from the lookup, so
        ' its current content controls whether the checkbox is shown.
        If glbItemSelect = "gpstomador" Then
            chkSomente.Visible = False
        End If

        If supAmbienteDesktop() Then
            Me.Form.Top = (VB6Methods.Screen6.Height - Me.Form.Height) / 2
            Me.Form.Left = (VB6Methods.Screen6.Width - Me.Form.Width) / 2
        End If

        ' A type of 1 switches the dialog to individual contributors; trgEntidade_ButtonClick uses
        ' the same test to filter categories 13 to 18.
        If glbSelecaoAutonomo.inTipoEntidade = 1 Then
            Me.Form.Text = Me.Form.Text & "/Contribuinte Individual"
            chkSomente.Text = chkSomente.Text & "/Contribuinte Individual"

        End If

        trgEntidade.Column(1).HelpButton = True
        trgEntidade.Enabled = True
        trgEntidade.ColumnIndex = 1

        ReDim locMatrizEntidade(0)

        If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
            chkSomente.Value = 1
        Else
            chkSomente.Value = 0
        End If

        On Error GoTo Erro_temp_Array
        ' An upper bound of 0 means no codes were stored, so the grid starts with the single
        ' all-entities row.
        If VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) = 0 Then
            Call IncluiNovaLinhaEntidade()
            locMatrizEntidade(1).campo1 = "0"
            locMatrizEntidade(1).campo2 = "Todos"
        Else
            For locContador = 1 To VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)
                Call IncluiNovaLinhaEntidade()
                locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1)).campo1 = Trim(glbSelecaoAutonomo2(locContador))
                ' A stored "0" is shown as "Todas". Other codes get their name looked up in
                ' EntidadeExterna.
                locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1)).campo2 = If(glbSelecaoAutonomo2(locContador) = "0", "Todas", BuscaDescricao("EntidadeExterna", glbSelecaoAutonomo2(locContador), "cdEntidade", "nmEntidade", ""))
            Next
            ' This trailing blank row for new input is added only when no loaded code is "0",
            ' because IncluiNovaLinhaEntidade adds nothing once a "0" row exists.
            Call IncluiNovaLinhaEntidade()
        End If
        trgEntidade.Refresh(0)

        Exit Sub

' Resets the shared list so that later reads of its bound succeed, then shows the default
' all-entities row.
Erro_temp_Array:
        ReDim glbSelecaoAutonomo2(0)
        Call IncluiNovaLinhaEntidade()
        locMatrizEntidade(1).campo1 = "0"
        locMatrizEntidade(1).campo2 = "Todos"
        trgEntidade.Refresh(0)

        '#############################################################################################
    End Sub

    ''' <summary>
    ''' Appends one empty row unless some element from index 0 up already has code "0". The grid row
    ''' count is then set to the new upper bound; for example, bound 2 becomes 3 and the grid shows
    ''' 3 rows.
    ''' </summary>
    Private Sub IncluiNovaLinhaEntidade()

        Dim locCont As Short

        On Error GoTo TrataErro

        For locCont = 0 To UBound(locMatrizEntidade)
            If Trim(locMatrizEntidade(locCont).campo1) = "0" Then
                Exit Sub
            End If
        Next

        ReDim Preserve locMatrizEntidade(UBound(locMatrizEntidade) + 1)

        trgEntidade.Rows = UBound(locMatrizEntidade)
        trgEntidade.Refresh()

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub InicializaObjetos()

        chkSomente.Value = 0
        trgEntidade.Clear()
        ReDim locMatrizEntidade(0)
        Call IncluiNovaLinhaEntidade()
        locMatrizEntidade(1).campo1 = "0"
        locMatrizEntidade(1).campo2 = "Todos"
        trgEntidade.Refresh(0)

    End Sub

    Private Sub Limpa_Options()

        On Error GoTo TrataErro

        ReDim locMatrizEntidade(0)
        ReDim Preserve locMatrizEntidade(1)
        trgEntidade.Rows = 1
        trgEntidade.Refresh(0)

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub LimpaCampos()


        '################################################################################################################
        InicializaObjetos()
    End Sub

    ''' <summary>
    ''' Val turns the argument into a number, so the query gets a numeric literal; a non-numeric
    ''' argument becomes 0. Returns "" when the recordset cannot be opened or finds no row;
    ''' otherwise it returns the name from the first row of glbSnapShot.
    ''' </summary>
    Private Function ProcuraEntidadeExterna(ByVal PEntidade As Object) As String

        ProcuraEntidadeExterna = ""

        glbSQL = "Select NmEntidade from EntidadeExterna " & " where CdEntidade  = " & Val(PEntidade)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Tipo_Snapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            Exit Function
        End If

        ProcuraEntidadeExterna = glbSnapShot!NmEntidade.Value

    End Function

    ''' <summary>
    ''' Only column 1 has a lookup. It fills the shared glb* settings that supConsultaTabela reads,
    ''' then calls it.
    ''' </summary>
    Public Sub trgEntidade_ButtonClick()


        On Error GoTo TrataErro
        '#############################################################################################


        Select Case trgEntidade.ColumnIndex

            Case 1
                'Aponta Nome da Tabela
                glbTituloConsulta = "Entidade Externa"
                glbNomeTabela = "EntidadeExterna"
                glbCampo = "[CdEntidade][NmEntidade][cdCategoriaTrabalhador]"
                glbNomeColunas = "[Código] [Descrição] [Categoria Trabalhador]"
                glbTamanhoColunas = "6 30"
                glbRetorno = "CdEntidade"
                glbSQL = "Select cdEntidade, nmEntidade, cdCategoriaTrabalhador from EntidadeExterna "
                ' Categories 13 to 18 are the ones shown for individual contributors. The else
                ' branch excludes exactly those categories and relabels the third column.
                If glbSelecaoAutonomo.inTipoEntidade = 1 Then
                    glbTituloConsulta = "Entidade Externa/Contribuinte Individual"
                    glbSQL = glbSQL + " where (CdCategoriaTrabalhador = 13"
                    glbSQL = glbSQL + "  OR  CdCategoriaTrabalhador = 14"
                    glbSQL = glbSQL + "  OR  CdCategoriaTrabalhador = 15"
                    glbSQL = glbSQL + "  OR  CdCategoriaTrabalhador = 16"
                    glbSQL = glbSQL + "  OR  CdCategoriaTrabalhador = 17"
                    glbSQL = glbSQL + "  OR  CdCategoriaTrabalhador = 18)"
                Else
                    glbNomeColunas = "[Código] [Descrição] [Código Pagto GPS]"
                    glbSQL = glbSQL + " where (CdCategoriaTrabalhador <> 13"
                    glbSQL = glbSQL + "  AND  CdCategoriaTrabalhador <> 14"
                    glbSQL = glbSQL + "  AND  CdCategoriaTrabalhador <> 15"
                    glbSQL = glbSQL + "  AND  CdCategoriaTrabalhador <> 16"
                    glbSQL = glbSQL + "  AND  CdCategoriaTrabalhador <> 17"
                    glbSQL = glbSQL + "  AND  CdCategoriaTrabalhador <> 18)"
                End If

                '@@ PLATAFORMA
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name 'Empresa
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

            Case Else
                Exit Sub

        End Select

        Call supConsultaTabela("", Nothing)

        ' After the lookup, a non-empty glbItemSelect holds the chosen code. It is put into the
        ' cell and Tab is sent to leave it, and the global is reset so a stale value is not
        ' reused.
        If glbItemSelect <> "" Then
            trgEntidade.Text = glbItemSelect
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If


        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgEntidade_ColumnChange()


        On Error GoTo TrataErro
        '#############################################################################################

        Select Case trgEntidade.ColumnIndex
            ' The help context is set only on the desktop and only for the code column.
            Case 1
                If supAmbienteDesktop() Then
                    trgEntidade.HelpContextID = 224010
                End If

        End Select

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The grid pulls cell text on demand. Row indexes locMatrizEntidade directly, with column 1
    ''' giving the code and column 2 the name.
    ''' </summary>
    Public Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgEntidade.Fetch


        On Error GoTo TrataErro
        '#############################################################################################

        Select Case col
            Case 1
                Value = Trim(locMatrizEntidade(Row).campo1)

            Case 2
                Value = Trim(locMatrizEntidade(Row).campo2)

        End Select

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The Row argument is ignored; a new row is always added at the end, and only when no "0" row
    ''' exists.
    ''' </summary>
    Public Sub trgEntidade_RowInsert(ByVal Row As Integer)


        On Error GoTo TrataErro
        '#############################################################################################

        Call IncluiNovaLinhaEntidade()

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The Row argument is ignored; ExcluiNovaLinhaEntidade deletes the grid's current RowIndex.
    ''' </summary>
    Public Sub trgEntidade_RowDelete(ByVal Row As Integer)


        On Error GoTo TrataErro
        '#############################################################################################

        Call ExcluiNovaLinhaEntidade()

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEntidade.CellValidate


        Dim locCont As Short

        On Error GoTo TrataErro
        '#############################################################################################

        Select Case col

            Case 1

                If Value = "" Then

                    If Row < VB6ArrayMethods.UBound6(locMatrizEntidade, 1) Then
                        Cancel = False
                        Call ExcluiNovaLinhaEntidade()
                        Exit Sub
                    ElseIf Row = 1 Then
                        locMatrizEntidade(Row).campo1 = "0"
                        locMatrizEntidade(Row).campo2 = "Todos"
                        trgEntidade.Refresh(0)
                        Exit Sub
                    End If

                Else

                    If Row = 1 And Val(Value) = 0 Then
                        locMatrizEntidade(Row).campo1 = Value
                        locMatrizEntidade(Row).campo2 = "Todos"
                        trgEntidade.Refresh(0)
                        Exit Sub
                    End If

                    '========= Verifica se Entidade ja foi Selecionada ===========================================
                    For locCont = 1 To VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
                        ' The duplicate check compares the stored code with the trimmed input and
                        ' skips the row being edited, so entering the same code again on that row
                        ' is allowed.
                        If locMatrizEntidade(locCont).campo1 = Trim(Value) And (locCont <> Row) Then
                            Call supSMsgBox("Entidade já informada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    '******** Procura Descricao Entidade *******************************************************
                    locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")
                    ' An empty description means the code is not in EntidadeExterna, so the edit
                    ' is cancelled and the row keeps its old values.
                    If locMatrizEntidade(Row).campo2 = "" Then
                        Call supSMsgBox("Entidade não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '@@ LIBERACAO("SULIB0014.BAS") / OBJETIVO("BUSCAR A DESCRICAO DA TABELA") / PARAMETROS("Tabela, Chave, CampoChave, CampoDescricao, Condição")
                    locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")

                    trgEntidade.Refresh(0)

                End If

                ' The code is stored as typed, untrimmed, after every check has passed.
                locMatrizEntidade(Row).campo1 = Value

        End Select

        '#############################################################################################
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

End Class
