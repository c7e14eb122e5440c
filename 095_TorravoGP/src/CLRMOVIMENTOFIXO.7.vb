' Saves the fixed payroll movement rows edited in a grid to the MovimentoFixo table, either for
' one matrícula and contract or for a list of employees taken from the grid rows themselves. The
' grid rows in LocMovimento are checked first, then a temporary table is built, and inside one
' transaction the matching stored rows are deleted and the grid rows are inserted again. Rows for
' verbas 1003 and 1280 also drive salary history through glfHistorico and GeraHistoricoSalarial.
' Every deleted or inserted key is gathered in locIncluidos for the eSocial queue, which is sent
' only after commit, followed by logging, temp table cleanup and clearing the form.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    ''' <summary>
    ''' Runs the save action of the button bar. LocMovimento is read as a two-dimensional array
    ''' indexed (column, row) with rows starting at 1. The code uses column 1 as matrícula, 2 as
    ''' contract, 4 as verba code, 6 as value, 7 as month/year of the movement, 8 and 9 as validity
    ''' start and end, 10 and 11 as occurrence counts, 12 as situação, 13 as previous value and 29
    ''' and 30 as observation texts. A failed check shows a message, returns focus to the grid and
    ''' leaves before anything is written.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        'DAO
        Dim rdo As daoRecordset
        Dim status As Boolean
        Dim localTabelaTemp As String
        Dim tabelainicio As String
        Dim locinformativa As Boolean
        Dim lintconteudo As Integer
        Dim locmatricula As Object
        Dim loccdcontrato As Object = 0
        Dim lstrMovtoAtivoInat As Short = -1
        Dim locCdIndicadorSalario As Short
        Dim locVerifica As Short

        ' Temporary table name: "TMP" followed by the current Timer6 value formatted with six
        ' digits. The same name is later handed to GravaLog and DestroiTabelaTemp, so it must not
        ' change between creation and cleanup.
        tabelainicio = "TMP" & Format6(Timer6(), "000000")

        'Seta array de itens incluídos com indice 0
        ReDim locIncluidos(0)

        'verifica se foi calculo fechado
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
            If VerificaCalculoFechado(0, 9) Then
                LocInCalculoFechado = True
            End If
        End If

        ' The value option hands the whole save to GravaSeleciona; none of the grid checks or
        ' writes below run in that case.
        If optValor.Value = True Then
            GravaSeleciona()
        Else
            ' The grid counts as empty in two cases: it has no rows, or it has a single row whose
            ' column 1 text gives zero under Val, such as a blank new row.
            If trgMovimento.Rows = 0 Then
                supSMsgBox("Falta informar movimento!", vbExclamation)
                supVoltaCampo(trgMovimento)
            ElseIf trgMovimento.Rows = 1 And Val(trgMovimento.ColumnText(1)) = 0 Then
                supSMsgBox("Falta informar movimento!", vbExclamation)
                supVoltaCampo(trgMovimento)
            Else

                ' Row checks run only in matrícula mode. In the all-employees mode the rows go
                ' straight to the temp table and the writes with no per-verba checks.
                If optMatricula.Value = True Then 'verifica se opção é matrícula / Funcionario ou todos
                    For locVerifica = 1 To UBound6(LocMovimento, 2)
                        ' Cells are compared as text after appending "", so an empty cell becomes
                        ' "" instead of failing the comparison. A value counts as zero only when
                        ' it is empty or exactly the text "0,00"; a cell holding "0" passes this
                        ' test.
                        If LocMovimento(4, locVerifica) & "" = "2100" Then
                            If (LocMovimento(6, locVerifica) & "" = "0,00") Or (LocMovimento(6, locVerifica) & "" = "") Then
                                supSMsgBox("Verba não permite valor zerado!", vbExclamation)
                                trgMovimento.RowIndex = locVerifica
                                ' Puts the grid cursor on the offending row and on column 9 so
                                ' that supVoltaCampo returns the user to that cell before the
                                ' method leaves.
                                trgMovimento.ColumnIndex = 9

                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        End If
                        ' 1003 rows need a non-zero value like 2100 rows, and their validity start
                        ' must also pass the proportional-month check below.
                        If LocMovimento(4, locVerifica) & "" = "1003" Then
                            If (LocMovimento(6, locVerifica) & "" = "0,00") Or (LocMovimento(6, locVerifica) & "" = "") Then
                                supSMsgBox("Valor Salário Fixo deve ser maior que Zeros!", vbExclamation)
                                trgMovimento.RowIndex = locVerifica
                                trgMovimento.ColumnIndex = 9

                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                            ' VerificaDataValidadeFaixaFixo receives the form's matrícula and
                            ' contract, the row's validity start from column 8 and "M"; a True
                            ' result stops the save with the message about a proportional salary
                            ' range in the month.
                            If VerificaDataValidadeFaixaFixo(LoccdMatricula, mskSqContrato.Text, LocMovimento(8, locVerifica), "M") Then
                                supSMsgBox("Data de validade do salário faixa proporcional no mês," & Chr(13) & " verifique no registro de contrato!", vbExclamation)

                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        End If
                        ' 1280 rows need a non-zero value. Both ends of their validity range must
                        ' also fall inside a function movement of the employee.
                        If LocMovimento(4, locVerifica) & "" = "1280" Then
                            If (LocMovimento(6, locVerifica) & "" = "0,00") Or (LocMovimento(6, locVerifica) & "" = "") Then
                                supSMsgBox("Valor Salário Função deve ser maior que Zeros!", vbExclamation)
                                trgMovimento.RowIndex = locVerifica
                                trgMovimento.ColumnIndex = 9
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If

                            ' BuscaMovtoFuncao is called with the start date (column 8) and then
                            ' with the end date (column 9). A result of 0 for either date means no
                            ' function movement covers it, and the save stops. Only the row index
                            ' is set here, so the grid column stays where it was.
                            LocCdCargo = BuscaMovtoFuncao(LoccdMatricula, mskSqContrato.Text, LocMovimento(8, locVerifica))
                            If LocCdCargo = 0 Then
                                supSMsgBox("Início da validade sem movto. de função neste período!", vbExclamation)
                                trgMovimento.RowIndex = locVerifica
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                            LocCdCargo = BuscaMovtoFuncao(LoccdMatricula, mskSqContrato.Text, LocMovimento(9, locVerifica))
                            If LocCdCargo = 0 Then
                                supSMsgBox("Fim da validade sem movto. de função neste período!", vbExclamation)
                                trgMovimento.RowIndex = locVerifica

                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        Else
                            ' Rows with other verbas take LocCdCargo from the employee record
                            ' instead. The loop runs over every row, so the value left in
                            ' LocCdCargo afterwards comes from the last row checked.
                            LocCdCargo = BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdCargo")
                        End If


                        ' Val reads the leading number of column 10. For example "1000" is
                        ' refused, while an empty cell gives 0 and passes.
                        If Val(LocMovimento(10, locVerifica)) > 999 Then
                            supSMsgBox("Ocorrência não é permitido mais que 999.", vbExclamation)
                            trgMovimento.RowIndex = locVerifica
                            trgMovimento.ColumnIndex = 11
                            supVoltaCampo(trgMovimento)
                            Exit Sub
                        End If
                        ' Rows with verba 2200 must carry situação "I" in column 12. The cursor
                        ' goes to grid column 14 so the user can correct it.
                        If Val(LocMovimento(4, locVerifica)) = "2200" Then
                            If LocMovimento(12, locVerifica) <> "I" Then
                                supSMsgBox("Verba deverá ter situação = I.", vbExclamation)
                                trgMovimento.RowIndex = locVerifica
                                trgMovimento.ColumnIndex = 14
                                supVoltaCampo(trgMovimento)
                                Exit Sub
                            End If
                        End If

                    Next locVerifica

                End If

                ' From here on any runtime error jumps to Erro_Leitura. That handler releases
                ' glfHistorico and drops the temporary table if it was created.
                On Error GoTo Erro_Leitura
                If optMatricula.Value = True Then
                    ' grava somente a matricula
                    ' criando tabela temporaria
                    If InStr(txtCdMatricula.Text, "-") <> 0 Then
                        lintconteudo = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
                    Else
                        lintconteudo = txtCdMatricula.Text
                    End If
                    ' In matrícula mode the temp table is built from that single matrícula and the
                    ' contract. status records whether it was created, and both the success path
                    ' and the error path drop the table only when status is True.
                    status = CriaTabelaTemp(tabelainicio, lintconteudo, mskSqContrato.Text, "")
                Else
                    ' grava todas
                    localTabelaTemp = ""
                    ' In all-employees mode each row's matrícula is compacted the same way and
                    ' joined into a comma list. For example rows "12-3" and "45" give "123,45,";
                    ' the trailing comma is cut off after the loop.
                    For locVerifica = 1 To UBound6(LocMovimento, 2)
                        If Not InStr(LocMovimento(1, locVerifica), "-") = 0 Then
                            lintconteudo = Mid(LocMovimento(1, locVerifica), 1, Len6(LocMovimento(1, locVerifica)) - 2) & Mid(LocMovimento(1, locVerifica), Len6(LocMovimento(1, locVerifica)), 1)
                        Else
                            lintconteudo = LocMovimento(1, locVerifica)
                        End If
                        localTabelaTemp = localTabelaTemp & lintconteudo & ","
                    Next locVerifica

                    localTabelaTemp = Mid(localTabelaTemp, 1, Len6(localTabelaTemp) - 1)
                    ' Matrícula and contract are passed as 0 here, so the comma list alone selects
                    ' the employees for the temp table.
                    status = CriaTabelaTemp(tabelainicio, 0, 0, localTabelaTemp)
                End If

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass 'Onda de relógio.
                ' The save goes on only when the user holds the "Grava" permission for this menu.
                ' Otherwise the method returns before any transaction is opened.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then 'só permite gravar se tiver autorização de grava
                    Exit Sub
                End If

                ' Every delete, insert and history call up to supCommitTrans runs inside this
                ' transaction. glfHistorico is created fresh for it and set to Nothing both after
                ' the commit and in the error handler.
                supBeginTrans()
                'inicializando objeto historico
                glfHistorico = New clsHistorico

                ' verificando se eh registro de matricula
                If optMatricula.Value = True Then

                    ' The stored calculation for this matrícula and the reference date is removed
                    ' only when the calculation is not closed and the grid was changed
                    ' (LocAlterouGrid). lstrMovtoAtivoInat still holds its initial -1 at this
                    ' point, so it does not block the call.
                    If lstrMovtoAtivoInat And Not LocInCalculoFechado And LocAlterouGrid Then
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                    End If

                    ' The employee's existing MovimentoFixo rows are read forward-only through the
                    ' query held in locSqlLeitura. Each row is deleted, and if its verba no longer
                    ' appears in the grid it is also treated as an exclusion.
                    If Not supCreateRecordset(locSqlLeitura, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, rdo) Then GoTo Erro_Leitura

                    ' These three strings hold verba codes wrapped as "#code#", for example
                    ' "#1003##1280#". InStr with "#1003#" then matches that exact code and never a
                    ' longer code that only contains the same digits.
                    locVerbasExcluidas = ""
                    locVerbasAnterior = ""
                    locVerbasIncluidas = ""
                    Do While Not rdo.EOF

                        locVerbasAnterior = locVerbasAnterior & "#" & rdo("cdVerba").Value & "#"

                        ' Unless the all-verbas box is ticked, stored rows whose final validity
                        ' date is before glbDtRef are skipped: they are neither deleted nor
                        ' logged, but their verba is already in locVerbasAnterior. A row whose
                        ' DtFinalValidade is not a valid date is always processed.
                        If chkTodasVerbas.Value <> 1 Then
                            If IsDate6(rdo("DtFinalValidade").Value) Then
                                If CDate6(rdo("DtFinalValidade").Value) < CDate6(glbDtRef) Then
                                    GoTo proximoRegistro
                                End If
                            End If
                        End If
                        ' Exclui movimentos anteriores
                        glbSQL = "DELETE FROM MovimentoFixo WHERE"
                        ' The delete targets exactly the stored row's key: matrícula, contract,
                        ' verba, calculation type and movement start, the last written as a
                        ' #mm/dd/yyyy# date literal.
                        glbSQL = glbSQL & " (CdMatricula = " & rdo("cdMatricula").Value
                        glbSQL = glbSQL & " AND SqContrato = " & rdo("sqContrato").Value & ")"
                        glbSQL = glbSQL & " AND CdVerba = " & rdo("cdVerba").Value
                        glbSQL = glbSQL & " AND TpCalculo = " & rdo("tpCalculo").Value
                        glbSQL = glbSQL & " AND DtInicioMovto = #" & Format6(rdo("dtInicioMovto").Value, "mm/dd/yyyy") & "#"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then GoTo Erro_Leitura

                        ' The deleted key is recorded before it is known whether the verba will be
                        ' inserted again. A verba that is kept therefore appears twice in
                        ' locIncluidos: once from here and once from the insert loop.
                        ReDim Preserve locIncluidos(UBound6(locIncluidos, 1) + 1)
                        locIncluidos(UBound6(locIncluidos, 1)).cdMatricula = rdo("cdMatricula").Value
                        locIncluidos(UBound6(locIncluidos, 1)).sqContrato = rdo("sqContrato").Value
                        locIncluidos(UBound6(locIncluidos, 1)).cdVerba = rdo("cdVerba").Value

                        ' verificando se removeu
                        locinformativa = True
                        ' locinformativa stays True only when no grid row has this verba code in
                        ' column 4. Such verbas are treated as removed by the user.
                        For locVerifica = 1 To UBound6(LocMovimento, 2)
                            If LocMovimento(4, locVerifica) = rdo("cdVerba").Value Then
                                locinformativa = False
                                Exit For
                            End If
                        Next locVerifica

                        ' 1003 - Salário Fixo/Faixa
                        If rdo("cdVerba").Value = 1003 Then
                            ' The old 1003 row's validity dates go to glfHistorico.Servico in a
                            ' pipe-separated command string. A False result from the service
                            ' aborts the save through Erro_Leitura.
                            glfHistorico.matricula = rdo("cdMatricula").Value
                            glfHistorico.Seq_Contrato = rdo("sqContrato").Value
                            'Alteração na data de início e fim
                            If Not glfHistorico.Servico(21 & "|" & 17 & "|" & rdo("dtInicioValidade").Value & "|" & rdo("DtFinalValidade").Value, Nothing) Then GoTo Erro_Leitura
                        End If

                        ' 1280 - Salário Função
                        If rdo("cdVerba").Value = 1280 Then
                            ' For the old 1280 row, its validity pair is first added with
                            ' AdicionaItemArrayDataMovimentoContrato, and then Servico is called.
                            ' Either call returning False aborts the save.
                            glfHistorico.matricula = rdo("cdMatricula").Value
                            glfHistorico.Seq_Contrato = rdo("sqContrato").Value
                            If Not glfHistorico.AdicionaItemArrayDataMovimentoContrato(rdo("dtInicioValidade").Value, rdo("DtFinalValidade").Value) Then GoTo Erro_Leitura
                            If Not glfHistorico.Servico(29 & "|" & 2, Nothing) Then GoTo Erro_Leitura
                        End If

                        ' Removed verbas are added to locVerbasExcluidas and logged. 1003 and 1280
                        ' also write a salary history entry dated the first day of the old
                        ' movement month: a movement in month mm/yyyy gives "01/mm/yyyy".
                        If locinformativa Then
                            locVerbasExcluidas = locVerbasExcluidas & "#" & rdo("cdVerba").Value & "#"
                            'obs.: a exclusão da verba 1003 é feita pelo Sair, pois a exclusão da verba e a inclusão do histórico salarial só será finalmente
                            'realizada se o usuário proceder o Sair(Gravação).
                            If rdo("cdVerba").Value = 1003 Then
                                locSQL = "Select * from Funcionario"
                                locSQL = locSQL & " where cdMatricula =" & rdo("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato =" & rdo("sqContrato").Value
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, snpWork1) Then GoTo Erro_Leitura
                                ' For 1003 the history takes cargo, level, function, faixa and
                                ' payment type from the employee's Funcionario row, with locMotivo
                                ' as the motive.
                                If Not GeraHistoricoSalarial(rdo("cdMatricula").Value, rdo("sqContrato").Value, "01/" & Format6(rdo("dtInicioMovto").Value, "mm/yyyy"), _
                                snpWork1("cdCargo").Value, snpWork1("nrNivelCargo").Value, snpWork1("cdFuncaoCargo").Value, locMotivo, 0, snpWork1("nrSequenciaFaixa").Value, _
                                snpWork1("cdGrupoFaixaSalarial").Value, snpWork1("cdEstruturaSalarial").Value, "", "", False, snpWork1("tpPagamento").Value, 0, 6, False, 0, False) Then _
                                GoTo Erro_Leitura
                                snpWork1.Close()
                            ElseIf rdo("cdVerba").Value = 1280 Then
                                locSQL = "Select * from MovimentoFuncao"
                                locSQL = locSQL & " where cdMatricula =" & rdo("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato =" & rdo("sqContrato").Value
                                ' For 1280 the code uses the function movement whose
                                ' dtInicio..dtFim range contains the old movement start. When no
                                ' such movement exists, no history is written, but the exclusion
                                ' is still logged below.
                                locSQL = locSQL & " and #" & Format6(rdo("dtInicioMovto").Value, "mm/dd/yyyy") & "# between dtInicio and dtFim"
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, snpWork1) Then GoTo Erro_Leitura
                                If Not snpWork1.EOF Then
                                    If Not GeraHistoricoSalarial(rdo("cdMatricula").Value, rdo("sqContrato").Value, "01/" & Format6(rdo("dtInicioMovto").Value, "mm/yyyy"), _
                                    snpWork1("cdFuncao").Value, snpWork1("nrNivelFuncao").Value, snpWork1("cdFuncaoCargo").Value, locMotivo, 0, snpWork1("nrSequenciaFaixa").Value, _
                                    snpWork1("cdGrupoFaixaSalarial").Value, snpWork1("cdEstruturaSalarial").Value, "", "", True, snpWork1("tpPagamentoFuncao").Value, 0, 6, True, 0, False) Then _
                                    GoTo Erro_Leitura
                                End If
                                snpWork1.Close()
                            End If
                            ' The log text is built from the stored row's fields, so it shows the
                            ' values as they were before the delete.
                            locDescricaoLog = "EXC MOVIMENTO FIXO - Matrícula:" & rdo("cdMatricula").Value & " ;Contrato:" & rdo("sqContrato").Value & " ;Verba:" & rdo("cdVerba").Value & " - " & Procuraverba(rdo("cdVerba").Value, "A") & " ;Valor:" & rdo("vlMovimento").Value & " ;Data Início:" & rdo("dtInicioValidade").Value & " ;Data Fim:" & rdo("DtFinalValidade").Value & " ;Ocorrências:" & rdo("nrOcorrencia").Value & " ;Ocorrido:" & rdo("NrOcorrido").Value & " ;Suspenso:" & rdo("inSuspenso").Value
                            supLogAtualizacao(sbbButtonBar.Menu, (locDescricaoLog))
                        End If
' Skipped rows land here so the cursor still moves to the next stored row.
proximoRegistro:
                        rdo.MoveNext()
                    Loop

                    ' rdo is reused below for the function and employee lookups, so it has to be
                    ' closed here first.
                    rdo.Close()

                    ' Gera os inserts
                    For locVerifica = 1 To UBound6(LocMovimento, 2)

                        ' An empty previous value becomes "0", so
                        ' supConverteNumeroFormatoAmericano always gets a number for VlAnterior.
                        If LocMovimento(13, locVerifica) & "" = "" Then LocMovimento(13, locVerifica) = "0"

                        ' The first row with an empty verba ends the insert loop. Rows after it
                        ' are not written even if they are filled.
                        If LocMovimento(4, locVerifica) & "" = "" Then
                            Exit For
                        Else
                            ' grava motivo do movimento ativo inativo
                            If LocMovimento(14, locVerifica) = "Sim" Then
                                lstrMovtoAtivoInat = 0
                            End If
                            ' A row is inserted only when its verba and matrícula are neither
                            ' blank nor "0" and its value is not blank. Other rows are passed over
                            ' without a message.
                            If Trim(LocMovimento(4, locVerifica)) <> "" And LocMovimento(4, locVerifica) & "" <> "0" And Trim(LocMovimento(1, locVerifica)) <> "" And LocMovimento(1, locVerifica) & "" <> "0" And Trim(LocMovimento(6, locVerifica)) <> "" Then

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
                                glbSQL = glbSQL & "inIncidencia,"
                                glbSQL = glbSQL & "inFerias,"
                                glbSQL = glbSQL & "in13Slr, "
                                glbSQL = glbSQL & "inRescisao, "
                                glbSQL = glbSQL & "inVlIntegralProp,"
                                glbSQL = glbSQL & "DsObservacoes, "
                                glbSQL = glbSQL & "dsComplemento) "
                                glbSQL = glbSQL & "VALUES ("
                                ' Matrícula and contract come from the form, not from the row,
                                ' because in this mode every row belongs to the same employee. The
                                ' calculation type is fixed at 9, the same value the deletes in
                                ' this method use.
                                glbSQL = glbSQL & LoccdMatricula
                                glbSQL = glbSQL & ", " & CShort(mskSqContrato.Text)
                                glbSQL = glbSQL & ", " & 9
                                glbSQL = glbSQL & ", " & CShort(LocMovimento(4, locVerifica))
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica)))
                                ' Column 7 holds month/year only. Adding "01/" in front makes
                                ' DtInicioMovto the first day of that month, the same date the
                                ' delete key and the observation match rely on.
                                glbSQL = glbSQL & ", #" & Format6("01/" & LocMovimento(7, locVerifica), "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", #" & Format6(LocMovimento(8, locVerifica), "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", #" & Format6(LocMovimento(9, locVerifica), "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", " & CInt(LocMovimento(10, locVerifica))
                                glbSQL = glbSQL & ", " & If(LocMovimento(11, locVerifica) & "" = "", 0, CInt(LocMovimento(11, locVerifica)))
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(13, locVerifica))
                                ' Text values are put inside double quotes, with supDuplicaAspas
                                ' doubling any quote they contain. Each flag below is written as
                                ' -1 when its column holds "S" and as 0 otherwise.
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(12, locVerifica)) & """" ' InSuspenso
                                glbSQL = glbSQL & ", " & If(LocMovimento(22, locVerifica) = "S", -1, 0) ' InIncidencia
                                glbSQL = glbSQL & ", " & If(LocMovimento(23, locVerifica) = "S", -1, 0) ' inFerias
                                glbSQL = glbSQL & ", " & If(LocMovimento(24, locVerifica) = "S", -1, 0) ' in13Slr
                                glbSQL = glbSQL & ", " & If(LocMovimento(26, locVerifica) = "S", -1, 0) ' inRescisao
                                glbSQL = glbSQL & ", " & If(LocMovimento(27, locVerifica) = "S", -1, 0) ' inVlIntegralProp

                                ' glfObservacoes holds one pending observation keyed by verba,
                                ' matrícula, contract, type 9 and movement month. When the row
                                ' matches that key, its texts are written and the key fields are
                                ' cleared, so no later row picks them up. Otherwise the row's own
                                ' columns 29 and 30 are written.
                                If glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, locVerifica)) And glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And glfObservacoes.FieldByName("tpCalculo").AsInteger = 9 And _
                                glfObservacoes.FieldByName("dtInicioMovto").AsDate = CDate(If(Format6(LocMovimento(7, locVerifica), "mm/yyyy") = "", "00:00:00", Format6(LocMovimento(7, locVerifica), "mm/yyyy"))) Then
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(glfObservacoes.FieldByName("dsObservacoes").AsString) & """" ' DsObservacoes
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(glfObservacoes.FieldByName("dsComplemento").AsString) & """" ' DsComplemento
                                    glfObservacoes.FieldByName("cdVerba").AsInteger = 0
                                    glfObservacoes.FieldByName("cdMatricula").AsInteger = 0
                                    glfObservacoes.FieldByName("sqContrato").AsInteger = 0
                                    glfObservacoes.FieldByName("tpCalculo").AsInteger = 0
                                    glfObservacoes.FieldByName("dtInicioMovto").AsDate = "00:00:00"
                                    glfObservacoes.FieldByName("dsObservacoes").AsString = "" ' DsObservacoes
                                    glfObservacoes.FieldByName("dsComplemento").AsString = "" ' DsComplemento
                                ElseIf glfObservacoes.FieldByName("cdVerba").AsInteger = 0 Then
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(29, locVerifica)) & """" ' DsObservacoes
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(30, locVerifica)) & """" ' DsComplemento
                                Else
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(29, locVerifica)) & """" ' DsObservacoes
                                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(30, locVerifica)) & """" ' DsComplemento
                                End If
                                glbSQL = glbSQL & ")"

                                ' With dbsExecuteSQL supCreateRecordset runs the statement. A
                                ' False result sends control to Erro_Leitura before anything is
                                ' recorded for this row.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then GoTo Erro_Leitura

                                ReDim Preserve locIncluidos(UBound6(locIncluidos, 1) + 1)
                                locIncluidos(UBound6(locIncluidos, 1)).cdMatricula = LoccdMatricula
                                locIncluidos(UBound6(locIncluidos, 1)).sqContrato = mskSqContrato.Text
                                locIncluidos(UBound6(locIncluidos, 1)).cdVerba = LocMovimento(4, locVerifica)

                                ' An inclusion is logged only for verbas not found in
                                ' locVerbasAnterior. A verba that was deleted above and written
                                ' again counts as kept, so it gets no "INC" line and does not
                                ' enter locVerbasIncluidas.
                                If InStr(1, locVerbasAnterior, "#" & CShort(LocMovimento(4, locVerifica)) & "#") = 0 Then
                                    'Gera log de inclusão somente se a verba não existia no Array de verbas Anterior
                                    locDescricaoLog = "INC MOVIMENTO FIXO - Matrícula:" & LoccdMatricula & " ;Contrato:" & mskSqContrato.Text & " ;Verba:" & CShort(LocMovimento(4, locVerifica)) & " - " & Procuraverba(CShort(LocMovimento(4, locVerifica)), "A") & " ;Valor:" & supConverteNumeroFormatoAmericano(If(LocMovimento(6, locVerifica) & "" = "", 0, LocMovimento(6, locVerifica))) & " ;Data Início:" & Format6(LocMovimento(8, locVerifica), "mm/dd/yyyy") & " ;Data Fim:" & Format6(LocMovimento(9, locVerifica), "mm/dd/yyyy") & " ;Ocorrências:" & LocMovimento(10, locVerifica) & " ;Ocorrido:" & If(LocMovimento(11, locVerifica) & "" = "", 0, LocMovimento(11, locVerifica)) & " ;Suspenso:" & supDuplicaAspas(LocMovimento(12, locVerifica))
                                    supLogAtualizacao(sbbButtonBar.Menu, (locDescricaoLog))
                                    locVerbasIncluidas = locVerbasIncluidas & "#" & CShort(LocMovimento(4, locVerifica)) & "#"
                                End If

                                ' DeletaFiltroResultado runs once for each inserted row, always
                                ' with the form's matrícula and contract.
                                DeletaFiltroResultado(LoccdMatricula, CShort(mskSqContrato.Text), "MovimentoFixo", 0)

                                ' 1003 - Salário Fixo/Faixa
                                If CShort(LocMovimento(4, locVerifica)) = 1003 Or CShort(LocMovimento(4, locVerifica)) = 1280 Then
                                    ' The salary indicator for the 1003 service is 0 for rows with
                                    ' situação "I". Otherwise it comes from the employee's filial
                                    ' through a Funcionario–Filial join; the result is read from
                                    ' glbSnapShot and is 0 when no row is found.
                                    If LocMovimento(12, locVerifica) = "I" Then
                                        locCdIndicadorSalario = 0
                                    Else
                                        glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                                        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                        glbSQL = glbSQL & " and sqContrato =" & CShort(mskSqContrato.Text)
                                        glbSQL = glbSQL & " and Filial.cdFilial = Funcionario.cdFilial"
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma) Then GoTo Erro_Leitura
                                        If Not glbSnapShot.EOF Then
                                            locCdIndicadorSalario = glbSnapShot("cdIndicadorSalario").Value
                                        Else
                                            locCdIndicadorSalario = 0
                                        End If
                                        glbSnapShot.Close()
                                    End If

                                    glfHistorico.matricula = LoccdMatricula
                                    glfHistorico.Seq_Contrato = mskSqContrato.Text
                                    ' For 1003, ArrayAnterior holds the grid as it was loaded and
                                    ' is matched by row position. When the old start or end
                                    ' differs, the old pair is sent first, then the new dates,
                                    ' value and indicator. A row past ArrayAnterior's bound has no
                                    ' old pair, so only the second call runs.
                                    If CShort(LocMovimento(4, locVerifica)) = 1003 Then
                                        ' 1003 - Salário Fixo/Faixa
                                        If locVerifica <= UBound6(ArrayAnterior, 2) Then
                                            If ArrayAnterior(8, locVerifica) <> LocMovimento(8, locVerifica) Or ArrayAnterior(9, locVerifica) <> LocMovimento(9, locVerifica) Then
                                                'Alteração na data de início e fim
                                                If Not glfHistorico.Servico(21 & "|" & 17 & "|" & ArrayAnterior(8, locVerifica) & "|" & ArrayAnterior(9, locVerifica), Nothing) Then GoTo Erro_Leitura
                                            End If
                                        End If

                                        ' An empty value is sent as 0; otherwise CDbl converts the
                                        ' grid text.
                                        If Not glfHistorico.Servico(21 & "|" & 18 & "|" & LocMovimento(8, locVerifica) & "|" & LocMovimento(9, locVerifica) & "|" & CDbl(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica))) & "|" & Val(locCdIndicadorSalario), Nothing) Then GoTo Erro_Leitura
                                    End If

                                    ' 1280 - Salário Função
                                    If CShort(LocMovimento(4, locVerifica)) = 1280 Then

                                        ' For 1280 the old date pair at the same row position is
                                        ' added whether or not it changed, and then Servico gets
                                        ' the new range with "SIM". If adding fails, glfHistorico
                                        ' is released before the jump.
                                        If locVerifica <= UBound6(ArrayAnterior, 2) Then
                                            If Not glfHistorico.AdicionaItemArrayDataMovimentoContrato(ArrayAnterior(8, locVerifica), ArrayAnterior(9, locVerifica)) Then
                                                glfHistorico = Nothing
                                                GoTo Erro_Leitura
                                            End If
                                        End If
                                        If Not glfHistorico.Servico(29 & "|" & 1 & "|SIM|" & LocMovimento(8, locVerifica) & "|" & LocMovimento(9, locVerifica), Nothing) Then GoTo Erro_Leitura

                                    End If

                                    'grava obs. do movimento com status inativo
                                    If CDbl(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica))) <> CDbl(If(Trim(LocMovimento(15, locVerifica)) = "", 0, LocMovimento(15, locVerifica))) Or Format6(LocMovimento(8, locVerifica), "yyyy/mm") = Format6(glbDtRef, "yyyy/mm") Or LocMovimento(8, locVerifica) <> LocDtInicioValidade(locVerifica) Or LocMovimento(9, locVerifica) <> locDtFimValidade(locVerifica) Or locInSuspenso(locVerifica) <> LocMovimento(12, locVerifica) Then
                                        'gravar movimento fixo salário função no historico
                                        If CShort(LocMovimento(4, locVerifica)) = 1280 Then
                                            ' This block runs when something that affects salary
                                            ' changed: the value differs from column 15, the
                                            ' validity start falls in the reference month, the
                                            ' dates differ from LocDtInicioValidade or
                                            ' locDtFimValidade for that row, or the suspension
                                            ' flag changed. For 1280 the function movement
                                            ' covering the new start date supplies the history
                                            ' data.
                                            locSQL = "Select * from MovimentoFuncao"
                                            locSQL = locSQL & " where (cdMatricula =" & LoccdMatricula
                                            locSQL = locSQL & " and sqContrato =" & CShort(mskSqContrato.Text) & ")"
                                            locSQL = locSQL & " and #" & Format6(LocMovimento(8, locVerifica), "mm/dd/yyyy") & "#" & " between dtInicio and dtFim"

                                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, rdo) Then GoTo Erro_Leitura
                                            ' Without a matching function movement, no history is
                                            ' written for this 1280 row and the save continues.
                                            If Not rdo.EOF Then
                                                'inclusão do código abaixo para iniciar o carimbo do salário emergencial
                                                If Not GeraHistoricoSalarial(LoccdMatricula, mskSqContrato.Text, glbDtRef, rdo("cdFuncao").Value, rdo("nrNivelCargo").Value, rdo("cdFuncaoCargo").Value, _
                                                locMotivo, 0, rdo("nrSequenciaFaixa").Value, rdo("cdGrupoFaixaSalarial").Value, rdo("cdEstruturaSalarial").Value, rdo("dtInicio").Value, "", True, rdo("tpPagamentoFuncao").Value, 0, 6, True, 0, False) Then GoTo Erro_Leitura

                                            End If
                                            rdo.Close()
                                        Else
                                            ' For 1003 the employee's current Funcionario row
                                            ' supplies cargo, level, faixa and payment type for a
                                            ' history entry dated glbDtRef.
                                            locSQL = "Select * from Funcionario"
                                            locSQL = locSQL & " where (cdMatricula =" & LoccdMatricula
                                            locSQL = locSQL & " and sqContrato =" & CShort(mskSqContrato.Text) & ")"
                                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, rdo) Then GoTo Erro_Leitura

                                            glbParametro = locMotivo
                                            ' The motive switches to the admission motive when the
                                            ' admission month is the reference month or later.
                                            ' "yyyy/mm" text sorts in calendar order because the
                                            ' year comes first and both parts are zero-padded.
                                            If Format6(rdo("dtAdmissao").Value, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                                                glbParametro = BuscaMotivoHistoricoSalarialAdmissao(LoccdMatricula, mskSqContrato.Text)
                                            End If

                                            'inclusão do código abaixo para iniciar o carimbo do salário emergencial
                                            If Not GeraHistoricoSalarial(LoccdMatricula, mskSqContrato.Text, glbDtRef, rdo("cdCargo").Value, rdo("nrNivelCargo").Value, rdo("cdFuncaoCargo").Value, _
                                                                                                    glbParametro, 0, rdo("nrSequenciaFaixa").Value, rdo("cdGrupoFaixaSalarial").Value, rdo("cdEstruturaSalarial").Value, "", "", False, rdo("tpPagamento").Value, 0, 6, False, 0, False) Then _
                                                GoTo Erro_Leitura
                                            rdo.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next locVerifica
                Else
                    ' grava todas
                    For locVerifica = 1 To UBound6(LocMovimento, 2)
                        ' In all-employees mode each row carries its own contract (column 2) and
                        ' matrícula (column 1), compacted as above. loccdcontrato keeps the last
                        ' row's contract, and GravaLog uses it when the contract field is blank.
                        loccdcontrato = CShort(LocMovimento(2, locVerifica))
                        If InStr(LocMovimento(1, locVerifica), "-") <> 0 Then
                            locmatricula = CInt(Mid(LocMovimento(1, locVerifica), 1, Len6(LocMovimento(1, locVerifica)) - 2) & Mid(LocMovimento(1, locVerifica), Len6(LocMovimento(1, locVerifica)), 1))
                        Else
                            locmatricula = CInt(LocMovimento(1, locVerifica))
                        End If

                        ' A blank matrícula ends the loop. Rows whose column 14 reads "Sim" or
                        ' "Mov" are skipped: nothing is deleted, inserted or recorded for them.
                        If LocMovimento(1, locVerifica) & "" = "" Then Exit For
                        If LocMovimento(14, locVerifica) = "Sim" Or LocMovimento(14, locVerifica) = "Mov" Then Continue For

                        If Trim(LocMovimento(1, locVerifica)) <> "" And LocMovimento(1, locVerifica) <> "0" Then

                            ' The stored calculation is removed only when
                            ' VerificaDataMovimentoFolha accepts the row's start and end dates and
                            ' the calculation is not closed.
                            If VerificaDataMovimentoFolha(LocMovimento(8, locVerifica), LocMovimento(9, locVerifica)) Then
                                If Not LocInCalculoFechado Then
                                    DeletaCalculoMatricula(BuscaInformacaoFuncionario(locmatricula, LocMovimento(2, locVerifica), "cdPessoa"), LoccdMatricula, LocMovimento(2, locVerifica), glbDtRef, 9, 1, False, False, False, 0, True, 0)
                                End If
                            End If

                            If InStr(LocMovimento(1, locVerifica), "-") <> 0 Then
                                locmatricula = CInt(Mid(LocMovimento(1, locVerifica), 1, Len6(LocMovimento(1, locVerifica)) - 2) & Mid(LocMovimento(1, locVerifica), Len6(LocMovimento(1, locVerifica)), 1))
                            Else
                                locmatricula = CInt(LocMovimento(1, locVerifica))
                            End If

                            ' Exclui movimentos anteriores----------------------------------------------------------------------------
                            glbSQL = "DELETE FROM MovimentoFixo WHERE "
                            ' The stored row with the same matrícula, contract, verba, type 9 and
                            ' first day of the movement month is deleted first. Saving the same
                            ' row twice therefore replaces it instead of adding a second copy.
                            glbSQL = glbSQL & "CdMatricula = " & locmatricula
                            glbSQL = glbSQL & " AND SqContrato = " & CShort(LocMovimento(2, locVerifica))
                            glbSQL = glbSQL & " AND CdVerba = " & CShort(LocMovimento(4, locVerifica))
                            glbSQL = glbSQL & " AND TpCalculo = 9"
                            glbSQL = glbSQL & " and DtInicioMovto =#" & Format6("01/" & LocMovimento(7, locVerifica), "mm/dd/yyyy") & "#"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then GoTo Erro_Leitura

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
                            glbSQL = glbSQL & "inIncidencia,"
                            glbSQL = glbSQL & "inFerias,"
                            glbSQL = glbSQL & "in13Slr, "
                            glbSQL = glbSQL & "inRescisao, "
                            glbSQL = glbSQL & "inVlIntegralProp,"
                            glbSQL = glbSQL & "DsObservacoes, "
                            glbSQL = glbSQL & "DsComplemento) "
                            glbSQL = glbSQL & "VALUES ("
                            If InStr(LocMovimento(1, locVerifica), "-") <> 0 Then
                                glbSQL = glbSQL & CInt(Mid(LocMovimento(1, locVerifica), 1, Len6(LocMovimento(1, locVerifica)) - 2) & Mid(LocMovimento(1, locVerifica), Len6(LocMovimento(1, locVerifica)), 1))
                            Else
                                glbSQL = glbSQL & CInt(LocMovimento(1, locVerifica))
                            End If
                            glbSQL = glbSQL & ", " & CShort(LocMovimento(2, locVerifica))
                            glbSQL = glbSQL & ", " & 9
                            glbSQL = glbSQL & ", " & CShort(LocMovimento(4, locVerifica))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica)))
                            glbSQL = glbSQL & ", #" & Format6("01/" & LocMovimento(7, locVerifica), "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", #" & Format6(LocMovimento(8, locVerifica), "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", #" & Format6(LocMovimento(9, locVerifica), "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", " & CInt(LocMovimento(10, locVerifica))
                            glbSQL = glbSQL & ", " & If(LocMovimento(11, locVerifica) = "", 0, CInt(LocMovimento(11, locVerifica)))
                            ' Unlike the matrícula mode, an empty previous value is turned into 0
                            ' right here, with no earlier pass over column 13.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(LocMovimento(13, locVerifica) = "", 0, LocMovimento(13, locVerifica)))
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(12, locVerifica)) & """" ' InSuspenso
                            glbSQL = glbSQL & ", " & If(LocMovimento(22, locVerifica) = "S", -1, 0) ' InIncidencia
                            glbSQL = glbSQL & ", " & If(LocMovimento(23, locVerifica) = "S", -1, 0) ' inFerias
                            glbSQL = glbSQL & ", " & If(LocMovimento(24, locVerifica) = "S", -1, 0) ' in13Slr
                            glbSQL = glbSQL & ", " & If(LocMovimento(26, locVerifica) = "S", -1, 0) ' inRescisao
                            glbSQL = glbSQL & ", " & If(LocMovimento(27, locVerifica) = "S", -1, 0) ' inVlIntegralProp

                            ' Same pending observation rule as in the matrícula mode: a match
                            ' writes the stored texts and clears the key, and any other row writes
                            ' columns 29 and 30.
                            If glfObservacoes.FieldByName("cdVerba").AsInteger = Val(LocMovimento(4, locVerifica)) And glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And glfObservacoes.FieldByName("tpCalculo").AsInteger = 9 And _
                               glfObservacoes.FieldByName("dtInicioMovto").AsDate = CDate(If(Format6(LocMovimento(7, locVerifica), "mm/yyyy") = "", "00:00:00", Format6(LocMovimento(7, locVerifica), "mm/yyyy"))) Then
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(glfObservacoes.FieldByName("dsObservacoes").AsString) & """" ' DsObservacoes
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(glfObservacoes.FieldByName("dsComplemento").AsString) & """" ' DsComplemento
                                glfObservacoes.FieldByName("cdVerba").AsInteger = 0
                                glfObservacoes.FieldByName("cdMatricula").AsInteger = 0
                                glfObservacoes.FieldByName("sqContrato").AsInteger = 0
                                glfObservacoes.FieldByName("tpCalculo").AsInteger = 0
                                glfObservacoes.FieldByName("dtInicioMovto").AsDate = "00:00:00"
                                glfObservacoes.FieldByName("dsObservacoes").AsString = "" ' DsObservacoes
                                glfObservacoes.FieldByName("dsComplemento").AsString = "" ' DsComplemento
                            ElseIf glfObservacoes.FieldByName("cdVerba").AsInteger = 0 Then
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(29, locVerifica)) & """" ' DsObservacoes
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(30, locVerifica)) & """" ' DsComplemento
                            Else
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(29, locVerifica)) & """" ' DsObservacoes
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(30, locVerifica)) & """" ' DsComplemento
                            End If
                            glbSQL = glbSQL & ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsExecuteSQL, glbPlataforma) Then GoTo Erro_Leitura

                            ' Only inserted keys are collected in this mode, because no stored
                            ' rows are read before the writes.
                            ReDim Preserve locIncluidos(UBound6(locIncluidos, 1) + 1)
                            locIncluidos(UBound6(locIncluidos, 1)).cdMatricula = CInt(locmatricula)
                            locIncluidos(UBound6(locIncluidos, 1)).sqContrato = CShort(LocMovimento(2, locVerifica))
                            locIncluidos(UBound6(locIncluidos, 1)).cdVerba = CShort(LocMovimento(4, locVerifica))

                            DeletaFiltroResultado(LoccdMatricula, CShort(LocMovimento(2, locVerifica)), "MovimentoFixo", 0)

                            ' 1003 - Salário Fixo/Faixa
                            If CShort(LocMovimento(4, locVerifica)) = 1003 Or CShort(LocMovimento(4, locVerifica)) = 1280 Then
                                ' Same indicator rule as above. Here the Funcionario–Filial lookup
                                ' uses LoccdMatricula with this row's contract held in
                                ' loccdcontrato.
                                If LocMovimento(12, locVerifica) = "I" Then
                                    locCdIndicadorSalario = 0
                                Else
                                    glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                                    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                    glbSQL = glbSQL & " and sqContrato =" & loccdcontrato
                                    glbSQL = glbSQL & " and Filial.cdFilial = Funcionario.cdFilial"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma) Then GoTo Erro_Leitura
                                    If Not glbSnapShot.EOF Then
                                        locCdIndicadorSalario = glbSnapShot("cdIndicadorSalario").Value
                                    Else
                                        locCdIndicadorSalario = 0
                                    End If
                                    glbSnapShot.Close()
                                End If
                                glfHistorico.matricula = LoccdMatricula
                                glfHistorico.Seq_Contrato = LocMovimento(2, locVerifica)
                                ' 1003 - Salário Fixo/Faixa
                                If CShort(LocMovimento(4, locVerifica)) = 1003 Then
                                    ' In this mode the 1003 service always gets the row's current
                                    ' dates twice: first under code 17, then under code 18 with
                                    ' value and indicator. ArrayAnterior is not consulted for 1003
                                    ' here.
                                    If Not glfHistorico.Servico(21 &
                                                               "|" & 17 &
                                                               "|" & LocMovimento(8, locVerifica) &
                                                               "|" & LocMovimento(9, locVerifica),
                                                               Nothing) Then GoTo Erro_Leitura

                                    If Not glfHistorico.Servico(21 &
                                                               "|" & 18 &
                                                               "|" & LocMovimento(8, locVerifica) &
                                                               "|" & LocMovimento(9, locVerifica) &
                                                               "|" & CDbl(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica))) &
                                                               "|" & locCdIndicadorSalario,
                                                               Nothing) Then GoTo Erro_Leitura
                                End If

                                ' 1280 - Salário Função
                                If CShort(LocMovimento(4, locVerifica)) = 1280 Then

                                    ' For 1280, the old dates from ArrayAnterior at the same
                                    ' position are added only when they differ from the row's new
                                    ' dates.
                                    If locVerifica <= UBound6(ArrayAnterior, 2) Then
                                        If ArrayAnterior(8, locVerifica) <> LocMovimento(8, locVerifica) Or ArrayAnterior(9, locVerifica) <> LocMovimento(9, locVerifica) Then
                                            If Not glfHistorico.AdicionaItemArrayDataMovimentoContrato(ArrayAnterior(8, locVerifica), ArrayAnterior(9, locVerifica)) Then
                                                glfHistorico = Nothing
                                                GoTo Erro_Leitura
                                            End If
                                        End If
                                    End If
                                    If Not glfHistorico.Servico(29 & "|" & 1 & "|SIM|" & LocMovimento(8, locVerifica) & "|" & LocMovimento(9, locVerifica), Nothing) Then GoTo Erro_Leitura

                                End If

                                'grava obs. do movimento com status inativo
                                If CDbl(If(LocMovimento(6, locVerifica) = "", 0, LocMovimento(6, locVerifica))) <> CDbl(If(Trim(LocMovimento(15, locVerifica)) = "", 0, LocMovimento(15, locVerifica))) _
                                Or LocMovimento(8, locVerifica) <> Format6("01/" & LocDtInicioValidade(locVerifica), "dd/mm/yyyy") _
                                Or LocMovimento(9, locVerifica) <> Format6("01/" & locDtFimValidade(locVerifica), "dd/mm/yyyy") _
                                Or locInSuspenso(locVerifica) <> LocMovimento(12, locVerifica) Then
                                    'gravar movimento fixo salário função no historico
                                    If CShort(LocMovimento(4, locVerifica)) = 1280 Then
                                        ' The condition guarding this block adds "01/" in front of
                                        ' LocDtInicioValidade and locDtFimValidade and formats
                                        ' them dd/mm/yyyy before comparing. It has no
                                        ' reference-month test, unlike the matrícula mode. For
                                        ' 1280 the function movement covering the new start
                                        ' supplies the history data.
                                        locSQL = "Select * from MovimentoFuncao"
                                        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                                        locSQL = locSQL & " and sqContrato =" & CShort(LocMovimento(2, locVerifica))
                                        locSQL = locSQL & " and #" & Format6(LocMovimento(8, locVerifica), "mm/dd/yyyy") & "#" & " between dtInicio and dtFim"

                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, rdo) Then GoTo Erro_Leitura

                                        If Not rdo.EOF Then
                                            'inclusão do código abaixo para iniciar o carimbo do salário emergencial
                                            If Not GeraHistoricoSalarial(locmatricula, LocMovimento(2, locVerifica), glbDtRef, rdo("cdFuncao").Value, rdo("nrNivelCargo").Value, rdo("cdFuncaoCargo").Value, locMotivo, 0, rdo("nrSequenciaFaixa").Value, rdo("cdGrupoFaixaSalarial").Value, rdo("cdEstruturaSalarial").Value, rdo("dtInicio").Value, "", True, rdo("tpPagamentoFuncao").Value, 0, 6, True, 0, False) Then GoTo Erro_Leitura
                                        End If
                                        rdo.Close()
                                    Else
                                        ' For 1003 the Funcionario row supplies the cargo data.
                                        ' locMotivo is used as is, with no admission motive check
                                        ' in this mode.
                                        locSQL = "Select * from Funcionario"
                                        locSQL = locSQL & " where cdMatricula =" & LoccdMatricula
                                        locSQL = locSQL & " and sqContrato =" & CShort(LocMovimento(2, locVerifica))
                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsForwardOnly, glbPlataforma, rdo) Then GoTo Erro_Leitura

                                        'inclusão do código abaixo para iniciar o carimbo do salário emergencial
                                        If Not GeraHistoricoSalarial(locmatricula, LocMovimento(2, locVerifica), glbDtRef, rdo("cdCargo").Value, rdo("nrNivelCargo").Value, rdo("cdFuncaoCargo").Value, locMotivo, 0, rdo("nrSequenciaFaixa").Value, rdo("cdGrupoFaixaSalarial").Value, rdo("cdEstruturaSalarial").Value, "", "", False, rdo("tpPagamento").Value, 0, 6, False, 0, False) Then GoTo Erro_Leitura
                                        rdo.Close()
                                    End If
                                End If
                            End If
                        End If
                    Next locVerifica
                End If

                'fecha objeto historico
                glfHistorico = Nothing
                ' All writes of both modes are committed together. Anything that jumps to
                ' Erro_Leitura before this line leaves the transaction uncommitted.
                supCommitTrans()

                ' locIncluidos is passed whole, slot 0 included, and holds both deleted and
                ' inserted keys.
                eSocial_EnviaFilaInclusaoVerbaValorFixo(locIncluidos)

                ' The contract for the log comes from the mask text when it is filled; otherwise
                ' loccdcontrato is used, which is 0 in matrícula mode and the last row's contract
                ' in all-employees mode.
                GravaLog(LoccdMatricula, CShort(If(Trim(mskSqContrato.Text) = "", loccdcontrato, Val(mskSqContrato.Text))), tabelainicio)

                ' The table is dropped only if CriaTabelaTemp reported success.
                If status Then DestroiTabelaTemp(tabelainicio)

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' The form is cleared here only on the success path. On the error path
                ' supLimpaForm is reached only when supVerificaErro returns 2.
                Limpa_form()
                Exit Sub

' Reached from any On Error jump or failed call after the error trap was set. The temp table and
' mouse pointer are restored before the error is judged.
Erro_Leitura:
                'fecha objeto historico
                glfHistorico = Nothing

                If status Then DestroiTabelaTemp(tabelainicio)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' supVerificaErro decides what follows: 1 retries the failing statement with
                ' Resume, 2 goes on to supLimpaForm, and any other value leaves without clearing
                ' the form.
                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                    Case Else
                        Exit Sub
                End Select
                supLimpaForm(Form)
            End If
        End If
    End Sub
End Class
