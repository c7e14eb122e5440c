Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Movimentos da conciliação bancária, lidos da tabela Movimento da base do movimento. A data da
''' conciliação fica no movimento só como dia e mês (dtDiaConciliacao, dtMesConciliacao); o ano é
''' o do exercício do movimento. Os saldos bancário (500) e aplicado (505) informados na
''' conciliação são movimentos desses tipos na conta contábil.
''' </summary>
Public Class ConciliacaoBancariaDao
    Implements IConciliacaoBancariaDao

#Region " IDisposable Support "

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Privados"

    Private Const TIPO_SALDO_BANCARIO As Integer = 500
    Private Const TIPO_VALOR_APLICADO As Integer = 505

    ''' <summary>
    ''' Tipos de movimento que entram a débito (somam) na conta bancária; os demais saem.
    ''' </summary>
    Private Const TIPOS_DEBITO As String = "460, 463, 464, 501, 503, 880"

    ''' <summary>
    ''' Tipos que não são lançamentos contábeis: os saldos informados e as conciliações manuais.
    ''' </summary>
    Private Const TIPOS_FORA_SALDO_CONTABIL As String = "500, 501, 502, 503, 504, 505"

    Private Const CONSULTA_MOVIMENTO As String = "SELECT M.cdUnidadeGestora, M.dtMovimento, M.dtDiaConciliacao, M.dtMesConciliacao, M.vlMovimento," &
        " M.cdReceita, M.cdDespesa, M.idEmpenho, M.dtAnoEmissao, M.nrEmpenho, M.nrSequencia, M.nrSequenciaSistema, M.idMovConciliado," &
        " M.dtAtual, M.cdContaContabil, M.cdTipoMovimento, M.cdHistoricoPadrao, M.cdContraPartida, M.nrDocumentoPagto, M.idDocumentoPagto," &
        " M.cdEmenta, M.cdHistoricoSistema, M.nrComplHistorico, M.cdUsuario, M.cdAgencia, M.cdContaCorrente FROM Movimento M"

    ''' <summary>
    ''' Completa o que a linha do movimento não traz: a data da conciliação, o tipo (conciliação
    ''' manual ou movimento) e a situação.
    ''' </summary>
    Private Shared Function Completar(parMovimentos As IEnumerable(Of ConciliacaoBancariaDTO)) As List(Of ConciliacaoBancariaDTO)
        Dim lista = parMovimentos.ToList()
        For Each movimento In lista
            With movimento
                If .MesConciliacao > 0 AndAlso .DiaConciliacao > 0 Then .DataConciliacao = New Date(.DataMovimento.Year, .MesConciliacao, .DiaConciliacao)
                .TipoMovimento = EnumHelper.GetEnumDescription(If([Enum].IsDefined(GetType(TipoConciliacaoManual), CInt(.CodigoTipoMovimento)), TipoConciliacaoBancaria.Manual, TipoConciliacaoBancaria.Movimento))
                .Situacao = EnumHelper.GetEnumDescription(If(.DataConciliacao > Date.MinValue, StatusConciliacaoBancaria.Conciliado, StatusConciliacaoBancaria.NaoConciliado))
            End With
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Uma lista de códigos escrita como texto ("1, 2" ou "(1, 2)"): os marcadores da cláusula IN e
    ''' os valores que os preenchem.
    ''' </summary>
    Private Shared Function ListaCodigos(parLista As String, parValores As List(Of Object)) As String
        Dim codigos = parLista.Replace("(", "").Replace(")", "").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        For Each codigo In codigos
            parValores.Add(CInt(codigo.Trim()))
        Next
        Return "(" & String.Join(", ", codigos.Select(Function(c) "?")) & ")"
    End Function

    ''' <summary>
    ''' Soma dos movimentos contábeis das unidades e contas de parData1 a parData2, os de débito
    ''' somando e os demais subtraindo.
    ''' </summary>
    Private Shared Function SomaMovimentos(parCdUGs As String, parCdContasContabeis As String, parData1 As Date, parData2 As Date, parDataBaseMovto As DAODatabase) As Decimal
        Dim valores As New List(Of Object)
        Dim sql = "SELECT SUM(CASE WHEN cdTipoMovimento IN (" & TIPOS_DEBITO & ") THEN vlMovimento ELSE -vlMovimento END) FROM Movimento" &
                  " WHERE cdUnidadeGestora IN " & ListaCodigos(parCdUGs, valores) &
                  " AND cdContaContabil IN " & ListaCodigos(parCdContasContabeis, valores) &
                  " AND cdTipoMovimento NOT IN (" & TIPOS_FORA_SALDO_CONTABIL & ") AND dtMovimento >= ? AND dtMovimento <= ?"
        valores.Add(parData1)
        valores.Add(parData2)
        Return CDec(If(supValorSQLParametros(sql, parDataBaseMovto, valores.ToArray()), 0D))
    End Function

#End Region

#Region "Consultar"

    ''' <summary>
    ''' Os movimentos da conta contábil (e da unidade, quando informada) no período, pelos filtros
    ''' de valor, de tipo e de data da conciliação. A situação é filtrada pelo serviço.
    ''' </summary>
    Public Function ObterMovimentos(parFiltroConciliacaoBancaria As FiltroConciliacaoBancariaDTO, parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaDTO) Implements IConciliacaoBancariaDao.ObterMovimentos
        Dim sql As AutoStringBuilder = CONSULTA_MOVIMENTO & " WHERE M.cdContaContabil = ?"
        Dim valores As New List(Of Object) From {parFiltroConciliacaoBancaria.CodigoContaContabil}

        With parFiltroConciliacaoBancaria
            If .CodigoUnidadeGestora > 0 Then
                sql &= " AND M.cdUnidadeGestora = ?"
                valores.Add(.CodigoUnidadeGestora)
            End If
            If .DataMovimentoInicial > Date.MinValue Then
                sql &= " AND M.dtMovimento >= ? AND M.dtMovimento <= ?"
                valores.Add(.DataMovimentoInicial)
                valores.Add(.DataMovimentoFinal)
            End If
            If .ValorFinal > 0 Then
                sql &= " AND M.vlMovimento >= ? AND M.vlMovimento <= ?"
                valores.Add(.ValorInicial)
                valores.Add(.ValorFinal)
            End If
            If .TipoMovimento = TipoConciliacaoBancaria.Manual Then
                sql &= " AND M.cdTipoMovimento IN (501, 502, 503, 504)"
            ElseIf .TipoMovimento = TipoConciliacaoBancaria.Movimento Then
                sql &= " AND M.cdTipoMovimento NOT IN (" & TIPOS_FORA_SALDO_CONTABIL & ")"
            Else
                sql &= " AND M.cdTipoMovimento NOT IN (500, 505)"
            End If
            sql &= " ORDER BY M.dtMovimento, M.nrSequencia"

            Dim movimentos = Completar(supEnumeraSQLParametros(Of ConciliacaoBancariaDTO)(sql, parDataBaseMovto, valores.ToArray()))
            If .DataConciliacaoInicial > Date.MinValue Then
                Dim inicio = .DataConciliacaoInicial, fim = .DataConciliacaoFinal
                movimentos = movimentos.Where(Function(m) m.DataConciliacao >= inicio AndAlso m.DataConciliacao <= fim).ToList()
            End If
            Return movimentos
        End With
    End Function

    ''' <summary>
    ''' Os movimentos das contas contábeis da conta bancária até a conciliação anterior que estavam
    ''' pendentes nela: sem conciliação ou conciliados depois dela, até a conciliação atual.
    ''' </summary>
    Public Function ObterMovimentosConciliacaoMesAnterior(parContaBancaria As ContaBancaria, parDataConciliacaoAnterior As Date, parDataConciliacao As Date, parDataBaseMovto As DAODatabase) As ICollection(Of ConciliacaoBancariaDTO) Implements IConciliacaoBancariaDao.ObterMovimentosConciliacaoMesAnterior
        Dim sql = CONSULTA_MOVIMENTO &
                  " WHERE M.cdContaContabil IN (SELECT cdContaContabil FROM ContaCorrente WHERE cdContaCorrente = ?)" &
                  " AND M.dtMovimento <= ? AND M.cdTipoMovimento NOT IN (500, 505)" &
                  " ORDER BY M.dtMovimento, M.nrSequencia"
        Dim movimentos = Completar(supEnumeraSQLParametros(Of ConciliacaoBancariaDTO)(sql, parDataBaseMovto, parContaBancaria.ContaCorrente, parDataConciliacaoAnterior))
        Return movimentos.Where(Function(m) m.DataConciliacao = Date.MinValue OrElse
                                            (m.DataConciliacao > parDataConciliacaoAnterior AndAlso m.DataConciliacao <= parDataConciliacao)).ToList()
    End Function

    ''' <summary>
    ''' O movimento de saldo (500 bancário, 505 aplicado) da unidade e conta contábil na data;
    ''' Nothing quando não há.
    ''' </summary>
    Public Function ObterMovimentoSaldoBancario(parCdUG As Integer, parCdContaContabil As Integer, parDtMovimento As Date, parCdTipoMovimento As Integer, parDatabaseMovto As DAODatabase) As ConciliacaoBancariaDTO Implements IConciliacaoBancariaDao.ObterMovimentoSaldoBancario
        Return Completar(supEnumeraSQLParametros(Of ConciliacaoBancariaDTO)(CONSULTA_MOVIMENTO & " WHERE M.cdUnidadeGestora = ? AND M.cdContaContabil = ? AND M.dtMovimento = ? AND M.cdTipoMovimento = ?",
                                                                           parDatabaseMovto, parCdUG, parCdContaContabil, parDtMovimento, parCdTipoMovimento)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' O lançamento da unidade no exercício, com os dados da sua conciliação; Nothing quando não há.
    ''' </summary>
    Public Function ObterConciliacaoPeloMovimento(parUnidadeGestora As Short, parNumeroSequencia As Integer, parExercicio As Short, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaDTO Implements IConciliacaoBancariaDao.ObterConciliacaoPeloMovimento
        Return Completar(supEnumeraSQLParametros(Of ConciliacaoBancariaDTO)(CONSULTA_MOVIMENTO & " WHERE M.cdUnidadeGestora = ? AND M.nrSequencia = ? AND M.dtMovimento >= ? AND M.dtMovimento < ?",
                                                                           parDataBaseMovto, parUnidadeGestora, parNumeroSequencia, New Date(parExercicio, 1, 1), New Date(parExercicio + 1, 1, 1))).FirstOrDefault()
    End Function

    ''' <summary>
    ''' A consulta (para a tela de pesquisa) dos saldos de extrato informados para a unidade e conta
    ''' contábil, por data da conciliação: DataConciliacao, SaldoBancario e ValorAplicado.
    ''' </summary>
    Public Function ObterSQLConsultaSaldoExtratoBancario(parUG As Short, parCdContaContabil As Integer, parDataBaseMovto As DAODatabase) As String Implements IConciliacaoBancariaDao.ObterSQLConsultaSaldoExtratoBancario
        Return "SELECT dtMovimento AS DataConciliacao" &
               String.Format(", SUM(CASE WHEN cdTipoMovimento = {0} THEN vlMovimento ELSE 0 END) AS SaldoBancario", TIPO_SALDO_BANCARIO) &
               String.Format(", SUM(CASE WHEN cdTipoMovimento = {0} THEN vlMovimento ELSE 0 END) AS ValorAplicado", TIPO_VALOR_APLICADO) &
               " FROM Movimento" &
               String.Format(" WHERE cdUnidadeGestora = {0} AND cdContaContabil = {1}", CShort(parUG), CInt(parCdContaContabil)) &
               String.Format(" AND cdTipoMovimento IN ({0}, {1})", TIPO_SALDO_BANCARIO, TIPO_VALOR_APLICADO) &
               " GROUP BY dtMovimento ORDER BY dtMovimento DESC"
    End Function

    Public Function ObterMovimentoPorId(parNumLancamentos As Integer, parCdUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As ConciliacaoBancariaDTO Implements IConciliacaoBancariaDao.ObterMovimentoPorId
        Return Completar(supEnumeraSQLParametros(Of ConciliacaoBancariaDTO)(CONSULTA_MOVIMENTO & " WHERE M.nrSequencia = ? AND M.cdUnidadeGestora = ?",
                                                                           parDataBaseMovto, parNumLancamentos, parCdUnidadeGestora)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' A soma, nas unidades e contas, do último saldo do tipo (500 bancário, 505 aplicado)
    ''' informado até a data.
    ''' </summary>
    Public Function ObterValorSaldoBancario(parCdUGs As String, parCdContasContabeis As String, parDtFinalConciliacao As Date, parCdTipoMovimento As Integer, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaDao.ObterValorSaldoBancario
        Dim valores As New List(Of Object) From {parCdTipoMovimento}
        Dim sql = "SELECT SUM(M.vlMovimento) FROM Movimento M WHERE M.cdTipoMovimento = ?" &
                  " AND M.cdUnidadeGestora IN " & ListaCodigos(parCdUGs, valores) &
                  " AND M.cdContaContabil IN " & ListaCodigos(parCdContasContabeis, valores) &
                  " AND M.dtMovimento = (SELECT MAX(U.dtMovimento) FROM Movimento U WHERE U.cdUnidadeGestora = M.cdUnidadeGestora" &
                  " AND U.cdContaContabil = M.cdContaContabil AND U.cdTipoMovimento = M.cdTipoMovimento AND U.dtMovimento <= ?)"
        valores.Add(parDtFinalConciliacao)
        Return CDec(If(supValorSQLParametros(sql, parDataBaseMovto, valores.ToArray()), 0D))
    End Function

    ''' <summary>
    ''' O saldo contábil movimentado no mês da conciliação, do primeiro dia até a data.
    ''' </summary>
    Public Function ObterValorSaldoContabil(parCdUGs As String, parCdContasContabeis As String, parDtConciliacao As Date, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaDao.ObterValorSaldoContabil
        Return SomaMovimentos(parCdUGs, parCdContasContabeis, New Date(parDtConciliacao.Year, parDtConciliacao.Month, 1), parDtConciliacao, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' O saldo contábil das contas antes do mês da conciliação, desde o início do exercício.
    ''' </summary>
    Public Function ObterValorSaldoContaContabil(parCdUGs As String, parCdContasContabeis As String, parDtConciliacao As Date, parDataBaseMovto As DAODatabase) As Decimal Implements IConciliacaoBancariaDao.ObterValorSaldoContaContabil
        Return SomaMovimentos(parCdUGs, parCdContasContabeis, New Date(parDtConciliacao.Year, 1, 1), New Date(parDtConciliacao.Year, parDtConciliacao.Month, 1).AddDays(-1), parDataBaseMovto)
    End Function

#End Region

End Class
