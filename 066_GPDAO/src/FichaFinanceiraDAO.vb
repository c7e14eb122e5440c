' Reads and writes rows of the FichaFinanceira tables by building SQL text and passing it to the
' supEnumeraSQL and supExecutaSQL helpers over the connection given to the constructor. Writes use
' reflection over FichaFinanceiraModel. The property list, minus three excluded names, supplies
' column names and values, and the seven fields in CamposChaves build each row's WHERE clause.
' Reads pick FichaFinanceira or FichaFinanceiraCalculo from the calculation type. Unless
' historical changes are requested, they also drop FichaFinanceira keys already present in
' FichaFinanceiraSistema and union in the matching FichaFinanceiraSistema rows instead.
Imports System.Globalization
Imports System.Reflection
Imports GP.Dominio.DataModels
Imports SULibrary
Imports VBLibrary

Public Class FichaFinanceiraDAO

    Private ReadOnly _conexao As DAODatabase
    ''' <summary>
    ''' These two calculation types are read from FichaFinanceiraCalculo instead of FichaFinanceira,
    ''' and their tpCalculo filter is remapped (90 to 3, 91 to 10) by ObterCdTipoCalculo.
    ''' </summary>
    Public Const TIPOCALCULO_FERIAS_VENCIDAS_RESCISAO As Integer = 90
    Public Const TIPOCALCULO_SALARIO_RETROATIVO As Integer = 91

    ''' <summary>
    ''' The columns that identify one row. ObterCondicaoWhere matches on all seven, and UPDATE
    ''' leaves them out of its SET list, so keys are never rewritten. They are compared
    ''' case-insensitively with property names.
    ''' </summary>
    Private ReadOnly CamposChaves As New List(Of String) From {"cdMatricula", "sqContrato", "dtCompetencia", "tpCalculo", "sqHabilitacao", "cdVerba", "inRetificacao"}

    Public Sub New(conexao As DAODatabase)
        _conexao = conexao
    End Sub

    ''' <summary>
    ''' Grid rows for one matricula, contract, competence date, calculation type and sqHabilitacao.
    ''' The table comes from ObterNomeTabela and the SQL from RetornarSqlDadosGridFichaFinanceira.
    ''' </summary>
    Public Function ObterDadosGridFichaFinanceira(ByVal matricula As String, ByVal contrato As Integer, ByVal competencia As Date, ByVal tipoCalculo As TipoCalculoModel, ByVal habilitacaoCalculo As Integer, ByVal tipoProcesso As Integer,
                                                  ByVal verbasPersonalizadas As List(Of Short), ByVal considerarDadosHistoricosAlterados As Boolean, Optional ByVal apenasVerificarSeExiste As Boolean = False, Optional ByVal condicaoAdicional As String = "") As IEnumerable(Of FichaFinanceiraModel)

        Dim tabela As String = ObterNomeTabela(tipoCalculo)
        Try
            Return supEnumeraSQL(Of FichaFinanceiraModel)(
               RetornarSqlDadosGridFichaFinanceira(matricula, contrato, competencia, tipoCalculo, habilitacaoCalculo, tipoProcesso, verbasPersonalizadas, considerarDadosHistoricosAlterados, tabela, apenasVerificarSeExiste, condicaoAdicional),
               0, _conexao)
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Sends one INSERT per item and stops at the first failure, so items before the failing one
    ''' have already been sent. Empty input returns True without touching the database.
    ''' </summary>
    Public Function Incluir(ByVal fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel)) As Boolean
        Try
            If fichaFinanceiraItems.Any = False Then Return True
            Dim Propriedades As IEnumerable(Of PropertyInfo) = PropriedadesDaFichaFinanceiraModel()

            For Each item In fichaFinanceiraItems
                ' A zero sqHabilitacao is replaced with 1 before the statement is built.
                If item.sqHabilitacao = 0 Then
                    item.sqHabilitacao = 1
                End If
                ' Column names and values both come from the same property sequence, with
                ' insert=True so key columns are included, which keeps the two lists aligned
                ' position by position.
                Dim sql As String = String.Format("INSERT INTO FichaFinanceira({0}) VALUES({1})",
                                                  String.Join(",", Propriedades.Select(Function(x) x.Name).ToList),
                                                  ObterValoresPropriedades(item, Propriedades, True))
                ' A False result from supExecutaSQL is turned into an exception carrying
                ' glbMensagemErroODBC, which aborts the remaining items.
                If supExecutaSQL(sql, 512, _conexao) = False Then
                    Throw New Exception(glbMensagemErroODBC)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends one UPDATE per item. SET covers only non-key columns and WHERE matches all seven
    ''' CamposChaves values of that item.
    ''' </summary>
    Public Function Modificar(ByVal fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel)) As Boolean
        Try
            If fichaFinanceiraItems.Any = False Then Return True
            Dim Propriedades As IEnumerable(Of PropertyInfo) = PropriedadesDaFichaFinanceiraModel()

            For Each item In fichaFinanceiraItems
                If supExecutaSQL($"UPDATE FichaFinanceira SET {ObterValoresPropriedades(item, Propriedades, False)} WHERE {ObterCondicaoWhere(item)}", 512, _conexao) = False Then
                    Throw New Exception(glbMensagemErroODBC)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Only dtPagamento changes for each item's key. Nothing writes null; otherwise the date is
    ''' written month first inside #, so the fifth day of the third month becomes #03/05/yyyy#.
    ''' </summary>
    Public Function AtualizarDataPagamento(ByVal fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel), ByVal dataPagamento As Date?) As Boolean
        Try

            If fichaFinanceiraItems.Any = False Then Return True
            For Each item In fichaFinanceiraItems
                If supExecutaSQL($"UPDATE FichaFinanceira SET dtPagamento = {If(dataPagamento Is Nothing, "null", "#" & dataPagamento.Value.ToString("MM/dd/yyyy") & "#")} WHERE {ObterCondicaoWhere(item)}", 0, _conexao) = False Then
                    Throw New Exception(glbMensagemErroODBC)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' A single DELETE covers every item, because the WHERE ORs together one parenthesized key
    ''' group per item: two items give "(...AND...) OR (...AND...)".
    ''' </summary>
    Public Function Excluir(ByVal fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel)) As Boolean
        Try
            If fichaFinanceiraItems.Any = False Then Return True
            If supExecutaSQL($"DELETE FROM FICHAFINANCEIRA WHERE {ObterCondicaoWhere(fichaFinanceiraItems)}", 512, _conexao) = False Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch ex As Exception
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Joins the per-item key conditions with OR, adding the separator only from the second item
    ''' on. An empty sequence yields an empty string, which Excluir never reaches because it returns
    ''' early.
    ''' </summary>
    Private Function ObterCondicaoWhere(ByVal fichaFinanceiraItems As IEnumerable(Of FichaFinanceiraModel)) As String
        Dim condicao As String = String.Empty

        Dim contIteracoes As Integer = 0

        For Each item In fichaFinanceiraItems
            If contIteracoes > 0 Then
                condicao &= " OR "
            End If
            condicao &= ObterCondicaoWhere(item)
            contIteracoes += 1
        Next

        Return condicao
    End Function

    ''' <summary>
    ''' Produces "(cdMatricula = v AND sqContrato = v ... AND inRetificacao = v)" in CamposChaves
    ''' order. Each v is rendered by ObterValorDaPropriedade, so strings are quoted and dates use
    ''' yyyy-MM-dd.
    ''' </summary>
    Private Function ObterCondicaoWhere(ByVal fichaFinanceiraItem As FichaFinanceiraModel) As String
        Dim Propriedades As IEnumerable(Of PropertyInfo) = PropriedadesDaFichaFinanceiraModel()
        Dim condicao As String = "("
        Dim contIteracoes As Integer = 0

        For Each campo In CamposChaves

            If contIteracoes > 0 Then
                condicao &= " AND "
            End If
            condicao &= String.Format("{0} = {1}", campo, ObterValorDaPropriedade(fichaFinanceiraItem, campo, Propriedades))
            contIteracoes += 1
        Next
        condicao &= ")"
        Return condicao
    End Function

    Private Function ObterValorDaPropriedade(ByVal fichaFinanceiraItem As FichaFinanceiraModel, ByVal campo As String, ByVal propInfos As IEnumerable(Of PropertyInfo)) As String
        ' The first property whose name matches case-insensitively wins. With no match, an empty
        ' string is returned as the value.
        Dim propInfo As PropertyInfo = propInfos.Where(Function(x) x.Name.ToLower = campo.ToLower).FirstOrDefault
        If propInfo IsNot Nothing Then
            Return ObterValorDaPropriedade(fichaFinanceiraItem, propInfo)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Hash, dsAbreviada and tpCategoria are never written. The last two are filled from the Verba
    ''' join in the grid queries. The query is deferred, so reflection runs again each time the
    ''' result is enumerated.
    ''' </summary>
    Private Shared Function PropriedadesDaFichaFinanceiraModel() As IEnumerable(Of PropertyInfo)
        Return From x As PropertyInfo In GetType(FichaFinanceiraModel).GetProperties()
               Where x.Name <> "Hash" And x.Name <> "dsAbreviada" And x.Name <> "tpCategoria"
    End Function

    ''' <summary>
    ''' With insert=True it returns comma-separated values for every property. With insert=False it
    ''' returns "name = value" pairs for non-key properties only.
    ''' </summary>
    Private Function ObterValoresPropriedades(ByVal fichaFinanceiraItem As FichaFinanceiraModel, ByVal propInfos As IEnumerable(Of PropertyInfo), ByVal insert As Boolean) As Object
        Dim condicao As String = String.Empty
        Dim contIteracoes As Integer = 0
        For Each prop In propInfos
            Dim nomeCampo As String = prop.Name
            ' The counter advances only for emitted fields, so no leading comma appears when the
            ' first properties are keys that get skipped.
            If insert OrElse Not CamposChaves.Exists(Function(x) x.ToLower = nomeCampo.ToLower) Then
                If contIteracoes > 0 Then
                    condicao &= ", "
                End If
                If Not insert Then
                    condicao &= String.Format("{0} = ", nomeCampo)
                End If
                condicao &= ObterValorDaPropriedade(fichaFinanceiraItem, prop)
                contIteracoes += 1
            End If
        Next
        Return condicao
    End Function

    ''' <summary>
    ''' Renders a property value as a SQL literal chosen by the property's type code. Nullable
    ''' properties report TypeCode.Object and so fall to Case Else.
    ''' </summary>
    Private Function ObterValorDaPropriedade(ByVal fichaFinanceiraItem As FichaFinanceiraModel, ByVal propInfo As PropertyInfo) As String
        Dim valor As Object = propInfo.GetValue(fichaFinanceiraItem)

        Select Case Type.GetTypeCode(propInfo.PropertyType)
            Case TypeCode.String
                ' The text passes through supDuplicaAspas before being wrapped in single quotes.
                Return String.Format("'{0}'", supDuplicaAspas(CStr(valor)))
            Case TypeCode.DateTime
                Dim data As Date = CDate(valor)
                ' A default Date (what CDate gives for Nothing) is written as NULL rather than as
                ' a quoted date.
                If data = Nothing Then
                    Return "NULL"
                Else
                    Return String.Format("'{0}'", data.ToString("yyyy-MM-dd"))
                End If

            Case TypeCode.Decimal
                ' Decimal values are converted to Double and formatted by
                ' supConverteNumeroFormatoAmericano, independent of the thread culture.
                Return supConverteNumeroFormatoAmericano(CDbl(valor))
            Case Else
                Return valor.ToString
        End Select
    End Function

    ''' <summary>
    ''' Reads dtPagamento from the row with cdVerba 1013 and inRetificacao 'B' for the given key.
    ''' Unlike the grid query, it always reads FichaFinanceira and uses CdTipoCalculo without
    ''' remapping.
    ''' </summary>
    Public Function ObterDataPagamento(ByVal matricula As String, ByVal contrato As Integer, ByVal competencia As Date, ByVal tipoCalculo As TipoCalculoModel, ByVal habilitacaoCalculo As Integer, ByVal considerarDadosHistoricosAlterados As Boolean) As Date?
        Dim sql As String = $"
SELECT FF.dtPagamento 
FROM FichaFinanceira FF
WHERE cdMatricula = {FormatarMatricula(matricula)}
  AND sqContrato = {contrato}
  AND DtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND TpCalculo = {tipoCalculo.CdTipoCalculo}
  AND sqHabilitacao = {habilitacaoCalculo}
  AND cdVerba = 1013
  AND inRetificacao = 'B'"

        ' When historical changes are not considered, FichaFinanceira is skipped for any key group
        ' present in FichaFinanceiraSistema, and the FichaFinanceiraSistema row is unioned in
        ' instead. UNION also removes duplicate dates.
        If considerarDadosHistoricosAlterados = False Then
            sql &= $"
  AND NOT EXISTS(SELECT TOP 1 cdMatricula 
                 FROM FichaFinanceiraSistema Ficha
                 WHERE Ficha.cdMatricula = FF.cdmatricula 
                   AND Ficha.sqContrato = FF.sqContrato
                   AND Ficha.dtCompetencia = FF.dtCompetencia 
                   AND Ficha.tpCalculo = FF.tpCalculo
                   AND Ficha.sqHabilitacao = FF.sqHabilitacao)

UNION 

SELECT FFS.dtPagamento 
FROM FichaFinanceiraSistema FFS
WHERE FFS.cdMatricula = {FormatarMatricula(matricula)}
  AND FFS.sqContrato = {contrato}
  AND FFS.DtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND FFS.TpCalculo = {tipoCalculo.CdTipoCalculo}
  AND FFS.sqHabilitacao = {habilitacaoCalculo}
  AND FFS.cdVerba = 1013
  AND FFS.inRetificacao = 'B'"
        End If

        Try
            ' Returns the first row's dtPagamento, or Nothing when no row matches.
            Return supEnumeraSQL(Of FichaFinanceiraModel)(sql, 0, _conexao).FirstOrDefault?.dtPagamento
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds the grid SELECT joined to Verba for tpCategoria and DsAbreviada. Rows with cdVerba 0
    ''' or less, or with a blank inRetificacao, are left out. condicaoAdicional is appended after
    ''' AND as raw SQL text.
    ''' </summary>
    Private Function RetornarSqlDadosGridFichaFinanceira(ByVal matricula As String, ByVal contrato As Integer, ByVal competencia As Date, ByVal tipoCalculo As TipoCalculoModel, ByVal habilitacaoCalculo As Integer,
                                                         ByVal tipoProcesso As Integer, ByVal verbasPersonalizadas As List(Of Short), ByVal considerarDadosHistoricosAlterados As Boolean,
                                                         ByVal tabela As String, Optional ByVal apenasVerificarSeExiste As Boolean = False, Optional ByVal condicaoAdicional As String = "") As String

        ' TOP 1 applies to the first SELECT only; the unioned FichaFinanceiraSistema part is not
        ' limited.
        Dim sql As String = $"
SELECT {If(apenasVerificarSeExiste, "TOP 1", String.Empty)}
    FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba, 
    FF.inRetificacao, FF.dtPagamento, FF.vlComplemento, FF.vlBaseCalculo, FF.vlIntegral, FF.vlMensal,
    FF.qtIntegral, FF.qtMensal, FF.inGerado, FF.vlAuxiliar, FF.qtHorasIntegral, FF.qtHorasMensal, 
    FF.InHabilitadoMovto, FF.vlMedia, FF.MemoriaCalculo, V.tpCategoria, V.DsAbreviada
FROM {tabela} FF
  INNER JOIN Verba V ON V.cdVerba = FF.cdVerba
WHERE FF.cdMatricula = {FormatarMatricula(matricula)}
  AND FF.sqContrato = {contrato}
  AND FF.dtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND FF.tpCalculo = {ObterCdTipoCalculo(tipoCalculo)}
  AND FF.sqHabilitacao = {habilitacaoCalculo}
  AND FF.cdVerba > 0
  AND FF.inRetificacao <> ' '
  {If(Not String.IsNullOrWhiteSpace(condicaoAdicional), $"AND {condicaoAdicional}", String.Empty)}
"

        ' A positive tipoProcesso keeps only verbas linked to it in VerbaTipoProcesso, or listed
        ' in verbasPersonalizadas. Each branch closes the parenthesis opened before EXISTS: {5,7}
        ' gives "OR (V.cdVerba IN (5,7)))". In this case verbasPersonalizadas must not be Nothing.
        If tipoProcesso > 0 Then
            sql &= $"
  And (EXISTS(SELECT 1 FROM VerbaTipoProcesso
              WHERE cdVerba = FF.cdVerba
                AND cdTipoProcesso = {tipoProcesso})"

            If verbasPersonalizadas.Any Then
                sql &= $"
       OR (V.cdVerba IN ({String.Join(Of Short)(",", verbasPersonalizadas)})))"
            Else
                sql &= ")"
            End If

        End If

        ' Each SELECT in a UNION keeps its own WHERE, so the exclusion, the optional condition and
        ' the tipoProcesso filter are all repeated for the FichaFinanceiraSistema part.
        If considerarDadosHistoricosAlterados = False Then
            sql &= $"
  And Not EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FICHA
                WHERE FICHA.cdMatricula = FF.cdmatricula 
                  And FICHA.sqContrato = FF.sqContrato
                  And FICHA.dtCompetencia = FF.dtCompetencia 
                  And FICHA.tpCalculo = FF.tpCalculo
                  And FICHA.sqHabilitacao = FF.sqHabilitacao)

UNION

SELECT FFS.cdMatricula, FFS.sqContrato, FFS.dtCompetencia, FFS.tpCalculo, FFS.sqHabilitacao, FFS.cdVerba, 
    FFS.inRetificacao, FFS.dtPagamento, FFS.vlComplemento, FFS.vlBaseCalculo, FFS.vlIntegral, FFS.vlMensal,
    FFS.qtIntegral, FFS.qtMensal, FFS.inGerado, FFS.vlAuxiliar, FFS.qtHorasIntegral, FFS.qtHorasMensal, 
    FFS.InHabilitadoMovto, FFS.vlMedia, FFS.MemoriaCalculo, V.tpCategoria, V.DsAbreviada 
FROM FichaFinanceiraSistema FFS
  INNER JOIN Verba V ON V.cdVerba = FFS.cdVerba
WHERE FFS.cdMatricula = {FormatarMatricula(matricula)}
  AND FFS.sqContrato = {contrato}
  AND FFS.DtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND FFS.TpCalculo = {tipoCalculo.CdTipoCalculo} 
  AND FFS.sqHabilitacao = {habilitacaoCalculo}
  AND FFS.cdVerba > 0
  AND FFS.inRetificacao <> ' '
  AND V.cdVerba = FFS.cdVerba

  {If(Not String.IsNullOrWhiteSpace(condicaoAdicional), $"AND {condicaoAdicional}", String.Empty)}
"

            ' Same VerbaTipoProcesso/verbasPersonalizadas filter as above, applied to the FFS
            ' alias.
            If tipoProcesso > 0 Then
                sql &= $"
  And (EXISTS(SELECT 1 FROM VerbaTipoProcesso
              WHERE cdVerba = FFS.cdVerba
                AND cdTipoProcesso = {tipoProcesso})"

                If verbasPersonalizadas.Any Then
                    sql &= $"
       OR (V.cdVerba IN ({String.Join(Of Short)(",", verbasPersonalizadas)})))"
                Else
                    sql &= ")"
                End If

            End If
        End If

        Return sql
    End Function

    ''' <summary>
    ''' Lists the distinct positive sqHabilitacao values for the key in ascending order. GROUP BY
    ''' collapses the many verba rows sharing each value.
    ''' </summary>
    Public Function ObterHabilitacaoCalculo(ByVal matricula As String, ByVal contrato As Integer, ByVal competencia As Date, ByVal tipoCalculo As TipoCalculoModel) As IEnumerable(Of FichaFinanceiraModel)
        Dim tabela As String = ObterNomeTabela(tipoCalculo)
        Try
            Return supEnumeraSQL(Of FichaFinanceiraModel)(
               $"
SELECT sqHabilitacao FROM {tabela}
WHERE cdMatricula = {FormatarMatricula(matricula)}
  AND sqContrato = {contrato}
  AND dtCompetencia = #{competencia.ToString("MM/dd/yyyy")}#
  AND tpCalculo = {ObterCdTipoCalculo(tipoCalculo)}
  AND sqHabilitacao > 0
GROUP BY sqHabilitacao
ORDER BY sqHabilitacao", 0, _conexao)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function ObterNomeTabela(ByVal tipoCalculo As TipoCalculoModel) As String
        ' Type 91, for example, reads FichaFinanceiraCalculo, and ObterCdTipoCalculo then filters
        ' it with tpCalculo = 10.
        If tipoCalculo.CdTipoCalculo = TIPOCALCULO_FERIAS_VENCIDAS_RESCISAO Or tipoCalculo.CdTipoCalculo = TIPOCALCULO_SALARIO_RETROATIVO Then
            Return "FichaFinanceiraCalculo"
        Else
            Return "FichaFinanceira"
        End If
    End Function

    ''' <summary>
    ''' Maps the requested type to the tpCalculo stored in the table chosen by ObterNomeTabela;
    ''' every other code passes through unchanged.
    ''' </summary>
    Private Function ObterCdTipoCalculo(ByVal tipoCalculo As TipoCalculoModel) As Integer
        Select Case tipoCalculo.CdTipoCalculo
            Case TIPOCALCULO_FERIAS_VENCIDAS_RESCISAO
                Return 3
            Case TIPOCALCULO_SALARIO_RETROATIVO
                Return 10
            Case Else
                Return tipoCalculo.CdTipoCalculo
        End Select
    End Function

    ''' <summary>
    ''' Parses the matricula as a Long and re-renders it with the invariant culture, so "  00123"
    ''' becomes "123". Non-numeric text throws FormatException and out-of-range text throws
    ''' OverflowException, so only a number reaches the SQL.
    ''' </summary>
    Private Shared Function FormatarMatricula(ByVal matricula As String) As String
        Return Long.Parse(matricula, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns at most one row when a FichaFinanceira record with a positive sqHabilitacao exists;
    ''' an empty result means none. The date is quoted as 'yyyy-MM-dd' here rather than
    ''' #MM/dd/yyyy#, and a tipoCalculo of 0 or less matches every type.
    ''' </summary>
    Public Function VerificarSeExisteFichaPorMatricula(ByVal matricula As String, ByVal contrato As Integer, ByVal competencia As Date, Optional ByVal tipoCalculo As Integer = 0) As IEnumerable(Of FichaFinanceiraModel)
        Try
            Dim sql As String = $"
            SELECT TOP (1) cdMatricula FROM FICHAFINANCEIRA
            WHERE cdMatricula = {FormatarMatricula(matricula)}
              AND sqContrato = {contrato}
              AND dtCompetencia = '{competencia.ToString("yyyy-MM-dd")}'
              AND sqHabilitacao > 0"

            If tipoCalculo > 0 Then
                sql &= $" AND tpCalculo = {tipoCalculo}"
            End If

            Return supEnumeraSQL(Of FichaFinanceiraModel)(sql, 0, _conexao)

        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
