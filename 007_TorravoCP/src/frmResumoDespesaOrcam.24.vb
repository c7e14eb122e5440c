' Form logic for a report's filter grid and for two record-scanning routines. VerificaDespesaMes
' and VerificaMovimento walk the shared recordsets snpDespesa and snpMovimento forward through
' runs of records that share a grouping key, and stop on the first record of the next run. The
' grid trgFonteRecurso is unbound: Fetch reads each cell from the array locTypFonteRecurso, and
' CellValidate writes checked values back into it. Row events use IncluiNovaLinha and ExcluiLinha.
' RowChange keeps the cursor on blank rows and rejects duplicate entries.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary.modSUGRID
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm

#Region " Consultas - Tabelas Estaticas "
#End Region

#Region " Painel Frame Voltar - Relatório "
#End Region

#Region " Not Visual Items "

    ''' <summary>
    ''' One row of the trgFonteRecurso grid. Column 1 maps to cdFonteRecurso and column 2 to
    ''' cdAplicacao, which is stored already formatted with glfMascara.
    ''' </summary>
    Friend Structure typFonteRecurso
        Dim cdFonteRecurso As String
        Dim cdAplicacao As String
    End Structure

#End Region

#Region " Variáveis Gerais "
#End Region

#Region " Parametros "
#End Region

#Region " Rotinas "


    ''' <summary>
    ''' Adds the current snpDespesa record into the month totals, then keeps adding records while
    ''' they share the category code in locCatEconomica. Because this is a Do…Loop While, the first
    ''' record is always added. The caller must therefore position snpDespesa on a matching record
    ''' that is not EOF.
    ''' </summary>
    Private Sub VerificaDespesaMes()
        Do
            ' A null Empenhado counts as 0. Liquidado and Pago are added only when option 2 or
            ' option 5 is selected.
            locEmpenhadoMes += If(IsNull(snpDespesa("Empenhado").Value), 0, snpDespesa("Empenhado").Value)
            If optOpcao(2).Value Then
                locLiquidadoMes += If(IsNull(snpDespesa("Liquidado").Value), 0, snpDespesa("Liquidado").Value)
                locPagoMes += If(IsNull(snpDespesa("Pago").Value), 0, snpDespesa("Pago").Value)
            End If

            ' Under option 5 the cancelled amount is read from snpRelatorio, not snpDespesa, so
            ' the same value is added once for every snpDespesa record in the run.
            If optOpcao(5).Value Then
                locVlAnuladoMes += If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                locLiquidadoMes += If(IsNull(snpDespesa("Liquidado").Value), 0, snpDespesa("Liquidado").Value)
                locPagoMes += If(IsNull(snpDespesa("Pago").Value), 0, snpDespesa("Pago").Value)
            End If

            ' The loop continues while the next record's levels concatenate to
            ' Val(locCatEconomica). Levels 1 and 2 are used as they are, and levels 3 to 7 are
            ' zero-padded to two digits. For example, levels 3,3,90,39,0,0,0 give
            ' "33903900000000". On exit, snpDespesa sits on the first record of the next category
            ' or at EOF.
            snpDespesa.MoveNext()

        Loop While Not snpDespesa.EOF AndAlso Val(locCatEconomica) = snpDespesa("cdCategoriaNivel1").Value & snpDespesa("cdCategoriaNivel2").Value & _
                                                              VB6Methods.Format6(snpDespesa("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                              VB6Methods.Format6(snpDespesa("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                              VB6Methods.Format6(snpDespesa("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                              VB6Methods.Format6(snpDespesa("cdCategoriaNivel6").Value, "00", 0, 0) & _
                                                              VB6Methods.Format6(snpDespesa("cdCategoriaNivel7").Value, "00", 0, 0)
    End Sub

    ''' <summary>
    ''' Skips snpMovimento past the run of records that share the grouping key of the current
    ''' snpRelatorio row. The key is chosen by optOpcao, PorFonteRecurso, PorCodigoAplicacao and
    ''' glbUsaDepartamento. On exit the recordset is on the first non-matching record or at EOF.
    ''' </summary>
    Private Sub VerificaMovimento()

        Do

            ' Overwritten on each pass, so after the loop locVlCalculo holds the valor of the last
            ' record read, which is the last one in the matching run.
            locVlCalculo = snpMovimento("valor").Value

            snpMovimento.MoveNext()

            ' The key fields are compared only after moving, so EOF has to be checked first to
            ' avoid reading past the end.
            If snpMovimento.EOF Then
                Exit Do
            End If

            ' Option 1 groups by organisational fields. Fonte and órgão always take part.
            ' cdAplicacao is added when PorCodigoAplicacao is nonzero, and cdUnidade only when
            ' both departments and PorCodigoAplicacao are in use. With departments but no
            ' application code, the key is fonte plus órgão only.
            If optOpcao(1).Value Then

                If PorFonteRecurso <> 0 Then

                    If glbUsaDepartamento Then
                        If PorCodigoAplicacao <> 0 Then
                            If Not (snpRelatorio("cdFonteRecurso").Value = _
                                   snpMovimento("cdFonteRecurso").Value And _
                                   snpRelatorio("cdAplicacao").Value = _
                                   snpMovimento("cdAplicacao").Value And _
                                   snpRelatorio("cdOrgao").Value = snpMovimento("cdOrgao").Value And _
                                   snpRelatorio("cdUnidade").Value = snpMovimento("cdUnidade").Value) Then
                                Exit Do
                            End If
                        Else
                            If Not (snpRelatorio("cdFonteRecurso").Value = _
                                   snpMovimento("cdFonteRecurso").Value And _
                                   snpRelatorio("cdOrgao").Value = snpMovimento("cdOrgao").Value) Then
                                Exit Do
                            End If
                        End If
                    Else
                        If PorCodigoAplicacao <> 0 Then
                            If Not (snpRelatorio("cdFonteRecurso").Value = _
                                   snpMovimento("cdFonteRecurso").Value And _
                                   snpRelatorio("cdAplicacao").Value = _
                                   snpMovimento("cdAplicacao").Value And _
                                   snpRelatorio("cdOrgao").Value = snpMovimento("cdOrgao").Value) Then
                                Exit Do
                            End If
                        Else
                            If Not (snpRelatorio("cdFonteRecurso").Value = _
                                   snpMovimento("cdFonteRecurso").Value And _
                                   snpRelatorio("cdOrgao").Value = snpMovimento("cdOrgao").Value) Then
                                Exit Do
                            End If
                        End If
                    End If

                Else

                    ' Without fonte grouping the key is órgão, plus unidade when
                    ' glbUsaDepartamento is set.
                    If glbUsaDepartamento Then
                        If Not (snpRelatorio("cdOrgao").Value = snpMovimento("cdOrgao").Value And _
                               snpRelatorio("cdUnidade").Value = snpMovimento("cdUnidade").Value) Then
                            Exit Do
                        End If
                    Else
                        If Not (snpRelatorio("cdOrgao").Value = _
                               snpMovimento("cdOrgao").Value) Then
                            Exit Do
                        End If
                    End If
                End If
            ElseIf optOpcao(2).Value Then

                ' Option 2 groups by the same seven-level category code as VerificaDespesaMes,
                ' preceded by cdFonteRecurso when PorFonteRecurso is nonzero.
                If PorFonteRecurso <> 0 Then
                    If Not (snpMovimento("cdFonteRecurso").Value = snpRelatorio("cdFonteRecurso").Value And _
                            (Val(locCatEconomica) = snpMovimento("cdCategoriaNivel1").Value & _
                                  snpMovimento("cdCategoriaNivel2").Value & _
                                  VB6Methods.Format6(snpMovimento("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                  VB6Methods.Format6(snpMovimento("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                  VB6Methods.Format6(snpMovimento("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                  VB6Methods.Format6(snpMovimento("cdCategoriaNivel6").Value, "00", 0, 0) & _
                                  VB6Methods.Format6(snpMovimento("cdCategoriaNivel7").Value, "00", 0, 0))) Then
                        Exit Do
                    End If
                Else
                    If Not (Val(locCatEconomica) = _
                           snpMovimento("cdCategoriaNivel1").Value & _
                           snpMovimento("cdCategoriaNivel2").Value & _
                           VB6Methods.Format6(snpMovimento("cdCategoriaNivel3").Value, "00", 0, 0) & _
                           VB6Methods.Format6(snpMovimento("cdCategoriaNivel4").Value, "00", 0, 0) & _
                           VB6Methods.Format6(snpMovimento("cdCategoriaNivel5").Value, "00", 0, 0) & _
                           VB6Methods.Format6(snpMovimento("cdCategoriaNivel6").Value, "00", 0, 0) & _
                           VB6Methods.Format6(snpMovimento("cdCategoriaNivel7").Value, "00", 0, 0)) Then
                        Exit Do
                    End If
                End If
            Else
                ' Under any other option no grouping applies, so exactly one record is consumed.
                Exit Do
            End If

        Loop

    End Sub
#End Region

#Region " Propriedades "
#End Region

#Region " Objeto sbbButtonBar "
#End Region

#Region " SUGrid - trgFonteRecurso "
    ''' <summary>
    ''' The lookup button depends on the column. Column 1 opens the fonte lookup and copies the pick
    ''' into the grid through supTGItemSelect. Column 2 opens the application-code lookup with the
    ''' shared filter glbWhere set beforehand.
    ''' </summary>
    Private Sub trgFonteRecurso_ButtonClick() Handles trgFonteRecurso.ButtonClick
        Dim locNomTabela As String
        Dim locRetornoTabela As String

        If trgFonteRecurso.ColumnIndex = 1 Then
            locNomTabela = "FonteRecurso"
            funConsultaTabela(locNomTabela, True)
            ' Resetting glbItemSelect to null after use stops a later lookup from reusing a stale
            ' selection.
            If glbItemSelect <> "" Then
                supTGItemSelect(Me.trgFonteRecurso)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        ElseIf trgFonteRecurso.ColumnIndex = 2 Then
            glbWhere = " idAplicacao = 1"
            locNomTabela = "CodigoAplicacao"
            funConsultaTabela(locNomTabela, True)
            If glbItemSelect <> "" Then

                locRetornoTabela = supTiraMascara(glbItemSelect, locNivelRetorno)
                If glbidUtilizaAplicacao = enuidAplicacao.Departamento Then
                    ' Under departments the first gln_WidthCodigoAplicacao characters become the
                    ' code, otherwise the first two. CInt drops any leading zeros before the code
                    ' is placed in the cell.
                    glbItemSelect = CInt(Mid(glbItemSelect, 1, gln_WidthCodigoAplicacao))
                Else
                    glbItemSelect = CInt(Mid(glbItemSelect, 1, 2))
                End If
                trgFonteRecurso.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a "code - description" tooltip for the hovered cell. Empty cells and other columns
    ''' get an empty tooltip.
    ''' </summary>
    Private Sub trgFonteRecurso_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgFonteRecurso.FetchToolTip
        Dim locDescricao As String

        locDescricao = ""

        ' ReferenceRow makes ColumnText read from the hovered row rather than the current row.
        Me.trgFonteRecurso.ReferenceRow = Row
        If Col = 1 And Trim(Me.trgFonteRecurso.ColumnText(Col)) <> "" Then
            locDescricao = Val(Me.trgFonteRecurso.ColumnText(1)) & " - " & funBuscaFonteRecurso(CInt(Val(Me.trgFonteRecurso.ColumnText(1))), True, False, 0, "")

        ElseIf Col = 2 And Trim(Me.trgFonteRecurso.ColumnText(Col)) <> "" Then

            locDescricao = ""
            ' The code is shown in its edited form, but the lookup uses the unmasked numeric code.
            locDescricao = funEditaCodigoAplicacao(Me.trgFonteRecurso.ColumnText(2)) & " - " & funBuscaCodigoAplicacao(CInt(supTiraMascara(Me.trgFonteRecurso.ColumnText(2), locNivelRetorno)), True, 0, 0, 0)

        End If

        Value = locDescricao

    End Sub

    Private Sub trgFonteRecurso_CellChange() Handles trgFonteRecurso.CellChange
        supTGCellChange(Me.trgFonteRecurso)
    End Sub

    Private Sub trgFonteRecurso_RowDelete(ByVal Row As Integer) Handles trgFonteRecurso.RowDelete
        ExcluiLinha()
    End Sub

    ''' <summary>
    ''' Unbound fetch: the grid's row number indexes locTypFonteRecurso directly, so the array has
    ''' to be kept at least as large as Rows.
    ''' </summary>
    Private Sub trgFonteRecurso_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFonteRecurso.Fetch

        Select Case Col
            Case 1
                Value = Trim(Me.locTypFonteRecurso(Row).cdFonteRecurso)
            Case 2
                Value = Trim(Me.locTypFonteRecurso(Row).cdAplicacao)
        End Select

    End Sub

    Private Sub trgFonteRecurso_Enter() Handles trgFonteRecurso.Enter
        supTGGotFocus(Me.trgFonteRecurso)

        ' Entering an empty grid creates a first row, so the user always has a row to type into.
        If Me.trgFonteRecurso.Rows = 0 Then
            Call IncluiNovaLinha()
        End If
    End Sub

    Private Sub trgFonteRecurso_RowInsert(ByVal Row As Integer) Handles trgFonteRecurso.RowInsert
        Call IncluiNovaLinha()
    End Sub

    Private Sub trgFonteRecurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgFonteRecurso.KeyDown

        Select Case supTGKeyDown(Me.trgFonteRecurso, KeyCode, Shift)
            Case enuButtonKey.ShiftTab
                Call supVoltaCampo(Me.chkListaFonteRecurso)
            Case enuButtonKey.ControlEnter
                Call supVoltaCampo(Me.sbbButtonBar)
            Case enuButtonKey.ControlInsert
                Call IncluiNovaLinha()
            Case enuButtonKey.ControlExclude
                Call ExcluiLinha()
        End Select

    End Sub

    Private Sub trgFonteRecurso_keyPress(ByRef KeyAscii As Short) Handles trgFonteRecurso.KeyPress
        supTGKeyPress(Me.trgFonteRecurso, KeyAscii)
    End Sub

    Private Sub trgFonteRecurso_Leave() Handles trgFonteRecurso.Leave
        supValidaCampo(Me.trgFonteRecurso)
    End Sub

    ''' <summary>
    ''' On leaving a row, the cursor is forced to the first blank row if there is one. Otherwise the
    ''' row just left is checked against the others for a duplicate.
    ''' </summary>
    Private Sub trgFonteRecurso_RowChange() Handles trgFonteRecurso.RowChange
        Dim locIndice As Short
        Dim locRowAntiga As Short

        locRowAntiga = 0

        ' The row just left is taken as RowIndex - 1. Row 1 gives 0, which disables the duplicate
        ' check below.
        If Me.trgFonteRecurso.RowIndex > 0 Then
            locRowAntiga = Me.trgFonteRecurso.RowIndex - 1
        End If

        For locIndice = 1 To Me.trgFonteRecurso.Rows

            ' A row counts as blank only when both codes are blank. Jumping there and exiting
            ' means no duplicate check runs while a blank row exists.
            If Trim(locTypFonteRecurso(locIndice).cdFonteRecurso) = "" And _
               Trim(locTypFonteRecurso(locIndice).cdAplicacao) = "" Then

                Me.trgFonteRecurso.RowIndex = locIndice
                Me.trgFonteRecurso.Refresh(0)
                Exit Sub

            End If
        Next

        ' Only rows 1 to Rows-1 are compared. For example, with rows "10", "10", "20" and RowIndex
        ' 3, locRowAntiga is 2. Row 1 matches it, so the message appears and the cursor returns to
        ' row 2.
        If Me.trgFonteRecurso.Rows > 1 Then
            For locIndice = 1 To Me.trgFonteRecurso.Rows - 1
                If locIndice <> locRowAntiga And locRowAntiga <> 0 Then
                    If glbidUtilizaAplicacao = enuidAplicacao.NaoUtiliza Then
                        If locTypFonteRecurso(locRowAntiga).cdFonteRecurso = locTypFonteRecurso(locIndice).cdFonteRecurso Then
                            Call supSMsgBox("Já existe esta Fonte de Recurso informada!", vbExclamation + vbOKOnly)
                            Me.trgFonteRecurso.RowIndex = locRowAntiga
                            Exit Sub
                        End If
                    Else
                        ' When application codes are in use, a duplicate needs both fonte and
                        ' aplicação equal. Without them, the fonte alone decides.
                        If locTypFonteRecurso(locRowAntiga).cdFonteRecurso = locTypFonteRecurso(locIndice).cdFonteRecurso And _
                        locTypFonteRecurso(locRowAntiga).cdAplicacao = locTypFonteRecurso(locIndice).cdAplicacao Then
                            Call supSMsgBox("Já existe esta Fonte de Recurso informada!", vbExclamation + vbOKOnly)
                            Me.trgFonteRecurso.RowIndex = locRowAntiga
                            Exit Sub
                        End If
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Checks an edited cell and, only if the check passes, stores it in locTypFonteRecurso.
    ''' Setting Cancel keeps the edit open and leaves the array unchanged.
    ''' </summary>
    Private Sub trgFonteRecurso_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFonteRecurso.CellValidate

        Select Case Col
            Case 1
                ' An empty value skips the checks and is stored, which clears the fonte for that
                ' row.
                If Value <> "" Then
                    If IsNumeric(Value) Then
                        If funBuscaFonteRecurso(CInt(Val(Value)), False, False, 0, "") = "" Then
                            Call supSMsgBox("Código da Fonte de Recurso não cadastrado!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        Call supSMsgBox("Código da Fonte de Recurso não numérico!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' The fonte is stored exactly as typed, not normalised.
                locTypFonteRecurso(Row).cdFonteRecurso = Value
            Case 2
                If Value <> "" Then
                    If IsNumeric(Value) Then
                        If glbidUtilizaAplicacao = enuidAplicacao.Departamento Then
                            locAplicacao = supTiraMascara(Value, locNivelRetorno)
                        End If

                        ' Under departments a short code is right-padded with zeros to the length
                        ' of the code returned by funRetornaCodigoTodosAplicacao. For example,
                        ' "12" against a seven-character code becomes "1200000". Otherwise
                        ' locAplicacao is just Val(Value).
                        locTodos = funRetornaCodigoTodosAplicacao("")
                        locAplicacao = Val(Value)

                        If glbidUtilizaAplicacao = enuidAplicacao.Departamento And Len(locTodos) > Len(Value) Then
                            locAplicacao = Trim(Value) & VB6Methods.String6(Len(locTodos) - Len(Value), "0")
                        End If

                        ' An empty description from the lookup means the code is not registered.
                        ' The message wording depends on whether departments are in use.
                        If funBuscaCodigoAplicacao(CInt(locAplicacao), False, 0, 0, 0) = "" Then
                            If glbidUtilizaAplicacao = enuidAplicacao.Departamento Then
                                Call supSMsgBox("Código de Aplicação não cadastrado!", vbExclamation + vbOKOnly)
                            Else
                                Call supSMsgBox("Detalhamento da Fonte de Recursos não cadastrado!", vbExclamation + vbOKOnly)
                            End If
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        If glbidUtilizaAplicacao = enuidAplicacao.Departamento Then
                            Call supSMsgBox("Código de Aplicação não numérico!", vbExclamation + vbOKOnly)
                        Else
                            Call supSMsgBox("Detalhamento da Fonte de Recursos não numérico!", vbExclamation + vbOKOnly)
                        End If
                        Cancel = True
                        Exit Sub
                    End If
                End If

                ' The accepted code is stored in masked form. The tooltip and other readers strip
                ' the mask with supTiraMascara before using it as a number.
                locAplicacao = VB6Methods.Format6(locAplicacao, glfMascara, 0, 0)
                locTypFonteRecurso(Row).cdAplicacao = locAplicacao
        End Select
    End Sub
#End Region


End Class
