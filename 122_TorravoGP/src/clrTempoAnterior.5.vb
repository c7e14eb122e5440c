' Saves a person's service-time history edited on the form, together with the time-band records
' linked to each history row. The history routine compares the rows loaded earlier
' (ArrayHistoricoAnterior) with the rows now on screen (LocHistoricoTempoServico) and writes an
' exclusion, inclusion or alteration audit entry for each difference. It then deletes all of the
' person's HistoricoTempoServico rows, reinserts the current ones and clears dtAltFxaTpo on
' Funcionario. The band routine reconciles the contCodFaixaTempo container with each screen row's
' campo12 flag and rewrites the stored bands row by row through clsHistoricoTSContrFaixa; both
' routines share the class-level counter locContador.
Option Explicit On

Partial Public Class clrTempoAnterior
        Inherits SULibrary.SUControlador

#Region "Declarações Automáticas - Criar / Excluir campos em FORM "
#End Region

    ''' <summary>
    ''' Rows are matched between the two arrays by campo1 (start date) alone, so with duplicate
    ''' start dates only the first match counts. Any failed SQL statement triggers a rollback, and
    ''' the delete and insert failures also leave the method, so no later statement runs.
    ''' </summary>
    Private Sub subGravaHistoricoTempoServico()
        Dim localTipoHistorico As Short
        Dim locSQL As String
        Dim locLog As String
        Dim locRow As Short

        locLog = ""
        locSQL = ""

        ' The first pass finds removed rows: a previous row whose campo1 appears in no current row
        ' keeps the value 3, and a row that is still present gets 0.
        For locRow = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayHistoricoAnterior, 1)
            localTipoHistorico = 3

            ' locContador is not declared in this method, so it is a class member whose value is
            ' shared with GravaHistTempoServicoContrFaixa.
            For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)
                If ArrayHistoricoAnterior(locRow).campo1 = LocHistoricoTempoServico(locContador).campo1 Then
                    localTipoHistorico = 0
                    Exit For
                End If
            Next

            If localTipoHistorico = 3 Then
                ' A removed row no longer exists on screen, so the entry is built from the
                ' previously loaded values; campo3 and campo15 are not part of the text.
                locLog = "EXC HISTORICO TEMPO SERVIÇO" & " - Pessoa:" & txtNmFuncionario.Text & " ;Data Início:" & ArrayHistoricoAnterior(locRow).campo1 & " ;Data Término:" & ArrayHistoricoAnterior(locRow).campo2 & " ;Matrícula:" & ArrayHistoricoAnterior(locRow).campo4 & " ;Contrato:" & ArrayHistoricoAnterior(locRow).campo5 & " ;Vínculo:" & ArrayHistoricoAnterior(locRow).campo6 & " ;Agente Nocivo:" & ArrayHistoricoAnterior(locRow).campo7 & " ;Empresa:" & ArrayHistoricoAnterior(locRow).campo8 & " ;Cargo:" & ArrayHistoricoAnterior(locRow).campo9 & " ;Tipo Empresa:" & ArrayHistoricoAnterior(locRow).campo10 & " ;Magistério:" & ArrayHistoricoAnterior(locRow).campo20 & " ;Sala de Aula:" & ArrayHistoricoAnterior(locRow).campo21 & " ;Regime INSS:" & ArrayHistoricoAnterior(locRow).campo22 & " ;Serviço Público:" & ArrayHistoricoAnterior(locRow).campo23
                locLog = SULibrary.modSULIB.supDuplicaAspas(locLog)
                Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, locLog)
            End If
        Next

        ' The second pass classifies current rows; rows with an empty campo1 are skipped, so blank
        ' grid lines produce no audit entry.
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)
            If LocHistoricoTempoServico(locContador).campo1 <> "" Then

                ' 1 means no previous row has this start date (new), 0 means matched and
                ' unchanged, and 2 means matched with at least one compared field different. For
                ' example, the same start date with only campo8 changed gives 2. campo3, campo15,
                ' campo24 and campo29 are not compared, so editing only those produces no entry.
                localTipoHistorico = 1
                For locRow = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayHistoricoAnterior, 1)
                    If ArrayHistoricoAnterior(locRow).campo1 = LocHistoricoTempoServico(locContador).campo1 Then
                        localTipoHistorico = 0
                        If ArrayHistoricoAnterior(locRow).campo2 <> LocHistoricoTempoServico(locContador).campo2 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo4 <> LocHistoricoTempoServico(locContador).campo4 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo5 <> LocHistoricoTempoServico(locContador).campo5 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo6 <> LocHistoricoTempoServico(locContador).campo6 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo7 <> LocHistoricoTempoServico(locContador).campo7 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo8 <> LocHistoricoTempoServico(locContador).campo8 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo9 <> LocHistoricoTempoServico(locContador).campo9 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo10 <> LocHistoricoTempoServico(locContador).campo10 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo20 <> LocHistoricoTempoServico(locContador).campo20 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo21 <> LocHistoricoTempoServico(locContador).campo21 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo22 <> LocHistoricoTempoServico(locContador).campo22 Then
                            localTipoHistorico = 2
                        End If
                        If ArrayHistoricoAnterior(locRow).campo23 <> LocHistoricoTempoServico(locContador).campo23 Then
                            localTipoHistorico = 2
                        End If
                        ' Exit For leaves locRow on the matched previous row, and the alteration
                        ' entry below reads its fields through that index.
                        Exit For
                    End If
                Next

                If localTipoHistorico = 1 Then
                    locLog = "INC HISTORICO TEMPO SERVIÇO" & " - Pessoa:" & txtNmFuncionario.Text & " ;Data Início:" & LocHistoricoTempoServico(locContador).campo1 & " ;Data Término:" & LocHistoricoTempoServico(locContador).campo2 & " ;Matrícula:" & LocHistoricoTempoServico(locContador).campo4 & " ;Contrato:" & LocHistoricoTempoServico(locContador).campo5 & " ;Vínculo:" & LocHistoricoTempoServico(locContador).campo6 & " ;Agente Nocivo:" & LocHistoricoTempoServico(locContador).campo7 & " ;Empresa:" & LocHistoricoTempoServico(locContador).campo8 & " ;Cargo:" & LocHistoricoTempoServico(locContador).campo9 & " ;Tipo Empresa:" & LocHistoricoTempoServico(locContador).campo10 & " ;Magistério:" & LocHistoricoTempoServico(locContador).campo20 & " ;Sala de Aula:" & LocHistoricoTempoServico(locContador).campo21 & " ;Regime INSS:" & LocHistoricoTempoServico(locContador).campo22 & " ;Serviço Público:" & LocHistoricoTempoServico(locContador).campo23
                    locLog = SULibrary.modSULIB.supDuplicaAspas(locLog)
                    If Not SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, locLog) Then

                    End If
                ElseIf localTipoHistorico = 2 Then
                    ' The alteration entry records the values of the matched previous row, not the
                    ' new screen values.
                    locLog = "ALT HISTORICO TEMPO SERVIÇO" & " - Pessoa:" & txtNmFuncionario.Text & " ;Data Início:" & ArrayHistoricoAnterior(locRow).campo1 & " ;Data Término:" & ArrayHistoricoAnterior(locRow).campo2 & " ;Matrícula:" & ArrayHistoricoAnterior(locRow).campo4 & " ;Contrato:" & ArrayHistoricoAnterior(locRow).campo5 & " ;Vínculo:" & ArrayHistoricoAnterior(locRow).campo6 & " ;Agente Nocivo:" & ArrayHistoricoAnterior(locRow).campo7 & " ;Empresa:" & ArrayHistoricoAnterior(locRow).campo8 & " ;Cargo:" & ArrayHistoricoAnterior(locRow).campo9 & " ;Tipo Empresa:" & ArrayHistoricoAnterior(locRow).campo10 & " ;Magistério:" & ArrayHistoricoAnterior(locRow).campo20 & " ;Sala de Aula:" & ArrayHistoricoAnterior(locRow).campo21 & " ;Regime INSS:" & ArrayHistoricoAnterior(locRow).campo22 & " ;Serviço Público:" & ArrayHistoricoAnterior(locRow).campo23
                    locLog = SULibrary.modSULIB.supDuplicaAspas(locLog)
                    Call SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, locLog)
                End If
            End If
        Next

        ' Every row of the person is removed and the current set is written back in full, so the
        ' table ends up mirroring the screen array.
        locSQL = "Delete from HistoricoTempoServico where cdPessoa =" & modGPLIB.glbCdPessoa
        ' If the delete fails, the method rolls back and returns before any row is reinserted.
        If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Monousuario, SULibrary.modSUSQL.glbPlataforma) Then
            Call SULibrary.modSUSQL.supRollback()
            Exit Sub
        End If


        ' Only rows whose campo3 (day count) is numeric are reinserted; any other row was already
        ' deleted above and is therefore dropped from the table.
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)

            If VBLibrary.VB6Methods.IsNumeric6(LocHistoricoTempoServico(locContador).campo3) Then

                ' The 20 columns listed here must stay in the same order as the values appended
                ' after VALUES.
                locSQL = "INSERT INTO HistoricoTempoServico ("
                locSQL = locSQL & "cdPessoa, "
                locSQL = locSQL & "dtDe, "
                locSQL = locSQL & "dtAte, "
                locSQL = locSQL & "nrSequencia,"
                locSQL = locSQL & "cdMatricula, "
                locSQL = locSQL & "sqContrato, "
                locSQL = locSQL & "cdVinculoEmpregaticio, "

                locSQL = locSQL & "cdAgenteNocivo, "
                locSQL = locSQL & "nmEmpresa,"
                locSQL = locSQL & "nmCargo,"
                locSQL = locSQL & "cdTipoEmpresa,"
                locSQL = locSQL & "tpInscricao,"

                locSQL = locSQL & "nrInscricao,"

                locSQL = locSQL & "nrDias,"

                locSQL = locSQL & " inMagisterio,"
                locSQL = locSQL & " inSalaAula,"
                locSQL = locSQL & " inRegimeINSS,"
                locSQL = locSQL & " inServicoPublico,"
                locSQL = locSQL & " inImprimeSeparado,"
                locSQL = locSQL & " tpMovimento)"


                ' Numeric fields pass through Val, so text without leading digits becomes 0.
                ' Company and job names are wrapped in double quotes with embedded quotes doubled,
                ' and the four indicator flags are wrapped in single quotes with apostrophes
                ' doubled.
                locSQL = locSQL & " VALUES ("

                'cdPessoa
                locSQL = locSQL & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(modGPLIB.glbCdPessoa)

                'dtDe/dtAte
                If VBLibrary.VB6Methods.IsDate6(LocHistoricoTempoServico(locContador).campo1) Then
                    ' Dates are written as #mm/dd/yyyy# literals, so the month always comes first
                    ' whatever the local format; campo2 is formatted without its own IsDate check.
                    locSQL = locSQL & ", #" & VBLibrary.VB6Methods.Format6(LocHistoricoTempoServico(locContador).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    locSQL = locSQL & ", #" & VBLibrary.VB6Methods.Format6(LocHistoricoTempoServico(locContador).campo2, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    ' Without a valid start date, dtDe is fixed at 01/01/1900 and dtAte is derived
                    ' from the day count, using the global glbItemSelect as scratch space and
                    ' overwriting its previous value.
                    locSQL = locSQL & ", #01/01/1900#"
                    SULibrary.modSULIB.glbItemSelect = LocHistoricoTempoServico(locContador).campo3
                    If CBool(SULibrary.modSULIB.glbItemSelect > 0) Then
                        SULibrary.modSULIB.glbItemSelect = SULibrary.modSULIB.glbItemSelect - 1
                        ' For example, campo3 = 30 gives 29, then 01/01/1900 plus 29 days =
                        ' 01/30/1900, so the stored period covers 30 days counting both ends.
                        SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.DateAdd6("d", CDbl(SULibrary.modSULIB.glbItemSelect), VBLibrary.VB6Methods.CDate6("01/01/1900"))
                    Else
                        ' A day count of zero or less makes dtAte equal to dtDe.
                        SULibrary.modSULIB.glbItemSelect = "01/01/1900"
                    End If
                    locSQL = locSQL & ", #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(SULibrary.modSULIB.glbItemSelect), "mm/dd/yyyy", 0, 0) & "#"

                End If

                'nrSequencia
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo15)

                'cdMatricula
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo4)

                'sqContrato
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo5)

                'cdVinculoEmpregaticio
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo6)

                'cdAgenteNocivo
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo7)

                'nmEmpresa
                locSQL = locSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(modComum.TrataNulo(LocHistoricoTempoServico(locContador).campo8, "S")) & """"

                'nmCargo
                locSQL = locSQL & ", """ & SULibrary.modSULIB.supDuplicaAspas(modComum.TrataNulo(LocHistoricoTempoServico(locContador).campo9, "S")) & """"

                'cdTipoEmpresa
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo10)

                'tpInscricao
                If LocHistoricoTempoServico(locContador).campo17 = "CNPJ" Then
                    ' The tpInscricao code is 1 for "CNPJ", 2 for "CPF" and 3 for anything else,
                    ' including empty. The following nrInscricao value is cleaned by LimpaDados,
                    ' converted to a number and padded to 14 digits, so 123 becomes
                    ' 00000000000123.
                    locSQL = locSQL & ", " & CInt(1)
                ElseIf LocHistoricoTempoServico(locContador).campo17 = "CPF" Then
                    locSQL = locSQL & ", " & CInt(2)
                Else
                    locSQL = locSQL & ", " & CInt(3)
                End If

                'nrInscricao
                locSQL = locSQL & ", " & VBLibrary.VB6Methods.Format6(CDbl(modComum.TrataNulo(modComum.LimpaDados(LocHistoricoTempoServico(locContador).campo18, 2), "V")), "00000000000000", 0, 0)

                'nrDias
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo3)

                'inMagisterio
                locSQL = locSQL & ",'" & Replace(LocHistoricoTempoServico(locContador).campo20 & "", "'", "''") & "'"

                'inSalaAula
                locSQL = locSQL & ",'" & Replace(LocHistoricoTempoServico(locContador).campo21 & "", "'", "''") & "'"

                'inRegimeINSS
                locSQL = locSQL & ",'" & Replace(LocHistoricoTempoServico(locContador).campo22 & "", "'", "''") & "'"

                'inServicoPublico
                locSQL = locSQL & ",'" & Replace(LocHistoricoTempoServico(locContador).campo23 & "", "'", "''") & "'"

                'inImprimeSeparado
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo24)

                'tpMovimento
                locSQL = locSQL & ", " & Val(LocHistoricoTempoServico(locContador).campo29)

                locSQL = locSQL & ")"

                ' An insert failure rolls back and leaves the method, so the remaining rows and
                ' the Funcionario update are not executed.
                If Not SULibrary.modSUSQL.supCreateRecordset(locSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Monousuario, SULibrary.modSUSQL.glbPlataforma) Then
                    Call SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
            End If
        Next

        'Atualiza Função Tempo
        'Eliminar as funções tempo do contrato inFaixaTempo=-1
        SULibrary.modSULIB.glbSQL = "update Funcionario set dtAltFxaTpo = null"
        ' dtAltFxaTpo is cleared on Funcionario rows whose registration and whose contract each
        ' appear among the person's HistoricoTempoServicoContr rows with inFaixaTempo = -1. The
        ' two subqueries are evaluated independently of each other. The statement is built in the
        ' global glbSQL.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula in(Select cdMatricula from HistoricoTempoServicoContr"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                      where CdPessoa =" & modGPLIB.glbCdPessoa & " and inFaixaTempo = -1)"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and sqContrato in(Select sqContrato from HistoricoTempoServicoContr"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "                      where CdPessoa =" & modGPLIB.glbCdPessoa & " and inFaixaTempo = -1)"
        ' A failure here rolls back, and the method ends in either case.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Monousuario, SULibrary.modSUSQL.glbPlataforma) Then
            Call SULibrary.modSUSQL.supRollback()
        End If

    End Sub

    ''' <summary>
    ''' contCodFaixaTempo holds one record per time band, each tagged with ROW, the 1-based index of
    ''' its row in LocHistoricoTempoServico. A campo12 value of "-1" marks a row whose bands are on,
    ''' and "0" a row whose bands are off. The first loop adds placeholders and handles removals;
    ''' the second deletes and rewrites the stored bands for each row.
    ''' </summary>
    Private Sub GravaHistTempoServicoContrFaixa()

        contCodFaixaTempo.MoveFirst()
        Dim VerificaLinhaExiste As Boolean
        Dim HistoricoTSContrFaixa As clsHistoricoTSContrFaixa

        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)
            VerificaLinhaExiste = False
            ' On an empty container the search is skipped and VerificaLinhaExiste stays False.
            If contCodFaixaTempo.Count <> 0 Then
                'Todos
                contCodFaixaTempo.MoveFirst()

                ' A linear scan over the whole container, stopping at the first record tagged with
                ' this grid row and leaving the container positioned on it.
                Do While Not contCodFaixaTempo.EOF
                    If contCodFaixaTempo.FieldByName("ROW").AsInteger = locContador Then
                        VerificaLinhaExiste = True
                        Exit Do
                    End If
                    contCodFaixaTempo.MoveNext()
                Loop
            End If
            'zera as faixas tempo quando estas são desmarcadas na tela
            If Not VerificaLinhaExiste And LocHistoricoTempoServico(locContador).campo12 = "-1" Then
                contCodFaixaTempo.Insert()
                contCodFaixaTempo.FieldByName("CD_PESSOA").AsString = modGPLIB.glbCdPessoa
                contCodFaixaTempo.FieldByName("DT_DE").AsString = LocHistoricoTempoServico(locContador).campo1
                contCodFaixaTempo.FieldByName("CD_MATRICULA").AsString = modComum.glbCdMatricula
                contCodFaixaTempo.FieldByName("SQ_CONTRATO").AsString = CInt(modComum.glbSqContrato)
                contCodFaixaTempo.FieldByName("CD_TIPO_MOVIMENTO").AsString = LocHistoricoTempoServico(locContador).campo29
                contCodFaixaTempo.FieldByName("CD_FAIXA").AsString = "0"
                contCodFaixaTempo.FieldByName("DS_FAIXA").AsString = "TODOS"
                contCodFaixaTempo.FieldByName("IN_SITUACAO").AsInteger = 0
                contCodFaixaTempo.FieldByName("ROW").AsInteger = locContador
                contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger = LocHistoricoTempoServico(locContador).campo15
            ElseIf VerificaLinhaExiste And LocHistoricoTempoServico(locContador).campo12 = "0" Then
                'Delete somente uma não é possivel deletar todas pois pode existir outras.
                HistoricoTSContrFaixa = New clsHistoricoTSContrFaixa
                ' The row is switched off and still has records, so the stored bands are deleted
                ' using the DT_DE and NR_SEQUENCIA of the record the scan stopped on.
                HistoricoTSContrFaixa.DeleteByMatriculaAndSeqContrato(CStr(modComum.glbCdMatricula), modComum.glbSqContrato, modGPLIB.glbCdPessoa, contCodFaixaTempo.FieldByName("DT_DE").AsDate, CShort(contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger))
                ' The method returns at once, so later grid rows and the rewrite phase are not
                ' processed in this call.
                Exit Sub
            End If
        Next

        'Descola das linhas grid
        contCodFaixaTempo.MoveFirst()

        ' ContHistTsContrargo works as a one-record buffer: it is given the same fields, then
        ' filled, saved and emptied for each band record.
        Dim ContHistTsContrargo As New SULibrary.clsContainer
        Dim IntRowAtual As Short

        'Irei pegar somente uma FT por linha da Grid
        'mais qualquer codigo FT pertencente a linha será OK pois todos serão inseridos caso algum estiver "-1"
        '"0" deverá apenas criar a estrutura pois não há necessidade de jogar nada no Hist Ts contr faixa pois essa caso houver
        'será deletado (não há distinção de datas na tela ele ira deletar qualquer data diferente da exibida)
        IntRowAtual = -1
        ContHistTsContrargo.LoadFieldsFromContainer(contCodFaixaTempo)

        HistoricoTSContrFaixa = New clsHistoricoTSContrFaixa
        ' Sorting by ROW groups each row's records so that its delete runs once, before its
        ' inserts. Unsorted rows 2, 5, 2 would delete row 2 a second time and remove what was just
        ' written for it. Sorted rows 2, 2, 5 delete row 2, write twice, then delete row 5 and
        ' write once.
        contCodFaixaTempo.OrderBy("ROW")
        contCodFaixaTempo.MoveFirst()
        Do While Not contCodFaixaTempo.EOF

            ' The delete uses the first record of each group; per the existing comment, the delete
            ' also removes records whose dates differ from the one shown.
            If IntRowAtual <> contCodFaixaTempo.FieldByName("ROW").AsInteger Then
                'Delete all
                HistoricoTSContrFaixa.DeleteByMatriculaAndSeqContrato(CStr(modComum.glbCdMatricula), modComum.glbSqContrato, modGPLIB.glbCdPessoa, contCodFaixaTempo.FieldByName("DT_DE").AsDate, CShort(contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger))
                IntRowAtual = CShort(contCodFaixaTempo.FieldByName("ROW").AsInteger)
            End If

            ' ROW indexes back into the screen array. Rows whose flag is not "-1" have their
            ' stored bands deleted but get nothing written.
            If LocHistoricoTempoServico(contCodFaixaTempo.FieldByName("ROW").AsInteger).campo12 = "-1" Then

                ContHistTsContrargo.Insert()

                ContHistTsContrargo.FieldByName("CD_PESSOA").AsString = contCodFaixaTempo.FieldByName("CD_PESSOA").AsString

                ContHistTsContrargo.FieldByName("DT_DE").AsString = contCodFaixaTempo.FieldByName("DT_DE").AsString

                ContHistTsContrargo.FieldByName("CD_MATRICULA").AsString = contCodFaixaTempo.FieldByName("CD_MATRICULA").AsString

                ContHistTsContrargo.FieldByName("SQ_CONTRATO").AsString = contCodFaixaTempo.FieldByName("SQ_CONTRATO").AsString

                ContHistTsContrargo.FieldByName("CD_TIPO_MOVIMENTO").AsString = contCodFaixaTempo.FieldByName("CD_TIPO_MOVIMENTO").AsString

                ContHistTsContrargo.FieldByName("CD_FAIXA").AsString = contCodFaixaTempo.FieldByName("CD_FAIXA").AsString

                ContHistTsContrargo.FieldByName("IN_SITUACAO").AsString = contCodFaixaTempo.FieldByName("IN_SITUACAO").AsString

                ContHistTsContrargo.FieldByName("NR_SEQUENCIA").AsInteger = contCodFaixaTempo.FieldByName("NR_SEQUENCIA").AsInteger

                ' DS_FAIXA is not copied into the buffer, so only the listed fields reach Grava.
                HistoricoTSContrFaixa.Grava(ContHistTsContrargo)
            End If

            ' Emptying the buffer ensures the next Grava receives only the next band record.
            ContHistTsContrargo.DeleteAll()

            contCodFaixaTempo.MoveNext()
        Loop
    End Sub

End Class
