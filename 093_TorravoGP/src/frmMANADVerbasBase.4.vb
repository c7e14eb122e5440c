' Handles the events of three grids, trgProvDesc, trgVerbasBaseINSS and trgVerbasBaseIRRF, each
' backed by its own array of rows (locProvDesc, locVerbasBaseINSS, locVerbasBaseIRRF) whose campo
' fields hold the cell values. Keyboard, focus, insert and delete events go to shared sup* helpers
' and to per-grid insert and delete routines. Fetch handlers read cells from the arrays, and
' CellValidate handlers check input against the arrays and the Verba table before writing it back.
' Lookup handlers fill the shared glb* settings, call supConsultaTabela and then read the choice
' from glbItemSelect. Caught errors go to supTrataErro.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Friend Class frmMANADVerbasBase
    Inherits frmBase

    '+------------------------------------------------------------------------------------+
    '| PRIVADAS
    '+------------------------------------------------------------------------------------+

    '+------------------------------------------------------------------------------------+
    '| Componentes
    '+------------------------------------------------------------------------------------+


    Private Sub trgProvDesc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgProvDesc.KeyDown
        '+----------------------------------------------------------------------+
        '| Descrição : Processar KeyDown da Matriz.                             |
        '| Parâmetros: KeyCode                                                  |
        '|             Shift                                                    |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' supTGKeyDown interprets the key for this grid and returns an action code. Only the
            ' codes 800, 900, 1000, 1100 and 1200 trigger anything here; any other return value is
            ' ignored by this handler.
            Select Case supTGKeyDown(trgProvDesc, KeyCode, Shift)

                ' Code 800 is the Novo action: the Limpa button of the button bar is handed to
                ' supVoltaCampo.
                Case 800
                    '---------------------------------
                    ' Botão Novo
                    '---------------------------------
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                ' Code 900 is the save action: the whole button bar is handed to supVoltaCampo.
                Case 900
                    '--------------------------------
                    ' Botão Salvar
                    '--------------------------------
                    Call supVoltaCampo(sbbButtonBar)

                ' Code 1000 runs the same routine as the grid's RowInsert event, so inserting from
                ' the keyboard and from the grid behaves the same way.
                Case 1000
                    '--------------------------------
                    ' Inserir
                    '--------------------------------
                    Call IncluiNovaLinhaProvDesc()

                ' Code 1100 runs the same routine as the grid's RowDelete event, so deleting from
                ' the keyboard and from the grid behaves the same way.
                Case 1100
                    '--------------------------------
                    ' Excluir
                    '--------------------------------
                    Call excluilinhaProvDesc()

                ' Code 1200 calls the grid's ButtonClick handler directly, so the key and the cell
                ' button open the same lookup.
                Case 1200
                    '--------------------------------
                    ' Consulta
                    '--------------------------------
                    Call trgProvDesc_ButtonClick()

            End Select


        Catch ex As Exception

            ' The VB Err object is passed rather than ex. The error is reported and not rethrown,
            ' so the exception never reaches the grid that raised the event; the other handlers in
            ' this file follow the same pattern.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; the insert routine is called exactly as it is for keyboard
    ''' code 1000.
    ''' </summary>
    Private Sub trgProvDesc_RowInsert(ByVal Row As Integer) Handles trgProvDesc.RowInsert
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowInsert do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            Call IncluiNovaLinhaProvDesc()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used; the delete routine is called exactly as it is for keyboard
    ''' code 1100.
    ''' </summary>
    Private Sub trgProvDesc_RowDelete(ByVal Row As Integer) Handles trgProvDesc.RowDelete
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowDelete do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            Call excluilinhaProvDesc()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any change supTGKeyPress makes to it is what the grid receives.
    ''' </summary>
    Private Sub trgProvDesc_KeyPress(ByRef KeyAscii As Short) Handles trgProvDesc.KeyPress
        '+----------------------------------------------------------------------+
        '| Descrição : Processar KeyPress da Matriz.                            |
        '| Parâmetros: KeyAscii                                                 |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            Call supTGKeyPress(trgProvDesc, KeyAscii)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgProvDesc_Leave() Handles trgProvDesc.Leave
        '+----------------------------------------------------------------------+
        '| Descrição : Processar LostFocus da Matriz.                           |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' When supTGLostFocus returns 1, focus is sent back to the grid through supVoltaCampo.
            ' Any other result lets focus leave.
            If supTGLostFocus(trgProvDesc) = 1 Then

                Call supVoltaCampo(trgProvDesc)

            End If

            ' The field is validated on every exit from the grid, whether or not focus was sent
            ' back above.
            Call supValidaCampo(trgProvDesc)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgProvDesc_RowChange() Handles trgProvDesc.RowChange

        Try

            ' Row changes are passed to the shared grid helper only; no array data changes here.
            Call supTGRowChange(trgProvDesc)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel to True rejects the typed value; each rejection also shows a message first.
    ''' Accepted values are copied into the matching campo of locProvDesc(Row), which the grid's
    ''' Fetch reads when it redraws.
    ''' </summary>
    Private Sub trgProvDesc_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgProvDesc.CellValidate
        '+----------------------------------------------------------------------+
        '| Descrição : Processar CellValidate da Matriz.                        |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '|             col .. Coluna da Matriz                                  |
        '|             Value.. Valor da Célula                                  |
        '|             Cancel.. Flag de Cancelamento                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' If supValidaCampo fails, the handler returns at once, leaving Cancel as it came in
            ' and the array unchanged.
            If Not supValidaCampo(trgProvDesc) Then Exit Sub

            Dim intCont As Short

            ' Only columns 1, 4, 5 and 6 are checked and stored. A value typed in any other column
            ' is not copied into locProvDesc and only triggers the final refresh.
            Select Case col

                Case 1
                    '+----------------------------------------------+
                    '| Verba
                    '+----------------------------------------------+
                    If Value = "" Then
                        ' An empty code on a row below the array's upper bound is accepted without
                        ' storing anything. On the upper-bound row the empty value skips the
                        ' lookup and reaches the assignment at the end of the case, so campo1
                        ' becomes "". For example, with UBound 5, clearing row 3 exits here, while
                        ' clearing row 5 stores "".
                        If Row < VB6ArrayMethods.UBound6(locProvDesc, 1) Then
                            '--------------------------------
                            ' Ultima linha da Matriz
                            '--------------------------------
                            Cancel = False
                            Exit Sub
                        End If

                    Else

                        '+------------------------------------------+
                        '| Verifica duplicidade (exceto a propria )
                        '+------------------------------------------+
                        For intCont = 1 To VB6ArrayMethods.UBound6(locProvDesc, 1)

                            ' Codes are compared numerically with Val, so "012" and "12" count as
                            ' the same verba. The typed row is skipped so it can be re-entered
                            ' with its own code. Rows whose campo1 is empty or non-numeric
                            ' evaluate to 0 and therefore match a typed 0.
                            If Val(locProvDesc(intCont).campo1) = Val(Value) And intCont <> Row Then

                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub

                            End If

                        Next intCont

                        '+--------------------------------+
                        '| Procura descricao da verba
                        '+--------------------------------+
                        glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
                        glbSQL = glbSQL & " WHERE "
                        ' Only the numeric value of the text is placed in the SQL. For example,
                        ' typing "12a" gives " cdVerba = 12", and typing "abc" gives " cdVerba =
                        ' 0".
                        glbSQL = glbSQL & " cdVerba = " & Val(Value)
                        glbSQL = glbSQL & " Order By CdVerba"

                        '+-----------------------------------------------+
                        '| Cria recordset
                        '+-----------------------------------------------+
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNothing, glbPlataforma, snpWk) Then Exit Sub

                        ' When supCreateRecordset fails, the handler has already returned with
                        ' Cancel untouched. When a record exists, the description is taken from
                        ' the dsVerba column.
                        If snpWk.EOF = False Then
                            locProvDesc(Row).campo2 = snpWk("dsVerba").Value

                            '+-----------------------+
                            '|Validando a categoria
                            '+-----------------------+
                            If snpWk("TpCategoria").Value = "P" Or snpWk("TpCategoria").Value = "D" Or snpWk("TpCategoria").Value = "V" Or snpWk("TpCategoria").Value = "F" Then
                                ' Categories P, D, V and F are copied into campo3. For any other
                                ' category, campo4 is forced to "N" and campo5 and campo6 are
                                ' cleared, while campo3 keeps whatever it held before.
                                locProvDesc(Row).campo3 = snpWk("TpCategoria").Value
                            Else
                                '+----------------------+
                                '|Se for outra categoria
                                '+----------------------+
                                locProvDesc(Row).campo4 = "N"
                                locProvDesc(Row).campo5 = ""
                                locProvDesc(Row).campo6 = ""
                            End If


                        Else
                            ' No matching record clears the description and category, so the check
                            ' below rejects the code.
                            locProvDesc(Row).campo2 = ""
                            locProvDesc(Row).campo3 = ""

                        End If

                        ' The recordset is closed before the result is judged, so it is closed on
                        ' both the accept path and the reject path.
                        snpWk.Close()

                        ' The rejection depends only on campo2. It therefore also rejects a verba
                        ' that exists but has an empty description.
                        If locProvDesc(Row).campo2 = "" Then

                            supSMsgBox("Verba não cadastrada ou não permitida!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub

                        End If

                        ' Redraws the grid so the new description and category appear. campo1
                        ' itself is written only after this point.
                        trgProvDesc.Refresh(0)

                    End If

                    ' The code is stored only after the duplicate check and the lookup have
                    ' passed, or, on the upper-bound row, when the cell was emptied.
                    locProvDesc(Row).campo1 = Value

                Case 4
                    '+----------------------------------------------+
                    '| Indicador de ação demitido
                    '+----------------------------------------------+

                    If Value = "" Then
                        ' Column 4 accepts an empty value only below the upper bound. On the
                        ' upper-bound row an empty value falls through to the S/N test below and
                        ' is rejected.
                        If Row < VB6ArrayMethods.UBound6(locProvDesc, 1) Then
                            '--------------------------------
                            ' Ultima linha da Matriz
                            '--------------------------------
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' The test ignores case and the value is stored upper-cased. For example, "s"
                    ' is accepted and stored as "S", while "x" or "SIM" is rejected.
                    If Not (UCase(Value) = "S" Or UCase(Value) = "N") Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub

                    End If

                    locProvDesc(Row).campo4 = UCase(Value)

                Case 5
                    '+----------------------------------------------+
                    '| Base para clculo de IRRF
                    '+----------------------------------------------+

                    If Val(Value) = 0 Then
                        ' Any value whose Val is 0 is rejected, including an empty cell and
                        ' non-numeric text; unlike columns 1 and 4, there is no exception for
                        ' empty rows.
                        supSMsgBox("Indicador Base IRRF inválido!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The numeric value is stored, not the text. For example, "2x" is stored as 2.
                    locProvDesc(Row).campo5 = Val(Value)


                Case 6
                    '+----------------------------------------------+
                    '| Base para calculo de PS
                    '+----------------------------------------------+

                    If Val(Value) = 0 Then
                        ' Same rule as column 5: empty, zero and non-numeric input are rejected.
                        supSMsgBox("Indicador Base PS inválido!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The numeric value is stored, as in column 5.
                    locProvDesc(Row).campo6 = Val(Value)

            End Select

            ' This final redraw runs only when no branch above has exited early.
            trgProvDesc.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_CellChange() Handles trgVerbasBaseINSS.CellChange
        '+----------------------------------------------------------------------+
        '| Descrição : Processa CellChange da Matriz                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Cell edits in the INSS grid go only to the shared helper; values reach
            ' locVerbasBaseINSS through CellValidate.
            Call supTGCellChange(trgVerbasBaseINSS)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_Click() Handles trgVerbasBaseINSS.Click
        '+----------------------------------------------------------------------+
        '| Descrição : Processar click do list
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Column 2 holds the description that validation fills in. A click there moves the
            ' cursor to the code column and also enables the Grava button.
            If trgVerbasBaseINSS.ColumnIndex = 2 Then
                '+----------------------------------------------+
                '| Desc. Verba
                trgVerbasBaseINSS.ColumnIndex = 1

                sbbButtonBar.ButtonEnabled("Grava") = True


            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_ButtonClick() Handles trgVerbasBaseINSS.ButtonClick
        '+----------------------------------------------------------------------+
        '| Descrição : Processa o botão de consulta da matriz
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Shows the hourglass while the lookup list is built and displayed.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' supConsultaTabela receives only "" and Nothing, so these glb* settings are what
            ' configure the lookup. They must all be set before the call below.
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[CdVerba][DsAbreviada][DsVerba] [TpCategoria]"
            ' Four widths, matching the four fields in glbCampo and the four headings in
            ' glbNomeColunas.
            glbTamanhoColunas = "7 30 50 5"
            glbNomeColunas = "[Código] [Desc. abreviada] [Descrição] [Categoria]"
            ' Names the column whose value is wanted from the chosen row; the selection is read
            ' from glbItemSelect after the call.
            glbRetorno = "CdVerba"

            ' The list is limited to categories P, D, F and V, the same filter the INSS
            ' CellValidate query uses, so the lookup only offers verbas that validation accepts.
            ' Each letter goes through supDuplicaAspas and is wrapped in double quotes, giving
            ' clauses like TpCategoria ="P".
            glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " TpCategoria =" & """" & supDuplicaAspas("P") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("D") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("F") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("V") & """"
            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " Order By CdVerba"

            ' The database name is cleared and the connect string is copied from the company ODBC
            ' connection, so the lookup runs over that connection.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, and the grid is left unchanged.
            If glbItemSelect <> "" Then

                ' supTGItemSelect puts the chosen code into the grid. A Tab keystroke is then sent
                ' to move on from the current cell.
                Call supTGItemSelect(trgVerbasBaseINSS)
                Call modRotinas.SendKeys("{TAB}", False)

                ' The shared selection is reset to Null6 so a later lookup does not find this
                ' choice still set.
                glbItemSelect = VB6VariantMethods.Null6

            End If

            ' Restores the normal pointer once the lookup has finished without error.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasBaseINSS.Fetch
        '+----------------------------------------------------------------------+
        '| Descrição : Processar o Fetch da Matriz
        '| Parâmetros: Row .. Linha da Matriz
        '|             col .. Coluna da Matriz
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' The grid calls this handler for each cell it draws. Row is used directly as the
            ' index into locVerbasBaseINSS, so grid row n shows array element n. A column outside
            ' 1 to 5 leaves Value as the grid passed it.
            Select Case col

                ' The code is trimmed only for display; the stored campo1 keeps any surrounding
                ' spaces.
                Case 1
                    '+----------------------------------------------+
                    '| Código da verba
                    '+----------------------------------------------+
                    Value = Trim(locVerbasBaseINSS(Row).campo1)

                Case 2
                    '+----------------------------------------------+
                    '| Desc. Verba
                    '+----------------------------------------------+
                    Value = locVerbasBaseINSS(Row).campo2

                Case 3
                    '+----------------------------------------------+
                    '| + ou -
                    '+----------------------------------------------+
                    Value = locVerbasBaseINSS(Row).campo3

                Case 4
                    '+----------------------------------------------+
                    '| Categoria
                    '+----------------------------------------------+
                    Value = locVerbasBaseINSS(Row).campo4

                Case 5
                    '+----------------------------------------------+
                    '| Descrição abreviada
                    '+----------------------------------------------+
                    Value = locVerbasBaseINSS(Row).campo5

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_Enter() Handles trgVerbasBaseINSS.Enter
        '+----------------------------------------------------------------------+
        '| Descrição : Processar GotFocus da Matriz.                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Focus entering the INSS grid is passed to the shared helper only.
            Call supTGGotFocus(trgVerbasBaseINSS)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_Keydown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVerbasBaseINSS.KeyDown
        '+----------------------------------------------------------------------+
        '| Descrição : Processar KeyDown da Matriz.                             |
        '| Parâmetros: KeyCode                                                  |
        '|             Shift                                                    |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Uses the same action codes as the ProvDesc grid, mapped to the INSS insert, delete
            ' and lookup routines.
            Select Case supTGKeyDown(trgVerbasBaseINSS, KeyCode, Shift)

                Case 800
                    '---------------------------------
                    ' Botão Novo
                    '---------------------------------
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                Case 900
                    '--------------------------------
                    ' Botão Salvar
                    '--------------------------------
                    Call supVoltaCampo(sbbButtonBar)

                Case 1000
                    '--------------------------------
                    ' Inserir
                    '--------------------------------
                    Call IncluiNovaLinhaINSS()

                Case 1100
                    '--------------------------------
                    ' Excluir
                    '--------------------------------
                    Call excluilinhaINSS()

                Case 1200
                    '--------------------------------
                    ' Consulta
                    '--------------------------------
                    Call trgVerbasBaseINSS_ButtonClick()

            End Select


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_RowInsert(ByVal Row As Integer) Handles trgVerbasBaseINSS.RowInsert
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowInsert do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' The Row argument is not used; this is the same routine as keyboard code 1000.
            Call IncluiNovaLinhaINSS()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_RowDelete(ByVal Row As Integer) Handles trgVerbasBaseINSS.RowDelete
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowDelete do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' The Row argument is not used; this is the same routine as keyboard code 1100.
            Call excluilinhaINSS()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_KeyPress(ByRef KeyAscii As Short) Handles trgVerbasBaseINSS.KeyPress
        '+----------------------------------------------------------------------+
        '| Descrição : Processar KeyPress da Matriz.                            |
        '| Parâmetros: KeyAscii                                                 |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' KeyAscii is ByRef, so any change supTGKeyPress makes to it is what the grid
            ' receives.
            Call supTGKeyPress(trgVerbasBaseINSS, KeyAscii)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_Leave() Handles trgVerbasBaseINSS.Leave
        '+----------------------------------------------------------------------+
        '| Descrição : Processar LostFocus da Matriz.                           |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+
        Try

            ' A result of 1 sends focus back to the grid. Unlike the ProvDesc grid's Leave, no
            ' supValidaCampo call follows.
            If supTGLostFocus(trgVerbasBaseINSS) = 1 Then

                Call supVoltaCampo(trgVerbasBaseINSS)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseINSS_RowChange() Handles trgVerbasBaseINSS.RowChange

        Try

            ' Row changes are passed to the shared helper only.
            Call supTGRowChange(trgVerbasBaseINSS)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates columns 1 to 3 of the INSS grid into locVerbasBaseINSS(Row). Setting Cancel to
    ''' True rejects the typed value after a message.
    ''' </summary>
    Private Sub trgVerbasBaseINSS_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasBaseINSS.CellValidate
        '+----------------------------------------------------------------------+
        '| Descrição : Processar CellValidate da Matriz.                        |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '|             col .. Coluna da Matriz                                  |
        '|             Value.. Valor da Célula                                  |
        '|             Cancel.. Flag de Cancelamento                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' A failed supValidaCampo returns at once, with Cancel and the array unchanged.
            If Not supValidaCampo(trgVerbasBaseINSS) Then Exit Sub

            Dim intCont As Short

            Select Case col

                Case 1
                    '+----------------------------------------------+
                    '| Verba
                    '+----------------------------------------------+
                    If Value = "" Then
                        ' Same empty-code rule as the ProvDesc grid: an empty code below the upper
                        ' bound is accepted without storing anything, and on the upper-bound row
                        ' it is stored as "".
                        If Row < VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1) Then
                            '--------------------------------
                            ' Ultima linha da Matriz
                            '--------------------------------
                            Cancel = False
                            Exit Sub
                        End If

                    Else

                        '+------------------------------------------+
                        '| Verifica duplicidade (exceto a propria )
                        '+------------------------------------------+
                        For intCont = 1 To VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1)

                            ' Numeric comparison, so "012" duplicates "12". The edited row is
                            ' skipped, and empty rows evaluate to 0.
                            If Val(locVerbasBaseINSS(intCont).campo1) = Val(Value) And intCont <> Row Then

                                supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub

                            End If

                        Next intCont

                        '+--------------------------------+
                        '| Procura descricao da verba
                        '+--------------------------------+
                        glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
                        glbSQL = glbSQL & " WHERE "
                        glbSQL = glbSQL & " cdVerba = " & Val(Value)
                        ' The category filter is part of the query. A code that exists with any
                        ' category other than P, D, F or V returns no record and is rejected as
                        ' "não permitida".
                        glbSQL = glbSQL & " And "
                        glbSQL = glbSQL & " ("
                        glbSQL = glbSQL & " TpCategoria =" & """" & supDuplicaAspas("P") & """"
                        glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("D") & """"
                        glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("F") & """"
                        glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("V") & """"
                        glbSQL = glbSQL & " )"
                        glbSQL = glbSQL & " Order By CdVerba"

                        '+-----------------------------------------------+
                        '| Cria recordset
                        '+-----------------------------------------------+
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNothing, glbPlataforma, snpWk) Then Exit Sub

                        ' The recordset only confirms that the verba exists. The description
                        ' itself comes from Procuraverba, called with the numeric code and " ".
                        If snpWk.EOF = False Then
                            locVerbasBaseINSS(Row).campo2 = Procuraverba(Val(Value), " ")
                        Else
                            locVerbasBaseINSS(Row).campo2 = ""

                        End If

                        ' Rejects both a missing verba and one for which Procuraverba returns "".
                        If locVerbasBaseINSS(Row).campo2 = "" Then

                            supSMsgBox("Verba não cadastrada ou não permitida!", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub

                        End If

                        trgVerbasBaseINSS.Refresh(0)

                    End If

                    ' Stored after the checks pass, or as "" on the upper-bound row.
                    locVerbasBaseINSS(Row).campo1 = Value

                ' The description column is stored exactly as typed, with no check.
                Case 2
                    '+----------------------------------------------+
                    '| Desc. verba
                    '+----------------------------------------------+
                    locVerbasBaseINSS(Row).campo2 = Value

                Case 3
                    '+----------------------------------------------+
                    '| Operação + ou -
                    '+----------------------------------------------+
                    If Value = "" Then
                        ' An empty operation is accepted below the upper bound. On the upper-bound
                        ' row it falls through to the +/- test and is rejected.
                        If Row < VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1) Then
                            '--------------------------------
                            ' Ultima linha da Matriz
                            '--------------------------------
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    ' Only an exact "+" or "-" is accepted; for example, " +" or "plus" is
                    ' rejected.
                    If Not (Value = "-" Or Value = "+") Then
                        supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub

                    End If

                    locVerbasBaseINSS(Row).campo3 = Value
                    ' In this handler only column 3 and the column 1 lookup path redraw the grid;
                    ' there is no shared refresh at the end.
                    trgVerbasBaseINSS.Refresh(0)

            End Select


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_CellChange() Handles trgVerbasBaseIRRF.CellChange
        '+----------------------------------------------------------------------+
        '| Descrição : Processa CellChange da Matriz                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Cell edits in the IRRF grid go to the shared helper only.
            Call supTGCellChange(trgVerbasBaseIRRF)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_Click() Handles trgVerbasBaseIRRF.Click
        '+----------------------------------------------------------------------+
        '| Descrição : Processar click do list
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' A click on the description column moves the cursor to the code column. Unlike the
            ' INSS grid, the Grava button is not enabled here.
            If trgVerbasBaseIRRF.ColumnIndex = 2 Then
                '+----------------------------------------------+
                '| Desc. Verba                                  |
                '+----------------------------------------------+

                trgVerbasBaseIRRF.ColumnIndex = 1

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_ButtonClick() Handles trgVerbasBaseIRRF.ButtonClick
        '+----------------------------------------------------------------------+
        '| Descrição : Processa o botão de consulta da matriz
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Shows the hourglass during the lookup.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' The same lookup settings as the INSS grid. They must all be set before
            ' supConsultaTabela, which reads them instead of taking parameters.
            glbTituloConsulta = "Verba"
            glbNomeTabela = "Verba"
            glbCampo = "[CdVerba][DsAbreviada][DsVerba] [TpCategoria]"
            glbTamanhoColunas = "7 30 50 5"
            glbNomeColunas = "[Código] [Desc. abreviada] [Descrição] [Categoria]"
            glbRetorno = "CdVerba"

            glbSQL = "SELECT CdVerba, DsAbreviada, DsVerba, TpCategoria FROM Verba"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " ("
            ' Offers only categories P, D, F and V, each quoted through supDuplicaAspas.
            glbSQL = glbSQL & " TpCategoria =" & """" & supDuplicaAspas("P") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("D") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("F") & """"
            glbSQL = glbSQL & " Or TpCategoria =" & """" & supDuplicaAspas("V") & """"
            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " Order By CdVerba"

            ' Clears the database name and uses the company ODBC connect string for the lookup.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            ' Acts only when a row was chosen. The code is put into the IRRF grid, a Tab keystroke
            ' is sent, and glbItemSelect is reset to Null6.
            If glbItemSelect <> "" Then

                Call supTGItemSelect(trgVerbasBaseIRRF)
                Call modRotinas.SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6

            End If

            ' Restores the normal pointer after a lookup that finished without error.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbasBaseIRRF.Fetch
        '+----------------------------------------------------------------------+
        '| Descrição : Processar o Fetch da Matriz
        '| Parâmetros: Row .. Linha da Matriz
        '|             col .. Coluna da Matriz
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Row indexes locVerbasBaseIRRF directly, and columns outside 1 to 5 leave Value
            ' unchanged.
            Select Case col

                ' The code is trimmed for display only.
                Case 1
                    '+----------------------------------------------+
                    '| Código da verba
                    '+----------------------------------------------+
                    Value = Trim(locVerbasBaseIRRF(Row).campo1)

                Case 2
                    '+----------------------------------------------+
                    '| Desc. Verba
                    '+----------------------------------------------+
                    Value = locVerbasBaseIRRF(Row).campo2

                Case 3
                    '+----------------------------------------------+
                    '| + ou -
                    '+----------------------------------------------+
                    Value = locVerbasBaseIRRF(Row).campo3

                Case 4
                    '+----------------------------------------------+
                    '| Categoria
                    '+----------------------------------------------+
                    Value = locVerbasBaseIRRF(Row).campo4

                Case 5
                    '+----------------------------------------------+
                    '| Descrição abreviada
                    '+----------------------------------------------+
                    Value = locVerbasBaseIRRF(Row).campo5

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_Enter() Handles trgVerbasBaseIRRF.Enter
        '+----------------------------------------------------------------------+
        '| Descrição : Processar GotFocus da Matriz.                            |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Focus entering the IRRF grid is passed to the shared helper only.
            Call supTGGotFocus(trgVerbasBaseIRRF)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVerbasBaseIRRF.KeyDown
        '+----------------------------------------------------------------------+
        '| Descrição : Processar KeyDown da Matriz.                             |
        '| Parâmetros: KeyCode                                                  |
        '|             Shift                                                    |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' Uses the same action codes as the other grids, mapped to the IRRF insert, delete and
            ' lookup routines.
            Select Case supTGKeyDown(trgVerbasBaseIRRF, KeyCode, Shift)

                Case 800
                    '---------------------------------
                    ' Botão Novo
                    '---------------------------------
                    Call supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                Case 900
                    '--------------------------------
                    ' Botão Salvar
                    '--------------------------------
                    Call supVoltaCampo(sbbButtonBar)

                Case 1000
                    '--------------------------------
                    ' Inserir
                    '--------------------------------
                    Call IncluiNovaLinhaIRRF()

                Case 1100
                    '--------------------------------
                    ' Excluir
                    '--------------------------------
                    Call excluilinhaIRRF()

                Case 1200
                    '--------------------------------
                    ' Consulta
                    '--------------------------------
                    Call trgVerbasBaseIRRF_ButtonClick()

            End Select


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_RowInsert(ByVal Row As Integer) Handles trgVerbasBaseIRRF.RowInsert
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowInsert do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' The Row argument is not used; this is the same routine as keyboard code 1000.
            Call IncluiNovaLinhaIRRF()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVerbasBaseIRRF_RowDelete(ByVal Row As Integer) Handles trgVerbasBaseIRRF.RowDelete
        '+----------------------------------------------------------------------+
        '| Descrição : Processar RowDelete do Grid                              |
        '| Parâmetros: Row .. Linha da Matriz                                   |
        '+----------------------------------------------------------------------+
        '| Observação: -                                                        |
        '+----------------------------------------------------------------------+

        Try

            ' The Row argument is not used; this is the same routine as keyboard code 1100.
            Call excluilinhaIRRF()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
