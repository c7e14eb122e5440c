' Drives six data grids that show and edit form fields. Each grid reads the label, current content
' and code from its own TabBoletimFicha array, and edits in column 2 are checked against the
' matching entry of the shared TabBoletim array, normalized and written back through
' AtualizaTabBoletimFichaN. Grid 1 holds the key fields: leaving its last row checks whether the
' key combination already exists in the Var_Tabela table named by the mskcdtipocadastro text, then
' calls BuscaDados and locks the grid. Pressing Tab on a grid's last row sets the locsaltapagina
' flag in KeyDown, and CellValidate reads that flag to move to the next tab page.
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports SULibrary.modSUSQL

Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ObjectMethods

Imports SUControls

Partial Public Class clrBoletimVariavel
    Inherits SULibrary.SUControlador

#Region "Declaracoes"

    Dim locNmUsuario                                                As String = ""
    Dim locNmTipoCadastro                                           As String = ""
    ''' <summary>
    ''' Code found by the most recent lookup, from funProcuraTabelaDeCampo or
    ''' ValidaConteudoBaseDados. Later steps in CellValidate read it, so each lookup overwrites what
    ''' the previous one left.
    ''' </summary>
    Dim locdsCodigo                                                 As String = ""
    Dim locLetrasCommandButton                                      As String = ""
    Dim loctpCampo                                                  As String = ""
    Dim locMascaraInscricao                                         As String = ""
    'Propriedade Variavel Publica  declarada na Instanciacao da Classe

    Public WithEvents panPagina1                                    As SUControls.ISUPictureBox

    ''' <summary>
    ''' Passes the owning form to the base controller, which supplies the grids, tab control and
    ''' helpers used throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region


#Region "Multicolunas 001"

    ''' <summary>
    ''' The grid calls this for each cell it draws. Column 1 is the label, column 2 the editable
    ''' content and column 3 the code, all trimmed, and other columns leave Value unchanged. Row
    ''' indexes TabBoletimFicha1 directly, so the grid's row numbering must match that array's
    ''' bounds.
    ''' </summary>
    Sub tgrBoletim_001_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_001.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha1(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha1(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha1(Row).dsCodigo)
            End Select
        Catch ex As Exception
            ' An out-of-range row or any other exception goes to the shared error handler instead
            ' of reaching the grid.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Multicolunas 002"

    ''' <summary>
    ''' Same column mapping as grid 1, read from TabBoletimFicha2.
    ''' </summary>
    Sub tgrBoletim_002_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_002.Fetch
        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha2(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha2(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha2(Row).dsCodigo)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Multicolunas 003"

    ''' <summary>
    ''' Same column mapping as grid 1, read from TabBoletimFicha3.
    ''' </summary>
    Sub tgrBoletim_003_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_003.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha3(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha3(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha3(Row).dsCodigo)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Multicolunas 004"

    ''' <summary>
    ''' Same column mapping as grid 1, read from TabBoletimFicha4.
    ''' </summary>
    Sub tgrBoletim_004_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_004.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha4(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha4(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha4(Row).dsCodigo)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Multicolunas 005"

    ''' <summary>
    ''' Same column mapping as grid 1, read from TabBoletimFicha5.
    ''' </summary>
    Sub tgrBoletim_005_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_005.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha5(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha5(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha5(Row).dsCodigo)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Multicolunas 006"

    ''' <summary>
    ''' Same column mapping as grid 1, read from TabBoletimFicha6.
    ''' </summary>
    Sub tgrBoletim_006_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrBoletim_006.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(TabBoletimFicha6(Row).dsLabelTela)
                Case 2
                    Value = Trim(TabBoletimFicha6(Row).dsConteudoAtual)
                Case 3
                    Value = Trim(TabBoletimFicha6(Row).dsCodigo)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>
    ''' Each per-grid KeyDown handler only adds its grid number (1 to 6) and forwards to
    ''' gridBoletim_KeyDown.
    ''' </summary>
    Sub tgrBoletim_001_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(1, KeyCode, Shift)
    End Sub

    Sub tgrBoletim_002_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(2, KeyCode, Shift)
    End Sub

    Sub tgrBoletim_003_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(3, KeyCode, Shift)
    End Sub

    Sub tgrBoletim_004_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(4, KeyCode, Shift)
    End Sub

    Sub tgrBoletim_005_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(5, KeyCode, Shift)
    End Sub

    Sub tgrBoletim_006_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        gridBoletim_KeyDown(6, KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Handles Tab pressed without modifiers. It leaves locsaltapagina at -1 so that CellValidate
    ''' will also move to the next page; any other key resets the flag to 0.
    ''' </summary>
    Private Sub gridBoletim_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If Shift = 0 And KeyCode = 9 Then
                locsaltapagina = -1
                ' The page only moves when the cursor is on the grid's last row and a later page
                ' exists in locTabItens. On the desktop, the grid must also have no pending edit,
                ' because an edited cell is handled by CellValidate instead.
                If (Not supAmbienteDesktop() OrElse Not (CObj(tgrBoletim(Index)).Modified)) And tgrBoletim(Index).RowIndex = tgrBoletim(Index).Rows And Index < UBound6(locTabItens, 1) Then
                    If Index = 1 Then
                        ' For grid 1, its row count is passed as the number of leading TabBoletim
                        ' entries that form the key. If no stored record matches those values, Tab
                        ' is refused with a warning.
                        If Not ValidaChave(tgrBoletim(Index).Rows) Then
                            supSMsgBox("Chave Inválida!", vbExclamation)
                            Exit Sub
                        End If
                    End If
                    ' An empty next grid keeps the current page.
                    If tgrBoletim(Index + 1).Rows > 0 Then
                        TrocaTab(picPrincipal, Index)
                    End If
                End If
            Else
                locsaltapagina = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "KeyPress"

    ''' <summary>
    ''' Each per-grid KeyPress handler forwards its grid number to gridBoletim_KeyPress.
    ''' </summary>
    Sub tgrBoletim_001_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(1, KeyAscii)
    End Sub

    Sub tgrBoletim_002_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(2, KeyAscii)
    End Sub

    Sub tgrBoletim_003_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(3, KeyAscii)
    End Sub

    Sub tgrBoletim_004_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(4, KeyAscii)
    End Sub

    Sub tgrBoletim_005_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(5, KeyAscii)
    End Sub

    Sub tgrBoletim_006_KeyPress(ByRef KeyAscii As Short)
        gridBoletim_KeyPress(6, KeyAscii)
    End Sub

    Private Sub gridBoletim_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        Try
            ' Enter is swallowed (KeyAscii 0) so it does not act on the cell. Only Tab moves the
            ' user onward.
            If KeyAscii = 13 Then KeyAscii = 0
            ' Keys typed in the content column are passed through Chr6 and converted back to a
            ' code before the grid accepts them.
            If tgrBoletim(Index).ColumnIndex = 2 Then KeyAscii = Asc(Chr6(KeyAscii))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Leave"

    ''' <summary>
    ''' Each per-grid Leave handler forwards its grid number to gridBoletim_Leave.
    ''' </summary>
    Sub tgrBoletim_001_Leave()
        gridBoletim_Leave(1)
    End Sub

    Sub tgrBoletim_002_Leave()
        gridBoletim_Leave(2)
    End Sub

    Sub tgrBoletim_003_Leave()
        gridBoletim_Leave(3)
    End Sub

    Sub tgrBoletim_004_Leave()
        gridBoletim_Leave(4)
    End Sub

    Sub tgrBoletim_005_Leave()
        gridBoletim_Leave(5)
    End Sub

    Sub tgrBoletim_006_Leave()
        gridBoletim_Leave(6)
    End Sub

    Private Sub gridBoletim_Leave(ByRef Index As Short)
        Try
            ' Focus moves on only while locAtivaGridLostFocus is set, so other code can turn off
            ' this jump.
            If Not (locAtivaGridLostFocus) Then Exit Sub
            FocoProximoGrid(Index)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "CellValidate"

    ''' <summary>
    ''' Each per-grid CellValidate handler forwards its grid number and the cell arguments to
    ''' gridBoletim_CellValidate. Setting Cancel there keeps the edit in the cell.
    ''' </summary>
    Sub tgrBoletim_001_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_001.CellValidate
        gridBoletim_CellValidate(1, Row, Col, Value, Cancel)
    End Sub
    Sub tgrBoletim_002_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_002.CellValidate
        gridBoletim_CellValidate(2, Row, Col, Value, Cancel)
    End Sub

    Sub tgrBoletim_003_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_003.CellValidate
        gridBoletim_CellValidate(3, Row, Col, Value, Cancel)
    End Sub

    Sub tgrBoletim_004_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_004.CellValidate
        gridBoletim_CellValidate(4, Row, Col, Value, Cancel)
    End Sub

    Sub tgrBoletim_005_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_005.CellValidate
        gridBoletim_CellValidate(5, Row, Col, Value, Cancel)
    End Sub

    Sub tgrBoletim_006_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrBoletim_006.CellValidate
        gridBoletim_CellValidate(6, Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' Checks and normalizes an edit in column 2, then stores it in TabBoletim and in the grid's
    ''' own array. For the last row of grid 1 it also decides whether a record is being inserted and
    ''' loads its data. Any failed check jumps to VerificaErro, which shows the message and cancels
    ''' the edit.
    ''' </summary>
    Private Sub gridBoletim_CellValidate(ByRef Index As Short, ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Dim Pos As Short
        Dim locMsgErro As String : locMsgErro = ""

        Try
            'Verificacao se o Grid Esta Desativado
            If Not supValidaCampo(tgrBoletim(Index)) Then
                ' A grid that supValidaCampo rejects skips every check, including the last-row
                ' handling further down.
                Exit Sub
            End If

            Select Case Col
                Case 2
                    ' The grid row holds only a display copy. nrPosTabBoletim gives the index of
                    ' the master field definition in TabBoletim, which holds the type, limits and
                    ' flags used below.
                    Select Case Index
                        Case 1
                            Pos = TabBoletimFicha1(Row).nrPosTabBoletim
                        Case 2
                            Pos = TabBoletimFicha2(Row).nrPosTabBoletim
                        Case 3
                            Pos = TabBoletimFicha3(Row).nrPosTabBoletim
                        Case 4
                            Pos = TabBoletimFicha4(Row).nrPosTabBoletim
                        Case 5
                            Pos = TabBoletimFicha5(Row).nrPosTabBoletim
                        Case 6
                            Pos = TabBoletimFicha6(Row).nrPosTabBoletim
                    End Select

                    If Value = "" Then Value = ""
                    'ENCONTRAR O VALOR PARA A CHAVE NOVAMENTE SE ESTIVER EM BRANCO

                    If Value = "" Then
                        If TabBoletim(Pos).idObrigatorio = "S" Then
                            locMsgErro = "O campo '" & TabBoletim(Pos).dsLabelTela & "' é obrigatório."
                            GoTo VerificaErro
                        Else
                            'UPDATE NA VARIAVEL
                            TabBoletim(Pos).dsConteudoAtual = ""
                            ' A cleared optional numeric field is stored as zero with its decimal
                            ' places, for example "0,00" when vlDecimaisCampo is 2, and "0" when
                            ' it is 0.
                            If TabBoletim(Pos).tpCampo = "N" Then
                                TabBoletim(Pos).dsConteudoAtual = If(TabBoletim(Pos).vlDecimaisCampo = 0, "0", "0," & String6(TabBoletim(Pos).vlDecimaisCampo, "0"))
                            End If
                            ' The code is written back as empty. Exit Sub then returns before the
                            ' key check and BuscaDados below.
                            AtualizaTabBoletimFichaN(TabBoletim(Pos).nrFicha, TabBoletim(Pos).nrPosFicha, TabBoletim(Pos).dsConteudoAtual, "")

                            tgrBoletim(Index).Refresh(tgrBoletim(Index).RowIndex)
                            'FIM UPDATE NA TSBELA
                            Exit Sub
                        End If
                    End If
                    'FIM

                    If TabBoletim(Pos).tpCampo = "N" Then 'CAMPO NUMERICO
                        ' Only the part before the first carriage return or line feed is kept, so
                        ' pasted multi-line text keeps its first line.
                        If InStr(Value, vbCr) > 0 Then Value = Mid(Value, 1, InStr(Value, vbCr) - 1)
                        If InStr(Value, Chr(10)) > 0 Then Value = Mid(Value, 1, InStr(Value, Chr(10)) - 1)
                        Value = Trim(Value)
                        If IsNumeric6(Value) = False Then
                            locMsgErro = "Valor informado para o campo '" & TabBoletim(Pos).dsLabelTela & "' é inválido!"
                            GoTo VerificaErro
                        End If
                    ElseIf TabBoletim(Pos).tpCampo = "D" Then 'CAMPO DATA
                        If IsDate6(Value) = False Then
                            locMsgErro = "Valor informado para o campo '" & TabBoletim(Pos).dsLabelTela & "' é inválido!"
                            GoTo VerificaErro
                        End If
                    End If

                    'Fim

                    locdsCodigo = ""

                    'Verifica se o Conteudo Informado é Valido
                    'S = Sempre verifica, N = Nunca Verifica
                    If TabBoletim(Pos).idConsistencia = "S" Then
                        ' When consistency is required, the value must appear in the field's
                        ' lookup table for the current registration type. The code found is kept
                        ' in locdsCodigo and written to the grid's array later.
                        locdsCodigo = funProcuraTabelaDeCampo(mskcdtipocadastro.Text, TabBoletim(Pos).nrCampoBoletim, Value)
                        If locdsCodigo = "" Then
                            locMsgErro = "Valor informado não é válido!"
                            GoTo VerificaErro
                        End If
                    End If

                    If TabBoletim(Pos).tpCampo = "N" Then 'CAMPO NUMERICO
                        ' Optional numeric fields skip the range check when zero, so a cleared
                        ' value of 0 passes even if vlMinimo is higher. Value is a string here, so
                        ' the comparisons use Visual Basic's implicit conversion.
                        If TabBoletim(Pos).idObrigatorio = "S" Or (TabBoletim(Pos).idObrigatorio = "N" And Value > 0) Then
                            If Value < TabBoletim(Pos).vlMinimo Then
                                locMsgErro = "Valor informado para o campo '" & TabBoletim(Pos).dsLabelTela & "' deve ser maior ou igual a " & TabBoletim(Pos).vlMinimo & "!"
                                GoTo VerificaErro
                            ElseIf Value > TabBoletim(Pos).vlMaximo Then
                                locMsgErro = "Valor informado para o campo '" & TabBoletim(Pos).dsLabelTela & "' deve ser menor ou igual a " & TabBoletim(Pos).vlMaximo & "!"
                                GoTo VerificaErro
                            End If
                        End If

                        ' Pads to the field's decimal places with a comma separator. For example,
                        ' with 2 decimals "5" becomes "5,00", and "5,1" gives 3 - 2 = 1 digit
                        ' after the comma, so one zero is added to make "5,10".
                        If TabBoletim(Pos).vlDecimaisCampo > 0 Then
                            'verificar se tem virgula.
                            If InStr(1, Value, ",", vbTextCompare) = 0 Then
                                'nao achou virgula, inserir virgula.
                                Value = Value & "," & String6(TabBoletim(Pos).vlDecimaisCampo, "0") 'replica zeros conforme quantidades de decimais.
                            Else 'achou virgula, verifica quantas decimais foram preenchidas.
                                If (Len6(Value) - InStr(1, Value, ",", vbTextCompare)) <> TabBoletim(Pos).vlDecimaisCampo Then
                                    Value = Value & String6(TabBoletim(Pos).vlDecimaisCampo - (Len6(Value) - InStr(1, Value, ",", vbTextCompare)), "0")
                                End If
                            End If
                        End If
                    End If

                    'Atualiza a Tabela
                    TabBoletim(Pos).dsConteudoAtual = Value
                    ' On the last key row of grid 1, locInclui is set when no stored record
                    ' matches the key entered so far, marking the record as new.
                    If Index = 1 And (tgrBoletim(Index).RowIndex) = tgrBoletim(Index).Rows Then
                        If Not ValidaChave(Pos) Then
                            locInclui = True
                        Else
                            locInclui = False
                        End If
                    End If

                    'Identifica o Tipo de Tabela
                    Select Case locTipoTabela
                        ' Type 1 checks the person in row 1 of grid 1, and type 2 checks the first
                        ' two rows. ValidaConteudoBaseDados also overwrites locdsCodigo, so the
                        ' code written back comes from that lookup.
                        Case 1
                            If Index = 1 And (Row = 1) Then 'Aqui o campo Nome eh que esta a referencia para nao duplicar o cadastro ( minha idéia )
                                If Not ValidaConteudoBaseDados(Pos, Value) Then
                                    locMsgErro = "Pessoa não cadastrada."
                                End If
                            End If
                        Case 2
                            If Index = 1 And (Row < 3) Then 'Aqui o campo Nome eh que esta a referencia para nao duplicar o cadastro
                                If Not ValidaConteudoBaseDados(Pos, Value) Then
                                    locMsgErro = "Funcionário não cadastrado !"
                                End If
                            End If
                    End Select 'Fim Identifica o Tipo de Tabela

                    ' Writes the normalized content and code into the grid's own array, then
                    ' redraws the current row so the grid shows the padded value.
                    AtualizaTabBoletimFichaN(TabBoletim(Pos).nrFicha, TabBoletim(Pos).nrPosFicha, TabBoletim(Pos).dsConteudoAtual, locdsCodigo)
                    tgrBoletim(Index).Refresh(tgrBoletim(Index).RowIndex)

            End Select

            ' This runs for any column once grid 1's last row is validated. It loads the record's
            ' data, locks the key grid and redraws all six grids from row 0.
            If Index = 1 And (tgrBoletim(Index).RowIndex) = tgrBoletim(Index).Rows Then
                BuscaDados()
                tgrBoletim(Index).Enabled = False

                If locTipoTabela = 1 Then
                    ' The person or employee lookup runs again so that the first row of grid 1
                    ' receives the code found for the key.
                    If ValidaConteudoBaseDados(1, TabBoletim(1).dsConteudoAtual) Then TabBoletimFicha1(1).dsCodigo = locdsCodigo
                ElseIf locTipoTabela = 2 Then
                    If ValidaConteudoBaseDados(2, TabBoletim(2).dsConteudoAtual) Then TabBoletimFicha1(1).dsCodigo = locdsCodigo
                End If

                tgrBoletim(1).Refresh(0)
                tgrBoletim(2).Refresh(0)
                tgrBoletim(3).Refresh(0)
                tgrBoletim(4).Refresh(0)
                tgrBoletim(5).Refresh(0)
                tgrBoletim(6).Refresh(0)
            End If

            'Validacao com proximo tab (picPrincipal e proximo Grid)
            If tgrBoletim(Index).RowIndex = tgrBoletim(Index).Rows And
                Index < UBound6(locTabItens, 1) And locsaltapagina = -1 Then
                ' Mirrors the KeyDown handler. The page only changes when Tab set locsaltapagina
                ' and the next grid has rows.
                If tgrBoletim(Index + 1).Rows > 0 Then
                    TrocaTab(picPrincipal, Index)
                End If
            End If

            ' Leaves before the error label so that a valid edit is not cancelled.
            Exit Sub

VerificaErro:
            If locMsgErro <> "" Then supSMsgBox(locMsgErro, vbExclamation)
            ' Cancel = True makes the grid keep the edit in the cell. This is also set when there
            ' is no message.
            Cancel = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns nonzero when a row of Var_Tabela plus the registration type exists whose fields
    ''' match the first pLinha TabBoletim entries. pLinha must be at least 1 for the WHERE clause to
    ''' have a condition.
    ''' </summary>
    Private Function ValidaChave(ByVal pLinha As Integer) As Short

        ValidaChave = False
        'Ira ocorrer Erro quando Nao Encontrar o Campo
        glbSQL = "Select * from Var_Tabela" & mskcdtipocadastro.Text

        glbSQL = glbSQL & " Where "

        For Pos As Short = 1 To pLinha
            ' Each key field becomes a condition on column "campo" plus its field number, for
            ' example campo1 = 'Ana' and campo3 = 10.
            glbSQL = glbSQL & " campo" & (TabBoletim(Pos).nrCampoBoletim) & " = "
            If TabBoletim(Pos).tpCampo = "A" Then
                ' Text values are quoted, with embedded apostrophes doubled so the literal stays
                ' intact.
                glbSQL = glbSQL & "'" & Replace(TabBoletim(Pos).dsConteudoAtual & "", "'", "''") & "'"
            ElseIf TabBoletim(Pos).tpCampo = "D" Then
                If TabBoletim(Pos).dsConteudoAtual = "" Then
                    glbSQL = glbSQL & "Null"
                Else
                    ' Dates are sent in #mm/dd/yyyy# form, and an empty date is written as Null.
                    glbSQL = glbSQL & "#" & Format6(TabBoletim(Pos).dsConteudoAtual, "mm/dd/yyyy", 0, 0) & "#"
                End If
            Else
                ' Any other type is inserted unquoted, so the stored content must already be a
                ' valid numeric literal.
                glbSQL = glbSQL & TabBoletim(Pos).dsConteudoAtual
            End If
            If Pos <> pLinha Then
                glbSQL = glbSQL & " and "
            End If
        Next

        ' The query's result is read from the shared glbSnapShot. Any returned row means the key
        ' exists.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            If Not (glbSnapShot.EOF) Then ValidaChave = True
        End If

    End Function

    ''' <summary>
    ''' Checks the key field against the person or employee records and leaves the code found in
    ''' locdsCodigo. With type 1, only field number 1 can return True. With type 2, fields other
    ''' than number 2 always pass. Any other table type returns False.
    ''' </summary>
    Private Function ValidaConteudoBaseDados(ByVal pLinha As Integer, ByVal PConteudo As Object) As Short
        ValidaConteudoBaseDados = False

        Select Case locTipoTabela
            Case 1 'cadastro de pessoas
                If TabBoletim(pLinha).nrCampoBoletim = 1 Then 'verifica codigo da pessoa no arquivo de pessoas
                    locdsCodigo = BuscaInformacaoPessoa(PConteudo, "nmFuncionario")
                    If locdsCodigo <> "" Then
                        ValidaConteudoBaseDados = True
                    End If
                End If
            Case 2 'cadastro de funcionários
                If TabBoletim(pLinha).nrCampoBoletim = 2 Then 'verifica codigo da pessoa no arquivo de funcionários
                    ' The employee lookup uses the content of the previous TabBoletim entry
                    ' together with this value. It returns cdPessoa, which is then turned into the
                    ' person's name for display.
                    locdsCodigo = BuscaInformacaoFuncionario(TabBoletim(pLinha - 1).dsConteudoAtual, PConteudo, "cdPessoa")
                    If locdsCodigo <> "" Then
                        locdsCodigo = BuscaInformacaoPessoa(locdsCodigo, "nmFuncionario")
                        ValidaConteudoBaseDados = True
                    Else
                        locdsCodigo = ""
                    End If
                Else 'não é código de pessoa, é outro campo.
                    ValidaConteudoBaseDados = True
                End If
        End Select
    End Function

    ''' <summary>
    ''' Moves focus to the first enabled grid after Index. When Index is 6, or no later grid is
    ''' enabled, focus stays where it is. Nothing happens while the tab control is hidden.
    ''' </summary>
    Private Sub FocoProximoGrid(ByVal Index As Short)
        If picPrincipal.Visible Then
            For I As Short = Index + 1 To 6
                If tgrBoletim(I).Enabled Then
                    supVoltaCampo(tgrBoletim(I))
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Blocks changing to another page while ValidaTab reports the current page's fields as
    ''' invalid.
    ''' </summary>
    Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, picPrincipal) Then
                Cancel = True
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
