' Handles editing of two grids that pair a source-company record with a destination-company
' record. trgPeriodo's cell validation checks each typed code against the source database (columns
' 1–5) or the destination database (columns 6–10), and stores accepted values in glfPeriodoCorr.
' The trgLinhaTrans handlers serve, guard and fill the glfLinhaCorr rows. Each code column depends
' on the columns to its left, so date, company, line, period and lotação must be entered in that
' order. Lookups run through shared glb* globals read by supConsultaTabela, and the connection is
' set back to the source database afterwards.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

#Region "Variaveis SUGrids"

#End Region
    ''' <summary>
    ''' Validates an edited trgPeriodo cell before it is kept. An accepted value is written to the
    ''' matching campo of glfPeriodoCorr(Row) and the grid is refreshed. A rejected value shows a
    ''' message and sets Cancel = True, so the grid keeps the old text. An empty value skips the
    ''' lookups and is stored as is, which clears that field. Columns 1–5 are looked up in
    ''' glbDataBaseEmpresa and columns 6–10 in glfDatabaseEmpresaDestino.
    ''' </summary>
    Public Sub trgPeriodo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPeriodo.CellValidate

        Try

            ' With no destination company chosen, the message is shown and the method returns
            ' without setting Cancel and without storing the value.
            If glfCdEmpresa = 0 Then

                Call supSMsgBox("Falta informar a Empresa Destino!", vbExclamation)

                Exit Sub

            End If

            ' When supValidaCampo returns False for the grid, the method returns before any store
            ' or refresh.
            If Not supValidaCampo(trgPeriodo) Then Exit Sub

            ' Col is the grid column, and Case n writes campo n of glfPeriodoCorr(Row), so columns
            ' 1 to 10 map to campo1 to campo10.
            Select Case Col

                'Data do Período
                Case 1
                    ' An unchanged date returns at once, skipping both the lookup and the final
                    ' refresh.
                    If glfPeriodoCorr(Row).campo1 = Value Then
                        Exit Sub
                    End If

                    If Not Value = "" Then

                        ' Each LeituraLinhaPeriodo* lookup returns a name, and an empty name means
                        ' the key is not registered; the name is only used for this emptiness
                        ' test.
                        glfNome = LeituraLinhaPeriodoData(Value, glbDataBaseEmpresa)

                        If glfNome = "" Then

                            Call supSMsgBox("Data não Cadastrada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo1 = Value

                    'Código da Empresa
                Case 2

                    If Not Value = "" Then

                        ' The company is checked only against a valid date already in campo1 of
                        ' the same row, because the lookup is keyed by date and company together.
                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo1) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        Else

                            glfNome = LeituraLinhaPeriodoEmpresa(glfPeriodoCorr(Row).campo1, Value, glbDataBaseEmpresa)

                            If glfNome = "" Then

                                Call supSMsgBox("Empresa não Cadastrada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        End If

                    End If

                    glfPeriodoCorr(Row).campo2 = Value

                    'Código da Linha de Transporte
                Case 3

                    If Not Value = "" Then

                        ' Prerequisites are checked left to right, so the first missing one is
                        ' reported. For example, a valid date with campo2 = "" gives Val("") = 0
                        ' and the company message.
                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo1) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo2) = 0 Then

                            Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                        ' The line lookup is keyed by the row's date, company and the typed line
                        ' code, all in the source database.
                        glfNome = LeituraLinhaPeriodoLinha(glfPeriodoCorr(Row).campo1, glfPeriodoCorr(Row).campo2, Value, glbDataBaseEmpresa)

                        If glfNome = "" Then

                            Call supSMsgBox("Linha não Cadastrada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo3 = Value

                    'Código do Período
                Case 4

                    ' A period needs the full source chain of date, company and line. For example,
                    ' campo3 = "0" fails with the line message because Val gives 0.
                    If Not Value = "" Then

                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo1) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo2) = 0 Then

                            Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo3) = 0 Then

                            Call supSMsgBox("Linha Deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                        glfNome = LeituraLinhaPeriodoPeriodo(glfPeriodoCorr(Row).campo1, glfPeriodoCorr(Row).campo2, glfPeriodoCorr(Row).campo3, Value, glbDataBaseEmpresa)

                        If glfNome = "" Then

                            Call supSMsgBox("Período não Cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo4 = Value

                    'Código da Lotação
                Case 5
                    ' When glfInstalaValeGeral is True, no check runs and the lotação text is
                    ' stored exactly as typed.
                    If Not glfInstalaValeGeral Then

                        If Not Value = "" Then

                            If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo1) Then

                                Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo2) = 0 Then

                                Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo3) = 0 Then

                                Call supSMsgBox("Linha Deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo4) = 0 Then

                                Call supSMsgBox("Período Deve ser Informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                            ' The lotação lookup is keyed by all four fields already in the row,
                            ' plus the typed code.
                            glfNome = LeituraLinhaPeriodoLotacao(glfPeriodoCorr(Row).campo1, glfPeriodoCorr(Row).campo2, glfPeriodoCorr(Row).campo3, glfPeriodoCorr(Row).campo4, Value, glbDataBaseEmpresa)

                            If glfNome = "" Then

                                Call supSMsgBox("Lotação não Cadastrada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                            ' Walks every row from 1 to the upper bound of glfPeriodoCorr,
                            ' skipping rows with empty campo5 and the row being edited. The value
                            ' is rejected when another row holds the same lotação and the same
                            ' first four fields as the entry at trgCorr1.RowIndex. Comparisons use
                            ' Val, so "007" and "7" count as equal.
                            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfPeriodoCorr, 1)

                                If Not glfPeriodoCorr(i).campo5 = "" Then

                                    If Val(glfPeriodoCorr(i).campo5) = Val(Value) And
                                        Val(glfPeriodoCorr(i).campo1) = Val(glfPeriodoCorr(trgCorr1.RowIndex).campo1) And
                                        Val(glfPeriodoCorr(i).campo2) = Val(glfPeriodoCorr(trgCorr1.RowIndex).campo2) And
                                        Val(glfPeriodoCorr(i).campo3) = Val(glfPeriodoCorr(trgCorr1.RowIndex).campo3) And
                                        Val(glfPeriodoCorr(i).campo4) = Val(glfPeriodoCorr(trgCorr1.RowIndex).campo4) And Not i = Row Then

                                        Call supSMsgBox("Linha Período já informado!", vbExclamation)

                                        Cancel = True

                                        Exit Sub

                                    End If

                                End If

                            Next

                        End If

                    End If

                    ' This is reached after passing the checks and also when Value is empty, so
                    ' clearing a lotação is always accepted.
                    glfPeriodoCorr(Row).campo5 = Value

                    'Data do Período Destino
                Case 6
                    ' The destination columns repeat the source chain, using campo6–campo9 as
                    ' prerequisites and glfDatabaseEmpresaDestino as the database.
                    If Not Value = "" Then

                        glfNome = LeituraLinhaPeriodoData(Value, glfDatabaseEmpresaDestino)

                        If glfNome = "" Then

                            Call supSMsgBox("Data não Cadastrada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo6 = Value

                    'Código da Empresa Destino
                Case 7

                    If Not Value = "" Then

                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo6) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        Else

                            ' The destination company is keyed on the destination date in campo6,
                            ' not the source date in campo1.
                            glfNome = LeituraLinhaPeriodoEmpresa(glfPeriodoCorr(Row).campo6, Value, glfDatabaseEmpresaDestino)

                            If glfNome = "" Then

                                Call supSMsgBox("Empresa não Cadastrada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        End If

                    End If

                    glfPeriodoCorr(Row).campo7 = Value

                    'Código da Linha de Transporte Destino
                Case 8

                    If Not Value = "" Then

                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo6) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo7) = 0 Then

                            Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                        ' The lookup reads the destination line through the destination date and
                        ' company, campo6 and campo7.
                        glfNome = LeituraLinhaPeriodoLinha(glfPeriodoCorr(Row).campo6, glfPeriodoCorr(Row).campo7, Value, glfDatabaseEmpresaDestino)

                        If glfNome = "" Then

                            Call supSMsgBox("Linha não Cadastrada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo8 = Value

                    'Código do Período Destino
                Case 9

                    If Not Value = "" Then

                        If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo6) Then

                            Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo7) = 0 Then

                            Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        ElseIf Val(glfPeriodoCorr(Row).campo8) = 0 Then

                            Call supSMsgBox("Linha Deve ser Informada!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                        glfNome = LeituraLinhaPeriodoPeriodo(glfPeriodoCorr(Row).campo6, glfPeriodoCorr(Row).campo7, glfPeriodoCorr(Row).campo8, Value, glfDatabaseEmpresaDestino)

                        If glfNome = "" Then

                            Call supSMsgBox("Período não Cadastrado!", vbExclamation)

                            Cancel = True

                            Exit Sub

                        End If

                    End If

                    glfPeriodoCorr(Row).campo9 = Value

                    'Código da Lotação Destino
                Case 10
                    ' glfInstalaValeGeralDestino is tested on its own, so destination checks can
                    ' be skipped independently of the source. Unlike column 5, no duplicate scan
                    ' is done here.
                    If Not glfInstalaValeGeralDestino Then

                        If Not Value = "" Then

                            If Not VB6Methods.IsDate6(glfPeriodoCorr(Row).campo6) Then

                                Call supSMsgBox("Data deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo7) = 0 Then

                                Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo8) = 0 Then

                                Call supSMsgBox("Linha Deve ser Informada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            ElseIf Val(glfPeriodoCorr(Row).campo9) = 0 Then

                                Call supSMsgBox("Período Deve ser Informado!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                            glfNome = LeituraLinhaPeriodoLotacao(glfPeriodoCorr(Row).campo6, glfPeriodoCorr(Row).campo7, glfPeriodoCorr(Row).campo8, glfPeriodoCorr(Row).campo9, Value, glfDatabaseEmpresaDestino)

                            If glfNome = "" Then

                                Call supSMsgBox("Lotação não Cadastrada!", vbExclamation)

                                Cancel = True

                                Exit Sub

                            End If

                        End If

                    End If

                    glfPeriodoCorr(Row).campo10 = Value

            End Select

            ' Refresh runs only when every check passed, because each rejection path leaves
            ' through Exit Sub first.
            Call trgPeriodo.Refresh(0)

        Catch ex As Exception

            ' A runtime error is handed to supTrataErro through the Err object, not through ex.
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Forwards cell changes on trgLinhaTrans to the shared supTGCellChange routine.
    ''' </summary>
    Public Sub trgLinhaTrans_CellChange()

        Try

            Call supTGCellChange(trgLinhaTrans)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Keeps the user out of columns 2–10 until column 1 of the row holds a company. A click there
    ''' on a row with an empty campo1 moves the current column back to 1.
    ''' </summary>
    Public Sub trgLinhaTrans_Click()
        Try

            Select Case trgLinhaTrans.ColumnIndex

                Case 2 To 10

                    If glfLinhaCorr(trgLinhaTrans.RowIndex).campo1 = "" Then

                        trgLinhaTrans.ColumnIndex = 1

                        Exit Sub

                    End If

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Opens a lookup dialog for the current trgLinhaTrans column. Columns 1–3 list company, line
    ''' and lotação from the source database, and columns 4–6 list the same from the destination
    ''' database. Each case fills the shared glb* globals that supConsultaTabela reads: title,
    ''' table, field list, column captions, return field, SQL and connection. All of them must be
    ''' set before the call.
    ''' </summary>
    Public Sub trgLinhaTrans_ButtonClick()

        Try

            ' This is the same guard as in trgPeriodo: without a destination company no dialog
            ' opens.
            If glfCdEmpresa = 0 Then

                Call supSMsgBox("Falta informar a Empresa Destino!", vbExclamation)

                Exit Sub

            End If


            Select Case trgLinhaTrans.ColumnIndex

                Case 1

                    glbTituloConsulta = "Empresa"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdEmpresaTransp][dsEmpresaTransp]"
                    glbNomeColunas = "[Empresa][Nome]"
                    glbRetorno = "cdEmpresaTransp"
                    glbSQL = "SELECT LinhaTransporte.cdEmpresaTransp, EmpresaTransporte.dsEmpresaTransp"
                    glbSQL = glbSQL & " from LinhaTransporte, EmpresaTransporte "
                    glbSQL = glbSQL & " group by LinhaTransporte.cdEmpresaTransp, EmpresaTransporte.dsEmpresaTransp"
                    glbNomeDatabase = ""
                    ' The source company list is read through the connection string of
                    ' glbDatabaseEmpresaODBC.
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    Call supConsultaTabela("", Nothing)

                Case 2

                    ' The line list is filtered by the company in campo1, so a row without a
                    ' company opens no dialog.
                    If Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo1) = 0 Then

                        Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                        Exit Sub

                    End If

                    glbTituloConsulta = "Linha Transporte"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdLinhaTransp][dsLinhaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLinhaTransp"
                    glbSQL = "SELECT cdLinhaTransp, dsLinhaTransp "
                    glbSQL = glbSQL & " from LinhaTransporte"
                    ' Val turns the cell text into a number, so only a numeric literal is spliced
                    ' into the WHERE clause. For example, "12" gives "where
                    ' LinhaTransporte.cdEmpresaTransp = 12".
                    glbSQL = glbSQL & " where LinhaTransporte.cdEmpresaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo1)
                    glbSQL = glbSQL & " group by cdLinhaTransp, dsLinhaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    Call supConsultaTabela("", Nothing)

                Case 3

                    ' Both company and line are required because the lotação list is filtered by
                    ' both and joined to Lotacao under organogram glbcdOrganogramaPrincipal.
                    If Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo1) = 0 Or
                        Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo2) = 0 Then

                        Call supSMsgBox("Empresa/Linha Transporte deve ser Informada!", vbExclamation)

                        Exit Sub

                    End If

                    glbTituloConsulta = "Lotação"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Lotação] [Nome]"
                    glbRetorno = "cdLotacao"
                    glbSQL = "select LinhaTransporte.cdLotacao, Lotacao.nmLotacao from LinhaTransporte, Lotacao"
                    glbSQL = glbSQL & " where cdEmpresaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo1)
                    glbSQL = glbSQL & " and cdLinhaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo2)
                    glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " and Lotacao.cdLotacao = LinhaTransporte.cdLotacao"
                    glbSQL = glbSQL & " group by LinhaTransporte.cdLotacao, Lotacao.nmLotacao"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    Call supConsultaTabela("", Nothing)

                Case 4

                    ' Destination lookups show glfCdEmpresa in the title and read through
                    ' glfDataBaseEmpresaDestinoODBC. Otherwise the SQL is the same as for column
                    ' 1.
                    glbTituloConsulta = "Empresa (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdEmpresaTransp][dsEmpresaTransp]"
                    glbNomeColunas = "[Empresa][Nome]"
                    glbRetorno = "cdEmpresaTransp"
                    glbSQL = "SELECT LinhaTransporte.cdEmpresaTransp, EmpresaTransporte.dsEmpresaTransp"
                    glbSQL = glbSQL & " from LinhaTransporte, EmpresaTransporte "
                    glbSQL = glbSQL & " group by LinhaTransporte.cdEmpresaTransp, EmpresaTransporte.dsEmpresaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                    Call supConsultaTabela("", Nothing)

                Case 5

                    ' The destination line list filters on the destination company in campo4, not
                    ' on campo1.
                    If Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo4) = 0 Then

                        Call supSMsgBox("Empresa deve ser Informada!", vbExclamation)

                        Exit Sub

                    End If

                    glbTituloConsulta = "Linha Transporte (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdLinhaTransp][dsLinhaTransp]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdLinhaTransp"
                    glbSQL = "SELECT cdLinhaTransp, dsLinhaTransp "
                    glbSQL = glbSQL & " from LinhaTransporte"
                    glbSQL = glbSQL & " where LinhaTransporte.cdEmpresaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo4)
                    glbSQL = glbSQL & " group by cdLinhaTransp, dsLinhaTransp"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                    Call supConsultaTabela("", Nothing)

                Case 6

                    ' The destination lotação list needs the destination company and line from
                    ' campo4 and campo5.
                    If Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo4) = 0 Or
                        Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo5) = 0 Then

                        Call supSMsgBox("Empresa/Linha Transporte deve ser Informada!", vbExclamation)

                        Exit Sub

                    End If

                    glbTituloConsulta = "Lotação (Empresa: " & glfCdEmpresa & ")"
                    glbNomeTabela = "LinhaTransporte"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Lotação] [Nome]"
                    glbRetorno = "cdLotacao"
                    glbSQL = "select LinhaTransporte.cdLotacao, Lotacao.nmLotacao from LinhaTransporte, Lotacao"
                    glbSQL = glbSQL & " where cdEmpresaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo4)
                    glbSQL = glbSQL & " and cdLinhaTransp = " & Val(glfLinhaCorr(trgLinhaTrans.RowIndex).campo5)
                    glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
                    glbSQL = glbSQL & " and Lotacao.cdLotacao = LinhaTransporte.cdLotacao"
                    glbSQL = glbSQL & " group by LinhaTransporte.cdLotacao, Lotacao.nmLotacao"
                    glbNomeDatabase = ""
                    glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                    Call supConsultaTabela("", Nothing)

            End Select

            ' glbConnect is shared, so after any lookup, or when no case matched, it is set back
            ' to the source connection. Code running after this handler then finds the source
            ' connection again, even after a destination lookup.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            'Conecta no banco Original


            If glbItemSelect <> "" Then

                ' A non-empty glbItemSelect means the dialog returned a choice. supTGItemSelect
                ' puts it into the current cell, and the TAB keystroke moves to the next column.
                ' glbItemSelect is then reset to Null6 so a later click does not reuse the old
                ' choice.
                Call supTGItemSelect(trgLinhaTrans)
                Call modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Supplies display text for trgLinhaTrans from glfLinhaCorr(Row), trimmed of spaces. A column
    ''' outside 1–10 leaves Value as the grid passed it in.
    ''' </summary>
    Public Sub trgLinhaTrans_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLinhaTrans.Fetch


        Try

            Select Case Col
                Case 1
                    Value = Trim(glfLinhaCorr(Row).campo1)
                Case 2
                    Value = Trim(glfLinhaCorr(Row).campo2)
                Case 3
                    Value = Trim(glfLinhaCorr(Row).campo3)
                Case 4
                    Value = Trim(glfLinhaCorr(Row).campo4)
                Case 5
                    Value = Trim(glfLinhaCorr(Row).campo5)
                Case 6
                    Value = Trim(glfLinhaCorr(Row).campo6)
                Case 7
                    Value = Trim(glfLinhaCorr(Row).campo7)
                Case 8
                    Value = Trim(glfLinhaCorr(Row).campo8)
                Case 9
                    Value = Trim(glfLinhaCorr(Row).campo9)
                Case 10
                    Value = Trim(glfLinhaCorr(Row).campo10)
            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Forwards focus entry on trgLinhaTrans to the shared supTGGotFocus routine.
    ''' </summary>
    Public Sub trgLinhaTrans_Enter()
        Try

            Call supTGGotFocus(trgLinhaTrans)

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' The Row argument is not passed on; IncluiNovaLinhaCorr is called with no arguments.
    ''' </summary>
    Public Sub trgLinhaTrans_RowInsert(ByVal Row As Integer)


        Try

            Call IncluiNovaLinhaCorr()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
    ''' <summary>
    ''' Likewise, ExcluiLinhaCorr is called without the Row argument.
    ''' </summary>
    Public Sub trgLinhaTrans_RowDelete(ByVal Row As Integer)

        Try

            Call ExcluiLinhaCorr()

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try


    End Sub
End Class
