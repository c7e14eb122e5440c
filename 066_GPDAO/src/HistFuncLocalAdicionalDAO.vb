' Reads and writes the hist_func_local_adicional table with SQL text built here and run through
' supExecutaSQL and supEnumeraSQL on the inherited connection. Each write method turns a False
' result from supExecutaSQL into an exception carrying glbMensagemErroODBC. The read methods map
' rows into models or DTOs and return them as lists. Each history row links an employee/contract
' pair to a local over a date range, and a null DtFim marks a period that is still open.
Imports System.Text.RegularExpressions
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.Dominio.DataModels

Public Class HistFuncLocalAdicionalDAO
    Inherits BaseDAO

    ''' <summary>
    ''' Holds the table name used by the delete, update and insert statements; the read queries name
    ''' their tables directly.
    ''' </summary>
    Dim nmTabela = "hist_func_local_adicional"

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Sub DeletarTodos(cdMatricula As Integer, sqContrato As Integer)
        Try
            ' Removes the whole history of the employee/contract pair in one statement.
            Dim sql As String = $"DELETE FROM {nmTabela}  WHERE CdMatricula = {cdMatricula} AND SqContrato = {sqContrato} "

            If Not supExecutaSQL(sql, 512, Me.Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Atualizar(model As HistFuncLocalAdicionalModel)

        ' A default (Nothing) dtFim is written as SQL NULL, which leaves the period open; any
        ' other date is quoted month-first.
        Dim sqlDados As String = If(model.dtFim <> Nothing, $"'{model.dtFim:MM/dd/yyy}'", "NULL")

        Try
            ' Every column except Id is overwritten, so the model must carry all current values,
            ' not only the changed ones.
            Dim sql As String = $" 
                UPDATE {nmTabela} 
                SET cdMatricula = {model.cdMatricula}
                   , sqContrato = {model.sqContrato}
                   , dtInicio = '{model.dtInicio:MM/dd/yyy}'                   
                   , dtFim = {sqlDados}
                    ,cdLocal = {model.cdLocal}
                WHERE Id = {model.Id}"

            If Not supExecutaSQL(sql, 512, Me.Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Inserir(model As HistFuncLocalAdicionalModel)
        Try
            ' Only the start date is written, and DtFim is not set here.
            Dim sql As String = $"INSERT INTO {nmTabela} (cdLocal, CdMatricula, SqContrato, dtInicio) 
                           VALUES({model.cdLocal},{model.cdMatricula},{model.sqContrato},'{model.dtInicio.ToString("MM/dd/yyyy")}')"

            If Not supExecutaSQL(sql, 512, Me.Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the locals in effect on pData. A row qualifies if pData falls between its start and
    ''' end, or if it has started and has no end; for example, a row that began before pData with a
    ''' null DtFim matches. The join with Lotacao, filtered by organogram, keeps only locals that
    ''' have a lotação in it. A local with several such lotações yields one row per lotação.
    ''' </summary>
    Public Function ObterHistorico(pCdMatricula As Integer, pSqContrato As Integer, pData As Date, pCdOrganograma As Integer) As List(Of HistFuncLocalAdicionalModel)
        Try
            Dim itens As IEnumerable(Of HistFuncLocalAdicionalModel) = supEnumeraSQL(Of HistFuncLocalAdicionalModel)(
                $"
                        select cdLotacao, HFL.cdLocal, LO.dsLocal from HIST_FUNC_LOCAL_ADICIONAL HFL
                          inner join Lotacao LT 
                          on LT.cdLocal = HFL.cdLocal
                          inner join Local LO
                          on LO.cdLocal = HFL.CdLocal
                          where cdMatricula = {pCdMatricula}
                          and sqContrato = {pSqContrato}
                          and ('{pData.ToString("yyyy-MM-dd")}' between HFL.DtInicio and HFL.DtFim
                          or ('{pData.ToString("yyyy-MM-dd")}' >= HFL.DtInicio and HFL.DtFim is null))
                          and LT.cdOrganograma = {pCdOrganograma}",
            512,
            Me.Conexao
            )

            Return itens.ToList()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function ObterHistoricoLocalFichaPorVerba(
                                matricula As Integer,
                                contrato As Integer,
                                organograma As Integer,
                                inicio As Date,
                                fim As Date,
                                tabelaWork As String
         ) As List(Of HistFuncLocalAdicionalDTO)

        ' tabelaWork is placed into the SQL as a table name, so it is limited to letters, digits,
        ' underscore, #, dot and brackets. A null or empty name skips the check.
        If Not String.IsNullOrEmpty(tabelaWork) AndAlso Not Regex.IsMatch(tabelaWork, "^[A-Za-z0-9_#\.\[\]]+$") Then
            Throw New ArgumentException("Nome de tabela inválido.", NameOf(tabelaWork))
        End If

        Try
            ' The first branch (Tipo 1, Ordem 0) takes a single lotação from the work table as the
            ' main local. The second branch (Tipo 2, ordered by history Id) lists the additional
            ' locals that started by inicio and are either still open or cover fim. For example, a
            ' period that starts before inicio and ends after fim matches. ORDER BY 1, 2 puts the
            ' main local first, and UNION drops duplicate rows.
            Dim itens As IEnumerable(Of HistFuncLocalAdicionalDTO) = supEnumeraSQL(Of HistFuncLocalAdicionalDTO)(
                $"
 SELECT TOP 1
    1 AS Tipo,
    0 AS Ordem,
	LOT.cdLocal AS CodigoLocal, 
	LOC.dsLocalEstendido AS DescricaoLocal, 
	A.cdLotacao AS CodigoLotacao
from {tabelaWork} A
	INNER JOIN LOTACAO LOT ON LOT.cdLotacao = A.cdLotacao
	INNER JOIN LOCAL LOC ON LOC.cdLocal = LOT.cdLocal
WHERE A.cdMatricula = {matricula}
  and A.sqContrato = {contrato}

UNION

SELECT 
    2 AS Tipo,
    LA.Id AS Ordem,
	LOCAL.cdLocal AS CodigoLocal,
	LOCAL.dsLocalEstendido AS DescricaoLocal,
	LOT.cdLotacao AS CodigoLotacao
FROM HIST_FUNC_LOCAL_ADICIONAL LA
  INNER JOIN LOCAL ON LOCAL.cdLocal = LA.CdLocal
  INNER JOIN LOTACAO LOT ON LOT.cdLocal = LOCAL.cdLocal
WHERE LA.CdMatricula = {matricula}
  AND LA.SqContrato = {contrato}
  AND LOT.cdOrganograma = {organograma}
  AND '{inicio.ToString("yyyy-MM-dd")}' >= LA.DtInicio AND (LA.DtFim IS NULL OR '{fim.ToString("yyyy-MM-dd")}' BETWEEN LA.DtInicio AND  LA.DtFim)

ORDER BY 1, 2
",
            512,
            Me.Conexao
            )

            Return itens.ToList()
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
