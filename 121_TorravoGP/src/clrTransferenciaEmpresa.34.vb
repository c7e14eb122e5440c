' Validates and stores the edits made in three grids that map data from the current company to a
' destination company: salary-range correspondences (trgFaixa), branch/location pairs (TrgFilial)
' and periods (trgPeriodo). The CellValidate handlers check a typed code against the source
' database (glbDataBaseEmpresa) or the destination database (glfDatabaseEmpresaDestino). They
' write the code and its looked-up description into the row arrays glfFaixaCorr and glfFilial, and
' set Cancel to reject an edit. Later columns of a row are checked using values already stored by
' earlier columns, so cells are meant to be filled left to right; the Click handlers push the
' cursor back to column 1 until that first value exists. Each handler routes runtime errors to
' supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    'Estruturas/Variaveis

    Public Sub trgFaixa_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFaixa.CellValidate

        ' Validates one edited cell of the salary-range correspondence grid. Columns 1 to 6 are
        ' the source side (cargo, level, salary structure, group, sequence) and are checked in
        ' glbDataBaseEmpresa. Columns 8 to 13 repeat the same chain for the destination side in
        ' glfDatabaseEmpresaDestino. An accepted code is stored in glfFaixaCorr(Row).campoN, where
        ' N is the column number. Looked-up descriptions go to campo2, campo7, campo9 and campo14.
        Dim rstTabela As DAORecordset

        ' Any runtime error jumps to supTrataErro at the end, so the edit is neither stored nor
        ' rejected by this handler.
        On Error GoTo Err_Renamed

        ' Until glfCdEmpresa is set, the handler warns and returns before touching the row,
        ' without setting Cancel.
        If glfCdEmpresa = 0 Then
            supSMsgBox("Falta informar a Empresa Destino!", 48)
            Exit Sub
        End If

        ' When supValidaCampo returns False, the edit is neither stored nor cancelled here.
        If Not supValidaCampo(trgFaixa) Then Exit Sub


        Select Case Col

            Case 1

                ' Re-entering the same cargo code returns early, so no new lookup is made and the
                ' grid is not refreshed.
                If glfFaixaCorr(Row).campo1 = Value Then Exit Sub

                ' An empty value skips the lookup and is stored as a blank code. A non-empty one
                ' goes through Val, so "12a" is looked up as cargo 12.
                If Value <> "" Then

                    ' LeituraCargo returns the cargo's description from the source database. An
                    ' empty result counts as not found and cancels the edit, so campo1 keeps its
                    ' previous value.
                    glfFaixaCorr(Row).campo2 = LeituraCargo(Val(Value), glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    If glfFaixaCorr(Row).campo2 = "" Then
                        supSMsgBox("Cargo não Cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                End If

                glfFaixaCorr(Row).campo1 = Value

            ' Level column. Only positive levels are checked, and the check uses the cargo already
            ' stored in campo1. Example: cargo 5 and level 2 run WHERE cdCargo = 5 AND
            ' nrNivelCargo = 2 on CargoSalarioFaixa.
            Case 3

                If Val(Value) > 0 Then

                    ' Both values pass through Val before concatenation, so the SQL text receives
                    ' numbers. If supCreateRecordset returns False, the handler leaves without
                    ' storing or cancelling.
                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM CargoSalarioFaixa" & vbNewLine & _
                        "WHERE cdCargo = " & Val(glfFaixaCorr(Row).campo1) & vbNewLine & _
                        "	AND nrNivelCargo = " & Val(Value), 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        ' A forward-only recordset at EOF right after opening means no row
                        ' matched. The edit is cancelled and the level is not stored.
                        If .EOF Then
                            supSMsgBox("Nível do Grupo Salarial Cargo não cadastrado!", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                End If

                ' Zero, blank or non-numeric levels reach this line without any query and are
                ' stored as typed.
                glfFaixaCorr(Row).campo3 = Value

            ' Structure column. The structure must exist in SalarioEstrutura. When a level is
            ' already stored in campo3, the cargo/level/structure triple must also exist in
            ' CargoSalarioFaixa.
            Case 4

                If Val(Value) > 0 Then

                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM SalarioEstrutura" & vbNewLine & _
                        "WHERE cdEstruturaSalarial = " & Val(Value), 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        If .EOF Then
                            supSMsgBox("Estrutura não cadastrada!", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                    ' The combined check runs only when a level was entered. With level 0, any
                    ' existing structure is accepted.
                    If Val(glfFaixaCorr(Row).campo3) > 0 Then

                        If Not supCreateRecordset("SELECT *" & vbNewLine & _
                            "FROM CargoSalarioFaixa" & vbNewLine & _
                            "WHERE cdEstruturaSalarial = " & Val(Value) & vbNewLine & _
                            "	AND nrNivelCargo = " & Val(glfFaixaCorr(Row).campo3) & vbNewLine & _
                            "	AND cdcargo = " & Val(glfFaixaCorr(Row).campo1), 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                            Exit Sub
                        End If

                        With rstTabela

                            If .EOF Then
                                supSMsgBox("Estrutura não cadastrada no Grupo Salarial Cargo.", 48)
                                Cancel = True
                                .Close()
                                Exit Sub
                            End If

                        End With

                    End If

                End If

                glfFaixaCorr(Row).campo4 = Value

            ' Group column. It is checked in SalarioFaixa against the structure stored in campo4.
            ' When a level exists, the full combination is then checked in CargoSalarioFaixa.
            ' Example: cargo 5, level 2, structure 3 and group 4 need a CargoSalarioFaixa row
            ' holding all four values.
            Case 5

                If Val(Value) > 0 Then

                    ' The stored structure goes through Val, so a row with no structure yet is
                    ' queried with cdEstruturaSalarial = 0.
                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM SalarioFaixa" & vbNewLine & _
                        "WHERE cdEstruturaSalarial = " & Val(glfFaixaCorr(Row).campo4) & vbNewLine & _
                        "	AND cdGrupoFaixaSalarial = " & Val(Value), 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        If .EOF Then
                            supSMsgBox("Grupo não cadastrado!", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                    ' Skipped when no level is stored, so the group is then checked only against
                    ' its structure.
                    If Val(glfFaixaCorr(Row).campo3) > 0 Then

                        If Not supCreateRecordset("SELECT *" & vbNewLine & _
                            "FROM CargoSalarioFaixa" & vbNewLine & _
                            "WHERE cdGrupoFaixaSalarial = " & Val(Value) & vbNewLine & _
                            "	AND cdEstruturaSalarial = " & Val(glfFaixaCorr(Row).campo4) & vbNewLine & _
                            "	AND nrNivelCargo = " & Val(glfFaixaCorr(Row).campo3) & vbNewLine & _
                            "	AND cdCargo = " & Val(glfFaixaCorr(Row).campo1), 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                            Exit Sub
                        End If

                        With rstTabela

                            If .EOF Then
                                supSMsgBox("Estrutura/Grupo não cadastrado no Grupo Salarial Cargo.", 48)
                                Cancel = True
                                .Close()
                                Exit Sub
                            End If

                        End With

                    End If

                End If

                glfFaixaCorr(Row).campo5 = Value

            ' Sequence column. A blank entry is turned into "0" before the lookup.
            Case 6

                If Value = "" Then Value = "0"

                ' Both the check and the store depend on a positive structure in campo4. Without
                ' one, the typed sequence is neither validated nor saved to campo6, but the grid
                ' is still refreshed.
                If glfFaixaCorr(Row).campo4 > 0 Then

                    ' MontaCargoFaixaForm receives cargo, level, structure, group and sequence
                    ' from the row, each through Val, and returns the text kept in campo7. An
                    ' empty result means the sequence does not exist for that combination.
                    glfFaixaCorr(Row).campo7 = MontaCargoFaixaForm(Val(glfFaixaCorr(Row).campo1), Val(glfFaixaCorr(Row).campo3), Val(glfFaixaCorr(Row).campo4), Val(glfFaixaCorr(Row).campo5), Val(Value), -1, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                    If glfFaixaCorr(Row).campo7 = "" Then
                        supSMsgBox("Sequência de faixa não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfFaixaCorr(Row).campo6 = Value

                End If

            ' The destination side starts here. It runs the same cargo, level, structure, group
            ' and sequence checks as columns 1 to 6, but against glfDatabaseEmpresaDestino and the
            ' fields campo8 to campo14.
            Case 8

                If glfFaixaCorr(Row).campo8 = Value Then Exit Sub

                ' Unlike column 1, the lookup here needs a positive value, so "0" or non-numeric
                ' input is stored with no description check.
                If Val(Value) > 0 Then
                    glfFaixaCorr(Row).campo9 = LeituraCargo(Val(Value), glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                    If glfFaixaCorr(Row).campo9 = "" Then
                        supSMsgBox("Cargo não Cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                glfFaixaCorr(Row).campo8 = Value

            ' Destination level, checked against the destination cargo stored in campo8.
            Case 10

                If Val(Value) > 0 Then

                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM CargoSalarioFaixa" & vbNewLine & _
                        "WHERE cdCargo = " & Val(glfFaixaCorr(Row).campo8) & vbNewLine & _
                        "	AND nrNivelCargo = " & Val(Value), 0, glfDatabaseEmpresaDestino, _
                        glfDataBaseEmpresaDestinoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        If .EOF Then
                            supSMsgBox("Nível do Grupo Salarial Cargo não cadastrado!", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                End If

                glfFaixaCorr(Row).campo10 = Value

            ' Destination structure. The CargoSalarioFaixa cross-check uses the destination level
            ' in campo10 and the destination cargo in campo8.
            Case 11

                If Val(Value) > 0 Then

                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM SalarioEstrutura" & vbNewLine & _
                        "WHERE cdEstruturaSalarial = " & Val(Value), 0, glfDatabaseEmpresaDestino, _
                        glfDataBaseEmpresaDestinoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        If .EOF Then
                            supSMsgBox("Estrutura não cadastrada.", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                    If Val(glfFaixaCorr(Row).campo10) > 0 Then

                        If Not supCreateRecordset("SELECT *" & vbNewLine & _
                            "FROM CargoSalarioFaixa" & vbNewLine & _
                            "WHERE cdEstruturaSalarial = " & Val(Value) & vbNewLine & _
                            "	AND nrNivelCargo = " & Val(glfFaixaCorr(Row).campo10) & vbNewLine & _
                            "	AND cdCargo = " & Val(glfFaixaCorr(Row).campo8), 0, glfDatabaseEmpresaDestino, _
                            glfDataBaseEmpresaDestinoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                            Exit Sub
                        End If

                        With rstTabela

                            If .EOF Then
                                supSMsgBox("Estrutura não cadastrada no Grupo Salarial Cargo.", 48)
                                Cancel = True
                                .Close()
                                Exit Sub
                            End If

                        End With

                    End If


                End If

                glfFaixaCorr(Row).campo11 = Value

            ' Destination group, checked against the destination structure stored in campo11.
            Case 12

                If Val(Value) > 0 Then

                    If Not supCreateRecordset("SELECT *" & vbNewLine & _
                        "FROM SalarioFaixa" & vbNewLine & _
                        "WHERE cdEstruturaSalarial = " & Val(glfFaixaCorr(Row).campo11) & vbNewLine & _
                        "	AND cdGrupoFaixaSalarial = " & Val(Value), 0, glfDatabaseEmpresaDestino, _
                        glfDataBaseEmpresaDestinoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                        Exit Sub
                    End If

                    With rstTabela

                        If .EOF Then
                            supSMsgBox("Grupo não cadastrado!", 48)
                            Cancel = True
                            .Close()
                            Exit Sub
                        End If

                    End With

                    If Val(glfFaixaCorr(Row).campo10) > 0 Then

                        If Not supCreateRecordset("SELECT *" & vbNewLine & _
                            "FROM CargoSalarioFaixa" & vbNewLine & _
                            "WHERE cdGrupoFaixaSalarial = " & Val(Value) & vbNewLine & _
                            "	AND cdEstruturaSalarial = " & Val(glfFaixaCorr(Row).campo11) & vbNewLine & _
                            "	AND nrNivelCargo = " & Val(glfFaixaCorr(Row).campo10) & vbNewLine & _
                            "	AND cdCargo = " & Val(glfFaixaCorr(Row).campo8), 0, glfDatabaseEmpresaDestino, _
                            glfDataBaseEmpresaDestinoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, rstTabela) Then
                            Exit Sub
                        End If

                        With rstTabela

                            If .EOF Then
                                supSMsgBox("Estrutura/Grupo não cadastrado no Grupo Salarial Cargo.", 48)
                                Cancel = True
                                .Close()
                                Exit Sub
                            End If

                        End With

                    End If

                End If

                glfFaixaCorr(Row).campo12 = Value

            ' Destination sequence. A blank entry means 0.
            Case 13

                If Value = "" Then Value = "0"

                ' Requires both a destination cargo and a destination structure. Column 6, by
                ' contrast, looks only at the structure.
                If Val(glfFaixaCorr(Row).campo8) > 0 And Val(glfFaixaCorr(Row).campo11) > 0 Then

                    glfFaixaCorr(Row).campo14 = MontaCargoFaixaForm(Val(glfFaixaCorr(Row).campo8), Val(glfFaixaCorr(Row).campo10), Val(glfFaixaCorr(Row).campo11), Val(glfFaixaCorr(Row).campo12), Val(Value), -1, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                    If glfFaixaCorr(Row).campo14 = "" Then
                        supSMsgBox("Sequência de faixa não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    glfFaixaCorr(Row).campo13 = Value

                End If

        End Select

        ' Redraws the grid so descriptions written to the row, such as campo2 or campo7, appear.
        ' Every early Exit Sub above skips this refresh.
        trgFaixa.Refresh(0)

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards cell changes in the branch grid to the shared supTGCellChange routine.
    ''' </summary>
    Public Sub trgFilial_CellChange()

        On Error GoTo Err_Renamed

        supTGCellChange(TrgFilial)

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the user in the first column until an origin branch is stored. Clicking columns 2 to 8
    ''' of a row whose campo1 is blank moves the cursor back to column 1.
    ''' </summary>
    Public Sub TrgFilial_Click()

        Dim iCol As Integer


        On Error GoTo Err_Renamed

        iCol = TrgFilial.ColumnIndex

        Select Case iCol
            Case 2 To 8
                If glfFilial(TrgFilial.RowIndex).campo1 = "" Then
                    TrgFilial.ColumnIndex = 1
                End If
        End Select
        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lookup button for the branch grid. Origin branch and location (columns 1 and 3) use
    ''' ConsultaTabela. Destination branch and location (columns 5 and 7) fill the global lookup
    ''' parameters, point glbConnect at the destination connection, and then call supConsultaTabela.
    ''' </summary>
    Public Sub trgFilial_ButtonClick()

        On Error GoTo Err_Renamed

        If glfCdEmpresa = 0 Then
            supSMsgBox("Falta informar a Empresa Destino!", 48)
            Exit Sub
        End If
        Select Case TrgFilial.ColumnIndex
            Case 1
                ConsultaTabela("Filial", "")
            Case 5
                glbTituloConsulta = "Filial " & "(Empresa: " & glfCdEmpresa & ")"
                glbNomeTabela = "Filial"
                glbCampo = "[cdFilial]" + "[NmFilial]"
                glbNomeColunas = "[Código] [Nome]"
                glbRetorno = "cdFilial"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                supConsultaTabela("", Nothing)
            Case 3
                ConsultaTabela("Local", "")
            Case 7
                glbTituloConsulta = "Local " & "(Empresa: " & glfCdEmpresa & ")"
                glbNomeTabela = "Local"
                glbCampo = "[cdLocal]" + "[DsLocal]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdLocal"
                glbSQL = ""
                glbNomeDatabase = ""
                glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
                supConsultaTabela("", Nothing)

        End Select
        ' Points the global lookup settings back at the source company's connection after any
        ' lookup.
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        ' A non-empty glbItemSelect means a value was chosen in the lookup. It is written into the
        ' current cell, TAB moves focus on, and the selection is cleared so it is not reused.
        If glbItemSelect <> "" Then
            supTGItemSelect(TrgFilial)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If


        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Column 8 shows the destination location description, so focus landing there is sent back to
    ''' column 7.
    ''' </summary>
    Public Sub trgFilial_ColumnChange()

        Dim iCol As Integer


        On Error GoTo Err_Renamed

        iCol = TrgFilial.ColumnIndex

        Select Case iCol
            Case 8
                TrgFilial.ColumnIndex = 7
        End Select

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Supplies each displayed cell from glfFilial: column N shows campoN trimmed. Columns 2, 4, 6
    ''' and 8 therefore show the descriptions filled in during validation.
    ''' </summary>
    Public Sub trgFilial_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgFilial.Fetch

        On Error GoTo Err_Renamed

        'Preenche o griglabel
        Select Case Col

            Case 1
                Value = Trim(glfFilial(Row).campo1)
            Case 2
                Value = Trim(glfFilial(Row).campo2)
            Case 3
                Value = Trim(glfFilial(Row).campo3)
            Case 4
                Value = Trim(glfFilial(Row).campo4)
            Case 5
                Value = Trim(glfFilial(Row).campo5)
            Case 6
                Value = Trim(glfFilial(Row).campo6)
            Case 7
                Value = Trim(glfFilial(Row).campo7)
            Case 8
                Value = Trim(glfFilial(Row).campo8)
        End Select

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgFilial_Enter()

        On Error GoTo Err_Renamed

        supTGGotFocus(TrgFilial)

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Row insertion delegates to IncluiNovaLinhaFilial, which is called without the row index.
    ''' </summary>
    Public Sub trgFilial_RowInsert(ByVal Row As Integer)

        On Error GoTo Err_Renamed

        Call IncluiNovaLinhaFilial()

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgFilial_RowDelete(ByVal Row As Integer)


        On Error GoTo Err_Renamed

        ' Row deletion is ignored while the toolbar's Exclui button is disabled.
        If Not sbbButtonBar.Buttons("Exclui").Enabled Then
            Exit Sub
        End If

        Call ExcluiLinhaFilial()

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates a branch grid cell. Columns 1 and 3 are the origin branch and location; columns 5
    ''' and 7 are the destination branch and location. Codes are stored in campo1, 3, 5 and 7, and
    ''' descriptions in campo2, 4, 6 and 8.
    ''' </summary>
    Public Sub trgFilial_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgFilial.CellValidate

        Dim iCol As Integer


        On Error GoTo Err_Renamed

        If glfCdEmpresa = 0 Then
            supSMsgBox("Falta informar a Empresa Destino!", 48)
            Exit Sub
        End If

        If Not supValidaCampo(TrgFilial) Then Exit Sub

        iCol = Col

        Select Case iCol

            Case 1

                If glfFilial(Row).campo1 = Value Then Exit Sub

                If Value <> "" Then
                    ' The origin branch code is recorded before the lookup, so it holds the typed
                    ' code even if the lookup then rejects it.
                    glfCdFilialOrigemCorr = Val(Value)
                    glfFilial(Row).campo2 = LeituraFilial(Value)
                    If glfFilial(Row).campo2 = "" Then
                        supSMsgBox("Filial não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Rejects an origin branch equal to the destination branch already in campo5.
                    ' The comparison is on text, so "1" and "01" are not treated as equal.
                    If Value = glfFilial(Row).campo5 Then
                        supSMsgBox("Filial destino deve ser diferente da Filial origem!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfFilial(Row).campo1 = Value
                End If

            Case 3

                If Val(Value) = 0 Then
                    glfFilial(Row).campo4 = "Todos"
                Else
                    glfFilial(Row).campo4 = ProcuraLocal(Value)
                    If glfFilial(Row).campo4 = "" Then
                        supSMsgBox("Local origem não cadastrado!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' Duplicate check over rows 1 to the array's upper bound, skipping the current row
                ' (TrgFilial.RowIndex). A row is reported only when it matches the current row's
                ' stored branch and stored location, and its location also equals the typed value.
                For I As Integer = 1 To VB6ArrayMethods.UBound6(glfFilial, 1)

                    If glfFilial(TrgFilial.RowIndex).campo1 = glfFilial(I).campo1 And _
                     glfFilial(TrgFilial.RowIndex).campo3 = glfFilial(I).campo3 Then
                        If TrgFilial.RowIndex <> I Then
                            If Value = glfFilial(I).campo3 Then
                                supSMsgBox("Filial/Local já informado!", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                Next I

                glfFilial(Row).campo3 = Value

            Case 5

                ' Same-value edits of the destination branch return without a new lookup. The
                ' origin/destination difference is checked only when column 1 is edited.
                If glfFilial(Row).campo5 = Value Then Exit Sub

                If Value <> "" Then
                    ' Like the origin code, the destination code is recorded before its lookup.
                    glfCdFilialDestinoCorr = Val(Value)
                    glfFilial(Row).campo6 = LeituraFilialDestino(Value)

                    If glfFilial(Row).campo6 = "" Then
                        supSMsgBox("Filial não cadastrada!", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    glfFilial(Row).campo5 = Value
                End If

            Case 7

                ' Blank input is ignored entirely: nothing is stored and campo8 keeps its previous
                ' description.
                If Value <> "" Then
                    ' Non-numeric text such as "x" becomes "0", so it is stored and treated as all
                    ' locations.
                    If Val(Value) = 0 Then Value = "0"
                    glfCdLocalDestinoCorr = Val(Value)
                    If Val(Value) = 0 Then
                        glfFilial(Row).campo8 = "Todos"
                    Else
                        glfFilial(Row).campo8 = ProcuraLocalDestino(Value)
                        If glfFilial(Row).campo8 = "" Then
                            supSMsgBox("Local destino não cadastrado!", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    glfFilial(Row).campo7 = Value
                End If

        End Select

        ' Redraws the branch grid so the descriptions written above are shown.
        TrgFilial.Refresh(0)

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards cell changes in the period grid to supTGCellChange.
    ''' </summary>
    Public Sub trgPeriodo_CellChange()

        On Error GoTo Err_Renamed

        supTGCellChange(trgPeriodo)

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Applies the same first-column rule as the branch grid, over columns 2 to 10 of
    ''' glfPeriodoCorr. A row without campo1 sends the cursor back to column 1.
    ''' </summary>
    Public Sub trgPeriodo_Click()

        Dim iCol As Integer


        On Error GoTo Err_Renamed

        iCol = trgPeriodo.ColumnIndex

        Select Case iCol
            Case 2 To 10
                If glfPeriodoCorr(trgPeriodo.RowIndex).campo1 = "" Then
                    trgPeriodo.ColumnIndex = 1
                End If
        End Select

        Exit Sub
Err_Renamed:
        supTrataErro(Err, Nothing)
    End Sub

End Class
