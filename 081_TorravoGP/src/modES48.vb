' Builds a one-line remark for a report about an employee's contract, year and quadrimester by
' checking the imported ES48 data against the current registry and recounting absences.
' funRetornaObservacaoRel runs its checks in a fixed order and returns the text of the first
' mismatch it finds, or a single space when there is none. To recount absences it calls
' VerificaFaltasAfastamentoGrupo, which counts the days of the configured absence group that fall
' between the quadrimester's dates. Both functions build SQL by joining strings and open
' recordsets through supCreateRecordset on glbDatabaseEmpresaODBC, and the counting function also
' writes each query into the shared glbSQL. Errors are shown in a message box, and each function
' keeps whatever return value it last set.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB


Module modES48


    ''' <summary>
    ''' Returns the remark for one matrícula, contract, year and quadrimester; when a query cannot
    ''' be opened, the function exits with the value it currently holds, so a failed query looks the
    ''' same as "no remark".
    ''' </summary>
    Function funRetornaObservacaoRel(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parnrAno As Short, ByVal parcdQuadrimestre As Short) As String
        Try
            Dim prsPeriodo As DAORecordset
            Dim intCdGrupoFaltaAfast As Short
            Dim intTotalAusencia As Short
            Dim intCdPessoa As Integer
            Dim intCdFilial As Short
            Dim intCdEscala As Short


            ' The single space means no remark; it is also the result of any early Exit Function
            ' caused by a query that failed to open.
            funRetornaObservacaoRel = Space(1)

            'Obter o grupo de faltas do parâmetro
            If Not supCreateRecordset("SELECT TOP 1 cdGrupoFaltaAfast FROM ES48_Parametro", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, prsPeriodo) Then Exit Function

            'No meu entender, este select deveria retornar algo, pois o cdGrupoFaltaAfast 
            'deveria ter preenchido na configuração do programa E47
            intCdGrupoFaltaAfast = prsPeriodo("cdGrupoFaltaAfast").Value
            ' Only the first parameter row is read. The same prsPeriodo variable is reused for
            ' every later query, so it is closed before each new open.
            prsPeriodo.Close()

            'Obter se o campo que foi importado ainda possui correspondência no cadastro
            If Not supCreateRecordset("Select TOP 1 Funcionario.cdPessoa, " &
                                  "funcionario.cdEscalaTrabalho, " &
                                  "funcionario.cdFilial, " &
                                  "ES48_Periodo.dtNascimento as DtNascimentoES48, Pessoa.dtNascimento as dtNascimentoCadastro, " &
                                  "ES48_Periodo.dtAdmissao    as dtAdmissaoES48,    Funcionario.dtAdmissao as dtAdmissaoCadastro " &
                                  "FROM ES48_Periodo " &
                                  "INNER JOIN Funcionario on Funcionario.cdMatricula=ES48_Periodo.cdMatricula and Funcionario.sqContrato=ES48_Periodo.sqContrato " &
                                  "INNER JOIN Pessoa ON Pessoa.cdPessoa = Funcionario.cdPessoa " &
                                  "WHERE ES48_Periodo.cdMatricula = " & parcdMatricula & " " &
                                  "AND ES48_Periodo.sqContrato = " & parsqContrato & " " &
                                  "AND ES48_Periodo.nrAno = " & parnrAno, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, prsPeriodo) Then Exit Function

            ' Both joins are inner joins, so a period row with no matching Funcionario or Pessoa
            ' row produces EOF; for matrícula 1234, contract 1 the text becomes "Sem cadastro
            ' 1234/1".
            If prsPeriodo.EOF = True Then
                'No meu entender, este IF nunca será verdadeiro, pois a tabela ES48_Periodo já está validada
                'e deve possuir correspondência na tabela de Funcionario
                prsPeriodo.Close()
                funRetornaObservacaoRel = "Sem cadastro " & parcdMatricula & "/" & parsqContrato
                Exit Function
            End If

            'Se a data de Admissão foi alterada após o Import
            If prsPeriodo("dtAdmissaoES48").Value <> prsPeriodo("dtAdmissaoCadastro").Value Then
                prsPeriodo.Close()
                funRetornaObservacaoRel = "Data de Adm. alterada"
                Exit Function
            End If

            'Se a data de Nascimento foi alterada após o Import
            If prsPeriodo("DtNascimentoES48").Value <> prsPeriodo("dtNascimentoCadastro").Value Then
                prsPeriodo.Close()
                funRetornaObservacaoRel = "Data de Nasc. alterada"
                Exit Function
            End If

            ' These three values are copied before the close because prsPeriodo is reopened on the
            ' quadrimester table next and the count needs them.
            intCdPessoa = prsPeriodo("cdPessoa").Value
            intCdFilial = prsPeriodo("cdFilial").Value
            intCdEscala = prsPeriodo("cdEscalaTrabalho").Value
            prsPeriodo.Close()


            'Obter se o campo nrAusencia a BD ainda esta correto, conferindo a apuração que a COP apurou
            If Not supCreateRecordset("SELECT TOP 1 * FROM ES48_PeriodoQuadrimestre " &
                                  "WHERE ES48_PeriodoQuadrimestre.cdMatricula = " & parcdMatricula & " " &
                                  "AND ES48_PeriodoQuadrimestre.sqContrato = " & parsqContrato & " " &
                                  "AND ES48_PeriodoQuadrimestre.nrAno = " & parnrAno & " " &
                                  "AND ES48_PeriodoQuadrimestre.cdQuadrimestre = " & parcdQuadrimestre, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, prsPeriodo) Then Exit Function

            intTotalAusencia = VerificaFaltasAfastamentoGrupo(CInt(intCdPessoa), parcdMatricula, parsqContrato, intCdGrupoFaltaAfast, prsPeriodo("dtInicioQuadrimestre").Value, prsPeriodo("dtFimQuadrimestre").Value, intCdFilial, intCdEscala)

            'Se o nr de ausência apurado foi menor que o indicado pela COP, então existe afastamento que não foi computado no COP
            If prsPeriodo("nrAusencia").Value > intTotalAusencia Then
                ' Compares the stored nrAusencia with the recount. For example, stored 5 and
                ' recount 3 gives "Ausência indevida", while stored 3 and recount 5 reaches the
                ' next test. Equal counts pass both tests.
                prsPeriodo.Close()
                funRetornaObservacaoRel = "Ausência indevida"
                Exit Function
            End If

            'Se o nr de ausência apurado foi maior que o indicado pela COP, então existe afastamento que não foi computado no COP
            If intTotalAusencia > prsPeriodo("nrAusencia").Value Then
                prsPeriodo.Close()
                funRetornaObservacaoRel = "Ausência existente"
                Exit Function
            End If

            prsPeriodo.Close()

            ' The first quadrimester has no predecessor. For any higher number, the code only
            ' checks that the row for the quadrimester before it exists in the same year.
            If parcdQuadrimestre > 1 Then
                If Not supCreateRecordset("SELECT TOP 1 * FROM ES48_PeriodoQuadrimestre " &
                                      "WHERE ES48_PeriodoQuadrimestre.cdMatricula = " & parcdMatricula & " " &
                                      "AND ES48_PeriodoQuadrimestre.sqContrato = " & parsqContrato & " " &
                                      "AND ES48_PeriodoQuadrimestre.nrAno = " & parnrAno & " " &
                                      "AND ES48_PeriodoQuadrimestre.cdQuadrimestre = " & (parcdQuadrimestre - 1), 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, prsPeriodo) Then Exit Function

                If prsPeriodo.EOF Then
                    prsPeriodo.Close()
                    funRetornaObservacaoRel = "Quadrimestre anterior inexistente"
                    Exit Function
                Else
                    prsPeriodo.Close()
                End If
            End If


        Catch ex As Exception
            ' Err is the VB error object, which is turned into a translated message. The function
            ' then returns the last value it assigned, which is normally the single space.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Counts absence days for one employee between two dates, covering only the items of absence
    ''' group PcdGrupo. tpItem 1 reads raFaltas, which holds MovimentoFrequencia rows. tpItem 2
    ''' reads raAfastamento, which holds leave intervals. tpItem 3 reads raAusencia, which holds
    ''' EventoFuncional rows despite its name.
    ''' </summary>
    Function VerificaFaltasAfastamentoGrupo(ByVal PcdPessoa As Integer, ByVal PcdMatricula As Integer, ByVal PsqContrato As Short, ByVal PcdGrupo As Integer, ByVal PdtInicioPeriodo As Date, ByVal PdtFimPeriodo As Date, ByVal PFilial As Short, ByVal PEscalaTrabalho As Short) As Short

        Try
            Dim raFaltas As DAORecordset
            Dim raAfastamento As DAORecordset
            Dim raAusencia As DAORecordset
            Dim raSellenorFalc As DAORecordset

            VerificaFaltasAfastamentoGrupo = 9999

            Dim EventoDiasCalendario As Integer
            Dim TotalDias As Short
            Dim intContaDiasUteis As Integer
            Dim strFilial As String
            Dim strEscala As String

            Dim sdtInicioPeriodo As String
            Dim sdtFimPeriodo As String

            Dim strFeriados As Object


            sdtInicioPeriodo = ""
            sdtFimPeriodo = ""

            strFeriados = Nothing

            ' The text returned has two parts split at "@". When the part after "@" is "0", the
            ' branch is sent as "0" instead of PFilial. For example, "12@0" gives strFilial "0"
            ' and strFeriados "12".
            strFeriados = BuscaInstalacaoFeriado(PcdMatricula, PsqContrato, PFilial)
            If Mid(strFeriados, InStr(strFeriados, "@") + 1) = "0" Then
                strFilial = "0"
            Else
                strFilial = PFilial
            End If

            ' This line has to run after the flag test, because it drops the "@" and everything
            ' after it and keeps only the holiday part.
            strFeriados = Mid(strFeriados, 1, InStr(strFeriados, "@") - 1)

            strEscala = PEscalaTrabalho


            'Select dos EVENTOS compensáveis
            glbSQL = "SELECT EventoFuncional.*, dsEvento, dsOcorrencia "
            glbSQL = glbSQL & " FROM EventoFuncional, Evento , EventoOcorrencia "
            glbSQL = glbSQL & " WHERE EventoFuncional.cdEvento = Evento.cdEvento"
            glbSQL = glbSQL & " AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia"
            glbSQL = glbSQL & " AND Evento.cdEvento = EventoOcorrencia.cdEvento"
            glbSQL = glbSQL & " AND EventoFuncional.cdPessoa=" & PcdPessoa
            glbSQL = glbSQL & " AND Evento.inNaturezaEvento=""C"""
            glbSQL = glbSQL & " AND (EventoFuncional.cdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " AND EventoFuncional.sqContrato=" & PsqContrato & ")"
            glbSQL = glbSQL & " ORDER BY EventoFuncional.cdEvento"

            'Cria groupset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, raAusencia) Then Exit Function

            'Select do HISTÓRICO de AFASTAMENTO
            glbSQL = "SELECT dtInicioIntervalo as dtInicio, dtFimIntervalo as dtFim, '6' as TipoCalendario, "
            glbSQL = glbSQL & " HistoricoAfastamentoIntervalo.CdAfastamento as cdMotivo, HistoricoAfastamentoIntervalo.sqIntervalo From HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo "
            glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.SqContrato=" & PsqContrato & ")"
            ' The four OR branches select intervals that overlap the period: a start inside it, an
            ' end inside it, an open end with a start before the period's end, or an end after the
            ' period with a start before its end. The last branch catches an interval that
            ' encloses the whole period.
            glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.dtInicioIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo is null"
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (HistoricoAfastamentoIntervalo.dtFimIntervalo >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.cdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
            glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
            glbSQL = glbSQL & " and MotivoAfastamentoIntervalo.nrDiasDe = HistoricoAfastamentoIntervalo.nrDiasDe"
            glbSQL = glbSQL & " order by HistoricoAfastamentoIntervalo.dtInicioIntervalo"

            'Cria groupset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, raAfastamento) Then Exit Function

            'Select AUSENCIA
            glbSQL = "SELECT dtInicio, dtFim, '7' as TipoCalendario, ausencia.cdAusencia as cdMotivo "
            glbSQL = glbSQL & " from MovimentoFrequencia, ausencia"
            glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula=" & PcdMatricula
            glbSQL = glbSQL & " and MovimentoFrequencia.SqContrato=" & PsqContrato & ")"
            glbSQL = glbSQL & " and ((MovimentoFrequencia.DtInicio Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim is null"
            glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  or (MovimentoFrequencia.DtFim >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and MovimentoFrequencia.DtInicio <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & " and MovimentoFrequencia.cdAusencia > 0"
            glbSQL = glbSQL & " and ausencia.cdAusencia = MovimentoFrequencia.cdAusencia"
            glbSQL = glbSQL & " and MovimentoFrequencia.inSituacao <> 'S'"
            glbSQL = glbSQL & " order by MovimentoFrequencia.DtInicio"

            'Cria groupset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, raFaltas) Then Exit Function

            'Pega todos os itens do grupo de faltas e afast.
            glbSQL = "SELECT * from GRUPOFALTAAFASTITEM"
            glbSQL = glbSQL & " Where cdGrupo = " & PcdGrupo

            'Cria groupset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trdOpenDynamic, glbPlataforma, raSellenorFalc) Then Exit Function

            'Percorrer os itens do grupo
            'Se faltas, buscar
            'Se afastamento, buscar
            'Se ausência, buscar
            TotalDias = 0

            ' For each group item, the matching recordset is rewound and scanned in full. A code
            ' listed twice in the group is therefore counted twice.
            Do While Not raSellenorFalc.EOF

                Select Case raSellenorFalc("tpItem").Value

                    ' 1 do grupo faltas
                    ' 2 do grupo afastamento
                    ' 3 do grupo ausência

                    Case 1  '1 do grupo faltas
                        ' Only a non-empty set is rewound. When the set is empty, EOF is already
                        ' true and the inner loop is skipped.
                        If raFaltas.RecordCount > 0 Then
                            raFaltas.MoveFirst()
                        End If

                        Do While Not raFaltas.EOF
                            If raFaltas("CdMotivo").Value = raSellenorFalc("cdItem").Value Then
                                'pega o periodo
                                sdtInicioPeriodo = raFaltas("dtInicio").Value
                                ' Dates are compared as "yyyy/mm/dd" text, whose string order
                                ' matches date order. For example, an absence starting three days
                                ' before the period is counted from the period's first day.
                                If Format6(raFaltas("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                                    sdtInicioPeriodo = PdtInicioPeriodo
                                End If

                                ' An absence without an end date runs to the period's end, and an
                                ' end date after the period is cut back to the period's end by the
                                ' next test.
                                If IsDate6(raFaltas("dtFim").Value) Then
                                    sdtFimPeriodo = raFaltas("dtFim").Value
                                Else
                                    sdtFimPeriodo = PdtFimPeriodo
                                End If
                                If Format6(sdtFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                                    sdtFimPeriodo = PdtFimPeriodo
                                End If

                                ' Val turns the holiday text into a number, and text that does not
                                ' start with a number gives 0.
                                EventoDiasCalendario = ContaDiasCalendario(sdtInicioPeriodo, sdtFimPeriodo, strFilial, strEscala, raFaltas("TipoCalendario").Value, Val(strFeriados))

                                'aumenta o total de dias, conta os dias do evento nas falatas
                                TotalDias = TotalDias + EventoDiasCalendario
                            End If
                            raFaltas.MoveNext()
                        Loop

                    Case 2  '2 do grupo afastamento
                        If raAfastamento.RecordCount > 0 Then
                            raAfastamento.MoveFirst()
                        End If

                        Do While Not raAfastamento.EOF

                            ' A leave row counts only when both the motive and the interval
                            ' sequence match the group item. The same motive with a different
                            ' sqIntervalo is skipped.
                            If raAfastamento("CdMotivo").Value = raSellenorFalc("cdItem").Value And
                               raAfastamento("sqIntervalo").Value = raSellenorFalc("sqIntervalo").Value Then
                                'pega o periodo
                                sdtInicioPeriodo = raAfastamento("dtInicio").Value
                                ' Applies the same clipping to the period as for tpItem 1, so only
                                ' the days inside the period are passed to ContaDiasCalendario.
                                If Format6(raAfastamento("dtInicio").Value, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                                    sdtInicioPeriodo = PdtInicioPeriodo
                                End If

                                If IsDate6(raAfastamento("dtFim").Value) Then
                                    sdtFimPeriodo = raAfastamento("dtFim").Value
                                Else
                                    sdtFimPeriodo = PdtFimPeriodo
                                End If
                                If Format6(sdtFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                                    sdtFimPeriodo = PdtFimPeriodo
                                End If

                                EventoDiasCalendario = ContaDiasCalendario(sdtInicioPeriodo, sdtFimPeriodo, strFilial, strEscala, raAfastamento("TipoCalendario").Value, Val(strFeriados))

                                'aumenta o total de dias, conta os dias do evento nas falatas
                                TotalDias = TotalDias + EventoDiasCalendario
                            End If
                            raAfastamento.MoveNext()
                        Loop

                    Case 3  '3 do grupo ausência
                        If raAusencia.RecordCount > 0 Then
                            raAusencia.MoveFirst()
                        End If

                        Do While Not raAusencia.EOF
                            ' Each matching event adds exactly one day, however long it is.
                            ' Because the query has no date filter, events outside the period
                            ' count too.
                            If raAusencia("nrItem").Value = raSellenorFalc("cdItem").Value Then
                                intContaDiasUteis = 1  '###quando for ausência contar 1 dia independente
                                ' TotalDias is a Short, so a sum above 32767 raises an overflow.
                                ' The catch block then leaves the result at 9999.
                                TotalDias = CShort(TotalDias + intContaDiasUteis)
                            End If
                            raAusencia.MoveNext()
                        Loop

                End Select

                raSellenorFalc.MoveNext()
            Loop

            ' All four recordsets are closed only on this normal path. After an error the code
            ' goes straight to the catch block.
            raSellenorFalc.Close()
            raFaltas.Close()
            raAfastamento.Close()
            raAusencia.Close()

            ' This is the only place where the real total replaces 9999. An empty group or no
            ' matches gives 0.
            VerificaFaltasAfastamentoGrupo = TotalDias

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
