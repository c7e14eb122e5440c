' Reads settings of absence reasons from the MotivoAfastamento and MotivoAfastamentoIntervalo
' tables, one query per call, keyed by the reason code cdAfastamento or by a pay item code. Each
' class hands its DAODatabase to BaseDAO, and every method queries through the inherited Conexao.
' Scalar lookups open a DAORecordset, read at most the first row and close it in a Finally block,
' so the recordset is released on every return and on errors. Lookups that return models go
' through supEnumeraSQL instead. A missing row never raises here; it yields an empty string, zero,
' False, Ambos or Nothing.
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio.Enums

''' <summary>
''' Single-table lookups on MotivoAfastamento; every method filters by cdAfastamento except
''' ProrrogamLicencaMaternidade, which filters by a flag.
''' </summary>
Public Class MotivoAfastamentoDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterDescricao(motivoAfastamento As Integer) As String
        Dim sql = String.Format("
SELECT
    dsAfastamento
FROM MotivoAfastamento
WHERE cdAfastamento = {0}", motivoAfastamento)

        Dim rsMotivoAfastamento As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsMotivoAfastamento.EOF) Then
                Return rsMotivoAfastamento("dsAfastamento").Value
            End If

            Return String.Empty
        Finally
            rsMotivoAfastamento.FecharRecordSet()
        End Try
    End Function

    Public Function ProrrogamLicencaMaternidade() As List(Of MotivoAfastamentoModel)
        ' Only cdAfastamento is selected, so each model carries just the code of a reason whose
        ' InProrrogaMaternidade equals 1, and its other properties are not filled by this query.
        ' The list is empty when no reason has the flag.
        Return supEnumeraSQL(Of MotivoAfastamentoModel)("
SELECT
    cdAfastamento
FROM MotivoAfastamento
WHERE InProrrogaMaternidade = 1
", 512, Me.Conexao).ToList
    End Function

    Public Function ObterNrDiasReincidenciaAfastamento(motivoAfastamento As Integer) As Integer
        Dim sql = String.Format("
SELECT
    nrDiasReincidenciaAfast
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
", motivoAfastamento)

        Dim rsMotivoAfastamento As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsMotivoAfastamento.EOF) Then
                Return rsMotivoAfastamento("nrDiasReincidenciaAfast").Value
            End If

            ' Zero doubles as the not-found value, so a missing code looks the same as a stored
            ' value of zero.
            Return 0
        Finally
            rsMotivoAfastamento.FecharRecordSet()
        End Try
    End Function

    Public Function ObterNrOcorrenciasEAcao(motivoAfastamento As Integer) As MotivoAfastamentoModel
        Dim sql = String.Format("
SELECT
    nrOcorrencias,
    inAcaoOcorrencias
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
", motivoAfastamento)

        ' Only nrOcorrencias and inAcaoOcorrencias are filled, and FirstOrDefault gives Nothing
        ' for an unknown code, so check for Nothing before reading them.
        Return supEnumeraSQL(Of MotivoAfastamentoModel)(sql, 512, Me.Conexao).FirstOrDefault()
    End Function

    Public Function ObterIdMotivoAfastamentoESocial(motivoAfastamento As Integer) As Integer
        Dim sql = String.Format("
SELECT
    codMotAfast_eSocial
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
", motivoAfastamento)

        Dim rsMotivoAfastamento As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsMotivoAfastamento.EOF) Then
                Return rsMotivoAfastamento("codMotAfast_eSocial").Value
            End If

            Return 0
        Finally
            rsMotivoAfastamento.FecharRecordSet()
        End Try
    End Function

    Public Function ParticipaSefip(motivoAfastamento As Integer) As Boolean
        Dim sql = String.Format("
SELECT
    inParticipaSEFIP
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
", motivoAfastamento)

        Dim rsSefip As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsSefip.EOF) Then
                ' Convert.ToBoolean maps any nonzero stored value to True and zero to False.
                Return Convert.ToBoolean(rsSefip("inParticipaSEFIP").Value)
            End If

            Return False
        Finally
            rsSefip.FecharRecordSet()
        End Try
    End Function

    Public Function EhMovimentoCedencia(motivoAfastamento As Integer) As Boolean
        Dim sql = String.Format("
SELECT
    inMovimentoCedencia
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
  AND inMovimentoCedencia = -1
", motivoAfastamento)

        Dim rsMovimentoCedencia As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            ' The flag test sits in the WHERE clause, so the answer is whether a row exists. Only
            ' a stored value of exactly -1 gives True; an unknown code or any other value gives
            ' False.
            Return (Not rsMovimentoCedencia.EOF)
        Finally
            rsMovimentoCedencia.FecharRecordSet()
        End Try
    End Function

    Public Function Sexo(motivoAfastamento As Integer) As MotivoAfastamentoSexo
        Dim sql = String.Format("
SELECT
    inSexo
FROM MotivoAfastamento
WHERE cdAfastamento = {0}
", motivoAfastamento)

        Dim rsSexo As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsSexo.EOF) Then
                ' ToUpper makes the match case-insensitive, so "f" and "F" both give Feminino. Any
                ' other value, and a code with no row, give Ambos.
                Select Case CStr(rsSexo("inSexo").Value).ToUpper
                    Case "M"
                        Return MotivoAfastamentoSexo.Masculino
                    Case "F"
                        Return MotivoAfastamentoSexo.Feminino
                    Case Else
                        Return MotivoAfastamentoSexo.Ambos
                End Select
            Else
                Return MotivoAfastamentoSexo.Ambos
            End If
        Finally
            rsSexo.FecharRecordSet()
        End Try
    End Function

End Class

Public Class MotivoAfastamentoIntervaloDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function ObterCodigoMotivoAfastamentoLicencaMaternidade(verbaLicencaMaternidade As Integer) As Integer
        Dim sql = String.Format("
SELECT
    cdAfastamento
FROM MotivoAfastamentoIntervalo
WHERE cdVerbaHorasDia = {0}
", verbaLicencaMaternidade)

        Dim rsMotivoAfastamento As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            ' Only the first row returned is read, and the query has no ORDER BY to choose among
            ' several intervals that share the pay item code. Returns 0 when none match.
            If (Not rsMotivoAfastamento.EOF) Then
                Return rsMotivoAfastamento("cdAfastamento").Value
            Else
                Return 0
            End If
        Finally
            rsMotivoAfastamento.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Only the interval with sqIntervalo = 1 counts; its nrDiasAte is returned, or 0 when the
    ''' reason has no such interval.
    ''' </summary>
    Public Function ObterNrDiasAteIntervalo1(codigoMotivoAfastamento As Integer) As Integer
        Dim sql = String.Format("
SELECT
    nrDiasAte
FROM MOTIVOAFASTAMENTOINTERVALO
WHERE cdAfastamento = {0}
  AND sqIntervalo = 1", codigoMotivoAfastamento)
        Dim rsIntervalo As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsIntervalo.EOF) Then
                Return rsIntervalo("nrDiasAte").Value
            End If

            Return 0
        Finally
            rsIntervalo.FecharRecordSet()
        End Try
    End Function

    Public Function ObterAfastamentoIntervalosO3P3(motivoAfastamento As Integer) As String
        Dim sql = String.Format("
SELECT
    cdFGTS
FROM MotivoAfastamento ma
  INNER JOIN MotivoAfastamentoIntervalo mai ON ma.cdAfastamento = mai.cdAfastamento
WHERE ma.cdAfastamento = {0}
  AND mai.cdFGTS IN ('O3', 'P3')
", motivoAfastamento)

        Dim rsAfastamentoIntervalo As DAORecordset = Conexao.ConsultarSql(sql)
        Try
            If (Not rsAfastamentoIntervalo.EOF) Then
                ' The IN filter limits matches to 'O3' and 'P3', and UCase normalises the stored
                ' code for comparison. When both appear among the reason's intervals, the first
                ' row returned wins; an empty string means neither is present.
                Return UCase(rsAfastamentoIntervalo("cdFGTS").Value)
            Else
                Return String.Empty
            End If
        Finally
            rsAfastamentoIntervalo.FecharRecordSet()
        End Try
    End Function
End Class
