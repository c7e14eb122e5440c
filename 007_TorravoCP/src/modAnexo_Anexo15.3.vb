' Checks whether the previous fiscal year's databases can be reached when previous-year values are
' requested for the annex, and prepares module-level state for later queries. The Boolean result
' and the message go back to the caller. The shared previous-year prefix, SQL database prefix,
' generate flag and unit filter are reset, then filled as checks pass. Two connections are opened
' in turn, each checked and closed before a successful return.
Imports VBLibrary
Imports VisualBasic6_Support
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo_Anexo15

    '--------------------------------------------------------------------------------
    Public Function fugValidaBaseExercicioAnterior(parCdUG As String, parMesFinal As Short, parConsolidado As Boolean, parInUG As String, parListarValAnoAntAnual As Boolean, parListarValAnoAntPeriodo As Boolean, ByRef parMsgRetorno As String) As Boolean

        '------------------------------------------------------------------------------------
        'OBJETIVO: Funçao que valida se existe base de dados de Exercício anterior
        '------------------------------------------------------------------------------------

        Dim locRst As DAORecordset
        Dim locSQL As String

        ' Shared state is reset first so values from an earlier call never carry into this one;
        ' each failure path below returns False.
        locPrefixoExercAnterior = vbNullString
        locGeraExercAnterior = True
        fugValidaBaseExercicioAnterior = False
        parMsgRetorno = vbNullString

        locinUGAnoAnt = vbNullString

        ' The default prefix names the current year's database; it is replaced below only when
        ' previous-year values are requested.
        locDataBasePrefixoSQL = glbPrefixoSql & "cpe" & glbExercicio

        ' With neither flag set there is nothing to check, so the Else branch returns True with
        ' generation turned off.
        If parListarValAnoAntAnual Or parListarValAnoAntPeriodo Then
            If Not fugBuscaCaminhoDiretorioBases(Val(Year(VariaveisGlobais.glbDtMovimento) - 1), locDiretorioINIExercAnterior, locPrefixoExercAnterior, "") Then
                locGeraExercAnterior = False
            Else
                If Not fugAbreBancoDadosODBC("cpODBC.ini", locDiretorioINIExercAnterior, locDataBaseExercAntCPC, "", "ODBC32") Then
                    locGeraExercAnterior = False
                End If
            End If
            If Not locGeraExercAnterior Then
                parMsgRetorno = "Não foi possível obter acesso a base de dados do Exercício anterior. Não será possível listar os valores do exercício anterior." & vbNewLine &
                                "Verifique os parâmetros de Integração de Exercícios: " & vbNewLine &
                                "PL > Suporte > Parâmetros"
                Exit Function
            End If

            ' Only a previous year whose Parametros row has plan 3 is accepted; otherwise the
            ' function stops with the PCASP message.
            locSQL = "SELECT idPlanoPadrao FROM Parametros WHERE idPlanoPadrao=3"
            If Not supExisteSQL(locSQL, 0, locDataBaseExercAntCPC) Then
                parMsgRetorno = "O Exercício anterior não utiliza o Plano de Contas PCASP. Não será possível listar os valores do exercício anterior."
                Exit Function
            End If
            locDataBaseExercAntCPC.Close()
            ' Drops the last three characters of the previous-year prefix, then appends the last
            ' two digits of the previous year, "_CPE" and the full previous year, which names the
            ' second database opened next.
            locDataBasePrefixoSQL = Left(locPrefixoExercAnterior, VB6Methods.Len6(locPrefixoExercAnterior) - 3) & Right(Year(VariaveisGlobais.glbDtMovimento) - 1, 2) & "_CPE" & Year(VariaveisGlobais.glbDtMovimento) - 1
            If Not fugAbreBancoDadosODBC("cpODBC.ini", locDiretorioINIExercAnterior, locDataBaseExercAntCPE, locDataBasePrefixoSQL, "ODBC32") Then
                parMsgRetorno = "Não foi possível obter acesso a base de dados do Exercício anterior. Não será possível listar os valores do exercício anterior."
                Exit Function
            End If

            If parConsolidado Then
                ' Consolidated mode filters on every unit whose code is below 9998 through a
                ' subquery.
                locinUGAnoAnt = "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)" 'Valores consolidados
            Else 'Unidades Gestoras específicas
                ' Codes below 9000 are single units; any other code is looked up as a group.
                If Val(parCdUG) < 9000 Then 'Unidade Gestora
                    locinUGAnoAnt = fugRetornaUGExercicioAnterior(0, parInUG)
                Else 'Grupo de Unidades Gestoras
                    locSQL = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora " & " WHERE cdGrupoUnidadeGestora = " & Val(parCdUG)

                    ' A failed query returns False with an empty message, after the mouse pointer
                    ' is set back to the default.
                    If Not supConsultaSQL(locSQL, 0, locDataBaseExercAntCPE, locRst) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                    If Not locRst.EOF Then
                        ' A code of 9999 or above leaves the filter as Nothing even when the group
                        ' row exists.
                        locinUGAnoAnt = If(Val(parCdUG) < 9999, locRst("inGrupoUnidadeGestora").Value, Nothing)
                    End If
                End If
            End If 'If parConsolidado Then
            locDataBaseExercAntCPE.Close()
        Else
            locGeraExercAnterior = False
            fugValidaBaseExercicioAnterior = True
            Exit Function
        End If 'If parListarValAnoAntAnual Or parListarValAnoAntPeriodo Then

        ' Reaching this line means both databases opened, so the function returns True.
        fugValidaBaseExercicioAnterior = locGeraExercAnterior

    End Function

End Module
