' Exports employee history as a fixed-width text file, one line per history item, written to the
' file number in glfNumeroFile, which this method neither opens nor closes. It picks employees
' either singly or through the general selection filters, then runs a fixed sequence of queries
' for each employee. Every line starts with a two-digit record type (01 to 10) and a key made from
' the filial's state registration and the record number. Cargo, salary, lotação, sindicato and
' vínculo history come from work tables built per employee by the SubGeraHist…Sintetico routines.
' Each such table is read and dropped before glfTabelaWorkHis is given the next table's name.
' glbItemSelect and Sql double as scratch values between steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System
Imports VBLibrary
Imports SUControls
Imports SULibrary

Imports LayoutsESocial

Partial Public Class clrHistoricoRegistro
    Inherits SUControlador

    ''' <summary>
    ''' Any failed query ends the sub through an early Exit Sub. Recordsets opened so far are closed
    ''' on those paths. Selection checks happen before the progress window and the hourglass are
    ''' shown.
    ''' </summary>
    Private Sub ExportacaoArquivo()
        Dim objRs As DAORecordset
        Dim RsHistorico As DAORecordset
        Dim rsEmpresa As DAORecordset
        Dim Sql As String = ""
        Dim SqlHist As String = ""
        Dim CarGenerico As String = ""
        Dim strNrFilial As String = ""

        ' Hold the salaries of the next older salary row, the base for the percentage change.
        ' Being Integer, any decimal salary assigned to them is rounded to whole units before the
        ' division.
        Dim varCampoFixo As Integer
        Dim varCampoFaixa As Integer

        ' Row count of whichever history recordset is being read, shown as the second progress
        ' counter.
        Dim vcTotRegExpAux As Object

        ' The end of the period is one month after dtDe, minus one day. When dtDe falls on day 1,
        ' this is the last day of that month. When it falls on day 15, the result is day 14 of the
        ' next month.
        If dadosSelecaoFuncionario.dtDe <> "" Then
            dadosSelecaoFuncionario.dtAte = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)))
        End If

        ' Zero means no organogram was chosen, so the main one is used for the lotação mask
        ' lookup.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        Call ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        Dim intTamanhoLotacao As Short
        ' The deeper of the two levels wins. For example, totalização 3 and salto de página 2 give
        ' 3.
        intTamanhoLotacao = If((dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina), dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        If intTamanhoLotacao > 0 Then
            Dim strTamanho As String = Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), intTamanhoLotacao)
            Dim intTamanho As Short = CShort(VB6Methods.Len6(strTamanho))
        End If

        'lê os registros validando as datas
        Dim strNomeTabela As Object = "Funcionario"

        ' The live Funcionario table is used only when the reference month of dtAte matches
        ' glbDtRef and neither cedência nor função selection is active. Otherwise a work table is
        ' built for the selection, named "Work" followed by the Timer value formatted to six
        ' digits.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            strNomeTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(strNomeTabela, dadosSelecaoFuncionario)
        End If

        ' Base join of Pessoa and Funcionario. The WHERE clause is appended below, depending on
        ' the selection option.
        Sql = "SELECT Pessoa.CdPessoa, Pessoa.nmPessoa, Pessoa.DtNascimento, " & vbCrLf _
          & "                         Funcionario.CdMatricula , Funcionario.SqContrato, " & vbCrLf _
          & "                         Funcionario.NrFichaRegistro, Funcionario.CdFilial, " & vbCrLf _
          & "                         Funcionario.CdEscalaTrabalho " & vbCrLf _
          & "                    FROM Pessoa, Funcionario"

        ' Neither option chosen means there is nothing to select, so the method warns and returns
        ' before any recordset is opened.
        If (optEspecificoexp.Value = False) And (optGeralexp.Value = False) Then
            Call supSMsgBox("Opção não foi selecionada.", 48)
            Exit Sub
        ElseIf optEspecificoexp.Value = True Then
            ' glfcdpessoa of zero means no employee was picked on the form.
            If glfcdpessoa = 0 Then
                Call supSMsgBox("Faltou selecionar o funcionário.", 48)
                Exit Sub
            End If
            ' The specific branch filters on a single person and joins through cdPessoa directly
            ' against Funcionario.
            Sql = Sql & " WHERE Pessoa.CdPessoa = " & glfcdpessoa & " " & vbCrLf _
             & "                               AND pessoa.cdpessoa = funcionario.cdpessoa"

            ' A blank or non-numeric ficha text gives Val = 0, so no ficha filter is added. Fix
            ' drops any fraction, so 12.7 becomes 12.
            If Val(DirectCast(txtNrFichaRegistro, ISUControl).Text) > 0 Then
                Sql = Sql & "  AND Funcionario.NrFichaRegistro = " & Fix(Val(DirectCast(txtNrFichaRegistro, ISUControl).Text))
            End If
        Else
            Sql = Sql & " WHERE Funcionario.cdPessoa = Pessoa.CdPessoa"

            ' When a work table was built above, the table name inside the SQL is swapped for it
            ' through subTabWorkFuncionarioSubstituicao.
            If strNomeTabela <> "Funcionario" Then
                Sql = subTabWorkFuncionarioSubstituicao(strNomeTabela, Sql)
            End If

            ' Opens the unfiltered join once without keeping the recordset. A failure here ends
            ' the export before the selection filters are appended.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma) Then Exit Sub

            ' funSQLSelecao appends the selection filters for the chosen table onto the join.
            Sql = Sql & funSQLSelecao(strNomeTabela, dadosSelecaoFuncionario)
        End If

        ' objRs drives the outer loop. Each of its rows yields every record type from 01 to 10 for
        ' that employee, in that order.
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, objRs) Then Exit Sub

        ' An empty selection is reported and the recordset closed; no file lines are written.
        If objRs.EOF Then
            Call supSMsgBox("Não foram selecionados registros.", 48)
            Call objRs.Close()
            Exit Sub
        End If

        ' Destroys any progress window left from before, then creates one with two counters:
        ' persons and history rows.
        Call InstanciaProgressoDestroi()
        Call InstanciaProgressoCria("Aguarde...", 1, True, "Pessoa... 0 de 0", "Histórico... 0 de 0", "", "", False)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Total shown in the "Pessoa... n de total" label.
        Dim vcTotReg As Integer = objRs.RecordCount
        Do While Not objRs.EOF
            ' 36 asks a Yes/No question, and 6 is the Yes answer. Yes leaves the loop, and the
            ' closing code after it still runs. No rebuilds the progress window so the export can
            ' carry on.
            If glbInstanciaProgresso.Cancelado Then
                If supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then Exit Do
                Call InstanciaProgressoDestroi()
                Call InstanciaProgressoCria("Aguarde...", 1, True, "Pessoa... 0 de 0", "Histórico... 0 de 0", "", "", False)
            End If

            ' Resets the history counter to zero each time a new employee starts.
            Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... 0 de 0", "", "", 0.0)

            ' The state registration of the employee's filial forms the first part of every line's
            ' key.
            Sql = "SELECT NrInscricaoEstadual " & vbCrLf _
                & "                             FROM Filial" & vbCrLf _
                & "                            WHERE cdFilial = " & objRs("cdFilial").Value

            ' On failure only objRs is open, so only it is closed.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, rsEmpresa) Then
                Call objRs.Close()
                Exit Sub
            End If

            ' The registration is padded with spaces to 17 characters. A 12-character value gets 5
            ' spaces. Abs keeps the count non-negative, so a 20-character value gets 3 spaces and
            ' the key grows to 23 characters.
            strNrFilial = (rsEmpresa("NrInscricaoEstadual").Value) & Space(VB6Methods.Abs6(17 - VB6Methods.Len6(CStr(rsEmpresa("NrInscricaoEstadual").Value))))
            ' The record number is zero-padded to seven digits; 42 becomes 0000042. With a
            ' registration of up to 17 characters, the key is 24 characters long.
            strNrFilial = strNrFilial & VB6Methods.Format6(objRs("NrFichaRegistro").Value, "0000000")

            'formatar o numero de filial

            Sql = "SELECT * " & vbCrLf _
            & "                        FROM Dependente " & vbCrLf _
            & "                       WHERE CdPessoa =" & objRs("cdPessoa").Value

            ' Dependants of the current person, one type 01 line each.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' vcTotRegExpAux is refreshed only when rows exist. An empty section skips both the
            ' loop and the count.
            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF

                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 01 layout: code, key, name (30), birth date as returned by
                    ' BuscaDescricao, sex, relationship (20), then one IR flag character and one
                    ' SF flag character.
                    SqlHist = "01"
                    SqlHist = SqlHist & strNrFilial

                    ' glbItemSelect is used as scratch here for the dependant's name.
                    glbItemSelect = Trim(BuscaDescricao("Pessoa", CStr(RsHistorico("CdPessoaDependente").Value), "cdPessoa", "nmPessoa"))

                    ' Sql holds the dependant's birth date text here, not a query.
                    Sql = BuscaDescricao("Pessoa", CStr(RsHistorico("CdPessoaDependente").Value), "cdPessoa", "dtNascimento")

                    ' The name is cut to 30 characters and then padded to exactly 30. "Ana" gets
                    ' 27 spaces.
                    SqlHist = SqlHist & (Mid(CStr(glbItemSelect), 1, 30))
                    SqlHist = SqlHist & (Space(30 - Len(Mid(CStr(glbItemSelect), 1, 30))))
                    SqlHist = SqlHist & ((Sql))

                    SqlHist = SqlHist & BuscaDescricao("Pessoa", CStr(RsHistorico("CdPessoaDependente").Value), "cdPessoa", "tpSexo")

                    ' The relationship description is cut to 20 first, so the Space count never
                    ' goes negative.
                    CarGenerico = Mid(ProcuraGrauDependencia(RsHistorico("cdGrauDependencia").Value), 1, 20)
                    SqlHist = SqlHist & CarGenerico & Space(20 - Len(CarGenerico))

                    ' Only the first character of each DependenteIR / DependenteSF result is kept,
                    ' so each flag takes one column.
                    SqlHist = SqlHist & Mid(DependenteIR(objRs("cdMatricula").Value, objRs("sqContrato").Value, RsHistorico("CdDependente").Value, objRs("DtNascimento").Value), 1, 1)
                    SqlHist = SqlHist & Mid(DependenteSF(objRs("cdMatricula").Value, objRs("sqContrato").Value, RsHistorico("CdDependente").Value, objRs("DtNascimento").Value), 1, 1)

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                    Call RsHistorico.MoveNext()
                Loop
            End If

            ' Closed on every path, including empty ones, so RsHistorico can be reopened for the
            ' next section.
            Call RsHistorico.Close()

            ' Leaves are listed from the most recent start date backwards.
            Sql = String.Format("SELECT * " & vbCrLf _
                             & "                         FROM HistoricoAfastamento " & vbCrLf _
                             & "                        WHERE CdMatricula = {0}" & vbCrLf _
                             & "                          AND SqContrato  = {1}" & vbCrLf _
                             & "                     ORDER BY dtInicioAfastamento DESC",
                             objRs("cdMatricula").Value,
                             objRs("sqContrato").Value)

            ' From here on, both objRs and rsEmpresa are open, so each failure closes both.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF

                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 02 layout: code, key, start date, end date (both as stored), the number
                    ' of days between them as three digits, then the leave reason text.
                    SqlHist = "02"
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & RsHistorico("dtInicioAfastamento").Value

                    SqlHist = SqlHist & RsHistorico("dtFimAfastamento").Value
                    ' Start and end dates ten days apart give TotalDays = 10, written as "010".
                    ' The start day itself is not counted.
                    SqlHist = SqlHist & VB6Methods.Format6(VB6Methods.CDate6(RsHistorico("dtFimAfastamento").Value).Subtract(VB6Methods.CDate6(RsHistorico("dtInicioAfastamento").Value)).TotalDays, "000")
                    ' LeMotivoAfastamento turns the reason code into the text appended at the end
                    ' of the line.
                    SqlHist = SqlHist & LeMotivoAfastamento(RsHistorico("cdMotivoAfastamento").Value)

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            'histórico de cargo
            glfTabelaWorkHis = "WorkHisC1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 100)
            ' SubGeraHistCargoSintetico fills the work table named in glfTabelaWorkHis with this
            ' employee's cargo history. A False result ends the export.
            If Not SubGeraHistCargoSintetico(objRs("cdMatricula").Value, objRs("sqContrato").Value, glfTabelaWorkHis) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' Newest entry first, with the later exit date first when entry dates are equal.
            Sql = String.Format("SELECT * " & vbCrLf _
                     & "                         FROM {0} " & vbCrLf _
                     & "                     ORDER BY dtEntrada DESC, dtSaida DESC",
                            glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & RsHistorico.AbsolutePosition & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    'CODIGO DE OPERAÇÃO 03
                    SqlHist = "03"
                    ' Type 03 layout: code, key, entry date as stored, cargo code (3 digits),
                    ' cargo name (30), motive code (3 digits) and motive name (30).
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & RsHistorico("dtEntrada").Value
                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("cdCargo").Value, "000")
                    CarGenerico = ProcuraCargo(RsHistorico("cdCargo").Value)

                    ' Math.Abs keeps the Space count non-negative. A 22-character name gets 8
                    ' spaces, so the motive code starts at a fixed column for names of up to 30
                    ' characters.
                    SqlHist = SqlHist & CarGenerico & Space(Math.Abs(30 - Len(CarGenerico)))

                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("CdMotivo").Value, "000")
                    CarGenerico = ProcuraMotivo(RsHistorico("CdMotivo").Value)
                    SqlHist = SqlHist & CarGenerico & Space(Math.Abs(30 - Len(CarGenerico)))

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            ' The work table is dropped before glfTabelaWorkHis is pointed at the next section's
            ' table.
            Sql = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

            ' DROP statements pass option 128 and a snapshot type. The SELECTs pass 0 and a
            ' dynaset.
            If Not supCreateRecordset(Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, glbPlataforma) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            'histórico de salário 

            glfTabelaWorkHis = "WorkHisC2" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 200)
            ' SubGeraHistSalSintetico fills the next work table with this employee's salary
            ' history.
            If Not SubGeraHistSalSintetico(objRs("cdMatricula").Value, objRs("sqContrato").Value, glfTabelaWorkHis) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' Newest first, so the row after the current one is the previous salary that the
            ' percentage change is measured against.
            Sql = String.Format("SELECT * " & vbCrLf _
            & "                         FROM {0} " & vbCrLf _
            & "                     ORDER BY dtEntrada DESC, vlSalario DESC, DtGravacao DESC",
                                glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' The two previous-salary holders start at zero and are also reset for every row
            ' below.
            If Not RsHistorico.EOF Then
                varCampoFaixa = 0
                varCampoFixo = 0
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF

                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)


                    ' A salary tied to an indicator has its value converted with the indicator's
                    ' rate. Without an indicator, the rate is 1, so the difference is used as is.
                    ' The rates are kept in the class-level glfCotacaoFixo and glfCotacaoFaixa.
                    If RsHistorico("cdIndicadorSalarioFixo").Value > 0 Then
                        glfCotacaoFixo = RsHistorico("vlCotacaoIndicadorFixo").Value
                    Else
                        glfCotacaoFixo = 1
                    End If

                    If RsHistorico("cdIndicadorSalarioFaixa").Value > 0 Then
                        glfCotacaoFaixa = RsHistorico("vlCotacaoIndicadorFaixa").Value
                    Else
                        glfCotacaoFaixa = 1
                    End If

                    ' Reset per row, so the oldest row, which has no successor, keeps zero and
                    ' gets no percentage.
                    varCampoFixo = 0
                    varCampoFaixa = 0

                    ' Looks one row ahead to read the older salary, then steps back. On the last
                    ' row, MoveNext reaches EOF and MovePrevious returns to that same row. The
                    ' recordset must support moving backwards, which the dynaset opened above is
                    ' asked for.
                    If Not RsHistorico.EOF Then Call RsHistorico.MoveNext()
                    If Not RsHistorico.EOF Then
                        If RsHistorico("vlSalarioFaixa").Value > 0 Then
                            varCampoFaixa = RsHistorico("vlSalarioFaixa").Value
                        End If
                        If RsHistorico("vlSalario").Value > 0 Then
                            varCampoFixo = RsHistorico("vlSalario").Value
                        End If
                    End If
                    Call RsHistorico.MovePrevious()

                    Dim dblPercentualFaixa As Double = 0
                    Dim dblPercentualFixo As Double = 0
                    ' Percentage = (current − previous) × rate × 100 / previous. With current
                    ' 1100, previous 1000 and rate 1, the result is 10. It is computed only when
                    ' both values are positive, which avoids a division by zero.
                    If (varCampoFaixa > 0) And (RsHistorico("vlSalarioFaixa").Value > 0) Then dblPercentualFaixa = ((((RsHistorico("vlSalarioFaixa").Value - varCampoFaixa) * glfCotacaoFaixa) * 100) / varCampoFaixa)
                    If (varCampoFixo > 0) And (RsHistorico("vlSalario").Value > 0) Then dblPercentualFixo = ((((RsHistorico("vlSalario").Value - varCampoFixo) * glfCotacaoFixo) * 100) / varCampoFixo)

                    ' Type 04 lines have a fixed width of 148. Each Mid assignment overwrites
                    ' columns in place without changing the length, and fields that do not apply
                    ' stay blank.
                    SqlHist = Space(148)

                    ' With a 24-character key, code plus key fill columns 1–26. The history date
                    ' then takes columns 27–36.
                    Mid(SqlHist, 1, 27) = "04" & strNrFilial
                    ' The history date is written in its stored text form, cut to 10 characters.
                    Mid(SqlHist, 27, 10) = CStr(RsHistorico("dtHistorico").Value)

                    'se é faixa
                    If RsHistorico("cdEstruturaSalarial").Value > 0 Then
                        ' Faixa rows carry entry (37–46) and exit (47–56) dates, written only when
                        ' they are valid dates. Columns 57–62 stay blank.
                        If VB6Methods.IsDate6(RsHistorico("dtEntrada").Value) Then Mid(SqlHist, 37, 10) = RsHistorico("dtEntrada").Value
                        If VB6Methods.IsDate6(RsHistorico("dtSaida").Value) Then Mid(SqlHist, 47, 10) = RsHistorico("dtSaida").Value

                        ' Faixa sequence number in columns 63–65, zero-padded.
                        Mid(SqlHist, 63, 3) = CStr(VB6Methods.Format6(RsHistorico("nrSequenciaFaixa").Value, "000"))
                    End If

                    'se o campo motivo esta preenchido
                    If RsHistorico("CdMotivo").Value > 0 Then
                        ' Motive code in columns 66–68 and its description, padded or cut to 20,
                        ' in columns 69–88.
                        Mid(SqlHist, 66, 3) = CStr(VB6Methods.Format6(RsHistorico("CdMotivo").Value, "000"))
                        glbItemSelect = ProcuraMotivo(RsHistorico("CdMotivo").Value)
                        Mid(SqlHist, 69, 20) = (Trim(CStr(glbItemSelect)) & Space(Math.Abs(20 - Len(Trim(CStr(glbItemSelect))))))
                    End If

                    'se é faixa
                    If RsHistorico("cdEstruturaSalarial").Value > 0 Then
                        ' Faixa salary is right-aligned in 13 columns (89–101). A salary of 1234.5
                        ' becomes "1234.50" with 6 leading spaces. The percentage goes into 7
                        ' columns (102–108), and 10 fills them exactly as "10.0000".
                        Mid(SqlHist, 89, 13) = Space(Math.Abs(13 - Len(VB6Methods.Format6(RsHistorico("vlSalarioFaixa").Value, "0.00")))) & VB6Methods.Format6(RsHistorico("vlSalarioFaixa").Value, "0.00")
                        Mid(SqlHist, 102, 7) = Space(Math.Abs(7 - Len(VB6Methods.Format6(dblPercentualFaixa, "0.0000")))) & VB6Methods.Format6(dblPercentualFaixa, "0.0000")

                    End If

                    ' Fixed-salary block: entry date (109–118), exit date (119–128), value
                    ' right-aligned in 13 columns (129–141) and percentage in 7 columns (142–148).
                    If RsHistorico("vlSalario").Value > 0 Then
                        If VB6Methods.IsDate6(RsHistorico("dtEntrada").Value) Then Mid(SqlHist, 109, 10) = RsHistorico("dtEntrada").Value
                        If VB6Methods.IsDate6(RsHistorico("dtSaida").Value) Then Mid(SqlHist, 119, 10) = RsHistorico("dtSaida").Value

                        Mid(SqlHist, 129, 13) = Space(Math.Abs(13 - Len(VB6Methods.Format6(RsHistorico("vlSalario").Value, "0.00")))) & VB6Methods.Format6(RsHistorico("vlSalario").Value, "0.00")
                        Mid(SqlHist, 142, 7) = Space(Math.Abs(7 - Len(VB6Methods.Format6(dblPercentualFixo, "0.0000")))) & VB6Methods.Format6(dblPercentualFixo, "0.0000")
                    End If
                    ' The whole 148-character line is written once all blocks are filled.
                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)

                    ' Advances past the row just written. The look-ahead above already returned to
                    ' it with MovePrevious.
                    Call RsHistorico.MoveNext()
                Loop
            End If
            ' Closed before the salary work table is dropped.
            Call RsHistorico.Close()


            'por ultimo o lotacao
            'ler o arquivo temporário para montar a sequencia 05
            'a lóta atual é sempre a última.

            glbItemSelect = BuscaInformacaoFuncionario(objRs("cdMatricula").Value, objRs("sqContrato").Value, "DtAdmissao")
            ' glbItemSelect now holds the admission date. It is the fallback for the final type 05
            ' line when the lotação history below has no rows.
            Sql = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, glbPlataforma) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            'histórico de lotação -----------------------------------------------------------------------------
            glfTabelaWorkHis = "WorkHisC3" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 300)
            ' SubGeraHistLotSintetico fills the next work table with this employee's lotação
            ' history.
            If Not SubGeraHistLotSintetico(objRs("cdMatricula").Value, objRs("sqContrato").Value, glfTabelaWorkHis) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' Newest entry first, with ties ordered by cdClassificado descending.
            Sql = String.Format("SELECT * " & vbCrLf _
                     & "                         FROM {0} " & vbCrLf _
                     & "                     ORDER BY dtEntrada DESC, cdClassificado DESC",
                            glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Three kinds of type 05 line share one prefix: code, key, entry date and
                    ' lotação description padded to 60. A tpTransferencia of "E" adds a company
                    ' transfer, a Tipo of 1 adds a filial or local transfer, and any other row is
                    ' labelled "Cedido " or "Local ".
                    If RsHistorico("tpTransferencia").Value = "E" Then
                        SqlHist = "05"
                        SqlHist = SqlHist & strNrFilial

                        SqlHist = SqlHist & RsHistorico("dtEntrada").Value

                        CarGenerico = LeituraLotacao(RsHistorico("cdLocalTransf").Value)
                        SqlHist = SqlHist & CarGenerico & Space(Math.Abs(60 - Len(CarGenerico)))

                        ' The company code is zero-padded to three digits and followed by "-" and
                        ' the name from LeituraEmpresa.
                        SqlHist = SqlHist & "Transf.Empresa  " & VB6Methods.Format6(RsHistorico("CdEmpresaTransf").Value, "000") & "-" & LeituraEmpresa(RsHistorico("CdEmpresaTransf").Value)
                        Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                        ' Every kind of row overwrites glbItemSelect with its transfer date. Since
                        ' rows run newest first, the value left after the loop comes from the
                        ' oldest row.
                        glbItemSelect = CStr(RsHistorico("DtTransferencia").Value)
                    ElseIf RsHistorico("Tipo").Value = 1 Then
                        SqlHist = "05"
                        SqlHist = SqlHist & strNrFilial

                        SqlHist = SqlHist & RsHistorico("dtEntrada").Value

                        CarGenerico = LeituraLotacao(RsHistorico("cdLocalTransf").Value)
                        SqlHist = SqlHist & CarGenerico & Space(Math.Abs(60 - Len(CarGenerico)))

                        ' "Filial " and "Local  " are both seven characters, so the code that
                        ' follows starts at the same column either way.
                        SqlHist = SqlHist & (If(RsHistorico("tpTransferencia").Value = "F", "Filial ", "Local  "))
                        If RsHistorico("tpTransferencia").Value = "F" Then
                            SqlHist = SqlHist & ((VB6Methods.Format6(RsHistorico("CdFilialTransf").Value, "000") & "-") & LeituraFilial(RsHistorico("CdFilialTransf").Value))
                        Else
                            SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("cdLocalTransf").Value, "000") & "-" & ProcuraLocal(RsHistorico("cdLocalTransf").Value)
                        End If

                        Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                        glbItemSelect = CStr(RsHistorico("DtTransferencia").Value)
                    Else
                        SqlHist = "05"
                        SqlHist = SqlHist & strNrFilial

                        SqlHist = SqlHist & RsHistorico("dtEntrada").Value

                        CarGenerico = LeituraLotacao(RsHistorico("cdLocalTransf").Value)
                        SqlHist = SqlHist & CarGenerico & Space(Math.Abs(60 - Len(CarGenerico)))

                        ' A valid exit date marks the posting as "Cedido "; otherwise it is
                        ' labelled "Local ".
                        SqlHist = SqlHist & (If(VB6Methods.IsDate6(RsHistorico("dtSaida").Value), "Cedido ", "Local "))

                        Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                        glbItemSelect = CStr(RsHistorico("DtTransferencia").Value)
                    End If

                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            'Caso nao tenha histórico de lotaçao, cria apenas com a lotaçao atual
            Sql = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

            ' The lotação work table is dropped before the closing type 05 line is written.
            If Not supCreateRecordset(Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, glbPlataforma) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' This line is always written, history or not. It holds code, key, the date left in
            ' glbItemSelect (admission date or the oldest transfer date) and the description of
            ' the employee's current cdLocal.
            SqlHist = "05" & strNrFilial & glbItemSelect & LeituraLotacao(BuscaInformacaoFuncionario(objRs("cdMatricula").Value, objRs("sqContrato").Value, "cdLocal"))
            Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)

            'histórico de férias -------------------------------------------------------------------------------

            Sql = String.Format("SELECT PeriodoConcessao.DtInicioPeriodo, PeriodoAquisicao.DtFimPeriodo, " & vbCrLf _
                            & "                              PeriodoConcessao.NrDiasFeriasConcedidas, PeriodoConcessao.NrDiasAbonoConcedidas, " & vbCrLf _
                            & "                              PeriodoConcessao.dtInicioConcessao, PeriodoConcessao.dtFimConcessao," & vbCrLf _
                            & "                              PeriodoAquisicao.nrDiasFeriasCalculadas" & vbCrLf _
                            & "                         FROM PeriodoConcessao, PeriodoAquisicao " & vbCrLf _
                            & "                        WHERE PeriodoConcessao.cdMatricula      = {0}" & vbCrLf _
                            & "                          AND PeriodoConcessao.sqContrato       = {1}" & vbCrLf _
                            & "                          AND (PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo) " & vbCrLf _
                            & "                          AND (PeriodoConcessao.NrPeriodo       = PeriodoAquisicao.NrPeriodo) " & vbCrLf _
                            & "                          AND (PeriodoConcessao.SqContrato      = PeriodoAquisicao.SqContrato) " & vbCrLf _
                            & "                          AND (PeriodoConcessao.CdMatricula     = PeriodoAquisicao.CdMatricula)" & vbCrLf _
                            & "                     ORDER BY PeriodoConcessao.DtInicioPeriodo DESC, PeriodoAquisicao.DtFimPeriodo DESC, PeriodoConcessao.NrPeriodo DESC",
            objRs("cdMatricula").Value,
            objRs("sqContrato").Value)

            ' Vacation periods: each concession row is matched with its acquisition period through
            ' matricula, contract, period number and start date, newest first.
            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 06 layout: code, key, four dates as stored, days granted and abono days
                    ' as three digits each (30 becomes "030"), then a status word.
                    SqlHist = "06"
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & RsHistorico("dtInicioPeriodo").Value
                    SqlHist = SqlHist & RsHistorico("dtFimPeriodo").Value
                    SqlHist = SqlHist & RsHistorico("dtInicioConcessao").Value
                    SqlHist = SqlHist & RsHistorico("dtFimConcessao").Value
                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("NrDiasFeriasConcedidas").Value, "000")
                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("NrDiasAbonoConcedidas").Value, "000")
                    ' Rows whose calculated vacation days are above zero are labelled
                    ' "Concedidas"; all others are labelled "Programadas".
                    SqlHist = SqlHist & (If(RsHistorico("NrDiasFeriasCalculadas").Value > 0, "Concedidas", "Programadas"))

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)

                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            'histórico de Sindicato -------------------------------------------------------------------------------

            glfTabelaWorkHis = "WorkHisC4" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 400)

            ' SubGeraHistSindicatoSintetico fills the next work table with this employee's union
            ' history.
            If Not SubGeraHistSindicatoSintetico(objRs("cdMatricula").Value, objRs("sqContrato").Value, glfTabelaWorkHis) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            Sql = String.Format("SELECT * " & vbCrLf _
                            & "                         FROM {0} " & vbCrLf _
                            & "                     ORDER BY dtEntrada DESC, dtSaida DESC",
                            glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    'CODIGO DE OPERAÇÃO 07
                    SqlHist = "07"
                    ' Type 07 layout: code, key, entry month/year, value as 15 digits, union code
                    ' (3 digits) and union name, unpadded.
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("dtEntrada").Value, "mm/yyyy")

                    ' The format zero-pads to 15 digits, so the padding count is 0 for values of
                    ' up to 15 digits. A value of 250 becomes "000000000000250".
                    CarGenerico = VB6Methods.Format6(RsHistorico("Valor").Value, "000000000000000")
                    SqlHist = SqlHist & Space(Math.Abs(15 - Len(CarGenerico))) & VB6Methods.Format6(RsHistorico("Valor").Value, "000000000000000")
                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("cdSindicato").Value, "000") & ProcuraSindicato(RsHistorico("cdSindicato").Value)

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            ' The union work table is dropped before the free-text section, which reads a
            ' permanent table.
            Sql = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, glbPlataforma) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' No ORDER BY, so type 08 lines follow whatever order the database returns.
            Sql = String.Format("SELECT * " & vbCrLf _
             & "                         FROM HistoricoFuncionario " & vbCrLf _
             & "                        WHERE CdMatricula = {0}" & vbCrLf _
             & "                          AND SqContrato  = {1}",
                                objRs("cdMatricula").Value,
                                objRs("sqContrato").Value)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 08 lines append the text field unpadded, so their length follows the
                    ' stored text.
                    SqlHist = "08"
                    SqlHist = SqlHist & strNrFilial

                    'Alterado 20080526, porque o campo texto passará a ter 8000 caracteres.
                    SqlHist = SqlHist & RsHistorico("texto").Value

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)
                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            ' Service-time records are linked to this contract through person and start date, and
            ' listed from the latest start backwards.
            Sql = String.Format("SELECT HistoricoTempoServico.* " & vbCrLf _
                & "                         FROM HistoricoTempoServico, HistoricoTempoServicoContr" & vbCrLf _
                & "                        WHERE HistoricoTempoServicoContr.cdMatricula = {0}" & vbCrLf _
                & "                          AND HistoricoTempoServicoContr.sqContrato  = {1}" & vbCrLf _
                & "                          AND HistoricoTempoServico.cdPessoa         = HistoricoTempoServicoContr.cdPessoa" & vbCrLf _
                & "                          AND HistoricoTempoServico.dtDe             = HistoricoTempoServicoContr.dtDe" & vbCrLf _
                & "                     ORDER BY HistoricoTempoServico.dtDe DESC",
                            objRs("cdMatricula").Value,
                            objRs("sqContrato").Value)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 09 layout: code, key, start and end dates in dd/mm/yyyy, then the
                    ' vínculo code, "-" and its description.
                    SqlHist = "09"
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("dtDe").Value, "dd/mm/yyyy")
                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("dtAte").Value, "dd/mm/yyyy")

                    SqlHist = SqlHist & VB6Methods.Format6(RsHistorico("cdVinculoEmpregaticio").Value, "000") & "-" & ProcuraVinculoEmpregaticio(RsHistorico("cdVinculoEmpregaticio").Value)
                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)

                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            'por ultimo o vinculo empregaticio
            'ler o arquivo temporário para montar a sequencia de vinculos
            'o ultimo vinculo é o primeiro a ser lido do arquivo.

            'tabela temporaria so para pegar a data de admissao
            'montar tabela de historico mesmo que haja rescisão com retorno posterior.

            'histórico de vínculo -----------------------------------------------------------------------------
            glfTabelaWorkHis = "WorkHisC5" & VB6Methods.Format6(VB6Methods.Timer6(), "000000" + 500)
            ' SubGeraHistVinculoSintetico fills the last work table with this employee's vínculo
            ' history.
            If Not SubGeraHistVinculoSintetico(objRs("cdMatricula").Value, objRs("sqContrato").Value, glfTabelaWorkHis) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            Sql = String.Format("SELECT * " & vbCrLf _
                     & "                         FROM {0} " & vbCrLf _
                     & "                     ORDER BY dtEntrada DESC, dtSaida DESC",
                            glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenDynaset, glbPlataforma, RsHistorico) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            glbItemSelect = BuscaInformacaoFuncionario(objRs("cdMatricula").Value, objRs("sqContrato").Value, "dtAdmissao")

            If Not RsHistorico.EOF Then
                vcTotRegExpAux = RsHistorico.RecordCount

                Do While Not RsHistorico.EOF
                    Call InstanciaProgressoAtualiza("Pessoa... " & CStr(objRs.AbsolutePosition) & " de " & CStr(vcTotReg), "Histórico... " & CStr(RsHistorico.AbsolutePosition) & " de " & CStr(vcTotRegExpAux), "", "", 0.0)

                    ' Type 10 layout: code, key, start date as stored, vínculo code (3 digits),
                    ' "-" and its description.
                    SqlHist = "10"
                    SqlHist = SqlHist & strNrFilial

                    SqlHist = SqlHist & RsHistorico("dtInicio").Value & VB6Methods.Format6(RsHistorico("cdVinculoEmpregaticio").Value, "000") & "-" & ProcuraVinculoEmpregaticio(RsHistorico("cdVinculoEmpregaticio").Value)

                    Call VB6FileMethods.FilePrintLine6(glfNumeroFile, SqlHist)

                    Call RsHistorico.MoveNext()
                Loop
            End If

            Call RsHistorico.Close()

            ' The vínculo work table is dropped last, so no work table is left behind once the
            ' employee is done.
            Sql = String.Format("DROP TABLE {0}", glfTabelaWorkHis)

            If Not supCreateRecordset(Sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DBOpenSnapshot, glbPlataforma) Then
                Call objRs.Close()
                Call rsEmpresa.Close()
                Exit Sub
            End If

            ' Moves to the next selected employee. The outer loop ends at EOF or on a confirmed
            ' cancel.
            Call objRs.MoveNext()
        Loop

        ' rsEmpresa still holds the filial query from the last employee processed, so it is closed
        ' here with the main recordset.
        objRs.Close()
        rsEmpresa.Close()

        ' On normal completion or cancel, the progress window is removed and the mouse pointer
        ' restored.
        Call InstanciaProgressoDestroi()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
