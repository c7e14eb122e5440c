' Reads, inserts and updates rows of the BaseEncargos table through a DAODatabase passed to the
' constructor, building each statement as interpolated SQL text. Obter, Incluir and Modificar
' share one eight-column key: person, encargo date, tpCalculo, sqHabilitacao, matricula, contract,
' verba and competência date. A row written by Incluir is therefore found again by Obter and
' changed by Modificar. Dates are spliced as #MM/dd/yyyy# literals, month first.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports GP.Dominio.DataModels

Public Class BaseEncargoDAO

    ''' <summary>
    ''' This class does not inherit BaseDAO, unlike the other DAOs here, and keeps its own
    ''' connection for every statement.
    ''' </summary>
    Private ReadOnly _conexao As DAODatabase

    Public Sub New(conexao As DAODatabase)
        _conexao = conexao
    End Sub

    Public Function Obter(
        cdPessoa As Integer,
        dtEncargo As Date,
        tpCalculo As Integer,
        sqHabilitacao As Integer,
        CdMatricula As Integer,
        SqContrato As Integer,
        CdVerba As Integer,
        dtCompetencia As Date) As BaseEncargoModel

        ' All eight key columns must match. TOP 1 limits the result, and FirstOrDefault returns
        ' Nothing when no row matches.
        Dim sql As String = $"
Select TOP 1 * from BaseEncargos
Where cdPessoa = {cdPessoa}
  and dtEncargo = #{dtEncargo.ToString("MM/dd/yyyy")}#
  and tpCalculo = {tpCalculo}
  and sqHabilitacao = {sqHabilitacao}
  and CdMatricula = {CdMatricula}
  and SqContrato = {SqContrato}
  and CdVerba = {CdVerba}
  and dtCompetencia = #{dtCompetencia.ToString("MM/dd/yyyy")}#"

        Try
            Return supEnumeraSQL(Of BaseEncargoModel)(sql, 0, _conexao).FirstOrDefault

        Catch ex As Exception

            ' The Catch only rethrows with Throw, so any exception from the query reaches the
            ' caller with its original stack trace.
            Throw

        End Try

    End Function

    Public Sub Incluir(liquido As BaseEncargoModel)

        Dim sql As String

        Try
            With liquido

                ' vlEncargo is converted to Double and passed through
                ' supConverteNumeroFormatoAmericano before being spliced in; the other values use
                ' their default string form.
                sql = $"
INSERT INTO BaseEncargos (
    cdPessoa,
    dtEncargo,
    tpCalculo,
    sqHabilitacao,
    CdMatricula,
    SqContrato,
    CdVerba,
    dtCompetencia,
    vlEncargo,
    cdTipoVerba)
VALUES (
    {.cdPessoa},
    #{ .dtEncargo.ToString("MM/dd/yyyy")}#,
    {.tpCalculo},
    {.sqHabilitacao},
    {.CdMatricula},
    {.SqContrato},
    {.CdVerba},
    #{ .dtCompetencia.ToString("MM/dd/yyyy")}#,
    {supConverteNumeroFormatoAmericano(CType(.vlEncargo, Double))},
    {.cdTipoVerba})"


            End With

            ' A False result from supExecutaSQL becomes an exception carrying the module-level
            ' message glbMensagemErroODBC.
            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(modSUSQL.glbMensagemErroODBC)
            End If

        Catch ex As Exception

            Throw

        End Try

    End Sub

    Public Sub Modificar(liquido As BaseEncargoModel)

        Dim sql As String

        Try
            With liquido

                ' Only vlEncargo and cdTipoVerba are set. The WHERE uses the same eight key
                ' columns as Obter, so the key itself cannot be changed through this method.
                sql = $"
Update BaseEncargos set
    vlEncargo = {supConverteNumeroFormatoAmericano(CType(.vlEncargo, Double))},
    cdTipoVerba = {.cdTipoVerba}
Where cdPessoa = {.cdPessoa}
  and dtEncargo = #{ .dtEncargo.ToString("MM/dd/yyyy")}#
  and tpCalculo = {.tpCalculo}
  and sqHabilitacao = {.sqHabilitacao}
  and CdMatricula = {.CdMatricula}
  and SqContrato = {.SqContrato}
  and CdVerba = {.CdVerba}
  and dtCompetencia = #{ .dtCompetencia.ToString("MM/dd/yyyy")}#"


            End With


            If Not supExecutaSQL(sql, 0, _conexao) Then
                Throw New Exception(modSUSQL.glbMensagemErroODBC)
            End If

        Catch ex As Exception

            Throw

        End Try

    End Sub

End Class
