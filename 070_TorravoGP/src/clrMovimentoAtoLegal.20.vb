' Controller logic for a form that edits two grids, occurrence (effectiveness) types and movement
' types, plus lookups used when processing an employee's legal-act movements. Each grid reads from
' and writes to its own shared array, glfTipoEfetividade or glfTipoMovimento. Fetch fills the
' cells from the array, CellValidate checks and writes the edited code back to it, and the button
' handlers fill global lookup variables before calling supConsultaTabela. Selecting an employee
' reloads the form's data, and changing tabs is blocked until the current tab passes validation.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the state of the employee selection, kept for the whole life of the controller.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Dim glfNomeTabela As String = ""
    Dim glfNomeTabela2 As String = ""
    Dim glfcdMatricula As String = ""
    Dim glfNomePessoa As String = ""
    ''' <summary>
    ''' Fixed-length buffer of 50 characters, in the VB6 fixed-string style.
    ''' </summary>
    Dim glfMascara As New VB6FixedString(50)
    Dim glfDescricaoLog As String = ""
    Dim glfSqlLeitura As String = ""
    Dim glfSql As String = "", glfAux2 As String = ""
    Dim glfSqlTipoMov As String = ""
    Dim glfDsMascaraAto As String = ""
    Dim glfMascaraEdicao As String = ""

    ''' <summary>
    ''' Passes the form to the base controller, which provides the grid, lookup and error helpers
    ''' used below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Ocorrencias"

    ''' <summary>
    ''' Lets the shared grid helper react to a cell being edited in the occurrences grid.
    ''' </summary>
    Public Sub trgOcorrencias_CellChange()
        Try

            supTGCellChange(trgOcorrencias)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A click on column 2 (the description) sends the cursor back to column 1, so only the code is
    ''' typed by the user.
    ''' </summary>
    Public Sub trgOcorrencias_Click()
        Try

            'Impede que o usuário altere o primeiro combo do grid
            If trgOcorrencias.ColumnIndex = 2 Then
                trgOcorrencias.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Fills the global lookup variables and opens the shared lookup dialog over TipoEfetividade.
    ''' Only positive codes are listed, ordered by code, with code, sigla and description columns
    ''' 10, 5 and 30 wide.
    ''' </summary>
    Public Sub trgOcorrencias_ButtonClick()
        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Efetividade"
            glbNomeTabela = "AtoTipoMovimento"
            glbCampo = "@[cdTipoEfetividade] [sgTipoEfetividade] [dsTipoEfetividade]"
            glbNomeColunas = "[Código] [Sigla] [Descrição]"
            glbRetorno = "cdTipoEfetividade"
            glbTamanhoColunas = "10 5 30"

            glbSQL = "SELECT * " & vbCrLf & _
                     "                        FROM TipoEfetividade " & vbCrLf & _
                     "                       WHERE cdTipoEfetividade > 0 " & vbCrLf & _
                     "                    ORDER BY cdTipoEfetividade"

            ' Runs the lookup; the chosen value, if any, comes back in glbItemSelect.
            supConsultaTabela("", Nothing)

            ' Limpa as variaveis utilizadas na pesquisa
            glbParametro = "0"
            glbParametro1 = "0"

            ' An empty glbItemSelect means the dialog was closed with nothing chosen, so the grid
            ' is left as it is.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgOcorrencias) 'Recebe o item selecionado no Grid

                ' Moves past the cell as if Tab had been pressed, after the chosen code has been
                ' placed in it.
                SendKeys("{TAB}", False)
                ' Resetting the selection stops a later lookup from reusing this value.
                glbItemSelect = VB6VariantMethods.Null6 'limpa a variavel
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' When the array has no rows (upper bound 0) there is nothing to guard; otherwise the cursor
    ''' is moved from column 3 back to column 2.
    ''' </summary>
    Public Sub trgOcorrencias_ColumnChange()
        Try
            'Impede que o usuário altere o primeiro combo do grid
            If VB6ArrayMethods.UBound6(glfTipoEfetividade, 1) = 0 Then
                Exit Sub
            End If
            If trgOcorrencias.ColumnIndex = 3 Then
                trgOcorrencias.ColumnIndex = 2
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Unbound-grid callback: supplies each cell from glfTipoEfetividade at the same row index.
    ''' Column 1 gets the trimmed code and column 2 the description; for any other column Value is
    ''' left unchanged.
    ''' </summary>
    Public Sub trgOcorrencias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOcorrencias.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(glfTipoEfetividade(Row).campo1)
                Case 2
                    Value = glfTipoEfetividade(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Switches ocxTab1 to page 1 so that the page holding this grid is shown whenever the grid
    ''' receives focus.
    ''' </summary>
    Public Sub trgOcorrencias_Enter()
        Try
            supTGGotFocus(trgOcorrencias)

            TrocaTab(ocxTab1, 1)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Adding a grid row also adds an entry to the backing array through IncluiNovaLinhaOcorrencia.
    ''' </summary>
    Public Sub trgOcorrencias_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaOcorrencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Removing a grid row removes the matching array entry through ExcluiLinhaOcorrencia.
    ''' </summary>
    Public Sub trgOcorrencias_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaOcorrencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgOcorrencias_KeyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(trgOcorrencias, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' When supTGLostFocus returns 1, focus is sent back into the grid.
    ''' </summary>
    Public Sub trgOcorrencias_Leave()
        Try
            Select Case supTGLostFocus(trgOcorrencias)
                Case 1
                    supVoltaCampo(trgOcorrencias)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgOcorrencias_RowChange() Handles trgOcorrencias.RowChange
        Try
            supTGRowChange(trgOcorrencias)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed code in column 1 and stores it with its description in glfTipoEfetividade.
    ''' Cancel = True rejects the edit and keeps the user in the cell.
    ''' </summary>
    Public Sub trgOcorrencias_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOcorrencias.CellValidate
        Try

            If supValidaCampo(trgOcorrencias) = False Then
                Exit Sub
            End If

            Dim i As Short

            Select Case col
                Case 1
                    ' An unchanged code returns at once, so neither the lookup nor the refresh
                    ' runs.
                    If glfTipoEfetividade(Row).campo1 = Value Then Exit Sub

                    If Trim(Value) <> "" Then

                        ' Val gives 0 for "0" or non-numeric text; such input clears the
                        ' description but is still stored as the code.
                        If Val(Value) <> 0 Then

                            'Verifica se o tipo de ocorrência informada já existe no Grid, ao ser incluído nova Linha no ultimo campo do Grid
                            For i = 1 To VB6ArrayMethods.UBound6(glfTipoEfetividade, 1)
                                ' The typed value is normalised with Format6 "0" before it is
                                ' compared with the other rows, skipping the row being edited. For
                                ' example, "05" becomes "5" and matches a row whose code is "5".
                                If glfTipoEfetividade(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And i <> Row Then
                                    supSMsgBox("Tipo de ocorrência já informada.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next i

                            ' The description is built as the upper-cased sigla, then " / ", then
                            ' the description text, for example "AB / Xyz".
                            glfTipoEfetividade(Row).campo2 = UCase(Trim(BuscaDescricao("TipoEfetividade", Val(Value), "cdTipoEfetividade", "sgTipoEfetividade", "")))
                            glfTipoEfetividade(Row).campo2 += " / " & BuscaDescricao("TipoEfetividade", Val(Value), "cdTipoEfetividade", "dsTipoEfetividade", "")

                            ' If both lookups come back empty, only the separator " / " is left,
                            ' which means the code does not exist in TipoEfetividade.
                            If glfTipoEfetividade(Row).campo2 = " / " Then
                                supSMsgBox("Tipo de ocorrência não cadastrada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            glfTipoEfetividade(Row).campo2 = ""
                        End If
                    End If

                    ' Reached for valid, zero or blank input. A blank code leaves the previous
                    ' description in place.
                    glfTipoEfetividade(Row).campo1 = Value

            End Select

            ' Redraws the grid so that the cells show the updated array values.
            trgOcorrencias.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

#Region "TipoMovimento"

    Public Sub trgTipoMovimento_CellChange()
        Try

            supTGCellChange(trgTipoMovimento)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Same guard as in the occurrences grid: a click on column 2 is sent back to column 1.
    ''' </summary>
    Public Sub trgTipoMovimento_Click()
        Try

            'Impede que o usuário altere o primeiro combo do grid
            If trgTipoMovimento.ColumnIndex = 2 Then
                trgTipoMovimento.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the lookup over AtoTipoMovimento, listing only rows with inTabelaMovimento = 1,
    ''' ordered by code.
    ''' </summary>
    Public Sub trgTipoMovimento_ButtonClick()
        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo do Movimento Ato"
            glbNomeTabela = "AtoTipoMovimento"
            glbCampo = "@[cdTipoMovimentoAto] [DsTipoMovimentoAto]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoMovimentoAto"

            glbSQL = "SELECT * " & vbCrLf & _
                     "                        FROM AtoTipoMovimento " & vbCrLf & _
                     "                       WHERE inTabelaMovimento = 1" & vbCrLf & _
                     "                    ORDER BY cdTipoMovimentoAto"

            supConsultaTabela("", Nothing)

            ' Limpa as variaveis utilizadas na pesquisa
            glbParametro = "0"
            glbParametro1 = "0"

            ' An empty glbItemSelect means nothing was chosen; otherwise the value goes into the
            ' cell, Tab is simulated and the selection is reset.
            If glbItemSelect <> "" Then
                supTGItemSelect(trgTipoMovimento) 'Recebe o item selecionado no Grid

                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6   'limpa a variavel
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns early when glfTipoMovimento has no rows; otherwise the cursor is kept from column 3
    ''' by moving it to column 2.
    ''' </summary>
    Public Sub trgTipoMovimento_ColumnChange()
        Try
            'Impede que o usuário altere o primeiro combo do grid
            If VB6ArrayMethods.UBound6(glfTipoMovimento, 1) = 0 Then
                Exit Sub
            End If

            If trgTipoMovimento.ColumnIndex = 3 Then
                trgTipoMovimento.ColumnIndex = 2
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Supplies the cells from glfTipoMovimento: column 1 gets the trimmed code and column 2 the
    ''' description.
    ''' </summary>
    Public Sub trgTipoMovimento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTipoMovimento.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(glfTipoMovimento(Row).campo1)
                Case 2
                    Value = glfTipoMovimento(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Page 0 of ocxTab1 holds this grid, so it is shown when the grid gets focus.
    ''' </summary>
    Public Sub trgTipoMovimento_Enter()
        Try
            supTGGotFocus(trgTipoMovimento)
            TrocaTab(ocxTab1, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' IncluiNovaLinhaTipoMovimento keeps the array in step with the newly added grid row.
    ''' </summary>
    Public Sub trgTipoMovimento_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinhaTipoMovimento()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' ExcluiLinhaTipoMovimento keeps the array in step with the removed grid row.
    ''' </summary>
    Public Sub trgTipoMovimento_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaTipoMovimento()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgTipoMovimento_KeyPress(ByRef KeyAscii As Short)
        Try
            supTGKeyPress(trgTipoMovimento, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A return value of 1 from supTGLostFocus puts focus back into the grid.
    ''' </summary>
    Public Sub trgTipoMovimento_Leave()
        Try
            Select Case supTGLostFocus(trgTipoMovimento)
                Case 1
                    supVoltaCampo(trgTipoMovimento)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub trgTipoMovimento_RowChange() Handles trgTipoMovimento.RowChange
        Try
            supTGRowChange(trgTipoMovimento)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Works like the occurrences validation, but the description is a single lookup of
    ''' dsTipoMovimentoAto, so an empty result means the code is not registered.
    ''' </summary>
    Public Sub trgTipoMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTipoMovimento.CellValidate
        Try
            If supValidaCampo(trgTipoMovimento) = False Then
                Exit Sub
            End If

            Dim i As Short

            Select Case col
                Case 1
                    If glfTipoMovimento(Row).campo1 = Value Then Exit Sub

                    If Trim(Value) <> "" Then

                        If Val(Value) <> 0 Then

                            'Verifica se o tipo do movimento informado já existe no Grid, ao ser incluído nova Linha no ultimo campo do Grid
                            For i = 1 To VB6ArrayMethods.UBound6(glfTipoMovimento, 1)
                                ' Compares the normalised code, for example "07" becomes "7", with
                                ' every other row. A repeat shows a warning and cancels the edit.
                                If glfTipoMovimento(i).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And i <> Row Then
                                    supSMsgBox("Tipo do Movimento já informado.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next i

                            glfTipoMovimento(Row).campo2 = Trim(BuscaDescricao("AtoTipoMovimento", Val(Value), "cdTipoMovimentoAto", "dsTipoMovimentoAto", ""))

                            If glfTipoMovimento(Row).campo2 = "" Then
                                supSMsgBox("Tipo do Movimento não cadastrado.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            glfTipoMovimento(Row).campo2 = ""
                        End If
                    End If

                    ' Blank, zero and accepted codes are all written back. Rejected codes leave
                    ' the old value in place.
                    glfTipoMovimento(Row).campo1 = Value

            End Select

            trgTipoMovimento.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
#End Region

#Region "Observação do Movimento"

    ''' <summary>
    ''' Leaving the observation text box moves focus to its OK button, so the user confirms the note
    ''' next.
    ''' </summary>
    Public Sub txtObservacao_Leave()
        Try
            supVoltaCampo(cmdOkObs) ' Joga o foco para o botao ok
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns "Sim" when historicocedencia has a row for the same registration and contract, with
    ''' exactly these start and end dates, cdEntidade &gt; 0 and inCedido = 0. Otherwise it returns
    ''' "". If either date is invalid, no query is run.
    ''' </summary>
    Private Function VerificaCedido(ByVal PMat As String, ByVal pseq As Short, ByVal PDtInicioAfastamento As String, ByVal PDtFimAfastamento As String) As String
        Dim rdo As DAORecordset
        VerificaCedido = ""

        If VB6Methods.IsDate6(PDtFimAfastamento) And VB6Methods.IsDate6(PDtInicioAfastamento) Then

            ' Dates are sent in month/day/year form between # delimiters. The branch runs only
            ' when supCreateRecordset returns True (-1), because Not -1 is 0.
            If (Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                      "                         FROM historicocedencia" & vbCrLf & _
                                      "                        WHERE cdMatricula = {0}" & vbCrLf & _
                                      "                          AND SqContrato  = {1}" & vbCrLf & _
                                      "                          AND dtInicio    =#{2}#" & vbCrLf & _
                                      "                          AND dtFim       =#{3}#" & vbCrLf & _
                                      "                          AND cdEntidade  > 0" & vbCrLf & _
                                      "                          AND inCedido    = 0", Val(PMat), pseq, VB6Methods.Format6(PDtInicioAfastamento, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(PDtFimAfastamento, "mm/dd/yyyy", 0, 0)), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rdo)) = 0 Then
                'se o snapshot estiver EOF então não há registro.
                If Not rdo.EOF Then
                    VerificaCedido = "Sim"
                    ' Side effect: the matched row's inCedido and cdEntidade are left in glfAux3
                    ' and glfAux4 for the caller. Because of the filter, inCedido is always 0
                    ' here.
                    glfAux3 = rdo("incedido").Value
                    glfAux4 = rdo("cdEntidade").Value
                End If
                rdo.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns a cargo code as text, or "0" when the date is invalid or neither query finds a row.
    ''' It first takes cdCargo from the earliest HISTORICOCARGO entry dated strictly after PDataRef,
    ''' and otherwise falls back to cdCargo on the Funcionario record.
    ''' </summary>
    Private Function BuscaCargoData(ByVal PcdMatricula As String, _
                                       ByVal PsqContrato As Short, ByVal PDataRef As String) As String

        BuscaCargoData = "0"

        If Not VB6Methods.IsDate6(PDataRef) Then Exit Function

        ' The date goes into the query as year/month/day between # delimiters. Unlike
        ' VerificaCedido, no recordset is passed in, so the result is read from the shared
        ' glbSnapShot.
        If (Not supCreateRecordset(String.Format("SELECT TOP 1 cdCargo, dtHistorico " & vbCrLf & _
                                  "                                   FROM HISTORICOCARGO" & vbCrLf & _
                                  "                                  WHERE cdMatricula =  {0}" & vbCrLf & _
                                  "                                    AND sqContrato  =  {1}" & vbCrLf & _
                                  "                                    AND dtHistorico > #{2}#" & vbCrLf & _
                                  "                               ORDER BY dtHistorico", _
                                  Val(PcdMatricula), _
                                  Val(PsqContrato), VB6Methods.Format6(PDataRef, "yyyy/mm/dd", 0, 0)), _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then

            ' EOF means no later history entry exists, so the current cargo from Funcionario is
            ' used instead.
            If Not glbSnapShot.EOF Then
                BuscaCargoData = glbSnapShot("cdCargo").Value

            Else

                ' This second query replaces the contents of glbSnapShot, so the history result is
                ' no longer available after it.
                If (Not supCreateRecordset(String.Format("SELECT cdCargo " & vbCrLf & _
                                          "                         FROM Funcionario" & vbCrLf & _
                                          "                        WHERE cdMatricula = {0}" & vbCrLf & _
                                          "                          AND sqContrato  = {1}", Val(PcdMatricula), _
                                          Val(PsqContrato)), _
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then

                    If Not glbSnapShot.EOF Then
                        BuscaCargoData = glbSnapShot("cdCargo").Value

                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Runs once an employee has been chosen: it stores the registration number, warns when a
    ''' rescission date exists and then reloads the form's data anyway.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        glfcdMatricula = SelecaoFuncionario.Matricula

        'Verifica se funcionário foi demitido
        If BuscaInformacaoFuncionario(glfcdMatricula, SelecaoFuncionario.Contrato, "dtRescisao") <> "" Then
            supSMsgBox("Funcionário demitido.", 48)
        End If

        ' Reloads the screen's data for the newly selected employee.
        ReabreArquivo()

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

    End Sub

    ''' <summary>
    ''' Any tab change is cancelled unless ValidaTab confirms that the current tab is valid, so the
    ''' user cannot leave a tab in an invalid state.
    ''' </summary>
    Sub ocxTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, ocxTab1) = True Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
