' Looks up the grouping value stored for a unit group with a single-value SQL query, and hands the
' prior-year balance calculation to a service object built from global settings, passing the
' caller's arguments straight through.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio.Enums
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO01
    
        Private Function funObterInGrupoUnidadeGestora(parcdUnidadeGestora As Short) As String

            ' The code is joined into the SQL text as a bare number. The creating unit's code,
            ' wrapped in parentheses in SQL IN-list form, is passed to the query helper as well.
            funObterInGrupoUnidadeGestora = supValorSQL("SELECT inGrupoUnidadeGestora " &
                                                        "FROM GrupoUnidadeGestora " &
                                                        "WHERE cdGrupoUnidadeGestora = " & parcdUnidadeGestora, 512, glbDatabaseMvtoODBC, "inGrupoUnidadeGestora", "(" & glbCdUgCriacao & ")")

        End Function

    Public Sub subCalculaSaldoExerciciosAnteriores(pardtMesInicial As Short, pardtMesFinal As Short, parcdUnidadeGestora As Short, ByRef parVlSuperavitInicial As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlRecursosArrecRPPSInicial As Decimal, ByRef parVlRecursosArrecRPPSAtualizada As Decimal, Optional parDataFinal As Date = #1/1/1900#)
        ' A new service is built on every call from the global state and database handles.
        Dim serv As New Siconfi_RREO_Anexo01Servico(glbUFPrefeitura, glbExercicio, glbCdUgCriacao, glbDatabaseMvto, glbDatabaseMvtoODBC)
        ' The five ByRef decimals are handed straight on to the service. When the caller omits
        ' parDataFinal it arrives as 1/1/1900.
        serv.subCalculaSaldoExerciciosAnteriores(pardtMesInicial, pardtMesFinal, parcdUnidadeGestora, parVlSuperavitInicial, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, parDataFinal)
    End Sub

End Class
