' Handles the events of three grids on a selection controller: a job-group grid, a lotação or
' indicator-sequence grid, and a matrícula grid. Each grid's rows live in a local array
' (locMatrizCargoGrupo, locMatrizLotacao, locMatrizMatricula). Fetch handlers read these arrays
' for display, and CellValidate handlers write them after checking for duplicates and looking up
' descriptions. Button clicks load the shared glb lookup globals, call supConsultaTabela or the
' matrícula and contract searches, and copy the pick back into the grid through glbItemSelect or
' glbCdMatricula and glbSqContrato. The lotação grid changes with optLotacao and with the
' dadosSelecaoFuncionario flags, which choose between the accounting (IC) organogram view and the
' plain Lotacao table.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary

Partial Public Class clrSeleciona
    Inherits SUControlador



    '   Variaveis do tree GrupoCargo
    ''' <summary>
    ''' supConsultaTabela reads its table, columns, SQL and connection from the glb globals, so all
    ''' of them must be set before the call.
    ''' </summary>
    Public Sub trgGrupoCargo_ButtonClick()
        Try

            ' Only column 1, the group code, configures a lookup here.
            Select Case trgGrupoCargo.ColumnIndex
                Case 1
                    glbTituloConsulta = "Grupo Cargo"
                    glbNomeTabela = "CargoGrupo"
                    ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel lists: field
                    ' cdCargoGrupo is shown under "Grupo" with width 6, and dsCargoGrupo under
                    ' "Descrição" with width 30.
                    glbCampo = "[cdCargoGrupo][dsCargoGrupo]"
                    glbNomeColunas = "[Grupo][Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdCargoGrupo"
                    glbSQL = "Select * from CargoGrupo "
                    glbSQL = glbSQL + " order by dsCargoGrupo"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
            End Select

            Call supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was picked, and supTGItemSelect copies it into
            ' the grid. glbItemSelect is then cleared so that a later handler does not see a stale
            ' pick.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgGrupoCargo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid asks for each cell's text on demand. Row indexes locMatrizCargoGrupo directly;
    ''' column 1 shows campo1, the code, and column 2 shows campo2, the description, both trimmed.
    ''' </summary>
    Public Sub trgGrupoCargo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try

            Select Case Col
                Case 1
                    Value = Trim$(locMatrizCargoGrupo(Row).campo1)

                Case 2
                    Value = Trim$(locMatrizCargoGrupo(Row).campo2)

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgGrupoCargo_Enter()
        Try

            ' Shared focus handling; every grid in this file routes its Enter event the same way.
            Call supTGGotFocus(trgGrupoCargo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgGrupoCargo_RowInsert(ByVal Row As Integer)
        Try

            ' The new row is added to the backing array, not just to the grid.
            Call IncluiLinhaCargoGrupo()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgGrupoCargo_RowDelete(ByVal Row As Integer)
        Try

            ' Removes the row from locMatrizCargoGrupo so the array stays aligned with the grid
            ' rows.
            Call ExcluiLinhaCargoGrupo()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel = True keeps the user in the cell. A code is accepted only when no other row holds
    ''' the same numeric value and BuscaDescricao finds a description for it.
    ''' </summary>
    Public Sub trgGrupoCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            ' When the group frame is hidden, the options are reset and no validation runs.
            If fraGrupoCargo.Visible = False Then
                Call Limpa_Options()
                Exit Sub
            End If

            Dim i As Short
            Select Case Col

                Case 1


                    If Value = "" Then

                        ' Clearing the code on any row before the array's upper bound deletes that
                        ' row. On the last row it falls through, and "" is stored in campo1.
                        If Row < VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1) Then

                            Cancel = False
                            Call ExcluiLinhaCargoGrupo()
                            Exit Sub
                        End If
                    Else
                        ' The array is scanned from index 1. Skipping i = Row stops the edited row
                        ' from matching itself.
                        For i = 1 To VB6ArrayMethods.UBound6(locMatrizCargoGrupo, 1)
                            ' The comparison uses Val, so "05" typed while another row holds "5"
                            ' gives 5 = 5 and is rejected as a duplicate.
                            If Val(locMatrizCargoGrupo(i).campo1) = Val(Value) And i <> Row Then

                                Call supSMsgBox("Grupo já informado.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                Cancel = True
                                Exit Sub
                            End If

                        Next

                        ' The description is written into the row before the check. An unknown
                        ' code therefore leaves campo2 empty and cancels the edit.
                        locMatrizCargoGrupo(Row).campo2 = BuscaDescricao("CargoGrupo", Value, "cdCargoGrupo", "dsCargoGrupo", "")
                        If locMatrizCargoGrupo(Row).campo2 = "" Then
                            Call supSMsgBox("Grupo não cadastrado.", vbExclamation + vbOKOnly + vbDefaultButton1)
                            Cancel = True
                            Exit Sub
                        End If


                        ' Redraws the grid so that column 2 shows the description just stored.
                        Call trgGrupoCargo.Refresh(0)


                    End If
                    ' campo1 is written only after every check passes, and it keeps the text as
                    ' typed rather than its Val form.
                    locMatrizCargoGrupo(Row).campo1 = Value

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    '
    '   Variaveis do trgLotacao
    '


    '   Variaveis do trgmatricula
    Public Sub trgLotacao_CellChange()
        Try

            ' Shared cell-change handling for the lotação grid.
            Call supTGCellChange(trgLotacao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub TrgLotacao_click()
        Try
            ' A click on column 2, the description, sends the cursor back to column 1, so only the
            ' code is edited by hand.
            Select Case Me.trgLotacao.ColumnIndex
                Case 2
                    Me.trgLotacao.ColumnIndex = 1
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds in glbSQL the IC organogram query for the current organogram, exercise year and
    ''' level, the same filter used in trgLotacao_ButtonClick.
    ''' </summary>
    Private Sub MontaSelectIntegracaoContabil()


        'Monta SELECT com as informações da IC 

        glbSQL = "Select cdLotacao, nmLotacao ,cdLocalContabil from ICLotacaoOrganograma LO where LO.cdOrganograma = " & Val(Me.mskcdOrganograma.Text)
        ' The year comes from formatting mskDtDe's text as "YYYY" and applying Val, so a date in
        ' 2023 filters NrAnoExercicio = 2023.
        glbSQL = glbSQL & " AND LO.NrAnoExercicio = " & Val(VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0))
        glbSQL = glbSQL & " AND LO.nrNivel =" & Val(Me.mskCdNivel0.Text)


    End Sub

    Public Sub trgLotacao_ButtonClick()

        Try

            ' Only column 1 has a lookup; any other column leaves the handler before
            ' supConsultaTabela is reached.
            Select Case Me.trgLotacao.ColumnIndex
                Case 1
                    If Me.optLotacao.Value = True Then
                        ' In lotação mode no lookup opens until a level code is filled in.
                        If Me.mskCdNivel0.Text = "" Then Exit Sub
                        glbTituloConsulta = "Lotação"
                        glbNomeTabela = "Lotacao"
                        ' Level "7" adds the cdLocalContabil column, width 5, to the list. Other
                        ' levels list only the code and the name.
                        If Me.mskCdNivel0.Text = "7" Then
                            glbCampo = "[cdLotacao][nmLotacao][cdLocalContabil]"
                            glbNomeColunas = "[Código] [Descrição] [Local Contábil] "
                            glbTamanhoColunas = "30 60 5"
                        Else
                            glbCampo = "[cdLotacao][nmLotacao]"
                            glbNomeColunas = "[Código] [Descrição]"
                            glbTamanhoColunas = "30 60"
                        End If
                        glbRetorno = "cdLotacao"
                        ' inBloqueiaOrganogramaQuebra takes precedence and filters the IC view by
                        ' organogram, year and level. For level 7 it also keeps only rows whose
                        ' local contábil exists in ICLocalContabil for the same year and month.
                        If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra Then
                            glbSQL = "Select cdLotacao, nmLotacao ,cdLocalContabil from ICLotacaoOrganograma LO where LO.cdOrganograma = " & Val(Me.mskcdOrganograma.Text)
                            glbSQL = glbSQL & " AND LO.NrAnoExercicio = " & Val(VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0))
                            glbSQL = glbSQL & " AND LO.nrNivel =" & Val(Me.mskCdNivel0.Text)
                            If Me.mskCdNivel0.Text = "7" Then
                                glbSQL = glbSQL & " AND Exists (Select 1 from ICLocalContabil LC"
                                glbSQL = glbSQL & "              Where LC.nrAnoExercicio = LO.nrAnoExercicio"
                                glbSQL = glbSQL & "                And LC.nrMesExercicio = LO.nrMesExercicio"
                                glbSQL = glbSQL & "                And LC.cdLocalContabil = LO.cdLocalContabil)"
                            End If

                        Else


                            ' In this Else, inBloqueiaOrganogramaQuebra is already False, so only
                            ' inMostraOrganogramaContabil decides. It uses the same IC query
                            ' without the ICLocalContabil check.
                            If dadosSelecaoFuncionario.inMostraOrganogramaContabil And (dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False) Then

                                glbSQL = "Select cdLotacao, nmLotacao ,cdLocalContabil from ICLotacaoOrganograma LO where LO.cdOrganograma = " & Val(Me.mskcdOrganograma.Text)
                                glbSQL = glbSQL & " AND LO.NrAnoExercicio = " & Val(VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0))
                                glbSQL = glbSQL & " AND LO.nrNivel =" & Val(Me.mskCdNivel0.Text)

                            Else

                                glbSQL = "Select cdLotacao, nmLotacao from Lotacao where cdOrganograma = " & Val(Me.mskcdOrganograma.Text)
                                ' Organogram codes above 100 filter on the nrNivel column. Lower
                                ' codes match cdLotacao against a LIKE pattern from Monta_Lotacao:
                                ' organogram "150" with level "3" adds " and nrNivel =3", while
                                ' organogram "20" uses the pattern.
                                If Val(Me.mskcdOrganograma.Text) > 100 Then
                                    glbSQL = glbSQL & " and nrNivel =" & Val(Me.mskCdNivel0.Text)
                                Else
                                    glbSQL = glbSQL & " and cdLotacao like '" & Monta_Lotacao(Me.mskcdOrganograma.Text, Me.mskCdNivel0.Text) & "'"
                                End If
                            End If
                        End If

                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    Else

                        ' With optLotacao off, mskCdNivel0 holds an indicator code instead of a
                        ' level, and the lookup lists that indicator's sequences.
                        glbTituloConsulta = "Sequência Indicador"
                        glbNomeTabela = "IndicadorFuncionalSequencia"
                        glbCampo = "[nrSequencia] @[dsSequencia]"
                        glbNomeColunas = "[Código] [Descrição]"
                        glbTamanhoColunas = "7 30"
                        glbRetorno = "nrSequencia"
                        glbSQL = "Select nrSequencia, dsSequencia from IndicadorFuncionalSequencia "
                        glbSQL = glbSQL & " where cdIndicador =" & Val(Me.mskCdNivel0.Text)
                        glbSQL = glbSQL + " order by dsSequencia"
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If

                Case Else
                    Exit Sub
            End Select
            Call supConsultaTabela("NOVACONSULTA", Nothing)
            ' The same hand-back as the group grid: copy the pick into the grid, press TAB, then
            ' clear glbItemSelect.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgLotacao)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try

            Select Case Col
                Case 1
                    ' The code is shown through a mask. The IC mask for organogram and year is
                    ' used when inBloqueiaOrganogramaQuebra is set and a year is present, or when
                    ' only inMostraOrganogramaContabil is set.
                    If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And Trim(VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0)) <> "" Then
                        Value = supEditaMascara(Trim$(locMatrizLotacao(Row).campo1), ProcuraMascaraLotacaoIC(mskcdOrganograma.Text, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0)))
                    ElseIf dadosSelecaoFuncionario.inMostraOrganogramaContabil And (dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False) Then
                        Value = supEditaMascara(Trim$(locMatrizLotacao(Row).campo1), ProcuraMascaraLotacaoIC(mskcdOrganograma.Text, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0)))
                    Else
                        ' Also reached when inBloqueiaOrganogramaQuebra is set but the date gives
                        ' an empty year; both IC branches then fail, and the plain organogram mask
                        ' applies.
                        Value = supEditaMascara(Trim$(locMatrizLotacao(Row).campo1), ProcuraMascaraLotacao(Me.mskcdOrganograma.Text))
                    End If
                Case 2
                    If Me.optLotacao.Value = True Then
                        ' In this case the name is looked up again through
                        ' ProcuraLotacaoOrganogramaIC, with an empty level, on every fetch instead
                        ' of being read from campo2.
                        If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And Trim(VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0)) <> "" Then
                            Value = ProcuraLotacaoOrganogramaIC(mskcdOrganograma.Text, Trim$(locMatrizLotacao(Row).campo1), VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0), "")
                        Else
                            Value = Trim$(locMatrizLotacao(Row).campo2)
                        End If
                    Else
                        Value = Trim$(locMatrizLotacao(Row).campo2)
                    End If

            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgLotacao_Enter()
        Try

            Call supTGGotFocus(trgLotacao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgLotacao_RowInsert(ByVal Row As Integer)
        Try

            Call IncluiNovaLinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgLotacao_RowDelete(ByVal Row As Integer)
        Try

            Call excluilinha()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try
            Dim vColOut As Short
            ' When supValidaCampo fails, the handler returns with Cancel untouched.
            If supValidaCampo(trgLotacao) = False Then
                Exit Sub
            End If
            If fraOrganograma.Visible = False Then
                Call Limpa_Options()
                Exit Sub
            End If

            Dim i As Short
            Select Case Col
                Case 1
                    ' The stored code is compared with the unmasked input; if they are equal,
                    ' nothing changed and the lookups are skipped.
                    If locMatrizLotacao(Row).campo1 = supTiraMascara(Value, vColOut) Then Exit Sub
                    If Value = "" Then
                        ' The same last-row rule as the group grid: an empty code deletes every
                        ' row except the one at the upper bound.
                        If Row < VB6ArrayMethods.UBound6(locMatrizLotacao, 1) Then

                            Cancel = False
                            Call excluilinha()
                            Exit Sub
                        End If
                    Else
                        If Me.optLotacao.Value = True Then

                            ' In lotação mode the input is padded with "0" up to the organogram
                            ' mask, cut to the length of Monta_Lotacao's pattern. A partial code
                            ' therefore reaches full level width before the duplicate check and
                            ' the lookups.
                            Value = supCompletaMascara(Value, Left(ProcuraMascaraLotacao(Me.mskcdOrganograma.Text), VB6Methods.Len6(Monta_Lotacao(Me.mskcdOrganograma.Text, Me.mskCdNivel0.Text))), "0")
                        End If
                        ' Codes are compared as trimmed strings, not through Val, so any padding
                        ' above must already have been applied.
                        For i = 1 To VB6ArrayMethods.UBound6(locMatrizLotacao, 1)
                            If locMatrizLotacao(i).campo1 = Trim$(Value) And i <> Row Then
                                If Me.optLotacao.Value = True Then
                                    Call supSMsgBox("Lotação já informada.", vbExclamation + vbOKOnly + vbDefaultButton1)

                                Else

                                    Call supSMsgBox("Sequência já informada.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                End If
                                Cancel = True
                                Exit Sub
                            End If

                        Next
                        ' The lookup source follows the same flag order as the button lookup. The
                        ' IC lookups also pass the year and level, and an empty result means the
                        ' lotação is not registered.
                        If Me.optLotacao.Value = True Then
                            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra Then
                                If ProcuraLotacaoOrganogramaIC(mskcdOrganograma.Text, Value, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0), Me.mskCdNivel0.Text) = "" Then
                                    Call supSMsgBox("Lotação não cadastrada.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    locMatrizLotacao(Row).campo2 = ProcuraLotacaoOrganogramaIC(mskcdOrganograma.Text, Value, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0), Me.mskCdNivel0.Text)
                                End If

                            ElseIf dadosSelecaoFuncionario.inMostraOrganogramaContabil And (dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False) Then
                                If ProcuraLotacaoOrganogramaIC(mskcdOrganograma.Text, Value, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0), Me.mskCdNivel0.Text) = "" Then
                                    Call supSMsgBox("Lotação não cadastrada.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                    Cancel = True
                                    Exit Sub
                                Else
                                    locMatrizLotacao(Row).campo2 = ProcuraLotacaoOrganogramaIC(mskcdOrganograma.Text, Value, VB6Methods.Format6(Me.mskDtDe.FormattedText, "YYYY", 0, 0), Me.mskCdNivel0.Text)
                                End If

                            Else
                                ' The plain table also requires the trimmed code to be exactly as
                                ' long as the level pattern. A code from another level is reported
                                ' as "Lotação inválida" before any lookup.
                                If VB6Methods.Len6(Trim$(Value)) <> VB6Methods.Len6(Monta_Lotacao(Me.mskcdOrganograma.Text, Me.mskCdNivel0.Text)) Then

                                    Call supSMsgBox("Lotação inválida.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                    Cancel = True
                                    Exit Sub
                                End If
                                If ProcuraLotacaoOrganograma(mskcdOrganograma.Text, Value) = "" Then
                                    Call supSMsgBox("Lotação não cadastrada.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                    Cancel = True
                                    Exit Sub
                                End If

                                locMatrizLotacao(Row).campo2 = ProcuraLotacaoOrganograma(mskcdOrganograma.Text, Value)

                            End If
                        Else
                            ' glbParametro is reused to carry the sequence description, which
                            ' replaces whatever it held before.
                            glbParametro = BuscaSequenciaIndicador(Val(Me.mskCdNivel0.Text), Value)
                            If glbParametro = "" Then

                                Call supSMsgBox("Sequência não cadastrada.", vbExclamation + vbOKOnly + vbDefaultButton1)
                                Cancel = True
                                Exit Sub
                            Else
                                locMatrizLotacao(Row).campo2 = glbParametro
                            End If
                        End If
                        ' Redraws the grid so the new description appears in column 2.
                        Call trgLotacao.Refresh(0)
                        Call trgLotacao.Refresh(0)
                    End If
                    ' Lotação mode stores Value, padded when it is non-empty. Sequence mode stores
                    ' an empty entry on the last row as code "0" with the description "Todas".
                    If Me.optLotacao.Value = True Then
                        locMatrizLotacao(Row).campo1 = Value
                    Else
                        If Trim$(Value) = "" Then
                            locMatrizLotacao(Row).campo1 = "0"
                            locMatrizLotacao(Row).campo2 = "Todas"
                        Else
                            locMatrizLotacao(Row).campo1 = Value

                        End If
                    End If
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgmatricula_Click()
        Try
            Select Case Me.trgmatricula.ColumnIndex
                Case 2
                    ' Column 2 can be entered only after the row has a matrícula, and column 3
                    ' always sends the cursor back to column 1.
                    If locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula = "" Then
                        Me.trgmatricula.ColumnIndex = 1
                    End If

                Case 3
                    Me.trgmatricula.ColumnIndex = 1

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgMatricula_ButtonClick()

        Try

            Select Case Me.trgmatricula.ColumnIndex
                Case 1
                    ' These globals are cleared so that only what the search leaves in them is
                    ' read afterwards.
                    glbCdMatricula = ""
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbnmFuncionario = ""
                    glbnmFuncionario = ""
                    Call Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")
                    If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                        ' The matrícula is shown as digits, a hyphen and one final digit:
                        ' "1234567" becomes "123456-7".
                        Me.trgmatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)

                        Me.trgmatricula.ColumnIndex = 1
                        SendKeys("{TAB}", False)

                        Me.trgmatricula.Refresh(Me.trgmatricula.RowIndex)

                    End If
                Case 2

                    ' The hyphen is removed by joining everything except the last two characters
                    ' with the last character: "123456-7" gives "123456" plus "7", which is
                    ' "1234567".
                    If InStr(locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula, "-") Then
                        glbCdMatricula = Mid(locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula, 1, VB6Methods.Len6(locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula) - 2) & Mid(locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula, VB6Methods.Len6(locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula), 1)
                    Else
                        glbCdMatricula = locMatrizMatricula(Me.trgmatricula.RowIndex).cdMatricula
                    End If
                    glbSqContrato = 0
                    GlbDarExitSub = ""
                    glbParametro = glbCdMatricula
                    ' The contract search receives the matrícula through glbParametro, and
                    ' glbSqContrato is read afterwards as the chosen contract.
                    Call Objeto_cmdBotaoConsultaContrato(Me.Form)

                    glbItemSelect = glbSqContrato
                    glbParametro = "0"
                    glbParametro1 = "0"
                    ' An empty result sets GlbDarExitSub to "S" and leaves the row unchanged.
                    ' Otherwise the contract number goes into the row's Sqcontrato field and into
                    ' the cell text.
                    If glbItemSelect <> "" Then
                        glbSqContrato = glbItemSelect
                        GlbDarExitSub = ""
                    Else
                        glbSqContrato = 0
                        GlbDarExitSub = "S"
                    End If
                    If GlbDarExitSub = "" Then

                        locMatrizMatricula(Me.trgmatricula.RowIndex).Sqcontrato = glbSqContrato


                        Me.trgmatricula.Text = glbSqContrato

                        Me.trgmatricula.Refresh(Me.trgmatricula.RowIndex)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
