' Fills a work table with one row per employee, combining the employee recordset, the matching
' Lotacao row and helper lookups. It also handles the events of two grids, trgDatas and trgVerbas,
' on the same form. ProcessaFuncionarios empties the table named by locNomeTabela, walks
' snpFuncionario from the start and updates a progress display as it goes. For each employee with
' a Lotacao match, it builds and runs an INSERT. ProcuraIncidencia queries the company database to
' say whether a verba qualifies for a given vinculo code. The grid handlers read and write the
' form-level LocDatas and locVerbas arrays, hand most keyboard, focus and validation work to
' shared sup* routines, and send any exception to supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' When parTodos is 0, the loop stops after the first employee that gets inserted. Not on a
    ''' Short is bitwise, so only -1 (True) lets every employee be processed. A value of 1 gives Not
    ''' 1 = -2, which also stops after one insert.
    ''' </summary>
    Private Sub ProcessaFuncionarios(parTodos As Short)
        Dim wcdCargo As Short
        Dim wcdGrupoFaixaSalarial As Short
        Dim wnrSequenciaFaixa As Short
        Dim wcdEstruturaSalarial As Short
        Dim LocSQLFun As String = ""

        LocRegLidos = 0
        ' The work table is emptied before the loop, so each run starts from no rows. LocRegLidos
        ' feeds the "n de total" progress text.
        glbSQL = "DELETE * FROM " + locNomeTabela
        supCreateRecordset(glbSQL, CRIA_DBEXECUTE, glbDatabaseWork, glbDataBaseWorkODBC, TipoRegObjeto, glbPlataforma)

        ' snpFuncionario must already be open. Rewinding it means a repeated call sees every
        ' employee again.
        snpFuncionario.MoveFirst()
        Do While Not snpFuncionario.EOF

            LocRegLidos += 1
            ' The mask ######-# puts a hyphen before the last digit of the matricula (1234567
            ' becomes 123456-7), and the contract sequence follows after a slash.
            InstanciaProgressoAtualiza("Selecionando Funcionários", VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("sqContrato").Value,
                                      snpFuncionario("nmFuncionario").Value, LocRegLidos & " de " & snpFuncionario.RecordCount, 0)
            ' Lets the form repaint the progress display between employees.
            VB6Methods.DoEvents6()

            locLinha = Space(132)

            glbSQL = "SELECT * FROM Lotacao "
            glbSQL += " WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Organograma codes above 100 match Lotacao on the employee's cdLotacaoQuebra text,
            ' quoted with its quotes doubled. Codes of 100 or below match on the numeric cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL += " AND cdLotacao = " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & Chr(34)
            Else
                glbSQL += " AND cdLocal = " & snpFuncionario("cdlocal").Value
            End If

            ' If the Lotacao query fails, the routine ends at once and no later employees are
            ' processed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRegSnapShot, glbPlataforma, snpLotacao) Then Exit Sub

            ' Employees with no matching Lotacao row get no insert, and the loop simply moves on.
            If Not snpLotacao.EOF() Then

                ' Both dates are formatted as yyyy/mm/dd so that string comparison follows date
                ' order, e.g. 2023/05/31 < 2023/06/01. When locDataReferencia is earlier, the four
                ' w* values are passed with that date to BuscaHistSalarial. Otherwise they are
                ' read from the current employee row.
                If VB6Methods.Format6(locDataReferencia, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                    BuscaHistSalarial(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CStr(locDataReferencia),
                                      wcdCargo, wcdGrupoFaixaSalarial, wnrSequenciaFaixa, wcdEstruturaSalarial)
                Else
                    wcdCargo = snpFuncionario("cdCargo").Value
                    wcdGrupoFaixaSalarial = snpFuncionario("cdGrupoFaixaSalarial").Value
                    wnrSequenciaFaixa = snpFuncionario("nrSequenciaFaixa").Value
                    wcdEstruturaSalarial = snpFuncionario("cdEstruturaSalarial").Value
                End If

                ' The column list and the VALUES list are built in the same order, so a new column
                ' needs its value appended at the matching position below. Text is wrapped in
                ' double quotes (Chr(34)) after supDuplicaAspas, and dates use the #mm/dd/yyyy#
                ' literal form.
                LocSQLFun = "INSERT INTO " + locNomeTabela + " ("
                LocSQLFun = LocSQLFun + "cdMatricula, "
                LocSQLFun = LocSQLFun + "sqContrato, "
                LocSQLFun = LocSQLFun + "nmFuncionario, "
                LocSQLFun = LocSQLFun + "cdVinculoEmpregaticio, "
                LocSQLFun = LocSQLFun + "dsVinculoEmpregaticio, "
                LocSQLFun = LocSQLFun + "cdCargo, "
                LocSQLFun = LocSQLFun + "dsCargo, "
                LocSQLFun = LocSQLFun + "cdFuncaoCargo, "
                LocSQLFun = LocSQLFun + "cdLocal, "
                LocSQLFun = LocSQLFun + "dsLocal, "
                LocSQLFun = LocSQLFun + "nrContaCorrente, "
                LocSQLFun = LocSQLFun + "dgContaCorrente, "
                LocSQLFun = LocSQLFun + "cdBanco, "
                LocSQLFun = LocSQLFun + "dsBanco, "
                LocSQLFun = LocSQLFun + "nrAgencia, "
                LocSQLFun = LocSQLFun + "dgAgencia, "
                LocSQLFun = LocSQLFun + "InPagamentoLiquido, "
                LocSQLFun = LocSQLFun + "cdFaixaSalarial, "
                LocSQLFun = LocSQLFun + "cdOrganograma, "
                LocSQLFun = LocSQLFun + "cdLotacaoFunc, "
                LocSQLFun = LocSQLFun + "cdLotacao, "
                LocSQLFun = LocSQLFun + "nrNivel, "
                LocSQLFun = LocSQLFun + "dtAdmissao, "
                LocSQLFun = LocSQLFun + "dtRescisao, "
                LocSQLFun = LocSQLFun + "SituacaoFuncional)"
                LocSQLFun = LocSQLFun + "VALUES ("

                LocSQLFun = LocSQLFun & snpFuncionario("cdMatricula").Value
                LocSQLFun = LocSQLFun & ", " & snpFuncionario("sqContrato").Value
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & Chr(34)
                LocSQLFun = LocSQLFun & ", " & snpFuncionario("cdVinculoEmpregaticio").Value
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("DsVinculoEmpregaticio").Value) & Chr(34)

                ' wcdCargo is stored rather than the row's cdCargo, so the cargo chosen by the
                ' date test above is used. The cargo description still comes from the employee
                ' row.
                LocSQLFun = LocSQLFun & ", " & wcdCargo
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("DsCargo").Value) & Chr(34)
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("cdFuncaoCargo").Value) & Chr(34)
                LocSQLFun = LocSQLFun & ", " & snpFuncionario("cdlocal").Value
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("dsLocal").Value) & Chr(34)

                ' The payment indicator fills the seven columns from nrContaCorrente to
                ' InPagamentoLiquido. B uses the bank-account fields, C leaves the account blank
                ' and uses the cheque bank and agency, and anything else writes blanks and zeros.
                ' The seventh column receives a text label, not the B/C code.
                If snpFuncionario("InPagamentoLiquido").Value = "B" Then
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("NrContaCorrente").Value) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("dgContaCorrente").Value) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & snpFuncionario("NrBancoContaCorrente").Value
                    ' The bank name is looked up in Banco by nrbanco, and LeituraDgAgencia
                    ' supplies the value for dgAgencia from the same bank and agency numbers.
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(BuscaDescricao("Banco", snpFuncionario("NrBancoContaCorrente").Value, "nrbanco", "nmBanco", "")) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & snpFuncionario("NrAgenciaContaCorrente").Value
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(LeituraDgAgencia(snpFuncionario("NrBancoContaCorrente").Value, snpFuncionario("NrAgenciaContaCorrente").Value)) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas("Crédito Bancário") & Chr(34)
                ElseIf snpFuncionario("InPagamentoLiquido").Value = "C" Then
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & snpFuncionario("nrBancoCheque").Value
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(BuscaDescricao("Banco", snpFuncionario("nrBancoCheque").Value, "nrbanco", "nmBanco", "")) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & snpFuncionario("nrAgenciaCheque").Value
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(LeituraDgAgencia(snpFuncionario("nrBancoCheque").Value, snpFuncionario("nrAgenciaCheque").Value)) & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas("Cheque") & Chr(34)
                Else
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & 0
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & 0
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas("Dinheiro") & Chr(34)
                End If
                ' Only the first 80 characters of the MontaFaixa text are kept before quoting.
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(Mid(MontaFaixa(wcdEstruturaSalarial, wcdGrupoFaixaSalarial, wnrSequenciaFaixa, -1, False, ""), 1, 80)) & Chr(34)
                LocSQLFun = LocSQLFun & ", " & snpLotacao("cdOrganograma").Value
                LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpLotacao("cdLotacao").Value) & Chr(34)
                ' cdLotacaoFunc gets the full code. cdLotacao gets the first LocTamanhoMascara
                ' characters when that is positive, so a value of 4 turns 010203 into 0102. Zero
                ' or less keeps the full code in both columns.
                If LocTamanhoMascara > 0 Then
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(VB.Left(snpLotacao("cdLotacao").Value, LocTamanhoMascara)) & Chr(34)
                Else
                    LocSQLFun = LocSQLFun & ", " & Chr(34) & supDuplicaAspas(snpLotacao("cdLotacao").Value) & Chr(34)
                End If
                LocSQLFun = LocSQLFun & ", " & snpLotacao("nrNivel").Value

                LocSQLFun = LocSQLFun & ", #" & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                ' A rescission value that is not a valid date is stored as null instead of a date
                ' literal.
                If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                    LocSQLFun = LocSQLFun & ", #" & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    LocSQLFun = LocSQLFun & ", null "
                End If

                ' Situation codes 1, 2 and 3 map to fixed labels, and any other value stores a
                ' single space.
                Select Case snpFuncionario("inSituacaoFuncional").Value
                    Case 1 : LocSQLFun = LocSQLFun & ",'Ativo'"
                    Case 2 : LocSQLFun = LocSQLFun & ",'Inativo'"
                    Case 3 : LocSQLFun = LocSQLFun & ",'Pensionista'"
                    Case Else : LocSQLFun = LocSQLFun & ",' '"
                End Select

                LocSQLFun = LocSQLFun & ")"

                If Not supCreateRecordset(LocSQLFun, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRegObjeto, glbPlataforma) Then Exit Sub

                ' snpLotacao is closed before leaving so the single-employee path does not leave
                ' it open.
                If Not parTodos Then
                    snpLotacao.Close()
                    Exit Sub
                End If
            End If
            ' snpLotacao is reopened for every employee, so it is closed here whether or not a row
            ' was inserted.
            snpLotacao.Close()

            snpFuncionario.MoveNext()

        Loop
    End Sub

    ''' <summary>
    ''' Returns -1 (True assigned to a Short) when PcdVerba is found, and 0 otherwise, including
    ''' when the query fails. A verba qualifies if it is a cdVerbaDestino mapped from origins 1093,
    ''' 1094, 1097 or 1098 for the chosen vinculo, or if it has incidencia 3123 or 3124.
    ''' </summary>
    Private Function ProcuraIncidencia(PcdVerba As Short, pcdVinculoEmpregaticio As Short) As Short
        Dim sr2 As DAORecordset

        glbSQL = "SELECT DISTINCT verba.cdverba FROM verba WHERE verba.cdverba = " & PcdVerba
        glbSQL += " AND (verba.cdverba IN"

        '14/04/2010 - reajuste
        glbSQL += " ( Select cdVerbaDestino  from VINCULOEMPREGATICIOVERBA"
        glbSQL += "  where cdVerbaOrigem in (1093, 1094,1097, 1098)"
        glbSQL += "  and cdVinculoEmpregaticio = "
        ' The CASE chooses which vinculo's mappings to use. With vinculo 5 and no mapping rows for
        ' 5, the count is 0, so the rows of vinculo 0 are used instead.
        glbSQL += "                              case when (SELECT count(cdVerbaDestino) as contador"
        glbSQL += "                                            From VINCULOEMPREGATICIOVERBA"
        glbSQL += "                                            WHERE  cdVerbaOrigem IN ( 1093, 1094, 1097, 1098 )"
        glbSQL += "                                            AND cdVinculoEmpregaticio = " & pcdVinculoEmpregaticio & ")  > 0"
        glbSQL += "                              then " & pcdVinculoEmpregaticio
        glbSQL += "                              else 0"
        glbSQL += "                              end )"

        glbSQL += " OR verba.cdverba IN"
        glbSQL += " (SELECT DISTINCT verbaincidencia.cdverba FROM verbaincidencia"
        glbSQL += " WHERE verbaincidencia.cdincidencia = 3123 OR verbaincidencia.cdincidencia = 3124))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRegSnapShot, glbPlataforma, sr2) Then Exit Function

        If Not sr2.EOF Then
            ProcuraIncidencia = True
        End If
        sr2.Close()
    End Function


    Private Sub trgDatas_CellChange() Handles trgDatas.CellChange
        Try
            supTGCellChange(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Column 1 shows campo1 trimmed and column 2 shows campo2 as stored. Any other column leaves
    ''' Value unchanged.
    ''' </summary>
    Private Sub trgDatas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDatas.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(LocDatas(Row).campo1)

                Case 2
                    Value = LocDatas(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDatas_Enter() Handles trgDatas.Enter
        Try

            supTGGotFocus(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDatas_RowInsert(Row As Integer) Handles trgDatas.RowInsert
    End Sub

    Private Sub trgDatas_RowDelete(Row As Integer) Handles trgDatas.RowDelete
    End Sub

    Private Sub trgDatas_KeyPress(ByRef KeyAscii As Short) Handles trgDatas.KeyPress
        Try

            supTGKeyPress(trgDatas, KeyAscii)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDatas_Leave() Handles trgDatas.Leave
        Try

            supValidaCampo(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgDatas_RowChange() Handles trgDatas.RowChange
        Try

            supTGRowChange(trgDatas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only column 2 is checked. After trimming and upper-casing, A becomes S and N becomes a
    ''' single space. An entered s passes unchanged in its typed case. Anything other than S, N or
    ''' blank shows a message and cancels the edit, which also skips the row refresh.
    ''' </summary>
    Private Sub trgDatas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDatas.CellValidate
        Try

            Select Case col
                Case 2
                    If UCase(Trim(Value)) = "A" Then
                        Value = "S"
                    End If
                    If UCase(Trim(Value)) = "N" Then
                        Value = " "
                    End If

                    If UCase(Trim(Value)) <> "N" And
                        UCase(Trim(Value)) <> "S" And
                        UCase(Trim(Value)) <> "" Then
                        supSMsgBox("Opção inválida!", 48)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Only an accepted value reaches LocDatas, which the Fetch handler later reads
                    ' back.
                    LocDatas(Row).campo2 = Value

            End Select

            trgDatas.RefreshRow = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Try
            supTGCellChange(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Try
            ' A click landing in column 2 moves the cursor back to column 1.
            If trgVerbas.ColumnIndex = 2 Then
                trgVerbas.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared glb* lookup values before supConsultaTabela is called: table, fields, column
    ''' titles, the field to return, and a query listing every verba by description. Platform 1
    ''' passes the database name with an empty connect string. Other platforms pass the ODBC connect
    ''' string with an empty name.
    ''' </summary>
    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Try

            'seta as variaveis de consulta cfme necessidade do programador
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba dsVerba"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            'aqui pode ser passada uma instrução SQL qualquer a ser executada

            glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
            glbSQL += " ORDER BY dsVerba"

            If glbPlataforma = 1 Then
                glbConnect = "" 'PROVISORIO
                glbNomeDatabase = glbDataBaseEmpresa.Name      'PROVISORIO
            Else
                glbNomeDatabase = "" 'PROVISORIO
                glbConnect = glbDatabaseEmpresaODBC.Connect     'PROVISORIO
            End If

            supConsultaTabela("", Nothing)
            ' A non-empty glbItemSelect means a row was chosen. It is copied into the grid, a TAB
            ' moves on to the next cell, and glbItemSelect is then reset to Null.
            If glbItemSelect <> "" Then 'deu Select, atualiza Grid
                supTGItemSelect(trgVerbas)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Try

            ' When locVerbas has upper bound 0, no redirect happens. Otherwise, entering column 3
            ' moves the cursor to column 2.
            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then Exit Sub

            If trgVerbas.ColumnIndex = 3 Then trgVerbas.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(locVerbas(Row).campo1)

                Case 2
                    Value = locVerbas(Row).campo2
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Try

            supTGGotFocus(trgVerbas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub trgVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgVerbas.KeyDown
        Try

            ' supTGKeyDown classifies the keystroke. The insert and delete codes add or remove a
            ' line, the enter code opens the same lookup as the grid button, and up and down need
            ' no action here.
            Select Case supTGKeyDown(trgVerbas, KeyCode, Shift)
                Case SU_CONTROL_INS
                    IncluiNovaLinha()
                Case SU_CONTROL_DEL
                    excluilinha()
                Case SU_CONTROL_ENTER
                    trgVerbas_ButtonClick()
                Case SU_KEY_UP

                Case SU_KEY_DOWN

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Grid-initiated inserts use the same IncluiNovaLinha routine as the keyboard shortcut, so
    ''' both paths build new lines identically.
    ''' </summary>
    Private Sub trgVerbas_RowInsert(Row As Integer) Handles trgVerbas.RowInsert
        Try

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Grid-initiated deletes go through excluilinha, just like the delete shortcut in the KeyDown
    ''' handler.
    ''' </summary>
    Private Sub trgVerbas_RowDelete(Row As Integer) Handles trgVerbas.RowDelete
        Try

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
