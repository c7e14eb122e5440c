' Handles the events of the trgPartEmpresa grid, an unbound grid whose rows live in the shared
' glfTabFaixa array, with columns 1 to 8 read from campo1 to campo8. Fetch feeds each cell from
' that array. Enter and RowInsert add rows through subIncluiNovaLinha2, and RowDelete removes them
' through subExcluiLinha2. For columns 1 to 4 the button click fills the shared glb* lookup
' settings, opens supConsultaTabela and writes any chosen item into the grid, and RowChange then
' cuts the picked text back to its code. Every handler passes failures to supTrataErro, so no
' exception leaves an event.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    Public Sub trgPartEmpresa_ButtonClick()

        ' Holds a number parsed from the leading part of a cell; with Option Strict Off, the
        ' string returned by Mid is converted to Short implicitly.
        Dim fgCodSequencia As Short

        Try

            ' Cleared first so that a selection left over from an earlier lookup is never written
            ' into this cell.
            glbItemSelect = ""

            ' Each case sets the shared globals read by supConsultaTabela: the connection, window
            ' title, table, fields, column headers and widths, the field to return, and the SQL
            ' text.
            Select Case trgPartEmpresa.ColumnIndex
                Case 1
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Estrutura Salarial"
                    glbNomeTabela = "SalarioEstrutura"
                    glbCampo = "cdEstruturaSalarial @dsEstruturaSalarial"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdEstruturaSalarial"
                    glbSQL = "SELECT DISTINCT cdEstruturaSalarial, dsEstruturaSalarial " & vbNewLine &
                             "                                FROM SalarioEstrutura " & vbNewLine &
                             "                            ORDER BY dsEstruturaSalarial"
                Case 2
                    ' Column 2 depends on column 1. With no salary structure chosen, the user is
                    ' warned, sent back to column 1, and the lookup is not opened.
                    If Trim(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", 48)
                        trgPartEmpresa.ColumnIndex = 1
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Faixa Salarial"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa cdFaixaSalarial @dsFaixaSalarial vlFaixaSalarial"
                    glbNomeColunas = "[Grupo] [Sequência] [Faixa] [Descrição] [Valor]"
                    glbTamanhoColunas = "6 10 6 30 6"
                    glbRetorno = "cdGrupoFaixaSalarial"
                    ' A cell holds either a bare code or a code followed by a dash and more text;
                    ' only the part before the first dash is taken.
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") <> 0 Then
                        fgCodSequencia = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") - 1)
                    End If
                    ' Lists the salary bands of the structure taken from column 1, keeps only
                    ' bands with a value above zero, and returns the group code.
                    glbSQL = String.Format("SELECT DISTINCT cdGrupoFaixaSalarial,nrSequenciaFaixa,cdFaixaSalarial, dsFaixaSalarial, vlFaixaSalarial " & vbNewLine &
                                             "                                 FROM SalarioFaixa " & vbNewLine &
                                             "                                WHERE cdEstruturaSalarial = {0}" & vbNewLine &
                                             "                                  AND vlFaixaSalarial > 0" & vbNewLine &
                                             "                             ORDER BY cdGrupoFaixaSalarial", Val(Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, fgCodSequencia)))
                ' Looks up a band sequence within the structure from column 1 and the group from
                ' column 2. Results are ordered by sequence, and nrSequenciaFaixa is returned.
                Case 3
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Sequência de Faixa"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa cdFaixaSalarial @dsFaixaSalarial vlFaixaSalarial"
                    glbNomeColunas = "[Grupo] [Sequência] [Faixa] [Descrição] [Valor]"
                    glbTamanhoColunas = "6 10 6 30 6"
                    glbRetorno = "nrSequenciaFaixa"
                    fgCodSequencia = CShort(VB6Methods.Len6(glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo1))
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") > 0 Then fgCodSequencia = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") - 1)
                    fgCodSequencia = CShort(VB6Methods.Len6(glfTabFaixa(trgPartEmpresa.RowIndex).campo2))
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, "-") > 0 Then fgCodSequencia = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, "-") - 1)
                    glbSQL = String.Format("SELECT DISTINCT cdGrupoFaixaSalarial,nrSequenciaFaixa,cdFaixaSalarial, dsFaixaSalarial, vlFaixaSalarial " & vbNewLine &
                                             "                                 FROM SalarioFaixa " & vbNewLine &
                                             "                                WHERE cdEstruturaSalarial  = {0}" & vbNewLine &
                                             "                                  AND cdGrupoFaixaSalarial = {1}" & vbNewLine &
                                             "                             ORDER BY nrSequenciaFaixa", Val(Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, fgCodSequencia)), Val(Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, 1, fgCodSequencia)))
                ' Uses the same query and return field as column 3 under a different window title,
                ' to fill the limit sequence in column 4.
                Case 4
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Sequência de Faixa Limite"
                    glbNomeTabela = "SalarioFaixa"
                    glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa cdFaixaSalarial @dsFaixaSalarial vlFaixaSalarial"
                    glbNomeColunas = "[Grupo] [Sequência] [Faixa] [Descrição] [Valor]"
                    glbTamanhoColunas = "6 10 6 30 6"
                    glbRetorno = "nrSequenciaFaixa"
                    fgCodSequencia = CShort(VB6Methods.Len6(glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1)).campo1))
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") > 0 Then fgCodSequencia = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") - 1)
                    fgCodSequencia = CShort(VB6Methods.Len6(glfTabFaixa(trgPartEmpresa.RowIndex).campo2))
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, "-") > 0 Then fgCodSequencia = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, "-") - 1)
                    glbSQL = String.Format("SELECT DISTINCT cdGrupoFaixaSalarial,nrSequenciaFaixa,cdFaixaSalarial, dsFaixaSalarial, vlFaixaSalarial  " & vbNewLine &
                                             "                                 FROM SalarioFaixa " & vbNewLine &
                                             "                                WHERE cdEstruturaSalarial  = {0}" & vbNewLine &
                                             "                                  AND cdGrupoFaixaSalarial = {1}" & vbNewLine &
                                             "                             ORDER BY nrSequenciaFaixa", Val(Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, fgCodSequencia)), Val(Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo2, 1, fgCodSequencia)))
            End Select


            ' Reads the globals set above and leaves the chosen value, if any, in glbItemSelect.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Writes the selected item into the current cell of the grid.
                supTGItemSelect(trgPartEmpresa)

                ' TAB moves the grid on to the next cell once the value is placed.
                SendKeys("{TAB}", False)

                ' Reset so the next lookup starts without a selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            ' Err carries the failure details to the shared error handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_RowDelete(Row As System.Int32)

        Try

            ' Deletion follows the toolbar: when its Exclui button is disabled, the row is kept.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If

            subExcluiLinha2()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the text of one cell on demand. Column numbers outside 1 to 8 leave Value as the
    ''' grid passed it.
    ''' </summary>
    Public Sub trgPartEmpresa_Fetch(ByRef Row As Int32, ByRef col As Short, ByRef Value As String) Handles trgPartEmpresa.Fetch

        Try

            Select Case col
                Case 1
                    Value = glfTabFaixa(Row).campo1
                Case 2
                    Value = glfTabFaixa(Row).campo2
                Case 3
                    Value = glfTabFaixa(Row).campo3
                Case 4
                    Value = glfTabFaixa(Row).campo4
                Case 5
                    Value = glfTabFaixa(Row).campo5
                Case 6
                    Value = glfTabFaixa(Row).campo6
                Case 7
                    Value = glfTabFaixa(Row).campo7
                Case 8
                    Value = glfTabFaixa(Row).campo8
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_Enter()

        Try

            ' An upper bound of 0 means there is no data row yet, so one is created before the
            ' user types.
            If VB6ArrayMethods.UBound6(glfTabFaixa, 1) = 0 Then
                subIncluiNovaLinha2()
            End If
            ' With a single row, its column 5 starts at 0. That is the start of the chain that
            ' RowInsert continues with previous column 6 plus one.
            If VB6ArrayMethods.UBound6(glfTabFaixa, 1) = 1 Then
                glfTabFaixa(1).campo5 = "0"
            End If
            ' Redraws the grid so the added or changed row shows.
            trgPartEmpresa.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_RowInsert(Row As System.Int32)

        Try

            ' And binds tighter than Or, so the handler quits when glfChecaPart is set or when
            ' both option boxes are off. For example, glfChecaPart False with chkDeAteNumDep = 1
            ' lets the insert go ahead.
            If glfChecaPart Or chkDeAteNumDep.Value = 0 And chkDefPartSeqFaSal.Value = 0 Then Exit Sub

            subIncluiNovaLinha2()
            ' When dependants are counted by ranges, a new row starts one above the end of the row
            ' before it. A previous column 6 of "3" gives 4 in column 5, and a blank one gives 1
            ' because Val returns 0.
            If VB6ArrayMethods.UBound6(glfTabFaixa, 1) > 1 And chkDeAteNumDep.Value = 1 Then
                glfTabFaixa(Row).campo5 = Val(glfTabFaixa(Row - 1).campo6) + 1
            End If
            trgPartEmpresa.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_keyPress(ByRef KeyAscii As Short)

        Try
            ' Columns 1, 3 and 4 take codes, so only ASCII 48 to 57 (digits) and 8 (backspace)
            ' pass; setting KeyAscii to 0 swallows any other key. Column 2 and the rest accept any
            ' key.
            If (trgPartEmpresa.ColumnIndex = 1 Or trgPartEmpresa.ColumnIndex = 3 Or trgPartEmpresa.ColumnIndex = 4) AndAlso (KeyAscii < 48 Or KeyAscii > 57) AndAlso KeyAscii <> 8 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_Leave()

        Try

            ' Checks the grid's content through the shared supValidaCampo as focus leaves it.
            supValidaCampo(trgPartEmpresa)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgPartEmpresa_RowChange() Handles trgPartEmpresa.RowChange

        Try

            ' After a lookup, a code cell may hold text past a dash. For code columns 1, 3 and 4,
            ' only the part before the first dash is kept, so "12-Base" becomes "12". A blank cell
            ' ends the handler early, and the row is then not redrawn.
            Select Case trgPartEmpresa.ColumnIndex
                Case 1
                    If Trim(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then Exit Sub
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") > 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo1 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") - 1)
                    End If
                Case 3
                    If Trim(glfTabFaixa(trgPartEmpresa.RowIndex).campo3) = "" Then Exit Sub
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, "-") > 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo3 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, "-") - 1)
                    End If
                Case 4
                    If Trim(glfTabFaixa(trgPartEmpresa.RowIndex).campo4) = "" Then Exit Sub
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, "-") > 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo4 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, "-") - 1)
                    End If
            End Select

            ' Redraws the current row so the trimmed code shows.
            trgPartEmpresa.Refresh(trgPartEmpresa.RowIndex)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
