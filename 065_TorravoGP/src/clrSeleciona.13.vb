' Validates and reacts to edits in the grids of a selection form. The condition grid keeps each
' filter row in glbArrayFiltro: column 1 looks up a field and copies its table, type, size and
' decimals into the row, and columns 3 to 6 validate a code, an operator, a value and a connector.
' The value column depends on that metadata, so column 1 must be validated before column 5. The
' entity grid keeps code and name pairs in locMatrizEntidade, and its lookup button fills shared
' glb* globals before calling supConsultaTabela and reading the choice back from glbItemSelect.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods



Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Col picks which part of the filter row is checked, and setting Cancel rejects the edit.
    ''' Value is ByRef, so defaults written here, such as "=", "e" or "0", replace what the user
    ''' typed.
    ''' </summary>
    Sub trgCondicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String,
                                 ByRef Cancel As Boolean)
        Try
            Dim locCondicao As VBLibrary.DAORecordset
            Dim sqCalculo As Short
            Dim locTamanho As String = ""
            Dim i As Short
            'verificação se pode validar a linha ou não
            If Not supValidaCampo(trgCondicao) Then
                Exit Sub
            End If
            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' A row whose table name contains VAR_TABELA, in any case, is only
                        ' redrawn. Its field lookup and metadata stay untouched.
                        If InStr(UCase(glbArrayFiltro(Row).campo10), "VAR_TABELA") > 0 Then
                            trgCondicao.Refresh(Row)
                            Exit Sub
                        End If
                        Dim locCdCampo As Long
                        ' Text that is not a whole number is rejected before it reaches the SQL,
                        ' so the WHERE clause only ever gets a numeric code.
                        If Not Long.TryParse(Value, locCdCampo) Then
                            supSMsgBox("Campo não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        'verifica se o campo especificado existe na tabela
                        glbSQL = "Select CampoBaseDadosGerador.* from CampoBaseDadosGerador"
                        glbSQL = glbSQL & " Where CampoBaseDadosGerador.cdCampo = " & CStr(locCdCampo)
                        ' If the recordset cannot be opened, the edit is cancelled without a
                        ' message of its own here.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.OpendbSnapShot, glbPlataforma, locCondicao) Then
                            Cancel = True : Exit Sub
                        End If
                        If locCondicao.EOF Then
                            supSMsgBox("Campo não cadastrado.", vbExclamation)
                            ' HOME puts the caret at the start of the cell so the user can retype
                            ' the code.
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locCondicao.Close()
                            Exit Sub
                        End If
                        If locCondicao.EOF Then
                            supSMsgBox("Campo não cadastrado.", vbExclamation)
                            Cancel = True
                            locCondicao.Close()
                            Exit Sub
                        End If
                    End If
                    ' Copies the field's metadata into the row. campo2 is the description shown in
                    ' messages, campo10 the table, campo12 the type code, campo13 the size and
                    ' campo14 the decimals. Columns 3 and 5 depend on these.
                    glbArrayFiltro(Row).campo1 = Value
                    glbArrayFiltro(Row).campo2 = locCondicao("dsCampo").Value
                    glbArrayFiltro(Row).campo9 = locCondicao("NmBanco").Value
                    glbArrayFiltro(Row).campo10 = locCondicao("nmTabela").Value
                    glbArrayFiltro(Row).campo11 = locCondicao("nmCampo").Value
                    glbArrayFiltro(Row).campo12 = locCondicao("tpCampo").Value
                    glbArrayFiltro(Row).campo13 = locCondicao("nrTamanho").Value
                    glbArrayFiltro(Row).campo14 = locCondicao("nrDecimais").Value
                    ' When the field changes, a value already in campo5 that no longer fits a date
                    ' ("D") or numeric ("N") field is cleared. Other types keep it.
                    If glbArrayFiltro(Row).campo12 = "D" Then
                        If Not IsDate6(glbArrayFiltro(Row).campo5) Then
                            glbArrayFiltro(Row).campo5 = ""
                        End If
                    End If
                    If glbArrayFiltro(Row).campo12 = "N" Then
                        If Not IsNumeric6(glbArrayFiltro(Row).campo5) Then
                            glbArrayFiltro(Row).campo5 = ""
                        End If
                    End If
                    locCondicao.Close()
                    ' Walks the filled rows from 1 to the first empty code and asks whether each
                    ' field belongs to FichaFinanceira, which decides if the calculation-type
                    ' controls show. For example, if row 1 is from another table and row 2 from
                    ' FichaFinanceira, row 1 hides the controls and row 2 shows them and ends the
                    ' loop.
                    For i = 1 To UBound6(glbArrayFiltro, 1)
                        If glbArrayFiltro(i).campo1 = "" Then Exit For
                        glbSQL = "SELECT TOP 1 cdCampo FROM CampoBaseDadosGerador"
                        glbSQL = glbSQL & " WHERE nmTabelaDB = 'FichaFinanceira' AND cdCampo = " & glbArrayFiltro(i).campo1
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.OpendbSnapShot, glbPlataforma, locCondicao) Then
                            Cancel = True : Exit Sub
                        End If
                        If locCondicao.EOF Then
                            cboTpCalculo.Visible = False
                            cboSqCalculo.Visible = False
                            lbltpCalculo.Visible = False
                            lblsqCalculo.Visible = False
                            chkinConsideraRetificacao.Visible = False
                            cboTpCalculo.ListIndex = -1
                            locCondicao.Close()
                        Else
                            ' If the controls are already visible when a matching row is found,
                            ' they are left alone, so the chosen calculation type is kept.
                            If cboTpCalculo.Visible = True Then
                                locCondicao.Close()
                                Exit For
                            Else
                                cboTpCalculo.Visible = True
                                lbltpCalculo.Visible = True
                                chkinConsideraRetificacao.Visible = True
                                chkinConsideraRetificacao.Value = 0
                                ' The combo is reloaded and its selection set from sqCalculo after
                                ' the call. The retification checkbox starts unchecked each time
                                ' the controls reappear.
                                cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, sqCalculo, False)
                                cboTpCalculo.ListIndex = sqCalculo
                                Exit For
                            End If
                        End If
                    Next i
                    trgCondicao.Refresh(Row)
                Case 3
                    ' And binds tighter than Or, so the code "614" exclusion applies only to
                    ' IndicadorFuncional rows. Rows from any other table are only redrawn, and the
                    ' typed value is not stored.
                    If Not (glbArrayFiltro(Row).campo10 = "FichaFinanceira" Or glbArrayFiltro(Row).campo10 = "MovimentoFixo" Or
                       glbArrayFiltro(Row).campo10 = "MovimentoVariavel" Or
                       glbArrayFiltro(Row).campo10 = "IndicadorFuncional" And glbArrayFiltro(Row).campo1 <> "614") Then
                        trgCondicao.Refresh(Row)
                        Exit Sub
                    End If

                    ' An empty code becomes "0" before the lookup and is stored as "0".
                    If Value = "" Then Value = "0"
                    ' Only FichaFinanceira and IndicadorFuncional codes are checked against their
                    ' tables. MovimentoFixo and MovimentoVariavel codes are stored as typed.
                    ' glbSQL only holds the lookup result, so the code can test it for empty.
                    Select Case UCase(glbArrayFiltro(Row).campo10)
                        Case "FICHAFINANCEIRA"
                            glbSQL = ""
                            glbSQL = Procuraverba(Trim(Value), "A")
                            If glbSQL = "" Then
                                SULibrary.modSULIB.supSMsgBox("Verba não cadastrada.", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Case "INDICADORFUNCIONAL"
                            glbSQL = ""
                            glbSQL = BuscaDescricao("IndicadorFuncional", Value, "cdIndicador", "dsIndicador", "")
                            If glbSQL = "" Then
                                supSMsgBox("Indicador Funcional não cadastrado.", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                    End Select
                    glbArrayFiltro(Row).campo3 = Value
                    trgCondicao.Refresh(Row)
                Case 4
                    ' An empty operator defaults to "=". Only the six comparison operators are
                    ' accepted, and they are stored unchanged in campo4.
                    If Value = "" Then Value = "="
                    If Value <> "=" And Value <> ">" And Value <> "<" And Value <> "<>" And Value <> ">=" And Value <> "<=" Then
                        supSMsgBox("Operador matemático inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glbArrayFiltro(Row).campo4 = Value
                    trgCondicao.Refresh(Row)
                Case 5
                    ' Clearing the value leaves text and date fields empty. Numeric fields get a
                    ' zero with campo14 decimal places and a comma separator, so campo14 "2" gives
                    ' "0,00" and "0" gives "0".
                    If Value = "" Then
                        glbArrayFiltro(Row).campo5 = ""
                        If glbArrayFiltro(Row).campo12 = "N" Then
                            Select Case glbArrayFiltro(Row).campo14
                                Case "0"
                                    glbArrayFiltro(Row).campo5 = "0"
                                Case Else
                                    glbArrayFiltro(Row).campo5 = "0" & "," & String6(Val(glbArrayFiltro(Row).campo14), "0")
                            End Select
                        End If
                        trgCondicao.Refresh(Row)
                        Exit Sub
                    End If
                    If glbArrayFiltro(Row).campo12 = "D" Then
                        If Not IsDate6(Value) Then
                            supSMsgBox("Valor informado para o campo '" & glbArrayFiltro(Row).campo2 & "' é inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    If glbArrayFiltro(Row).campo12 = "N" Then
                        If Not IsNumeric6(Value) Then
                            supSMsgBox("Valor informado para o campo '" & glbArrayFiltro(Row).campo2 & "' é inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Builds the Format6 mask from size and decimals. With no decimals,
                            ' size 5 gives "&&&&&". Otherwise the count of "#" is the size minus
                            ' the decimals minus two (the leading zero and the separator), so size
                            ' 10 with 2 decimals gives "######0.00".
                            Select Case glbArrayFiltro(Row).campo14
                                Case "0"
                                    locTamanho = String6(CShort(glbArrayFiltro(Row).campo13), "&")
                                Case Else
                                    locTamanho = String6(CShort(glbArrayFiltro(Row).campo13) -
                                                    (2 + CShort(glbArrayFiltro(Row).campo14)), "#") + "0." +
                                                 String6(CShort(glbArrayFiltro(Row).campo14), "0")
                            End Select
                            glbArrayFiltro(Row).campo5 = Format6(Value, locTamanho, 0, 0)
                        End If
                    Else
                        ' Dates that passed IsDate6 and values of other types are stored exactly
                        ' as typed, without reformatting.
                        glbArrayFiltro(Row).campo5 = Value
                    End If
                Case 6
                    ' An empty connector defaults to "e". The nine accepted Portuguese forms map
                    ' to SQL fragments in campo8, so ") ou" becomes ") OR". The "fim" forms mark
                    ' the last condition and give a blank or closing parentheses.
                    If Value = "" Then Value = "e"
                    If Value <> "e" And Value <> "ou" And Value <> "e (" And Value <> "ou (" And Value <> ") e" And Value <> ") ou" And Value <> "fim" And Value <> ") fim" And Value <> ")) fim" Then
                        supSMsgBox("Operação inválida.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glbArrayFiltro(Row).campo6 = Value
                    trgCondicao.Refresh(Row)
                    Select Case glbArrayFiltro(Row).campo6
                        Case "e" : glbArrayFiltro(Row).campo8 = "AND"
                        Case "ou" : glbArrayFiltro(Row).campo8 = "OR"
                        Case "e (" : glbArrayFiltro(Row).campo8 = "AND ("
                        Case "ou (" : glbArrayFiltro(Row).campo8 = "OR ("
                        Case ") e" : glbArrayFiltro(Row).campo8 = ") AND"
                        Case ") ou" : glbArrayFiltro(Row).campo8 = ") OR"
                        Case "fim" : glbArrayFiltro(Row).campo8 = " "
                        Case ") fim" : glbArrayFiltro(Row).campo8 = ")"
                        Case ")) fim" : glbArrayFiltro(Row).campo8 = ") )"
                    End Select

            End Select
        Catch ex As Exception
            ' Errors are shown translated. Cancel is not set here, so the edit is not rejected.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    Sub trgEntidade_CellChange()
        Try
            supTGCellChange(trgEntidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A click on the description column moves the cursor to the code column.
    ''' </summary>
    Sub trgEntidade_Click()
        Try
            If trgEntidade.ColumnIndex = 2 Then trgEntidade.ColumnIndex = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the entity lookup for column 1 only. At least one payment checkbox must be checked,
    ''' because the query filters on inPagamento.
    ''' </summary>
    Sub trgEntidade_ButtonClick()
        Try
            Dim locButton As Short
            If chkPgtoEmpresa.Value <> 1 And chkPgtoEntidade.Value <> 1 Then
                supSMsgBox("Selecione a forma de pagamento.", vbExclamation)
                supVoltaCampo(chkPgtoEmpresa)
                Exit Sub
            End If
            Select Case trgEntidade.ColumnIndex
                Case 1
                    If optRecebido.Value Then
                        glbTituloConsulta = "Funcionários Recebido Entidade Externa"
                    Else
                        glbTituloConsulta = "Funcionários Cedido Entidade Externa"
                    End If

                    glbNomeTabela = "EntidadeExterna"
                    glbCampo = "[CdEntidade]" & "[NmEntidade]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "CdEntidade"
                    glbSQL = "Select EntidadeExterna.cdEntidade,nmEntidade from HistoricoCedencia, EntidadeExterna "
                    glbSQL &= " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
                    ' locButton records that the parenthesis is already open. Both boxes give "and
                    ' (inPagamento = 0 or  inPagamento = 1)", and only the entity box gives "and (
                    ' inPagamento = 1)". The ")" after this block closes the parenthesis in either
                    ' case.
                    If chkPgtoEmpresa.Value Then
                        glbSQL &= " and (inPagamento = 0" : locButton = -1
                    End If
                    If chkPgtoEntidade.Value Then
                        If locButton Then
                            glbSQL &= " or "
                        Else
                            glbSQL &= " and ("
                        End If
                        glbSQL &= " inPagamento = 1"
                    End If
                    glbSQL &= ")"
                    ' The "cedido" option filters on inCedido = 0, and the "recebido" option
                    ' filters on inCedido = 1.
                    If optCedido.Value Then
                        glbSQL &= " AND inCedido = 0"
                    Else
                        glbSQL &= " AND inCedido = 1"
                    End If
                    ' The window runs from mskDtDe to one month after mskdtAte minus a day. So the
                    ' first of April as the end gives the 30th of April. The four ORed tests keep
                    ' histories that start or end in the window, are still open and began before
                    ' its end, or span it. The mm/dd/yyyy literals sit between # delimiters.
                    glbSQL &= " and ((HistoricoCedencia.DtInicio Between #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtAte.Text)), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= "   or (HistoricoCedencia.DtFim Between #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtAte.Text)), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtAte.Text)), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL &= "   or (HistoricoCedencia.DtFim >= #" & Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtAte.Text)), "mm/dd/yyyy", 0, 0) & "#))"
                    ' Grouping keeps one line per entity, even when it has several histories in
                    ' the window.
                    glbSQL &= " group by EntidadeExterna.cdEntidade,nmEntidade"
                    glbSQL &= " order by EntidadeExterna.cdEntidade,nmEntidade"
                    ' These globals configure the lookup that supConsultaTabela runs next, aimed
                    ' at the company ODBC connection.
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                Case Else
                    Exit Sub
            End Select
            supConsultaTabela("", Nothing)
            ' A non-empty glbItemSelect means a row was picked. It is copied into the grid, TAB
            ' moves on, and the global is reset so a later lookup does not reuse the old choice.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgEntidade)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the grid's display from locMatrizEntidade, with column 1 as the code and column 2
    ''' as the name, both trimmed.
    ''' </summary>
    Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            Select Case Col
                Case 1 : Value = Trim(locMatrizEntidade(Row).campo1)
                Case 2 : Value = Trim(locMatrizEntidade(Row).campo2)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgEntidade_Enter()
        Try
            supTGGotFocus(trgEntidade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is not passed on, and the helper call is the whole handling.
    ''' </summary>
    Sub trgEntidade_RowInsert(Row As Integer)
        Try
            IncluiNovaLinhaEntidade()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgEntidade_RowDelete(Row As Integer)
        Try
            ExcluiNovaLinhaEntidade()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps locMatrizEntidade in step with column 1 edits. The name is looked up and stored with
    ''' the code.
    ''' </summary>
    Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String,
                                 ByRef Cancel As Boolean)
        Try
            Dim locRow As Short
            ' While the entity frame is hidden, Limpa_Options runs and the edit is accepted
            ' without checks.
            If Not fraEntidade.Visible Then
                Limpa_Options()
                Exit Sub
            End If
            Select Case Col
                Case 1
                    If Value = "" Then
                        ' Clearing a code on any row before the last removes a row. On the last
                        ' row, the empty code is stored as it is.
                        If Row < UBound6(locMatrizEntidade, 1) Then
                            Cancel = False
                            ExcluiNovaLinhaEntidade()
                            Exit Sub
                        End If

                    Else
                        ' Code 0 in the first row means all entities. It is stored with the name
                        ' "Todas", skipping the duplicate and table checks.
                        If Row = 1 And Val(Value) = 0 Then
                            locMatrizEntidade(Row).campo1 = Value
                            locMatrizEntidade(Row).campo2 = "Todas"
                            trgEntidade.Refresh(0)
                            Exit Sub
                        End If

                        ' A code already on another row is rejected. The stored code is compared
                        ' with the trimmed input.
                        For locRow = 1 To UBound6(locMatrizEntidade, 1)
                            If locMatrizEntidade(locRow).campo1 = Trim(Value) And locRow <> Row Then
                                supSMsgBox("Entidade já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next locRow

                        locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")
                        ' BuscaDescricao returning empty means the code is not in EntidadeExterna,
                        ' so the edit is cancelled.
                        If locMatrizEntidade(Row).campo2 = "" Then
                            supSMsgBox("Entidade não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        locMatrizEntidade(Row).campo2 = BuscaDescricao("EntidadeExterna", Value, "cdEntidade", "nmEntidade", "")
                        trgEntidade.Refresh(0)
                    End If
                    ' The code is stored only after it has been checked, and its name is already
                    ' in campo2.
                    locMatrizEntidade(Row).campo1 = Value
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The group and job grid repeats the entity grid's cell-change and click handling.
    ''' </summary>
    Sub trgGrupoCargo_CellChange()
        Try
            supTGCellChange(trgGrupoCargo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgGrupoCargo_Click()
        Try
            If trgGrupoCargo.ColumnIndex = 2 Then trgGrupoCargo.ColumnIndex = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
