' Copies the rows chosen by an existing SELECT into a temporary table, tagged with the current
' user, by reusing that query's FROM clause.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports GP.modApp
Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports GP.Dominio

Partial Public Class frmEmissaoFichaPorVerba
    Inherits frmBase

    Private Function funSQLSelecaoResumo_IncluiTmpSelecaoMatricula(ByVal locTabelaTMP As String, ByRef locSqlTemp As String, ByVal PTabela As String, ByVal locSqlAux As String) As Boolean
        locSqlTemp = "INSERT INTO " & locTabelaTMP

        ' PTabela must name the table or alias that locSqlAux's FROM clause defines.
        locSqlTemp = locSqlTemp & " Select " & glbCdUsuario & " as cdUsuario, " & glbNrUsuario & " as nrUsuario, " & PTabela & ".cdMatricula, " & PTabela & ".sqContrato "

        ' This keeps locSqlAux from its first "FROM", in any letter case, to the end, so its joins
        ' and filters stay.
        locSqlTemp = locSqlTemp & Mid(locSqlAux, InStr(UCase(locSqlAux), "FROM"))

        ' locSqlTemp is ByRef, so the caller also gets the built statement.
        If Not supCreateRecordset(locSqlTemp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            funSQLSelecaoResumo_IncluiTmpSelecaoMatricula = False
        Else
            funSQLSelecaoResumo_IncluiTmpSelecaoMatricula = True
        End If

    End Function


End Class
