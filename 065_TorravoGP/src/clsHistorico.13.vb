' Maintains salary-history rows for one employee contract by building SQL text and running it
' through supCreateRecordset against the company database. The contract is never passed in: it
' comes from the class fields glfcdMatricula and glfSqcontrato, and the history date from
' glfDtInicioHistorico, so these must be set before any call. The three functions insert a row,
' update the row matching a composite key, and delete rows under optional filters. Dates go in as
' #mm/dd/yyyy# literals, text in double quotes, and decimals are fixed-point strings. Each
' function returns True only after the statement runs; any runtime error jumps to an empty handler
' and leaves False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Imports SUDb.Extensoes
Imports SUDb.modDatabaseSQL
Imports GARMETIX.GP.AcessoDados
Imports GP.DAO
Partial Public Class clsHistorico

    ''' <summary>
    ''' Rewrites the salary columns of one history row identified by contract, cargo, nível, função,
    ''' history date, simulado flag, motivo and movto flag. Parameters have no declared type, so
    ''' with Option Strict Off they are Object and convert late as they are joined into the SQL
    ''' text.
    ''' </summary>
    Private Function zzzAtualizaHistoricoSalarial(ByVal parCdCargo,
                                                  ByVal parnrNivelCargo,
                                                  ByVal parFuncao,
                                                  ByVal parcdMotivo,
                                                  ByVal parGrupoSalarioFaixa,
                                                  ByVal parcdEstruturaSalarial,
                                                  ByVal parSequenciaFaixa,
                                                  ByVal parSalarioFaixa,
                                                  ByVal parSalario,
                                                  ByVal parMovtoFuncao,
                                                  ByVal parDtValidade,
                                                  ByVal parDtFinalValidade,
                                                  ByVal parDtInicioValidadeFixo,
                                                  ByVal parDtFinalValidadeFixo,
                                                  ByVal parcdIndicadorSalarioFixo,
                                                  ByVal parcdIndicadorSalarioFaixa,
                                                  ByVal partpPagamento,
                                                  ByVal parvlCotacaoIndicadorFaixa,
                                                  ByVal parvlCotacaoIndicadorFixo,
                                                  ByVal parNrHorasSalario,
                                                  ByVal pardtGravacao,
                                                  ByVal parSimulado) As Boolean


        Dim strSql As String = ""
        ' The result is set to False right after this, so a jump to Erro from any later line
        ' returns False without raising the error to the caller.
        On Error GoTo Erro
        zzzAtualizaHistoricoSalarial = False

        strSql = "UPDATE HistoricoSalarial SET "
        strSql = strSql & " cdCargo = " & parCdCargo
        strSql = strSql & ", nrNivelCArgo = " & parnrNivelCargo
        ' Text columns are wrapped in double quotes after passing through supDuplicaAspas, the
        ' same treatment the WHERE clause gives this value.
        strSql = strSql & ", cdFuncaoCargo = """ & supDuplicaAspas(parFuncao) & """"
        strSql = strSql & ", cdMotivo = " & parcdMotivo
        strSql = strSql & ", cdGrupoFaixaSalarial = " & parGrupoSalarioFaixa
        strSql = strSql & ", cdEstruturaSalarial = " & parcdEstruturaSalarial
        strSql = strSql & ", nrSequenciaFaixa = " & parSequenciaFaixa
        ' Format rounds to four decimals before supConverteNumeroFormatoAmericano turns the text
        ' into the form written into the SQL; for example, 2500.5 formats as "2500.5000".
        strSql = strSql & ", vlSalarioFaixa = " & supConverteNumeroFormatoAmericano(Format(parSalarioFaixa, "0.0000"))
        strSql = strSql & ", vlSalario = " & supConverteNumeroFormatoAmericano(Format(parSalario, "0.0000"))
        ' Only a value IsDate accepts is written as a date literal; Nothing, an empty string or
        ' any other non-date becomes SQL null.
        strSql = strSql & ", dtValidade = " & If(IsDate(parDtValidade), "#" & Format(parDtValidade, "mm/dd/yyyy") & "#", "null")
        strSql = strSql & ", dtFinalValidade = " & If(IsDate(parDtFinalValidade), "#" & Format(parDtFinalValidade, "mm/dd/yyyy") & "#", "null")
        strSql = strSql & ", inMovtoFuncao = " & parMovtoFuncao
        ' The fixed-salary validity dates use the text "NULO" as the marker for null instead of an
        ' IsDate check; appending "" turns a Nothing argument into an empty string so the
        ' comparison does not fail, and anything other than "NULO" is formatted as a date.
        If parDtInicioValidadeFixo & "" = "NULO" Then
            strSql &= ", dtInicioValidadeSalario = NULL "
        Else
            strSql &= ", dtInicioValidadeSalario = #" & Format(parDtInicioValidadeFixo, "mm/dd/yyyy") & "#"
        End If
        If parDtFinalValidadeFixo & "" = "NULO" Then
            strSql &= ", dtFinalValidadeSalario = NULL "
        Else
            strSql = strSql & ", dtFinalValidadeSalario = #" & Format(parDtFinalValidadeFixo, "mm/dd/yyyy") & "#"
        End If


        strSql = strSql & ", cdIndicadorSalarioFixo =" & parcdIndicadorSalarioFixo
        strSql = strSql & ", cdIndicadorSalarioFaixa =" & parcdIndicadorSalarioFaixa
        strSql = strSql & ", tpPagamento = '" & Replace(partpPagamento & "", "'", "''") & "'"
        strSql = strSql & ", vlCotacaoIndicadorFaixa = " & supConverteNumeroFormatoAmericano(Format(parvlCotacaoIndicadorFaixa, "0.00"))
        strSql = strSql & ", vlCotacaoIndicadorFixo = " & supConverteNumeroFormatoAmericano(Format(parvlCotacaoIndicadorFixo, "0.00"))
        strSql = strSql & ", nrHorasSalarioFaixa = " & supConverteNumeroFormatoAmericano(Format(parNrHorasSalario, "0.00"))
        ' Val of an empty or missing value is 0, so the recording time falls back to the current
        ' clock; any value with a leading number is kept as given.
        If Val(pardtGravacao) = 0 Then
            strSql = strSql & ", dtGravacao =#" & VB6.VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
        Else
            strSql = strSql & ", dtGravacao =#" & VB6.VB6Methods.Format6(pardtGravacao, "mm/dd/yyyy HH:MM:SS") & "#"
        End If
        ' dtGeracao always takes the current time, even when the caller supplied dtGravacao.
        strSql = strSql & ", dtGeracao =#" & VB6.VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"

        ' Both the update and the insert in this class stamp inSistema with 'S'.
        strSql = strSql & ", inSistema = 'S'"

        ' The WHERE repeats cdCargo, nrNivelCArgo, cdFuncaoCargo, cdMotivo and inMovtoFuncao with
        ' the same values used in SET, so those columns stay unchanged; only the other columns are
        ' rewritten on the matched row.
        strSql = strSql & " Where (CdMatricula = " & glfcdMatricula
        strSql = strSql & " and sqContrato = " & glfSqcontrato & ")"

        strSql = strSql & " and cdCargo = " & parCdCargo
        strSql = strSql & " and nrNivelCArgo = " & parnrNivelCargo
        strSql = strSql & " and cdFuncaoCargo = """ & supDuplicaAspas(parFuncao) & """"
        ' The row's history date comes from the class field glfDtInicioHistorico, not from a
        ' parameter.
        strSql = strSql & " and dtHistorico = #" & VB6.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
        strSql = strSql & " and inSimulado = " & parSimulado
        strSql = strSql & " and cdMotivo =" & parcdMotivo
        strSql = strSql & " and inMovtoFuncao = " & parMovtoFuncao


        ' If the statement reports failure, Exit Function returns the False set at the start.
        If Not supCreateRecordset(strSql,
                              False,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              4,
                              glbPlataforma) Then Exit Function

        zzzAtualizaHistoricoSalarial = True


        Exit Function

' Empty handler: the error is dropped and the function returns False.
Erro:

    End Function

    ''' <summary>
    ''' Deletes history rows of the current contract. Each optional argument left at its default
    ''' adds no filter, so a call with only the date argument can cover every row of the contract.
    ''' </summary>
    Private Function zzzExcluiHistoricoSalarial(ByVal pardtHistoricoMenorque As Object, Optional ByVal parSimulado As Object = -1, Optional ByVal parMovimentoContrato As Object = False, Optional ByVal parCdCargo As Object = 0, Optional ByVal parnrNivelCargo As Object = 0, Optional ByVal parcdFuncaoCargo As Object = "", Optional ByVal parcdMotivo As Object = 0) As Boolean


        Dim strSql As String = ""
        On Error GoTo Erro
        zzzExcluiHistoricoSalarial = False

        strSql = "DELETE FROM HistoricoSalarial "
        strSql = strSql & " WHERE cdMatricula = " & (glfcdMatricula)
        strSql = strSql & " AND sqContrato = " & (glfSqcontrato)

        ' The date filter depends on which of the two dates is the "NULO" marker. If the class
        ' date is "NULO" and a cutoff is given, rows strictly before the cutoff are deleted. If
        ' the class date is set and the cutoff is "NULO", only rows on that exact date are
        ' deleted. If both are set or both are "NULO", no date filter is added.
        If glfDtInicioHistorico = "NULO" And pardtHistoricoMenorque & "" <> "NULO" Then
            strSql = strSql & " AND dtHistorico < #" & VB6.VB6Methods.Format6(pardtHistoricoMenorque, "mm/dd/yyyy") & "#"
        ElseIf glfDtInicioHistorico <> "NULO" And pardtHistoricoMenorque & "" = "NULO" Then
            strSql = strSql & " AND dtHistorico = #" & VB6.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#"
        End If

        ' Only 0 limits the delete to non-simulated rows; the default -1 or any other value leaves
        ' simulated and real rows both in scope.
        If parSimulado = 0 Then strSql = strSql & " AND inSimulado = 0"
        ' Visual Basic True is -1, which matches the flag value tested here.
        If parMovimentoContrato = True Then strSql = strSql & " AND inMovtoFuncao = -1"
        ' Val returns 0 for empty or non-numeric text, so only a positive code adds this filter;
        ' for example, "12" adds cdCargo = 12 and "" adds nothing.
        If Val(parCdCargo) > 0 Then strSql = strSql & " AND cdCargo = " & parCdCargo
        If Val(parnrNivelCargo) > 0 Then strSql = strSql & " AND nrNivelCargo = " & parnrNivelCargo
        ' Only a non-blank função after Trim adds this filter; it is quoted like the other
        ' cdFuncaoCargo values in this class.
        If Trim(parcdFuncaoCargo) <> "" Then strSql = strSql & " AND cdFuncaoCargo = """ & supDuplicaAspas(parcdFuncaoCargo) & """"
        If Val(parcdMotivo) > 0 Then strSql = strSql & " AND cdMotivo = " & parcdMotivo


        If Not supCreateRecordset(strSql,
                             False,
                             glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             4,
                             glbPlataforma) Then Exit Function

        zzzExcluiHistoricoSalarial = True


        Exit Function

Erro:
    End Function

    ''' <summary>
    ''' Inserts one history row for the current contract dated glfDtInicioHistorico, with the same
    ''' salary columns the update writes plus the link to a retroactive-calculation id.
    ''' </summary>
    Private Function zzzGravaHistoricoSalarial(ByVal parCdCargo As Object,
                                      ByVal parnrNivelCargo As Object,
                                      ByVal parFuncao As Object,
                                      ByVal parcdMotivo As Object,
                                      ByVal parGrupoSalarioFaixa As Object,
                                      ByVal parcdEstruturaSalarial As Object,
                                      ByVal parSequenciaFaixa As Object,
                                      ByVal parSalarioFaixa As Object,
                                      ByVal parSalario As Object,
                                      ByVal parMovtoFuncao As Object,
                                      ByVal parDtValidade As Object,
                                      ByVal parDtFinalValidade As Object,
                                      ByVal parDtInicioValidadeFixo As Object,
                                      ByVal parDtFinalValidadeFixo As Object,
                                      ByVal parcdIndicadorSalarioFixo As Object,
                                      ByVal parcdIndicadorSalarioFaixa As Object,
                                      ByVal partpPagamento As Object,
                                      ByVal parvlCotacaoIndicadorFaixa As Object,
                                      ByVal parvlCotacaoIndicadorFixo As Object,
                                      ByVal parNrHorasSalario As Object,
                                      ByVal pardtGravacao As Object,
                                      ByVal parSimulado As Object, ByVal idCalculoSalarioRetroativo As Integer) As Boolean


        On Error GoTo Erro
        zzzGravaHistoricoSalarial = False

        ' An empty band sequence is replaced by 0 so the VALUES list does not get an empty slot
        ' between commas.
        If parSequenciaFaixa = "" Then
            parSequenciaFaixa = 0
        End If

        ' The VALUES list follows the column list position by position; here
        ' vlCotacaoIndicadorFixo comes before vlCotacaoIndicadorFaixa, the opposite order from the
        ' update, so both lists must be reordered together. Unlike the update, the fixed-validity
        ' dates are checked with IsDate, so the "NULO" marker is not a date and becomes null.
        ' dtGravacao is always formatted from the argument, with no fallback to the current time,
        ' and an idCalculoSalarioRetroativo of 0 is written as NULL; for example, 57 is written as
        ' ,57.
        If Not supCreateRecordset("INSERT INTO HistoricoSalarial (" &
                              "CdMatricula, " &
                              "sqContrato, " &
                              "cdCargo, " &
                              "nrNivelCArgo, " &
                              "cdFuncaoCargo, " &
                              "dtHistorico, " &
                              "InSimulado, " &
                              "CdMotivo, " &
                              "cdGrupoFaixaSalarial," &
                              "cdEstruturaSalarial," &
                              "nrSequenciaFaixa, " &
                              "vlSalarioFaixa," &
                              "VlSalario, " &
                              "dtValidade," &
                              "dtFinalValidade," &
                              "inMovtoFuncao, " &
                              "dtInicioValidadeSalario," &
                              "dtFinalValidadeSalario," &
                              "cdIndicadorSalarioFixo," &
                              "cdIndicadorSalarioFaixa," &
                              "tpPagamento," &
                              "vlCotacaoIndicadorFixo," &
                              "vlCotacaoIndicadorFaixa," &
                              "nrHorasSalarioFaixa," &
                              "dtGravacao," &
                              "inSistema," &
                              "dtGeracao," &
                              "IdCalculoRetroFuncionarioPagto)" &
                              " VALUES (" & glfcdMatricula & ", " & (glfSqcontrato) & ", " & parCdCargo & ", " & parnrNivelCargo & ", """ & supDuplicaAspas(parFuncao) & """, #" & VB6.VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy") & "#" &
                              ", " & parSimulado &
                              ", " & parcdMotivo &
                              ", " & parGrupoSalarioFaixa &
                              ", " & parcdEstruturaSalarial &
                              ", " & parSequenciaFaixa &
                              ", " & supConverteNumeroFormatoAmericano(Format(parSalarioFaixa, "0.0000")) &
                              ", " & supConverteNumeroFormatoAmericano(Format(parSalario, "0.0000")) &
                              ", " & If(IsDate(parDtValidade), "#" & Format(parDtValidade, "mm/dd/yyyy") & "#", "null") &
                              ", " & If(IsDate(parDtFinalValidade), "#" & Format(parDtFinalValidade, "mm/dd/yyyy") & "#", "null") &
                              ", " & parMovtoFuncao &
                              ", " & If(IsDate(parDtInicioValidadeFixo), "#" & Format(parDtInicioValidadeFixo, "mm/dd/yyyy") & "#", "null") &
                              ", " & If(IsDate(parDtFinalValidadeFixo), "#" & Format(parDtFinalValidadeFixo, "mm/dd/yyyy") & "#", "null") &
                              ", " & parcdIndicadorSalarioFixo &
                              ", " & parcdIndicadorSalarioFaixa &
                              ", " & "'" & Replace(partpPagamento & "", "'", "''") & "'" &
                              ", " & supConverteNumeroFormatoAmericano(Format(parvlCotacaoIndicadorFixo, "0.00")) &
                              ", " & supConverteNumeroFormatoAmericano(Format(parvlCotacaoIndicadorFaixa, "0.00")) &
                              ", " & supConverteNumeroFormatoAmericano(Format(parNrHorasSalario, "0.00")) &
                              ", #" & Format(pardtGravacao, "mm/dd/yyyy HH:MM:SS") & "#" &
                              ", 'S'" &
                              ", #" & VB6.VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#" &
                              String.Format(",{0}", If(idCalculoSalarioRetroativo = 0, "NULL", idCalculoSalarioRetroativo)) &
                              ")",
                              False,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              4,
                              glbPlataforma) Then Exit Function

        ' Reached only when supCreateRecordset reports success.
        zzzGravaHistoricoSalarial = True


        Exit Function

' Empty handler: any runtime error while building or running the insert returns False.
Erro:


    End Function


End Class
