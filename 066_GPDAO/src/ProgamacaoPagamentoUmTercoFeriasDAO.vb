' Lists PERIODOCONCESSAO rows whose DtInicioConcessao falls in a date range, whose situation is
' not 'F', and whose vlPercTercoFerias is zero or null. Each row also carries the acquisition
' period end, the person's name and any payment date in PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS.
' Both methods build the same join. ObterDadosRelatorio copies the rows into a clsContainer, while
' ObterInformacoesParaParametrizacao also selects the parametrization Id and returns the mapped
' models.
Imports SULibrary
Imports GP.Dominio

Public Class ProgamacaoPagamentoUmTercoFeriasDAO
    Inherits BaseDAO

    Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' A cdMatricula and sqContrato of 0 mean no contract filter.
    ''' </summary>
    Public Function ObterDadosRelatorio(dataInicio As Date, dataFim As Date, Optional cdMatricula As Integer = 0, Optional sqContrato As Integer = 0) As clsContainer
        Try
            Dim comandoSql As String = $"SELECT
            PC.CdMatricula,
            PC.SqContrato,
            PEFI.nmPessoa,
            PC.NrPeriodo,
            PC.DtInicioPeriodo,
	        PA.DtFimPeriodo,
            PC.DtInicioConcessao,
            PC.DtFimConcessao,
            PPTF.DtPagamento,
            FUNC.CdPessoa
        FROM
            PERIODOCONCESSAO AS PC
	        INNER JOIN PERIODOAQUISICAO AS PA ON(
		        PA.CdMatricula = PC.CdMatricula
		        AND PA.SqContrato = PC.SqContrato
		        AND PA.NrPeriodo = PC.NrPeriodo
		        AND PA.DtInicioPeriodo = PC.DtInicioPeriodo
	        )
            INNER JOIN FUNCIONARIO AS FUNC ON (
                FUNC.cdMatricula = PC.CdMatricula
                AND FUNC.SqContrato = PC.SqContrato
            )
            INNER JOIN PESSOA AS PEFI ON (PEFI.CdPessoa = FUNC.CdPessoa)
            LEFT JOIN PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS PPTF ON (
                PPTF.CdMatricula = PC.CdMatricula
                AND PPTF.SqContrato = PC.SqContrato
                AND PPTF.NrPeriodo = PC.NrPeriodo
                AND PPTF.DtInicioPeriodo = PC.DtInicioPeriodo
                AND PPTF.DtInicioConcessao = PC.DtInicioConcessao
            )
        WHERE
            PC.DtInicioConcessao BETWEEN  '{dataInicio.ToString("yyyy-MM-dd")}' AND '{dataFim.ToString("yyyy-MM-dd")}'
            AND InSituacaoConcessao <> 'F'
            AND (PC.vlPercTercoFerias = 0 OR  PC.vlPercTercoFerias IS NULL)"

            ' The filter is added only when both values are non-zero. Passing just one of them
            ' lists every contract in the range.
            If cdMatricula <> 0 And sqContrato <> 0 Then
                comandoSql &= $"
                And PC.CdMatricula = {cdMatricula} 
                And PC.SqContrato = {sqContrato}"
            End If

            ' Sorting by matricula and contract keeps each contract's rows together, and
            ' QuerbraMatSeq below is built from the same two values.
            comandoSql &= " ORDER BY PC.CdMatricula, PC.SqContrato"

            Dim dadosPessoais As List(Of Dominio.ProgamacaoPagamentoUmTercoFeriasViewModel)
            ' ToList runs the query once, before the container is filled.
            dadosPessoais = supEnumeraSQL(Of Dominio.ProgamacaoPagamentoUmTercoFeriasViewModel)(comandoSql, Import.MINIMA, Conexao).ToList

            Dim resultado As New clsContainer

            For Each dado As Dominio.ProgamacaoPagamentoUmTercoFeriasViewModel In dadosPessoais
                ' Each model becomes one record in resultado.
                resultado.Insert

                resultado.Fields("cdMatricula").AsInteger = dado.CdMatricula
                resultado.Fields("sqContrato").AsInteger = dado.SqContrato
                resultado.Fields("NrPeriodo").AsInteger = dado.NrPeriodo
                resultado.Fields("DtInicioPeriodo").AsDate = dado.DtInicioPeriodo
                resultado.Fields("DtFimPeriodo").AsDate = dado.DtFimPeriodo
                resultado.Fields("DtInicioConcessao").AsDate = dado.DtInicioConcessao
                resultado.Fields("DtFimConcessao").AsDate = dado.DtFimConcessao
                ' DtPagamento is left unassigned when the model holds the default Date. This
                ' happens when no payment date was mapped, for example for concessions with no row
                ' in the LEFT JOIN.
                If dado.DtPagamento <> Nothing Then resultado.Fields("DtPagamento").AsDate = dado.DtPagamento
                resultado.Fields("nmPessoa").AsString = dado.NmPessoa
                ' The two numbers are joined with no separator, so matricula 123 and contract 4
                ' give "1234".
                resultado.Fields("QuerbraMatSeq").AsString = dado.CdMatricula.ToString() & dado.SqContrato.ToString()
            Next

            Return resultado

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' sqContrato is a Short here, unlike the Integer in ObterDadosRelatorio. A 0 in either
    ''' argument drops the contract filter.
    ''' </summary>
    Public Function ObterInformacoesParaParametrizacao(dataInicio As Date, dataFim As Date, Optional cdMatricula As Integer = 0, Optional sqContrato As Short = 0) As IEnumerable(Of Dominio.ProgamacaoPagamentoUmTercoFeriasViewModel)
        Try
            Dim comandoSql As String = $"SELECT
    PC.CdMatricula,
    PC.SqContrato,
    PEFI.nmPessoa,
    PC.NrPeriodo,
    PC.DtInicioPeriodo,
	PA.DtFimPeriodo,
    PC.DtInicioConcessao,
    PC.DtFimConcessao,
    PPTF.DtPagamento,
    PPTF.Id,
    FUNC.CdPessoa
FROM
    PERIODOCONCESSAO AS PC
	INNER JOIN PERIODOAQUISICAO AS PA ON(
		PA.CdMatricula = PC.CdMatricula
		AND PA.SqContrato = PC.SqContrato
		AND PA.NrPeriodo = PC.NrPeriodo
		AND PA.DtInicioPeriodo = PC.DtInicioPeriodo
	)
    INNER JOIN FUNCIONARIO AS FUNC ON (
        FUNC.cdMatricula = PC.CdMatricula
        AND FUNC.SqContrato = PC.SqContrato
    )
    INNER JOIN PESSOA AS PEFI ON (PEFI.CdPessoa = FUNC.CdPessoa)
    LEFT JOIN PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS PPTF ON (
        PPTF.CdMatricula = PC.CdMatricula
        AND PPTF.SqContrato = PC.SqContrato
        AND PPTF.NrPeriodo = PC.NrPeriodo
        AND PPTF.DtInicioPeriodo = PC.DtInicioPeriodo
        AND PPTF.DtInicioConcessao = PC.DtInicioConcessao
    )
WHERE
    PC.DtInicioConcessao BETWEEN  '{dataInicio.ToString("yyyy-MM-dd")}' AND '{dataFim.ToString("yyyy-MM-dd")}'
    AND InSituacaoConcessao <> 'F'
    AND (PC.vlPercTercoFerias = 0 OR  PC.vlPercTercoFerias IS NULL)"

            If cdMatricula <> 0 And sqContrato <> 0 Then
                comandoSql &= $"
    AND PC.CdMatricula = {cdMatricula} 
    AND PC.SqContrato = {sqContrato}"
            End If

            comandoSql &= " ORDER BY PC.CdMatricula, PC.SqContrato"

            ' PPTF.Id comes from the LEFT JOIN, so it is null in the database for concessions that
            ' have no parametrization row yet.
            Return supEnumeraSQL(Of Dominio.ProgamacaoPagamentoUmTercoFeriasViewModel)(comandoSql, Import.MINIMA, Conexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
