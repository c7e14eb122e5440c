' Stores and reads a per-contest readiness flag in DORVOLIX_ConcursoPublico, checks a contest's
' latest linked event, and looks up a contest id by type and year. Each method builds its SQL with
' String.Format and runs it through the inherited supConsultaSQL or supExecutaSQL helpers on the
' shared Conexao connection. The three reading methods throw an exception carrying
' glbMensagemErroODBC when the helper reports failure, and close their recordset in a Finally
' block. The two writing methods return the helper's Boolean instead of throwing.
Imports SULibrary
Imports VBLibrary

Public Class ConcursoPublicoDORVOLIXDao
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' idConcurso has no declared type, so whatever the caller passes is formatted into the SQL as
    ''' its string form. A contest with no row yields False, the same as a stored false flag.
    ''' </summary>
    Public Function ProntoParaEnvioAoTCE(idConcurso) As Boolean
        Dim sql As String = String.Format("
SELECT 
    ProntoParaEnvioAoTce
FROM DORVOLIX_ConcursoPublico
WHERE IdConcursoPublico = {0}", idConcurso)

        Dim rs As DAORecordset = Nothing

        Try
            If Not supConsultaSQL(sql, 512, Conexao, rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not rs.EOF Then
                Return Convert.ToBoolean(rs("ProntoParaEnvioAoTce").Value)
            Else
                Return False
            End If
        Finally
            rs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Only the most recent event linked to the contest is examined (TOP 1 ordered by B.Data
    ''' descending), so an older matching event is ignored once a newer one exists.
    ''' </summary>
    Public Function VerificarSeFoiEnviadoAoTce(idConcurso As Integer) As Boolean
        Dim sql As String = String.Format("
SELECT TOP 1
	B.UIdCancelar,
	B.SituacaoUId
FROM DORVOLIX_EVENTOCONCURSO A
	INNER JOIN DORVOLIX_EVENTOS B ON B.UId = A.EventoUId
WHERE A.IdConcConcurso = {0}
ORDER BY B.Data DESC", idConcurso)

        Dim rs As DAORecordset = Nothing

        Try
            If Not supConsultaSQL(sql, 512, Conexao, rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not rs.EOF Then
                ' Both conditions must hold. A latest event with SituacaoUId 6 and a null
                ' UIdCancelar gives True. The same event with any UIdCancelar value, or with
                ' SituacaoUId 5, gives False.
                Return CBool(rs("SituacaoUId").Value = 6) AndAlso VB6VariantMethods.IsNull6(rs("UIdCancelar").Value)
            Else
                Return False
            End If
        Finally
            rs.Close()
        End Try
    End Function

    ''' <summary>
    ''' A single batch acts as an upsert: IF EXISTS picks UPDATE for an existing row, otherwise
    ''' INSERT. The Boolean is sent as 0 or 1 through Convert.ToInt32. idConcurso fills {0}, {2} and
    ''' {3}, and the flag fills {1} and {4}, so the argument order must follow the placeholders if
    ''' the SQL is edited.
    ''' </summary>
    Public Function GravarDORVOLIXConcursoPublico(idConcurso As Integer, prontoParaEnvioAoTce As Boolean) As Boolean
        Dim sql As String = String.Format("
IF EXISTS(SELECT TOP 1 1 
          FROM DORVOLIX_ConcursoPublico
          WHERE IdConcursoPublico = {0})
   UPDATE DORVOLIX_ConcursoPublico SET
        ProntoParaEnvioAoTce = {1}
   WHERE IdConcursoPublico = {2}
ELSE
   INSERT INTO DORVOLIX_ConcursoPublico(IdConcursoPublico, ProntoParaEnvioAoTce)
   VALUES(
      {3},
      {4}
   )
", idConcurso, Convert.ToInt32(prontoParaEnvioAoTce), idConcurso, idConcurso, Convert.ToInt32(prontoParaEnvioAoTce))

        ' A failed statement is reported only as False, not as an exception.
        If Not supExecutaSQL(sql, 512, Conexao) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' When no contest matches, Return Nothing in an Integer function yields 0, so callers see 0
    ''' for "not found". With several matches, only the first row read is returned, and without
    ''' ORDER BY the database decides which one that is.
    ''' </summary>
    Public Function ObterIdConcurso(tipoConcurso As Integer, numeroAno As Integer) As Integer
        Dim sql As String = String.Format("
SELECT
    ID
FROM CONC_CONCURSO
WHERE cdTipoConcurso = {0}
  AND cdNroAno = {1}
", tipoConcurso, numeroAno)

        Dim rs As DAORecordset = Nothing

        Try
            If Not supConsultaSQL(sql, 512, Conexao, rs) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not rs.EOF Then
                Return rs("ID").Value
            Else
                Return Nothing
            End If
        Finally
            rs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Like the upsert, failure comes back as False rather than an exception.
    ''' </summary>
    Public Function ExcluirDORVOLIXConcursoPublico(idConcurso) As Boolean
        Return supExecutaSQL(String.Format("
DELETE FROM DORVOLIX_ConcursoPublico
WHERE IdConcursoPublico = {0}", idConcurso), 512, Conexao)
    End Function

End Class
