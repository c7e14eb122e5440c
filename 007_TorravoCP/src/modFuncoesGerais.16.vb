' Provides general helpers for opening and closing numbered VB6-style file handles, reading the
' chart of accounts (PPAPlanoConta), checking whether current-account control applies, and
' removing repeated codes from a comma-separated account list. The lookups by level use the plan
' version whose reference year is the latest not after glbExercicio, so their results follow the
' global fiscal year. sugAbreArquivo and sugFechaArquivo work as a pair on the same handle number.
Option Strict Off
Option Explicit On

Imports DaoRecordset = VBLibrary.DAORecordset
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dados
Imports SULibrary.modSUSQL
Imports Microsoft.VisualBasic.FileIO
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Enums
Imports SULibrary.SUSQL.BD
Imports GARMETIX.Financeira.Dominio.Comum
Imports VBLibrary
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio.Extensions
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Utils
Imports GARMETIX.Financeira.CP.Dominio.Enumeradores
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Dominio.Extensions
Imports GARMETIX.Financeira.Dominio.FI


Partial Public Module modFuncoesGerais


    Public Sub sugAbreArquivo(parNomeArquivo As String, parArquivo As Short, parCaminhoArquivo As String, parAbrirEscrita As Boolean)
        Try
            If parAbrirEscrita Then
                ' The path and name are joined with no separator added, so parCaminhoArquivo must
                ' already end with one.
                VB6FileMethods.FileOpen6(parArquivo, parCaminhoArquivo & parNomeArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            Else
                VB6FileMethods.FileOpen6(parArquivo, parCaminhoArquivo & parNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            End If
        Catch ex As Exception
            ' Error 55 is the VB runtime "file already open" code. The handle is closed so that a
            ' later call with the same number can open it, but the error is still raised to the
            ' caller.
            If Err.Number = 55 Then
                sugFechaArquivo(parArquivo)
            End If
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Sub

    Public Sub sugFechaArquivo(parArquivo As Short)
        VB6FileMethods.FileClose6(parArquivo)
    End Sub

    ''' <returns>Retorna lista de Contas Contábeis para aquele Nível Contábil.</returns>
    Public Function fugRetornaListaContaContabilNivel(parCdNivelContabil As String) As String
        Dim sql As String
        Dim rst As DaoRecordset
        Dim lista As String

        sql = "SELECT cdContaContabil"
        sql = sql & "  FROM PPAPlanoConta"
        ' The subquery picks the most recent plan validity whose reference year does not exceed
        ' glbExercicio. For a fiscal year that falls between two versions, the older version is
        ' used.
        sql = sql & " WHERE PPAPlanoConta.idPlanoContaVigencia = (SELECT TOP 1 idPlanoContaVigencia FROM PPAPlanoContaVigencia WHERE YEAR(dtReferencia) <= " & glbExercicio & " ORDER BY dtReferencia DESC)"
        ' Each X in the level mask becomes the single-character LIKE wildcard, so a mask such as
        ' 1.X matches 1.1 through 1.9 but not 1.10.
        sql = sql & "   AND PPAPlanoConta.cdNivelContabil LIKE " & funSQLAjustaString_SQLSemConversao(Replace(parCdNivelContabil, "X", "_"))
        lista = ""
        If supConsultaSQL(sql, dbUseODBC, glbDataBasePAODBC, rst) Then
            While Not rst.EOF
                ' This skips the comma before the first code. The result is codes joined by commas
                ' without spaces, or empty when the query fails or returns no rows.
                If Trim(lista) <> "" Then
                    lista = lista & ","
                End If
                lista = lista & rst.Fields("cdContaContabil").Value
                rst.MoveNext()
            End While
            rst.Close()
        End If
        fugRetornaListaContaContabilNivel = lista
    End Function


    ''' <returns>Retorna Nível Contábil da Conta Contábil informada.</returns>
    Public Function fugRetornaContaContabilNivel(parCdNivelContabil As String) As Integer
        Dim sql As String
        Dim rst As DaoRecordset

        sql = "SELECT cdContaContabil"
        sql = sql & "  FROM PPAPlanoConta"
        sql = sql & " WHERE PPAPlanoConta.idPlanoContaVigencia = (SELECT TOP 1 idPlanoContaVigencia FROM PPAPlanoContaVigencia WHERE YEAR(dtReferencia) <= " & glbExercicio & " ORDER BY dtReferencia DESC)"
        sql = sql & "   AND PPAPlanoConta.cdNivelContabil = " & funSQLAjustaString(parCdNivelContabil)
        ' The recordset is read only when this call returns 0. Otherwise the function returns 0,
        ' the Integer default, which it also does when no row matches.
        If supCreateRecordset(sql, dbUseSQLServer, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rst) = 0 Then
            If Not rst.EOF Then
                ' Only the first matching row is used when several accounts share the level.
                fugRetornaContaContabilNivel = rst.Fields("cdContaContabil").Value
            End If
            rst.Close()
        End If
    End Function

    ''' <returns>Retorna Nível Contábil da Conta Contábil informada.</returns>
    Public Function fugRetornaNivelContaContabil(parcdContaContabil As Integer) As String
        ' Unlike the lookups above, this one applies no plan-validity filter.
        Return supValorSQL("SELECT cdNivelContabil FROM PPAPlanoConta WHERE cdContaContabil = " & parcdContaContabil, dbUseODBC, glbDataBasePAODBC, "cdNivelContabil", "")
    End Function

    ''' <returns>Retorna True se o município utiliza o Controle de Conta Corrente.</returns>
    Public Function fugUtilizaControleContaCorrente() As Boolean
        ' By default, DDR control is ignored and MSC and TCE control are considered.
        Return fugUtilizaControleContaCorrente(False, True, True)
    End Function

    ''' <returns>Retorna True se o município utiliza o controle de Conta Corrente.</returns>
    Public Function fugUtilizaControleContaCorrente(parConsideraCC_DDR As Boolean, parConsideraCC_MSC As Boolean, parConsideraCC_TCE As Boolean) As Boolean
        Dim sql As String
        ' The check depends on the global movement date, so the answer can change with that date.
        ' It returns true when the built query returns any row.
        sql = fugUtilizaControleContaCorrenteSQL(parConsideraCC_DDR, parConsideraCC_MSC, parConsideraCC_TCE, VariaveisGlobais.glbDtMovimento)
        Return supExisteSQL(sql, dbUseODBC, glbDataBasePAODBC)
    End Function

    ''' <summary>Remove as contas duplicadas do String das contas correntes informadas. Entrada: "1.1.1.2.1.01.00.00, 1.1.1.2.1.02.00.00, 1.1.1.2.1.03.00.00, 1.1.1.2.1.04.00.00, 1.1.1.2.1.05.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.07.00.00, 1.1.1.2.1.08.00.00, 1.1.1.2.1.09.00.00, 1.1.1.2.1.99.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.02.00.00, 1.1.1.2.1.05.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.06.00.00  Saída: "1.1.1.2.1.01.00.00, 1.1.1.2.1.02.00.00,  1.1.1.2.1.03.00.00,  1.1.1.2.1.04.00.00, 1.1.1.2.1.05.00.00, 1.1.1.2.1.06.00.00, 1.1.1.2.1.07.00.00,  1.1.1.2.1.08.00.00,  1.1.1.2.1.09.00.00,  1.1.1.2.1.99.00.00"</summary>
    ''' <param name="parContas">Entrada: String de contas correntes com duplicações. Saída: String de contas correntes sem duplicação.</param>
    ''' <returns>String de contas correntes corrigida (String sem duplicação de contas).</returns>
    Public Function fugRemoveContasDuplicadas(ByRef parContas As String) As String
        Dim v() As String, i, j As Short

        '== Padroniza o parContas para String única com Vírgulas e Espaços
        parContas = Replace(parContas, " ", "")
        ' With spaces stripped, "1.1, 1.2, 1.1" becomes "1.1,1.2,1.1" and splits into three items.
        v = VB6Methods.Split6(parContas, ",", -1, CompareMethod.Binary)

        '== Remove Contas Duplicadas
        For i = 0 To VB6ArrayMethods.UBound6(v, 1)
            ' Each later copy of an item is marked "0" and the first occurrence keeps its
            ' position, so the example becomes 1.1, 1.2, 0.
            For j = i + 1 To VB6ArrayMethods.UBound6(v, 1)
                If v(i) = v(j) Then
                    v(j) = "0"
                End If
            Next
        Next

        '== Concatena Contas sem Duplicação
        parContas = ""
        For i = 0 To VB6ArrayMethods.UBound6(v, 1)
            ' Items are rejoined with ", ", which gives "1.1, 1.2, 0" in the example.
            parContas = parContas & If(parContas <> "", ", ", "") & v(i)
        Next
        ' Removing ", 0" drops the markers and leaves "1.1, 1.2". Because parContas is ByRef, the
        ' caller's variable receives this value too.
        parContas = Replace(parContas, ", 0", "")

        Return parContas

    End Function

End Module
