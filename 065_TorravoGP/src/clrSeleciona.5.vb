' Backs a selection screen. It clears the form, sizes per-registration-type arrays from the
' database, checks the condition rows of a filter expression held in glbArrayFiltro, deletes rows
' from several grids, and detects whether a saved filter differs from the current one. Query
' results are always read from the shared glbSnapShot after each supCreateRecordset call, so each
' result set is consumed and closed before the next query. Each grid keeps its Rows count equal to
' the upper bound of its 1-based backing array, and the row-deletion routines keep the two in
' step.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Global

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador



    ''' <summary>
    ''' Does nothing unless cmdI really holds focus, so a call made while another control is active
    ''' is ignored. Tab 1 is selected only when it is visible.
    ''' </summary>
    Public Sub cmdI_Click()
        Try

            If Form.ActiveControl IsNot cmdI Then
                Exit Sub
            End If

            If picTabs.TabVisible(1) Then TrocaTab(picTabs, 1)

        Catch objException As Exception
            ' Errors are reported through the VB Err object. The caught exception variable is not
            ' read.
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Restores the screen to its initial state: clears the fields, returns to the first visible
    ''' tab and puts focus back on chkPensaoJudicial.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaCampos()
            SelectFirstVisibleTab()
            SULibrary.supVoltaCampo(chkPensaoJudicial)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Sizes both arrays so a cdTipoCadastro value can index them directly. For example, a maximum
    ''' of 5 gives elements 0 to 5, and a null maximum from an empty table gives a single element 0.
    ''' It then marks the key kind of each type: 2 for matrícula, 1 for pessoa. A failed query exits
    ''' early and leaves later marks unset.
    ''' </summary>
    Private Sub DimensionaSnapshotsSeleciona()

        If Not supCreateRecordset("Select max(cdTipoCadastro) as maior from Var_TiposDeCadastro", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

        ' With no row returned, both arrays keep their previous size.
        If Not glbSnapShot.EOF Then
            ReDim ArrayCadastroVariavelSeleciona(If(IsNull(glbSnapShot("maior").Value), 0, glbSnapShot("maior").Value))

            ReDim ArrayVariavelSeleciona(If(IsNull(glbSnapShot("maior").Value), 0, glbSnapShot("maior").Value))

        End If


        ' Order matters here. The 'Código da Pessoa' pass runs second, so a type matched by both
        ' queries ends with inTipoChave = 1.
        If Not supCreateRecordset("Select * from Var_CampoBoletim where dsLabelTela = 'Código da Matrícula' and nrSequenciaBoletim = 1 order by cdTipoCadastro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

        While Not glbSnapShot.EOF

            ' cdTipoCadastro must not exceed the upper bound set above.
            ArrayVariavelSeleciona(glbSnapShot("cdTipoCadastro").Value).inTipoChave = 2

            glbSnapShot.MoveNext()
        End While

        ' Closed before the next query refills glbSnapShot.
        glbSnapShot.Close()

        If Not supCreateRecordset("Select * from Var_CampoBoletim where dsLabelTela = 'Código da Pessoa' and nrSequenciaBoletim = 1 order by cdTipoCadastro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

        While Not glbSnapShot.EOF

            ArrayVariavelSeleciona(glbSnapShot("cdTipoCadastro").Value).inTipoChave = 1

            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()
    End Sub


    ''' <summary>
    ''' Returns True (-1) after showing a message when the filter rows are malformed, and False (0)
    ''' otherwise. The checks run in a fixed order: parenthesis balance, missing "fim", more than
    ''' one "fim", and "fim" not on the last filled row. InStr with CompareMethod.Text matches
    ''' case-insensitively.
    ''' </summary>
    Private Function ErroFiltro() As Short
        Dim indice As Short
        Dim merro As Short
        Dim qtdef As Short
        Dim qtdep As Short
        Dim qtd As Short

        ErroFiltro = False

        merro = 0
        qtdef = 0
        qtdep = 0
        qtd = 0

        ' Validation runs only when the array has no rows above 0 or the first row has a field. A
        ' blank first row means no expression, and it passes.
        If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) <= 0 OrElse glbArrayFiltro(1).campo1 <> "" Then
            ' A trailing blank row is excluded, so merro is the last row to check. For example,
            ' upper bound 4 with row 4 blank gives merro = 3.
            If (glbArrayFiltro(VB6ArrayMethods.UBound6(glbArrayFiltro, 1)).campo1 = "") Then
                merro = VB6ArrayMethods.UBound6(glbArrayFiltro, 1) - 1
            Else
                merro = VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
            End If
            For indice = 1 To merro
                If glbArrayFiltro(indice).campo1 <> "" Then

                    ' A row adds at most one opening no matter how many "(" it holds. Closings add
                    ' two for "))" and otherwise one for ")".
                    If InStr(1, glbArrayFiltro(indice).campo6, "(", CompareMethod.Text) > 0 Then
                        qtdep = qtdep + 1
                    End If

                    If InStr(1, glbArrayFiltro(indice).campo6, "))", CompareMethod.Text) > 0 Then
                        qtdef = qtdef + 2
                    ElseIf InStr(1, glbArrayFiltro(indice).campo6, ")", CompareMethod.Text) > 0 Then
                        qtdef = qtdef + 1
                    End If

                    ' "fim" marks the end of the expression and must appear exactly once.
                    If InStr(1, glbArrayFiltro(indice).campo6, "fim", CompareMethod.Text) > 0 Then
                        qtd = qtd + 1
                    End If
                End If
            Next

            If (qtdep <> qtdef) Then
                Call supSMsgBox("Quantidade de parênteses incorreta.", vbExclamation)
                ErroFiltro = True
                Exit Function
            ElseIf merro > 0 And qtd = 0 Then
                Call supSMsgBox("Não foi colocado fim na expressão.", vbExclamation)
                ErroFiltro = True
                Exit Function
            ElseIf (qtd > 1) Then
                Call supSMsgBox("Expressão possui mais de uma condição de fim.", vbExclamation)
                ErroFiltro = True
                Exit Function
            ElseIf merro > 0 And InStr(1, glbArrayFiltro(merro).campo6, "fim", CompareMethod.Text) = 0 Then
                Call supSMsgBox("Expressão não possui fim na última condição.", vbExclamation)
                ErroFiltro = True
                Exit Function
            End If
        End If
    End Function


    ''' <summary>
    ''' Applies the same checks and messages as ErroFiltro, but without the blank-first-row guard.
    ''' It also counts every row up to merro, including rows whose campo1 is empty.
    ''' </summary>
    Private Function ErroSelecao() As Short

        Dim indice As Short
        Dim merro As Short
        Dim qtdef As Short
        Dim qtdep As Short
        Dim qtd As Short

        ErroSelecao = False

        merro = 0
        qtdef = 0
        qtdep = 0
        qtd = 0


        If glbArrayFiltro(VB6ArrayMethods.UBound6(glbArrayFiltro, 1)).campo1 = "" Then
            merro = VB6ArrayMethods.UBound6(glbArrayFiltro, 1) - 1
        Else
            merro = VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
        End If

        For indice = 1 To merro
            If InStr(1, glbArrayFiltro(indice).campo6, "(", CompareMethod.Text) > 0 Then
                qtdep = qtdep + 1
            End If

            If InStr(1, glbArrayFiltro(indice).campo6, "))", CompareMethod.Text) > 0 Then
                qtdef = qtdef + 2
            ElseIf InStr(1, glbArrayFiltro(indice).campo6, ")", CompareMethod.Text) > 0 Then
                qtdef = qtdef + 1
            End If

            If InStr(1, glbArrayFiltro(indice).campo6, "fim", CompareMethod.Text) > 0 Then
                qtd = qtd + 1
            End If
        Next

        If (qtdep <> qtdef) Then
            Call supSMsgBox("Quantidade de parênteses incorreta.", vbExclamation)
            ErroSelecao = True
            Exit Function
        ElseIf merro > 0 And qtd = 0 Then
            Call supSMsgBox("Não foi colocado fim na expressão.", vbExclamation)
            ErroSelecao = True
            Exit Function
        ElseIf (qtd > 1) Then
            Call supSMsgBox("Expressão possui mais de uma condição de fim.", vbExclamation)
            ErroSelecao = True
            Exit Function
        ElseIf merro > 0 And InStr(1, glbArrayFiltro(merro).campo6, "fim", CompareMethod.Text) = 0 Then
            Call supSMsgBox("Expressão não possui fim na última condição.", vbExclamation)
            ErroSelecao = True
            Exit Function
        End If

    End Function


    ''' <summary>
    ''' Removes the selected trgLotacao row by moving each later entry up one slot and shrinking the
    ''' array by one. Example: Rows = 4 and RowIndex = 2 copy entries 3 and 4 into 2 and 3, leaving
    ''' an upper bound of 3. RowIndex 0 means no selection, and nothing changes. Only campo1 and
    ''' campo2 are moved.
    ''' </summary>
    Private Sub excluilinha()
        Dim Indice As Short
        If trgLotacao.RowIndex > 0 Then
            For Indice = trgLotacao.RowIndex + 1 To trgLotacao.Rows
                locMatrizLotacao(Indice - 1).campo1 = locMatrizLotacao(Indice).campo1
                locMatrizLotacao(Indice - 1).campo2 = locMatrizLotacao(Indice).campo2
            Next
            ReDim Preserve locMatrizLotacao(VB6ArrayMethods.UBound6(locMatrizLotacao, 1) - 1)
            ' When the last row is gone, a fresh blank row is added so the grid is never empty.
            ' The exit skips the Rows and Refresh update below.
            If VB6ArrayMethods.UBound6(locMatrizLotacao, 1) = 0 Then
                Call IncluiNovaLinha()
                Exit Sub
            End If
            trgLotacao.Rows = VB6ArrayMethods.UBound6(locMatrizLotacao, 1)
            trgLotacao.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Same shift-and-shrink deletion for trgCargo, moving all three fields of each later entry.
    ''' </summary>
    Private Sub ExcluiLinhaCargo()
        Dim Indice As Short
        If trgCargo.RowIndex > 0 Then
            For Indice = trgCargo.RowIndex + 1 To trgCargo.Rows
                locMatrizCargo(Indice - 1).campo1 = locMatrizCargo(Indice).campo1
                locMatrizCargo(Indice - 1).campo2 = locMatrizCargo(Indice).campo2
                locMatrizCargo(Indice - 1).campo3 = locMatrizCargo(Indice).campo3
            Next
            ReDim Preserve locMatrizCargo(VB6ArrayMethods.UBound6(locMatrizCargo, 1) - 1)
            If VB6ArrayMethods.UBound6(locMatrizCargo, 1) = 0 Then
                Call IncluiNovaLinhaCargo()
                Exit Sub
            End If
            trgCargo.Rows = VB6ArrayMethods.UBound6(locMatrizCargo, 1)
            trgCargo.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Same deletion pattern for trgGrupoCargo over locMatrizCargoGrupo, moving campo1 and campo2.
    ''' </summary>
    Private Sub ExcluiLinhaCargoGrupo()
        Dim Indice As Short
        If trgGrupoCargo.RowIndex > 0 Then
            For Indice = trgGrupoCargo.RowIndex + 1 To trgGrupoCargo.Rows
                locMatrizCargoGrupo(Indice - 1).campo1 = locMatrizCargoGrupo(Indice).campo1
                locMatrizCargoGrupo(Indice - 1).campo2 = locMatrizCargoGrupo(Indice).campo2
            Next
            ReDim Preserve locMatrizCargoGrupo(VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1) - 1)
            If VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1) = 0 Then
                Call IncluiNovaLinhaCargo()
                Exit Sub
            End If
            trgGrupoCargo.Rows = VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)
            trgGrupoCargo.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Moves whole glbArrayFiltro elements rather than single fields. Because this is the array
    ''' that ErroFiltro and ErroSelecao check, deleting a row can change their result.
    ''' </summary>
    Private Sub ExcluiLinhaCondicao()
        Dim Indice As Short
        If trgCondicao.RowIndex > 0 Then
            For Indice = trgCondicao.RowIndex + 1 To trgCondicao.Rows
                glbArrayFiltro(Indice - 1) = glbArrayFiltro(Indice)
            Next
            ReDim Preserve glbArrayFiltro(VB6ArrayMethods.UBound6(glbArrayFiltro, 1) - 1)
            ' Unlike the other deletions, this one does not exit after adding a blank condition.
            ' It goes on to set Rows from the new upper bound and refresh.
            If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) = 0 Then
                Call IncluiLinhaCondicao()
            End If
            trgCondicao.Rows = VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
            trgCondicao.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Deletes the selected trgmatricula row, moving cdMatricula, Sqcontrato and nmFuncionario up
    ''' one slot.
    ''' </summary>
    Private Sub ExcluiLinhaMatricula()
        Dim Indice As Short
        If trgmatricula.RowIndex > 0 Then
            For Indice = trgmatricula.RowIndex + 1 To trgmatricula.Rows
                locMatrizMatricula(Indice - 1).cdMatricula = locMatrizMatricula(Indice).cdMatricula
                locMatrizMatricula(Indice - 1).Sqcontrato = locMatrizMatricula(Indice).Sqcontrato
                locMatrizMatricula(Indice - 1).nmFuncionario = locMatrizMatricula(Indice).nmFuncionario
            Next
            ReDim Preserve locMatrizMatricula(VB6ArrayMethods.UBound6(locMatrizMatricula, 1) - 1)
            If VB6ArrayMethods.UBound6(locMatrizMatricula, 1) = 0 Then
                Call IncluiNovaLinhaMatricula()
                Exit Sub
            End If
            trgmatricula.Rows = VB6ArrayMethods.UBound6(locMatrizMatricula, 1)
            trgmatricula.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Same shift-and-shrink deletion for trgVinculo.
    ''' </summary>
    Private Sub excluiLinhaVinculo()
        Dim Indice As Short
        If trgVinculo.RowIndex > 0 Then
            For Indice = trgVinculo.RowIndex + 1 To trgVinculo.Rows
                locMatrizVinculo(Indice - 1).campo1 = locMatrizVinculo(Indice).campo1
                locMatrizVinculo(Indice - 1).campo2 = locMatrizVinculo(Indice).campo2
            Next
            ReDim Preserve locMatrizVinculo(VB6ArrayMethods.UBound6(locMatrizVinculo, 1) - 1)
            If VB6ArrayMethods.UBound6(locMatrizVinculo, 1) = 0 Then
                Call IncluiNovaLinhaVinculo()
                Exit Sub
            End If
            trgVinculo.Rows = VB6ArrayMethods.UBound6(locMatrizVinculo, 1)
            trgVinculo.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Same shift-and-shrink deletion for trgEntidade.
    ''' </summary>
    Private Sub ExcluiNovaLinhaEntidade()
        Dim Indice As Short
        If trgEntidade.RowIndex > 0 Then
            For Indice = trgEntidade.RowIndex + 1 To trgEntidade.Rows
                locMatrizEntidade(Indice - 1).campo1 = locMatrizEntidade(Indice).campo1
                locMatrizEntidade(Indice - 1).campo2 = locMatrizEntidade(Indice).campo2
            Next
            ReDim Preserve locMatrizEntidade(VB6ArrayMethods.UBound6(locMatrizEntidade, 1) - 1)
            If VB6ArrayMethods.UBound6(locMatrizEntidade, 1) = 0 Then
                Call IncluiNovaLinhaEntidade()
                Exit Sub
            End If
            trgEntidade.Rows = VB6ArrayMethods.UBound6(locMatrizEntidade, 1)
            trgEntidade.Refresh(0)
        End If
    End Sub


    ''' <summary>
    ''' Returns -1 when the checksum of the stored filter PFiltro differs from CalculaCrc(), and 0
    ''' when they match. The checksum is the plain sum of the character codes of the filter code and
    ''' of selected columns of each FiltroCondicao row. Example: PFiltro "12" alone adds 49 + 50 =
    ''' 99. A sum ignores order, so rearranged characters give the same total.
    ''' </summary>
    Private Function FiltroGridAlterado(ByVal PFiltro As String) As Short

        Dim CrcAntigo As Double
        Dim CalculadoCrc As Double
        Dim Indice As Short
        Dim CodigoFiltro As Long

        ' CalculaCrc runs before glbSnapShot is refilled by the query below.
        CrcAntigo = CalculaCrc()
        FiltroGridAlterado = False
        CalculadoCrc = 0
        ' A non-numeric PFiltro returns 0 right away. This also means only digits are ever
        ' concatenated into the SQL text.
        If Not Long.TryParse(PFiltro, CodigoFiltro) Then Exit Function
        If Not supCreateRecordset("SELECT * FROM FiltroCondicao" & " Where FiltroCondicao.cdFiltro = " & PFiltro & " ORDER BY FiltroCondicao.nrSequencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        For Indice = 1 To VB6Methods.Len6(PFiltro)
            CalculadoCrc = CalculadoCrc + Asc(Mid(PFiltro, Indice, 1))
        Next

        While Not glbSnapShot.EOF
            For Indice = 1 To VB6Methods.Len6(glbSnapShot("cdCampo").Value)
                CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("cdCampo").Value, Indice, 1))
            Next
            For Indice = 1 To VB6Methods.Len6(glbSnapShot("dsCampo").Value)
                CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("dsCampo").Value, Indice, 1))
            Next
            ' A cdVerba of zero or less adds nothing. A positive value is summed over its digit
            ' characters through the implicit string conversion that Option Strict Off permits.
            If (glbSnapShot("cdVerba").Value > 0) Then
                For Indice = 1 To VB6Methods.Len6(glbSnapShot("cdVerba").Value)
                    CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("cdVerba").Value, Indice, 1))
                Next
            End If
            For Indice = 1 To VB6Methods.Len6(glbSnapShot("dsOperadorMatematico").Value)
                CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("dsOperadorMatematico").Value, Indice, 1))
            Next
            For Indice = 1 To VB6Methods.Len6(glbSnapShot("dsConteudo").Value)
                CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("dsConteudo").Value, Indice, 1))
            Next
            For Indice = 1 To VB6Methods.Len6(glbSnapShot("dsOperadorLogico").Value)
                CalculadoCrc = CalculadoCrc + Asc(Mid(glbSnapShot("dsOperadorLogico").Value, Indice, 1))
            Next

            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        ' Returns -1 and 0, the VB values of True and False, so callers can test the Short result
        ' as a Boolean.
        If CrcAntigo <> CalculadoCrc Then FiltroGridAlterado = -1 Else FiltroGridAlterado = 0
    End Function

End Class
