' Queries HistoricoAfastamento for an employee identified by matricula and contract sequence. It
' offers existence checks and lookups by the five-part key of matricula, contract, motive, start
' and end date, plus the month's leave list with joined descriptions and vacation data. It also
' provides an overlap test, a count per motive, the observation text and print rows. All queries
' run on the BaseDAO connection; the second connection only supplies the database name that
' qualifies the eSocial and ProcessoAdmJud tables in ObterTodos. With no match, results come back
' as Nothing, String.Empty or False.
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUDBO

Public Class HistoricoAfastamentoDAO
    Inherits BaseDAO

    ''' <summary>
    ''' Never queried directly; ObterTodos only reads the DATABASE parameter of its Connect string.
    ''' </summary>
    Private ReadOnly _conexaoGpg As DAODatabase

    Public Sub New(conexaoBanco As DAODatabase, conexaoGpg As DAODatabase)
        MyBase.New(conexaoBanco)
        _conexaoGpg = conexaoGpg
    End Sub

    Public Function ExisteAfastamentoCedencia(matricula As Integer, contrato As Integer, motivoAfastamento As Integer, dataInicio As Date, dataFim As Date) As Boolean
		' This needs an exact match on all five values, so a leave whose end date differs by one
		' day is not found. Finally closes the recordset even when the read throws.
		Dim sql = $"
SELECT TOP 1 1
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND cdMotivoAfastamento = {motivoAfastamento}
  AND dtInicioAfastamento = '{dataInicio.ToSql}'
  AND dtFimAfastamento = '{dataFim.ToSql}'
"
		Dim rs As DAORecordset = Nothing

		Try
			funConsultaSQLEx(sql, 512, Conexao, rs)

            Return Not rs.EOF
        Finally
            rs.FecharRecordSet
        End Try

    End Function

    Public Function Obter(matricula As Integer, contrato As Integer, motivoAfastamento As Integer, dataInicio As Date, dataFim As Date) As HistoricoAfastamentoModel
		' Uses the same five-column key as ExisteAfastamentoCedencia. TOP 1 without ORDER BY
		' returns one unspecified row when several rows share the key.
		Dim sql = $"
SELECT TOP 1
    UId,
    cdCID,
    DtGravacao,
    CdMatricula,
    SqContrato,
    DtInicioAfastamento,
    DtFimAfastamento,
    CdMotivoAfastamento,
    dsObservacao,
    inParticipaSefip,
    cdEspecieBeneficioINSS,
    nrBeneficioINSS,
    DsObservacoes,
    tpAcidTransito,
    nmEmit,
    IdeOC,
    NrOC,
    UFOC,
    InfOnusRemun,
    inAfastConcomitante,
    nrProcJudBeneficio,
    tpProcessoJudBeneficio,
    codMotAfasteSocialAnt,
    inGerouBeneficio,
    UIdAfastamentoInterrupcaoFerias,
    AfastamentoParaInterrupcaoFerias,
    IndRemunCargo,
    CnpjMandElet
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND cdMotivoAfastamento = {motivoAfastamento}
  AND dtInicioAfastamento = '{dataInicio.ToSql}'
  AND dtFimAfastamento = '{dataFim.ToSql}'
"
		Return supEnumeraSQL(Of HistoricoAfastamentoModel)(sql, 512, Conexao).FirstOrDefault
	End Function

    Public Function ObterTodos(
                               matricula As Integer,
                               contrato As Integer,
                               dataReferencia As Date,
                               Optional considerarAfastamentosVencidos As Boolean = False) As List(Of HistoricoMovimentoAfastamentoViewModel)

        Dim nomeBanco As String

        ' The name read here is spliced as nomeBanco.dbo.table for eSocial_Motivo_Afastamento,
        ' eSocial_CAMPOITEM and ProcessoAdmJud. Those three joins therefore read the database
        ' named in the second connection's Connect string.
        nomeBanco = supRetornaParametro(_conexaoGpg.Connect, "DATABASE", "")

        ' The three interruption flags all test one thing: whether another HistoricoAfastamento
        ' row points back to this one through UIdAfastamentoInterrupcaoFerias. Cedido is 1 only
        ' when a HISTORICOCEDENCIA row has the same matricula, contract, start and end dates, with
        ' cdEntidade above 0 and inCedido 0. Concession dates come from the period reached via
        ' PERIODOCONCESSAOSEMREMUN when UIdAfastamentoInterrupcaoFerias is set; otherwise they
        ' come from the PERIODOCONCESSAO whose dtInterrupcao equals the leave start. A LEFT JOIN
        ' matching several rows repeats the leave once per match.
        Dim sql As String = $"
SELECT
    HA.UId,
    UPPER(LTRIM(RTRIM(HA.cdCID))) AS cdCID,
    HA.DtGravacao,
    HA.CdMatricula,
    HA.SqContrato,
    HA.DtInicioAfastamento,
    HA.DtFimAfastamento,
    HA.CdMotivoAfastamento,
    MotivoAfastamento.DsAfastamento AS DescricaoMotivoAfastamento,
    HA.dsObservacao,
    HA.inParticipaSefip,
    HA.cdEspecieBeneficioINSS,
    HA.nrBeneficioINSS,
    HA.DsObservacoes,
    HA.tpAcidTransito,
    HA.nmEmit,
    HA.IdeOC,
    HA.NrOC,
    HA.UFOC,
    HA.InfOnusRemun,
    HA.inAfastConcomitante,
    HA.nrProcJudBeneficio,
    HA.tpProcessoJudBeneficio,
    HA.codMotAfasteSocialAnt AS IdMotAfasteSocialAnt,
    HA.inGerouBeneficio,
    HA.UIdAfastamentoInterrupcaoFerias,
    HA.AfastamentoParaInterrupcaoFerias,
    CASE WHEN NOT MovAutomaticoRetorno.UId IS NULL
        THEN 1
        ELSE 0
    END AS InterrupcaoDeFerias,
    CASE WHEN NOT MovAutomaticoRetorno.UId IS NULL
        THEN 1
        ELSE 0
    END AS InterrupcaoDeFeriasAplicada,
    CASE WHEN NOT MovAutomaticoRetorno.UId IS NULL
        THEN 1
        ELSE 0
    END AS PossuiRetornoAutomaticoDeInterrupcaoDeFerias,
    MotivoAfastamento.codMotAfast_eSocial AS IdMotivoAfastamentoeSocial,
    eSocialMotAfast.CD_MOTIVO_AFASTAMENTO AS CodMotivoAfastamentoeSocial,    
    CASE WHEN NOT HC.UId IS NULL
        THEN 1
        ELSE 0
    END AS Cedido,
    CI.CD_ITEM AS ESocialCampoItemCdItem,
    BINSS.dsEspecieBeneficioINSS,
    PROCJUD.nrProcesso AS NrProcessoJudBeneficio,
    1 AS InOrigemBancoDados,
    CASE WHEN NOT HA.UIdAfastamentoInterrupcaoFerias IS NULL
        THEN PCInterrFerias.DtInicioConcessao
        ELSE PC.DtInicioConcessao
    END AS DtInicioConcessaoFerias,
    CASE WHEN NOT HA.UIdAfastamentoInterrupcaoFerias IS NULL
        THEN PCInterrFerias.DtFimConcessao
        ELSE PC.DtFimConcessao 
    END AS DtFimConcessaoFerias,
    PCInterrFerias.DtInterrupcao AS DataInterrupcaoFerias,
    HA.IndRemunCargo,
    HA.CnpjMandElet
FROM HistoricoAfastamento HA
    INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = HA.CdMatricula AND FUNC.sqContrato = HA.SqContrato
    INNER JOIN MotivoAfastamento ON MotivoAfastamento.cdAfastamento = HA.cdMotivoAfastamento
    LEFT JOIN {nomeBanco}.dbo.eSocial_Motivo_Afastamento eSocialMotAfast ON eSocialMotAfast.PKID = MotivoAfastamento.codMotAfast_eSocial
    LEFT JOIN HISTORICOCEDENCIA HC ON HC.cdMatricula = HA.CdMatricula 
                                  AND HC.SqContrato = HA.SqContrato
                                  AND HC.dtInicio = HA.DtInicioAfastamento
                                  AND HC.dtFim = HA.DtFimAfastamento
                                  AND HC.cdEntidade > 0
                                  AND HC.inCedido = 0
    LEFT JOIN {nomeBanco}.dbo.eSocial_CAMPOITEM CI ON CI.ID = HA.InfOnusRemun
    LEFT JOIN TipoEspecieBeneficioINSS BINSS ON BINSS.cdEspecieBeneficioINSS = HA.cdEspecieBeneficioINSS
    LEFT JOIN {nomeBanco}.dbo.ProcessoAdmJud PROCJUD ON PROCJUD.ID = nrProcJudBeneficio
    LEFT JOIN PERIODOCONCESSAO PC ON PC.CdMatricula = HA.CdMatricula
                                 AND PC.SqContrato = HA.SqContrato
                                 AND PC.dtInterrupcao = HA.DtInicioAfastamento
    LEFT JOIN HistoricoAfastamento MovAutomaticoRetorno ON MovAutomaticoRetorno.UIdAfastamentoInterrupcaoFerias = HA.UId
    LEFT JOIN PERIODOCONCESSAOSEMREMUN PCSR ON PCSR.CdMatricula = HA.cdMatricula
                                           AND PCSR.sqContrato = HA.sqContrato
                                           AND PCSR.dtInicio = HA.DtInicioAfastamento
                                           AND PCSR.dtFim = HA.DtFimAfastamento
                                           AND PCSR.cdAfastamento = HA.CdMotivoAfastamento
    LEFT JOIN PeriodoConcessao PCInterrFerias ON PCInterrFerias.cdMatricula = HA.cdMatricula
                                             AND PCInterrFerias.sqContrato = HA.sqContrato
                                             AND PCInterrFerias.nrPeriodo = PCSR.nrPeriodo
WHERE HA.cdMatricula = {matricula}
  AND HA.sqContrato = {contrato}
"

        ' Keeps leaves that start or end within the reference month, have no end, or end after
        ' that month. For a reference in March, a leave from January to April stays, one from
        ' January to February is dropped, and one from April to May also stays because it ends
        ' after March's last day.
        If Not considerarAfastamentosVencidos Then
            sql &= $"
  AND (HA.dtInicioAfastamento BETWEEN '{dataReferencia.PrimeiroDiaDoMes.ToSql}' AND '{dataReferencia.UltimoDiaDoMes.ToSql}'
    OR HA.dtFimAfastamento BETWEEN '{dataReferencia.PrimeiroDiaDoMes.ToSql}' AND '{dataReferencia.UltimoDiaDoMes.ToSql}'
    OR HA.dtFimAfastamento IS NULL
    OR HA.dtFimAfastamento > '{dataReferencia.UltimoDiaDoMes.ToSql}')"
        End If

        ' Appended after the optional filter so that ordering by start date always closes the
        ' statement.
        sql &= "ORDER BY HA.DtInicioAfastamento"


        Return supEnumeraSQL(Of HistoricoMovimentoAfastamentoViewModel)(sql, 512, Conexao).ToList
    End Function

    ''' <summary>
    ''' Only UId is selected for the five-part key, so the other model properties are left unfilled.
    ''' </summary>
    Public Function ObterUId(matricula As Integer, contrato As Integer, motivoAfastamento As Integer, dataInicio As Date, dataFim As Date) As HistoricoAfastamentoModel
        Dim sql = $"
SELECT TOP 1
    UId
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND cdMotivoAfastamento = {motivoAfastamento}
  AND dtInicioAfastamento = '{dataInicio.ToSql}'
  AND dtFimAfastamento = '{dataFim.ToSql}'
"
        Return supEnumeraSQL(Of HistoricoAfastamentoModel)(sql, 512, Conexao).FirstOrDefault
    End Function

    Public Function FuncionarioEstaAfastadoNoPeriodo(
                                                     matricula As Integer,
                                                     contrato As Integer,
                                                     dataInicio As Date,
                                                     dataFim As Date,
                                                     motivoAfastamento As Integer,
                                                     dataInicioLeitura As Date,
                                                     dataFimLeitura As Date) As Boolean

        ' Matches a leave whose start or end date falls inside dataInicio to dataFim, with both
        ' ends inclusive.
        Dim sql As String = $"
SELECT TOP 1 
    dtInicioAfastamento,
    dtFimAfastamento
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND sqContrato = {contrato}
  AND (dtinicioafastamento between '{dataInicio.ToSql}' AND '{dataFim.ToSql}'
       OR dtfimafastamento between '{dataInicio.ToSql}' AND '{dataFim.ToSql}')"

        ' This runs only when IsValid holds for both read dates. The three <> tests are joined by
        ' AND, so a row is skipped if it shares any one of motive, start or end with the leave
        ' being read; a row with the same motive but other dates is skipped too.
        If dataInicioLeitura.IsValid() And dataFimLeitura.IsValid Then
            sql &= $" and (CdMotivoAfastamento <> {motivoAfastamento}
                      and dtinicioafastamento <> '{dataInicioLeitura.ToSql}'
                      and dtfimafastamento <> '{dataFimLeitura.ToSql}')"
        End If

        Dim rs As DAORecordset = Nothing

        Try
            funConsultaSQLEx(sql, 512, Conexao, rs)

            If Not rs.EOF Then
                ' The found row counts as an overlap unless its start and end equal dataInicio and
                ' dataFim exactly. In that case it is taken as the same period and False is
                ' returned; no row at all also gives False.
                Return Not ((rs("dtInicioAfastamento").Value = dataInicio) And (rs("dtFimAfastamento").Value = dataFim))
            End If

            Return False
        Finally
            rs.FecharRecordSet
        End Try
    End Function

    ''' <summary>
    ''' contrato is a Short here, unlike the Integer used by the other methods.
    ''' </summary>
    Public Function QuantidadeOcorrenciasAfastamentosMotivo(matricula As Integer, contrato As Short, motivoAfastamento As Integer) As Integer
        Dim sql As String = $"
SELECT
    COUNT(cdMotivoAfastamento) as Total
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND SqContrato = {contrato}
  AND cdMotivoAfastamento = {motivoAfastamento}
"

        ' COUNT always yields one row, so Total is read without an EOF check, and zero occurrences
        ' gives 0. The recordset is opened before the Try, so Finally covers only the read.
        Dim rs As DAORecordset = Conexao.ConsultarSql(sql)

        Try
            Return CInt(rs("Total").Value)
        Finally
            rs.FecharRecordSet
        End Try
    End Function

    Public Function ObterObservacao(matricula As Integer,
                                    contrato As Integer,
                                    dataInicioAfastamento As Date) As String
        ' There is no motive filter: any leave of the contract starting on that date supplies
        ' dsObservacao, and no such leave gives String.Empty.
        Dim sql As String = $"
SELECT
    dsObservacao
FROM HistoricoAfastamento
WHERE cdMatricula = {matricula}
  AND SqContrato = {contrato}
  AND DtInicioAfastamento = '{dataInicioAfastamento.ToSql}'"

        Dim rs As DAORecordset = Conexao.ConsultarSql(sql)

        Try
            If Not rs.EOF Then
                Return CStr(rs("DsObservacao").Value)
            End If

            Return String.Empty

        Finally
            rs.FecharRecordSet
        End Try
    End Function

    Public Function ObterAfastamentoImpressao(UId As Guid) As HistoricoMovimentoAfastamentoImpressaoViewModel
        ' The Guid is spliced in its default hyphenated form inside quotes. Because of the inner
        ' joins, a leave missing its employee, person or motive row yields Nothing.
        Dim sql As String = $"
SELECT
    P.Nmfuncionario,
    FUNC.cdMatricula,
    FUNC.sqContrato,
    HA.dtInicioAfastamento,
    HA.dtFimAfastamento,
    HA.cdMotivoAfastamento,
    MA.dsAfastamento
FROM Funcionario FUNC
    INNER JOIN HistoricoAfastamento HA ON HA.cdMatricula = FUNC.cdMatricula
                                      AND HA.sqContrato = FUNC.sqContrato
    INNER JOIN Pessoa P ON P.CdPessoa = FUNC.CdPessoa
    INNER JOIN MotivoAfastamento MA ON MA.cdAfastamento = HA.cdMotivoAfastamento
WHERE HA.UId = '{UId}'"

        Return supEnumeraSQL(Of HistoricoMovimentoAfastamentoImpressaoViewModel)(sql, 512, Conexao).FirstOrDefault
    End Function

    Public Function ObterAfastamentosImpressao(matricula As Integer,
                                               contrato As Integer) As List(Of HistoricoMovimentoAfastamentoImpressaoViewModel)
        ' Returns the same columns as ObterAfastamentoImpressao for every leave of the contract,
        ' newest start date first.
        Dim sql As String = $"
SELECT
    P.Nmfuncionario,
    FUNC.cdMatricula,
    FUNC.sqContrato,
    HA.dtInicioAfastamento,
    HA.dtFimAfastamento,
    HA.cdMotivoAfastamento,
    MA.dsAfastamento
FROM Funcionario FUNC
    INNER JOIN HistoricoAfastamento HA ON HA.cdMatricula = FUNC.cdMatricula
                                      AND HA.sqContrato = FUNC.sqContrato
    INNER JOIN Pessoa P ON P.CdPessoa = FUNC.CdPessoa
    INNER JOIN MotivoAfastamento MA ON MA.cdAfastamento = HA.cdMotivoAfastamento
WHERE FUNC.cdMatricula = {matricula}
  AND FUNC.sqContrato = {contrato}
ORDER BY HA.dtInicioAfastamento DESC
"

        Return supEnumeraSQL(Of HistoricoMovimentoAfastamentoImpressaoViewModel)(sql, 512, Conexao).ToList
    End Function

End Class
