' Keeps the per-contract history tables of an employee record in step by running one INSERT,
' UPDATE or DELETE statement per function through supCreateRecordset against the company database.
' Every function filters or keys its rows on the class-level glfcdMatricula and glfSqcontrato
' values, and all but the two bulk pension-fund routines also use glfDtInicioHistorico, so callers
' must set those values before calling. Each statement is built as text, with dates written as
' #mm/dd/yyyy# literals and the string "NULO" meaning an empty end date in the end-date
' parameters. Every function starts at False, becomes True only after supCreateRecordset reports
' success, and on any runtime error jumps to a label that just exits, so the caller sees a failure
' only as a False return.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clsHistorico

    ''' <summary>
    ''' Removes the employment-link history row whose start date equals glfDtInicioHistorico for the
    ''' current registration and contract, and returns True once the DELETE has run.
    ''' </summary>
    Private Function zzzExcluiHistoricoVinculo() As Boolean

        ' Any runtime error while building or running the statement jumps to the label below,
        ' which leaves the False result in place.
        On Error GoTo zzzExcluiHistoricoVinculo_Erro

        zzzExcluiHistoricoVinculo = False

        ' Builds the statement in the shared glbSQL string rather than in a local, so whatever
        ' glbSQL held before is replaced by this statement.
        glbSQL = "DELETE FROM HistoricoVinculo WHERE "
        glbSQL = glbSQL & "CdMatricula = " & glfcdMatricula
        glbSQL = glbSQL & " And SqContrato = " & glfSqcontrato
        ' The date is written month-first inside # delimiters. The test is an exact match, so only
        ' the row that starts on that day is removed.
        glbSQL = glbSQL & " And dtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' Most functions in this class pass the same arguments after the SQL text. A False return
        ' here ends the function with its result still False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoVinculo = True

        Exit Function
' Error label: the function exits with the result still False, so no error detail reaches the
' caller.
zzzExcluiHistoricoVinculo_Erro:
        Exit Function
    End Function

    ' *******************************************************************************************************
    '  FUNÇÃO PARA INCLUIR O HISTORICO DE VINCULO
    ' *******************************************************************************************************
    Private Function zzzGravaHistoricoVinculo(parcdVinculoEmpregaticio As Short) As Boolean

        On Error GoTo zzzGravaHistoricoVinculo_Erro

        zzzGravaHistoricoVinculo = False

        ' Inserts one row keyed on registration, contract and glfDtInicioHistorico with the given
        ' link code. Nothing here checks whether a row already exists at that date.
        If Not supCreateRecordset("INSERT INTO HistoricoVinculo (" &
                              "CdMatricula, " &
                              "sqContrato, " &
                              "dtInicio, " &
                              "cdVinculoEmpregaticio) " &
                              " VALUES (" & glfcdMatricula & ", " &
                              glfSqcontrato & ", #" &
                              VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#, " &
                              parcdVinculoEmpregaticio & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoVinculo = True

        Exit Function
zzzGravaHistoricoVinculo_Erro:
        Exit Function
    End Function

    ''' <summary>
    ''' Adds a harmful-agent history row dated glfDtInicioHistorico. The code goes through Val, so a
    ''' Short such as 12 is written into the statement as 12.
    ''' </summary>
    Private Function zzzGravaHistoricoAgenteNocivo(parcdAgenteNocivo As Short) As Boolean

        On Error GoTo zzzGravaHistoricoAgenteNocivo_Erro

        zzzGravaHistoricoAgenteNocivo = False

        If Not supCreateRecordset("INSERT INTO HistoricoAgenteNocivo (" &
                                "CdMatricula, " &
                                "sqContrato, " &
                                "dtHistorico, " &
                                "cdAgenteNocivo) " &
                                " VALUES (" & glfcdMatricula & ", " &
                                            glfSqcontrato & ", #" &
                                            VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#, " &
                                            Val(parcdAgenteNocivo) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoAgenteNocivo = True

        Exit Function
zzzGravaHistoricoAgenteNocivo_Erro:
        Exit Function
    End Function

    ''' <summary>
    ''' Replaces the agent code on the row whose DtHistorico equals glfDtInicioHistorico. The result
    ''' depends only on what supCreateRecordset returns, not on how many rows the UPDATE changed.
    ''' </summary>
    Private Function zzzAtualizaHistoricoAgenteNocivo(parcdAgenteNocivo As Short) As Boolean

        On Error GoTo zzzAtualizaHistoricoAgenteNocivo_Erro

        zzzAtualizaHistoricoAgenteNocivo = False

        If Not supCreateRecordset("UPDATE HistoricoAgenteNocivo SET " &
                              "cdAgenteNocivo = " & Val(parcdAgenteNocivo) &
                              " where cdMatricula =" & glfcdMatricula &
                              " And sqContrato =" & glfSqcontrato &
                              " And DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoAgenteNocivo = True

        Exit Function
zzzAtualizaHistoricoAgenteNocivo_Erro:
        Exit Function
    End Function

    '******************************************************************************************
    ' FUNÇÃO PARA EXCLUIR UM AGENTE NOCIVO NO HISTÓRICO
    '******************************************************************************************
    Private Function zzzExcluiHistoricoAgenteNocivo() As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzExcluiHistoricoAgenteNocivo_Erro

        zzzExcluiHistoricoAgenteNocivo = False

        ' Starts with a filter on registration and contract only. The date condition is added
        ' below only when a date is set.
        wSQL = "DELETE "
        wSQL = wSQL & " FROM HistoricoAgenteNocivo "
        wSQL = wSQL & " WHERE CdMatricula = " & glfcdMatricula & " And SqContrato = " & glfSqcontrato

        ' dtInicio
        If Trim(glfDtInicioHistorico) <> "" Then
            ' When glfDtInicioHistorico is empty or only spaces, this condition is skipped and the
            ' DELETE removes every agent row of the contract. Otherwise only the row for that
            ' exact date is removed.
            wSQL = wSQL & " And DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoAgenteNocivo = True

        Exit Function
zzzExcluiHistoricoAgenteNocivo_Erro:
        Exit Function
    End Function

    '******************************************************************************************
    ' FUNÇÃO PARA INCLUIR ALTERAÇÃO NO HISTÓRICO DE GRUPO FUNCIONAL
    '******************************************************************************************
    Private Function zzzGravaHistoricoGrupoFuncional(parcdGrupoFuncional As Short) As Boolean

        On Error GoTo zzzGravaHistoricoGrupoFuncional_Erro

        zzzGravaHistoricoGrupoFuncional = False

        ' Same pattern as the agent insert, but for the functional group: one row at
        ' glfDtInicioHistorico holding the Val of the group code.
        If Not supCreateRecordset("INSERT INTO HistoricoGrupoFuncional (" &
                            "CdMatricula, " &
                            "sqContrato, " &
                            "dtHistorico, " &
                            "cdGrupoFuncional) " &
                            " VALUES (" & glfcdMatricula & ", " &
                                        glfSqcontrato & ", #" &
                                        VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#, " &
                                        Val(parcdGrupoFuncional) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoGrupoFuncional = True

        Exit Function
zzzGravaHistoricoGrupoFuncional_Erro:
        Exit Function
    End Function

    '******************************************************************************************
    ' FUNÇÃO PARA ALTERAR UM HISTÓRICO DE GRUPO FUNCIONAL
    '******************************************************************************************
    Private Function zzzAtualizaHistoricoGrupoFuncional(parcdGrupoFuncional As Short) As Boolean

        On Error GoTo zzzAtualizaHistoricoGrupoFuncional_Erro

        zzzAtualizaHistoricoGrupoFuncional = False

        ' Changes only the group code. The row is found by registration, contract and an exact
        ' DtHistorico match.
        If Not supCreateRecordset("UPDATE HistoricoGrupoFuncional SET " &
                              " cdGrupoFuncional = " & Val(parcdGrupoFuncional) &
                              " where cdMatricula =" & glfcdMatricula &
                              " And sqContrato =" & glfSqcontrato &
                              " And DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoGrupoFuncional = True

        Exit Function
zzzAtualizaHistoricoGrupoFuncional_Erro:
        Exit Function
    End Function

    '******************************************************************************************
    ' FUNÇÃO PARA EXCLUIR UM GRUPO FUNCIONAL DO HISTÓRICO
    '******************************************************************************************
    Private Function zzzExcluiHistoricoGrupoFuncional() As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzExcluiHistoricoGrupoFuncional_Erro

        zzzExcluiHistoricoGrupoFuncional = False

        wSQL = "DELETE "
        wSQL = wSQL & " FROM HistoricoGrupoFuncional "
        ' As in the agent delete, the base filter covers the whole contract, and the date below
        ' narrows it to one day.
        wSQL = wSQL & " WHERE CdMatricula = " & glfcdMatricula & " And SqContrato = " & glfSqcontrato

        ' dtInicio
        If Trim(glfDtInicioHistorico) <> "" Then
            ' When glfDtInicioHistorico is empty or only spaces, no date is added, so every
            ' functional-group row of the contract is deleted.
            wSQL = wSQL & " And DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoGrupoFuncional = True

        Exit Function
zzzExcluiHistoricoGrupoFuncional_Erro:
        Exit Function
    End Function

    '*******************************************************************************************************************************
    ' FUNÇÃO PARA INCLUIR BENFICIÁRIO NO HISTÓRICO BANCÁRIO
    '*******************************************************************************************************************************
    Private Function zzzGravaHistoricoBancario(parCdBeneficiario As Short,
                                               partpPensao As Short,
                                               parnrBancoCC As Short,
                                               parnrAgenciaCC As Short,
                                               parnrContaCorrente As String,
                                               parDgContaCorrente As String,
                                               partpContaCC As Short) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzGravaHistoricoBancario_Erro

        zzzGravaHistoricoBancario = False

        ' The column list and the VALUES list below must stay in the same order: registration,
        ' contract, date, beneficiary, pension type, bank, branch, account, check digit, account
        ' type.
        wSQL = "INSERT INTO HistoricoBancario ("
        wSQL = wSQL & "CdMatricula, "
        wSQL = wSQL & "SqContrato, "
        wSQL = wSQL & "DtHistorico, "
        wSQL = wSQL & "cdBeneficiario, "
        wSQL = wSQL & "tpPensao, "
        wSQL = wSQL & "NrBancoCC, "
        wSQL = wSQL & "NrAgenciaCC, "
        wSQL = wSQL & "NrContaCorrente, "
        wSQL = wSQL & "DgContaCorrente, "
        wSQL = wSQL & "TpContaCC"
        wSQL = wSQL & ")"
        wSQL = wSQL & " VALUES ("
        wSQL = wSQL & glfcdMatricula
        wSQL = wSQL & ", " & glfSqcontrato
        wSQL = wSQL & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        wSQL = wSQL & ", " & parCdBeneficiario
        wSQL = wSQL & ", " & partpPensao
        wSQL = wSQL & ", " & parnrBancoCC
        wSQL = wSQL & ", " & parnrAgenciaCC
        ' The account number is always written as quoted text after going through supDuplicaAspas,
        ' even when it holds only digits.
        wSQL = wSQL & ", """ & supDuplicaAspas(parnrContaCorrente) & """"
        ' A numeric check digit is written unquoted through Val, so "7" becomes 7. A non-numeric
        ' one such as "X" is written as the quoted text "X". The digit is not trimmed here, unlike
        ' in the update below.
        If VB6Methods.IsNumeric6(parDgContaCorrente) Then
            wSQL = wSQL & ", " & Val(parDgContaCorrente)
        Else
            wSQL = wSQL & ", """ & supDuplicaAspas(parDgContaCorrente) & """"
        End If
        wSQL = wSQL & ", " & partpContaCC
        wSQL = wSQL & ")"

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoBancario = True

        Exit Function
zzzGravaHistoricoBancario_Erro:
        Exit Function
    End Function

    Private Function zzzAtualizaHistoricoBancario(parCdBeneficiario As Short,
                                                   partpPensao As Short,
                                                   parnrBancoCC As Short,
                                                   parnrAgenciaCC As Short,
                                                   parnrContaCorrente As String,
                                                   parDgContaCorrente As String,
                                                   partpContaCC As Short) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzAtualizaHistoricoBancario_Erro

        zzzAtualizaHistoricoBancario = False

        wSQL = "UPDATE HistoricoBancario SET "

        ' Sets the account, check digit, bank, branch and account type. The beneficiary and
        ' pension type passed in are not part of the SET list.
        wSQL = wSQL & " NrContaCorrente =""" & supDuplicaAspas(parnrContaCorrente) & """"
        ' Makes the same numeric-or-quoted choice as the insert, but on the trimmed digit, so " 7
        ' " is written as 7 and " X " as "X".
        If VB6Methods.IsNumeric6(Trim(parDgContaCorrente)) Then
            wSQL = wSQL & " ,DgContaCorrente =" & Trim(parDgContaCorrente)
        Else
            wSQL = wSQL & " ,DgContaCorrente =""" & supDuplicaAspas(Trim(parDgContaCorrente)) & """"
        End If
        wSQL = wSQL & " ,NrBancoCC =" & parnrBancoCC
        wSQL = wSQL & " ,NrAgenciaCC =" & parnrAgenciaCC
        wSQL = wSQL & " ,TpContaCC =" & partpContaCC

        ' Only rows with cdBeneficiario = 0 for this contract and date are changed, so rows with
        ' any other beneficiary code keep their bank data.
        wSQL = wSQL & " Where cdBeneficiario = 0 And cdMatricula =" & glfcdMatricula
        wSQL = wSQL & " And sqContrato =" & glfSqcontrato
        wSQL = wSQL & " And DtHistorico = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoBancario = True

        Exit Function
zzzAtualizaHistoricoBancario_Erro:
        Exit Function
    End Function

    ' *******************************************************************************************************
    '  FUNÇÃO PARA ATUALIZAR O HISTORICO DE INDICADOR
    ' *******************************************************************************************************
    Private Function zzzAtualizaHistoricoIndicadorFuncional(
                                                            parcdIndicador As Short,
                                                            parNrSequencia As Short,
                                                            PardtFim As String
                                                                ) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzAtualizaHistoricoIndicadorFuncional_Erro

        zzzAtualizaHistoricoIndicadorFuncional = False

        wSQL = "UPDATE HistoricoIndicadorFuncional SET "

        ' dtFim
        If PardtFim = "NULO" Then
            ' "NULO" reopens the period by clearing dtFim.
            wSQL = wSQL & "dtFim = null"
        Else
            ' Otherwise the stored end is one day before PardtFim. For example, a period closed by
            ' one starting on the 1st of a month ends on the last day of the previous month.
            ' PardtFim must be a value DateAdd6 can read as a date.
            wSQL = wSQL & "dtFim = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, PardtFim), "mm/dd/yyyy", 0, 0) & "#"
        End If

        wSQL = wSQL & " WHERE cdMatricula = " & glfcdMatricula
        wSQL = wSQL & " And sqContrato = " & glfSqcontrato
        wSQL = wSQL & " And cdIndicador = " & parcdIndicador
        wSQL = wSQL & " And nrSequencia = " & parNrSequencia
        ' The row is found by indicator, sequence and start date, so parNrSequencia and
        ' glfDtInicioHistorico must both match the stored row exactly.
        wSQL = wSQL & " And dtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoIndicadorFuncional = True

        Exit Function
zzzAtualizaHistoricoIndicadorFuncional_Erro:
        Exit Function
    End Function

    '********************************************************************************************************************************
    '   FUNCAO PARA EXCLUIR INDICADOR FUNCIONAL DO HISTÓRICO
    '********************************************************************************************************************************
    Private Function zzzExcluiHistoricoIndicadorFuncional(
                                                           parcdIndicador As Short
                                                               ) As Boolean

        On Error GoTo zzzExcluiHistoricoIndicadorFuncional_Erro

        zzzExcluiHistoricoIndicadorFuncional = False

        ' Deletes every sequence of the indicator that starts on glfDtInicioHistorico, because
        ' nrSequencia is not part of this filter.
        If Not supCreateRecordset("DELETE * FROM HistoricoIndicadorFuncional" &
                              " WHERE cdMatricula = " & glfcdMatricula &
                              " And sqContrato = " & glfSqcontrato &
                              " And cdIndicador = " & parcdIndicador &
                              " And dtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoIndicadorFuncional = True

        Exit Function
zzzExcluiHistoricoIndicadorFuncional_Erro:
        Exit Function
    End Function

    '********************************************************************************************************************************
    '   FUNCAO PARA ALTERAR A SEQUENCIA DE UM MESMO INDICADAOR
    '********************************************************************************************************************************
    Private Function zzzAtualizaHistoricoIndicadorFuncional_Atual(parcdIndicador As Short, parNrSequencia As Short, PardtFim As String, parnrSequencia_Novo As Short) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzAtualizaHistoricoIndicadorFuncional_AtualErro

        zzzAtualizaHistoricoIndicadorFuncional_Atual = False

        wSQL = "UPDATE HistoricoIndicadorFuncional SET "

        ' nrSequencia
        wSQL = wSQL & "nrSequencia = " & parnrSequencia_Novo

        ' The old sequence is in the filter and the new one is in SET, so the matching row is
        ' renumbered from parNrSequencia to parnrSequencia_Novo, for example from 2 to 1.
        wSQL = wSQL & " WHERE cdMatricula = " & glfcdMatricula
        wSQL = wSQL & " And sqContrato = " & glfSqcontrato
        wSQL = wSQL & " And cdIndicador = " & parcdIndicador
        wSQL = wSQL & " And nrSequencia = " & parNrSequencia
        wSQL = wSQL & " And dtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' With "NULO", only a row that is still open (dtFim Is null) is renumbered. Any other
        ' PardtFim adds no end-date filter, so its value has no other effect here.
        If PardtFim = "NULO" Then
            wSQL = wSQL & " And dtFim Is null"
        End If

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoIndicadorFuncional_Atual = True

        Exit Function
zzzAtualizaHistoricoIndicadorFuncional_AtualErro:
        Exit Function
    End Function

    ' *******************************************************************************************************
    '  FUNÇÃO PARA INCLUIR O HISTORICO DE INDICADOR FUNCIONAL
    ' *******************************************************************************************************
    Private Function zzzGravaHistoricoIndicadorFuncional(parcdPessoa As Integer, parcdIndicador As Short, parNrSequencia As Short) As Boolean

        On Error GoTo zzzGravaHistoricoIndicadorFuncional_Erro

        zzzGravaHistoricoIndicadorFuncional = False

        ' Creates a new open period: dtFim is always written as null, and
        ' zzzAtualizaHistoricoIndicadorFuncional can close it later. parcdPessoa is stored next to
        ' the contract keys.
        If Not supCreateRecordset("INSERT INTO HistoricoIndicadorFuncional (" &
                                "CdPessoa, " &
                                "CdMatricula, " &
                                "SqContrato, " &
                                "cdIndicador, " &
                                "nrSequencia, " &
                                "dtInicio, " &
                                "dtFim) " &
                                "VALUES (" & parcdPessoa & ", " & glfcdMatricula & ", " &
                                          glfSqcontrato & ", " & parcdIndicador & ", " &
                                          parNrSequencia & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                                          ", null" &
                ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoIndicadorFuncional = True

        Exit Function
zzzGravaHistoricoIndicadorFuncional_Erro:
        Exit Function
    End Function
    Private Function zzzGravaHistoricoFundoPrevidencia(PardtFim As String, parcdFundoPrevidencia As Short, parnrInscricaoFundoPrev As Double) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzGravaHistoricoFundoPrevidencia_Erro

        zzzGravaHistoricoFundoPrevidencia = False

        ' Inserts a pension-fund period that starts at glfDtInicioHistorico and ends at PardtFim,
        ' or stays open when PardtFim is "NULO".
        wSQL = "INSERT INTO HistoricoFundoPrevidencia ("
        wSQL = wSQL & "CdMatricula, "
        wSQL = wSQL & "sqContrato, "
        wSQL = wSQL & "dtInicio, "
        wSQL = wSQL & "dtFim, "
        wSQL = wSQL & "cdFundoPrevidencia, "
        wSQL = wSQL & "nrInscricaoFundoPrev) "
        wSQL = wSQL & " VALUES ("
        wSQL = wSQL & glfcdMatricula
        wSQL = wSQL & ", " & glfSqcontrato
        wSQL = wSQL & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' dtFim
        If PardtFim = "NULO" Then
            wSQL = wSQL & ", null"
        Else
            ' Unlike the indicator update, a supplied end date is stored as given, with no one-day
            ' shift.
            wSQL = wSQL & ", #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        End If

        wSQL = wSQL & ", " & parcdFundoPrevidencia
        wSQL = wSQL & ", " & parnrInscricaoFundoPrev
        wSQL = wSQL & ")"

        ' This call passes 128 where every other statement in this class passes 0.
        If Not supCreateRecordset(wSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzGravaHistoricoFundoPrevidencia = True

        Exit Function
zzzGravaHistoricoFundoPrevidencia_Erro:
        Exit Function
    End Function

    Private Function zzzAtualizaHistoricoFundoPrevidencia(PardtFim As String, parcdFundoPrevidencia As Short, parnrInscricaoFundoPrev As Double) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzAtualizaHistoricoFundoPrevidencia_Erro

        zzzAtualizaHistoricoFundoPrevidencia = False

        wSQL = "UPDATE HistoricoFundoPrevidencia SET "
        ' "NULO" sets dtFim to null. Any other value is formatted as a date and stored without a
        ' shift.
        If PardtFim = "NULO" Then
            wSQL = wSQL & " dtFim = null"
        Else
            wSQL = wSQL & " dtFim = #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        End If

        ' The fund code is set to the same value used in the WHERE below, so this statement cannot
        ' move a row to another fund. In effect it rewrites the end date on the row for that fund
        ' and start date.
        wSQL = wSQL & ", cdFundoPrevidencia = " & parcdFundoPrevidencia

        If IsNull(parnrInscricaoFundoPrev) Then
            wSQL = wSQL & ", nrInscricaoFundoPrev = " & parnrInscricaoFundoPrev
        End If

        wSQL = wSQL & " WHERE cdMatricula =" & glfcdMatricula
        wSQL = wSQL & " And sqContrato =" & glfSqcontrato
        wSQL = wSQL & " And cdFundoPrevidencia = " & parcdFundoPrevidencia
        wSQL = wSQL & " And DtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoFundoPrevidencia = True

        Exit Function
zzzAtualizaHistoricoFundoPrevidencia_Erro:
        Exit Function
    End Function
    ''' <summary>
    ''' parcdFundoPrevidencia has no declared type, so under Option Strict Off it is an Object, and
    ''' whatever it holds is joined into the filter as text.
    ''' </summary>
    Private Function zzzExcluiHistoricoFundoPrevidencia(parcdFundoPrevidencia) As Boolean

        On Error GoTo zzzExcluiHistoricoFundoPrevidencia_Erro

        zzzExcluiHistoricoFundoPrevidencia = False

        ' Removes the single fund row of this contract whose fund code and start date both match.
        ' The Delete Table.* form names the table whose rows are removed.
        If Not supCreateRecordset("Delete HistoricoFundoPrevidencia.* from HistoricoFundoPrevidencia " &
                              " where cdMatricula =" & glfcdMatricula &
                              " And sqContrato =" & glfSqcontrato &
                              " And cdFundoPrevidencia = " & parcdFundoPrevidencia &
                              " And dtInicio =#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoFundoPrevidencia = True

        Exit Function
zzzExcluiHistoricoFundoPrevidencia_Erro:
        Exit Function
    End Function

    ''' <summary>
    ''' All three parameters are untyped Objects. parTodos is compared with False, so False or 0
    ''' keeps the date filter, and any other value deletes every fund row of the contract.
    ''' </summary>
    Private Function zzzExcluiHistoricoFundoPrevidencia_Alterados(parTodos, pardtFim_De, pardtFim_Ate) As Boolean

        Dim wSQL As String = ""

        On Error GoTo zzzExcluiHistoricoFundoPrevidencia_Alterados_Erro

        zzzExcluiHistoricoFundoPrevidencia_Alterados = False

        wSQL = "Delete HistoricoFundoPrevidencia.* from HistoricoFundoPrevidencia "
        wSQL = wSQL & " where cdMatricula =" & glfcdMatricula
        wSQL = wSQL & " And sqContrato =" & glfSqcontrato

        If parTodos = False Then
            ' When the filter applies, a row is deleted if it is still open, ends on or after
            ' pardtFim_De, or ends exactly on pardtFim_Ate. A row that ends before pardtFim_De on
            ' any other day is kept.
            wSQL = wSQL & "   And (dtFim Is null"
            wSQL = wSQL & "    Or dtFim >=#" & VB6Methods.Format6(pardtFim_De, "mm/dd/yyyy", 0, 0) & "#"
            wSQL = wSQL & "    Or dtFim =#" & VB6Methods.Format6(pardtFim_Ate, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzExcluiHistoricoFundoPrevidencia_Alterados = True

        Exit Function
zzzExcluiHistoricoFundoPrevidencia_Alterados_Erro:
        Exit Function
    End Function
    ''' <summary>
    ''' Closes each open fund period of the current contract that has a later period for the same
    ''' fund. Its dtFim is set to one month before that later period's start. glfDtInicioHistorico
    ''' plays no part here.
    ''' </summary>
    Private Function zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado() As Boolean

        On Error GoTo zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado_Erro

        zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado = False

        ' The subquery takes the nearest later start for the same registration, contract and fund.
        ' For example, an open row followed by one starting on day 10 of month 4 gets dtFim on day
        ' 10 of month 3. The EXISTS clause leaves the latest row, which has no later start, open
        ' with dtFim still null.
        If Not supCreateRecordset("Update HistoricoFundoPrevidencia " &
                              "SET dtFim = (SELECT TOP 1 dateadd(MONTH,-1,dtInicio) FROM HistoricoFundoPrevidencia HP2" &
                              "              Where HistoricoFundoPrevidencia.cdMatricula = HP2.cdMatricula" &
                              "                And HistoricoFundoPrevidencia.sqContrato = HP2.sqContrato" &
                              "                And HistoricoFundoPrevidencia.cdFundoPrevidencia = HP2.cdFundoPrevidencia" &
                              "                And HistoricoFundoPrevidencia.dtInicio < HP2.dtInicio ORDER BY dtInicio)" &
                              " Where dtFim Is Null" &
                              "   And EXISTS  (SELECT * FROM HistoricoFundoPrevidencia HP2" &
                              "                 Where HistoricoFundoPrevidencia.cdMatricula = HP2.cdMatricula" &
                              "                   And HistoricoFundoPrevidencia.sqContrato = HP2.sqContrato" &
                              "                   And HistoricoFundoPrevidencia.cdFundoPrevidencia = HP2.cdFundoPrevidencia" &
                              "                   And HistoricoFundoPrevidencia.dtInicio < HP2.dtInicio)" &
                              "  And HistoricoFundoPrevidencia.cdMatricula = " & glfcdMatricula &
                              "  And HistoricoFundoPrevidencia.sqContrato = " & glfSqcontrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Exit Function
        End If

        zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado = True

        Exit Function
zzzAtualizaHistoricoFundoPrevidencia_PeriodoFechado_Erro:
        Exit Function
    End Function
End Class
