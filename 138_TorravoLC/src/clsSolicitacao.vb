' Maps a row of the SOLICITACAO table for clsBaseDAO and adds two direct SQL writes run through
' clsSQL.Executa. The shared method deletes rows tied to a PROCESSOLICITATORIO record by its PKID.
' The instance method rewrites inStatus for rows matching a key built from the object's current
' property values, so those properties must be filled first. Seven of the fifteen properties also
' carry AttributeCampoLog.
Imports [AS].Comum
Imports System.Text

Public Class clsSolicitacao
    Inherits clsBaseDAO

    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property nrProcesso As Integer
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property cdTipoProcesso As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property dtAnoProcesso As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property cdDespesa As Integer
    <AttributeCampoGravaExclui()>
    Public Property nrRequisicao As Integer
    <AttributeCampoGravaExclui()>
    Public Property dtAnoExercicio As Short
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property vlReservado As Double
    <AttributeCampoGravaExclui()>
    Public Property cdAplicacao As Integer
    <AttributeCampoGravaExclui()>
    Public Property nrEmpenho As Integer
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property vlDespesa As Double
    <AttributeCampoLog(True, True)>
    <AttributeCampoGravaExclui()>
    Public Property dtSolicitacao As Date
    <AttributeCampoGravaExclui()>
    Public Property inStatus As Short
    <AttributeCampoGravaExclui()>
    Public Property cdFonteRecurso As Integer
    <AttributeCampoGravaExclui()>
    Public Property nrSolicitacao As Integer
    <AttributeCampoGravaExclui()>
    Public Property ID_PROCESSOLICITATORIO As Integer

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "SOLICITACAO"
        End Get
    End Property

    ''' <summary>
    ''' Rows are matched to the process through dtAnoProcesso, nrProcesso and cdTipoProcesso, not
    ''' through ID_PROCESSOLICITATORIO. Only rows that also have the given nrEmpenho and
    ''' dtAnoExercicio are deleted, so PKID 10 with empenho 3 removes only that process's empenho 3
    ''' rows for the given year.
    ''' </summary>
    Public Shared Sub ExcluiSolicitacaoEmpComplementar(pIdProcesso As Integer, pNrEmpenhoComplementar As Integer, pAnoExercicio As Short)
        Dim SQL As New StringBuilder(String.Empty)

        SQL.AppendLine(" DELETE S ")
        SQL.AppendLine(" FROM SOLICITACAO S")
        SQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL")
        SQL.AppendLine("    ON PL.dtAnoProcesso = S.dtAnoProcesso")
        SQL.AppendLine("   AND PL.nrProcesso = S.nrProcesso")
        SQL.AppendLine("   AND PL.cdTipoProcesso = S.cdTipoProcesso")
        SQL.AppendLine(String.Format(" WHERE PL.PKID = {0}", pIdProcesso))
        SQL.AppendLine(String.Format("   AND S.nrEmpenho = {0}", pNrEmpenhoComplementar))
        SQL.AppendLine(String.Format("   AND S.dtAnoExercicio = {0}", pAnoExercicio))

        clsSQL.Executa(SQL.ToString, 512)

    End Sub
    ''' <summary>
    ''' The WHERE clause uses nine key columns read from the auto-property backing fields, and
    ''' inStatus is the only column written. Values are formatted straight into the SQL text, so
    ''' each of these properties must hold the target row's values before the call.
    ''' </summary>
    Public Sub AtualizaMovimentoEstorno()
        Dim SQL As New StringBuilder(String.Empty)

        SQL.AppendLine(" UPDATE Solicitacao SET ")
        SQL.AppendLine(String.Format(" inStatus = {0} ", _inStatus))
        SQL.AppendLine(String.Format(" WHERE dtAnoProcesso = {0} ", _dtAnoProcesso))
        SQL.AppendLine(String.Format("   AND cdTipoProcesso = {0} ", _cdTipoProcesso))
        SQL.AppendLine(String.Format("   AND nrProcesso = {0} ", _nrProcesso))
        SQL.AppendLine(String.Format("   AND cdDespesa = {0} ", _cdDespesa))
        SQL.AppendLine(String.Format("   AND cdFonteRecurso = {0} ", _cdFonteRecurso))
        SQL.AppendLine(String.Format("   AND cdAplicacao = {0} ", _cdAplicacao))
        SQL.AppendLine(String.Format("   AND dtAnoExercicio = {0} ", _dtAnoExercicio))
        SQL.AppendLine(String.Format("   AND nrSolicitacao = {0} ", _nrSolicitacao))

        clsSQL.Executa(SQL.ToString, 512)

    End Sub

End Class
