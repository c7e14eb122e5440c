' Reads receita naturezas valid at a reference date together with their links in
' NATUREZA_RECEITA_RELACIONAMENTO, and deletes, closes or checks those links. Query text is built
' in layers: SQLBaseObterNaturezas makes the DNR derived table and the NRR link join,
' SQLObterNaturezasInternas adds the search-type filters, SQLObterNaturezasVinculadas adds the
' SIOPE restriction and SQLObterNaturezas adds the UNION branch. The readers that return objects
' append their own conditions, run the text through supConsultaSQL and turn rows into
' NaturezaReceitaSistema objects with funMontarObjeto. The date, origin and link type given to the
' constructor feed the queries that filter on them. Writes run on glbDataBasePAODBC and also clean
' NATUREZA_RECEITA_RELACIONAMENTO_BACKUP.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Keeps only the three values below between calls; each method builds its SQL from them plus
''' globals such as glbPrefixoPPA and runs it through the shared supConsultaSQL, supExecutaSQL or
''' supExisteSQL helpers.
''' </summary>
Public Class NaturezaReceitaSistemaDAO

    ''' <summary>
    ''' Reference date matched against the vigência windows of naturezas and links; several builders
    ''' shift it back one year when asked for the previous vigência, and some compare only its year.
    ''' </summary>
    Private glfDataVigencia As Date
    ''' <summary>
    ''' Used as Origem.ID in the link joins; ExcluirRelacionamento drops that filter when it is
    ''' Todas. With the one-argument constructor it keeps the enum's zero value.
    ''' </summary>
    Private glfOrigemNatureza As enuOrigemNatureza
    ''' <summary>
    ''' Usuario selects links with Rel.BASE_ORIGEM = 'N' and any other value selects 'S' wherever
    ''' this field is read, except in ExcluirRelacionamento, which leaves the column unfiltered when
    ''' the value is neither Usuario nor BaseOrigem.
    ''' </summary>
    Private glfTipoRelacionamento As enuTipoRelacionamento

    ''' <summary>
    ''' Only the date is set here; glfOrigemNatureza and glfTipoRelacionamento keep their zero
    ''' values, so any link filter built later uses those values.
    ''' </summary>
    Public Sub New(parDataVigencia As Date)

        glfDataVigencia = parDataVigencia

    End Sub

    ''' <summary>
    ''' Sets all three values that the SQL builders read.
    ''' </summary>
    Public Sub New(parDataVigencia As Date, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento)

        glfDataVigencia = parDataVigencia
        glfOrigemNatureza = parOrigemNatureza
        glfTipoRelacionamento = parTipoRelacionamento

    End Sub

    ''' <summary>
    ''' Returns True and fills parNaturezasReceita from the first row only when the query succeeds
    ''' and finds the id; on a failed query or an empty result it returns False and leaves the ByRef
    ''' argument as it was.
    ''' </summary>
    Public Function ObterNaturezaPorId(parIdNatureza As Integer,
                                       parTipoBusca As enuTipoBusca,
                                   ByRef parNaturezasReceita As NaturezaReceitaSistema) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset
        Dim lclNaturezasReceita As NaturezaReceitaSistema

        ' The text from SQLObterNaturezas ends in an open WHERE clause, so the id filter has to
        ' start with AND.
        lclSQL = SQLObterNaturezas(parTipoBusca) & _
                 " AND dnr.idNaturezaReceita = " & funSQLAjustaString(parIdNatureza)

        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) = False Then

            ObterNaturezaPorId = False

        ElseIf Not lclSnapshot.EOF Then

            ' Only the first row is read; the recordset is not advanced.
            lclNaturezasReceita = funMontarObjeto(lclSnapshot)
            parNaturezasReceita = lclNaturezasReceita
            ObterNaturezaPorId = True

        Else

            ObterNaturezaPorId = False

        End If

    End Function

    ''' <summary>
    ''' Linear scan that returns the first element whose Natureza.idNatureza equals the id, or
    ''' Nothing when none does or the collection is empty. Every element must be a
    ''' NaturezaReceitaSistema, because the loop variable is typed.
    ''' </summary>
    Public Function funLocalizarNaturezaPorId(parIdNatureza As Integer,
                                              listaNaturezaReceitaSistema As Collection) As NaturezaReceitaSistema

        Dim naturezaReceita As NaturezaReceitaSistema

        For Each naturezaReceita In listaNaturezaReceitaSistema

            If naturezaReceita.Natureza.idNatureza = parIdNatureza Then

                funLocalizarNaturezaPorId = naturezaReceita
                Exit For

            End If

        Next

    End Function

    ''' <summary>
    ''' Appends to parNaturezasFilhas, without clearing it, every natureza selected for parTipoBusca
    ''' whose hierarchy parent code matches parCodigoNaturezaPai, sorted by code. Returns True
    ''' whenever the query ran, even with no rows, and the default False only when supConsultaSQL
    ''' fails.
    ''' </summary>
    Public Function ObterNaturezasFilhasPorCodigoPai(parCodigoNaturezaPai As String, parTipoBusca As enuTipoBusca, parNaturezasFilhas As Collection) As Boolean

        Dim lclNaturezasReceitaSistema As INaturezaNegocio
        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset


        ' The EXISTS clause is the same text SQLWhereSelecionarNaturezasPorHierarquia builds. It
        ' walks PPAHierarquiaNaturezaReceita to the parent row and compares its cdNaturezaReceita
        ' with LIKE, so a trailing % in the argument matches a code prefix, as
        ' ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita does through the same
        ' funSQLAjustaString.
        lclSQL = SQLObterNaturezasVinculadas(parTipoBusca) & _
            " AND EXISTS ( " & _
            "       SELECT 1                                                                                                        " & _
            "         FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita                   " & _
            "            , " & glbPrefixoPPA & "ppa.dbo.PPANaturezaReceita NaturezaReceitaPai                                       " & _
            "        WHERE DNR.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita                                   " & _
            "          AND NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai                 " & _
            "          AND NaturezaReceitaPai.cdNaturezaReceita LIKE " & _
            funSQLAjustaString(parCodigoNaturezaPai) & " )             " & _
            " ORDER BY DNR.cdNaturezaReceita                                                                                        "

        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            ' One new object per row, added without a key, in the code order of the ORDER BY.
            Do While Not lclSnapshot.EOF

                lclNaturezasReceitaSistema = funMontarObjeto(lclSnapshot)
                parNaturezasFilhas.Add(lclNaturezasReceitaSistema)
                lclSnapshot.MoveNext()

            Loop

            ObterNaturezasFilhasPorCodigoPai = True

        End If

    End Function

    ''' <summary>
    ''' Works like ObterNaturezasFilhasPorCodigoPai, but the text is a UNION of two SELECTs. The
    ''' hierarchy filter is appended to each half because a WHERE condition binds only to its own
    ''' SELECT, and the final ORDER BY sorts the combined rows. UNION also drops rows that appear in
    ''' both halves.
    ''' </summary>
    Public Function ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai(parCodigoNaturezaPai As String, parTipoBusca As enuTipoBusca, parNaturezasFilhas As Collection) As Boolean

        Dim lclNaturezasReceitaSistema As INaturezaNegocio
        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset

        ' The first half holds the naturezas SQLObterNaturezasVinculadas selects for parTipoBusca,
        ' including the SIOPE restriction when the origin is Siope. The second half holds
        ' naturezas with no base-origin ('S') link valid at the reference date.
        lclSQL = SQLObterNaturezasVinculadas(parTipoBusca) & _
            SQLWhereSelecionarNaturezasPorHierarquia(parCodigoNaturezaPai) & _
            SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(parTipoBusca) & _
            SQLWhereSelecionarNaturezasPorHierarquia(parCodigoNaturezaPai) & _
            " ORDER BY DNR.cdNaturezaReceita                                                                                        "

        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            Do While Not lclSnapshot.EOF

                lclNaturezasReceitaSistema = funMontarObjeto(lclSnapshot)
                parNaturezasFilhas.Add(lclNaturezasReceitaSistema)
                lclSnapshot.MoveNext()

            Loop

            ObterNaturezasFilhasAlteradasPeloUsuarioPorCodigoPai = True

        End If

    End Function

    ''' <summary>
    ''' Returns text starting with " UNION " followed by a full SELECT over DNR whose WHERE keeps
    ''' naturezas that have no base-origin receita link of glfOrigemNatureza valid at the reference
    ''' date. It must follow a complete SELECT with the same column list, and callers may append AND
    ''' conditions to its WHERE.
    ''' </summary>
    Private Function SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(parTipoBusca As enuTipoBusca,
                                                                             Optional parVigenciaAnterior As Boolean = False) As String

        Dim lclSQL As String = ""

        ' SELECT TOP 1 1 ... IS NULL acts as NOT EXISTS, because the scalar subquery yields NULL
        ' when no row matches. Both the Vig window and the Rel window must contain the date; with
        ' parVigenciaAnterior the date moves back a year, e.g. 15/03/2024 becomes 15/03/2023.
        lclSQL = " UNION " & SQLBaseObterNaturezas(parTipoBusca) & _
               "   WHERE  (SELECT TOP 1 1                                                                                              " & _
               String.Format("      FROM {0}ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel                                                ", glbPrefixoPPA) & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA                         Nat                                                ", glbPrefixoPPA) & _
               "        ON Rel.ID_NATUREZA             = Nat.ID                                                                       " & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA_NIVEL                   Niv                                                ", glbPrefixoPPA) & _
               "        ON Nat.ID_NATUREZA_NIVEL       = Niv.ID                                                                       " & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA_VIGENCIA                Vig                                                ", glbPrefixoPPA) & _
               "        ON Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                                                       " & _
               String.Format("       AND {0}                                                        ", funSQLAjustaData_SQLSemConversao(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia))) & _
               "           BETWEEN Vig.DATA_INICIO_VIGENCIA                                                                           " & _
               "               AND Vig.DATA_FINAL_VIGENCIA                                                                            " & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig                                             ", glbPrefixoPPA) & _
               "        ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                                                    " & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA_ORIGEM                  Origem                                             ", glbPrefixoPPA) & _
               "        ON TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                                                    " & _
               String.Format("      JOIN {0}ppa.dbo.NATUREZA_TIPO                    Tipo                                               ", glbPrefixoPPA) & _
               "        ON TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                                                        " & _
               String.Format("  WHERE Origem.ID = {0}                                                             ", Convert.ToUInt32(glfOrigemNatureza)) & _
               String.Format("    AND Tipo.ID = {0}                                         ", Convert.ToUInt32(enuTipoNatureza.RECEITA)) & _
               "    AND Rel.BASE_ORIGEM = 'S'                                                                                         " & _
               "    AND  rel.ID_NATUREZA_RECEITA_TORRAVO = DNR.idNaturezaReceita                                                       " & _
               String.Format("    AND {0}                                                           ", funSQLAjustaData_SQLSemConversao(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia))) & _
               "        BETWEEN rel.DATA_INICIO_VIGENCIA                                                                              " & _
               "            AND rel.DATA_FINAL_VIGENCIA) IS NULL                                                                      "

        Return lclSQL

    End Function

    ''' <summary>
    ''' Returns an " AND EXISTS (...)" fragment correlated on the DNR alias, so it is only valid
    ''' right after a WHERE over the derived table from SQLBaseObterNaturezas. It keeps a natureza
    ''' when some hierarchy row links it to a parent whose code matches the LIKE pattern.
    ''' </summary>
    Private Function SQLWhereSelecionarNaturezasPorHierarquia(parCodigoNaturezaPai As String) As String

        SQLWhereSelecionarNaturezasPorHierarquia = " AND EXISTS ( "
        SQLWhereSelecionarNaturezasPorHierarquia &= "       SELECT 1                                                                                                        "
        SQLWhereSelecionarNaturezasPorHierarquia &= "         FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezaReceita PPAHierarquiaNaturezaReceita                   "
        SQLWhereSelecionarNaturezasPorHierarquia &= "            , " & glbPrefixoPPA & "ppa.dbo.PPANaturezaReceita NaturezaReceitaPai                                       "
        SQLWhereSelecionarNaturezasPorHierarquia &= "        WHERE DNR.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceita                                   "
        SQLWhereSelecionarNaturezasPorHierarquia &= "          AND NaturezaReceitaPai.idNaturezaReceita = PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai                 "
        SQLWhereSelecionarNaturezasPorHierarquia &= "          AND NaturezaReceitaPai.cdNaturezaReceita LIKE " & funSQLAjustaString(parCodigoNaturezaPai) & " )             "

    End Function

    ''' <summary>
    ''' Unlike ObterNaturezaPorId, this uses SQLObterNaturezasInternas, so neither the SIOPE
    ''' restriction nor the UNION branch for user-changed links applies. Returns True with the first
    ''' matching row; on query failure or no row it returns False and leaves the ByRef argument
    ''' untouched.
    ''' </summary>
    Public Function ObterNaturezaPorCodigo(parCodigoNatureza As String,
                                       parTipoBusca As enuTipoBusca,
                                   ByRef parNaturezasReceita As NaturezaReceitaSistema) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset

        lclSQL = SQLObterNaturezasInternas(parTipoBusca) & _
                 " AND dnr.cdNaturezaReceita = " & funSQLAjustaString(parCodigoNatureza)

        ' AndAlso keeps EOF from being read on the recordset when the query itself failed.
        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) AndAlso Not lclSnapshot.EOF Then

            parNaturezasReceita = funMontarObjeto(lclSnapshot)
            ObterNaturezaPorCodigo = True

        End If

    End Function

    ''' <summary>
    ''' Adds every natureza from SQLObterNaturezas to the caller's collection without clearing it.
    ''' Each key is the id converted to text with Trim, e.g. id 42 gets key "42", so callers can
    ''' fetch entries by id. A key already present makes Collection.Add raise an error. Returns True
    ''' when the query ran and False if it failed.
    ''' </summary>
    Public Function ObterNaturezas(parTipoBusca As enuTipoBusca, parNaturezasReceita As Collection) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset
        Dim lclNaturezaRECEITASistema As NaturezaReceitaSistema

        ' forca uma classificacao na SELECT, desejada pela procedure fncImprimirRelatorioPlanoFontesCLP
        lclSQL = SQLObterNaturezas(parTipoBusca) & _
                 " ORDER BY dnr.cdNaturezaReceita "

        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            Do While Not lclSnapshot.EOF

                ' funMontarObjeto builds a fresh object for each row, so no instance is shared
                ' between collection entries.
                lclNaturezaRECEITASistema = funMontarObjeto(lclSnapshot)
                parNaturezasReceita.Add(lclNaturezaRECEITASistema, Trim(lclNaturezaRECEITASistema.Natureza.idNatureza))

                lclNaturezaRECEITASistema = Nothing

                lclSnapshot.MoveNext()

            Loop

            ObterNaturezas = True

        End If

    End Function


    ''' <summary>
    ''' Returns a dictionary from natureza code to the Natureza part alone. It returns Nothing when
    ''' the query fails and an empty dictionary when the query finds no rows. Two rows with the same
    ''' code make Dictionary.Add throw ArgumentException.
    ''' </summary>
    Public Function ObterNaturezasPorCodigo(parTipoBusca As enuTipoBusca) As Dictionary(Of String, Natureza)

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset
        Dim lclNaturezaRECEITASistema As NaturezaReceitaSistema
        Dim lclNaturezasReceita As New Dictionary(Of String, Natureza)

        ' forca uma classificacao na SELECT, desejada pela procedure fncImprimirRelatorioPlanoFontesCLP
        lclSQL = SQLObterNaturezas(parTipoBusca) & _
                   " ORDER BY dnr.cdNaturezaReceita "

        ' Returning Nothing rather than an empty dictionary lets callers tell a failed query from
        ' a query that found nothing.
        If Not supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then
            Return Nothing
        End If

        Do While Not lclSnapshot.EOF

            lclNaturezaRECEITASistema = funMontarObjeto(lclSnapshot)
            ' Only the inner Natureza is kept; the NaturezaReceitaSistema wrapper is discarded.
            lclNaturezasReceita.Add(lclNaturezaRECEITASistema.Natureza.CodigoNatureza, lclNaturezaRECEITASistema.Natureza)
            lclNaturezaRECEITASistema = Nothing
            lclSnapshot.MoveNext()

        Loop

        Return lclNaturezasReceita

    End Function

    ''' <summary>
    ''' Loads all naturezas valid at the reference date, or a year earlier, in code order, attaches
    ''' each one to its parent object through funAlteraPaiQuandoAindaNaoTem, and returns them as a
    ''' Collection. Returns Nothing when the query fails or when funAlteraPaiQuandoAindaNaoTem
    ''' returns False, and raises error 10000 when a parent id is not among the rows read so far.
    ''' </summary>
    Public Function ObterNaturezasComHierarquiaObjetos(Optional parVigenciaAnterior As Boolean = False) As Collection

        Dim lclNatureza As NaturezaReceitaSistema
        Dim lclSQL As String
        Dim lclConjuntoRegistros As DAORecordset
        Dim lclNaturezas As VB6Dictionary
        Dim lclNaturezaPai As Natureza
        Dim lclNaturezaAnterior As NaturezaReceitaSistema
        Dim lclSQLBase As String

        ' Todas takes the LEFT link join with no extra filter, so naturezas without a link are
        ' included too.
        lclSQLBase = SQLObterNaturezas(enuTipoBusca.Todas, parVigenciaAnterior)

        lclNaturezas = New VB6Dictionary
        If Not supConsultaSQL(lclSQLBase & _
                              " ORDER BY dnr.cdNaturezaReceita ", 0, glbDatabaseMvtoODBC, lclConjuntoRegistros) Then Exit Function

        Do While Not lclConjuntoRegistros.EOF

            lclNatureza = funMontarObjeto(lclConjuntoRegistros)
            ' The natureza is registered before its parent lookup so that later rows can find it
            ' as their parent. The key is the trimmed id text, the same form the lookups below
            ' use.
            lclNaturezas.Add(Trim(lclNatureza.Natureza.idNatureza), lclNatureza)

            ' A zero idNaturezaReceitaPai marks a root row, which gets no parent.
            If lclConjuntoRegistros("idNaturezaReceitaPai").Value <> 0 Then

                ' Fast path when the parent is the row read just before. Example: ids 10 (root),
                ' 11 (parent 10) and 12 (parent 11) each take the previous row, while 13 (parent
                ' 10), read after 12, goes to the dictionary. On the first row lclNaturezaAnterior
                ' is still Nothing, so this comparison relies on that row being a root.
                If lclConjuntoRegistros("idNaturezaReceitaPai").Value = lclNaturezaAnterior.Natureza.idNatureza Then

                    lclNaturezaPai = lclNaturezaAnterior.Natureza

                Else

                    ' The parent must already have been read in this loop. A parent that sorts
                    ' after its child, or is missing from the result, raises the error even though
                    ' it may exist in the tables.
                    If Not lclNaturezas.Exists(Trim(lclConjuntoRegistros("idNaturezaReceitaPai").Value)) Then
                        Err.Raise(10000, "NatReceitaSistemaDAO.ObterNaturezasComHierarquiaObjetos",
                                  "Não foi localizada a natureza de nível superior a " & lclConjuntoRegistros("cdNaturezaReceita").Value & "." & vbNewLine & vbNewLine &
                                  "Verifique se a mesma encontra-se ativa.")
                    End If

                    ' The dictionary holds the full NaturezaReceitaSistema, so the cast unwraps it
                    ' to reach the Natureza that becomes the parent.
                    lclNaturezaPai = DirectCast(lclNaturezas(Trim(lclConjuntoRegistros("idNaturezaReceitaPai").Value)), NaturezaReceitaSistema).Natureza

                End If

                ' Exit Function here returns Nothing, so a single refusal discards the whole
                ' result.
                If Not lclNatureza.Natureza.funAlteraPaiQuandoAindaNaoTem(lclNaturezaPai) Then
                    Exit Function
                End If

            End If

            ' Keeps this row for the fast path on the next iteration.
            lclNaturezaAnterior = lclNatureza
            lclNatureza = Nothing
            lclConjuntoRegistros.MoveNext()

        Loop

        ' The VB6Dictionary keys are dropped; the returned collection holds values only and cannot
        ' be searched by key.
        ObterNaturezasComHierarquiaObjetos = funConverterDictionaryParaCollection(lclNaturezas)

    End Function

    ''' <summary>
    ''' Copies the values into an unkeyed Collection, in the order the dictionary enumerates its
    ''' keys.
    ''' </summary>
    Private Function funConverterDictionaryParaCollection(parDictionary As VB6Dictionary) As Collection

        Dim lclCollection As New Collection
        Dim lclKey As Object = Nothing

        For Each lclKey In parDictionary
            lclCollection.Add(parDictionary(lclKey))
        Next

        Return lclCollection

    End Function

    ''' <summary>
    ''' Scans the whole list without stopping, so with repeated ids the last match is returned;
    ''' returns Nothing when no element matches.
    ''' </summary>
    Private Function funLocalizarNaturezaPaiPorId(parListaNaturezas As Collection, parIdNatureza As Integer) As NaturezaReceitaSistema

        Dim lclNatureza As NaturezaReceitaSistema

        For Each lclNatureza In parListaNaturezas

            If lclNatureza.Natureza.idNatureza = parIdNatureza Then

                funLocalizarNaturezaPaiPorId = lclNatureza

            End If

        Next

    End Function

    ''' <summary>
    ''' Returns True when at least one receita link of glfOrigemNatureza, with the BASE_ORIGEM
    ''' chosen by glfTipoRelacionamento, is valid at the reference date in both its own window and
    ''' its vigência window. Tables are named without glbPrefixoPPA and the query runs on
    ''' glbDataBasePAODBC; a failed query leaves the default False.
    ''' </summary>
    Public Function existeNaturezaRelacionada() As Boolean

        Dim lclSnapshot As DAORecordset
        Dim lclSQL As String

        lclSQL = " "
        lclSQL = lclSQL & " SELECT TOP 1 1"
        lclSQL = lclSQL & "   FROM NATUREZA_RECEITA_RELACIONAMENTO          Rel                  "
        lclSQL = lclSQL & "   join NATUREZA                                 Nat                  "
        lclSQL = lclSQL & "     on Rel.ID_NATUREZA             = Nat.ID                          "
        lclSQL = lclSQL & "   join NATUREZA_NIVEL                           Niv                  "
        lclSQL = lclSQL & "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID                          "
        lclSQL = lclSQL & "   join NATUREZA_VIGENCIA                        Vig                  "
        lclSQL = lclSQL & "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                          "
        lclSQL = lclSQL & "   join NATUREZA_TIPO_ORIGEM                     TpOrig               "
        lclSQL = lclSQL & "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                       "
        lclSQL = lclSQL & "   join NATUREZA_ORIGEM                          Origem               "
        lclSQL = lclSQL & "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                       "
        lclSQL = lclSQL & "   join NATUREZA_TIPO                            Tipo                 "
        lclSQL = lclSQL & "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                           "
        lclSQL = lclSQL & "  WHERE 1=1                                                           "
        lclSQL = lclSQL & "    and Origem.ID = " & CStr(glfOrigemNatureza) & "                         "
        lclSQL = lclSQL & "    and Tipo.ID = " & CStr(2) & "     "
        lclSQL = lclSQL & "    and " & funSQLAjustaData(glfDataVigencia) & "                     "
        lclSQL = lclSQL & "        BETWEEN VIG.DATA_INICIO_VIGENCIA and VIG.DATA_FINAL_VIGENCIA  "
        ' The two comparisons give the same inclusive bounds as a BETWEEN on the link window.
        lclSQL = lclSQL & "    and rel.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData(glfDataVigencia) &
                          " and rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData(glfDataVigencia) & "     "
        lclSQL = lclSQL & "                                                                      "

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'N' "

        Else

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        If supConsultaSQL(lclSQL, 0, glbDataBasePAODBC, lclSnapshot) Then

            ' TOP 1 means only existence is read: any row makes EOF False.
            existeNaturezaRelacionada = Not lclSnapshot.EOF

        End If

    End Function

    ''' <summary>
    ''' Adds the search-type filters on top of SQLBaseObterNaturezas and always ends in an open
    ''' WHERE, so callers append AND conditions. NaoRelacionadas keeps naturezas where the LEFT join
    ''' found no link. AlteradoPeloUsuario joins a second link set NRR2, always base-origin 'S', and
    ''' keeps naturezas whose NRR natureza differs from it. Other search types add no filter.
    ''' </summary>
    Private Function SQLObterNaturezasInternas(parTipoBusca As enuTipoBusca, Optional parVigenciaAnterior As Boolean = False) As String

        Dim lclSQL As String

        lclSQL = SQLBaseObterNaturezas(parTipoBusca, parVigenciaAnterior)

        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then

            ' NRR2 is appended with no INNER or LEFT prefix; a plain JOIN is an inner join, so
            ' naturezas without a base-origin link drop out of this SELECT.
            lclSQL = lclSQL & SQLMontarINNERNatureza("NRR2", True)

        End If

        ' WHERE 1 = 1 lets every later condition start with AND, whatever was added before.
        lclSQL = lclSQL & " WHERE 1 = 1 "

        If parTipoBusca = enuTipoBusca.NaoRelacionadas Then

            ' The date checks sit in the ON clause of the LEFT join, so a natureza whose links all
            ' fall outside the reference date also arrives with NULL here and counts as not
            ' related.
            lclSQL = lclSQL & " And NRR.ID_NATUREZA_RECEITA_TORRAVO Is NULL "

        End If

        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then

            lclSQL = lclSQL & " And NRR.ID_NATUREZA <> NRR2.ID_NATUREZA "

        End If

        Return lclSQL

    End Function

    ''' <summary>
    ''' Builds SELECT DISTINCT over a derived table DNR of naturezas with idSituacao = 0, each with
    ''' its latest occurrence up to the reference year and only from the latest vigência up to that
    ''' year. The text ends with the INNER or LEFT keyword and the NRR link join. Its column list is
    ''' what funMontarObjeto reads, and DISTINCT collapses the copies a natureza gets when several
    ''' links match.
    ''' </summary>
    Private Function SQLBaseObterNaturezas(parTipoBusca As enuTipoBusca, Optional parVigenciaAnterior As Boolean = False) As String

        Dim lclSQL As String

        lclSQL = "SELECT DISTINCT dnr.cdNaturezaReceita                                                                     "
        lclSQL = lclSQL & "               ,dnr.idNaturezaReceita                                                                    "
        lclSQL = lclSQL & "               , dnr.dsNaturezaReceita                                                                   "
        lclSQL = lclSQL & "               , dnr.nrNivelReceita                                                                      "
        lclSQL = lclSQL & "               , dnr.idTipo                                                                              "
        lclSQL = lclSQL & "               , dnr.idOrigemNatureza                                                                    "
        lclSQL = lclSQL & "               , dnr.idNaturezaReceitaPai                                                                "
        lclSQL = lclSQL & "               , dnr.EhUltimoNivel                                                                       "
        lclSQL = lclSQL & " FROM  (                                                                                                 "
        lclSQL = lclSQL & "         SELECT ND.cdNaturezaReceita,                                                                    "
        lclSQL = lclSQL & "             ND.idNaturezaReceita,                                                                       "
        lclSQL = lclSQL & "             ND.idNaturezaReceitaPai,                                                                    "
        lclSQL = lclSQL & "             ND.idNaturezaReceitaVigencia,                                                               "
        lclSQL = lclSQL & "             ND.idTipoBkp,                                                                               "
        lclSQL = lclSQL & "             ND.idNaturezaReceitaNivel,                                                                  "
        lclSQL = lclSQL & "             nrn.nrNivel As nrNivelReceita,                                                              "
        lclSQL = lclSQL & "             NDO.dsNaturezaReceita,                                                                      "
        lclSQL = lclSQL & "             NDO.idTipo ,                                                                                "
        lclSQL = lclSQL & "             NDO.idOrigemNatureza,                                                                       "
        lclSQL = lclSQL & "             NDO.idSituacao,                                                                             "
        ' EhUltimoNivel is 1 when exactly one row of PPAHierarquiaNaturezaReceita whose child
        ' exists in PPANaturezaReceita has this natureza as parent; COALESCE turns the empty
        ' result into 0. For example, one child gives 1, while no children or two children give 0.
        lclSQL = lclSQL & "             COALESCE((SELECT 1                                                                          "
        lclSQL = lclSQL & String.Format("                       FROM  {0}ppa.dbo.PPAHierarquiaNaturezareceita HN                      ", glbPrefixoPPA)
        lclSQL = lclSQL & String.Format("                       INNER JOIN {0}PPA.dbo.PPANaturezaReceita VIEW_DNR                     ", glbPrefixoPPA)
        lclSQL = lclSQL & "                               ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita                      "
        lclSQL = lclSQL & "                       WHERE ND.idNaturezaReceita = HN.idNaturezaReceitaPai                              "
        lclSQL = lclSQL & "                       GROUP BY HN.idNaturezareceitaPai                                                  "
        lclSQL = lclSQL & "                       HAVING count(*) = 1 ),0) as EhUltimoNivel                                         "
        lclSQL = lclSQL & String.Format("         FROM {0}PPA.dbo.PPANaturezaReceita ND                                                                                  ", glbPrefixoPPA)
        lclSQL = lclSQL & String.Format("         INNER Join {0}PPA.dbo.PPANaturezaReceitaOcorrencia NDO On(NDO.idNaturezaReceita = ND.idNaturezaReceita)                ", glbPrefixoPPA)
        lclSQL = lclSQL & String.Format("         INNER Join {0}PPA.dbo.PPANaturezaReceitaVigencia NDV On(NDV.idNaturezaReceitaVigencia = ND.idNaturezaReceitaVigencia)  ", glbPrefixoPPA)
        lclSQL = lclSQL & String.Format("         LEFT Join {0}PPA.dbo.PPANaturezaReceitaNivel NRN On(NRN.idNaturezaReceitaNivel = ND.idNaturezaReceitaNivel)            ", glbPrefixoPPA)
        lclSQL = lclSQL & "         WHERE NDO.idSituacao = 0                                                                        "
        ' For each natureza only the occurrence with the latest dtAlteracao whose year is at most
        ' the reference year is kept. For example, with reference 10/06/2024 and occurrences
        ' changed in 2022, 2024 and 2025, the 2024 one is kept; the 2022 one is kept when
        ' parVigenciaAnterior moves the year to 2023.
        lclSQL = lclSQL & "           AND NDO.dtAlteracao = (Select MAX(dtAlteracao)                                                "
        lclSQL = lclSQL & String.Format("                                  From {0}PPA.dbo.PPANaturezaReceitaOcorrencia OC            ", glbPrefixoPPA)
        lclSQL = lclSQL & "                                  Where OC.idNaturezaReceita = NDO.idNaturezaReceita                     "
        lclSQL = lclSQL & String.Format("                                    And YEAR(OC.dtAlteracao) <= {0})                 ", Year(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia)))
        ' This subquery is not correlated: it picks a single latest dtReferencia over the whole
        ' vigência table, so only naturezas of that one vigência pass.
        lclSQL = lclSQL & "           AND NDV.dtReferencia = (Select MAX(dtReferencia)                                              "
        lclSQL = lclSQL & String.Format("                                   From {0}PPA.dbo.PPANaturezaReceitaVigencia VG             ", glbPrefixoPPA)
        lclSQL = lclSQL & String.Format("                                   Where Year(VG.dtReferencia) <= {0})               ", Year(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia)))
        lclSQL = lclSQL & "  ) As DNR                                                                                               "

        ' Relacionadas and AlteradoPeloUsuario need a link, so the join is inner; every other
        ' search type keeps naturezas without a link through LEFT.
        If parTipoBusca = enuTipoBusca.Relacionadas OrElse parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then

            lclSQL = lclSQL & " INNER                                                                                               "

        Else

            lclSQL = lclSQL & " LEFT                                                                                                "

        End If

        ' The NRR set holds user links ('N') when glfTipoRelacionamento is Usuario and base-origin
        ' links ('S') otherwise.
        lclSQL = lclSQL & SQLMontarINNERNatureza("NRR", glfTipoRelacionamento <> enuTipoRelacionamento.Usuario, parVigenciaAnterior)

        Return lclSQL

    End Function

    ''' <summary>
    ''' Returns " JOIN (link subquery) alias ON ..." without the join kind, which the caller must
    ''' prefix. The subquery selects receita links of glfOrigemNatureza whose natureza vigência
    ''' contains the date, filtered by BASE_ORIGEM: 'S' when parBaseOrigem is True and 'N'
    ''' otherwise. The ON clause matches the DNR id and requires the link window to contain the same
    ''' date.
    ''' </summary>
    Private Function SQLMontarINNERNatureza(parAlias As String, parBaseOrigem As Boolean, Optional parVigenciaAnterior As Boolean = False) As String

        Dim lclSQL As New System.Text.StringBuilder

        lclSQL.AppendLine(" JOIN (                                                                        ")
        lclSQL.AppendLine(" Select                                                                        ")
        lclSQL.AppendLine("        Rel.ID_NATUREZA                                                        ")
        lclSQL.AppendLine("      , ID_NATUREZA_RECEITA_TORRAVO                                             ")
        lclSQL.AppendLine("      , REL.DATA_INICIO_VIGENCIA                                               ")
        lclSQL.AppendLine("      , REL.DATA_FINAL_VIGENCIA                                                ")
        lclSQL.AppendLine(String.Format("   FROM {0}ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel            ", glbPrefixoPPA))
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA                         Nat            ", glbPrefixoPPA))
        lclSQL.AppendLine("     On Rel.ID_NATUREZA             = Nat.ID                                   ")
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA_NIVEL                   Niv            ", glbPrefixoPPA))
        lclSQL.AppendLine("     On Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   ")
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA_VIGENCIA                Vig            ", glbPrefixoPPA))
        lclSQL.AppendLine("     ON Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   ")
        lclSQL.AppendLine(String.Format("    AND {0}                                    ", funSQLAjustaData(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia))))
        lclSQL.AppendLine("        BETWEEN Vig.DATA_INICIO_VIGENCIA                                       ")
        lclSQL.AppendLine("            AND Vig.DATA_FINAL_VIGENCIA                                        ")
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig         ", glbPrefixoPPA))
        lclSQL.AppendLine("     On vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                ")
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA_ORIGEM                  Origem         ", glbPrefixoPPA))
        lclSQL.AppendLine("     On TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                ")
        lclSQL.AppendLine(String.Format("   JOIN {0}ppa.dbo.NATUREZA_TIPO                    Tipo           ", glbPrefixoPPA))
        lclSQL.AppendLine("     On TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    ")
        lclSQL.AppendLine("  WHERE 1=1                                                                    ")
        lclSQL.AppendLine(String.Format("    And Origem.ID = {0}                       ", Convert.ToInt32(glfOrigemNatureza)))
        lclSQL.AppendLine(String.Format("    And Tipo.ID = {0}   ", Convert.ToInt32(enuTipoNatureza.RECEITA)))

        If parBaseOrigem = False Then

            lclSQL.AppendLine("    And Rel.BASE_ORIGEM = 'N' ")

        Else

            lclSQL.AppendLine("    AND Rel.BASE_ORIGEM = 'S' ")

        End If

        lclSQL.AppendLine(String.Format("      ) {0}                                                             ", parAlias))
        lclSQL.AppendLine(String.Format("   ON {0}.ID_NATUREZA_RECEITA_TORRAVO = DNR.idNaturezaReceita            ", parAlias))
        ' The date check is in ON rather than WHERE, which matters for the LEFT variant: links
        ' outside the window yield NULL columns instead of removing the natureza.
        lclSQL.AppendLine(String.Format("  AND {0}                                      ", funSQLAjustaData(If(parVigenciaAnterior, glfDataVigencia.AddYears(-1), glfDataVigencia))))

        lclSQL.AppendLine(String.Format("        BETWEEN {0}.DATA_INICIO_VIGENCIA                                ", parAlias))
        lclSQL.AppendLine(String.Format("            AND {0}.DATA_FINAL_VIGENCIA                                 ", parAlias))

        Return lclSQL.ToString

    End Function

    ''' <summary>
    ''' Public entry to the internal SQL. For the Siope origin it also restricts dnr ids to the list
    ''' from ObterWhereSomenteNaturezasVinculadasCadastro. The result still ends in a WHERE clause
    ''' open to further AND conditions.
    ''' </summary>
    Public Function SQLObterNaturezasVinculadas(parTipoBusca As enuTipoBusca, Optional parVigenciaAnterior As Boolean = False) As String

        SQLObterNaturezasVinculadas = SQLObterNaturezasInternas(parTipoBusca, parVigenciaAnterior)

        If glfOrigemNatureza = enuOrigemNatureza.Siope Then

            ' The subquery text carries no parentheses of its own, so it is wrapped here.
            SQLObterNaturezasVinculadas = SQLObterNaturezasVinculadas & "  AND dnr.idNaturezaReceita IN (" & ObterWhereSomenteNaturezasVinculadasCadastro() & ") "

        End If

    End Function

    ''' <summary>
    ''' Returns the bare text of a subquery listing natureza ids, to be wrapped in IN (...). The
    ''' first part takes naturezas used in RECEITA that are the parent of exactly one child in
    ''' dataview_natureza_receita. The UNION ALL part takes naturezas with exactly one child whose
    ''' own parent is used in RECEITA and has more than one child. RECEITA and the view have no
    ''' glbPrefixoPPA, so they resolve in the current database.
    ''' </summary>
    Public Function ObterWhereSomenteNaturezasVinculadasCadastro() As String

        Return "                      SELECT REC.idNaturezareceita                                                                                                                                           " &
               "             FROM RECEITA REC                                                                                                                                                       " &
               "             INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = REC.idNaturezareceita                                                                    " &
               "             WHERE VIEW_DNR.idNaturezareceita IN ( SELECT HN.idNaturezareceitaPai                                                                                                   " &
               "                                                   FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezareceita HN                                                               " &
               "                                                   INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita                               " &
               "                                                   GROUP BY HN.idNaturezareceitaPai                                                                                                 " &
               "                                                   HAVING count(*) = 1)                                                                                                             " &
               "             UNION ALL                                                                                                                                                              " &
               "             SELECT VIEW_DNR.idNaturezareceita                                                                                                                                      " &
               "             FROM dataview_natureza_receita VIEW_DNR                                                                                                                                " &
               "             WHERE idNaturezareceitaPai IN (SELECT VIEW_DNR.idNaturezareceita                                                                                                       " &
               "                                            FROM RECEITA REC                                                                                                                        " &
               "                                            INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = REC.idNaturezareceita                                     " &
               "                                            WHERE VIEW_DNR.idNaturezareceita IN (SELECT HN.idNaturezareceitaPai                                                                     " &
               "                                                                                 FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezareceita HN                                 " &
               "                                                                                 INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita " &
               "                                                                                 GROUP BY HN.idNaturezareceitaPai                                                                   " &
               "                                                                                 HAVING count(*) > 1))                                                                              " &
               "              AND VIEW_DNR.idNaturezareceita IN (SELECT HN.idNaturezareceitaPai                                                                                                     " &
               "                                                 FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaNaturezareceita HN                                                                 " &
               "                                                 INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita                                 " &
               "                                                 GROUP BY HN.idNaturezareceitaPai                                                                                                   " &
               "                                                 HAVING count(*) = 1)                                                                                                               "


    End Function

    ''' <summary>
    ''' Adds the UNION branch for AlteradoPeloUsuario. A condition a caller appends afterwards
    ''' attaches to the last SELECT, which for AlteradoPeloUsuario is that UNION branch, while an
    ''' appended ORDER BY sorts the whole union.
    ''' </summary>
    Private Function SQLObterNaturezas(parTipoBusca As enuTipoBusca, Optional parVigenciaAnterior As Boolean = False) As String

        Dim lclSQL As String

        lclSQL = SQLObterNaturezasVinculadas(parTipoBusca, parVigenciaAnterior)

        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then

            lclSQL = lclSQL & SQLNaturezasAlteradasPeloUsuarioSemRelacionamentoPadrao(parTipoBusca, parVigenciaAnterior)

        End If


        Return lclSQL

    End Function

    ''' <summary>
    ''' Only returns SQL text; nothing is executed. Starts from related naturezas at the reference
    ''' date and keeps links whose NRR.ID_NATUREZA passes a NATUREZA_HIERARQUIA lookup, correlated
    ''' to NRR.ID_NATUREZA as parent and to a parent NATUREZA.codigo equal to the given SIOPE code.
    ''' </summary>
    Public Function SQLObterNaturezasRelacionadasSIOPE(parCodigoNaturezaSIOPE As String) As String

        Dim lclSQL As String

        ' a natureza pode ter novo cod, assim como a hierarquia
        lclSQL = SQLObterNaturezasVinculadas(enuTipoBusca.Relacionadas, False)

        lclSQL = lclSQL & " AND NRR.ID_NATUREZA IN (SELECT id_natureza_filho " &
                          " FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_HIERARQUIA NH " &
                          " INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA NAT ON NAT.ID = NH.ID_NATUREZA_PAI " &
                          " WHERE nh.id_natureza_pai = NRR.id_natureza" &
                          "   AND nat.codigo = " & funSQLAjustaString(parCodigoNaturezaSIOPE) & ")"
        Return lclSQL

    End Function

    ' Objetivo: Retorna verdadeiro se conseguiu excluir o relacionamento
    Public Function ExcluirRelacionamento(parNaturezaReceitaSistema As NaturezaReceitaSistema) As Boolean

        Dim lclSnapshot As DAORecordset
        Dim lclSQL As String
        Dim lclCriptoBackup As CriptoGlobal
        Dim lclContainerDB As clsContainerDB

        ' Any runtime error jumps to TrataErro, which exits with the default False; the success
        ' path sets True and falls through the same label. The method deletes this natureza's
        ' links that start exactly on the reference date, ends the remaining open ones the day
        ' before it (deleting any that would end before they start), saves the updates and
        ' regenerates the CriptoGlobal backup. An early exit returns False after earlier
        ' statements have already run.
        On Error GoTo TrataErro

        lclSQL = " SELECT ID, DATA_FINAL_VIGENCIA FROM (                                                                   " &
                 "                  SELECT                                                                        " &
                 "                         REL.ID                                                                 " &
                 "                       , REL.DATA_INICIO_VIGENCIA                                               " &
                 "                       , REL.DATA_FINAL_VIGENCIA                                                " &
                 "                       , REL.ID_NATUREZA_RECEITA_TORRAVO                                         " &
                 "                    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA_RECEITA_RELACIONAMENTO  Rel      " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      " &
                 "                      on Rel.ID_NATUREZA             = Nat.ID                                   " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      " &
                 "                      on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      " &
                 "                      on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   " &
                 "                      on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   " &
                 "                      on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                " &
                 "                    join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO                    Tipo     " &
                 "                      on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                    " &
                 "                   WHERE 1=1                                                                    " &
                 "                     AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "              " &
                 "                         BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA           "

        ' When the origin is Todas the Origem filter is skipped; a link type other than Usuario or
        ' BaseOrigem leaves BASE_ORIGEM unfiltered in both queries of this method.
        If glfOrigemNatureza <> enuOrigemNatureza.Todas Then

            lclSQL = lclSQL &
                     "                     and Origem.ID = " & CStr(glfOrigemNatureza) & "                                  "

        End If

        lclSQL = lclSQL &
                 "                     and Tipo.ID = " & CStr(enuTipoNatureza.RECEITA) & "              "

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'N' "

        ElseIf glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        ' Only links whose window starts exactly on the reference date are picked for outright
        ' deletion, e.g. a link starting 01/01/2025 when the date is 01/01/2025.
        lclSQL = lclSQL & _
            "            ) REL  WHERE DATA_INICIO_VIGENCIA = " & funSQLAjustaData(glfDataVigencia) & _
            "   AND ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza)

        ' determina os registros que devem ser "excluidos", e seus
        ' respectivos Dataas Final de Vigencia

        If Not supConsultaSQL(lclSQL, 0, glbDataBasePAODBC, lclSnapshot) Then
            Exit Function
        End If

        Do While Not lclSnapshot.EOF

            ' The backup row is deleted before the main row, and both are matched on the same ID.
            lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP WHERE ID = " & lclSnapshot("Id").Value

            If Not supExecutaSQL(lclSQL, 512, glbDataBasePAODBC) Then
                Exit Function
            End If

            lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO WHERE ID = " & lclSnapshot("Id").Value

            If Not supExecutaSQL(lclSQL, 512, glbDataBasePAODBC) Then
                Exit Function
            End If

            lclSnapshot.MoveNext()

        Loop

        ' Second pass over links of this natureza that are still open on or after the reference
        ' date; the rows deleted above no longer match. The tables carry no glbPrefixoPPA and the
        ' query runs on glbDataBasePAODBC.
        lclSQL = "SELECT Rel.*                                                                                           " &
                 "   from                                                                                               " &
                 "        NATUREZA_RECEITA_RELACIONAMENTO          Rel                                                  " &
                 "   join NATUREZA                                 Nat                                                  " &
                 "     on Rel.ID_NATUREZA             = Nat.ID                                                          " &
                 "   join NATUREZA_NIVEL                           Niv                                                  " &
                 "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                                          " &
                 "   join NATUREZA_VIGENCIA                        Vig                                                  " &
                 "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                                          " &
                 "   join NATUREZA_TIPO_ORIGEM                     TpOrig                                               " &
                 "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                                       " &
                 "   join NATUREZA_ORIGEM                          Origem                                               " &
                 "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                                       " &
                 "   join NATUREZA_TIPO                            Tipo                                                 " &
                 "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                                                           " &
                 "  WHERE 1=1                                                                                           " &
                 "    AND Tipo.ID = " & CStr(enuTipoNatureza.RECEITA) & "                                     "

        ' quando a origem da Natureza eh "Todas", nao filtra por ela
        If glfOrigemNatureza <> enuOrigemNatureza.Todas Then

            lclSQL = lclSQL &
                     "    AND Origem.ID = " & CStr(glfOrigemNatureza) & "                                                         "

        End If

        lclSQL = lclSQL &
                 "    AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "                                     " &
                 "        BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA                                  " &
                 "    AND Rel.DATA_FINAL_VIGENCIA >= " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) & "          " &
                 "    AND Rel.ID_NATUREZA_RECEITA_TORRAVO = " & Trim(parNaturezaReceitaSistema.Natureza.idNatureza) & "  "


        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'N' "

        ElseIf glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        lclContainerDB = New clsContainerDB
        lclContainerDB.Inicializar("NATUREZA_Receita_RELACIONAMENTO", enuBancoFinanceira.DataBasePAO, CType(512, SULibrary.TipoParametro))
        ' Ajusta estas proprieades, pois serão necessárias pela rotina de criação de backup via procedure
        lclContainerDB.GeraId = True
        lclContainerDB.CamposChave = "ID"
        lclContainerDB.Servico = enumContainerDBServico.enuUpdate

        If Not lclContainerDB.Data.LoadFromSQL(lclSQL, glbDataBasePAODBC, 0, False) Then Exit Function
        lclContainerDB.Data.MoveFirst()

        Do While Not lclContainerDB.Data.EOF

            ' Ends the link one day before the reference date, e.g. a date of 01/01/2025 gives
            ' 31/12/2024.
            lclContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VB6VariantMethods.DateAdd6("d", -1, glfDataVigencia)

            ' A link starting after the reference date would now end before it starts, e.g. start
            ' 01/03/2025 with end 31/12/2024, so its row is deleted instead.
            If lclContainerDB.Data.FieldByName("DATA_FINAL_VIGENCIA").AsDate < lclContainerDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate Then

                lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP WHERE ID = " & lclContainerDB.Data.FieldByName("ID").AsInteger

                If Not supExecutaSQL(lclSQL, 512, glbDataBasePAODBC) Then
                    Exit Function
                End If

                lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO WHERE ID = " & lclContainerDB.Data.FieldByName("ID").AsInteger

                If Not supExecutaSQL(lclSQL, 512, glbDataBasePAODBC) Then
                    Exit Function
                End If

            End If

            lclContainerDB.Data.MoveNext()

        Loop

        ' Executar writes the changed end dates through the container set up above.
        If Not lclContainerDB.Executar Then
            Exit Function
        End If

        ' The backup is built from the same container, and only once Executar has succeeded.
        lclCriptoBackup = New CriptoGlobal

        If Not lclCriptoBackup.Inicializar(enuCriptoTabela.CriptoTabela_NaturezaReceitaRelacionamento) Then

            Exit Function

        ElseIf Not lclCriptoBackup.GeraEstruturaBackupPeloContainerDBOriginalGravado(lclContainerDB) Then

            Exit Function

        End If

        ExcluirRelacionamento = True

TrataErro:
        Exit Function

    End Function

    ''' <summary>
    ''' Builds a new NaturezaReceitaSistema and fills only its Natureza from the current row,
    ''' without advancing the recordset; the row must carry the columns SQLBaseObterNaturezas
    ''' selects. Tipo is "A" when idTipo is 0 and "S" otherwise. NaturezaPadraoTCE is set when
    ''' idOrigemNatureza equals enuTipoNaturezaNegocioSiconfi.TCE, and EhUltimoNivel when that
    ''' column is 1.
    ''' </summary>
    Private Function funMontarObjeto(parSnapshot As DAORecordset) As NaturezaReceitaSistema

        Dim lclNaturezaReceitaSistema As New NaturezaReceitaSistema

        With lclNaturezaReceitaSistema.Natureza
            .idNatureza = parSnapshot("idNaturezaReceita").Value
            .CodigoNatureza = parSnapshot("cdNaturezaReceita").Value
            .Descricao = parSnapshot("dsNaturezaReceita").Value
            .NumeroNivel = parSnapshot("nrNivelReceita").Value
            .Tipo = If(parSnapshot("idTipo").Value = 0, "A", "S")
            .NaturezaPadraoTCE = (parSnapshot("idOrigemNatureza").Value = enuTipoNaturezaNegocioSiconfi.TCE)
            .EhUltimoNivel = (parSnapshot("EhUltimoNivel").Value = 1)
        End With

        Return lclNaturezaReceitaSistema

    End Function
    ' Objetivo: Indica se já existe registro de relacionamento
    Public Function existeRelacionamentoExercicioAnterior(parIDNaturezaReceita As Integer, Optional parIdOrigemNatureza As enuOrigemNatureza = Nothing) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset


        ' Looks for a link of this natureza, with the BASE_ORIGEM chosen by glfTipoRelacionamento,
        ' whose own years cover the year before the reference year while its natureza vigência
        ' years cover the reference year. For example, reference 2025 needs a link spanning 2024
        ' and a vigência spanning 2025. Only years are compared, never full dates.
        lclSQL = "SELECT TOP 1 1"
        lclSQL &= " FROM NATUREZA_RECEITA_RELACIONAMENTO rel"
        lclSQL &= "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA                         Nat      "
        lclSQL &= "       on Rel.ID_NATUREZA             = Nat.ID                                   "
        lclSQL &= "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL                   Niv      "
        lclSQL &= "       on Nat.ID_NATUREZA_NIVEL       = Niv.ID                                   "
        lclSQL &= "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA                Vig      "
        lclSQL &= "       on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                                   "
        lclSQL &= "      and " & Year(glfDataVigencia) & " BETWEEN YEAR(Vig.DATA_INICIO_VIGENCIA) AND YEAR(Vig.DATA_FINAL_VIGENCIA)"
        lclSQL &= "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM             TpOrig   "
        lclSQL &= "       on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                                "
        lclSQL &= "     join " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM                  Origem   "
        lclSQL &= "       on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                                "
        lclSQL &= " WHERE " & Year(glfDataVigencia) - 1 & " BETWEEN YEAR(rel.DATA_INICIO_VIGENCIA) AND YEAR(rel.DATA_FINAL_VIGENCIA)"
        ' The optional origin defaults to the enum's zero value. Any non-zero value converts to
        ' True here and adds the Origem filter, so zero means no origin filter.
        If parIdOrigemNatureza Then
            lclSQL &= "      and Origem.ID = " & parIdOrigemNatureza
        End If
        lclSQL &= "   AND ID_NATUREZA_RECEITA_TORRAVO = " & parIDNaturezaReceita

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'N' "

        Else

            lclSQL = lclSQL & "    and Rel.BASE_ORIGEM = 'S' "

        End If

        If Not supConsultaSQL(lclSQL, 128,
                             glbDataBasePAODBC, lclSnapshot) Then

            ' A failed query is reported as False, the same answer as no link found.
            existeRelacionamentoExercicioAnterior = False

        Else

            existeRelacionamentoExercicioAnterior = Not lclSnapshot.EOF

        End If

    End Function
    ' Objetivo: Exclui, de forma indiscriminada, todos os relacionamentos
    ' existentes com a Natureza em questão
    Public Function funExcluirRelacionamentoSIOPE(parIDNaturezaReceita As Integer) As Boolean

        Dim lclSQL As String

        ' Deletes every SIOPE link of this natureza whose natureza vigência contains the reference
        ' date and whose years cover glbExercicio rather than the year of glfDataVigencia, with
        ' BASE_ORIGEM chosen by glfTipoRelacionamento.
        lclSQL = "DELETE NRR"
        lclSQL = lclSQL & " FROM NATUREZA_RECEITA_RELACIONAMENTO NRR"
        lclSQL = lclSQL & " INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_NIVEL NN ON NN.ID = NAT.ID_NATUREZA_NIVEL "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                          "                                AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM "
        lclSQL = lclSQL & " WHERE NTO.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope
        lclSQL = lclSQL & "   AND NRR.ID_NATUREZA_RECEITA_TORRAVO = " & parIDNaturezaReceita
        lclSQL = lclSQL & "   AND " & glbExercicio & " BETWEEN YEAR(NRR.DATA_INICIO_VIGENCIA) AND YEAR(NRR.DATA_FINAL_VIGENCIA) "

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    AND BASE_ORIGEM = 'N' "

        Else

            lclSQL = lclSQL & "    AND BASE_ORIGEM = 'S' "

        End If

        ' If this delete fails nothing else runs; if the cleanup below fails, the links are
        ' already gone and False is returned.
        If Not supExecutaSQL(lclSQL, 128, glbDataBasePAODBC) Then

            funExcluirRelacionamentoSIOPE = False
            Exit Function

        End If

        ' Removes every backup row that has no main row, not only this natureza's, so any earlier
        ' orphan in the backup table goes as well.
        lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP "
        lclSQL = lclSQL & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_RECEITA_RELACIONAMENTO) "

        If Not supExecutaSQL(lclSQL, 128, glbDataBasePAODBC) Then

            funExcluirRelacionamentoSIOPE = False
            Exit Function

        End If

        funExcluirRelacionamentoSIOPE = True

    End Function
    ''' <summary>
    ''' Works in steps on this natureza's SIOPE links: it deletes those starting in the reference
    ''' year, drops orphaned backup rows, and closes earlier ones at 31 December of the previous
    ''' year, e.g. 31/12/2024 for reference 2025. Finally it regenerates the backup for all records.
    ''' Returns False at the first failing step, with earlier steps already applied.
    ''' </summary>
    Public Function funDesativarRelacionamentoSIOPE(parIDNaturezaReceita As Integer) As Boolean

        Dim lclSQL As String

        lclSQL = "DELETE NRR"
        lclSQL = lclSQL & " FROM NATUREZA_RECEITA_RELACIONAMENTO NRR "
        lclSQL = lclSQL & " INNER JOIN NATUREZA NAT ON NAT.ID = NRR.ID_NATUREZA "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_NIVEL NN ON NN.ID = NAT.ID_NATUREZA_NIVEL "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_VIGENCIA NV ON NV.ID = NN.ID_NATUREZA_VIGENCIA " &
                           "                                AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        lclSQL = lclSQL & " INNER JOIN NATUREZA_TIPO_ORIGEM NTO ON NTO.ID = NV.ID_NATUREZA_TIPO_ORIGEM "
        lclSQL = lclSQL & " WHERE NTO.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope
        lclSQL = lclSQL & "   AND NRR.ID_NATUREZA_RECEITA_TORRAVO = " & parIDNaturezaReceita
        ' Compared by year only, so a link starting anywhere in the reference year is removed.
        lclSQL = lclSQL & "   AND YEAR(NRR.DATA_INICIO_VIGENCIA) = " & Year(glfDataVigencia)

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL = lclSQL & "    AND BASE_ORIGEM = 'N' "

        Else

            lclSQL = lclSQL & "    AND BASE_ORIGEM = 'S' "

        End If

        If Not supExecutaSQL(lclSQL, 128, glbDataBasePAODBC) Then

            funDesativarRelacionamentoSIOPE = False
            Exit Function

        End If

        lclSQL = "DELETE FROM NATUREZA_RECEITA_RELACIONAMENTO_BACKUP "
        lclSQL = lclSQL & "  WHERE ID NOT IN (SELECT ID FROM NATUREZA_RECEITA_RELACIONAMENTO) "

        If Not supExecutaSQL(lclSQL, 128, glbDataBasePAODBC) Then

            funDesativarRelacionamentoSIOPE = False
            Exit Function

        End If

        ' This UPDATE carries no BASE_ORIGEM or date filter: it touches every link of the natureza
        ' whose NATUREZA belongs to a SIOPE origin, provided the condition below holds. The end
        ' date is passed to funSQLAjustaData as a day/month/year string.
        lclSQL = "UPDATE NATUREZA_RECEITA_RELACIONAMENTO SET DATA_FINAL_VIGENCIA = " & funSQLAjustaData("31/12/" & Year(glfDataVigencia) - 1)
        lclSQL &= " WHERE ID_NATUREZA_RECEITA_TORRAVO = " & parIDNaturezaReceita
        lclSQL &= "   AND (SELECT TOP 1 1 "
        lclSQL &= "          FROM NATUREZA Nat "
        lclSQL &= "          JOIN NATUREZA_NIVEL Niv ON Niv.ID = Nat.ID_NATUREZA_NIVEL "
        lclSQL &= "          JOIN NATUREZA_VIGENCIA Vig ON Vig.ID = Niv.ID_NATUREZA_VIGENCIA "
        lclSQL &= "          JOIN NATUREZA_TIPO_ORIGEM TpOrig ON TpOrig.ID = vig.ID_NATUREZA_TIPO_ORIGEM "
        lclSQL &= "         WHERE NAT.ID = NATUREZA_RECEITA_RELACIONAMENTO.ID_NATUREZA "
        lclSQL &= "           AND TpOrig.ID_NATUREZA_ORIGEM = " & enuOrigemNatureza.Siope & ") is not null "
        ' A link is skipped when another row for the same receita natureza and the same NATUREZA
        ' ends after this link starts, so only a link with no such later-ending row is closed.
        lclSQL &= "   AND (SELECT TOP 1 1"
        lclSQL &= "        FROM NATUREZA_RECEITA_RELACIONAMENTO relac2"
        lclSQL &= "        WHERE relac2.ID <> NATUREZA_RECEITA_RELACIONAMENTO.ID"
        lclSQL &= "          AND relac2.ID_NATUREZA_RECEITA_TORRAVO = NATUREZA_RECEITA_RELACIONAMENTO.ID_NATUREZA_RECEITA_TORRAVO"
        lclSQL &= "          AND relac2.ID_NATUREZA = NATUREZA_RECEITA_RELACIONAMENTO.ID_NATUREZA "
        lclSQL &= "          AND relac2.DATA_FINAL_VIGENCIA > NATUREZA_RECEITA_RELACIONAMENTO.DATA_INICIO_VIGENCIA) is null"
        ' cessa o relacionamento nessas premissas:
        ' tem na vigencia pos
        ' não está  cessando relacionamento no ppa em que não tem mais  no siope
        If Not supExecutaSQL(lclSQL, 128, glbDataBasePAODBC) Then

            funDesativarRelacionamentoSIOPE = False
            Exit Function

        End If

        Dim lclCriptoBackup As New CriptoGlobal

        If Not lclCriptoBackup.Inicializar(enuCriptoTabela.CriptoTabela_NaturezaReceitaRelacionamento) Then

            funDesativarRelacionamentoSIOPE = False
            Exit Function

        End If

        ' Called without a container, unlike the container-based backup in ExcluirRelacionamento.
        If Not lclCriptoBackup.GeraEstruturaBackupTodosRegistros Then

            funDesativarRelacionamentoSIOPE = False
            Exit Function

        End If


        funDesativarRelacionamentoSIOPE = True

    End Function

    ''' <summary>
    ''' Returns True when no other RECEITA row (one with a different cdReceita) uses the same
    ''' natureza as parcdReceita, counting only naturezas that are a parent in the hierarchy view.
    ''' The first half covers parents of exactly one child and the UNION ALL half covers parents of
    ''' more than one. A natureza with no children also yields True. Returns False when another
    ''' receita exists or when the query fails.
    ''' </summary>
    Public Function ultimaReceitaVinculada(parcdReceita As Integer) As Boolean

        Dim lclComando As String
        Dim lcldbSNP As DAORecordset

        lclComando = "SELECT REC.idNaturezareceita"
        lclComando = lclComando & " FROM RECEITA REC"
        lclComando = lclComando & " INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = REC.idNaturezareceita"
        lclComando = lclComando & " WHERE VIEW_DNR.idNaturezareceita IN (SELECT HN.idNaturezareceitaPai"
        lclComando = lclComando & "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezareceita HN"
        lclComando = lclComando & "                                      INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita"
        lclComando = lclComando & "                                      GROUP BY HN.idNaturezareceitaPai"
        lclComando = lclComando & "                                      HAVING count(*) = 1)"
        lclComando = lclComando & "   AND rec.cdreceita <> " & parcdReceita
        lclComando = lclComando & "   AND rec.idnaturezareceita = (select idNaturezaReceita from receita where cdReceita = " & parcdReceita & ")"
        lclComando = lclComando & " UNION ALL"
        lclComando = lclComando & " SELECT VIEW_DNR.idNaturezareceita"
        lclComando = lclComando & " FROM RECEITA REC"
        lclComando = lclComando & " INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = REC.idNaturezareceita"
        lclComando = lclComando & " WHERE VIEW_DNR.idNaturezareceita IN (SELECT HN.idNaturezareceitaPai"
        lclComando = lclComando & "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezareceita HN"
        lclComando = lclComando & "                                      INNER JOIN dataview_natureza_receita VIEW_DNR ON VIEW_DNR.idNaturezareceita = HN.idNaturezareceita"
        lclComando = lclComando & "                                      GROUP BY HN.idNaturezareceitaPai"
        lclComando = lclComando & "                                      HAVING count(*) > 1)"
        lclComando = lclComando & "   AND rec.cdreceita <> " & parcdReceita
        lclComando = lclComando & "   AND rec.idnaturezareceita = (select idNaturezaReceita from receita where cdReceita = " & parcdReceita & ")"

        If supConsultaSQL(lclComando, 128, glbDatabaseMvtoODBC, lcldbSNP) Then
            ' Any row from either half means another receita shares the natureza, so EOF alone
            ' gives the answer.
            ultimaReceitaVinculada = lcldbSNP.EOF
        End If

    End Function

    ''' <summary>
    ''' Returns True when the natureza of receita parcdReceita has a link of glfOrigemNatureza, with
    ''' the chosen BASE_ORIGEM, valid at the reference date in both its own window and its natureza
    ''' vigência window. Runs on glbDatabaseMvtoODBC with prefixed PPA tables.
    ''' </summary>
    Public Function naturezaReceitaRelacionada(parcdReceita As Integer) As Boolean

        Dim lclSQL As VBLibrary.AutoStringBuilder = "  SELECT TOP 1 1					  "
        lclSQL += " FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZA_RECEITA_RELACIONAMENTO Rel						  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA Nat											  "
        lclSQL += "         ON Rel.ID_NATUREZA = Nat.ID														  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_NIVEL Niv									  "
        lclSQL += "         ON Nat.ID_NATUREZA_NIVEL = Niv.ID												  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_VIGENCIA Vig								  "
        lclSQL += "         ON Niv.ID_NATUREZA_VIGENCIA = Vig.ID												  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO_ORIGEM TpOrig							  "
        lclSQL += "         ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID										  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_ORIGEM Origem								  "
        lclSQL += "         ON TpOrig.ID_NATUREZA_ORIGEM = Origem.ID											  "
        lclSQL += "       JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_TIPO Tipo									  "
        lclSQL += "         ON TpOrig.ID_NATUREZA_TIPO = Tipo.ID												  "
        lclSQL += " WHERE 1 = 1					  "
        lclSQL += "       AND Origem.ID = " & CInt(glfOrigemNatureza)
        lclSQL += "       AND Tipo.ID = " & CInt(enuTipoNatureza.RECEITA)

        If glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then

            lclSQL &= " And BASE_ORIGEM = 'N' "

        Else

            lclSQL &= " AND BASE_ORIGEM = 'S' "

        End If

        ' The receita is resolved to its natureza id inside the query, so no separate lookup is
        ' needed.
        lclSQL += "       AND ID_NATUREZA_RECEITA_TORRAVO = (SELECT idNaturezaReceita							  "
        lclSQL += "                                           FROM receita									  "
        lclSQL += "                                          WHERE cdReceita = " & parcdReceita & ")							  "
        lclSQL += "       AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN  (vig.DATA_INICIO_VIGENCIA) AND  (vig.DATA_FINAL_VIGENCIA)  "
        lclSQL += "       AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN  (rel.DATA_INICIO_VIGENCIA) AND  (rel.DATA_FINAL_VIGENCIA)  "

        naturezaReceitaRelacionada = supExisteSQL(lclSQL, 640, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Loads into parDados the codes of the parents of level-7 naturezas where fewer than 8 level-7
    ''' children of that parent have a dbo.funRetornaNivel value from 1 to 8, sorted by code. The IN
    ''' lists each parent once. Returns True whenever the query ran, even with no rows.
    ''' </summary>
    Public Function ObterNaturezaReceitaQueNaoPossuemTodosTiposCadastradosnoNivel7(parDados As SULibrary.clsContainer) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset

        ' monta SQL 
        lclSQL = "SELECT cdNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA "
        lclSQL &= " WHERE idNaturezaReceita IN ( "
        lclSQL &= " SELECT idNaturezaReceitaPai FROM DATAVIEW_NATUREZA_RECEITA "
        lclSQL &= " WHERE nrNivelReceita = 7 "
        lclSQL &= " AND (SELECT COUNT(1) FROM DATAVIEW_NATUREZA_RECEITA DNR "
        lclSQL &= " WHERE DNR.nrNivelReceita = 7 "
        lclSQL &= " And dbo.funRetornaNivel(DNR.cdNaturezaReceita,7) IN (1,2,3,4,5,6,7,8) "
        lclSQL &= " And DNR.idNaturezaReceitaPai = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceitaPai) < 8) "
        lclSQL &= " ORDER BY 1 "
        ' executa SQL
        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            ' Fields are loaded from the recordset before its rows, on the same snapshot.
            parDados.LoadFieldsFromRecordset(lclSnapshot)
            parDados.LoadFromRecordset(lclSnapshot, False)

            ObterNaturezaReceitaQueNaoPossuemTodosTiposCadastradosnoNivel7 = True

        End If

    End Function

    ''' <summary>
    ''' Returns the level-7 naturezas themselves rather than their parents, limited to parents with
    ''' fewer than 8 matching children and to codes starting with the first 12 characters of
    ''' parNatureza. Returns True whenever the query ran.
    ''' </summary>
    Public Function ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita(ByVal parNatureza As String, parDados As SULibrary.clsContainer) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset

        ' monta SQL 
        lclSQL = "SELECT cdNaturezaReceita  FROM DATAVIEW_NATUREZA_RECEITA "
        lclSQL &= " WHERE nrNivelReceita = 7 "
        lclSQL &= " AND (SELECT COUNT(1) FROM DATAVIEW_NATUREZA_RECEITA DNR "
        lclSQL &= " WHERE DNR.nrNivelReceita = 7 "
        lclSQL &= " AND dbo.funRetornaNivel(DNR.cdNaturezaReceita,7) IN (1,2,3,4,5,6,7,8) "
        lclSQL &= " AND DNR.idNaturezaReceitaPai = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceitaPai) < 8 "
        ' Mid keeps at most 12 characters, e.g. "1234567890123456" becomes the pattern
        ' "123456789012%"; a shorter argument is used whole as the prefix.
        lclSQL &= " AND cdNaturezaReceita like " & funSQLAjustaString(Mid(parNatureza, 1, 12) & "%")
        lclSQL &= " ORDER BY 1 "
        ' executa SQL
        If supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            parDados.LoadFieldsFromRecordset(lclSnapshot)
            parDados.LoadFromRecordset(lclSnapshot, False)

            ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita = True

        End If

    End Function

    ''' <summary>
    ''' Same query as ObterTiposCadastrosExistentesNoNivel7PorNaturezaReceita but without the code
    ''' prefix, so it covers every natureza; returns False only when the query fails.
    ''' </summary>
    Public Function ObterTiposCadastrosExistentesNoNivel7TodasNaturezaReceita(parDados As SULibrary.clsContainer) As Boolean

        Dim lclSQL As String
        Dim lclSnapshot As DAORecordset

        ' monta SQL 
        lclSQL = "SELECT cdNaturezaReceita  FROM DATAVIEW_NATUREZA_RECEITA "
        lclSQL &= " WHERE nrNivelReceita = 7 "
        lclSQL &= " AND (SELECT COUNT(1) FROM DATAVIEW_NATUREZA_RECEITA DNR "
        lclSQL &= " WHERE DNR.nrNivelReceita = 7 "
        lclSQL &= " AND dbo.funRetornaNivel(DNR.cdNaturezaReceita,7) IN (1,2,3,4,5,6,7,8) "
        lclSQL &= " AND DNR.idNaturezaReceitaPai = DATAVIEW_NATUREZA_RECEITA.idNaturezaReceitaPai) < 8 "
        lclSQL &= " ORDER BY 1 "
        ' executa SQL
        If Not supConsultaSQL(lclSQL, 0, glbDatabaseMvtoODBC, lclSnapshot) Then

            ObterTiposCadastrosExistentesNoNivel7TodasNaturezaReceita = False

        Else

            parDados.LoadFieldsFromRecordset(lclSnapshot)
            parDados.LoadFromRecordset(lclSnapshot, False)
            ObterTiposCadastrosExistentesNoNivel7TodasNaturezaReceita = True

        End If

    End Function
End Class
