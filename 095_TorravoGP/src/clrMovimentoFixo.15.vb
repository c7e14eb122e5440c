' Saves the fixed-movement rows the user has prepared. It reads them back from the work table
' named by locNomeTabela and writes each one into MovimentoFixo under calculation type 9, all
' inside a single transaction. For each eligible row it deletes the matching existing record and
' inserts the new one, then clears dependent calculation and filter results. It also records
' salary history for verbas 1003 and 1280 when requested, and adds a MovimentoAtoLegal row when a
' legal document is filled in. Inserted rows are collected in locIncluidos and handed to the
' eSocial queue only after the commit, while every failed SQL step jumps to one shared handler.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Reads class state kept elsewhere: locNomeTabela, LocMovimento, glfObservacoes,
    ''' LocInCalculoFechado and the mskcdVerba, chkGera and chkSubstitui controls. locIncluidos is
    ''' grown here rather than reset, so whatever it holds on entry is sent to eSocial along with
    ''' the new rows.
    ''' </summary>
    Private Sub GravaSeleciona()
        DoEvents6()
        ' The data control is reopened on the whole work table, ordered by matricula, contract and
        ' sequence, so rows for one employee contract are handled together.
        snpDataControl.Close()
        glbSQL = "Select * from " & locNomeTabela
        glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato,sequencia"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpDataControl) Then
        End If
        ' Everything from here to supCommitTrans runs in one transaction, so the deletes and
        ' inserts for all rows are committed together.
        supBeginTrans()
        glfHistorico = New clsHistorico
        ' locContador indexes the second dimension of LocMovimento when choosing observation text.
        ' It is raised only when a row has a legal document, just before the MovimentoAtoLegal
        ' insert.
        locContador = 0
        Dim sqIndicadorSalario As Short
        ' Each pass handles one work-table row; rows with "Sim" or "Mov" in dsCor fall straight
        ' through to MoveNext untouched.
        Do While Not snpDataControl.EOF
            'If verifica o tipo de registro, passa para o próximo, se for Cor e Mov
            If snpDataControl("dsCor").Value = "Sim" Or snpDataControl("dsCor").Value = "Mov" Then
            Else 'verifica se mês/ ano de competencia está fechado, en caso positivo sair do laço.
                ' When the validity period reaches the payroll month and that month's type 9
                ' calculation is closed, the method returns at once. The later rows, the commit,
                ' the eSocial send and the form reset are all skipped.
                If VerificaDataMovimentoFolha(snpDataControl("dtInicioValidade").Value, snpDataControl("DtFinalValidade").Value) Then
                    If VerificaCalculoFechado(True, 9) Then
                        Exit Sub
                    End If
                End If
                ' Removes any existing type 9 record with the same matricula, contract, verba and
                ' movement start date, so the insert below replaces it instead of adding a second
                ' one. Dates are written as #mm/dd/yyyy# literals.
                glbSQL = "DELETE FROM MovimentoFixo "
                glbSQL = glbSQL & " Where (CdMatricula = " & snpDataControl("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpDataControl("sqContrato").Value
                glbSQL = glbSQL & " ) AND CdVerba = " & snpDataControl("cdVerba").Value
                glbSQL = glbSQL & " AND TpCalculo = 9"
                glbSQL = glbSQL & " and DtInicioMovto = #" & Format6(snpDataControl("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"
                ' Mode 4 is used here for statements that return no rows and mode 2 for queries; a
                ' False result sends control to Trata_Erro.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
                glbSQL = "INSERT INTO MovimentoFixo ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "TpCalculo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "vlMovimento, "
                glbSQL = glbSQL & "DtInicioMovto, "
                glbSQL = glbSQL & "dtInicioValidade, "
                glbSQL = glbSQL & "DtFinalValidade, "
                glbSQL = glbSQL & "NrOcorrencia, "
                glbSQL = glbSQL & "NrOcorrido, "
                glbSQL = glbSQL & "VlAnterior, "
                glbSQL = glbSQL & "InSuspenso, "
                glbSQL = glbSQL & "inIncidencia, "
                glbSQL = glbSQL & "inFerias, "
                glbSQL = glbSQL & "in13Slr, "
                glbSQL = glbSQL & "inRescisao, "
                glbSQL = glbSQL & "inVlIntegralProp, "
                glbSQL = glbSQL & "dsObservacoes, "
                glbSQL = glbSQL & "DsComplemento) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & CInt(snpDataControl("cdMatricula").Value)
                glbSQL = glbSQL & ", " & snpDataControl("sqContrato").Value
                ' The calculation type is fixed at 9, matching the filter of the delete above.
                glbSQL = glbSQL & ", " & 9
                glbSQL = glbSQL & ", " & snpDataControl("cdVerba").Value
                ' Amounts are passed through supConverteNumeroFormatoAmericano before being
                ' concatenated into the statement.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpDataControl("vlMovimento").Value)
                glbSQL = glbSQL & ", #" & Format6(snpDataControl("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(snpDataControl("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(snpDataControl("DtFinalValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & snpDataControl("nrOcorrencia").Value
                glbSQL = glbSQL & ", " & snpDataControl("NrOcorrido").Value
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpDataControl("vlAnterior").Value)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpDataControl("inSuspenso").Value) & Chr(34)
                ' Yes/no columns are stored as -1 when the work table holds "Sim" and as 0 for any
                ' other value, including an empty one.
                glbSQL = glbSQL & ", " & If(snpDataControl("inIncidencia").Value = "Sim", -1, 0)
                glbSQL = glbSQL & ", " & If(snpDataControl("inFerias").Value = "Sim", -1, 0)
                glbSQL = glbSQL & ", " & If(snpDataControl("in13Slr").Value = "Sim", -1, 0)
                glbSQL = glbSQL & ", " & If(snpDataControl("inRescisao").Value = "Sim", -1, 0)
                glbSQL = glbSQL & ", " & If(snpDataControl("inVlIntegralProp").Value = "Sim", -1, 0)
                ' GetLength(1) is the number of LocMovimento rows, so the last usable index is one
                ' less; with 3 rows and locContador at 3, both text columns are written empty.
                If LocMovimento.GetLength(1) - 1 < locContador Then
                    glbSQL = glbSQL & ",'' "
                    glbSQL = glbSQL & ",'' "
                Else
                    ' A cdVerba of 0 in glfObservacoes means no edited observation is pending, so
                    ' the text comes from columns 29 and 30 of the current LocMovimento row.
                    If glfObservacoes.FieldByName("cdVerba").AsInteger = 0 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LocMovimento(29, locContador)) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LocMovimento(30, locContador)) & Chr(34)
                    ElseIf glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, locContador)) And glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And glfObservacoes.FieldByName("tpCalculo").AsInteger = 9 And glfObservacoes.FieldByName("dtInicioMovto").AsDate = If(Format6(LocMovimento(7, locContador), "mm/yyyy", 0, 0) = "", "00:00:00", Format6(LocMovimento(7, locContador), "mm/yyyy", 0, 0)) Then
                        ' The edited observation is used only when its verba, matricula, contract,
                        ' type 9 and start date all match the current LocMovimento row. The start
                        ' date is compared with the month/year text of column 7, or with
                        ' "00:00:00" when that formats empty.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfObservacoes.FieldByName("dsObservacoes").AsString) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glfObservacoes.FieldByName("dsComplemento").AsString) & Chr(34)
                        ' Clearing every key field after use applies the edited text to one
                        ' inserted row only; later rows take the first branch again because
                        ' cdVerba is now 0.
                        glfObservacoes.FieldByName("cdVerba").AsInteger = 0
                        glfObservacoes.FieldByName("cdMatricula").AsInteger = 0
                        glfObservacoes.FieldByName("sqContrato").AsInteger = 0
                        glfObservacoes.FieldByName("tpCalculo").AsInteger = 0
                        glfObservacoes.FieldByName("dtInicioMovto").AsDate = "00:00:00"
                        glfObservacoes.FieldByName("dsObservacoes").AsString = ""
                        glfObservacoes.FieldByName("dsComplemento").AsString = ""
                    Else
                        ' With no match, the text falls back to the LocMovimento columns, as in
                        ' the empty-observation case.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LocMovimento(29, locContador)) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(LocMovimento(30, locContador)) & Chr(34)
                    End If
                End If
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
                ' One entry is appended per inserted row, and this list is the only input given to
                ' the eSocial send after the commit.
                ReDim Preserve locIncluidos(UBound6(locIncluidos, 1) + 1)
                locIncluidos(UBound6(locIncluidos, 1)).cdMatricula = snpDataControl("cdMatricula").Value
                locIncluidos(UBound6(locIncluidos, 1)).sqContrato = snpDataControl("sqContrato").Value
                locIncluidos(UBound6(locIncluidos, 1)).cdVerba = snpDataControl("cdVerba").Value
                ' Stored calculation results for the employee at glbDtRef are deleted only when
                ' the calculation is not flagged closed and the validity period reaches the
                ' payroll month.
                If LocInCalculoFechado = False Then
                    If VerificaDataMovimentoFolha(snpDataControl("dtInicioValidade").Value, snpDataControl("DtFinalValidade").Value) Then
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, "cdPessoa"), snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                    End If
                End If
                ' Filter results tied to MovimentoFixo are cleared for this employee whether or
                ' not the calculation was deleted.
                DeletaFiltroResultado(CInt(snpDataControl("cdMatricula").Value), CShort(snpDataControl("sqContrato").Value), "MovimentoFixo", 0)
                ' Salary history is handled only for verbas 1003 and 1280, and the verba is taken
                ' from the form field rather than from the row.
                If mskcdVerba.Text = "1003" Or mskcdVerba.Text = "1280" Then
                    ' Rows with inSuspenso "I" use indicator 0 without querying. Otherwise the
                    ' indicator comes from the employee's branch, and it is also 0 when no
                    ' Funcionario/Filial pair matches.
                    If snpDataControl("inSuspenso").Value = "I" Then
                        sqIndicadorSalario = 0
                    Else
                        glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                        glbSQL = glbSQL & " where cdMatricula =" & snpDataControl("cdMatricula").Value
                        glbSQL = glbSQL & " and sqContrato =" & snpDataControl("sqContrato").Value
                        glbSQL = glbSQL & " and Filial.cdFilial = Funcionario.cdFilial"
                        ' No target recordset is passed, so the query result is read from
                        ' glbSnapShot.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            GoTo Trata_Erro
                        End If
                        If Not glbSnapShot.EOF Then
                            sqIndicadorSalario = glbSnapShot("cdIndicadorSalario").Value
                        Else
                            sqIndicadorSalario = 0
                        End If
                        glbSnapShot.Close()
                    End If
                    ' glfHistorico is created once before the loop and reused; matricula and
                    ' contract are set before each pair of Servico calls.
                    glfHistorico.matricula = snpDataControl("cdMatricula").Value
                    glfHistorico.Seq_Contrato = snpDataControl("sqContrato").Value
                    ' Servico takes a pipe-separated string. Both calls pass the validity start
                    ' and end, and the second also adds the amount and the salary indicator; a
                    ' failure in either goes to the handler.
                    If Not glfHistorico.Servico(CStr(21) & "|" & CStr(17) & "|" & snpDataControl("dtInicioValidade").Value & "|" & snpDataControl("DtFinalValidade").Value, Nothing) Then
                        GoTo Trata_Erro
                    End If
                    If Not glfHistorico.Servico(CStr(21) & "|" & CStr(18) & "|" & snpDataControl("dtInicioValidade").Value & "|" & snpDataControl("DtFinalValidade").Value & "|" & snpDataControl("vlMovimento").Value & "|" & Val(sqIndicadorSalario), Nothing) Then
                        GoTo Trata_Erro
                    End If
                    ' A salary history entry is generated only when the amount differs from the
                    ' previous one and the user ticked generate or replace.
                    If snpDataControl("vlMovimento").Value <> snpDataControl("vlAnterior").Value Then
                        If chkGera.Value = 1 Or chkSubstitui.Value = 1 Then
                            ' For 1280, the function assignment whose period covers the movement
                            ' start date supplies the cargo data; when none covers it, no history
                            ' is generated.
                            If mskcdVerba.Text = "1280" Then
                                locSQL = "Select * from MovimentoFuncao"
                                locSQL = locSQL & " where (cdMatricula =" & snpDataControl("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato =" & snpDataControl("sqContrato").Value & ")"
                                locSQL = locSQL & " and #" & Format6(snpDataControl("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                                    GoTo Trata_Erro
                                End If
                                If Not snpWork.EOF Then
                                    If Not GeraHistoricoSalarial(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, glbDtRef, snpWork("cdFuncao").Value, snpWork("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value, locMotivo, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value, "", "", True, snpWork("tpPagamentoFuncao").Value, 0, 6, True, 0, False) Then
                                        GoTo Trata_Erro
                                    End If
                                End If
                                snpWork.Close()
                            Else
                                ' For 1003, the cargo data comes from the employee's Funcionario
                                ' row.
                                locSQL = "Select * from Funcionario"
                                locSQL = locSQL & " where (cdMatricula =" & snpDataControl("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato =" & snpDataControl("sqContrato").Value & ")"
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                                    GoTo Trata_Erro
                                End If
                                If Not GeraHistoricoSalarial(snpDataControl("cdMatricula").Value, snpDataControl("sqContrato").Value, glbDtRef, snpWork("cdCargo").Value, snpWork("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value, locMotivo, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value, "", "", False, snpWork("tpPagamento").Value, 0, 6, False, 0, False) Then
                                    GoTo Trata_Erro
                                End If
                                snpWork.Close()
                            End If
                        End If
                    End If
                End If
                ' A legal-act record is written only when document type, year and number are all
                ' positive; a number whose Val is 0 skips it.
                If snpDataControl("cdTipoDocumentoLegal").Value > 0 And snpDataControl("dtAnoDocumentoLegal").Value > 0 And Val(snpDataControl("nrDocumentoLegal").Value) > 0 Then
                    ' Raised before the insert, so the next row's observation lookup moves on to
                    ' the following LocMovimento index.
                    locContador = locContador + 1
                    glbSQL = "INSERT INTO MovimentoAtoLegal ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "cdTipoMovimentoAto, "
                    glbSQL = glbSQL & "cdTipoEfetividade, "
                    glbSQL = glbSQL & "dtInicioValidade, "
                    glbSQL = glbSQL & "SqMovimento, "
                    glbSQL = glbSQL & "cdReferencia, "
                    glbSQL = glbSQL & "DtFinalValidade, "
                    glbSQL = glbSQL & "NrOcorrencia, "
                    glbSQL = glbSQL & "cdTipoDocumentoLegal, "
                    glbSQL = glbSQL & "DtAnoDocumentoLegal, "
                    glbSQL = glbSQL & "NrDocumentoLegal, "
                    glbSQL = glbSQL & "cdAtoPessoal)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & CInt(snpDataControl("cdMatricula").Value)
                    glbSQL = glbSQL & ", " & snpDataControl("sqContrato").Value
                    glbSQL = glbSQL & ", " & 6 'movimento Fixo
                    ' The effectiveness type comes from BuscaEfetividade for group 60 and this
                    ' row's verba.
                    glbSQL = glbSQL & ", " & BuscaEfetividade(60, Val(snpDataControl("cdVerba").Value)) 'tipo efetividade quando - movimento fixo
                    glbSQL = glbSQL & ", #" & Format6(snpDataControl("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                    ' SqMovimento takes the verba typed on the form, while cdReferencia stores the
                    ' row's verba as quoted text.
                    glbSQL = glbSQL & ", " & Val(mskcdVerba.Text)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(TrataNulo(snpDataControl("cdVerba").Value, "S")) & Chr(34)
                    ' A missing or invalid final validity date is stored as null instead of a date
                    ' literal.
                    If IsDate6(snpDataControl("DtFinalValidade").Value) Then
                        glbSQL = glbSQL & ", #" & Format6(snpDataControl("DtFinalValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & ", null"
                    End If
                    glbSQL = glbSQL & ", " & snpDataControl("nrOcorrencia").Value
                    glbSQL = glbSQL & ", " & snpDataControl("cdTipoDocumentoLegal").Value
                    glbSQL = glbSQL & ", " & snpDataControl("dtAnoDocumentoLegal").Value
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpDataControl("nrDocumentoLegal").Value) & Chr(34)
                    glbSQL = glbSQL & ", " & snpDataControl("cdAtoPessoal").Value
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        GoTo Trata_Erro
                    End If
                    ' Filter results with code 35 for this employee are cleared once the legal-act
                    ' row has been written.
                    DeletaFiltroResultadoCod(CInt(snpDataControl("cdMatricula").Value), CShort(snpDataControl("sqContrato").Value), 35)
                End If
            End If
            snpDataControl.MoveNext()
        Loop
        glfHistorico = Nothing
        ' The commit is reached only after every row was processed without a jump to the handler,
        ' and the eSocial send follows so that it covers committed rows only.
        supCommitTrans()
        eSocial_EnviaFilaInclusaoVerbaValorFixo(locIncluidos)
        Screen6.MousePointer = 0
        'Atenção-está a gravação de TpCalculo=9, porém é beneficio ou desconto são rodados outros programas.
        'Qdo for alterado atenção aos outros programas de beneficio ou desconto.
        Limpa_form()
        ' Exit Sub keeps the normal path out of the handler below.
        Exit Sub
Trata_Erro:
        glfHistorico = Nothing
        Screen6.MousePointer = 0
        ' supVerificaErro picks the outcome from Err: 1 runs Resume, 2 clears the form through
        ' supLimpaForm, and any other value simply ends the method.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(MyBase.Form)
        End Select
    End Sub

End Class
