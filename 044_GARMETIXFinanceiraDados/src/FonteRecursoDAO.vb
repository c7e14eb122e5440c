' Reads funding-source rows from the FonteRecurso table and builds query text for them. The
' mapping to FonteRecurso objects is done by modSUSQL.supEnumeraSQL, not field by field. The
' database handle comes in with each call, and nothing is kept between calls. The overload of
' ObterSQLConsulta that takes a functionality narrows the allowed codes using
' ParametrosSistema.UFPrefeitura and ParametrosSistema.Exercicio.
Imports System.Collections.Generic
Imports System.Linq
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class FonteRecursoDAO : Implements IFonteRecursoDAO

    ''' <summary>
    ''' Empty in this class. It exists so a derived class can release its own resources when
    ''' Dispose() calls it with True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IFonteRecursoDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parCdFonteRecurso As Integer, parDataBaseCPC As DAODatabase) As FonteRecurso Implements IFonteRecursoDAO.Obter

        Dim fonteRecursoObtida As FonteRecurso = Nothing

        Dim sql As String = ""
        sql &= "SELECT *"
        sql &= "  FROM FonteRecurso "
        sql &= " WHERE cdFonteRecurso = " & parCdFonteRecurso

        ' FirstOrDefault gives Nothing when no row has that code, so callers must handle a Nothing
        ' result.
        fonteRecursoObtida = modSUSQL.supEnumeraSQL(Of FonteRecurso)(sql, 512, parDataBaseCPC).FirstOrDefault

        Return fonteRecursoObtida
    End Function

    Public Function ObterTodos(parDataBaseCPC As DAODatabase) As List(Of FonteRecurso) Implements IFonteRecursoDAO.ObterTodos

        Dim sql As String = ""
        sql &= "SELECT *"
        sql &= "  FROM FonteRecurso "
        sql &= " ORDER BY cdFonteRecurso"

        ' ToList reads every row before returning, so the list is sorted by code and the caller
        ' does not hold an open enumeration.
        Dim fontesRecurso As List(Of FonteRecurso) = modSUSQL _
                                                    .supEnumeraSQL(Of FonteRecurso)(sql, 512, parDataBaseCPC) _
                                                    .ToList()

        Return fontesRecurso

    End Function

    Public Function ObterSQLConsulta() As String Implements IFonteRecursoDAO.ObterSQLConsulta

        Dim sql As String = ""
        sql &= "SELECT cdFonteRecurso CODIGO, dsFonteRecurso DESCRICAO"
        sql &= " FROM FonteRecurso"
        sql &= " ORDER BY cdFonteRecurso"

        Return sql

    End Function

    Public Function ObterSQLConsulta(parFuncionalidade As enumEngrenagem) As String Implements IFonteRecursoDAO.ObterSQLConsulta
        Dim sql As String

        sql = "SELECT cdFonteRecurso CODIGO, dsFonteRecurso DESCRICAO"
        sql = sql & " FROM FonteRecurso"
        ' "1 = 1" lets each branch below append its filter with AND, whether or not a filter is
        ' added.
        sql = sql & " WHERE 1 = 1"

        ' Example: with "SP", Exercicio 2022 and CaixaOrcamentarioFR, the allowed codes are 1–8,
        ' 19 and 91–98. SP with 2020 gives 1–8 and 91–98. Any year before 2018 gives 1–7 and
        ' 91–97. Any other UF adds no filter.
        If ParametrosSistema.UFPrefeitura = "SP" Then
            If ParametrosSistema.Exercicio >= 2021 AndAlso parFuncionalidade = enumEngrenagem.CaixaOrcamentarioFR Then
                sql = sql & " AND (cdFonteRecurso BETWEEN 1 AND 8 OR cdFonteRecurso = 19 OR cdFonteRecurso BETWEEN 91 AND 98) "
            ElseIf ParametrosSistema.Exercicio >= 2018 Then
                sql = sql & " AND (cdFonteRecurso BETWEEN 1 AND 8 OR cdFonteRecurso BETWEEN 91 AND 98) "
            Else
                sql = sql & " AND (cdFonteRecurso BETWEEN 1 AND 7 OR cdFonteRecurso BETWEEN 91 AND 97) "
            End If
        ElseIf ParametrosSistema.UFPrefeitura = "ES" Then
            If ParametrosSistema.Exercicio >= 2018 Then
                sql = sql & " AND (cdFonteRecurso BETWEEN 1 AND 8 OR cdFonteRecurso BETWEEN 91 AND 98) "
            Else
                sql = sql & " AND (cdFonteRecurso BETWEEN 1 AND 7 OR cdFonteRecurso BETWEEN 91 AND 97) "
            End If
        End If

        sql = sql & " ORDER BY cdFonteRecurso"

        Return sql

    End Function

End Class
