' Gathers shared helpers for SUSPENSAO_PROCESSO: most return SQL text for the caller to run, and
' CarregaSuspensao returns a clsDAO_SUSPENSAO_PROCESSO loaded by CODIGO. Suspension periods are
' tested by comparing DATA_SUSPENSAO and DATA_RETOMADA against a reference date, with a blank or
' NULL resumption meaning the suspension is still open.
Imports System.Text
Imports [AS].Comum

Public Class clsSuspensaoProcessoRepository

    Public Shared Function RetornaSQLCarregaComboMotivo() As String
        Dim sb As New StringBuilder()

        sb.Append("SELECT ID, DESCRICAO FROM MOTIVO_RETOMADA")

        Return sb.ToString()
    End Function

    Public Shared Function MontaSQLConsultaF2Codigo(ByVal idProcesso As Integer) As String
        Dim sb As New StringBuilder()

        sb.Append(" SELECT CODIGO, DATA_SUSPENSAO, DATA_RETOMADA FROM SUSPENSAO_PROCESSO ")
        sb.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", idProcesso))

        Return sb.ToString()
    End Function

    Public Shared Function CarregaSuspensao(ByVal codigo As Integer) As clsDAO_SUSPENSAO_PROCESSO
        ' A codigo of 0 is reported through LancaMsgInterrupcao before any load is attempted.
        If codigo = 0 Then
            modTrataErrosCompat.LancaMsgInterrupcao("Chamada do método sem código da suspensão válido.", Nothing)
        End If

        Dim suspensaoProcesso As New clsDAO_SUSPENSAO_PROCESSO()
        suspensaoProcesso.InicializaPorCodigo(codigo)

        Return suspensaoProcesso
    End Function

    ''' <summary>
    ''' Finds other suspensions of the same process that start strictly after dataReferencia;
    ''' excluding codigoSuspensao keeps the record being checked from matching itself.
    ''' </summary>
    Public Shared Function RetornaSQLExisteSuspensaoPosterior(ByVal idProcesso As Integer, ByVal dataReferencia As DateTime, ByVal codigoSuspensao As Integer) As String
        Dim sb As New StringBuilder()

        sb.Append(" SELECT ID, CODIGO FROM SUSPENSAO_PROCESSO ")
        sb.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", idProcesso))
        sb.AppendLine(String.Format(" AND DATA_SUSPENSAO > {0}", clsSQL.DataToSQL(dataReferencia)))
        sb.AppendLine(String.Format(" AND CODIGO <> {0}", codigoSuspensao))

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Yields 1 on an empty table and 8 when the highest CODIGO is 7.
    ''' </summary>
    Public Shared Function RetornaSQLProximoCodigo() As String
        Dim sb As New StringBuilder()

        sb.Append(" SELECT COALESCE(MAX(CODIGO), 0) + 1 FROM SUSPENSAO_PROCESSO ")

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Resolves the process PKID from year and number through clsProcessoLicitatorioReduzido, then
    ''' delegates to the ID-based overload.
    ''' </summary>
    Public Shared Function RetornaSQLProcessoEstaSuspenso(dataReferencia As DateTime, dtAnoProcesso As Short, nrProcesso As Integer) As String
        Dim processo As clsProcessoLicitatorioReduzido

        processo = New clsProcessoLicitatorioReduzido(dtAnoProcesso, nrProcesso)

        Return RetornaSQLProcessoEstaSuspenso(dataReferencia, processo.PKID)
    End Function

    ''' <summary>
    ''' Both bounds are inclusive: for a suspension on the 10th resumed on the 20th, a reference
    ''' date of the 20th counts as suspended and the 21st does not. TOP 1 only tells whether any
    ''' such suspension exists.
    ''' </summary>
    Public Shared Function RetornaSQLProcessoEstaSuspenso(dataReferencia As DateTime, idProcesso As Integer) As String
        Dim sql As New StringBuilder

        sql.Append(" SELECT TOP 1 S.CODIGO")
        sql.Append(" FROM SUSPENSAO_PROCESSO S")
        sql.AppendFormat(" WHERE S.ID_PROCESSOLICITATORIO = {0}", idProcesso)
        sql.AppendFormat(" 	AND S.DATA_SUSPENSAO <= {0}", clsSQL.DataToSQL(dataReferencia))
        sql.Append(" 	AND ((S.DATA_RETOMADA = '' OR S.DATA_RETOMADA IS NULL)")
        sql.AppendFormat(" 		OR S.DATA_RETOMADA >= {0})", clsSQL.DataToSQL(dataReferencia))

        Return sql.ToString
    End Function

    Public Shared Function RetornaSQLProcessoPossuiSuspensao(idProcesso As Integer) As String
        Dim sql As New StringBuilder

        sql.Append(" SELECT TOP 1 S.CODIGO")
        sql.Append(" FROM SUSPENSAO_PROCESSO S")
        sql.AppendFormat(" WHERE S.ID_PROCESSOLICITATORIO = {0}", idProcesso)

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Unlike RetornaSQLExisteSuspensaoPosterior, the start bound is inclusive and only suspensions
    ''' with a resumption date count; descending order makes TOP 1 the latest-starting one.
    ''' </summary>
    Public Shared Function RetornaSQLExisteSuspensaoPosteriorComRetomada(idProcesso As Integer, dataReferencia As Date) As String
        Dim sql As New StringBuilder

        sql.Append(" SELECT TOP 1 S.CODIGO, S.DATA_RETOMADA")
        sql.Append(" FROM SUSPENSAO_PROCESSO S")
        sql.AppendFormat(" WHERE S.ID_PROCESSOLICITATORIO = {0}", idProcesso)
        sql.AppendFormat(" 	AND S.DATA_SUSPENSAO >= {0}", clsSQL.DataToSQL(dataReferencia))
        sql.Append(" 	    AND (S.DATA_RETOMADA <> '' AND NOT S.DATA_RETOMADA IS NULL)")
        sql.Append("  ORDER BY S.DATA_SUSPENSAO DESC")

        Return sql.ToString
    End Function

    Public Shared Function retornaSQLSuspensoesProcesso(idProcesso As Integer) As String
        Dim sql As New StringBuilder

        sql.Append(" SELECT S.ID, S.CODIGO")
        sql.Append(" FROM SUSPENSAO_PROCESSO S")
        sql.AppendFormat(" WHERE S.ID_PROCESSOLICITATORIO = {0}", idProcesso)
        sql.Append(" ORDER BY S.ID DESC")

        Return sql.ToString
    End Function
End Class
