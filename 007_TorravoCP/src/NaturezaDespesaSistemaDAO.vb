' Builds and runs SQL for expense natures and for their relationships to natures of another
' origin, reading natures through glbDatabaseMvtoODBC and reading or changing relationship rows
' through glbDataBasePAODBC. The constructor fixes a reference date, an end date for the
' FC_PPANaturezaDespesaVigencia table function, an origin, a relationship type and two flags, and
' every query built later reads these fields, so one instance serves one date, origin and
' relationship type. Nature lookups share a builder chain: SQLBaseObterNaturezas writes the SELECT
' and relationship join, SQLObterNaturezasInternas adds the WHERE, SQLObterNaturezasVinculadas
' adds the restos-a-pagar and Siope restrictions, and SQLObterNaturezas adds a UNION for
' user-changed natures. Callers then append AND filters, and funMontarObjeto maps each row.
' Maintenance methods delete, shorten or deactivate relationship rows, clean
' NATUREZA_DESPESA_RELACIONAMENTO_BACKUP and rebuild backups through CriptoGlobal.
Imports System.Text
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class NaturezaDespesaSistemaDAO
    ''' <summary>
    ''' Reference date. It is tested against the vigência window of natures and the start/final
    ''' window of relationships, and its year drives the year-based checks in the Siope and
    ''' previous-exercise methods.
    ''' </summary>
    Dim glfDataVigencia As Date
    ''' <summary>
    ''' End date passed to FC_PPANaturezaDespesaVigencia wherever natures are read. For the Siops,
    ''' Siconfi and Sigfis origins the constructor moves it to the last day of December of its own
    ''' year.
    ''' </summary>
    Dim glfDataVigenciaFim As Date
    ''' <summary>
    ''' Origin compared with Origem.ID or NATUREZA_ORIGEM in the relationship joins; the Siope value
    ''' also turns on the cadastro restriction in SQLObterNaturezasVinculadas and the group joins in
    ''' ObterWhereSomenteNaturezasVinculadasCadastro.
    ''' </summary>
    Dim glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Chooses which BASE_ORIGEM rows are used: enuTipoRelacionamento.Usuario selects 'N' and any
    ''' other value selects 'S', in every method that filters on it.
    ''' </summary>
    Dim glfTipoRelacionamento As enuTipoRelacionamento
    ''' <summary>
    ''' When True, nature reads switch to FC_PPANaturezaDespesaVigencia with second argument 1, the
    ''' last-level subquery reads PPANaturezaDespesa without a date, and lookups are limited to
    ''' natures present in DATAVIEW_SALDO_EMPENHO_RESTOS.
    ''' </summary>
    Dim glfOrigemRestosPagar As Boolean = False
    ''' <summary>
    ''' When True, SQLObterNaturezasVinculadas skips the cadastro restriction that it would
    ''' otherwise add for the Siope origin.
    ''' </summary>
    Dim glfChamadaPeloDAOSiope As Boolean = False

    ''' <summary>
    ''' Only stores the query context; nothing is read from the database here. Both optional flags
    ''' default to False, so callers that omit them get the plain vigência view (second argument 0)
    ''' and, for the Siope origin, the cadastro restriction.
    ''' </summary>
    Public Sub New(ByVal parDataVigencia As Date,
                   ByVal parDataVigenciaFim As Date,
                   ByVal parOrigemNatureza As enuOrigemNatureza,
                   ByVal parTipoRelacionamento As enuTipoRelacionamento,
                   Optional ByVal parOrigemRestosPagar As Boolean = False,
                   Optional ByVal parChamadaPeloDAOSiope As Boolean = False)


        ' For Siops, Siconfi and Sigfis the end date is widened to the last day of December of the
        ' year of parDataVigenciaFim, whatever month or day was passed; the new Date is built from
        ' year, month and day only. Other origins keep the date exactly as given.
        If parOrigemNatureza = enuOrigemNatureza.Siops Or parOrigemNatureza = enuOrigemNatureza.Siconfi Or parOrigemNatureza = enuOrigemNatureza.Sigfis Then
            glfDataVigenciaFim = New Date(Year(parDataVigenciaFim), 12, 31)
        Else
            glfDataVigenciaFim = parDataVigenciaFim
        End If

        glfTipoRelacionamento = parTipoRelacionamento

        Me.glfDataVigencia = parDataVigencia
        glfOrigemNatureza = parOrigemNatureza
        Me.glfOrigemRestosPagar = parOrigemRestosPagar
        Me.glfChamadaPeloDAOSiope = parChamadaPeloDAOSiope
    End Sub

    ''' <summary>
    ''' Maps the current row into a new NaturezaDespesaSistema without moving the cursor; callers
    ''' advance it. It reads the column names written by SQLBaseObterNaturezas, so renaming a column
    ''' there breaks this mapping. idTipo 0 becomes Tipo "A" and any other value "S";
    ''' idOrigemNatureza equal to 1 sets NaturezaPadraoTCE; EhUltimoNivel equal to 1 sets the
    ''' last-level flag and any other value clears it.
    ''' </summary>
    Private Function funMontarObjeto(ByVal parSnapshot As DAORecordset) As NaturezaDespesaSistema
        funMontarObjeto = New NaturezaDespesaSistema()
        funMontarObjeto.Natureza.idNatureza = parSnapshot("idNaturezaDespesa").Value
        funMontarObjeto.Natureza.CodigoNatureza = parSnapshot("cdNaturezaDespesa").Value
        funMontarObjeto.Natureza.Descricao = parSnapshot("dsNaturezaDespesa").Value
        funMontarObjeto.Natureza.NumeroNivel = parSnapshot("nrNivelDespesa").Value
        funMontarObjeto.Natureza.Tipo = If(parSnapshot("idTipo").Value = 0, "A", "S")
        funMontarObjeto.Natureza.NaturezaPadraoTCE = parSnapshot("idOrigemNatureza").Value = 1
        funMontarObjeto.Natureza.EhUltimoNivel = parSnapshot("EhUltimoNivel").Value = 1
    End Function

    ''' <summary>
    ''' Returns True and fills parNaturezasDespesa from the first matching row. On query failure or
    ''' when no row matches it returns False and leaves the ByRef argument as it was.
    ''' </summary>
    Public Function ObterNaturezaPorId(ByVal parIdNatureza As Integer, ByVal parTipoBusca As enuTipoBusca, ByRef parNaturezasDespesa As NaturezaDespesaSistema) As Boolean
        Dim lclsSnapshot As DAORecordset
        ' The id filter is appended as AND because the builder chain ends inside a WHERE that
        ' starts with 1 = 1; the value passes through funSQLAjustaString before being
        ' concatenated.
        If Not supConsultaSQL(Me.SQLObterNaturezas(parTipoBusca) & " AND dnd.idNaturezaDespesa = " _
                             & funSQLAjustaString(parIdNatureza), 0, glbDatabaseMvtoODBC, lclsSnapshot) Then Return False
        If Not lclsSnapshot.EOF Then
            parNaturezasDespesa = funMontarObjeto(lclsSnapshot)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Adds to the caller's collection every nature below the given parent code, ordered by code.
    ''' Returns True even when nothing matched; False means only that the query failed. Items are
    ''' added without a key, so reusing the same collection across calls accumulates duplicates.
    ''' </summary>
    Public Function ObterNaturezasFilhasPorCodigoPai(ByVal parCodigoNaturezaPai As String,
                                     ByVal parTipoBusca As enuTipoBusca,
                                     ByVal parNaturezasFilhas As Collection) As Boolean
        Dim lclsSnapshot As DAORecordset
        Dim lclsNaturezaDespesaSistema As INaturezaNegocio

        ' The statement is two SELECTs joined by the UNION from
        ' SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao, added here whatever the search
        ' type. An appended AND binds only to the SELECT it follows, so the hierarchy filter is
        ' written once after each half; the final ORDER BY sorts the whole union.
        If Not supConsultaSQL(Me.SQLObterNaturezasVinculadas(parTipoBusca) _
                              & Me.SQLWhereSelecionarNaturezasPorHierarquia(parCodigoNaturezaPai) _
                              & SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(parTipoBusca) _
                              & Me.SQLWhereSelecionarNaturezasPorHierarquia(parCodigoNaturezaPai) _
                              & " ORDER BY dnd.cdNaturezaDespesa ", 0, glbDatabaseMvtoODBC, lclsSnapshot) Then Return False

        ' Each row is mapped and added in cursor order, so the collection keeps the code ordering
        ' of the query.
        Do While Not lclsSnapshot.EOF
            lclsNaturezaDespesaSistema = funMontarObjeto(lclsSnapshot)

            parNaturezasFilhas.Add(lclsNaturezaDespesaSistema)
            lclsSnapshot.MoveNext()
        Loop


        Return True
    End Function

    ''' <summary>
    ''' Returns a UNION branch that repeats SQLObterNaturezasInternas and keeps natures for which no
    ''' relationship with BASE_ORIGEM 'S', of the current origin and synthetic type, is in force on
    ''' glfDataVigencia. The correlated SELECT TOP 1 1 yields NULL when no such row exists, and IS
    ''' NULL keeps the nature. The branch ends inside its own WHERE, so callers may append more AND
    ''' conditions to it.
    ''' </summary>
    Private Function SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(ByVal parTipoBusca As enuTipoBusca) As String

        Dim lstrSQL As String
        ' Both the nature's vigência window and the relationship's own window are tested against
        ' glfDataVigencia. The subquery correlates to the outer row through DND.idNaturezaDespesa,
        ' so this text is valid only after a query that names its nature source DND, as
        ' SQLBaseObterNaturezas does.
        lstrSQL = " UNION " _
                   & SQLObterNaturezasInternas(parTipoBusca) _
                   & "   AND  (SELECT TOP 1 1                                                                                              " _
                     & String.Format("      FROM {0}ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel                                                ", glbPrefixoPPA) _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA                         Nat                                                ", glbPrefixoPPA) _
                     & "        ON Rel.ID_NATUREZA             = Nat.ID                                                                       " _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA_NIVEL                   Niv                                                ", glbPrefixoPPA) _
                     & "        ON Nat.ID_NATUREZA_NIVEL       = Niv.ID                                                                       " _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA_VIGENCIA                Vig                                                ", glbPrefixoPPA) _
                     & "        ON Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                                                       " _
                     & String.Format("       AND {0}                                                        ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)) _
                     & "           BETWEEN Vig.DATA_INICIO_VIGENCIA                                                                           " _
                     & "               AND Vig.DATA_FINAL_VIGENCIA                                                                            " _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig                                             ", glbPrefixoPPA) _
                     & "        ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                                                    " _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA_ORIGEM                  Origem                                             ", glbPrefixoPPA) _
                     & "        ON TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                                                    " _
                     & String.Format("      JOIN {0}ppa.dbo.NATUREZA_TIPO                    Tipo                                               ", glbPrefixoPPA) _
                     & "        ON TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                                                        " _
                     & String.Format("  WHERE Origem.ID = {0}                                                             ", Convert.ToUInt32(glfOrigemNatureza)) _
                     & String.Format("    AND Tipo.ID = {0}                                         ", Convert.ToUInt32(enuTipoNatureza.Sintetica)) _
                     & "    AND Rel.BASE_ORIGEM = 'S'                                                                                         " _
                     & "    AND  rel.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa                                                       " _
                     & String.Format("    AND {0}                                                           ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)) _
                     & "        BETWEEN rel.DATA_INICIO_VIGENCIA                                                                              " _
                     & "            AND rel.DATA_FINAL_VIGENCIA) IS NULL                                                                      "

        Return lstrSQL
    End Function

    ''' <summary>
    ''' Returns an EXISTS condition that keeps a nature when some PPAHierarquiaNaturezaDespesa row
    ''' links it to a parent whose code matches parCodigoNaturezaPai through LIKE, so the argument
    ''' is compared as a pattern, not by plain equality. It starts with AND and refers to the outer
    ''' alias DND, so it must follow a WHERE clause of a query built by this class.
    ''' </summary>
    Private Function SQLWhereSelecionarNaturezasPorHierarquia(ByVal parCodigoNaturezaPai As String) As String

        Dim lstrSQL As String
        lstrSQL = " AND EXISTS ( " _
                   & "       SELECT 1                                                                                                        " _
                   & "         FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa PPAHierarquiaNaturezaDespesa                   " _
                   & "            , " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesa NaturezaDespesaPai                                       " _
                   & "        WHERE DND.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesa                                   " _
                   & "          AND NaturezaDespesaPai.idNaturezaDespesa = PPAHierarquiaNaturezaDespesa.idNaturezaDespesaPai                 " _
                   & "          AND NaturezaDespesaPai.cdNaturezaDespesa LIKE " & funSQLAjustaString(parCodigoNaturezaPai) & " )             "

        Return lstrSQL
    End Function


    ''' <summary>
    ''' Looks a nature up by exact code through SQLObterNaturezasInternas alone, without the
    ''' restos-a-pagar, Siope or user-changed UNION additions that ObterNaturezaPorId receives.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(ByVal parCodigoNatureza As String, ByVal parTipoBusca As enuTipoBusca, ByRef parNaturezasDespesa As NaturezaDespesaSistema) As Boolean
        Dim lclsSnapshot As DAORecordset

        ' On success the first row is mapped and True returned. When the query fails or returns no
        ' row the function ends without assigning a result, so it returns False, the default for
        ' Boolean, and the ByRef argument stays untouched.
        If supConsultaSQL(Me.SQLObterNaturezasInternas(parTipoBusca) _
                             & " AND dnd.cdNaturezaDespesa = " _
                             & funSQLAjustaString(parCodigoNatureza), 0, glbDatabaseMvtoODBC, lclsSnapshot) Then
            If Not lclsSnapshot.EOF Then
                parNaturezasDespesa = funMontarObjeto(lclsSnapshot)
                Return True
            End If
        End If
    End Function


    ''' <summary>
    ''' Fills parNaturezasDespesa with the natures from SQLObterNaturezas, keyed by the trimmed id,
    ''' in code order. Returns False only when the query fails; an empty result still returns True.
    ''' </summary>
    Public Function ObterNaturezas(ByVal parTipoBusca As enuTipoBusca, ByRef parNaturezasDespesa As Collection) As Boolean
        Dim lclsSnapshot As DAORecordset
        Dim lclsNaturezaDespesaSistema As NaturezaDespesaSistema
        Dim lintIdUltimaNatureza As Integer

        ' The complete statement includes the UNION branch for AlteradoPeloUsuario, so the ORDER
        ' BY written here sorts both branches together.
        If Not supConsultaSQL(Me.SQLObterNaturezas(parTipoBusca) & " ORDER BY dnd.cdNaturezaDespesa ", 512, glbDatabaseMvtoODBC, lclsSnapshot) Then Return False

        Do While Not lclsSnapshot.EOF
            lclsNaturezaDespesaSistema = funMontarObjeto(lclsSnapshot)
            ' Rows sharing an id and a code arrive next to each other because of the ORDER BY;
            ' skipping an id equal to the previous row's keeps Collection.Add from raising on a
            ' duplicate key. lintIdUltimaNatureza starts at 0, so the first row is added unless
            ' its id is 0. Trim turns the integer id into the string used as key.
            If lclsSnapshot("idNaturezaDespesa").Value <> lintIdUltimaNatureza Then
                parNaturezasDespesa.Add(lclsNaturezaDespesaSistema, Trim(lclsNaturezaDespesaSistema.Natureza.idNatureza))
            End If

            lintIdUltimaNatureza = lclsSnapshot("idNaturezaDespesa").Value
            lclsNaturezaDespesaSistema = Nothing

            lclsSnapshot.MoveNext()
        Loop


        Return True
    End Function

    ''' <summary>
    ''' Returns True when at least one relationship of the current origin and synthetic type, with
    ''' the BASE_ORIGEM chosen by glfTipoRelacionamento, is in force on glfDataVigencia both in its
    ''' nature's vigência and in its own start/final dates. A failed query also returns False. Table
    ''' names carry no prefix here and the query runs on glbDataBasePAODBC.
    ''' </summary>
    Public Function existeNaturezaRelacionada() As Boolean
        Dim strSQL As String
        Dim lclsSnapshot As DAORecordset

        ' TOP 1 1 stops at the first matching row; only whether a row exists matters, not what it
        ' contains.
        strSQL = "SELECT TOP 1 1 FROM NATUREZA_DESPESA_RELACIONAMENTO       Rel                  "
        strSQL = strSQL & "   join NATUREZA                                 Nat                  "
        strSQL = strSQL & "     on Rel.ID_NATUREZA             = Nat.ID                          "
        strSQL = strSQL & "   join NATUREZA_NIVEL                           Niv                  "
        strSQL = strSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID                          "
        strSQL = strSQL & "   join NATUREZA_VIGENCIA                        Vig                  "
        strSQL = strSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                          "
        strSQL = strSQL & String.Format("   AND {0}           ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia))
        strSQL = strSQL & "        BETWEEN Vig.DATA_INICIO_VIGENCIA                              "
        strSQL = strSQL & "            AND  Vig.DATA_FINAL_VIGENCIA                              "
        strSQL = strSQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig               "
        strSQL = strSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                       "
        strSQL = strSQL & "   join NATUREZA_ORIGEM                          Origem               "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                       "
        strSQL = strSQL & "   join NATUREZA_TIPO                            Tipo                 "
        strSQL = strSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                           "
        strSQL = strSQL & "  WHERE 1=1                                                           "
        strSQL = strSQL & "    and Origem.ID = " & CType(Me.glfOrigemNatureza, Integer) & "                         "
        strSQL = strSQL & "    and Tipo.ID = " & enuTipoNatureza.Sintetica & "     "
        ' The relationship window is written as two inclusive comparisons formatted with
        ' funSQLAjustaData, which keeps the same rows as start BETWEEN final used elsewhere.
        strSQL = strSQL & "    and rel.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData(Me.glfDataVigencia) & " and " _
            & "rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData(Me.glfDataVigencia) & "     "

        ' Para todas as naturezas relacionadas, o relacionamento padrão do sistema STN deve ser desconsiderado.
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    AND Rel.BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    AND Rel.BASE_ORIGEM = 'S' "
        End If

        ' EOF after a successful query means no relationship matched, so the negation gives the
        ' result.
        If Not supConsultaSQL(strSQL, 0, glbDataBasePAODBC, lclsSnapshot) Then Return False

        Return Not lclsSnapshot.EOF
    End Function

    ''' <summary>
    ''' Adds the WHERE part to SQLBaseObterNaturezas according to the search type. The clause opens
    ''' with WHERE 1 = 1 so that every later filter, here and in callers, can begin with AND whether
    ''' or not an earlier filter was written.
    ''' </summary>
    Private Function SQLObterNaturezasInternas(ByVal parTipoBusca As enuTipoBusca) As String
        Dim lstrSQL As String

        lstrSQL = Me.SQLBaseObterNaturezas(parTipoBusca)

        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            ' The NDR2 fragment starts with a bare JOIN, which SQL treats as an inner join, and it
            ' must be placed after the NDR join and before WHERE. It always filters BASE_ORIGEM
            ' 'S', because its second argument is True.
            lstrSQL = lstrSQL _
                & Me.SQLMontarINNERNaturezas("NDR2", True)
        End If

        lstrSQL = lstrSQL _
              & " WHERE 1 = 1 "

        ' NaoRelacionadas works with the LEFT join written by the base builder: a NULL
        ' relationship id means no relationship of the chosen base was in force at
        ' glfDataVigencia, so the nature is kept.
        If parTipoBusca = enuTipoBusca.NaoRelacionadas Then
            lstrSQL = lstrSQL &
                " AND NDR.ID_NATUREZA_DESPESA_TORRAVO IS NULL"
        End If

        ' Keeps natures whose related nature differs between the two joins. Example with the
        ' Usuario type: NDR holds the 'N' row and NDR2 the 'S' row; if nature X points to nature A
        ' in 'N' and to B in 'S', X is kept, and if both point to A it is dropped.
        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lstrSQL = lstrSQL _
                & " AND NDR.ID_NATUREZA <> NDR2.ID_NATUREZA"
        End If

        Return lstrSQL

    End Function

    ''' <summary>
    ''' Writes the SELECT list, FROM and relationship join shared by every nature lookup; the
    ''' columns match what funMontarObjeto reads, and DISTINCT removes repeated rows caused by the
    ''' joins.
    ''' </summary>
    Private Function SQLBaseObterNaturezas(ByVal parTipoBusca As enuTipoBusca) As String
        Dim lstrSQL As String

        lstrSQL = "SELECT DISTINCT dnd.cdNaturezaDespesa"
        lstrSQL = lstrSQL & "              , dnd.idNaturezaDespesa"
        lstrSQL = lstrSQL & "              , dnd.dsNaturezaDespesa"
        lstrSQL = lstrSQL & "              , dnd.nrNivelDespesa"
        lstrSQL = lstrSQL & "              , dnd.idOrigemNatureza"
        lstrSQL = lstrSQL & "              , dnd.idTipo"
        ' EhUltimoNivel is a correlated subquery: it groups the hierarchy rows that name this
        ' nature as parent and whose child is present in the nature source, and returns 1 when
        ' exactly one such row exists. With no rows or several, HAVING removes the group and
        ' COALESCE gives 0. For example, a parent with one child row yields 1 and one with three
        ' yields 0.
        lstrSQL = lstrSQL & "              , coalesce((Select 1"
        lstrSQL = lstrSQL & String.Format("                          FROM {0}ppa.dbo.PPAHierarquiaNaturezaDespesa HN", glbPrefixoPPA)
        ' With glfOrigemRestosPagar the child rows are matched against PPANaturezaDespesa without
        ' a date; otherwise against FC_PPANaturezaDespesaVigencia at glfDataVigenciaFim with
        ' second argument 0.
        If glfOrigemRestosPagar Then
            lstrSQL = lstrSQL & String.Format("                          INNER JOIN {0}ppa.dbo.PPANaturezaDespesa VIEW_DND", glbPrefixoPPA)
            lstrSQL = lstrSQL & "                                  On VIEW_DND.idNaturezaDespesa = HN.idNaturezaDespesa"
        Else
            lstrSQL = lstrSQL & String.Format("                          INNER JOIN {0}ppa.dbo.FC_PPANaturezaDespesaVigencia({1},0) VIEW_DND", glbPrefixoPPA, funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim))
            lstrSQL = lstrSQL & "                                  On VIEW_DND.idNaturezaDespesa = HN.idNaturezaDespesa"
        End If
        lstrSQL = lstrSQL & "                          WHERE DND.idNaturezaDespesa = HN.idNaturezaDespesaPai"
        lstrSQL = lstrSQL & "                          GROUP BY HN.idNaturezaDespesaPai"
        lstrSQL = lstrSQL & "                          HAVING count(*) = 1 ),0) As EhUltimoNivel"

        ' The main nature source uses second argument 1 under restos a pagar and 0 otherwise. In
        ' both cases its alias is DND, which every later fragment and every caller refers to.
        If glfOrigemRestosPagar Then
            lstrSQL = lstrSQL & String.Format(" FROM {0}ppa.dbo.FC_PPANaturezaDespesaVigencia({1},1) DND", glbPrefixoPPA, funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim))
        Else
            lstrSQL = lstrSQL & String.Format(" FROM {0}ppa.dbo.FC_PPANaturezaDespesaVigencia({1},0) DND ", glbPrefixoPPA, funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim))
        End If

        ' Only the join keyword is written here; SQLMontarINNERNaturezas continues with JOIN, so
        ' the two together form INNER JOIN or LEFT JOIN. Relacionadas and AlteradoPeloUsuario
        ' require a relationship in force; other search types keep natures without one, with NULL
        ' relationship columns.
        If parTipoBusca = enuTipoBusca.Relacionadas Or parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lstrSQL = lstrSQL & " INNER"
        Else
            lstrSQL = lstrSQL & " LEFT"
        End If

        ' The second argument is True for any relationship type other than Usuario, which selects
        ' BASE_ORIGEM 'S'; Usuario selects 'N'.
        lstrSQL = lstrSQL &
            Me.SQLMontarINNERNaturezas("NDR", Me.glfTipoRelacionamento <> enuTipoRelacionamento.Usuario)

        Return lstrSQL
    End Function


    ''' <summary>
    ''' Returns a JOIN fragment, without its leading INNER or LEFT, over a derived table of
    ''' relationships of the current origin and synthetic type whose nature's vigência contains
    ''' glfDataVigencia, with BASE_ORIGEM 'S' when parBaseOrigem is True and 'N' otherwise. The
    ''' derived table is named parAlias, and the fragment ends with its ON clause and no WHERE, so
    ''' the caller writes the WHERE. AppendLine adds line breaks, which SQL reads as whitespace.
    ''' </summary>
    Private Function SQLMontarINNERNaturezas(ByVal parAlias As String, ByVal parBaseOrigem As Boolean) As String
        Dim lclsSQL As New StringBuilder

        lclsSQL.AppendLine(" JOIN (                                                                                   ")
        lclsSQL.AppendLine(" SELECT                                                                                   ")
        lclsSQL.AppendLine("        Rel.ID_NATUREZA                                                                   ")
        lclsSQL.AppendLine("      , ID_NATUREZA_DESPESA_TORRAVO                                                        ")
        lclsSQL.AppendLine("      , REL.DATA_INICIO_VIGENCIA                                                          ")
        lclsSQL.AppendLine("      , REL.DATA_FINAL_VIGENCIA                                                           ")
        lclsSQL.AppendLine(String.Format("   FROM {0}ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel                       ", glbPrefixoPPA))
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA                         Nat                       ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on Rel.ID_NATUREZA             = Nat.ID                                              ")
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA_NIVEL                   Niv                       ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                              ")
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA_VIGENCIA                Vig                       ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                              ")
        ' The nature's vigência is checked inside the derived table, so only relationships whose
        ' nature is valid on glfDataVigencia can match.
        lclsSQL.AppendLine(String.Format("    AND {0}                               ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)))
        lclsSQL.AppendLine("        BETWEEN Vig.DATA_INICIO_VIGENCIA                                                  ")
        lclsSQL.AppendLine("            AND Vig.DATA_FINAL_VIGENCIA                                                   ")
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig                    ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                           ")
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA_ORIGEM                  Origem                    ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                           ")
        lclsSQL.AppendLine(String.Format("   join {0}ppa.dbo.NATUREZA_TIPO                    Tipo                      ", glbPrefixoPPA))
        lclsSQL.AppendLine("     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                               ")
        lclsSQL.AppendLine("  WHERE 1=1                                                                               ")
        ' Enum values are written as unsigned integers through Convert.ToUInt32, so the SQL gets
        ' their numeric ids, not their names.
        lclsSQL.AppendLine(String.Format("    and Origem.ID = {0}                                 ", Convert.ToUInt32(glfOrigemNatureza)))
        lclsSQL.AppendLine(String.Format("    and Tipo.ID = {0}             ", Convert.ToUInt32(enuTipoNatureza.Sintetica)))
        If Not parBaseOrigem Then
            lclsSQL.AppendLine("    AND Rel.BASE_ORIGEM = 'N'                                                         ")
        Else
            lclsSQL.AppendLine("    AND Rel.BASE_ORIGEM = 'S'                                                         ")
        End If

        lclsSQL.AppendLine(String.Format("      ) {0}                                                                        ", parAlias))

        ' The relationship's own date window is placed in the ON clause rather than in WHERE, so
        ' the LEFT variant stays an outer join: a nature whose relationships are all out of window
        ' still appears with NULL relationship columns, which NaoRelacionadas relies on.
        lclsSQL.AppendLine(String.Format("   ON {0}.ID_NATUREZA_DESPESA_TORRAVO = DND.idNaturezaDespesa                       ", parAlias))
        lclsSQL.AppendLine(String.Format("  AND {0}                                 ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)))
        lclsSQL.AppendLine(String.Format("        BETWEEN {0}.DATA_INICIO_VIGENCIA                                           ", parAlias))
        lclsSQL.AppendLine(String.Format("            AND {0}.DATA_FINAL_VIGENCIA                                            ", parAlias))

        Return lclsSQL.ToString
    End Function

    ''' <summary>
    ''' Extends SQLObterNaturezasInternas with IN restrictions, both appended after the WHERE so
    ''' they combine with AND and may apply together.
    ''' </summary>
    Public Function SQLObterNaturezasVinculadas(ByVal parTipoBusca As enuTipoBusca) As String
        Dim lstrSQL As String = Me.SQLObterNaturezasInternas(parTipoBusca)

        ' Under restos a pagar the nature must occur in DATAVIEW_SALDO_EMPENHO_RESTOS.
        If Me.glfOrigemRestosPagar Then
            lstrSQL = lstrSQL & " And dnd.idNaturezaDespesa IN (" & ObterWhereSomenteNaturezasVinculadasRestosPagar() & ") "
        End If

        ' For the Siope origin the nature must occur in the cadastro list, unless
        ' glfChamadaPeloDAOSiope was set in the constructor.
        If Me.glfOrigemNatureza = enuOrigemNatureza.Siope AndAlso Not Me.glfChamadaPeloDAOSiope Then
            lstrSQL = lstrSQL & " And dnd.idNaturezaDespesa IN (" & ObterWhereSomenteNaturezasVinculadasCadastro() & ") "
        End If

        Return lstrSQL
    End Function

    ''' <summary>
    ''' Returns a bare SELECT of nature ids for use inside IN (...); it has no WHERE, so any nature
    ''' present in DATAVIEW_SALDO_EMPENHO_RESTOS qualifies.
    ''' </summary>
    Public Function ObterWhereSomenteNaturezasVinculadasRestosPagar() As String
        Dim lstrSQLWhere As String

        lstrSQLWhere = ""
        lstrSQLWhere = lstrSQLWhere & "             SELECT DSER.idNaturezaDespesa                                                                                                          "
        lstrSQLWhere = lstrSQLWhere & "             FROM DATAVIEW_SALDO_EMPENHO_RESTOS DSER                                                                                                                      "


        Return lstrSQLWhere
    End Function

    ''' <summary>
    ''' Returns a subquery for use inside IN (...) listing nature ids reached by registered
    ''' expenses, as three UNION ALL branches; repeated ids are harmless inside IN. Every branch
    ''' reads natures from FC_PPANaturezaDespesaVigencia at glfDataVigenciaFim, and "parent with
    ''' exactly one child" means GROUP BY idNaturezaDespesaPai HAVING count(*) = 1 over hierarchy
    ''' rows whose child is in that view. The method tests the Siope origin itself, so other callers
    ''' get the branches without the group conditions.
    ''' </summary>
    Public Function ObterWhereSomenteNaturezasVinculadasCadastro() As String
        Dim lstrSQLWhere As String

        lstrSQLWhere = ""
        lstrSQLWhere = lstrSQLWhere & "             SELECT DSDDS.idNaturezaDespesa                                                                                                          "
        lstrSQLWhere = lstrSQLWhere & "             FROM despesa DSDDS                                                                                                                      "
        ' First branch: natures of despesa rows that are parents with exactly one child. For the
        ' Siope origin the INNER JOIN to GRUPO_DESPESA drops expenses without a group.
        If Me.glfOrigemNatureza = enuOrigemNatureza.Siope Then
            lstrSQLWhere = lstrSQLWhere & "             INNER JOIN GRUPO_DESPESA GP ON GP.CD_DESPESA = DSDDS.CdDespesa                                                                       "
        End If
        lstrSQLWhere = lstrSQLWhere & "             INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DND ON VIEW_DND.idNaturezaDespesa = DSDDS.idNaturezaDespesa                                   "
        lstrSQLWhere = lstrSQLWhere & "             WHERE VIEW_DND.idNaturezaDespesa IN (SELECT HN.idNaturezaDespesaPai                                                                     "
        lstrSQLWhere = lstrSQLWhere & "                                                  FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa HN                                  "
        lstrSQLWhere = lstrSQLWhere & "                                                  INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DNR ON VIEW_DNR.idNaturezaDespesa = HN.idNaturezaDespesa "
        lstrSQLWhere = lstrSQLWhere & "                                                  GROUP BY HN.idNaturezaDespesaPai                                                                   "
        lstrSQLWhere = lstrSQLWhere & "                                                  HAVING count(*) = 1)                                                                               "
        lstrSQLWhere = lstrSQLWhere & "             UNION ALL                                                                                                                               "
        ' Second branch: the same rule for despesaSecundaria. For the Siope origin the group
        ' tables are LEFT joined, once through the secondary expense and once through its main
        ' expense, and the condition written further down keeps the row when at least one of the
        ' two groups is found.
        lstrSQLWhere = lstrSQLWhere & "             SELECT DSDDS.idNaturezaDespesa                                                                                                          "
        lstrSQLWhere = lstrSQLWhere & "             FROM despesaSecundaria DSDDS                                                                                                            "
        If Me.glfOrigemNatureza = enuOrigemNatureza.Siope Then
            lstrSQLWhere = lstrSQLWhere & "             LEFT JOIN GRUPO_DESPESA_SECUNDARIA GDS ON GDS.CD_DESPESA_SECUNDARIA = DSDDS.cdDespesaSecundaria                                      "
            lstrSQLWhere = lstrSQLWhere & "             LEFT JOIN GRUPO_DESPESA GD ON GD.CD_DESPESA = DSDDS.cdDespesa                                                                        "
        End If
        lstrSQLWhere = lstrSQLWhere & "             INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DND ON VIEW_DND.idNaturezaDespesa = DSDDS.idNaturezaDespesa                                   "
        lstrSQLWhere = lstrSQLWhere & "             WHERE VIEW_DND.idNaturezaDespesa IN (SELECT HN.idNaturezaDespesaPai                                                                     "
        lstrSQLWhere = lstrSQLWhere & "                                                  FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa HN                                  "
        lstrSQLWhere = lstrSQLWhere & "                                                  INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DNR ON VIEW_DNR.idNaturezaDespesa = HN.idNaturezaDespesa "
        lstrSQLWhere = lstrSQLWhere & "                                                  GROUP BY HN.idNaturezaDespesaPai                                                                   "
        lstrSQLWhere = lstrSQLWhere & "                                                  HAVING count(*) = 1)                                                                               "
        ' This AND follows the closing parenthesis of the IN subquery, so it belongs to the second
        ' branch's WHERE. Without the Siope origin the GDS and GD aliases are not joined, which is
        ' why the condition is written under the same test.
        If Me.glfOrigemNatureza = enuOrigemNatureza.Siope Then
            lstrSQLWhere = lstrSQLWhere & "             And (GDS.CD_DESPESA_SECUNDARIA Is Not NULL Or GD.CD_DESPESA Is Not NULL)                                                             "
        End If
        lstrSQLWhere = lstrSQLWhere & "             UNION ALL                                                                                                                               "
        ' Third branch: children of natures that despesa rows use and that have more than one
        ' child, keeping only those children that are themselves parents with exactly one child.
        ' Example: an expense on nature P whose hierarchy lists children C1 and C2; if C1 has one
        ' child row and C2 has two, C1 is returned and C2 is not.
        lstrSQLWhere = lstrSQLWhere & "             SELECT VIEW_DND2.idNaturezaDespesa                                                                                                                                                  "
        lstrSQLWhere = lstrSQLWhere & "             FROM   " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DND2                                                                                                                                          "
        lstrSQLWhere = lstrSQLWhere & "             WHERE  VIEW_DND2.idNaturezaDespesa IN (SELECT idNaturezaDespesa                                                                                                                     "
        lstrSQLWhere = lstrSQLWhere & "                                         FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa HN                                                                                      "
        lstrSQLWhere = lstrSQLWhere & "                                         WHERE idNaturezaDespesaPai IN (SELECT VIEW_DND.idNaturezaDespesa                                                                                        "
        lstrSQLWhere = lstrSQLWhere & "                                                                            FROM despesa DSDDS                                                                                                   "
        If Me.glfOrigemNatureza = enuOrigemNatureza.Siope Then
            ' As in the first branch, for the Siope origin the expenses feeding the third branch
            ' must belong to a GRUPO_DESPESA.
            lstrSQLWhere = lstrSQLWhere & "  INNER JOIN GRUPO_DESPESA GP ON GP.CD_DESPESA = DSDDS.CdDespesa                                                                                                                              "
        End If
        lstrSQLWhere = lstrSQLWhere & "                                                                           INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DND ON VIEW_DND.idNaturezaDespesa = DSDDS.idNaturezaDespesa                 "
        lstrSQLWhere = lstrSQLWhere & "                                                                           WHERE VIEW_DND.idNaturezaDespesa IN (SELECT HN.idNaturezaDespesaPAI                                                   "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                                FROM   " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa HN              "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                                INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) VIEW_DNR ON VIEW_DNR.idNaturezaDespesa = HN.idNaturezaDespesa "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                                GROUP BY HN.idNaturezaDespesaPai HAVING count ( * ) > 1 ) )                      "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                                                                                                                 "
        lstrSQLWhere = lstrSQLWhere & "                                                                                    And  HN.idNaturezaDespesa in (SELECT HN.idNaturezaDespesaPai                                                 "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                            FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaDespesa HN                   "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                            INNER JOIN " & glbPrefixoPPA & "ppa.dbo.FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) D ON d.idnaturezadespesa = HN.idNaturezaDespesa "
        lstrSQLWhere = lstrSQLWhere & "                                                                                                            GROUP BY HN.idNaturezaDespesaPai HAVING COUNT ( * ) = 1 ))                           "

        Return lstrSQLWhere
    End Function

    ''' <summary>
    ''' Adds the UNION branch of SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao only for
    ''' AlteradoPeloUsuario; other search types return the vinculadas query unchanged. Callers that
    ''' append AND or ORDER BY afterwards act on this combined text.
    ''' </summary>
    Private Function SQLObterNaturezas(ByVal parTipoBusca As enuTipoBusca) As String
        Dim lstrSQL As String
        lstrSQL = Me.SQLObterNaturezasVinculadas(parTipoBusca)

        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lstrSQL = lstrSQL & Me.SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(parTipoBusca)
        End If

        Return lstrSQL
    End Function

    ''' <summary>
    ''' Starts from the Relacionadas lookup, which has an inner relationship join, and keeps rows
    ''' whose NDR nature appears as a child in a NATUREZA_HIERARQUIA row whose parent is that same
    ''' NDR nature and carries the given code. The subquery correlates through ndr.id_natureza, so
    ''' it depends on the alias NDR set by SQLBaseObterNaturezas. The text ends inside WHERE, so
    ''' callers can append more conditions or an ORDER BY.
    ''' </summary>
    Public Function SQLObterNaturezasRelacionadasSIOPE(ByVal parCodigoNaturezaSIOPE As String) As String
        Dim lstrSQL As String

        lstrSQL = Me.SQLObterNaturezasVinculadas(enuTipoBusca.Relacionadas)
        lstrSQL = lstrSQL & " And NDR.ID_NATUREZA in (select id_natureza_filho" _
            & " from " & glbPrefixoPPA & "ppa.dbo.NATUREZA_HIERARQUIA NH " _
            & " inner join " & glbPrefixoPPA & "ppa.dbo.NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI" _
            & " where nh.id_natureza_pai = ndr.id_natureza" _
            & " And  nat.codigo = " & funSQLAjustaString(parCodigoNaturezaSIOPE) & ")"

        Return lstrSQL
    End Function

    ''' <summary>
    ''' Ends the relationship of one nature at glfDataVigencia for the current origin, synthetic
    ''' type and the BASE_ORIGEM chosen by glfTipoRelacionamento. Rows starting exactly on that date
    ''' are deleted with their backups; rows still in force on or after it get their final date
    ''' moved to the previous day, and a row whose new final date falls before its start is deleted
    ''' instead. Each step returns False at the first failure and stops there.
    ''' </summary>
    Public Function ExcluirRelacionamento(ByVal parNaturezaDespesaSistema As NaturezaDespesaSistema) As Boolean
        Dim lstrSQL As String
        Dim lclsSnapshot As DAORecordset

        lstrSQL = ""

        ' First query: the inner derived table keeps relationships whose nature is in vigência on
        ' the date and that match origin, type and base; the outer WHERE keeps those of this
        ' nature that start on glfDataVigencia.
        lstrSQL = " SELECT ID, DATA_FINAL_VIGENCIA FROM (                                                                   "
        lstrSQL = lstrSQL & "                  SELECT                                                                        "
        lstrSQL = lstrSQL & "                         REL.ID                                                                 "
        lstrSQL = lstrSQL & "                       , REL.DATA_INICIO_VIGENCIA                                               "
        lstrSQL = lstrSQL & "                       , REL.DATA_FINAL_VIGENCIA                                                "
        lstrSQL = lstrSQL & "                       , REL.ID_NATUREZA_DESPESA_TORRAVO                                         "
        lstrSQL = lstrSQL & "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_DESPESA_RELACIONAMENTO  Rel      "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lstrSQL = lstrSQL & "                      on Rel.ID_NATUREZA             = Nat.ID                                   "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lstrSQL = lstrSQL & "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lstrSQL = lstrSQL & "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lstrSQL = lstrSQL & "                     AND " & funSQLAjustaData(Me.glfDataVigencia) & "                              "
        lstrSQL = lstrSQL & "                         BETWEEN  VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA          "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lstrSQL = lstrSQL & "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lstrSQL = lstrSQL & "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lstrSQL = lstrSQL & "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     "
        lstrSQL = lstrSQL & "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    "
        lstrSQL = lstrSQL & "                   WHERE 1=1                                                                    "
        lstrSQL = lstrSQL & "                     And Origem.ID = " & Me.glfOrigemNatureza & "                                  "
        lstrSQL = lstrSQL & "                     And Tipo.ID = " & enuTipoNatureza.Sintetica & "              "
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lstrSQL = lstrSQL & "    And Rel.BASE_ORIGEM = 'N' "
        Else
            lstrSQL = lstrSQL & "    AND Rel.BASE_ORIGEM = 'S' "
        End If
        lstrSQL = lstrSQL & "            ) REL  WHERE DATA_INICIO_VIGENCIA = " & funSQLAjustaData(Me.glfDataVigencia) & "   AND ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)


        ' The lookup runs on glbDataBasePAODBC, the same connection used for the deletions that
        ' follow.
        If Not supConsultaSQL(lstrSQL, 0, glbDataBasePAODBC, lclsSnapshot) Then Return False

        ' Each relationship found is removed by id from the main table and from
        ' NATUREZA_DESPESA_RELACIONAMENTO_BACKUP.
        Do While Not lclsSnapshot.EOF
            lstrSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO WHERE ID = " & lclsSnapshot("Id").Value
            If Not supExecutaSQL(lstrSQL, 512, glbDataBasePAODBC) Then Return False

            lstrSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP WHERE ID = " & lclsSnapshot("Id").Value
            If Not supExecutaSQL(lstrSQL, 512, glbDataBasePAODBC) Then Return False

            lclsSnapshot.MoveNext()
        Loop

        Dim lstrSQL2 As String

        ' Second query: every relationship of this nature, origin, type and base whose final date
        ' is on or after glfDataVigencia, including rows that start later than that date. Rel.*
        ' loads all columns so the container holds complete rows to write back.
        lstrSQL2 = "SELECT Rel.*                                             "
        lstrSQL2 = lstrSQL2 & "   from                                                 "
        lstrSQL2 = lstrSQL2 & "        NATUREZA_DESPESA_RELACIONAMENTO          Rel    "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA                                 Nat    "
        lstrSQL2 = lstrSQL2 & "     on Rel.ID_NATUREZA             = Nat.ID            "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA_NIVEL                           Niv    "
        lstrSQL2 = lstrSQL2 & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID            "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA_VIGENCIA                        Vig    "
        lstrSQL2 = lstrSQL2 & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID            "
        lstrSQL2 = lstrSQL2 & "    AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & "      "
        lstrSQL2 = lstrSQL2 & "        BETWEEN  VIG.DATA_INICIO_VIGENCIA And VIG.DATA_FINAL_VIGENCIA  "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA_TIPO_ORIGEM                     TpOrig "
        lstrSQL2 = lstrSQL2 & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID         "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA_ORIGEM                          Origem "
        lstrSQL2 = lstrSQL2 & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID         "
        lstrSQL2 = lstrSQL2 & "   join NATUREZA_TIPO                            Tipo   "
        lstrSQL2 = lstrSQL2 & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID             "
        lstrSQL2 = lstrSQL2 & "  WHERE 1=1                                             "
        lstrSQL2 = lstrSQL2 & "    AND Tipo.ID = " & enuTipoNatureza.Sintetica
        lstrSQL2 = lstrSQL2 & "    AND Origem.ID = " & Me.glfOrigemNatureza
        lstrSQL2 = lstrSQL2 & "    AND Rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)
        lstrSQL2 = lstrSQL2 & "    AND Rel.ID_NATUREZA_DESPESA_TORRAVO = " & Trim(parNaturezaDespesaSistema.Natureza.idNatureza)
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lstrSQL2 = lstrSQL2 & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            lstrSQL2 = lstrSQL2 & "    and Rel.BASE_ORIGEM = 'S' "
        End If

        ' Alterar a data_fimvigencia to data vigência menos um dia para todos que estão com data vigência e interromper o relacionamento.
        Dim lclsContainerDB As New clsContainerDB
        ' The container is prepared on NATUREZA_DESPESA_RELACIONAMENTO for the update service with
        ' ID as key field; the edits made in the loop below reach the database through Executar.
        lclsContainerDB.Inicializar("NATUREZA_DESPESA_RELACIONAMENTO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.BancoSiafemPP, SULibrary.TipoParametro.cmdTable)
        lclsContainerDB.GeraId = True
        lclsContainerDB.CamposChave = "ID"
        lclsContainerDB.Servico = enumContainerDBServico.enuUpdate

        ' LoadFromSQL fills the container's data set from the second query; a failed load returns
        ' False before any row is changed.
        If Not lclsContainerDB.Data.LoadFromSQL(lstrSQL2, glbDataBasePAODBC, 0, False) Then Return False
        lclsContainerDB.Data.MoveFirst()

        Do While Not lclsContainerDB.Data.EOF
            ' Worked case: a relationship starting ten days after glfDataVigencia gets a final
            ' date one day before glfDataVigencia, eleven days before its start, so the check
            ' below deletes it. A relationship that began before the date keeps a valid window
            ' ending on the previous day.
            lclsContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("d", -1, Me.glfDataVigencia)

            ' Rows whose window became empty are deleted directly with SQL, backup first and then
            ' the main row.
            If lclsContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate < lclsContainerDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate Then
                lstrSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP WHERE ID = " & lclsContainerDB.Data.FieldByName("ID").AsInteger
                If Not supExecutaSQL(lstrSQL, 512, glbDataBasePAODBC) Then Return False
                lstrSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO WHERE ID = " & lclsContainerDB.Data.FieldByName("ID").AsInteger
                If Not supExecutaSQL(lstrSQL, 512, glbDataBasePAODBC) Then Return False
            End If

            lclsContainerDB.Data.MoveNext()
        Loop

        If Not lclsContainerDB.Executar Then
            Return False
        End If

        Dim lobjCriptoGlobal As CriptoGlobal
        lobjCriptoGlobal = New CriptoGlobal
        ' CriptoGlobal is initialised for the relationship table and then receives the same
        ' container after Executar, so the backup structure is built from the rows just written; a
        ' failure at either step returns False.
        If Not lobjCriptoGlobal.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO) Then Return False

        If Not lobjCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(lclsContainerDB) Then Return False

        ExcluirRelacionamento = True
    End Function

    ''' <summary>
    ''' Returns a VB6Dictionary keyed by the trimmed code of a parent nature, each entry holding one
    ''' child nature, its parent, and the related Siope nature id and code. The hierarchy rows
    ''' considered are those whose child is itself a parent with exactly one child in the vigência
    ''' view, and the child must have an active Siope relationship in
    ''' DATAVIEW_Natureza_Despesa_Relacionada of the database named from glbPrefixoSql and
    ''' glbExercicio. Returns Nothing when the query fails.
    ''' </summary>
    Public Function ObterNaturezasRelacionadasComSiopePorHierarquia() As VB6Dictionary
        Dim lclsSnapshot As DAORecordset
        Dim lstrSQL As String
        Dim lobjDicionario As VB6Dictionary
        Dim lobjNatureza As NaturezaDespesaSistema
        lstrSQL = ""
        Try
            lstrSQL = "      SELECT COALESCE(NDR.ID_NATUREZA_DESPESA,0) as ID_NATUREZA "
            lstrSQL = lstrSQL & "          , COALESCE(NDR.CODIGO_NATUREZA,'') as NaturezaSiope "

            lstrSQL = lstrSQL & "          , HND.idnaturezadespesapai "
            lstrSQL = lstrSQL & "          , HND.idnaturezadespesa "
            lstrSQL = lstrSQL & "          , DNDPai.cdNaturezaDespesa as NaturezaDespesaPai"
            lstrSQL = lstrSQL & "          , DND.cdNaturezaDespesa as NaturezaDespesaFilha "

            ' PPAHierarquiaNaturezaDespesa and FC_PPANaturezaDespesaVigencia are written without a
            ' prefix here, and the statement runs on glbDataBasePAODBC.
            lstrSQL = lstrSQL & "       FROM PPAHierarquiaNaturezaDespesa HND "

            lstrSQL = lstrSQL & " INNER JOIN FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) DND "
            lstrSQL = lstrSQL & "         ON DND.idnATurezaDEspesa = HND.idNAturezaDespesa "

            lstrSQL = lstrSQL & " INNER JOIN FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) DNDPAi "
            lstrSQL = lstrSQL & "         ON DNDPai.idnATurezaDEspesa = HND.idNAturezaDespesaPai "

            ' This join is INNER, so children without a matching relationship row are dropped; the
            ' COALESCE defaults in the SELECT only replace NULL columns of rows that did match.
            lstrSQL = lstrSQL & String.Format("INNER JOIN {0}cpe{1}.dbo.DATAVIEW_Natureza_Despesa_Relacionada NDR ON DND.idNaturezaDespesa = NDR.ID_NATUREZA_DESPESA_TORRAVO ", glbPrefixoSql, glbExercicio)
            ' The relationship must be in force on glfDataVigencia in both its relationship dates
            ' and its nature dates, and it must be activated with the Siope origin and the chosen
            ' BASE_ORIGEM.
            lstrSQL = lstrSQL & String.Format("       AND {0} BETWEEN NDR.DATA_INICIO_RELACIONAMENTO AND NDR.DATA_FINAL_RELACIONAMENTO ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia))
            lstrSQL = lstrSQL & String.Format("       AND {0} BETWEEN NDR.DATA_INICIO_NATUREZA AND NDR.DATA_FINAL_NATUREZA ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia))

            lstrSQL = lstrSQL & "        AND NDR.ATIVADA = 'S' and NDR.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope
            If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
                lstrSQL = lstrSQL & "     AND NDR.BASE_ORIGEM = 'N' "
            Else
                lstrSQL = lstrSQL & "     AND NDR.BASE_ORIGEM = 'S' "
            End If
            lstrSQL = lstrSQL & "      WHERE HND.idNaturezaDespesa IN (SELECT H.idNaturezaDespesaPai "
            lstrSQL = lstrSQL & "                                       FROM PPAHierarquiaNaturezaDespesa H "
            lstrSQL = lstrSQL & "                                 INNER JOIN FC_PPANaturezaDespesaVigencia(" & funSQLAjustaData_SQLSemConversao(Me.glfDataVigenciaFim) & ",0) D "
            lstrSQL = lstrSQL & "                                         ON d.idnaturezadespesa = H.idNaturezaDespesa "
            lstrSQL = lstrSQL & "                                   GROUP BY H.idNaturezaDespesaPai "
            lstrSQL = lstrSQL & "                                     HAVING Count (*) = 1) "
            ' Ordering by parent id and then Siope nature id decides which row is stored for a
            ' parent: the loop keeps the first row it sees, so within one parent the row with the
            ' lowest Siope nature id wins.
            lstrSQL = lstrSQL & "  ORDER BY HND.idNaturezaDespesaPai, COALESCE (NDR.ID_NATUREZA_DESPESA, 0)"

            ' On query failure Exit Function leaves the result unassigned, so the caller receives
            ' Nothing.
            If Not supConsultaSQL(lstrSQL, 512, glbDataBasePAODBC, lclsSnapshot) Then Exit Function

            lobjDicionario = New VB6Dictionary

            Do While Not lclsSnapshot.EOF
                lobjNatureza = New NaturezaDespesaSistema

                lobjNatureza.Natureza.idNatureza = lclsSnapshot("idNaturezaDespesa").Value
                lobjNatureza.Natureza.CodigoNatureza = lclsSnapshot("NaturezaDespesaFilha").Value

                lobjNatureza.NaturezaPai = New NaturezaDespesaSistema
                lobjNatureza.NaturezaPai.Natureza.CodigoNatureza = lclsSnapshot("NaturezaDespesaPai").Value
                lobjNatureza.NaturezaPai.Natureza.idNatureza = lclsSnapshot("idNaturezaDespesaPai").Value


                ' The Siope side is filled from the COALESCE columns, so an unmatched id reads as
                ' 0 and an unmatched code as an empty string.
                lobjNatureza.NaturezaDespesaSiope.Natureza.idNatureza = lclsSnapshot("ID_NATUREZA").Value
                lobjNatureza.NaturezaDespesaSiope.Natureza.CodigoNatureza = lclsSnapshot("NaturezaSiope").Value

                ' Exists is checked before Add because adding an existing key would raise; later
                ' rows for the same parent code are discarded.
                If Not lobjDicionario.Exists(Trim(lobjNatureza.NaturezaPai.Natureza.CodigoNatureza)) Then
                    Call lobjDicionario.Add(Trim(lobjNatureza.NaturezaPai.Natureza.CodigoNatureza), lobjNatureza)
                End If
                lobjNatureza = Nothing
                lclsSnapshot.MoveNext()
            Loop

            ObterNaturezasRelacionadasComSiopePorHierarquia = lobjDicionario
            lobjDicionario = Nothing
        Catch ex As Exception
            ' Any exception is raised again through Err.Raise with the number, source and
            ' description held by Err at that point.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the nature has a relationship whose year range covers the year before
    ''' glfDataVigencia's year, whose nature's vigência year range covers the current year, and
    ''' whose BASE_ORIGEM follows glfTipoRelacionamento. Only years are compared: for reference year
    ''' Y, a nature vigência spanning Y and a relationship spanning Y - 1 match. There is no
    ''' synthetic-type join here.
    ''' </summary>
    Public Function existeRelacionamentoExercicioAnterior(ByVal parIDNaturezaDespesa As Integer, Optional ByVal parIdOrigemNatureza As enuOrigemNatureza = Nothing) As Boolean
        Dim lclsSnapshot As DAORecordset
        Dim strSQL As String
        strSQL = "SELECT TOP 1 1"
        strSQL = strSQL & " FROM NATUREZA_DESPESA_RELACIONAMENTO Rel"
        strSQL = strSQL & "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        strSQL = strSQL & "       on Rel.ID_NATUREZA             = Nat.ID                                   "
        strSQL = strSQL & "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        strSQL = strSQL & "       on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        strSQL = strSQL & "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        strSQL = strSQL & "       on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        ' The year is concatenated as a number, and the comparison uses YEAR() of both vigência
        ' dates, so any date inside those years counts.
        strSQL = strSQL & "      and " & Year(Me.glfDataVigencia) & " BETWEEN YEAR(Vig.DATA_INICIO_VIGENCIA) AND YEAR(Vig.DATA_FINAL_VIGENCIA)"


        strSQL = strSQL & "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        strSQL = strSQL & "       on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        strSQL = strSQL & "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        strSQL = strSQL & "       on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "

        ' Year(...) - 1 is evaluated before the concatenation, because & binds more loosely than
        ' the subtraction.
        strSQL = strSQL & " WHERE " & Year(Me.glfDataVigencia) - 1 & " BETWEEN YEAR(Rel.DATA_INICIO_VIGENCIA) AND YEAR(Rel.DATA_FINAL_VIGENCIA)"

        ' Omitting parIdOrigemNatureza, or passing the enum's zero value, skips the origin filter,
        ' since Nothing converts to 0 for an enum.
        If parIdOrigemNatureza <> Nothing Then
            strSQL = strSQL & "      and Origem.ID = " & parIdOrigemNatureza
        End If

        strSQL = strSQL & "   AND ID_NATUREZA_DESPESA_TORRAVO = " & parIDNaturezaDespesa
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    and Rel.BASE_ORIGEM = 'S' "
        End If

        ' A failed query returns False, the same answer as no relationship found.
        If Not supConsultaSQL(strSQL, 128, glbDataBasePAODBC, lclsSnapshot) Then Return False

        Return Not lclsSnapshot.EOF
    End Function

    ''' <summary>
    ''' Deletes this nature's Siope relationships whose nature is in vigência on glfDataVigencia and
    ''' whose start-to-final year range contains the global glbExercicio, not the year of
    ''' glfDataVigencia; BASE_ORIGEM follows glfTipoRelacionamento. Returns False if either
    ''' statement fails.
    ''' </summary>
    Public Function funExcluirRelacionamentoSIOPE(ByVal parIDNaturezaDespesa As Integer) As Boolean
        Dim strSQL As String

        ' Origem Siope só possui uma versão de relacionamento
        strSQL = "DELETE NDR"
        ' DELETE with an alias and a FROM with joins is the SQL Server form that removes rows of
        ' the aliased table only, so the joined nature tables are left untouched.
        strSQL = strSQL & " FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
        strSQL = strSQL & " INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA "
        strSQL = strSQL & " INNER JOIN NATUREZA_NIVEL NN ON NN.ID = NAT.ID_NATUREZA_NIVEL "
        strSQL = strSQL & " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA "
        strSQL = strSQL & "                                AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA And NV.DATA_FINAL_VIGENCIA "
        strSQL = strSQL & " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM "
        strSQL = strSQL & " WHERE NTO.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope
        strSQL = strSQL & "   AND ID_NATUREZA_DESPESA_TORRAVO = " & parIDNaturezaDespesa
        strSQL = strSQL & "   AND " & glbExercicio & " BETWEEN YEAR(NDR.DATA_INICIO_VIGENCIA) AND YEAR(NDR.DATA_FINAL_VIGENCIA) "

        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    AND NDR.BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    AND NDR.BASE_ORIGEM = 'S' "
        End If

        If Not supExecutaSQL(strSQL, 128, glbDataBasePAODBC) Then Return False

        ' The backup cleanup runs over the whole backup table: any backup whose ID is no longer in
        ' the main table is removed, including the ones just orphaned.
        strSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP "
        strSQL = strSQL & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "

        If Not supExecutaSQL(strSQL, 128, glbDataBasePAODBC) Then Return False

        funExcluirRelacionamentoSIOPE = True
    End Function

    ''' <summary>
    ''' Deactivates this nature's Siope relationships from the year of glfDataVigencia onward. Rows
    ''' starting in that year are deleted, orphaned backups are removed, the remaining Siope
    ''' relationships of the nature are closed on the last day of December of the previous year, and
    ''' the backup of every record is rebuilt. Each step returns False at its first failure.
    ''' </summary>
    Public Function funDesativarRelacionamentoSIOPE(ByVal parIDNaturezaDespesa As Integer) As Boolean
        Dim strSQL As String
        Dim lobjCriptoGlobal As CriptoGlobal
        lobjCriptoGlobal = New CriptoGlobal

        ' Origem Siope só possui uma versão de relacionamento
        strSQL = "DELETE NDR"
        strSQL = strSQL & " FROM NATUREZA_DESPESA_RELACIONAMENTO NDR"
        strSQL = strSQL & " INNER JOIN NATUREZA NAT ON NAT.ID = NDR.ID_NATUREZA "
        strSQL = strSQL & " INNER JOIN NATUREZA_NIVEL NN ON NN.ID = NAT.ID_NATUREZA_NIVEL "
        strSQL = strSQL & " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA "
        strSQL = strSQL & "                                AND " & funSQLAjustaData(Me.glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA And NV.DATA_FINAL_VIGENCIA "
        strSQL = strSQL & " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM "
        strSQL = strSQL & " WHERE NTO.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope
        strSQL = strSQL & "   AND NDR.ID_NATUREZA_DESPESA_TORRAVO = " & parIDNaturezaDespesa
        ' Only rows whose start year equals the year of glfDataVigencia are deleted; rows starting
        ' in earlier years remain and are closed by the UPDATE below.
        strSQL = strSQL & "   AND YEAR(NDR.DATA_INICIO_VIGENCIA) = " & Year(Me.glfDataVigencia)
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            strSQL = strSQL & "    AND BASE_ORIGEM = 'N' "
        Else
            strSQL = strSQL & "    AND BASE_ORIGEM = 'S' "
        End If

        If Not supExecutaSQL(strSQL, 128, glbDataBasePAODBC) Then Return False

        strSQL = "DELETE FROM NATUREZA_DESPESA_RELACIONAMENTO_BACKUP "
        strSQL = strSQL & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_DESPESA_RELACIONAMENTO) "

        If Not supExecutaSQL(strSQL, 128, glbDataBasePAODBC) Then Return False


        ' The closing date is built as day/month text followed by Year - 1, the subtraction being
        ' evaluated before the concatenation, and the text is formatted by funSQLAjustaData.
        strSQL = "UPDATE NATUREZA_DESPESA_RELACIONAMENTO SET DATA_FINAL_VIGENCIA = " & funSQLAjustaData("31/12/" & Year(Me.glfDataVigencia) - 1)
        strSQL = strSQL & " WHERE ID_NATUREZA_DESPESA_TORRAVO = " & parIDNaturezaDespesa

        ' The first correlated check limits the update to rows whose nature belongs to a vigência
        ' of the Siope origin.
        strSQL = strSQL & "   AND (SELECT TOP 1 1 "
        strSQL = strSQL & "          FROM NATUREZA Nat "
        strSQL = strSQL & "          JOIN NATUREZA_NIVEL Niv ON Niv.ID = Nat.ID_NATUREZA_NIVEL "
        strSQL = strSQL & "          JOIN NATUREZA_VIGENCIA Vig ON Vig.ID = Niv.ID_NATUREZA_VIGENCIA "
        strSQL = strSQL & "          JOIN NATUREZA_TIPO_ORIGEM TpOrig ON TpOrig.ID = vig.ID_NATUREZA_TIPO_ORIGEM "
        strSQL = strSQL & "         WHERE NAT.ID = NATUREZA_DESPESA_RELACIONAMENTO.ID_NATUREZA "
        strSQL = strSQL & "           AND TpOrig.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope & ") is not null "

        ' Tirar todas as INTERRUPÇÕES DUPLICADAS
        strSQL = strSQL & "   AND (SELECT TOP 1 1"
        ' Updates a row only when no other row of the same expense nature and related nature ends
        ' after this row starts, so only the latest row of each pair is closed. Example: rows A
        ' and B, with B starting after A ends; B ends after A starts, so A is skipped, while A
        ' ends before B starts, so B is updated.
        strSQL = strSQL & "        FROM NATUREZA_DESPESA_RELACIONAMENTO relac2"
        strSQL = strSQL & "        WHERE relac2.ID <> NATUREZA_DESPESA_RELACIONAMENTO.ID"
        strSQL = strSQL & "          AND relac2.ID_NATUREZA_DESPESA_TORRAVO = NATUREZA_DESPESA_RELACIONAMENTO.ID_NATUREZA_DESPESA_TORRAVO"
        strSQL = strSQL & "          AND relac2.ID_NATUREZA = NATUREZA_DESPESA_RELACIONAMENTO.ID_NATUREZA "
        strSQL = strSQL & "          AND relac2.DATA_FINAL_VIGENCIA > NATUREZA_DESPESA_RELACIONAMENTO.DATA_INICIO_VIGENCIA) is null"



        If Not supExecutaSQL(strSQL, 128, glbDataBasePAODBC) Then Return False

        If Not lobjCriptoGlobal.Inicializar(enuCriptoTabela.NATUREZA_DESPESA_RELACIONAMENTO) Then Return False
        ' No container is involved here, so after initialising CriptoGlobal for the relationship
        ' table the backup is rebuilt with GeraEstruturaBackupTodosRegistros.
        If Not lobjCriptoGlobal.GeraEstruturaBackupTodosRegistros() Then Return False

        funDesativarRelacionamentoSIOPE = True
    End Function

    ''' <summary>
    ''' Returns True when the query finds no other expense, one whose cddespesa differs from
    ''' parCdDespesa, that keeps the nature in use; False when such an expense exists, or when the
    ''' query fails, since the Boolean result then keeps its default. The first two branches look
    ''' for other expenses on the same nature as parCdDespesa, split by whether that nature is a
    ''' parent with exactly one child or with more than one; the third looks for other expenses on a
    ''' hierarchy parent of parIDNaturezaDespesa.
    ''' </summary>
    Public Function ultimaDespesaVinculada(ByVal parCdDespesa As Integer, ByVal parIDNaturezaDespesa As Integer) As Boolean
        Dim lclasSnapshot As DAORecordset
        Dim lstrSql As String

        ' The nature of parCdDespesa is read with a scalar subquery on
        ' DATAVIEW_DESPESA_DESPESASECUNDARIA, which expects at most one row for that cddespesa.
        lstrSql = "SELECT DES.idNaturezadespesa" &
                " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DES" &
        " INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = DES.idNaturezadespesa" &
                " WHERE VIEW_DNR.idNaturezadespesa IN (SELECT HN.idNaturezadespesaPai" &
            "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezadespesa HN" &
            "                                      INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = HN.idNaturezadespesa" &
            "                                      GROUP BY HN.idNaturezadespesaPai" &
            "                                      HAVING count(*) = 1)" &
            "   AND DES.cddespesa <> " & parCdDespesa & "" &
            "   AND DES.idnaturezadespesa = (select idNaturezaDespesa from DATAVIEW_DESPESA_DESPESASECUNDARIA where cddespesa = " & parCdDespesa & ")" &
                " UNION ALL" &
                " SELECT VIEW_DNR.idNaturezadespesa" &
                " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DES" &
        " INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = DES.idNaturezadespesa" &
                " WHERE VIEW_DNR.idNaturezadespesa IN (SELECT HN.idNaturezadespesaPai" &
            "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezadespesa HN" &
            "                                      INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = HN.idNaturezadespesa" &
            "                                      GROUP BY HN.idNaturezadespesaPai" &
            "                                      HAVING count(*) > 1)" &
            "   AND DES.idnaturezadespesa = (select idNaturezaDespesa from DATAVIEW_DESPESA_DESPESASECUNDARIA where cddespesa = " & parCdDespesa & ")" &
            "   AND DES.cddespesa <> " & parCdDespesa & "" &
            " UNION ALL" &
            " SELECT VIEW_DNR.idNaturezadespesa" &
            " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DES" &
        " INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = DES.idNaturezadespesa" &
            " WHERE VIEW_DNR.idNaturezadespesa IN (SELECT HN.idNaturezadespesaPai" &
            "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezadespesa HN" &
            "                                      INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = HN.idNaturezadespesa" &
            "                                      INNER JOIN dataview_despesa_despesasecundaria dds ON (dds.idNaturezaDespesa = VIEW_DNR.idNaturezaDespesaPai)" &
            "                                      WHERE view_dnr.idnaturezadespesa = " & parIDNaturezaDespesa &
            "                                      GROUP BY HN.idNaturezadespesaPai)" &
            "   AND DES.cddespesa <> " & parCdDespesa
        ' EOF on the combined result gives the answer: a row from any branch means another expense
        ' still uses the nature.
        If supConsultaSQL(lstrSql, 128, glbDatabaseMvtoODBC, lclasSnapshot) Then
            ultimaDespesaVinculada = lclasSnapshot.EOF
        End If
    End Function

    ''' <summary>
    ''' Returns True when the expense's nature, or a hierarchy child related to it, has a
    ''' relationship of the current origin and synthetic type in force on glfDataVigencia both in
    ''' the nature vigência and in the relationship window, with BASE_ORIGEM from
    ''' glfTipoRelacionamento. The text is accumulated in an AutoStringBuilder with &amp;= and
    ''' passed to supExisteSQL, whose result is returned.
    ''' </summary>
    Public Function naturezaDespesaRelacionada(ByVal parCdDespesa As Integer) As Boolean
        Dim lstrSQL As AutoStringBuilder


        'For Despesas que possuem movimentos, porém foram alteradas posteriormente a um relacionamento, utilizar o SQL abaixo

        lstrSQL = "SELECT TOP 1 1 "
        ' First branch: the relationship must be on the nature that
        ' dataview_despesa_despesasecundaria gives for parCdDespesa, read with a scalar subquery
        ' that expects at most one row.
        lstrSQL &= " FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZA_DESPESA_RELACIONAMENTO Rel						  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA Nat											  "
        lstrSQL &= "         ON Rel.ID_NATUREZA = Nat.ID														  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL Niv										  "
        lstrSQL &= "         ON Nat.ID_NATUREZA_NIVEL = Niv.ID													  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA Vig								  "
        lstrSQL &= "         ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID												  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TpOrig							  "
        lstrSQL &= "         ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID										  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM Origem								  "
        lstrSQL &= "         ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID											  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO Tipo									  "
        lstrSQL &= "         ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID												  "
        lstrSQL &= " WHERE 1 = 1																				  "
        lstrSQL &= "       AND Origem.ID = " & glfOrigemNatureza & ""
        lstrSQL &= "       AND Tipo.ID = " & enuTipoNatureza.Sintetica & ""
        lstrSQL &= "       AND Rel.ID_NATUREZA_DESPESA_TORRAVO = (SELECT idNaturezaDespesa							  "
        lstrSQL &= "                                           FROM dataview_despesa_despesasecundaria						  "
        lstrSQL &= "                                          WHERE cddespesa = " & parCdDespesa & ") "
        ' Both the nature vigência and the relationship window must contain glfDataVigencia, so a
        ' relationship that ended before the reference date does not count.
        lstrSQL &= "       AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN  (vig.DATA_INICIO_VIGENCIA) AND  (vig.DATA_FINAL_VIGENCIA)  "
        lstrSQL &= "       AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN  (rel.DATA_INICIO_VIGENCIA) AND  (rel.DATA_FINAL_VIGENCIA)  "
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            lstrSQL &= "    AND BASE_ORIGEM = 'N' "
        Else
            lstrSQL &= "    AND BASE_ORIGEM = 'S' "
        End If

        'A Query acima foi truncada por causa das sub-espécies, que podem rodar a DND em qualquer vigencia (Estamos passando sempre no final do ano) porem
        'os relacionamentos podem estar vigentes nos meses anteriores, gerando um problema de relacionamento.

        'Para tal, corrigimos a query acima adicionando, caso o SQL retorne falso, para que verifique o relacionamento do pai, que no caso é a espécie
        'como demonstrado na query visto abaixo

        lstrSQL &= " UNION"
        lstrSQL &= " SELECT TOP 1 1"
        lstrSQL &= " FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZA_DESPESA_RELACIONAMENTO relac"
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA Nat											  "
        lstrSQL &= "         ON Relac.ID_NATUREZA = Nat.ID														  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL Niv										  "
        lstrSQL &= "         ON Nat.ID_NATUREZA_NIVEL = Niv.ID													  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA Vig								  "
        lstrSQL &= "         ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID												  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TpOrig							  "
        lstrSQL &= "         ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID										  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM Origem								  "
        lstrSQL &= "         ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID											  "
        lstrSQL &= "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO Tipo									  "
        lstrSQL &= "         ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID												  "
        lstrSQL &= " WHERE 1 = 1																				  "
        lstrSQL &= "       AND Origem.ID = " & glfOrigemNatureza & ""
        lstrSQL &= "       AND Tipo.ID = " & enuTipoNatureza.Sintetica & ""
        ' Second branch: relationships on hierarchy children whose view row has the expense's
        ' nature as idNaturezaDespesaPai, grouped by child and kept when count(*) > 1. UNION
        ' merges it with the first branch, so either branch finding a row makes the result True.
        lstrSQL &= "       AND relac.ID_NATUREZA_despesa_TORRAVO IN (SELECT HN.idNaturezadespesa"
        lstrSQL &= "                                            FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezadespesa HN"
        lstrSQL &= "                                            INNER JOIN dataview_natureza_despesa VIEW_DNR ON VIEW_DNR.idNaturezadespesa = HN.idNaturezadespesa"
        lstrSQL &= "                                            INNER JOIN dataview_despesa_despesasecundaria dds on (dds.idNaturezaDespesa = VIEW_DNR.idNaturezaDespesaPai)"
        lstrSQL &= "                                            WHERE DDS.cdDespesa = " & parCdDespesa
        lstrSQL &= "                                            GROUP BY HN.idNaturezadespesa"
        lstrSQL &= "                                            HAVING count(*) > 1) "
        lstrSQL &= "       AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN  (vig.DATA_INICIO_VIGENCIA) AND  (vig.DATA_FINAL_VIGENCIA)  "
        lstrSQL &= "       AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN  (relac.DATA_INICIO_VIGENCIA) AND  (relac.DATA_FINAL_VIGENCIA)  "
        If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
            ' The relationship table has the alias relac in this branch, so the BASE_ORIGEM filter
            ' is qualified with it.
            lstrSQL &= "    AND relac.BASE_ORIGEM = 'N' "
        Else
            lstrSQL &= "    AND relac.BASE_ORIGEM = 'S' "
        End If
        ' The combined statement runs on glbDatabaseMvtoODBC with prefixed PPA table names, unlike
        ' the maintenance methods, which use glbDataBasePAODBC.
        Return supExisteSQL(lstrSQL, 640, glbDatabaseMvtoODBC)
    End Function
End Class
