' Builds and runs SQL for bidding processes (ProcessoLicitatorio) and their lots and items, and
' assembles query text for listing screens and for a one-process print report. Small read-only
' holder classes carry single rows back to callers: CarregaProcessoLicitatorio, CarregaLote and
' CarregaItem each open a query and turn the first row into an object, or return Nothing. The
' Monta* functions only return SQL text. MontaSQLConsulta and CarregaProcessoLicitatorio take a
' WHERE fragment from the MontaWhere* helpers, and the lot and item queries share the FROM/WHERE
' tail of MontaSQLFromItens. Several queries read the globals glbCdUsuario, glbPrefeitura and
' glbExercicio when the text is built.
Imports System.Text
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Every member is Shared and there are no fields, so there is no instance state; callers use the
''' class name directly, and the nested classes are plain result holders.
''' </summary>
Public Class clsProcessoLicitatorioRepository

#Region "Classes Auxiliares"

#Region " Class clsTipoProcessoModalidade "

    ''' <summary>
    ''' Holds a process type and a modality as enum values; RetornaTipoProcessoModalidadeProcesso
    ''' fills it from the short codes stored on a process row.
    ''' </summary>
    Public Class clsTipoProcessoModalidade

        Sub New(ByVal tipoProcesso As enuTipoProcesso, ByVal tipoModalidade As enuTipoModalidade)
            Me.TipoProcesso = tipoProcesso
            Me.TipoModalidade = tipoModalidade
        End Sub

        Public Property TipoProcesso As enuTipoProcesso

        Public Property TipoModalidade As enuTipoModalidade

    End Class

#End Region

#Region " Class clsProcessoLicitatorio "

    ''' <summary>
    ''' Read-only snapshot of one process row as built by CarregaProcessoLicitatorio; every value is
    ''' set once in the constructor and exposed through getter-only properties, so a process that
    ''' changed in the database has to be loaded again.
    ''' </summary>
    Public Class clsProcessoLicitatorio
        Sub New(ByVal id As Integer,
                ByVal ano As Short,
                ByVal codigoTipoProcesso As Short,
                ByVal codigotipoModalidade As Short,
                ByVal codigoUnidadeGestora As Short,
                ByVal descricaoUnidadeGestora As String,
                ByVal numeroProcesso As Integer,
                ByVal numeroModalidade As Integer,
                ByVal possuiPermissaoUnidadeGestora As Boolean,
                ByVal codigoFinalidade As Short,
                ByVal maiorDescontoTabelaPreco As Boolean)

            _Id = id
            _Ano = ano
            _CodigoTipoProcesso = codigoTipoProcesso
            _CodigoTipoModalidade = codigotipoModalidade
            _CodigoUnidadeGestora = codigoUnidadeGestora
            _DescricaoUnidadeGestora = descricaoUnidadeGestora
            _NumeroProcesso = numeroProcesso
            _NumeroModalidade = numeroModalidade
            _PossuiPermissaoUnidadeGestora = possuiPermissaoUnidadeGestora
            _CodigoFinalidade = codigoFinalidade
            _MaiorDescontoTabelaPreco = maiorDescontoTabelaPreco
        End Sub

        Private _Id As Integer
        Public ReadOnly Property Id As Integer
            Get
                Return _Id
            End Get
        End Property

        Private _Ano As Short
        Public ReadOnly Property Ano As Short
            Get
                Return _Ano
            End Get
        End Property

        Private _CodigoTipoProcesso As Short
        Public ReadOnly Property CodigoTipoProcesso As Short
            Get
                Return _CodigoTipoProcesso
            End Get
        End Property

        Private _CodigoTipoModalidade As Short
        Public ReadOnly Property CodigoTipoModalidade As Short
            Get
                Return _CodigoTipoModalidade
            End Get
        End Property

        Private _CodigoUnidadeGestora As Short
        Public ReadOnly Property CodigoUnidadeGestora As Short
            Get
                Return _CodigoUnidadeGestora
            End Get
        End Property

        Private _DescricaoUnidadeGestora As String
        Public ReadOnly Property DescricaoUnidadeGestora As String
            Get
                Return _DescricaoUnidadeGestora
            End Get
        End Property

        Private _NumeroProcesso As Integer
        Public ReadOnly Property NumeroProcesso As Integer
            Get
                Return _NumeroProcesso
            End Get
        End Property

        Private _NumeroModalidade As Integer
        Public ReadOnly Property NumeroModalidade As Integer
            Get
                Return _NumeroModalidade
            End Get
        End Property

        ''' <summary>
        ''' Filled from the inPermissao column, which the query sets to 0 when the current user has
        ''' no PERMISSAOUSUARIOxUG row for the unit, so a missing permission row reads the same as a
        ''' denied one.
        ''' </summary>
        Private _PossuiPermissaoUnidadeGestora As Boolean
        Public ReadOnly Property PossuiPermissaoUnidadeGestora As Boolean
            Get
                Return _PossuiPermissaoUnidadeGestora
            End Get
        End Property

        ''' <summary>
        ''' Despite the name, CarregaProcessoLicitatorio fills this from PL.tpCompra, not from the
        ''' cdFinalidade column.
        ''' </summary>
        Private _CodigoFinalidade As Short
        Public ReadOnly Property CodigoFinalidade() As Short
            Get
                Return _CodigoFinalidade
            End Get
        End Property

        ''' <summary>
        ''' Filled from PL.inMaiorDescontoTabela through the alias MaiorDescontoTabelaPreco.
        ''' </summary>
        Private _MaiorDescontoTabelaPreco As Boolean
        Public ReadOnly Property MaiorDescontoTabelaPreco() As Boolean
            Get
                Return _MaiorDescontoTabelaPreco
            End Get
        End Property
    End Class

#End Region

#Region " Class clsLote "

    ''' <summary>
    ''' Lot number and lot name pair returned by CarregaLote; the name comes from whichever item
    ''' source MontaSQLFromItens returned first for that lot.
    ''' </summary>
    Public Class clsLote
        Sub New(ByVal lote As Integer, ByVal nome As String)
            _Lote = lote
            _Nome = nome
        End Sub

        Private _Lote As Integer
        Public ReadOnly Property Lote As Integer
            Get
                Return _Lote
            End Get
        End Property

        Private _Nome As String
        Public ReadOnly Property Nome As String
            Get
                Return _Nome
            End Get
        End Property
    End Class

#End Region

#Region " Class clsItem "

    ''' <summary>
    ''' One item of a process lot as read by CarregaItem from the combined sources of
    ''' MontaSQLFromItens; descriptions and unit sigla come from the joined Produto and
    ''' UnidadeMedida rows, or from TABELA_PRECO in the price-table branch.
    ''' </summary>
    Public Class clsItem
        Sub New(ByVal lote As Integer,
                ByVal numeroItem As Integer,
                ByVal codigoMaterial As Integer,
                ByVal descricaoAbreviadaMaterial As String,
                ByVal descricaoCompletaMaterial As String,
                ByVal siglaUnidadeMedida As String)
            _Lote = lote
            _NumeroItem = numeroItem
            _CodigoMaterial = codigoMaterial
            _DescricaoAbreviadaMaterial = descricaoAbreviadaMaterial
            _DescricaoCompletaMaterial = descricaoCompletaMaterial
            _SiglaUnidadeMedida = siglaUnidadeMedida
        End Sub

        Private _Lote As Integer
        Public ReadOnly Property Lote As Integer
            Get
                Return _Lote
            End Get
        End Property

        Private _NumeroItem As Integer
        Public ReadOnly Property NumeroItem As Integer
            Get
                Return _NumeroItem
            End Get
        End Property

        Private _CodigoMaterial As Integer
        Public ReadOnly Property CodigoMaterial As Integer
            Get
                Return _CodigoMaterial
            End Get
        End Property

        ''' <summary>
        ''' For price-table items this and the full description both hold TP.DS_TABELA, so the two
        ''' texts are identical.
        ''' </summary>
        Private _DescricaoAbreviadaMaterial As String
        Public ReadOnly Property DescricaoAbreviadaMaterial As String
            Get
                Return _DescricaoAbreviadaMaterial
            End Get
        End Property

        Private _DescricaoCompletaMaterial As String
        Public ReadOnly Property DescricaoCompletaMaterial As String
            Get
                Return _DescricaoCompletaMaterial
            End Get
        End Property

        ''' <summary>
        ''' Items from the price-table branch of MontaSQLFromItens always carry the literal 'UN'
        ''' here.
        ''' </summary>
        Private _SiglaUnidadeMedida As String
        Public ReadOnly Property SiglaUnidadeMedida As String
            Get
                Return _SiglaUnidadeMedida
            End Get
        End Property

    End Class

#End Region

#End Region

    ''' <summary>
    ''' Checks, for a process still being created, whether another row already uses the same year
    ''' and number. The database is only queried when IdProcesso is 0 and both year and number are
    ''' positive; any other input, e.g. IdProcesso 5 or AnoProcesso 0, returns False at once. On a
    ''' match it shows an information message to the user and returns True; the number itself is not
    ''' changed here, so the caller has to generate the new one.
    ''' </summary>
    Public Shared Function ProcessoCadastradoPorOutroUsuario(ByVal IdProcesso As Integer,
                                                             ByVal AnoProcesso As Short,
                                                             ByVal NumeroProcesso As Integer) As Boolean

        'Processo em edição
        If IdProcesso = 0 And AnoProcesso > 0 And NumeroProcesso > 0 Then

            'Retirado o left join que havia com as pessoas pois todos os processos
            'estavam acusando que já tinham outros processos com a mesma numeração

            Using strSQL As New clsQuery("", Nothing)

                ' Only the existence of a row is used; the selected columns are never read, and
                ' the inner join keeps only processes whose type and modality pair exists in
                ' TipoProcesso.
                strSQL.Append(" SELECT PL.dtAnoProcesso, PL.nrProcesso, TP.dsTpProcesso ")
                strSQL.Append(" FROM ProcessoLicitatorio PL ")
                strSQL.Append(" INNER JOIN TipoProcesso TP ON(TP.cdTpProcesso = PL.cdTipoProcesso ")
                strSQL.Append("                           AND TP.cdTpModalidade = PL.cdTipoModalidade) ")
                ' Matching uses year and number only, not process type or managing unit, so a
                ' process of any type with the same number counts as a clash.
                strSQL.Append(String.Format(" WHERE PL.dtAnoProcesso = {0} ", AnoProcesso))
                strSQL.Append(String.Format("   AND PL.nrProcesso = {0} ", NumeroProcesso))

                strSQL.Open("", -1)

                If strSQL.HasRecords Then
                    ' The text promises a new number, but this method does not produce one; the
                    ' True result is the caller's signal to do so.
                    supSMsgBox("Já existe um processo cadastrado por outro usuário utilizando a mesma numeração do processo." & vbNewLine & vbNewLine & "Será gerado um novo número.", vbOKOnly + vbInformation)
                    Return True
                End If

            End Using

        End If

        ' Reached both when the guard conditions fail and when the lookup finds no row.
        Return False

    End Function

    ''' <summary>
    ''' Reads the stored type and modality codes of one process by primary key and wraps them in
    ''' clsTipoProcessoModalidade; returns Nothing when no row has that PKID.
    ''' </summary>
    Public Shared Function RetornaTipoProcessoModalidadeProcesso(ByVal idProcesso As Integer) As clsTipoProcessoModalidade

        Dim strSql As String
        strSql = String.Format("select cdTipoProcesso, cdTipoModalidade from PROCESSOLICITATORIO WHERE PKID = {0}", idProcesso)

        Using sqlProcesso As New clsQuery(strSql)

            sqlProcesso.Open()

            ' Returning from inside the Using block still disposes the query object.
            If Not sqlProcesso.HasRecords Then Return Nothing

            Return New clsTipoProcessoModalidade(sqlProcesso.Field("cdTipoProcesso").AsShort, _
                                                 sqlProcesso.Field("cdTipoModalidade").AsShort)

        End Using

    End Function

    ''' <summary>
    ''' Método utilizado para montar a consulta inicial, que deve filtrar apenas as unidades gestoras que possuem permissão de visualização (Não Carrega os dados da Consulta)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MontaSQLConsulta(Optional ByVal where As String = "") As String

        ' The where argument is appended verbatim after the permission join, so it must start with
        ' WHERE and use the PL alias, as the MontaWhere* helpers produce; it must not contain
        ' ORDER BY, which is added afterwards.
        Dim sqlConsulta As New StringBuilder

        sqlConsulta.AppendLine("SELECT PL.PKID")
        ' Left-pads the unit code to four digits: 7 becomes '0000' + '7' = '00007', and RIGHT 4
        ' keeps '0007'.
        sqlConsulta.AppendLine("     , RIGHT('0000' + CAST(PL.cdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora")
        sqlConsulta.AppendLine("     , PL.nrProcesso")
        sqlConsulta.AppendLine("     , PL.nrModalidade")
        sqlConsulta.AppendLine("     , TP.dsTpProcesso AS dsTpProcesso")
        ' Converts the object text to at most 400 characters so it can be selected as a plain
        ' string column.
        sqlConsulta.AppendLine("     , CONVERT(VARCHAR(400), PL.daObjeto) AS daObjeto")
        sqlConsulta.AppendLine("  FROM PROCESSOLICITATORIO PL")
        sqlConsulta.AppendLine(" INNER JOIN TIPOPROCESSO TP")
        sqlConsulta.AppendLine("    ON TP.cdTpProcesso = PL.cdTipoProcesso")
        sqlConsulta.AppendLine("   AND TP.cdTpModalidade = PL.cdTipoModalidade")
        ' Being an inner join, this drops every process whose managing unit has no row for the
        ' current user with inPossuiPermissao = -1, so the list holds only permitted units.
        sqlConsulta.AppendLine(" INNER JOIN PERMISSAOUSUARIOxUG PU")
        sqlConsulta.AppendLine("    ON PU.cdUnidadeGestora = PL.cdUnidadeGestora")
        ' glbCdUsuario is read when the text is built, so the returned string is tied to the user
        ' logged in at that moment.
        sqlConsulta.AppendLine(String.Format("   AND PU.cdUsuario = {0}", glbCdUsuario))
        sqlConsulta.AppendLine("   AND PU.inPossuiPermissao = -1")

        ' An empty or Nothing where lists every permitted process.
        If Not String.IsNullOrEmpty(where) Then
            sqlConsulta.AppendLine(String.Format("{0}", where))
        End If

        ' Newest year first, then the highest process number within a year.
        sqlConsulta.AppendLine(" ORDER BY PL.dtAnoProcesso DESC")
        sqlConsulta.AppendLine("        , PL.nrProcesso DESC")

        Return sqlConsulta.ToString()

    End Function

    ''' <summary>
    ''' Fragment matching only year and number; it begins with WHERE and uses the PL alias, so it
    ''' fits MontaSQLConsulta and CarregaProcessoLicitatorio but not the report query, which aliases
    ''' the process table as P.
    ''' </summary>
    Public Shared Function MontaWhereSimplificado(ByVal anoProcesso As Short,
                                                  ByVal numeroProcesso As Integer) As String

        Dim sqlWhere As New StringBuilder

        sqlWhere.AppendLine(String.Format("  WHERE PL.dtAnoProcesso = {0}", anoProcesso))
        sqlWhere.AppendLine(String.Format("  AND PL.nrProcesso = {0}", numeroProcesso))

        Return sqlWhere.ToString()

    End Function

    ''' <summary>
    ''' Extends the MontaWhere base (year, type, unit) with the process number; the unit default of
    ''' 0 is the value MontaWhere hands to clsSQL.AdicionaCondicaoAND alongside its 0L comparison
    ''' value.
    ''' </summary>
    Public Shared Function MontaWhereNumeroProcesso(ByVal anoProcesso As Short,
                                                    ByVal codigoTipoProcesso As Short,
                                                    ByVal numeroProcesso As Integer,
                                                    Optional ByVal codigoUnidadeGestora As Short = 0) As String

        Dim strWhere As New StringBuilder

        strWhere.AppendLine(MontaWhere(anoProcesso, codigoTipoProcesso, codigoUnidadeGestora))
        strWhere.AppendLine(String.Format("  AND PL.nrProcesso = {0}", numeroProcesso))

        Return strWhere.ToString()

    End Function

    ''' <summary>
    ''' Identifies a process by modality number instead of process number, so the modality code is
    ''' tested as well; the year, type and unit base is the same as in MontaWhereNumeroProcesso.
    ''' </summary>
    Public Shared Function MontaWhereNumeroModalidade(ByVal anoProcesso As Short,
                                                      ByVal codigoTipoProcesso As Short,
                                                      ByVal codigoTipoModalidade As Short,
                                                      ByVal numeroModalidade As Integer,
                                                      Optional ByVal codigoUnidadeGestora As Short = 0) As String

        Dim strWhere As New StringBuilder

        strWhere.AppendLine(MontaWhere(anoProcesso, codigoTipoProcesso, codigoUnidadeGestora))
        strWhere.AppendLine(String.Format("  AND PL.cdTipoModalidade = {0}", codigoTipoModalidade))
        strWhere.AppendLine(String.Format("  AND PL.nrModalidade = {0}", numeroModalidade))

        Return strWhere.ToString()

    End Function

    ''' <summary>
    ''' Shared base for both MontaWhereNumero* helpers: it always opens with WHERE on the year, so
    ''' the conditions added afterwards, here and by the callers, are joined with AND.
    ''' </summary>
    Private Shared Function MontaWhere(ByVal anoProcesso As Short,
                                       ByVal codigoTipoProcesso As Short,
                                       Optional ByVal codigoUnidadeGestora As Short = 0) As String


        Dim strWhere As New StringBuilder

        strWhere.AppendLine(String.Format(" WHERE PL.dtAnoProcesso = {0}", anoProcesso))

        ' Type and unit are not written unconditionally; each goes through AdicionaCondicaoAND
        ' with 0L as the value it compares against, which is why both callers default the unit to
        ' 0.
        clsSQL.AdicionaCondicaoAND(strWhere, "PL.cdTipoProcesso", codigoTipoProcesso, 0L)
        clsSQL.AdicionaCondicaoAND(strWhere, "PL.cdUnidadeGestora", codigoUnidadeGestora, 0L)

        Return strWhere.ToString()

    End Function

    ''' <summary>
    ''' Método criado para retornar as informações do primeiro registro no WHERE informado
    ''' </summary>
    ''' <param name="Where"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CarregaProcessoLicitatorio(ByVal where As String) As clsProcessoLicitatorio

        Using sql = clsQuery.NewRaw()

            sql.Append("SELECT PL.PKID")
            sql.Append("     , PL.dtAnoProcesso")
            sql.Append("     , PL.cdTipoProcesso")
            sql.Append("     , PL.cdTipoModalidade")
            sql.Append("     , UG.cdUnidadeGestora")
            sql.Append("     , UG.dsUnidadeGestora")
            sql.Append("     , PL.nrProcesso")
            sql.Append("     , PL.nrModalidade")
            ' Turns a missing permission row into 0 instead of NULL, so the AsBoolean read below
            ' always gets a number.
            sql.Append("     , CASE WHEN PU.cdUnidadeGestora IS NOT NULL THEN")
            sql.Append("         PU.inPossuiPermissao")
            sql.Append("       ELSE")
            sql.Append("         0")
            sql.Append("       END AS inPermissao")
            ' The alias CodigoFinalidade is read from tpCompra, so the object's CodigoFinalidade
            ' holds the tpCompra code.
            sql.Append("     , PL.tpCompra AS CodigoFinalidade ")
            sql.Append("     , PL.inMaiorDescontoTabela AS MaiorDescontoTabelaPreco ")
            sql.Append("  FROM ProcessoLicitatorio PL")
            sql.Append(" INNER JOIN UnidadeGestora UG")
            sql.Append("    ON UG.cdUnidadeGestora = PL.cdUnidadeGestora")
            ' Picks the unit row of the latest year not after the process year: with unit rows for
            ' years Y-2 and Y+1 and a process of year Y, the Y-2 row supplies the description.
            sql.Append("   AND UG.dtAno = (SELECT MAX(UG2.dtAno)")
            sql.Append("                     FROM UNIDADEGESTORA UG2")
            sql.Append("                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora")
            sql.Append("                      AND UG2.dtAno <= PL.dtAnoProcesso)")
            ' Permission is checked for the global current user and the unit of the selected
            ' UnidadeGestora row.
            sql.Append("  LEFT JOIN PERMISSAOUSUARIOxUG PU")
            sql.Append("    ON PU.cdUnidadeGestora = UG.cdUnidadeGestora")
            sql.Append("   AND PU.cdUsuario = {0}", glbCdUsuario)
            sql.Append(where)

            sql.Open()

            ' No matching process yields Nothing; when several rows match, only the first one read
            ' is turned into an object.
            If Not sql.HasRecords Then Return Nothing

            ' Named arguments tie each column to its constructor parameter, so reordering the
            ' SELECT list does not shift values.
            Return New clsProcessoLicitatorio(id:=sql.Field("PKID").AsInteger,
                                              ano:=sql.Field("dtAnoProcesso").AsShort,
                                              codigoTipoProcesso:=sql.Field("cdTipoProcesso").AsShort,
                                              codigotipoModalidade:=sql.Field("cdTipoModalidade").AsShort,
                                              codigoUnidadeGestora:=sql.Field("cdUnidadeGestora").AsShort,
                                              descricaoUnidadeGestora:=sql.Field("dsUnidadeGestora").AsString,
                                              numeroProcesso:=sql.Field("nrProcesso").AsInteger,
                                              numeroModalidade:=sql.Field("nrModalidade").AsInteger,
                                              possuiPermissaoUnidadeGestora:=sql.Field("inPermissao").AsBoolean,
                                              codigoFinalidade:=sql.Field("CodigoFinalidade").AsShort,
                                              maiorDescontoTabelaPreco:=sql.Field("MaiorDescontoTabelaPreco").AsBoolean)

        End Using

    End Function

    ''' <summary>
    ''' Lot list for one process: DISTINCT collapses the many items of one lot into a single row,
    ''' but a lot whose name differs between item sources appears once per distinct name. There is
    ''' no ORDER BY.
    ''' </summary>
    Public Shared Function MontaSQLConsultaLote(ByVal anoProcesso As Short,
                                                ByVal codigoTipoProcesso As Short,
                                                ByVal numeroProcesso As Integer) As String

        Dim sql As New StringBuilder()

        sql.AppendLine("SELECT DISTINCT IO.Lote")
        sql.AppendLine("     , IO.nmLote")
        sql.AppendLine(MontaSQLFromItens(anoProcesso, codigoTipoProcesso, numeroProcesso))

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Item list for one process, optionally narrowed to one lot; the lot condition is appended
    ''' after the WHERE that MontaSQLFromItens leaves open.
    ''' </summary>
    Public Shared Function MontaSQLConsultaItem(ByVal anoProcesso As Short,
                                                ByVal codigoTipoProcesso As Short,
                                                ByVal numeroProcesso As Integer,
                                                Optional ByVal lote As Integer = 0) As String

        Dim sql As New StringBuilder()

        sql.AppendLine("SELECT IO.Lote")
        sql.AppendLine("     , IO.nrItem")
        sql.AppendLine("     , IO.cdMaterial")
        sql.AppendLine("     , IO.daMaterial")
        sql.AppendLine(MontaSQLFromItens(anoProcesso, codigoTipoProcesso, numeroProcesso))
        ' With the default lote 0 this passes 0 alongside the 0L comparison value, the same
        ' pattern MontaWhere uses for its optional columns.
        clsSQL.AdicionaCondicaoAND(sql, "IO.Lote", lote, 0L)

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Shared FROM/WHERE tail for every lot and item query. The derived table IO unites four item
    ''' sources tagged 'PL' (ItemObjeto), 'IC' (INSCON_ITEM) and 'PLIC' (ItemConcessao and
    ''' price-table lots), then joins the process and filters by year, type and number. The text
    ''' ends inside the WHERE clause, so callers add their own conditions starting with AND, and
    ''' their column lists must read from IO.
    ''' </summary>
    Private Shared Function MontaSQLFromItens(ByVal anoProcesso As Short,
                                              ByVal codigoTipoProcesso As Short,
                                              ByVal numeroProcesso As Integer) As String

        Dim sqlFrom As New StringBuilder()

        ' UNION ALL needs every branch to return the same nine columns in the same order with
        ' compatible types; adding or moving a column means changing all four branches.
        sqlFrom.AppendLine("  FROM (SELECT 'PL' AS Tipo")
        sqlFrom.AppendLine("             , IO.ID_PROCESSOLICITATORIO")
        sqlFrom.AppendLine("             , IO.Lote")
        sqlFrom.AppendLine("             , IO.nmLote")
        sqlFrom.AppendLine("             , IO.nrItem")
        sqlFrom.AppendLine("             , IO.cdMaterial")
        sqlFrom.AppendLine("             , P.daMaterial")
        sqlFrom.AppendLine("             , P.dsMaterial")
        sqlFrom.AppendLine("             , UM.sgUnidadeMedida")
        sqlFrom.AppendLine("        FROM ItemObjeto IO")
        sqlFrom.AppendLine("        INNER JOIN Produto P ON P.cdMaterial = IO.cdMaterial")
        sqlFrom.AppendLine("        INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        sqlFrom.AppendLine("        UNION ALL")
        sqlFrom.AppendLine("        SELECT 'IC' AS Tipo")
        sqlFrom.AppendLine("             , II.ID_PROCESSOLICITATORIO")
        sqlFrom.AppendLine("             , II.NUMERO_LOTE AS Lote")
        sqlFrom.AppendLine("             , II.DESCRICAO_LOTE AS nmLote")
        sqlFrom.AppendLine("             , II.NUMERO_ITEM AS nrItem")
        sqlFrom.AppendLine("             , II.CODIGO_MATERIAL AS cdMaterial")
        sqlFrom.AppendLine("             , P.daMaterial")
        sqlFrom.AppendLine("             , P.dsMaterial")
        sqlFrom.AppendLine("             , UM.sgUnidadeMedida")
        sqlFrom.AppendLine("        FROM INSCON_ITEM II")
        sqlFrom.AppendLine("        INNER JOIN Produto P ON P.cdMaterial = II.CODIGO_MATERIAL")
        sqlFrom.AppendLine("        INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")
        sqlFrom.AppendLine("        UNION ALL")
        sqlFrom.AppendLine("        SELECT 'PLIC' AS Tipo")
        sqlFrom.AppendLine("             , PL.PKID AS ID_PROCESSOLICITATORIO")
        sqlFrom.AppendLine("             , IC.Lote")
        sqlFrom.AppendLine("             , IC.nmLote")
        sqlFrom.AppendLine("             , IC.nrItem")
        sqlFrom.AppendLine("             , IC.cdMaterial")
        sqlFrom.AppendLine("             , P.daMaterial")
        sqlFrom.AppendLine("             , P.dsMaterial")
        sqlFrom.AppendLine("             , UM.sgUnidadeMedida")
        sqlFrom.AppendLine("        FROM ItemConcessao IC")
        ' ItemConcessao rows carry no process id, so the id is obtained by joining back on year,
        ' type and number.
        sqlFrom.AppendLine("        INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = IC.dtAnoProcesso")
        sqlFrom.AppendLine("                                         AND PL.cdTipoProcesso = IC.cdTipoProcesso")
        sqlFrom.AppendLine("                                         AND PL.nrProcesso = IC.nrProcesso")
        sqlFrom.AppendLine("        INNER JOIN Produto P ON P.cdMaterial = IC.cdMaterial")
        sqlFrom.AppendLine("        INNER JOIN UnidadeMedida UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida")

        'Registro de preço
        sqlFrom.AppendLine("        UNION ALL")
        ' Price-table lots: the table code stands in as material code, DS_TABELA fills both
        ' descriptions, and the unit is fixed to 'UN'.
        sqlFrom.AppendLine("        SELECT 'PLIC' AS Tipo")
        sqlFrom.AppendLine("             , TPP.FK_PROCESSO_LICITATORIO AS ID_PROCESSOLICITATORIO")
        sqlFrom.AppendLine("             , TPP.NR_LOTE AS Lote")
        sqlFrom.AppendLine("             , TPP.NM_LOTE AS nmLote")
        sqlFrom.AppendLine("             , TPP.NR_SEQUENCIA AS nrItem")
        sqlFrom.AppendLine("             , TP.CD_TABELA AS cdMaterial")
        sqlFrom.AppendLine("             , TP.DS_TABELA AS daMaterial")
        sqlFrom.AppendLine("             , TP.DS_TABELA AS dsMaterial")
        sqlFrom.AppendLine("             , 'UN' AS sgUnidadeMedida")
        sqlFrom.AppendLine("        FROM TABELA_PRECO_PROCESSO TPP")
        ' The alias IO names the whole union; the IO inside the first branch is a separate alias
        ' for ItemObjeto in its own scope.
        sqlFrom.AppendLine("        INNER JOIN TABELA_PRECO TP ON TP.PKID = TPP.FK_TABELA_PRECO) AS IO")

        sqlFrom.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO")
        sqlFrom.AppendLine(String.Format(" WHERE PL.dtAnoProcesso = {0}", anoProcesso))
        sqlFrom.AppendLine(String.Format("   AND PL.cdTipoProcesso = {0}", codigoTipoProcesso))
        sqlFrom.AppendLine(String.Format("   AND PL.nrProcesso = {0}", numeroProcesso))
        ' Chooses the item source by status: stProcesso 1 or 7 (the pair ProcessoEstaHomologado
        ' tests) gives IO.Tipo IN ('IC', 'PLIC'), any other status gives IN ('PL', 'PLIC').
        ' Example: stProcesso 2 keeps ItemObjeto rows and drops INSCON_ITEM rows; 'PLIC' rows are
        ' kept in both cases.
        sqlFrom.AppendLine(String.Format("   AND IO.Tipo IN (IIF(PL.stProcesso IN ({0}, {1}), 'IC', 'PL'), 'PLIC')", 1, 7))

        Return sqlFrom.ToString()

    End Function

    ''' <summary>
    ''' Loads one lot; returns Nothing when no item of that lot exists in the sources chosen by
    ''' status. All rows of the lot match, and the first row read supplies the name.
    ''' </summary>
    Public Shared Function CarregaLote(ByVal anoProcesso As Short,
                                       ByVal codigoTipoProcesso As Short,
                                       ByVal numeroProcesso As Integer,
                                       ByVal lote As Integer) As clsLote

        Using sql = clsQuery.NewRaw()

            sql.Append("SELECT IO.Lote")
            sql.Append("     , IO.nmLote")
            sql.Append(MontaSQLFromItens(anoProcesso, codigoTipoProcesso, numeroProcesso))
            ' Continues the WHERE clause left open by MontaSQLFromItens.
            sql.Append("   AND IO.Lote = {0}", lote)

            sql.Open()

            If Not sql.HasRecords Then Return Nothing

            Return New clsLote(sql.Field("Lote").AsInteger, sql.Field("nmLote").AsString)

        End Using

    End Function

    ''' <summary>
    ''' Loads one item by lot and item number. If two sources hold the same pair, for example an
    ''' ItemObjeto row and a price-table row, only the first row read is used, and no ORDER BY
    ''' decides which.
    ''' </summary>
    Public Shared Function CarregaItem(ByVal anoProcesso As Short,
                                       ByVal codigoTipoProcesso As Short,
                                       ByVal numeroProcesso As Integer,
                                       ByVal lote As Integer,
                                       ByVal numeroItem As Integer) As clsItem

        Using sql = clsQuery.NewRaw()

            sql.Append("SELECT IO.Lote")
            sql.Append("     , IO.nrItem")
            sql.Append("     , IO.cdMaterial")
            sql.Append("     , IO.daMaterial")
            sql.Append("     , IO.dsMaterial")
            sql.Append("     , IO.sgUnidadeMedida")
            sql.Append(MontaSQLFromItens(anoProcesso, codigoTipoProcesso, numeroProcesso))
            sql.Append("   AND IO.Lote = {0}", lote)
            sql.Append("   AND IO.nrItem = {0}", numeroItem)

            sql.Open()

            If Not sql.HasRecords Then Return Nothing

            ' Arguments are positional in constructor order: lot, item number, material code,
            ' daMaterial as abbreviated text, dsMaterial as full text, unit sigla.
            Return New clsItem(sql.Field("Lote").AsInteger,
                               sql.Field("nrItem").AsInteger,
                               sql.Field("cdMaterial").AsInteger,
                               sql.Field("daMaterial").AsString,
                               sql.Field("dsMaterial").AsString,
                               sql.Field("sgUnidadeMedida").AsString)

        End Using

    End Function

    ''' <summary>
    ''' Builds the report query for one process. Its shape depends on cdTipoModalidade (positive
    ''' picks modality names, otherwise dispensation names; Leilao drops the payment condition), on
    ''' glbPrefeitura.UF (21 and 24 switch several lookups) and on existeDispensa, which chooses
    ''' InsCon_Orgao or OrgaoProcesso for the body and administrative-process joins. The Orgao year
    ''' filter uses an exercise year worked out at the end, and the text goes through supConverteSQL
    ''' before it is returned.
    ''' </summary>
    Public Shared Function MontalSQLImpressaoQuery(ByVal cdTipoModalidade As Short,
                                                   ByVal dtAnoProcesso As Short,
                                                   ByVal nrProcesso As Integer,
                                                   ByVal cdTipoProcesso As Short, _
                                                   Optional ByVal anoContrato As Short = 0) As String

        Dim strSQL As New StringBuilder()
        Dim intAnoExercicio As Short

        Dim existeDispensa As Boolean

        'Verifica se tem dispensa homologada
        If anoContrato > 0 Then
            ' A positive anoContrato forces the InsCon_Orgao joins without asking the database.
            existeDispensa = True
        Else
            ' The Global prefix is needed because, inside this class, the simple name
            ' clsProcessoLicitatorio resolves to the nested holder class declared above.
            existeDispensa = Global.Torravo.LC.clsProcessoLicitatorio.ProcessoLicitatorioHomologadoByNum(dtAnoProcesso, nrProcesso)
        End If

        strSQL.AppendLine("SELECT")

        ' Conditions are tested in order: type 3 with modality 1 is checked before plain modality
        ' 1, and electronic pregão before plain pregão, so the narrower text wins. Any modality
        ' not listed, e.g. 7, falls to the ELSE text.
        If cdTipoModalidade > 0 Then
            strSQL.AppendLine(" CASE ")
            strSQL.AppendLine(" WHEN P.cdTipoProcesso = 3  ")
            strSQL.AppendLine("  AND P.cdTipoModalidade = 1 THEN 'Chamamento Público/Credenciamento' ")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 1 THEN 'Concorrência'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 2 THEN 'Tomada de Preços'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 3 THEN 'Convite'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 4 THEN 'Concurso'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 5 THEN 'Leilão'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 8 AND P.inPregaoEletronico = -1 THEN 'Pregão Eletrônico'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 8 THEN 'Pregão'")
            strSQL.AppendLine(" WHEN P.cdTipoModalidade = 6 THEN 'Alienação de Bens - Concorrência'")
            strSQL.AppendLine(" ELSE 'Alienação de Bens - Tomada de Preços'")
            strSQL.AppendLine(" END  as dsModalidade")

        Else

            ' Without a modality the name depends on process type and on PC.IN_ELETRONICA from the
            ' complement join; types 1 and 2 are named explicitly and every other type gets
            ' 'Inexigibilidade'.
            strSQL.AppendLine(" CASE WHEN P.cdTipoProcesso = 1 AND PC.IN_ELETRONICA = 0 ")
            strSQL.AppendLine(" THEN 'Dispensa por Limite'")
            strSQL.AppendLine(" WHEN P.cdTipoProcesso = 1 AND PC.IN_ELETRONICA = -1 ")
            strSQL.AppendLine(" THEN 'Dispensa por Limite Eletrônica'")

            strSQL.AppendLine(" WHEN P.cdTipoProcesso = 2")
            strSQL.AppendLine(" THEN 'Dispensa por Justificativa'")
            strSQL.AppendLine(" ELSE 'Inexigibilidade'")
            strSQL.AppendLine(" END AS dsModalidade")

        End If

        ' The fragment starts with its own comma, so it follows dsModalidade directly; passing
        ' 'Não se aplica' makes type 2 dispensations and uncategorised rows show that text instead
        ' of an empty string.
        strSQL.AppendLine(MontaSQLCategoria("Não se aplica"))

        ' From here on each column ends with a trailing comma because the next fragment starts
        ' without one; new columns inserted in this stretch must keep that convention. For UF 21
        ' the description comes through the TCE table filtered by the prefeitura's country and
        ' state codes.
        If glbPrefeitura.UF = 21 Then
            strSQL.AppendLine(" , (SELECT TLTCE.DSTIPOLICITACAO FROM TIPOLICITACAO AS TL ")
            strSQL.AppendLine("  INNER JOIN TIPOLICITACAOTCE AS TLTCE ON TLTCE.CDTIPOLICITACAOTCE = TL.CDTIPOLICITACAOTCE ")
            strSQL.AppendLine("           AND TLTCE.CDPAIS = " & CInt(glbPrefeitura.cdPais))
            strSQL.AppendLine("           AND TLTCE.CDUF = " & CInt(glbPrefeitura.cdUF))
            strSQL.AppendLine(" WHERE CDTIPOLICITACAO = P.CDTIPOLICITACAO ")
            strSQL.AppendLine(" ) AS DSTIPOLICITACAO,")
        Else
            ' A cdTipoLicitacao of 0 reads 'Maior Oferta' for modality 6 and a single space
            ' otherwise; any other code is looked up in TipoLicitacao.
            strSQL.AppendLine(" , CASE WHEN P.cdTipoLicitacao = 0")
            strSQL.AppendLine(" THEN ( CASE WHEN P.cdTipoModalidade = 6 ")
            strSQL.AppendLine(" THEN 'Maior Oferta' ELSE ' ' END) ")
            strSQL.AppendLine(" ELSE (SELECT TipoLicitacao.dsTipoLicitacao")
            strSQL.AppendLine(" FROM TipoLicitacao WHERE TipoLicitacao.cdTipoLicitacao = P.cdTipoLicitacao )")
            strSQL.AppendLine(" END AS dsTipoLicitacao,")
        End If

        If glbPrefeitura.UF = 21 Then
            strSQL.AppendLine(" P.cdTipoLicitacao AS CdTipoLicitacao, ")

        Else
            ' Mirrors the text column: a 0 code on modality 6 is reported as 4, every other code
            ' passes through unchanged; UF 21 gets the raw code.
            strSQL.AppendLine(" CASE WHEN P.cdTipoLicitacao = 0")
            strSQL.AppendLine(" THEN ( CASE WHEN P.cdTipoModalidade = 6 ")
            strSQL.AppendLine(" THEN 4 ELSE P.cdTipoLicitacao END) ")
            strSQL.AppendLine(" ELSE P.cdTipoLicitacao")
            strSQL.AppendLine(" END AS cdTipoLicitacao,")

        End If

        ' For UF 21 the regime text comes through REGIMECONTRATACAOTCE filtered by country and
        ' state; otherwise a 0 regime gives a single space and other codes are looked up directly.
        If glbPrefeitura.UF = 21 Then
            strSQL.AppendLine(" (SELECT TCE.DSREGIME FROM REGIMECONTRATACAO ")
            strSQL.AppendLine("  INNER JOIN REGIMECONTRATACAOTCE AS TCE ")
            strSQL.AppendLine("   ON TCE.CDPAIS = " & CInt(glbPrefeitura.cdPais))
            strSQL.AppendLine("   AND TCE.CDUF = " & CInt(glbPrefeitura.cdUF))
            strSQL.AppendLine("   AND TCE.CDREGIMETCE = REGIMECONTRATACAO.CDREGIMETCE ")
            strSQL.AppendLine("  WHERE REGIMECONTRATACAO.CDREGIME = P.cdRegimeContratacao ")
            strSQL.AppendLine("  ) AS dsRegime,  ")
        Else
            strSQL.AppendLine(" CASE WHEN P.cdRegimeContratacao = 0")
            strSQL.AppendLine(" THEN ' ' ELSE (SELECT RegimeContratacao.dsRegime ")
            strSQL.AppendLine(" FROM RegimeContratacao WHERE RegimeContratacao.cdRegime = P.cdRegimeContratacao )")
            strSQL.AppendLine(" END  AS dsRegime,")
        End If

        ' Leilao gets a constant blank; the CondicaoPagamento join below is added under the same
        ' test because the later dsCondicaoPagamento column reads from it, so the two tests must
        ' change together.
        If cdTipoModalidade <> enuTipoModalidade.Leilao Then

            strSQL.AppendLine(" CASE WHEN P.cdCondicaoPagamento = 0")
            strSQL.AppendLine(" THEN ' ' ELSE (SELECT CondicaoPagamento.daCondicaoPagamento")
            strSQL.AppendLine(" FROM CondicaoPagamento")
            strSQL.AppendLine(" WHERE CondicaoPagamento.cdCondicaoPagamento = P.cdCondicaoPagamento )")
            strSQL.AppendLine(" END AS dsCondicaoPagamento,")

        Else

            strSQL.AppendLine(" ' ' AS dsCondicaoPagamento,")

        End If

        ' TPCOMPRA is the finalidade description for P.tpCompra; UF 21 goes through
        ' FINALIDADE_PROCESSO_TCE, other states filter FINALIDADE_PROCESSO by country and state
        ' directly.
        If glbPrefeitura.UF = 21 Then
            strSQL.AppendLine(" (SELECT DS_FINALIDADE_PROCESSO FROM FINALIDADE_PROCESSO ")
            strSQL.AppendLine("  INNER JOIN FINALIDADE_PROCESSO_TCE AS TCE ON ")
            strSQL.AppendLine("      TCE.CD_PAIS = " & CType(glbPrefeitura.cdPais, Integer))
            strSQL.AppendLine("     AND TCE.CD_UF = " & CType(glbPrefeitura.cdUF, Integer))
            strSQL.AppendLine("     AND TCE.PKID = FINALIDADE_PROCESSO.FK_FINALIDADE_PROCESSO_TCE    ")
            strSQL.AppendLine("   WHERE FINALIDADE_PROCESSO.CD_FINALIDADE_PROCESSO = P.tpCompra ")
            strSQL.AppendLine(" ) AS TPCOMPRA,")
        Else
            strSQL.AppendLine("( SELECT DS_FINALIDADE_PROCESSO FROM FINALIDADE_PROCESSO ")
            strSQL.AppendLine("   WHERE CD_PAIS = " & CType(glbPrefeitura.cdPais, Integer))
            strSQL.AppendLine("     AND CD_UF = " & CType(glbPrefeitura.cdUF, Integer))
            strSQL.AppendLine("     AND CD_FINALIDADE_PROCESSO = P.tpCompra ")
            strSQL.AppendLine(" ) AS TPCOMPRA,")
        End If

        ' These come from RAMO_OBRA_ENGENHARIA_TCE through the complement, so they are NULL when
        ' the complement row or its branch link is missing.
        strSQL.AppendLine(" ESPECIFICACAO_OBRA.CD_RAMO_TCE,")
        strSQL.AppendLine(" ESPECIFICACAO_OBRA.DS_RAMO_TCE,")

        'Essas informações não estão no sistema
        If glbPrefeitura.UF = 24 Then
            ' For UF 24 the column holds a fixed guidance text instead of the process value.
            strSQL.AppendLine(" 'Utilizar o campo LC 123/06 - Item Exclusivo ME/EPP (UF=SC) da Consulta Item do Objeto.' as inLC123_06,")
        Else
            ' Maps the one-letter code to text; any other letter or NULL gives an empty string.
            ' The vbTab characters only indent the generated SQL.
            strSQL.AppendLine(" case  ")
            strSQL.AppendLine(" " & vbTab & "when P.inLC123_06 = 'S' THEN ")
            strSQL.AppendLine(" " & vbTab & vbTab & "'Licitação Exclusiva' ")
            strSQL.AppendLine(" " & vbTab & "when P.inLC123_06 = 'N' THEN ")
            strSQL.AppendLine(" " & vbTab & vbTab & "'Licitação não Exclusiva' ")
            strSQL.AppendLine(" " & vbTab & "when P.inLC123_06 = 'T' THEN ")
            strSQL.AppendLine(" " & vbTab & vbTab & "'Tratamento Diferenciado/Simplificado' ")
            strSQL.AppendLine(" " & vbTab & "when P.inLC123_06 = 'C' THEN ")
            strSQL.AppendLine(" " & vbTab & vbTab & "'Cotas para ME/EPP' ")
            strSQL.AppendLine(" " & vbTab & "when P.inLC123_06 = 'X' THEN ")
            strSQL.AppendLine(" " & vbTab & vbTab & "'Não se aplica' ")
            strSQL.AppendLine(" " & vbTab & "ELSE ")
            strSQL.AppendLine(" " & vbTab & "'' ")
            strSQL.AppendLine(" END AS inLC123_06, ")

        End If

        If glbPrefeitura.UF = 24 Then
            ' Reads the RE view, which is joined only under the same UF 24 test further down; the
            ' two tests must stay in step or RE is an unknown alias.
            strSQL.AppendLine("COALESCE(RE.CODIGO_REGISTRO_INFO,'') AS CODIGO_REGISTRO_INFO,")
        Else
            strSQL.AppendLine("'' as CODIGO_REGISTRO_INFO,")
        End If


        ' Formats stored HHMM values: if COMPLETA returns '0830', LEFT 2 gives '08' and RIGHT 2
        ' gives '30', so the column reads '08:30'.
        strSQL.AppendLine(" LEFT(COMPLETA(P.hrInicioRecebimentoManha, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrInicioRecebimentoManha, '0000'), 2) AS hrInicioRecManha, ")
        strSQL.AppendLine(" LEFT(COMPLETA(P.hrTerminoRecManha, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrTerminoRecManha, '0000'), 2) AS hrTermRecManha, ")
        strSQL.AppendLine(" LEFT(COMPLETA(P.hrInicioRecebimentoTarde, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrInicioRecebimentoTarde, '0000'), 2) AS hrInicioRecTarde, ")
        strSQL.AppendLine(" LEFT(COMPLETA(P.hrTerminoRecTarde, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrTerminoRecTarde, '0000'), 2) AS hrTermRecTarde, ")

        strSQL.AppendLine(" LEFT(COMPLETA(P.hrTerminoRecebimento, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrTerminoRecebimento, '0000'), 2) AS hrTerminoRec, ")
        strSQL.AppendLine(" LEFT(COMPLETA(P.hrJulgamentoProposta, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrJulgamentoProposta, '0000'), 2) AS hrJulgamento, ")

        ' Raw columns are selected next to the formatted ones, so hrInicioRecebimentoManha, for
        ' example, appears both as text under its alias and as its stored value.
        strSQL.AppendLine(" P.dtAnoProcesso, P.cdTipoProcesso, P.nrProcesso, P.cdTipoModalidade,")
        strSQL.AppendLine(" P.nrModalidade, P.cdTipoLicitacao, P.cdRegimeContratacao, P.vlCotacao,")
        strSQL.AppendLine(" P.vlCompraEdital, P.dsPrazoExecucao, P.dsValidadeProposta,")
        strSQL.AppendLine(" P.dtInicioRecebimento, P.hrInicioRecebimentoManha, P.hrTerminoRecManha,")
        strSQL.AppendLine(" P.hrInicioRecebimentoTarde, P.hrTerminoRecTarde, P.nmContatoRecebimento,")
        strSQL.AppendLine(" P.dtTerminoRecebimento, P.hrTerminoRecebimento, P.dtJulgamentoProposta,")
        strSQL.AppendLine(" P.hrJulgamentoProposta, P.dsCapitalMinimo, P.dsCriterio,")

        ' PL here is the origin process reached through PC.ID_PROCESSO_LICITATORIO, not the
        ' process being printed, which is aliased P.
        strSQL.AppendLine(" PL.DTANOPROCESSO AS ANO_PROCESSO_ORIGEM, ")
        strSQL.AppendLine(" PL.CDUNIDADEGESTORA AS UG_PROCESSO_ORIGEM,")
        strSQL.AppendLine(" PL.NRPROCESSO AS NUMERO_PROCESSO_ORIGEM, ")

        ' Origin contract data come from the CONTRATO row linked by PC.ID_CONTRATO; they are NULL
        ' when the complement has no contract link.
        strSQL.AppendLine(" CO.DTANOINSTRUMENTOCONTRATUAL AS ANO_CONTRATO_ORIGEM, ")
        strSQL.AppendLine(" CO.CDUNIDADEGESTORA AS UG_CONTRATO_ORIGEM, ")
        strSQL.AppendLine(" CO.NRINSTRUMENTOCONTRATUAL AS NUMERO_CONTRATO_ORIGEM, ")

        'Este select foi pedido especificamente para o Estado de Santa Catarina
        'Caso seja realmente necessario realizar esta regra, verificar a possibilidade
        'para trazer somente para o cliente SC e nao todos os outros
        strSQL.AppendLine(" CASE WHEN P.dsGarantia = '' AND P.cdTipoGarantia IS NOT NULL")
        ' Falls back to the guarantee type description only when dsGarantia is an empty string and
        ' a type code exists; a NULL dsGarantia fails the test and is returned as NULL.
        strSQL.AppendLine(" THEN (SELECT dsTipoGarantiaContrato FROM TipoGarantiaContrato WHERE cdTipoGarantiaContrato = P.cdTipoGarantia)")
        strSQL.AppendLine(" ELSE P.dsGarantia")
        strSQL.AppendLine(" END AS dsGarantia,")

        strSQL.AppendLine(" P.cdIndiceReajuste, P.cdIndiceAtualizacao, P.daObjeto, P.dtAnoProtocolo,")
        strSQL.AppendLine(" P.dsDecretoLeilaoAlienacao, P.dsDecretoHomologacao, P.nrPortariaComissao,")
        strSQL.AppendLine(" P.tpCompra, P.cdCondicaoPagamento, P.dtExpedicao, P.dtHomologacao,")
        strSQL.AppendLine(" P.stProcesso, P.nmOrdenadorDespesa, P.dsFuncaoOrdenador,")
        strSQL.AppendLine(" P.vlRecolhimentoPrevio, P.dtRespostaSolicitacao, P.DtSolicitacaoFim,")
        strSQL.AppendLine(" P.DtSolicitacaoInicio, P.dtPagamento, P.LocalEntrega, P.cdFinalidade,")
        ' Always an empty string.
        strSQL.AppendLine(" '' AS dsObjeto2,")
        strSQL.AppendLine(" OrgaoProcesso.nrRequisicao, Finalidade.dsFinalidade, ")

        ' Sums price times awarded quantity, rounded to two decimals per line, over winning
        ' proposals: 1.333 x 3 = 3.999 rounds to 4.00. The FASEPROCESSO join only demands a phase
        ' row with code 45 for the same year and number, and COALESCE returns 0 when nothing
        ' matches.
        strSQL.AppendLine(" COALESCE ((SELECT SUM (ROUND(PROPOSTA.vlCotacaoProposta * PROPOSTA.qtItemAdjudicado,2))")
        strSQL.AppendLine("              FROM PROPOSTA")
        strSQL.AppendLine("             INNER JOIN FASEPROCESSO")
        strSQL.AppendLine("                ON PROPOSTA.nrProcesso = FASEPROCESSO.nrProcesso")
        strSQL.AppendLine("               AND PROPOSTA.dtAnoProcesso = FASEPROCESSO.dtAnoProcesso")
        strSQL.AppendLine(String.Format("               AND FASEPROCESSO.cdFaseProcesso = {0}", 45))
        strSQL.AppendLine(String.Format("             WHERE PROPOSTA.dtAnoProcesso = {0}", dtAnoProcesso))
        strSQL.AppendLine(String.Format("               AND PROPOSTA.nrProcesso = {0}", nrProcesso))
        strSQL.AppendLine("               AND inVencedor = 'S'), 0) AS vlAdjudicacaoTotal")

        If cdTipoModalidade <> enuTipoModalidade.Leilao Then
            ' Needs the CondicaoPagamento join, which is added only when the modality is not
            ' Leilao.
            strSQL.AppendLine(" , CondicaoPagamento.dsCondicaoPagamento")
        Else
            strSQL.AppendLine(" , '' AS dsCondicaoPagamento")
        End If
        strSQL.AppendLine("     , OrgaoProcesso.nrProtocolo")
        strSQL.AppendLine("     , Orgao.nmOrgao")
        strSQL.AppendLine("     , P.dtEtapaLances ")
        ' With no ELSE, a 0 hrEtapaLances yields NULL instead of '00:00'.
        strSQL.AppendLine("     , CASE When P.hretapalances <> 0 THEN")
        strSQL.AppendLine("         LEFT(COMPLETA(P.hrEtapaLances, '0000'), 2) & ':' & RIGHT(COMPLETA(P.hrEtapaLances, '0000'), 2) ")
        strSQL.AppendLine("       END AS hrEtapaLances")
        strSQL.AppendLine("     , UG.dsUnidadeGestora")
        ' Same four-digit padding as MontaSQLConsulta, here cast to VARCHAR without a length.
        strSQL.AppendLine("     , RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora")
        strSQL.AppendLine("     , OPP.nrProcAdm")
        strSQL.AppendLine("     , OPP.anProcAdm")
        strSQL.AppendLine("     , P.DT_INICIOVIGENCIA_CREDENCIAMENTO ")
        strSQL.AppendLine("     , P.DT_FINALVIGENCIA_CREDENCIAMENTO ")

        ' 0 and NULL are both reported as not done by a public consortium.
        strSQL.AppendLine("     , CASE WHEN P.IN_LICITACAO_CONSORCIO_PUBLICO = 0 OR P.IN_LICITACAO_CONSORCIO_PUBLICO IS NULL THEN")
        strSQL.AppendLine("        'Licitação Não Realizada por Consórcio Público'")
        strSQL.AppendLine("       ELSE 'Licitação Realizada por Consórcio Público'")
        strSQL.AppendLine("       END AS IN_CONSORCIO")
        strSQL.AppendLine("     , CASE WHEN P.inPregaoEletronico = 0 OR P.inPregaoEletronico IS NULL THEN")
        strSQL.AppendLine("         'Presencial' ")
        strSQL.AppendLine("       ELSE 'Eletrônico' ")
        strSQL.AppendLine("       END AS DS_FORMA_EXECUCAO_PREGAO")

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        'Impressão de dados para o contrato.
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        strSQL.AppendLine("     , C.CD_TRIBUNAL AS FK_CARACTERISTICA_OBJETO")
        ' The yes/no flags below test for 1 only, so 0, NULL or a missing complement row all read
        ' 'Não'.
        strSQL.AppendLine("     , C.NM_CARACTERISTICA")
        strSQL.AppendLine("     , CASE WHEN PC.FL_PERMITE_SUBCONTRATACAO = 1 THEN 'Sim' ELSE 'Não' END AS FL_PERMITE_SUBCONTRATACAO")
        strSQL.AppendLine("     , TF.CD_FUNDAMENTACAO")
        strSQL.AppendLine("     , TF.DS_FUNDAMENTACAO")
        strSQL.AppendLine("     , PC.NR_ARTIGO")
        strSQL.AppendLine("     , PC.DS_INCISO")
        strSQL.AppendLine("     , PC.DS_LEI")
        strSQL.AppendLine("     , CASE WHEN PC.FL_PERMITE_CONSORCIO = 1 THEN 'Sim' ELSE 'Não' END AS FL_PERMITE_CONSORCIO")
        strSQL.AppendLine("     , PC.TP_FORNECIMENTO")
        strSQL.AppendLine("     , PC.NR_ADESAO")
        strSQL.AppendLine("     , PC.DT_ADESAO")
        strSQL.AppendLine("     , PC.NR_LICITACAO_ORIGINAL")
        strSQL.AppendLine("     , PC.DT_ANO_LICITACAO_ORIGINAL")
        strSQL.AppendLine("     , PC.NR_ATA_RP_ORIGINAL")
        strSQL.AppendLine("     , PC.DT_ATA_RP_ORIGINAL")
        strSQL.AppendLine("     , PC.TP_ATUACAO")
        strSQL.AppendLine("     , PC.CNPJ_ORGAO_GERENCIADOR")
        ' The managing body name is matched by CNPJ against ORGAO_GERENCIADOR_CARONA.
        strSQL.AppendLine("     , OGC.NM_ORGAO")
        strSQL.AppendLine("     , P.FL_RECEBE_INSCRICAO_CREDENCIAMENTO")
        strSQL.AppendLine("     , CASE WHEN PC.FL_ORCAMENTO_SIGILOSO = 1 THEN 'Sim' ELSE 'Não' END AS FL_ORCAMENTO_SIGILOSO")
        strSQL.AppendLine("     , P.DT_INICIOINSCRICAO_CREDENCIAMENTO")
        strSQL.AppendLine("     , P.DT_FINALINSCRICAO_CREDENCIAMENTO")
        strSQL.AppendLine("     , PC.DS_JUSTIFICATIVA_CONTRATACAO ")
        strSQL.AppendLine("     , TPR.DESCRICAO AS TP_PRIORIDADE")
        strSQL.AppendLine("     , TOE.DESCRICAO AS TP_OBRA_EXIG_SUB_CON")

        strSQL.AppendLine("     , PC.VALOR_PERC_COTA")

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Prorrogações
        strSQL.AppendLine("     , CP.cdClausulaProrrogacao")
        strSQL.AppendLine("     , CP.dsClausulaProrrogacao")

        strSQL.AppendLine("     , LL.DESCRICAO AS DESCRICAO_LEI_LICITACAO ")
        strSQL.AppendLine("     , LL.ABREVIATURA AS ABREVIATURA_LEI_LICITACAO ")

        strSQL.AppendLine("  FROM ProcessoLicitatorio P")
        strSQL.AppendLine(" INNER JOIN UNIDADEGESTORA UG")
        strSQL.AppendLine("    ON UG.cdUnidadeGestora = P.cdUnidadeGestora")
        ' Uses the unit row of the latest year not after the dtAnoProcesso argument, the same rule
        ' as CarregaProcessoLicitatorio.
        strSQL.AppendLine("   AND UG.dtAno = (SELECT MAX(UG2.DTANO)")
        strSQL.AppendLine("                     FROM UNIDADEGESTORA UG2 ")
        strSQL.AppendLine("                    WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora ")
        strSQL.AppendLine(String.Format("                      AND UG2.dtAno <= {0})", dtAnoProcesso))

        If existeDispensa Then
            ' The requesting body comes from InsCon_Orgao by process id, with column aliases
            ' matching the OrgaoProcesso names used in the SELECT list.
            strSQL.AppendLine(" left join (select ID_ProcessoLicitatorio, ID_Orgao,")
            strSQL.AppendLine("            Numero_Requisicao as nrRequisicao, Numero_Protocolo as nrProtocolo")
            strSQL.AppendLine("   from InsCon_Orgao) as OrgaoProcesso on ")
            'Deslocando a apresentação do órgão para todos os processos.
            strSQL.AppendLine("     OrgaoProcesso.ID_ProcessoLicitatorio = P.PKID")
            ' Orgao is inner-joined on the derived table, so only processes with at least one
            ' linked body return rows, and several linked bodies produce several report rows.
            strSQL.AppendLine(" inner join Orgao on Orgao.ID = OrgaoProcesso.ID_Orgao")
        Else
            strSQL.AppendLine(" LEFT JOIN OrgaoProcesso ")
            strSQL.AppendLine(" ON OrgaoProcesso.dtAnoProcesso = P.dtAnoProcesso")
            strSQL.AppendLine(" AND OrgaoProcesso.nrProcesso = P.nrProcesso")
            strSQL.AppendLine(" AND OrgaoProcesso.cdTipoProcesso = P.cdTipoProcesso")
            ' Bodies are matched by reduced code and exercise year; the WHERE added at the end
            ' further limits Orgao.dtAno to the computed exercise year.
            strSQL.AppendLine(" INNER JOIN Orgao on (OrgaoProcesso.cdOrgaoReduzido = Orgao.cdOrgaoReduzido and OrgaoProcesso.dtAnoExercicio = Orgao.dtAno)")
        End If

        If cdTipoModalidade <> enuTipoModalidade.Leilao Then
            ' Supplies CondicaoPagamento.dsCondicaoPagamento for the SELECT list; skipped for
            ' Leilao, whose column is a constant.
            strSQL.AppendLine(" LEFT JOIN CondicaoPagamento ON P.cdCondicaoPagamento = CondicaoPagamento.cdCondicaoPagamento")
        End If
        strSQL.AppendLine(" LEFT JOIN Finalidade ON P.cdFinalidade = Finalidade.cdFinalidade ")

        If existeDispensa Then
            ' Only the administrative process flagged principal (-1) is joined, supplying
            ' nrProcAdm and anProcAdm.
            strSQL.AppendLine(" left join (select ID_ProcessoLicitatorio, FL_Processo_Administrativo_Principal,")
            strSQL.AppendLine("            Numero_Processo_Administrativo as nrProcAdm, Ano_Processo_Administrativo as anProcAdm")
            strSQL.AppendLine("   from InsCon_Orgao) as OPP on ")
            strSQL.AppendLine("      OPP.ID_ProcessoLicitatorio = P.PKID")
            strSQL.AppendLine("    and OPP.FL_Processo_Administrativo_Principal = -1")
        Else
            strSQL.AppendLine(" LEFT JOIN OrgaoProcesso OPP ")
            strSQL.AppendLine("   ON OPP.dtAnoProcesso = P.dtAnoProcesso ")
            strSQL.AppendLine("  AND OPP.nrProcesso = P.nrProcesso")
            strSQL.AppendLine("  AND OPP.cdTipoProcesso = P.cdTipoProcesso")
            strSQL.AppendLine("  AND OPP.InProcAdmPrincipal = -1")
        End If

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' SELECT PARA O CONTRATO 
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        strSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO AS PC ON ")
        ' The complement is matched by process number and year only, not by type.
        strSQL.AppendLine("      PC.NR_PROCESSO = P.nrProcesso ")
        strSQL.AppendLine("  and pc.dt_ano_processo = P.dtanoprocesso ")

        strSQL.AppendLine(" LEFT JOIN RAMO_OBRA_ENGENHARIA_TCE AS ESPECIFICACAO_OBRA ON")
        strSQL.AppendLine("     ESPECIFICACAO_OBRA.ID = PC.ID_RAMO_OBRA_ENGENHARIA_TCE")

        strSQL.AppendLine(" LEFT JOIN CARACTERISTICA_OBJETO AS C ON ")
        strSQL.AppendLine("     C.PKID = PC.FK_CARACTERISTICA_OBJETO ")

        strSQL.AppendLine(" LEFT JOIN TIPO_FUNDAMENTACAO AS TF ON ")
        strSQL.AppendLine("     TF.PKID = PC.FK_TIPO_FUNDAMENTACAO ")

        strSQL.AppendLine(" LEFT JOIN ORGAO_GERENCIADOR_CARONA AS OGC ON ")
        strSQL.AppendLine("     OGC.NR_CNPJ = PC.CNPJ_ORGAO_GERENCIADOR ")

        ' Second use of PROCESSOLICITATORIO, aliased PL, for the origin process referenced by the
        ' complement.
        strSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO PL ON PL.PKID = PC.ID_PROCESSO_LICITATORIO ")

        strSQL.AppendLine(" LEFT JOIN CONTRATO CO ON CO.PKID = PC.ID_CONTRATO ")

        strSQL.AppendLine(" LEFT JOIN TIPO_OBRA_EXIG_SUB_CONT TOE ON TOE.ID = PC.FK_TP_OBRA_EXIG_SUB_CON ")
        strSQL.AppendLine(" LEFT JOIN TIPO_PRIORIDADE TPR ON TPR.ID = PC.FK_TP_PRIORIDADE ")

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '' Prorrogaçòes
        strSQL.AppendLine(" LEFT JOIN CLAUSULAPRORROGACAO CP")
        ' Supplies the extension clause code and text selected near the end of the column list.
        strSQL.AppendLine("   ON CP.cdClausulaProrrogacao = P.cdClausulaProrrogacao")

        'Regimes especiais e fundamentações - SC
        If glbPrefeitura.UF = 24 Then
            ' Joined only for UF 24, matching the CODIGO_REGISTRO_INFO column chosen under the
            ' same test.
            strSQL.AppendLine(String.Format(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE RE ON RE.ID_PROCESSOLICITATORIO = P.PKID AND RE.CODIGO_ASSUNTO = {0}", 1))
        End If

        'Leis LC 8.666/93 e LC 10.520/02
        strSQL.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = P.ID_LEI_LICITACAO ")

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        strSQL.AppendLine(String.Format(" WHERE P.dtAnoProcesso = {0}", dtAnoProcesso))
        ' The process is identified by year, number and type.
        strSQL.AppendLine(String.Format("   AND P.nrProcesso = {0}", nrProcesso))
        strSQL.AppendLine(String.Format("   AND P.cdTipoProcesso = {0}", cdTipoProcesso))

        'Initialize with the process year
        intAnoExercicio = dtAnoProcesso

        'Using a contractual year means it's a 100% contract flow, so the contract year is what matters
        If anoContrato > 0 Then
            ' A contract year overrides everything else, and the annual rollover lookup is
            ' skipped.
            intAnoExercicio = anoContrato
        Else
            'Lógica para processo que virou o ano
            If dtAnoProcesso < glbExercicio Then
                ' For a process from an earlier year, looks for a ViradaAnualProcesso row carrying
                ' it into glbExercicio. Example: process year Y-1, glbExercicio Y, row present
                ' gives Orgao.dtAno = Y; no row keeps Y-1.
                Using sqlProcessoLicitatorio = clsQuery.NewRaw("")

                    sqlProcessoLicitatorio.Append("SELECT top 1 dtAnoProcesso")
                    sqlProcessoLicitatorio.Append("  FROM ViradaAnualProcesso ")
                    sqlProcessoLicitatorio.Append(" WHERE dtAnoProcesso = {0}", dtAnoProcesso)
                    sqlProcessoLicitatorio.Append("   AND nrProcesso = {0}", nrProcesso)
                    sqlProcessoLicitatorio.Append("   AND cdTipoProcesso = {0}", cdTipoProcesso)
                    sqlProcessoLicitatorio.Append("   AND dtAnoExercicioNovo = {0}", glbExercicio)

                    sqlProcessoLicitatorio.Open("", -1)

                    If sqlProcessoLicitatorio.HasRecords Then
                        intAnoExercicio = glbExercicio
                    End If

                End Using
            End If
        End If

        ' Appended after the WHERE built above, so it joins it with AND.
        strSQL.AppendLine(" AND Orgao.dtAno = " & intAnoExercicio)

        ' The text goes to supConverteSQL with mode 2 and glbPlataforma, and callers receive that
        ' output rather than the builder text.
        Return supConverteSQL(strSQL.ToString(), 2, glbPlataforma)

    End Function

    ''' <summary>
    ''' Returns a CASE fragment, starting with a comma and aliased dsCategoria, for queries that
    ''' alias the process as P and left-join the complement as PC. WHEN branches are tested in
    ''' order, so for each modality and type pair the narrower conditions come first; valorVazio
    ''' supplies the text for type 2 dispensations and for the ELSE.
    ''' </summary>
    Public Shared Function MontaSQLCategoria(Optional ByVal valorVazio As String = "") As String

        Dim sql As New StringBuilder()

        ' COALESCE makes a missing complement row count as 0, so such dispensations are reported
        ' as 'Presencial'.
        sql.AppendLine(String.Format(" , CASE WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial'", 0, 1))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(PC.IN_ELETRONICA,0) = -1 THEN 'Eletrônico'", 0, 1))
        ' valorVazio is placed inside single quotes, so a quote in it would end the SQL literal
        ' early.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} THEN '{2}'", 0, 2, valorVazio))
        ' inCredenciamento NULL or 0 gives 'Inexigibilidade', -1, 1 or 2 give 'Chamamento
        ' Público/Credenciamento', 3 and 4 have their own texts, and any other value, e.g. 5,
        ' reaches the empty branch below.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inCredenciamento, 0) = {2} THEN 'Inexigibilidade'", 0, 3, 0))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inCredenciamento, 0) IN ({2}, {3}, {4}) THEN 'Chamamento Público/Credenciamento'", 0, 3, -1, 1, 2))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inCredenciamento, 0) = {2} THEN 'Chamamento Público'", 0, 3, 3))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inCredenciamento, 0) = {2} THEN 'Carona'", 0, 3, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} THEN ''", 0, 3))
        ' Table-discount branches come first because a row with both flags at -1 would also
        ' satisfy the plain registro branches; with inMaiorDescontoTabela 0 the test falls to the
        ' next two lines.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inRegistroPreco, 0) = -1 and COALESCE(P.inMaiorDescontoTabela, 0) = -1 AND COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial - Registro de Preços - Desconto sobre Tabela de Preço'", 1, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inRegistroPreco, 0) = -1 and COALESCE(P.inMaiorDescontoTabela, 0) = -1 AND COALESCE(PC.IN_ELETRONICA,0) = -1 THEN 'Eletrônico - Registro de Preços - Desconto sobre Tabela de Preço'", 1, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inRegistroPreco, 0) = -1 and COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial - Registro de Preços'", 1, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.inRegistroPreco, 0) = -1 and COALESCE(PC.IN_ELETRONICA,0) =-1 THEN 'Eletrônico - Registro de Preços'", 1, 4))
        ' idConcessao 1 to 4 counts as concession and 0 as normal; any other value, e.g. 5 without
        ' registro, matches no modality 1 / type 4 branch and ends in the ELSE.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.idConcessao, 0) IN ({2}, {3}, {4}, {5})  AND COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial - Concessão'", 1, 4, 1, 2, 3, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.idConcessao, 0) IN ({2}, {3}, {4}, {5})  AND COALESCE(PC.IN_ELETRONICA,0) =-1 THEN 'Eletrônico - Concessão'", 1, 4, 1, 2, 3, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.idConcessao, 0) = 0 AND COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial - Normal'", 1, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(P.idConcessao, 0) = 0 AND COALESCE(PC.IN_ELETRONICA,0) = -1 THEN 'Eletrônico - Normal'", 1, 4))
        ' Modalities 2, 6 and 7 are categorised regardless of process type.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} THEN 'Normal'", 2))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} THEN 'Alienação'", 6))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} THEN 'Alienação'", 7))
        ' Modality 8 reads P.inPregaoEletronico, not PC.IN_ELETRONICA, to decide between
        ' presencial and electronic; inRegistroPreco values other than 0 or -1 reach the ELSE.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = -1 AND COALESCE(P.inMaiorDescontoTabela, 0) = -1 AND COALESCE(P.inPregaoEletronico,0) = 0 THEN 'Presencial - Registro de Preços-Desconto sobre Tabela de Preço'", 8))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = -1 AND COALESCE(P.inMaiorDescontoTabela, 0) = -1 AND COALESCE(P.inPregaoEletronico,0) = -1 THEN 'Eletrônico - Registro de Preços-Desconto sobre Tabela de Preço'", 8))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = -1 AND COALESCE(P.inPregaoEletronico,0) = 0 THEN 'Presencial - Registro de Preços'", 8))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = -1 AND COALESCE(P.inPregaoEletronico,0) = -1 THEN 'Eletrônico - Registro de Preços'", 8))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = 0 AND COALESCE(P.inPregaoEletronico,0) = 0 THEN 'Presencial'", 8))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND COALESCE(P.inRegistroPreco, 0) = 0 AND COALESCE(P.inPregaoEletronico,0) = -1 THEN 'Eletrônico'", 8))
        ' Modality 5 is categorised only with process type 4; with any other type it reaches the
        ' ELSE.
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(PC.IN_ELETRONICA,0) = 0 THEN 'Presencial'", 5, 4))
        sql.AppendLine(String.Format("        WHEN P.cdTipoModalidade = {0} AND P.cdTipoProcesso = {1} AND COALESCE(PC.IN_ELETRONICA,0) = -1 THEN 'Eletrônico'", 5, 4))
        ' Built by concatenation rather than a format placeholder; the same quoting rule for
        ' valorVazio applies.
        sql.AppendLine("   ELSE '" & valorVazio & "' END AS dsCategoria")

        Return sql.ToString()

    End Function

    ''' <summary>
    ''' Maps the natural key of year, type and number to the PKID; what it yields for no row is
    ''' whatever clsSQL.LerValorAsInteger returns.
    ''' </summary>
    Public Shared Function RetornaIdProcessoLicitatorio(ByVal anoProcesso As Short,
                                                        ByVal codigoTipoProcesso As Short,
                                                        ByVal numeroProcesso As Integer) As Integer

        Return clsSQL.LerValorAsInteger(String.Format("SELECT PKID FROM PROCESSOLICITATORIO WHERE dtAnoProcesso = {0} AND cdTipoProcesso = {1} AND nrProcesso = {2}", anoProcesso, codigoTipoProcesso, numeroProcesso))

    End Function

    Public Shared Function ProcessoPregaoEletronico(ByVal idProcesso As Integer) As Boolean

        ' True only when the read value equals 1, which happens when the row exists with
        ' inPregaoEletronico = -1; every other result gives False.
        Return (clsSQL.LerValorAsInteger(String.Format("SELECT 1 FROM PROCESSOLICITATORIO WHERE inPregaoEletronico = -1 AND PKID ={0}", idProcesso)) = 1)

    End Function

    Public Shared Function RetornaIdLeiLicitacao(ByVal idProcessoLicitatorio As Integer) As Integer

        ' Returns the law id stored on the process, as read by clsSQL.LerValorAsInteger.
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID_LEI_LICITACAO FROM PROCESSOLICITATORIO WHERE PKID = {0}", idProcessoLicitatorio))

    End Function

    Public Shared Function ProcessoEstaHomologado(ByVal idProcessoLicitatorio As Integer) As Boolean

        Dim stProcesso As Short = clsSQL.LerValorAsShort(String.Format("SELECT stProcesso FROM PROCESSOLICITATORIO WHERE PKID = {0}", idProcessoLicitatorio))

        ' Status 1 or 7 counts as homologated, the same pair MontaSQLFromItens uses to pick
        ' INSCON_ITEM rows.
        Return stProcesso = 1 OrElse stProcesso = 7

    End Function

    Public Shared Function EditalEhEletronico(ByVal idProcessoLicitatorio As Integer,
                               ByVal codigoTipoProcesso As enuTipoProcesso,
                               ByVal codigoTipoModalidade As enuTipoModalidade) As Boolean

        ' Licitacao with Pregao reads the flag from the process table; every other pair reads
        ' IN_ELETRONICA from the complement keyed by FK_PROCESSOLICITATORIO. Any nonzero value
        ' counts as electronic.
        If codigoTipoProcesso = enuTipoProcesso.Licitacao AndAlso
            codigoTipoModalidade = enuTipoModalidade.Pregao Then

            Return (clsSQL.LerValorAsShort(String.Format("SELECT inPregaoEletronico FROM PROCESSOLICITATORIO WHERE PKID = {0}", idProcessoLicitatorio)) <> 0)

        Else

            Return (clsSQL.LerValorAsShort(String.Format("SELECT IN_ELETRONICA FROM PROCESSOLICITATORIO_COMPLEMENTO WHERE FK_PROCESSOLICITATORIO = {0}", idProcessoLicitatorio)) <> 0)

        End If

    End Function

    Public Shared Function RetornaDescricaoCampoEditalEletronico(ByVal codigoTipoProcesso As enuTipoProcesso,
                                                                 ByVal codigoTipoModaldiade As enuTipoModalidade) As String

        ' DispensaPorLimite returns before the modality is looked at, so any modality gives
        ' 'Dispensa Eletrônica'.
        If codigoTipoProcesso = enuTipoProcesso.DispensaPorLimite Then
            Return "Dispensa Eletrônica"
        ElseIf codigoTipoProcesso = enuTipoProcesso.Licitacao And codigoTipoModaldiade = enuTipoModalidade.Leilao Then
            Return "Leilão Eletrônico"
        ElseIf codigoTipoProcesso = enuTipoProcesso.Licitacao And codigoTipoModaldiade = enuTipoModalidade.Concorrencia Then
            Return "Concorrência Eletrônica"
        ElseIf codigoTipoProcesso = enuTipoProcesso.Licitacao And codigoTipoModaldiade = enuTipoModalidade.Pregao Then
            Return "Pregão Eletrônico"
        End If

        ' Any other type and modality pair, e.g. Licitacao with a modality not named above, gets
        ' Nothing, so callers must handle a missing label.
        Return Nothing

    End Function

End Class
