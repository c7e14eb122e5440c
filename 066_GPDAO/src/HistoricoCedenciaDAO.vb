' Reads the cedência (assignment) history of an employee contract and checks how a leave motive is
' configured. CarregarMovimentos returns the HISTORICOCEDENCIA rows, each enriched with a place
' description and a flag for a matching leave record. GerarAfastamento looks the motive up through
' a recordset opened by funConsultaSQLEx and closed in Finally.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class HistoricoCedenciaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function CarregarMovimentos(matricula As String, contrato As Integer) As List(Of HistoricoCedenciaModel)
        ' COALESCE takes the internal Local description when cdLocalCedencia matches a Local row,
        ' and otherwise the external entity name. ExisteAfastamentoCedencia is 1 only when a
        ' HistoricoAfastamento row matches matrícula, contract, motive and exactly the same start
        ' and end dates. The matrícula text is parsed as Long with NumberStyles.Integer and the
        ' invariant culture. Surrounding spaces and a sign are accepted, but non-numeric text
        ' throws before any query runs.
        Dim sql As String = String.Format("
SELECT
    HC.UId,
    HC.cdMatricula,
    HC.sqContrato,
    HC.dtInicio,
    HC.dtFim,
    HC.cdLocalOrigem,
    HC.cdLocalCedencia,
    HC.cdEntidade,
    COALESCE(Local.dsLocal, EE.nmEntidade) AS DescricaoLocalCedencia,
    HC.inCedido,
    HC.inPagamento,
    HC.cdMatriculaEntidade,
    HC.sqContratoEntidade,
    HC.cdAfastamento,
    HC.dsObservacao,
    HC.CD_MATRICULA_ESOCIAL,
    HC.DT_ADMISSAO_ESOCIAL,
    HC.CD_CATEGORIA_ESOCIAL,
    CASE WHEN NOT HA.cdMatricula IS NULL
        THEN 1
        ELSE 0
    END AS ExisteAfastamentoCedencia
FROM HISTORICOCEDENCIA HC
    LEFT JOIN Local ON Local.cdLocal = HC.cdLocalCedencia
    LEFT JOIN EntidadeExterna EE ON EE.cdEntidade = HC.cdEntidade
    LEFT JOIN HistoricoAfastamento HA ON HA.cdMatricula = HC.cdMatricula
                                     AND HA.sqContrato = HC.sqContrato
                                     AND HA.cdMotivoAfastamento = HC.cdAfastamento
                                     AND HA.dtInicioAfastamento = HC.dtInicio
                                     AND HA.dtFimAfastamento = HC.dtFim
WHERE HC.cdMatricula = {0}
  AND HC.sqContrato = {1}
", Long.Parse(matricula, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture), contrato)

        Return supEnumeraSQL(Of HistoricoCedenciaModel)(sql, 512, Conexao).ToList

    End Function

    ''' <summary>
    ''' Returns True when no MotivoAfastamento row has this code with inMovimentoCedencia equal to
    ''' -1, since the recordset is then at EOF. It returns False when the motive carries that flag.
    ''' </summary>
    Public Function GerarAfastamento(motivoAfastamento As Integer) As Boolean
        Dim sqlMotivoAfastamento As String = String.Format("
SELECT
    CdAfastamento 
FROM MotivoAfastamento
WHERE CdAfastamento = {0}
  AND inMovimentoCedencia = -1", motivoAfastamento)
        Dim rsMotivo As DAORecordset = Nothing
        Try
            Call funConsultaSQLEx(sqlMotivoAfastamento, 512, Conexao, rsMotivo)
            Return rsMotivo.EOF
        Finally
            ' Finally closes the recordset both after the Return and when the query throws.
            rsMotivo.FecharRecordSet()
        End Try
    End Function
End Class
