' Builds T-SQL text for credentialing reports on bidding processes, runs it through clsQuery and
' turns each returned row into one of three nested row classes. Each public list method follows
' the same path: a private builder writes the SELECT, FROM and ORDER BY, appends the shared filter
' from retornaWhereComumSQLCredenciamento driven by a clsFiltro, then the query is opened and
' iterated into a new list. Supplier rows come from proponents and their occurrences, item rows
' come from a credentialing view picked by a current-or-history flag, and process items come from
' ITEMOBJETO grouped to one row per item. Column aliases in the builders must match the names read
' by query.Field, so renaming only one side breaks the mapping. The class holds no state and every
' member is Shared.
Imports System.Text
Imports [AS].Comum
Public Class clsRelatorioForneItensCredenciadoRepository

#Region "Classe ClsFiltros"
    ''' <summary>
    ''' Carries the user's report choices into retornaWhereComumSQLCredenciamento, where a zero,
    ''' negative or empty value switches the matching condition off instead of filtering on it.
    ''' </summary>
    Public Class clsFiltro
        ''' <summary>
        ''' Only values above zero add a year condition; 0 means any year.
        ''' </summary>
        Public Property AnoProcesso As Int16
        ''' <summary>
        ''' Only values above zero add a process-number condition.
        ''' </summary>
        Public Property NumeroProcesso As Integer
        ''' <summary>
        ''' Parsed with CDate, so it must be a date string the current culture accepts; the period
        ''' filter is added only when both this and FinalVigencia are filled.
        ''' </summary>
        Public Property InicioVigencia As String
        Public Property FinalVigencia As String
        ''' <summary>
        ''' Only values above zero restrict the result to one supplier code.
        ''' </summary>
        Public Property CodigoFornecedor As Integer
        Public Property NomeFornecedor As String
        ''' <summary>
        ''' The three Cb flags are ORed together in the status clause; with none set, that clause
        ''' reduces to (1=2) and the query returns no rows.
        ''' </summary>
        Public Property CbCredenciado As Boolean
        Public Property CbDescredenciado As Boolean
        Public Property CbSemHistorico As Boolean
        Public Property Detalhe As String
        Public Property Agrupamento As String
        Public Property ApresentarItens As Boolean
        Public Property NumeroModalidade As Integer
        ''' <summary>
        ''' Converted with CLng before use, so it must hold a whole number when not empty; an empty
        ''' string or Nothing leaves the condition out.
        ''' </summary>
        Public Property UnidadeGestora As String
        Public Property DescricaoUnidadeGestora As String
    End Class
#End Region

#Region "Classe ClsCredenciamentoFornecedor"
    ''' <summary>
    ''' One supplier row from the proponent queries: with the current query it is one row per
    ''' proponent showing its latest occurrence, with the history query one row per occurrence.
    ''' </summary>
    Public Class clsCredenciamentoFornecedor
        ''' <summary>
        ''' Parameter order matches the order in which the list methods read the columns, so a new
        ''' field needs changing in both the constructor and each New call.
        ''' </summary>
        Public Sub New(codigoFornecedor As Integer, nomeFornecedor As String, idProcessoLicitatorio As Integer, anoProcesso As Short, numeroProcesso As Integer, dataCredenciamento As Date, motivoDescredenciamento As String, codigoTipoOcorrencia As Integer, descricaoTipoOcorrencia As String, codigoPorteEmpresa As Integer, descricaoPorteEmpresa As String)
            Me.CodigoFornecedor = codigoFornecedor
            Me.NomeFornecedor = nomeFornecedor
            Me.IdProcessoLicitatorio = idProcessoLicitatorio
            Me.AnoProcesso = anoProcesso
            Me.NumeroProcesso = numeroProcesso
            Me.DataCredenciamento = dataCredenciamento
            Me.MotivoDescredenciamento = motivoDescredenciamento
            Me.CodigoTipoOcorrencia = codigoTipoOcorrencia
            Me.DescricaoTipoOcorrencia = descricaoTipoOcorrencia
            Me.CodigoPorteEmpresa = codigoPorteEmpresa
            Me.DescricaoPorteEmpresa = descricaoPorteEmpresa
        End Sub
        Public Property CodigoFornecedor As Integer
        Public Property NomeFornecedor As String
        Public Property IdProcessoLicitatorio As Integer
        Public Property AnoProcesso As Short
        Public Property NumeroProcesso As Integer
        Public Property DataCredenciamento As Date
        Public Property MotivoDescredenciamento As String
        Public Property CodigoTipoOcorrencia As Integer
        Public Property DescricaoTipoOcorrencia As String
        Public Property CodigoPorteEmpresa As Integer
        Public Property DescricaoPorteEmpresa As String
    End Class
#End Region

#Region "Classe ClsCredenciamentoItem"
    ''' <summary>
    ''' One row from the credentialing item views: an item of a lot, the supplier credentialed for
    ''' it, the occurrence code and date, and the unit of measure.
    ''' </summary>
    Public Class clsCredenciamentoItem
        Public Sub New(lote As Integer, nomeLote As String, numeroItem As Integer, codigoMaterial As Integer, descricaoMaterial As String, codigoFornecedor As Integer, nomeFornecedor As String, idProcessoLicitatorio As Integer, codigoTipoOcorrencia As Integer, descricaoTipoOcorrencia As String, descricaoMotivoDescredenciamento As String, anoProcesso As Short, numeroProcesso As Integer, data As Date, codigoUnidadeMedida As Integer, descricaoUnidadeMedida As String, siglaUnidadeMedida As String, nomePorteEmpresa As String)
            Me.Lote = lote
            Me.NomeLote = nomeLote
            Me.NumeroItem = numeroItem
            Me.CodigoMaterial = codigoMaterial
            Me.DescricaoMaterial = descricaoMaterial
            Me.CodigoFornecedor = codigoFornecedor
            Me.NomeFornecedor = nomeFornecedor
            Me.IdProcessoLicitatorio = idProcessoLicitatorio
            Me.CodigoTipoOcorrencia = codigoTipoOcorrencia
            Me.DescricaoTipoOcorrencia = descricaoTipoOcorrencia
            Me.DescricaoMotivoDescredenciamento = descricaoMotivoDescredenciamento
            Me.AnoProcesso = anoProcesso
            Me.NumeroProcesso = numeroProcesso
            Me.Data = data
            Me.CodigoUnidadeMedida = codigoUnidadeMedida
            Me.DescricaoUnidadeMedida = descricaoUnidadeMedida
            Me.SiglaUnidadeMedida = siglaUnidadeMedida
            Me.NomePorteEmpresa = nomePorteEmpresa
        End Sub
        Public Property Lote As Integer
        Public Property NomeLote As String
        Public Property NumeroItem As Integer
        Public Property CodigoMaterial As Integer
        Public Property DescricaoMaterial As String
        Public Property CodigoFornecedor As Integer
        Public Property NomeFornecedor As String
        Public Property IdProcessoLicitatorio As Integer
        Public Property CodigoTipoOcorrencia As Integer
        Public Property DescricaoTipoOcorrencia As String
        Public Property DescricaoMotivoDescredenciamento As String
        Public Property AnoProcesso As Short
        Public Property NumeroProcesso As Integer
        Public Property Data As Date
        Public Property CodigoUnidadeMedida As Integer
        Public Property DescricaoUnidadeMedida As String
        Public Property SiglaUnidadeMedida As String
        Public Property NomePorteEmpresa As String
    End Class
#End Region

#Region "Classe ClsItensProcesso"
    ''' <summary>
    ''' One distinct item of a process with its material and unit of measure, without supplier or
    ''' occurrence data.
    ''' </summary>
    Public Class clsItensProcesso
        Public Sub New(lote As Integer, nomeLote As String, numeroItem As Integer, codigoMaterial As Integer, descricaoMaterial As String, idProcessoLicitatorio As Integer, anoProcesso As Short, numeroProcesso As Integer, codigoUnidadeMedida As Integer, descricaoUnidadeMedida As String, siglaUnidadeMedida As String)
            Me.Lote = lote
            Me.NomeLote = nomeLote
            Me.NumeroItem = numeroItem
            Me.CodigoMaterial = codigoMaterial
            Me.DescricaoMaterial = descricaoMaterial
            Me.IdProcessoLicitatorio = idProcessoLicitatorio
            Me.AnoProcesso = anoProcesso
            Me.NumeroProcesso = numeroProcesso
            Me.CodigoUnidadeMedida = codigoUnidadeMedida
            Me.DescricaoUnidadeMedida = descricaoUnidadeMedida
            Me.SiglaUnidadeMedida = siglaUnidadeMedida
        End Sub

        Public Property Lote As Integer
        Public Property NomeLote As String
        Public Property NumeroItem As Integer
        Public Property CodigoMaterial As Integer
        Public Property DescricaoMaterial As String
        Public Property IdProcessoLicitatorio As Integer
        Public Property AnoProcesso As Short
        Public Property NumeroProcesso As Integer
        Public Property CodigoUnidadeMedida As Integer
        Public Property DescricaoUnidadeMedida As String
        Public Property SiglaUnidadeMedida As String
    End Class

#End Region

#Region "Retorna Lista Credenciamento Fornecedor Atual"
    ''' <summary>
    ''' Returns each proponent matching the filter with only its most recent occurrence; the list is
    ''' in process id then supplier code order, as set by the SQL.
    ''' </summary>
    Public Shared Function RetornaListaCredenciamentoFornecedorAtual(filtro As clsFiltro) As List(Of clsCredenciamentoFornecedor)
        Dim result As New List(Of clsCredenciamentoFornecedor)
        ' The Using block releases the query object even if opening or reading a row throws.
        Using query As New clsQuery
            query.Append(retornaSQLCredenciamentoFornecedorAtual(filtro))

            ' Open must come after the SQL is fully appended and before Iterate, which reads the
            ' rows this call produced.
            query.Open()

            ' The lambda runs once per row and reads the current row through the captured query,
            ' so each Field name has to match an alias the builder selects.
            query.Iterate(Sub()
                              result.Add(New clsCredenciamentoFornecedor(query.Field("CODIGO_FORNECEDOR").AsInteger,
                                                                         query.Field("NMFORNECEDOR").AsString,
                                                                         query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                                         query.Field("DTANOPROCESSO").AsShort,
                                                                         query.Field("NRPROCESSO").AsInteger,
                                                                         query.Field("DATA").AsDate,
                                                                         query.Field("DESCRICAO_MOTIVO_DESCREDENCIAMENTO").AsString,
                                                                         query.Field("CODIGO_TIPO_OCORRENCIA").AsInteger,
                                                                         query.Field("DESCRICAO_TIPO_OCORRENCIA").AsString,
                                                                         query.Field("CDPORTEEMPRESA").AsInteger,
                                                                         query.Field("NMPORTEEMPRESA").AsString))
                          End Sub)
        End Using
        ' With no matching rows the list comes back empty, not Nothing.
        Return result
    End Function

#Region "SQL Credenciamento Fornecedor Atual"
    ''' <summary>
    ''' Builds the current-state supplier query: proponents joined to their process and supplier,
    ''' company size as an optional join, and the latest occurrence attached per proponent.
    ''' </summary>
    Private Shared Function retornaSQLCredenciamentoFornecedorAtual(filtro As clsFiltro) As String
        Dim result As New StringBuilder(String.Empty)

        '----

        result.Append("SELECT ")
        result.AppendLine(retornaCamposComumSQLCredenciamentoFornecedor())
        result.AppendLine(" FROM PROPONENTE P")
        result.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.FK_PROCESSO_LICITATORIO")
        result.AppendLine(" INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = P.CDFORNECEDOR")
        result.AppendLine(" LEFT JOIN PORTEEMPRESA PE ON PE.CDPORTEEMPRESA = P.CDPORTEEMPRESA")
        ' OUTER APPLY keeps proponents that have no occurrence; their occurrence columns come back
        ' NULL, which is what the "OR CODIGO_TIPO_OCORRENCIA IS NULL" branch of the shared filter
        ' matches when CbSemHistorico is set.
        result.AppendLine(" OUTER APPLY (")
        ' TOP 1 with ORDER BY PO.DATA DESC keeps only the newest occurrence, so each proponent
        ' yields at most one row here; two occurrences on the same date leave the choice between
        ' them to the database.
        result.AppendLine(" 	SELECT TOP 1 PO.ID AS ID_PROPONENTE_OCORRENCIA")
        result.AppendLine(" 		,PO.DATA")
        result.AppendLine(" 		,PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO")
        result.AppendLine(" 		,T.CODIGO AS CODIGO_TIPO_OCORRENCIA")
        ' This description is selected but the outer SELECT builds its own
        ' DESCRICAO_TIPO_OCORRENCIA with a CASE on the code, so the label shown in the report
        ' comes from that CASE, not from this table.
        result.AppendLine(" 		,T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
        result.AppendLine(" 	FROM PROPONENTE_OCORRENCIA PO")
        result.AppendLine(" 	INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = PO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")
        result.AppendLine(" 	WHERE PO.ID_PROPONENTE = P.ID")
        result.AppendLine(" 	ORDER BY PO.DATA DESC")
        result.AppendLine(" 	) AS PO")
        ' The always-true condition lets the shared filter, whose every piece starts with AND, be
        ' appended without checking whether a WHERE already has conditions.
        result.AppendLine(" WHERE (1=1)")
        result.AppendLine(retornaWhereComumSQLCredenciamento(filtro))
        ' The list methods add rows in reader order, so this ORDER BY is the only thing that fixes
        ' the order of the returned list.
        result.AppendLine(" ORDER BY PL.PKID ASC, F.CDFORNECEDOR ASC")


        '----

        Return result.ToString
    End Function
#End Region
#End Region

#Region "Retorna Lista Credenciamento Fornecedor Historico"
    ''' <summary>
    ''' Same row mapping as the current-state method, but the SQL returns one row per recorded
    ''' occurrence, so a proponent with three occurrences appears three times.
    ''' </summary>
    Public Shared Function RetornaListaCredenciamentoFornecedorHistorico(filtro As clsFiltro) As List(Of clsCredenciamentoFornecedor)
        Dim result As New List(Of clsCredenciamentoFornecedor)
        Using query As New clsQuery
            query.Append(retornaSQLCredenciamentoFornecedorHistorico(filtro))

            query.Open()

            query.Iterate(Sub()
                              result.Add(New clsCredenciamentoFornecedor(query.Field("CODIGO_FORNECEDOR").AsInteger,
                                                                         query.Field("NMFORNECEDOR").AsString,
                                                                         query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                                         query.Field("DTANOPROCESSO").AsShort,
                                                                         query.Field("NRPROCESSO").AsInteger,
                                                                         query.Field("DATA").AsDate,
                                                                         query.Field("DESCRICAO_MOTIVO_DESCREDENCIAMENTO").AsString,
                                                                         query.Field("CODIGO_TIPO_OCORRENCIA").AsInteger,
                                                                         query.Field("DESCRICAO_TIPO_OCORRENCIA").AsString,
                                                                         query.Field("CDPORTEEMPRESA").AsInteger,
                                                                         query.Field("NMPORTEEMPRESA").AsString))
                          End Sub)
        End Using
        Return result
    End Function

#End Region
#Region "Retorna Lista Credenciamento Item"
    ''' <summary>
    ''' Returns the distinct items of the matching processes, one per lot and item number, for
    ''' listing items apart from their suppliers.
    ''' </summary>
    Public Shared Function RetornaListaItensProcesso(filtro As clsFiltro) As List(Of clsItensProcesso)
        Dim result As New List(Of clsItensProcesso)
        Using query As New clsQuery
            query.Append(retornaSQLItensProcesso(filtro))

            query.Open()

            query.Iterate(Sub()
                              result.Add(New clsItensProcesso(query.Field("LOTE").AsInteger,
                                                              query.Field("NMLOTE").AsString,
                                                              query.Field("NRITEM").AsInteger,
                                                              query.Field("CDMATERIAL").AsInteger,
                                                              query.Field("DSMATERIAL").AsString,
                                                              query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                              query.Field("DTANOPROCESSO").AsShort,
                                                              query.Field("NRPROCESSO").AsInteger,
                                                              query.Field("CDUNIDADEMEDIDA").AsInteger,
                                                              query.Field("DSUNIDADEMEDIDA").AsString,
                                                              query.Field("SGUNIDADEMEDIDA").AsString))
                          End Sub)
        End Using
        Return result
    End Function

#Region "SQL Itens Processo"
    ''' <summary>
    ''' Starts from ITEMOBJETO and only LEFT JOINs the current credentialing, proponent and
    ''' supplier, so items with no credentialing are still present with NULL occurrence and supplier
    ''' columns for the shared filter to test.
    ''' </summary>
    Private Shared Function retornaSQLItensProcesso(filtro As clsFiltro) As String
        Dim result As New StringBuilder(String.Empty)

        '----

        result.AppendLine(" SELECT IO.Lote")
        result.AppendLine(" 	,IO.nmLote")
        result.AppendLine(" 	,IO.nrItem")
        result.AppendLine(" 	,IO.cdMaterial")
        ' The material description is cast to VARCHAR(1000) here and in the GROUP BY, because a
        ' grouped query may only select expressions that appear in the GROUP BY; texts longer than
        ' 1000 characters are cut at that length.
        result.AppendLine(" 	,cast(P.DsMaterial AS VARCHAR(1000)) AS DsMaterial")
        result.AppendLine(" 	,IO.ID_PROCESSOLICITATORIO")
        result.AppendLine(" 	,PL.dtAnoProcesso")
        result.AppendLine(" 	,PL.nrProcesso")
        result.AppendLine(" 	,P.cdUnidadeMedida")
        result.AppendLine(" 	,UM.dsUnidadeMedida")
        result.AppendLine(" 	,UM.sgUnidadeMedida")
        result.AppendLine(" FROM ITEMOBJETO IO")
        ' These joins exist so the shared filter can test F.CDFORNECEDOR and
        ' CODIGO_TIPO_OCORRENCIA; none of their columns are selected.
        result.AppendLine(" LEFT JOIN VW_CREDENCIAMENTO_ITEM_ATUAL CI ON IO.ID = CI.ID_ITEMOBJETO")
        result.AppendLine(" LEFT JOIN PROPONENTE PP ON PP.ID = CI.ID_PROPONENTE")
        result.AppendLine(" LEFT JOIN FORNECEDOR F ON F.cdFornecedor = PP.cdFornecedor")
        result.AppendLine(" INNER JOIN PRODUTO P ON P.cdMaterial = IO.cdMaterial")
        result.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO")
        result.AppendLine(" INNER JOIN UNIDADEMEDIDA UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        ' The status clause here filters on the left-joined current credentialing, so with
        ' CbSemHistorico an item with no credentialing row passes through the IS NULL branch.
        result.AppendLine(retornaWhereComumSQLCredenciamento(filtro))
        ' Grouping on every selected column collapses the repeats the LEFT JOINs produce when
        ' several suppliers are credentialed for one item, giving one row per item.
        result.AppendLine(" GROUP BY IO.Lote")
        result.AppendLine(" 	,IO.nmLote")
        result.AppendLine(" 	,IO.nrItem")
        result.AppendLine(" 	,IO.cdMaterial")
        result.AppendLine(" 	,cast(P.DsMaterial AS VARCHAR(1000))")
        result.AppendLine(" 	,IO.ID_PROCESSOLICITATORIO")
        result.AppendLine(" 	,PL.dtAnoProcesso")
        result.AppendLine(" 	,PL.nrProcesso")
        result.AppendLine(" 	,P.cdUnidadeMedida")
        result.AppendLine(" 	,UM.dsUnidadeMedida")
        result.AppendLine(" 	,UM.sgUnidadeMedida")
        ' Ordered by process, then lot, then item number, which is the order the returned list
        ' keeps.
        result.AppendLine(" 	ORDER BY IO.ID_PROCESSOLICITATORIO ASC ,IO.LOTE ASC ,IO.NRITEM ASC")


        '----

        Return result.ToString
    End Function
#End Region
#End Region

#Region "SQL Credenciamento Fornecedor Histórico"
    ''' <summary>
    ''' Builds the history supplier query: the same joins as the current version, but the OUTER
    ''' APPLY returns every occurrence of the proponent instead of only the newest.
    ''' </summary>
    Private Shared Function retornaSQLCredenciamentoFornecedorHistorico(filtro As clsFiltro) As String
        Dim result As New StringBuilder(String.Empty)

        '----

        result.Append("SELECT ")
        result.AppendLine(retornaCamposComumSQLCredenciamentoFornecedor())
        result.AppendLine(" FROM PROPONENTE P")
        result.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.FK_PROCESSO_LICITATORIO")
        result.AppendLine(" INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = P.CDFORNECEDOR")
        result.AppendLine(" LEFT JOIN PORTEEMPRESA PE ON PE.CDPORTEEMPRESA = P.CDPORTEEMPRESA")
        result.AppendLine(" OUTER APPLY (")
        ' Without TOP and ORDER BY the apply yields one row per occurrence, multiplying the
        ' proponent row by its occurrence count.
        result.AppendLine(" 	SELECT PO.ID AS ID_PROPONENTE_OCORRENCIA")
        result.AppendLine(" 		,PO.DATA")
        result.AppendLine(" 		,PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO")
        result.AppendLine(" 		,T.CODIGO AS CODIGO_TIPO_OCORRENCIA")
        result.AppendLine(" 		,T.DESCRICAO AS DESCRICAO_TIPO_OCORRENCIA")
        result.AppendLine(" 	FROM PROPONENTE_OCORRENCIA PO")
        result.AppendLine(" 	INNER JOIN TIPO_OCORRENCIA_CREDENCIAMENTO T ON T.ID = PO.ID_TIPO_OCORRENCIA_CREDENCIAMENTO")
        result.AppendLine(" 	WHERE PO.ID_PROPONENTE = P.ID")
        result.AppendLine(" 	) AS PO")
        result.AppendLine(" WHERE (1=1)")
        ' Drops proponents that have no occurrence, the rows OUTER APPLY would otherwise keep with
        ' NULL columns, so the history list only holds real occurrences.
        result.AppendLine(" AND PO.ID_PROPONENTE_OCORRENCIA IS NOT NULL ")
        result.AppendLine(retornaWhereComumSQLCredenciamento(filtro))
        result.AppendLine(" ORDER BY PL.PKID ASC, F.CDFORNECEDOR ASC")


        '----

        Return result.ToString
    End Function
#End Region

#Region "Retorna Lista Credenciamento Item Atual"
    ''' <summary>
    ''' Passes False so the SQL reads VW_CREDENCIAMENTO_ITEM_ATUAL; the mapping is the same as in
    ''' the history method below.
    ''' </summary>
    Public Shared Function RetornaListaCredenciamentoItemAtual(filtro As clsFiltro) As List(Of clsCredenciamentoItem)
        Dim result As New List(Of clsCredenciamentoItem)
        Using query As New clsQuery
            query.Append(retornaSQLCredenciamentoItem(filtro, False))

            query.Open()

            query.Iterate(Sub()
                              result.Add(New clsCredenciamentoItem(query.Field("LOTE").AsInteger,
                                                                   query.Field("NMLOTE").AsString,
                                                                   query.Field("NRITEM").AsInteger,
                                                                   query.Field("CDMATERIAL").AsInteger,
                                                                   query.Field("DSMATERIAL").AsString,
                                                                   query.Field("CDFORNECEDOR").AsInteger,
                                                                   query.Field("NMFORNECEDOR").AsString,
                                                                   query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                                   query.Field("CODIGO_TIPO_OCORRENCIA").AsInteger,
                                                                   query.Field("DESCRICAO_TIPO_OCORRENCIA").AsString,
                                                                   query.Field("DESCRICAO_MOTIVO_DESCREDENCIAMENTO").AsString,
                                                                   query.Field("DTANOPROCESSO").AsShort,
                                                                   query.Field("NRPROCESSO").AsInteger,
                                                                   query.Field("DATA").AsDate,
                                                                   query.Field("CDUNIDADEMEDIDA").AsInteger,
                                                                   query.Field("DSUNIDADEMEDIDA").AsString,
                                                                   query.Field("SGUNIDADEMEDIDA").AsString,
                                                                   query.Field("nmPorteEmpresa").AsString))
                          End Sub)
        End Using
        Return result
    End Function
#End Region

#Region "Retorna Lista Credenciamento Item Histórico"
    ''' <summary>
    ''' Passes True so the SQL reads VW_CREDENCIAMENTO_ITEM; apart from that flag it matches the
    ''' current-state method.
    ''' </summary>
    Public Shared Function RetornaListaCredenciamentoItemHistorico(filtro As clsFiltro) As List(Of clsCredenciamentoItem)
        Dim result As New List(Of clsCredenciamentoItem)
        Using query As New clsQuery
            query.Append(retornaSQLCredenciamentoItem(filtro, True))

            query.Open()

            query.Iterate(Sub()
                              result.Add(New clsCredenciamentoItem(query.Field("LOTE").AsInteger,
                                                                   query.Field("NMLOTE").AsString,
                                                                   query.Field("NRITEM").AsInteger,
                                                                   query.Field("CDMATERIAL").AsInteger,
                                                                   query.Field("DSMATERIAL").AsString,
                                                                   query.Field("CDFORNECEDOR").AsInteger,
                                                                   query.Field("NMFORNECEDOR").AsString,
                                                                   query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                                   query.Field("CODIGO_TIPO_OCORRENCIA").AsInteger,
                                                                   query.Field("DESCRICAO_TIPO_OCORRENCIA").AsString,
                                                                   query.Field("DESCRICAO_MOTIVO_DESCREDENCIAMENTO").AsString,
                                                                   query.Field("DTANOPROCESSO").AsShort,
                                                                   query.Field("NRPROCESSO").AsInteger,
                                                                   query.Field("DATA").AsDate,
                                                                   query.Field("CDUNIDADEMEDIDA").AsInteger,
                                                                   query.Field("DSUNIDADEMEDIDA").AsString,
                                                                   query.Field("SGUNIDADEMEDIDA").AsString,
                                                                   query.Field("nmPorteEmpresa").AsString))
                          End Sub)
        End Using
        Return result
    End Function
#End Region

#Region "SQL Credenciamento Item"
    ''' <summary>
    ''' Shared builder for both item lists; carregaHistorico only chooses the source view, and the
    ''' joins, filter and ORDER BY are the same for both.
    ''' </summary>
    Private Shared Function retornaSQLCredenciamentoItem(filtro As clsFiltro, carregaHistorico As Boolean) As String
        Dim result As New StringBuilder(String.Empty)

        With result

            '----

            .Append("SELECT ")
            .AppendLine(retornaCamposComumSQLCredenciamentoItem())
            ' Both views are aliased CI, so the column list and the shared filter work the same
            ' way whichever one is chosen.
            If carregaHistorico Then
                .AppendLine(" FROM VW_CREDENCIAMENTO_ITEM CI")
            Else
                .AppendLine(" FROM VW_CREDENCIAMENTO_ITEM_ATUAL CI")
            End If
            ' These joins are INNER, so a view row whose item, product, proponent, supplier,
            ' process or unit of measure has no match is left out of the report.
            .AppendLine(" INNER JOIN ITEMOBJETO IO ON IO.ID = CI.ID_ITEMOBJETO")
            .AppendLine(" INNER JOIN PRODUTO P ON P.cdMaterial = IO.cdMaterial")
            .AppendLine(" INNER JOIN PROPONENTE PP ON PP.ID = CI.ID_PROPONENTE")
            .AppendLine(" INNER JOIN FORNECEDOR F ON F.cdFornecedor = PP.cdFornecedor")
            .AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = CI.ID_PROCESSOLICITATORIO")
            .AppendLine(" INNER JOIN UNIDADEMEDIDA UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
            ' Company size is the only optional join; when it has no match, nmPorteEmpresa comes
            ' back NULL.
            .AppendLine(" LEFT JOIN PORTEEMPRESA PE ON PE.CDPORTEEMPRESA = PP.CDPORTEEMPRESA")
            .AppendLine(" WHERE (1=1)")
            .AppendLine(retornaWhereComumSQLCredenciamento(filtro))
            .AppendLine(" ORDER BY PL.PKID ASC, F.CDFORNECEDOR ASC")

            '----

        End With

        Return result.ToString
    End Function
#End Region

#Region "Retorna campos comum SQL Credenciamento Item"
    ''' <summary>
    ''' Column list for both item queries; the names must match the Field reads in
    ''' RetornaListaCredenciamentoItemAtual and RetornaListaCredenciamentoItemHistorico.
    ''' </summary>
    Private Shared Function retornaCamposComumSQLCredenciamentoItem() As String
        Dim result As New StringBuilder(String.Empty)

        result.AppendLine(" IO.Lote")
        result.AppendLine(" ,IO.nmLote")
        result.AppendLine(" ,IO.nrItem")
        result.AppendLine(" ,IO.cdMaterial")
        result.AppendLine(" ,P.DsMaterial")
        result.AppendLine(" ,F.cdFornecedor")
        result.AppendLine(" ,F.nmFornecedor")
        result.AppendLine(" ,CI.ID_PROCESSOLICITATORIO")
        result.AppendLine(" ,CI.CODIGO_TIPO_OCORRENCIA")
        ' Derives the label from the code: 1 gives 'Credenciado', 2 gives 'Descredenciado', and
        ' any other value or NULL gives an empty string.
        result.AppendLine(" ,CASE when CI.CODIGO_TIPO_OCORRENCIA = 1 THEN 'Credenciado'   when CI.CODIGO_TIPO_OCORRENCIA = 2 THEN 'Descredenciado'  else '' end as DESCRICAO_TIPO_OCORRENCIA")
        result.AppendLine(" ,ci.DESCRICAO_MOTIVO_DESCREDENCIAMENTO")
        result.AppendLine(" ,PL.dtAnoProcesso")
        result.AppendLine(" ,PL.nrProcesso")
        result.AppendLine(" ,CI.DATA")
        result.AppendLine(" ,P.cdUnidadeMedida")
        result.AppendLine(" ,UM.dsUnidadeMedida")
        result.AppendLine(" ,UM.sgUnidadeMedida")
        result.AppendLine(" ,PE.nmPorteEmpresa")

        Return result.ToString
    End Function
#End Region

#Region "Retorna o where comum entre os selects do credenciamento"
    ''' <summary>
    ''' Returns conditions that each begin with AND, so the caller's SQL must already contain a
    ''' WHERE, as the (1=1) in the builders provides. The fixed process type and modality always
    ''' come first, then optional conditions, and last a status clause that is always present.
    ''' </summary>
    Private Shared Function retornaWhereComumSQLCredenciamento(filtro As clsFiltro) As String
        Dim result As New StringBuilder(String.Empty)

        With result
            ' The type and modality values are fixed in the code and do not come from the filter.
            .AppendFormat(" AND (PL.CDTIPOPROCESSO = {0} AND PL.CDTIPOMODALIDADE = {1})", 3, 1)
            ' Numeric filter values are written straight into the SQL text; a zero or negative
            ' value leaves the condition out.
            If filtro.AnoProcesso > 0 Then
                .AppendFormat(" AND PL.DTANOPROCESSO = {0}", filtro.AnoProcesso)
            End If

            If filtro.NumeroProcesso > 0 Then
                .AppendFormat(" AND PL.NRPROCESSO = {0}", filtro.NumeroProcesso)
            End If
            ' In Visual Basic, comparing a Nothing string with String.Empty gives equal, so an
            ' unset date skips this block just like an empty one; And evaluates both sides, which
            ' is harmless here.
            If filtro.InicioVigencia <> String.Empty And filtro.FinalVigencia <> String.Empty Then
                ' Both dates go through CDate and then clsSQL.DataToSQL so they are inserted as
                ' SQL date literals; a string CDate cannot parse raises InvalidCastException
                ' before any SQL runs.
                .AppendFormat(" AND ((PL.DT_INICIOVIGENCIA_CREDENCIAMENTO >= {0} AND PL.DT_INICIOVIGENCIA_CREDENCIAMENTO <= {1}) OR",
                              clsSQL.DataToSQL(CDate(filtro.InicioVigencia)),
                              clsSQL.DataToSQL(CDate(filtro.FinalVigencia)))
                .AppendFormat(" 	 (PL.DT_FINALVIGENCIA_CREDENCIAMENTO <= {0}) AND PL.DT_INICIOVIGENCIA_CREDENCIAMENTO >= {1})",
                              clsSQL.DataToSQL(CDate(filtro.InicioVigencia)),
                              clsSQL.DataToSQL(CDate(filtro.FinalVigencia)))
            End If
            ' The unit is converted with CLng before insertion, so only a number reaches the SQL
            ' text.
            If filtro.UnidadeGestora <> String.Empty Then
                .AppendFormat(" AND PL.cdUnidadeGestora = {0}", CLng(filtro.UnidadeGestora))
            End If
            ' F is the supplier alias in every builder that calls this, so the column resolves in
            ' the supplier, item and process-item queries alike.
            If filtro.CodigoFornecedor > 0 Then
                .AppendFormat(" AND F.CDFORNECEDOR = {0}", filtro.CodigoFornecedor)
            End If
            ' Opens the status group with an always-false term so each chosen status can be added
            ' as an OR. For example, CbCredenciado and CbSemHistorico give AND ( (1=2) OR
            ' CODIGO_TIPO_OCORRENCIA IS NULL OR CODIGO_TIPO_OCORRENCIA = 1 ).
            .AppendLine(" AND ( (1=2)")
            ' CODIGO_TIPO_OCORRENCIA is unqualified, so it resolves to the occurrence columns of
            ' the PO apply in the supplier queries and of the CI view in the item queries.
            If filtro.CbSemHistorico Then
                .AppendFormat(" 	  OR CODIGO_TIPO_OCORRENCIA IS NULL ")
            End If
            If filtro.CbCredenciado Then
                .AppendFormat(" 	  OR CODIGO_TIPO_OCORRENCIA = 1")
            End If
            If filtro.CbDescredenciado Then
                .AppendFormat(" 	  OR CODIGO_TIPO_OCORRENCIA = 2")
            End If
            ' Closes the status group; with no flag set the group is just (1=2) and the whole
            ' query returns nothing.
            .AppendLine(" 	)")
        End With


        Return result.ToString
    End Function
#End Region

#Region "Retorna campos comum a todos os selects do credenciamento Fornecedor"
    ''' <summary>
    ''' Column list shared by the current and history supplier queries; both read these aliases with
    ''' the same Field names.
    ''' </summary>
    Private Shared Function retornaCamposComumSQLCredenciamentoFornecedor() As String
        Dim result As New StringBuilder(String.Empty)

        ' Append rather than AppendLine keeps the first column on the same line as the caller's
        ' "SELECT ".
        result.Append(" P.CDFORNECEDOR AS CODIGO_FORNECEDOR")
        result.AppendLine(" ,F.NMFORNECEDOR")
        ' Process id, year and number are taken from the proponent row, not from the joined
        ' PROCESSOLICITATORIO.
        result.AppendLine(" ,P.FK_PROCESSO_LICITATORIO AS ID_PROCESSOLICITATORIO")
        result.AppendLine(" ,P.DTANOPROCESSO")
        result.AppendLine(" ,P.NRPROCESSO")
        result.AppendLine(" ,PO.DATA")
        result.AppendLine(" ,PO.DESCRICAO_MOTIVO_DESCREDENCIAMENTO")
        result.AppendLine(" ,PO.CODIGO_TIPO_OCORRENCIA")
        ' Same code-to-label mapping as the item column list: 1 is 'Credenciado', 2 is
        ' 'Descredenciado', and anything else, including a proponent with no occurrence, is ''.
        result.AppendLine(" ,CASE when PO.CODIGO_TIPO_OCORRENCIA = 1 THEN 'Credenciado'   when PO.CODIGO_TIPO_OCORRENCIA = 2 THEN 'Descredenciado'  else '' end as DESCRICAO_TIPO_OCORRENCIA")
        result.AppendLine(" ,PE.CDPORTEEMPRESA")
        result.AppendLine(" ,PE.NMPORTEEMPRESA")


        Return result.ToString
    End Function
#End Region

#Region "Retorna parte Where do sql para o relatório de chamamento público de credenciamento"
    ''' <summary>
    ''' Filtra o ano do processo e a Unidade Gestora.
    ''' </summary>
    Public Shared Function RetornaWhereChamamentoPublicoCredenciamento(ano As Int16, unidadeGestora As Int16) As String
        ' Unlike the shared filter, this fragment starts with its own WHERE, so the caller adds it
        ' directly after the FROM and joins, with no existing WHERE.
        Dim result As New StringBuilder

        ' Uses the same fixed process type and modality pair as
        ' retornaWhereComumSQLCredenciamento.
        result.AppendLine(" WHERE PL.cdTipoProcesso = {0}", 3S)
        result.AppendLine("   AND PL.cdTipoModalidade = {0}", 1S)
        ' A year of 0 or less leaves out the year condition.
        If ano > 0 Then
            result.AppendLine("   AND PL.dtAnoProcesso = {0}", ano)
        End If
        ' The unit filter turns off at -1 rather than 0, so 0 is a valid unit code here; passing
        ' -1 includes every unit.
        If unidadeGestora > -1 Then
            result.AppendLine("   AND PL.cdUnidadeGestora = {0}", unidadeGestora)
        End If

        Return result.ToString
    End Function
#End Region

End Class
