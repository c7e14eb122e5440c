' Event handlers and helpers for a form that edits salary ranges (faixas) inside a salary
' structure, one hierarchical level at a time. MoveTela copies the structure's code mask into
' glfMascara and records its last level in glfUltimoNivel. LeNivel later cuts that mask down to
' the chosen level, so a structure must be loaded before a level is processed. mskcdNivel_Leave
' uses the level to decide which grid columns and extra fields are shown, and then loads the grid.
' The grid callbacks read and write the shared glfArrayFaixa array, and the glf* fields, including
' the loop counter glfContador, are shared across these methods.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID
Imports VBLibrary

Partial Public Class clrSalarioFaixa
    Inherits SUControlador

    ''' <summary>
    ''' Resolves the typed level into a description and, for a positive level, into mask strings.
    ''' glfMascaraN receives the mask prefix up to that level. glfMascaraNivel receives only that
    ''' level's own segment, with X replaced by 0. If the query fails, the description is left
    ''' unchanged and mskcdNivel_Leave reports the level as not registered.
    ''' </summary>
    Private Sub LeNivel()
        Dim wvarFaixaSalarial As String

        ' A level of zero or less stands for the whole structure, so every level name is listed
        ' and the full mask is kept.
        If Val(mskcdnivel.Text) <= 0 Then
            If supCreateRecordset("SELECT * " & vbNewLine _
                                & "                FROM SalarioEstruturaNivel " & vbNewLine _
                                & "                WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) _
                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.WorkArea_ForwardOnly, glbPlataforma, snpSalarioEstruturaNivel) Then
                mskcdnivel.Description = ""
                Try
                    With snpSalarioEstruturaNivel
                        If Not (.EOF) Then
                            ' MoveLast then MoveFirst forces the DAO recordset to count all rows,
                            ' so RecordCount covers every level before the loop.
                            .MoveLast()
                            .MoveFirst()
                            For glfContador = 1 To .RecordCount
                                ' Joins names with "/", for example three levels become "A/B/C".
                                If glfContador <> 1 Then
                                    mskcdnivel.Description = mskcdnivel.Description & "/"
                                End If
                                mskcdnivel.Description = mskcdnivel.Description & Trim(!dsNivelSalarial.Value)
                                .MoveNext()
                            Next
                        End If
                    End With
                Finally
                    snpSalarioEstruturaNivel.Close()
                End Try
                ' The Exit Sub skips the mask slicing below, which only applies to a specific
                ' level.
                glfMascaraN = glfMascara
                Exit Sub
            End If
        ElseIf supCreateRecordset("SELECT " & vbNewLine _
                            & "                dsNivelSalarial " & vbNewLine _
                            & "            FROM SalarioEstruturaNivel " & vbNewLine _
                            & "            WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " " & vbNewLine _
                            & "                AND cdNivelSalarial = " & Val(mskcdnivel.Text) _
                            , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.WorkArea_ForwardOnly, glbPlataforma, snpSalarioEstruturaNivel) Then
            mskcdnivel.Description = ""
            Try
                With snpSalarioEstruturaNivel
                    If Not (.EOF) Then
                        mskcdnivel.Description = mskcdnivel.Description & !dsNivelSalarial.Value
                    End If
                End With
            Finally
                snpSalarioEstruturaNivel.Close()
            End Try
            ' Copies mask characters until the Nth "." is reached, where N is the level, and stops
            ' at the first character that is neither X nor ".". With mask "XX.XXX.XX" and level 2,
            ' glfNovoTexto becomes "XX.XXX", and with level 1 it becomes "XX".
            glfConta = 0
            glfNovoTexto = ""
            For glfContador = 1 To 47
                If glfConta = Val(mskcdnivel.Text) Then
                    Exit For
                End If
                If Mid(glfMascara, glfContador, 1) = "X" Then
                    glfNovoTexto = Trim(glfNovoTexto & "X")
                ElseIf Mid(glfMascara, glfContador, 1) = "." Then
                    glfConta = glfConta + 1
                    If glfConta = Val(mskcdnivel.Text) Then
                        Exit For
                    End If
                    glfNovoTexto = Trim(glfNovoTexto & ".")
                Else
                    Exit For
                End If
            Next
            glfMascaraN = glfNovoTexto
            wvarFaixaSalarial = glfNovoTexto

            ' Each pass drops everything up to the first ".". Once no "." is left, InStr returns 0
            ' and Mid starts at 1, so the string stays the same. "XX.XXX" at level 2 gives "XXX",
            ' so glfMascaraNivel is "000".
            For glfContador = 1 To mskcdnivel.Text
                wvarFaixaSalarial = Mid(wvarFaixaSalarial, InStr(1, wvarFaixaSalarial, ".") + 1, VB6Methods.Len6(wvarFaixaSalarial))
            Next
            glfMascaraNivel = Replace(wvarFaixaSalarial, "X", "0")
        End If

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. The structure and the cargo-faixa array are cleared only
    ''' when no level is typed, so clearing with a level set keeps the current structure.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            If Val(mskcdnivel.Text) = 0 Then
                mskcdEstrutura.Clear()
                ReDim glfArrayCargoFaixa(0)
            End If
            mskcdnivel.Clear()
            txtcdLotacao.Clear()

            ' The grid is emptied and one blank row is added back, so glfArrayFaixa and the grid
            ' row count start in step.
            ReDim glfArrayFaixa(0)
            TrgLotacao.Rows = 0
            TrgLotacao.Refresh(0)
            IncluiNovaLinha()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdEstrutura.Enabled = True
            mskcdnivel.Enabled = True
            txtcdLotacao.Enabled = True

            ' Column 4 and the last-level fields are hidden again until mskcdNivel_Leave shows
            ' them for the last level.
            TrgLotacao.ColumnVisible(4) = False

            mskcdIndicador.Clear()
            txtnrHorasReferencia.Clear()
            mskDataValidade.Clear()

            txtnrHorasReferencia.Visible = False
            mskDataValidade.Visible = False
            mskcdIndicador.Visible = False

            mskCdMotivoReajuste.Clear()
            mskCdMotivoReajuste.Visible = False

            txtcdLotacao.Visible = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            picAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            glbRelatorioCancelado = False
            glfPodeFecharForm = True
            glfMascaraNivel = ""
            glfcdIndicador = 0
            glfnrHorasReferencia = 0
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the structure field from the open snpEstrutura row. Its description becomes the
    ''' structure name, then the mask of X and "." characters, then every level name joined by "/".
    ''' </summary>
    Private Sub MoveTela()
        mskcdEstrutura.Description = snpEstrutura!dsEstruturaSalarial.Value
        glfMascara = snpEstrutura!dsMascara.Value
        glfNovoTexto = ""
        ' Stops at the first character that is neither X nor ".", so only the code pattern reaches
        ' the description.
        For glfContador = 1 To 47
            If Mid(snpEstrutura!dsMascara.Value, glfContador, 1) = "X" Then
                glfNovoTexto = Trim(glfNovoTexto & "X")
            ElseIf Mid(snpEstrutura!dsMascara.Value, glfContador, 1) = "." Then
                glfNovoTexto = Trim(glfNovoTexto & ".")
            Else
                Exit For
            End If
        Next
        ' The value supTiraMascara leaves in glfRetorno becomes glfUltimoNivel, which
        ' mskcdNivel_Leave compares with the typed level to detect the last level.
        glfTeste = supTiraMascara(snpEstrutura!dsMascara.Value, glfRetorno)
        glfUltimoNivel = glfRetorno
        If supCreateRecordset("SELECT * " & vbNewLine _
                            & "            FROM SalarioEstruturaNivel " & vbNewLine _
                            & "            WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) _
                            , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.WorkArea_ForwardOnly, glbPlataforma, snpSalarioEstruturaNivel) Then
            mskcdEstrutura.Description = mskcdEstrutura.Description & "   -   " & glfNovoTexto & "   -   "
            Try
                With snpSalarioEstruturaNivel
                    If Not (.EOF) Then
                        ' Same MoveLast/MoveFirst step as in LeNivel, so RecordCount is complete.
                        .MoveLast()
                        .MoveFirst()
                        For glfContador = 1 To .RecordCount
                            If glfContador <> 1 Then
                                mskcdEstrutura.Description = mskcdEstrutura.Description & "/"
                            End If
                            mskcdEstrutura.Description = mskcdEstrutura.Description & Trim(!dsNivelSalarial.Value)
                            .MoveNext()
                        Next
                    End If
                End With
            Finally
                snpSalarioEstruturaNivel.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The structure code is required. LeituraEstrutura is expected to fill the Description, so an
    ''' empty Description after it means the structure does not exist.
    ''' </summary>
    Public Sub mskcdEstrutura_Leave()
        Try
            If Not supValidaCampo(mskcdEstrutura) Then
                Exit Sub
            End If

            If mskcdEstrutura.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskcdEstrutura)
                Exit Sub
            End If

            LeituraEstrutura()

            If Trim(mskcdEstrutura.Description) = "" Then
                supSMsgBox("Estrutura não cadastrada.", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdEstrutura)
                Exit Sub
            Else
                ' Once a valid structure is loaded, its field is locked, so changing structure
                ' requires Limpa_form with no level typed.
                CarregaCargoFaixa(Val(mskcdEstrutura.Text))
                mskcdEstrutura.Enabled = False
                sbbButtonBar.Buttons("Imprime").Enabled = True
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Code 0 means no indicator and is accepted with an empty description. Any other code must
    ''' resolve through BuscaIndicador.
    ''' </summary>
    Public Sub mskcdIndicador_Leave()
        Try
            If Not supValidaCampo(mskcdIndicador) Then
                Exit Sub
            End If

            If Val(mskcdIndicador.Text) = 0 Then
                mskcdIndicador.Description = ""
                Exit Sub
            End If

            mskcdIndicador.Description = BuscaIndicador(mskcdIndicador.Text)

            If mskcdIndicador.Description = "" Then
                supSMsgBox("Indicador Econômico não cadastrado.", 48)
                supVoltaCampo(mskcdIndicador)
            End If
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdMotivoReajuste_Leave()
        With mskCdMotivoReajuste
            Try
                If Not supValidaCampo(mskCdMotivoReajuste) Then
                    Exit Sub
                End If

                LeituraMotivoReajuste()

                ' Code 0 is allowed without a description, and only a non-zero code that is not
                ' found is rejected.
                If mskCdMotivoReajuste.Description = "" And Val(mskCdMotivoReajuste.Text) <> 0 Then
                    supSMsgBox("Motivo da Evolução não cadastrado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCdMotivoReajuste)
                End If
            Catch objError As Exception
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub

    Public Sub mskcdNivel_Leave()
        With mskcdnivel
            Try
                If Not supValidaCampo(mskcdnivel) Then
                    Exit Sub
                End If

                ' Leaving the level toward chkVerifica skips all processing, so that checkbox can
                ' be reached without triggering the lookup.
                If MyBase.Form.ActiveControl6 Is chkVerifica Then
                    Exit Sub
                End If

                LeNivel()

                If Trim(mskcdnivel.Description) = "" Then
                    supSMsgBox("Nível não cadastrado.", 48)
                    supVoltaCampo(mskcdnivel)
                Else
                    ' For an empty level, or a level of 1 or less, the caption is changed to
                    ' "Nível Anterior:". Other levels keep whatever caption is already set.
                    If Trim(mskcdnivel.Text) <> "" Then
                        If Val(mskcdnivel.Text) <= 1 Then
                            txtcdLotacao.Caption = "Nível Anterior:"
                        End If
                    Else
                        txtcdLotacao.Caption = "Nível Anterior:"
                    End If

                    ' Column 9 and the salary-type load only apply to level "1". The comparison is
                    ' on the trimmed text, so "01" does not match.
                    If Trim(mskcdnivel.Text) = "1" Then
                        TrgLotacao.ColumnVisible(9) = True
                        subCarregaTipoSalario()

                    Else
                        TrgLotacao.ColumnVisible(9) = False
                    End If

                    If Trim(mskcdnivel.Text) <> "" Then
                        ' A text comparison with glfUltimoNivel, for the deepest level of the
                        ' structure. Only at that level are the value columns 4 to 7 and the
                        ' hours, validity date, indicator and adjustment-reason fields shown.
                        If mskcdnivel.Text = glfUltimoNivel Then
                            TrgLotacao.ColumnVisible(4) = True
                            TrgLotacao.ColumnVisible(5) = True
                            TrgLotacao.ColumnVisible(6) = True
                            TrgLotacao.ColumnVisible(7) = True
                            txtnrHorasReferencia.Visible = True
                            mskDataValidade.Visible = True
                            mskcdIndicador.Visible = True
                            mskCdMotivoReajuste.Visible = True
                        Else
                            TrgLotacao.ColumnVisible(4) = False
                            TrgLotacao.ColumnVisible(5) = False
                            TrgLotacao.ColumnVisible(6) = False
                            TrgLotacao.ColumnVisible(7) = False
                            txtnrHorasReferencia.Visible = False
                            mskDataValidade.Visible = False
                            mskcdIndicador.Visible = False
                            mskCdMotivoReajuste.Description = ""
                            mskCdMotivoReajuste.Visible = False

                        End If
                    Else
                        TrgLotacao.ColumnVisible(4) = True
                        txtnrHorasReferencia.Visible = False
                        mskDataValidade.Visible = False
                        mskcdIndicador.Visible = False

                    End If

                    ' Levels 0 and 1 have no previous level to pick, so the grid is filled at once
                    ' by leLotacao. Deeper levels first require the previous-level code in
                    ' txtcdLotacao.
                    If Val(mskcdnivel.Text) = 1 Or Val(mskcdnivel.Text) = 0 Then
                        txtcdLotacao.Clear()
                        txtcdLotacao.Visible = False
                        leLotacao()
                        picAviso.Visible = False
                        cmdCancelaProcesso.Visible = False
                    Else
                        txtcdLotacao.Visible = True
                        supVoltaCampo(txtcdLotacao)
                    End If

                End If

            Catch objError As Exception
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub

    Public Sub mskDataValidade_Leave()
        With mskDataValidade
            Try
                If Not supValidaCampo(mskDataValidade) Then
                    Exit Sub
                End If

                If Not ValidaData_Suplementar(mskDataValidade, "", True) Then
                    Exit Sub
                End If
            Catch objError As Exception
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Moves the passed code one level up the mask, then reports whether a SalarioFaixa row with
    ''' that parent code exists in the current structure. The argument is ByRef, so the caller's
    ''' variable holds the parent code afterwards.
    ''' </summary>
    Private Function ProcuraOrgaoPai(ByRef PtxtCdLotacao As Object) As Boolean

        Dim snp As DAORecordset

        PtxtCdLotacao = supDesceNivelMascara(PtxtCdLotacao, glfMascara)

        If Not supCreateRecordset("SELECT * " & vbNewLine _
                                & "            FROM SalarioFaixa" & vbNewLine _
                                & "            WHERE cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & " " & vbNewLine _
                                & "                AND cdFaixaSalarial ='" & Replace(CStr(PtxtCdLotacao), "'", "''") & "'" _
                                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.WorkArea_ForwardOnly, glbPlataforma, snp) Then
            ' A failed query is treated the same as a missing parent.
            ProcuraOrgaoPai = False
            Exit Function
        End If

        Try
            ProcuraOrgaoPai = Not (snp.EOF)
        Catch objError As Exception
            snp.Close()
            ProcuraOrgaoPai = False
            Exit Function
        End Try

    End Function

    Public Sub TrgLotacao_click()
        Try
            ' Columns 2 and 3 depend on the range code in column 1. A click on them in a row whose
            ' code is empty sends the cursor back to column 1.
            Select Case TrgLotacao.ColumnIndex
                Case 2
                    If glfArrayFaixa(TrgLotacao.RowIndex).campo1 = "" Then
                        TrgLotacao.ColumnIndex = 1
                    End If
                Case 3
                    If glfArrayFaixa(TrgLotacao.RowIndex).campo1 = "" Then
                        TrgLotacao.ColumnIndex = 1
                    End If
            End Select
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup (supConsultaTabela), which is set up through the glb* globals, to
    ''' list salary-range groups at the same level. The chosen value is placed into the current grid
    ''' cell.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()
        With TrgLotacao
            Dim wvarLotacao As String

            Try
                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Grupos de Faixa Salarial"
                glbNomeTabela = "SalarioFaixa"
                glbCampo = "[Faixa] [cdGrupoFaixaSalarial]"
                glbNomeColunas = "[Faixa Salarial] [Grupo]"
                glbTamanhoColunas = "30 7"
                glbRetorno = "cdGrupoFaixaSalarial"

                glbParametro = UCase(supTiraMascara(glfArrayFaixa(.RowIndex).campo1, glfRetorno))

                wvarLotacao = UCase(supTiraMascara(txtcdLotacao.Text, glfRetorno))

                ' Faixa is cut to the length of the unmasked txtcdLotacao code. For a code of 4
                ' characters, the query selects mid(cdFaixaSalarial,1,4), grouped with its group.
                glbSQL = "Select mid(cdFaixaSalarial,1," & VB6Methods.Len6(wvarLotacao) & ") as Faixa, cdGrupoFaixaSalarial from SalarioFaixa"
                glbSQL = glbSQL & " where cdEstruturaSalarial =" & Val(mskcdEstrutura.Text)
                ' Leaves out rows whose prefix matches the current row's own unmasked code, so a
                ' range is not offered its own group. The literal uses double quotes with
                ' supDuplicaAspas escaping.
                glbSQL = glbSQL & "   and mid(cdFaixaSalarial,1," & VB6Methods.Len6(glbParametro) & ") <> " & Chr(34) & supDuplicaAspas(glbParametro) & Chr(34)
                glbSQL = glbSQL & "   and nrNivelSalarial =" & Val(mskcdnivel.Text)
                ' Only ranges that already have a group greater than 0 are listed.
                glbSQL = glbSQL & "   and cdGrupoFaixaSalarial > 0"
                glbSQL = glbSQL & " group by  mid(cdFaixaSalarial,1," & VB6Methods.Len6(wvarLotacao) & "), cdGrupoFaixaSalarial order by cdGrupoFaixaSalarial"

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    supTGItemSelect(TrgLotacao)
                    ' After the value is placed, TAB moves on to the next cell, and glbItemSelect
                    ' is reset to Null so a later lookup does not reuse this choice.
                    Call SendKeys("{TAB}", False)
                    glbItemSelect = CType(VB6VariantMethods.Null6, VB6Variant)
                End If
            Catch objError As Exception
                supTrataErro(Err, Nothing)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Virtual-grid callback that supplies each cell's text from glfArrayFaixa. Grid columns 5 to 8
    ''' map to campo9 to campo12, not campo5 to campo8.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                Case 1
                    Value = Trim(glfArrayFaixa(Row).campo1)
                Case 2
                    Value = Trim(glfArrayFaixa(Row).campo2)
                Case 3
                    Value = Trim(glfArrayFaixa(Row).campo3)
                Case 4
                    ' Shows four decimals, so 1234.5 is displayed as "1234.5000".
                    Value = Trim(VB6Methods.Format6(glfArrayFaixa(Row).campo4, "##########0.0000", 0, 0))
                Case 5
                    Value = Trim(glfArrayFaixa(Row).campo9)
                Case 6
                    Value = Trim(glfArrayFaixa(Row).campo10)
                Case 7
                    Value = Trim(glfArrayFaixa(Row).campo11)
                Case 8
                    Value = Trim(glfArrayFaixa(Row).campo12)

                Case 9
                    ' A stored "0" in campo13 is displayed as an empty cell.
                    If Trim(glfArrayFaixa(Row).campo13) = "0" Then
                        Value = ""
                    Else
                        Value = Trim(glfArrayFaixa(Row).campo13)
                    End If

            End Select
        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub TrgLotacao_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try
            ' Points the grid at the row being painted, so ColumnText(8) reads that row and not
            ' the current one.
            TrgLotacao.ReferenceRow = Row


            ' Rows marked "S" in column 8 are drawn with black text on a highlight background.
            If "S" = TrgLotacao.ColumnText(8) Then
                FgColor = 0
                BgColor = 8454143 'Amarelo
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the grid focus routine only when level 1 has no previous-level code, or when another
    ''' level has one. Level 1 with a code, or another level without one, skips it.
    ''' </summary>
    Public Sub trgLotacao_Enter()
        Try

            If Val(mskcdnivel.Text) = 1 Then
                If txtcdLotacao.Text = "" Then
                    Call supTGGotFocus(TrgLotacao)
                End If
            End If

            If txtcdLotacao.Text <> "" AndAlso Val(mskcdnivel.Text) <> 1 Then
                Call supTGGotFocus(TrgLotacao)
            End If

        Catch objError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
