' Finds the reference rows in force for a PPA: expense and revenue economic categories, management
' unit groups, funding sources and PPA parameters. It also writes the movement date. Most queries
' share one pattern: for each key, take the latest active row (idSituacao = 0) whose validity year
' does not pass the PPA's final year, and drop it if a later row already takes effect by the PPA
' start. Numeric parts of codes go through funNumeroSQL before they are joined into the SQL text.
' Recordset lookups fill the caller's ByRef recordset and return a success flag, while scalar
' lookups read the shared glbSnapShot and close it.
Imports SULibrary
Imports VBLibrary
Imports System.Math
Imports System.Globalization
Imports VB = Microsoft.VisualBasic

Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio

Partial Module modFuncoesValidacao

    '*** Categoria Economica
    Function funBuscaPPACatEconomicaDespesaVigente(ByVal parCatEconomica As String,
                                                   ByVal parPPAChavePrimaria As Integer,
                                                   ByRef parSnapshot As DAORecordset) As Boolean

        ' Starts as False, so any early Exit Function, such as a bad code piece, reports failure
        ' without running a query.
        funBuscaPPACatEconomicaDespesaVigente = False

        ' Splits the code by fixed positions into seven levels: 1, 1, 2, 2, 2, 2 and 2 characters.
        ' For example, "310902010000" gives "3","1","09","02","01","00","00". A code shorter than
        ' 12 characters leaves a trailing piece empty, and that piece then fails to parse.
        Dim sNiveis() As String = {Mid$(parCatEconomica, 1, 1), Mid$(parCatEconomica, 2, 1),
                                   Mid$(parCatEconomica, 3, 2), Mid$(parCatEconomica, 5, 2),
                                   Mid$(parCatEconomica, 7, 2), Mid$(parCatEconomica, 9, 2),
                                   Mid$(parCatEconomica, 11, 2)}
        ' Each piece is parsed and written back in canonical form, so "09" becomes "9". Any piece
        ' that is not an integer ends the function with False before glbSQL is touched.
        For iNivel As Integer = 0 To UBound(sNiveis)
            If Not funNumeroSQL(sNiveis(iNivel), sNiveis(iNivel)) Then
                Exit Function
            End If
        Next

        ' Only levels 1 to 7 are filtered here, so level 8 stays free and the recordset can hold
        ' several rows that differ only in cdCategoriaNivel8.
        glbSQL = "SELECT * FROM PPACategoriaEconomica "
        glbSQL = glbSQL & "WHERE PPACategoriaEconomica.cdCategoriaNivel1 = " & sNiveis(0)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel2 = " & sNiveis(1)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel3 = " & sNiveis(2)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel4 = " & sNiveis(3)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel5 = " & sNiveis(4)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel6 = " & sNiveis(5)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel7 = " & sNiveis(6)

        ' The correlated subquery finds, for the outer row's full 8-level key, the greatest
        ' dtVigencia among active rows whose year is at most the PPA's final year. The outer row
        ' is kept only when its own date equals that maximum and it is active itself.
        glbSQL = glbSQL & " AND dtVigencia = "
        glbSQL = glbSQL & "(SELECT PPACE.dtVigencia FROM ( "
        glbSQL = glbSQL & "SELECT CE.cdCategoriaNivel1, CE.cdCategoriaNivel2, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel3, CE.cdCategoriaNivel4, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel5, CE.cdCategoriaNivel6, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel7, CE.cdCategoriaNivel8, "
        glbSQL = glbSQL & "MAX(CE.dtVigencia) dtVigencia "
        glbSQL = glbSQL & "FROM PPACategoriaEconomica CE "
        ' YEAR(dtVigencia) is compared with MAX(dtFinalPPA), so this query expects dtFinalPPA to
        ' hold a year number.
        glbSQL = glbSQL & "WHERE YEAR(CE.dtVigencia) <= (SELECT MAX(dtFinalPPA) FROM PPA "
        glbSQL = glbSQL & "WHERE PPA.cdChavePrimaria=" & parPPAChavePrimaria & ") "
        glbSQL = glbSQL & "AND CE.idSituacao=0 "
        glbSQL = glbSQL & "GROUP BY CE.cdCategoriaNivel1, CE.cdCategoriaNivel2, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel3, CE.cdCategoriaNivel4, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel5, CE.cdCategoriaNivel6, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel7, CE.cdCategoriaNivel8 "
        glbSQL = glbSQL & ") FONTE "
        glbSQL = glbSQL & "INNER JOIN PPACategoriaEconomica PPACE "
        glbSQL = glbSQL & "ON PPACE.cdCategoriaNivel1 = FONTE.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel2 = FONTE.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel3 = FONTE.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel4 = FONTE.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel5 = FONTE.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel6 = FONTE.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel7 = FONTE.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel8 = FONTE.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPACE.dtVigencia = FONTE.dtVigencia "
        glbSQL = glbSQL & "WHERE PPACE.cdCategoriaNivel1 = PPACategoriaEconomica.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel2 = PPACategoriaEconomica.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel3 = PPACategoriaEconomica.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel4 = PPACategoriaEconomica.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel5 = PPACategoriaEconomica.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel6 = PPACategoriaEconomica.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel7 = PPACategoriaEconomica.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel8 = PPACategoriaEconomica.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPACategoriaEconomica.idSituacao = 0) "
        ' Drops the row when the same 8-level key has a newer version dated on or before the text
        ' '01/01/' followed by MAX(dtInicioPPA), so that newer version replaces it.
        glbSQL = glbSQL & "AND NOT EXISTS (SELECT 1 FROM PPACategoriaEconomica PPA1 "
        glbSQL = glbSQL & "WHERE PPA1.cdCategoriaNivel1 = PPACategoriaEconomica.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel2 = PPACategoriaEconomica.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel3 = PPACategoriaEconomica.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel4 = PPACategoriaEconomica.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel5 = PPACategoriaEconomica.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel6 = PPACategoriaEconomica.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel7 = PPACategoriaEconomica.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel8 = PPACategoriaEconomica.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPA1.DTVIGENCIA>PPACategoriaEconomica.DTVIGENCIA "
        glbSQL = glbSQL & "AND PPA1.DTVIGENCIA <= '01/01/' + CONVERT(VARCHAR,(SELECT MAX(dtInicioPPA) FROM PPA "
        glbSQL = glbSQL & "WHERE PPA.cdChavePrimaria=" & parPPAChavePrimaria & "))) "

        ' The test (Not result) = 0 holds when supCreateRecordset returns True (or -1). Only then
        ' does parSnapshot hold an open recordset and the function return True.
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma,
                              parSnapshot)) = 0 Then
            funBuscaPPACatEconomicaDespesaVigente = True
        End If

    End Function

    '*** Categoria Economica
    Function funBuscaPPACatEconomicaReceitaVigente(ByVal parCatEconomica As String,
                                                   ByVal parPPAChavePrimaria As Integer,
                                                   ByRef parSnapshot As DAORecordset) As Boolean

        funBuscaPPACatEconomicaReceitaVigente = False

        ' The revenue layout differs from the expense one: four 1-character levels, then four
        ' 2-character levels. For example, "111201010000" normalizes to
        ' "1","1","1","2","1","1","0","0".
        Dim sNiveis() As String = {Mid$(parCatEconomica, 1, 1), Mid$(parCatEconomica, 2, 1),
                                   Mid$(parCatEconomica, 3, 1), Mid$(parCatEconomica, 4, 1),
                                   Mid$(parCatEconomica, 5, 2), Mid$(parCatEconomica, 7, 2),
                                   Mid$(parCatEconomica, 9, 2), Mid$(parCatEconomica, 11, 2)}
        ' Same normalization as the expense lookup: a non-integer or missing piece returns False
        ' before any SQL is built.
        For iNivel As Integer = 0 To UBound(sNiveis)
            If Not funNumeroSQL(sNiveis(iNivel), sNiveis(iNivel)) Then
                Exit Function
            End If
        Next

        ' Unlike the expense lookup, all eight levels are filtered, so one code picks a single
        ' category key.
        glbSQL = "SELECT * FROM PPACategoriaEconomica "
        glbSQL = glbSQL & "WHERE PPACategoriaEconomica.cdCategoriaNivel1 = " & sNiveis(0)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel2 = " & sNiveis(1)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel3 = " & sNiveis(2)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel4 = " & sNiveis(3)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel5 = " & sNiveis(4)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel6 = " & sNiveis(5)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel7 = " & sNiveis(6)
        glbSQL = glbSQL & " AND PPACategoriaEconomica.cdCategoriaNivel8 = " & sNiveis(7)


        ' The vigência subquery and the NOT EXISTS clause below match the expense version, with
        ' the same year and text-date comparisons.
        glbSQL = glbSQL & " AND dtVigencia = "
        glbSQL = glbSQL & "(SELECT PPACE.dtVigencia FROM ( "
        glbSQL = glbSQL & "SELECT CE.cdCategoriaNivel1, CE.cdCategoriaNivel2, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel3, CE.cdCategoriaNivel4, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel5, CE.cdCategoriaNivel6, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel7, CE.cdCategoriaNivel8, "
        glbSQL = glbSQL & "MAX(CE.dtVigencia) dtVigencia "
        glbSQL = glbSQL & "FROM PPACategoriaEconomica CE "
        glbSQL = glbSQL & "WHERE YEAR(CE.dtVigencia) <= (SELECT MAX(dtFinalPPA) FROM PPA "
        glbSQL = glbSQL & "WHERE PPA.cdChavePrimaria=" & parPPAChavePrimaria & ") "
        glbSQL = glbSQL & "AND CE.idSituacao=0 "
        glbSQL = glbSQL & "GROUP BY CE.cdCategoriaNivel1, CE.cdCategoriaNivel2, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel3, CE.cdCategoriaNivel4, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel5, CE.cdCategoriaNivel6, "
        glbSQL = glbSQL & "CE.cdCategoriaNivel7, CE.cdCategoriaNivel8 "
        glbSQL = glbSQL & ") FONTE "
        glbSQL = glbSQL & "INNER JOIN PPACategoriaEconomica PPACE "
        glbSQL = glbSQL & "ON PPACE.cdCategoriaNivel1 = FONTE.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel2 = FONTE.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel3 = FONTE.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel4 = FONTE.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel5 = FONTE.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel6 = FONTE.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel7 = FONTE.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel8 = FONTE.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPACE.dtVigencia = FONTE.dtVigencia "
        glbSQL = glbSQL & "WHERE PPACE.cdCategoriaNivel1 = PPACategoriaEconomica.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel2 = PPACategoriaEconomica.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel3 = PPACategoriaEconomica.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel4 = PPACategoriaEconomica.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel5 = PPACategoriaEconomica.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel6 = PPACategoriaEconomica.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel7 = PPACategoriaEconomica.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPACE.cdCategoriaNivel8 = PPACategoriaEconomica.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPACategoriaEconomica.idSituacao = 0) "
        glbSQL = glbSQL & "AND NOT EXISTS (SELECT 1 FROM PPACategoriaEconomica PPA1 "
        glbSQL = glbSQL & "WHERE PPA1.cdCategoriaNivel1 = PPACategoriaEconomica.cdCategoriaNivel1 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel2 = PPACategoriaEconomica.cdCategoriaNivel2 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel3 = PPACategoriaEconomica.cdCategoriaNivel3 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel4 = PPACategoriaEconomica.cdCategoriaNivel4 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel5 = PPACategoriaEconomica.cdCategoriaNivel5 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel6 = PPACategoriaEconomica.cdCategoriaNivel6 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel7 = PPACategoriaEconomica.cdCategoriaNivel7 "
        glbSQL = glbSQL & "AND PPA1.cdCategoriaNivel8 = PPACategoriaEconomica.cdCategoriaNivel8 "
        glbSQL = glbSQL & "AND PPA1.DTVIGENCIA>PPACategoriaEconomica.DTVIGENCIA "
        glbSQL = glbSQL & "AND PPA1.DTVIGENCIA <= '01/01/' + CONVERT(VARCHAR,(SELECT MAX(dtInicioPPA) FROM PPA "
        glbSQL = glbSQL & "WHERE PPA.cdChavePrimaria=" & parPPAChavePrimaria & "))) "

        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma,
                              parSnapshot)) = 0 Then
            funBuscaPPACatEconomicaReceitaVigente = True
        End If

    End Function

    ''' <summary>
    ''' Returns the dtVigencia of the group's version in force for the given PPA, or a fixed
    ''' fallback date when nothing is found.
    ''' </summary>
    Public Function funGrupoUnidadeGestoraVigencia(ByVal parcdChavePrimaria As Short,
                                                   ByVal parcdGrupoUnidadeGestora As Short) As Date
        ' This default is what comes back when the query fails or finds no row.
        funGrupoUnidadeGestoraVigencia = CDate("01/01/1900")
        If Trim(parcdChavePrimaria) = "" Then
            parcdChavePrimaria = "1"
        End If
        ' Finds the latest active version of the group with a validity year up to the PPA's final
        ' year, and drops it if a newer version has a year up to MAX(dtInicioPPA). This clause
        ' compares years, whereas the funding source lookup compares against a text date.
        If (Not supCreateRecordset(
               "SELECT PPAGrupoUnidadeGestora.dtVigencia FROM ( " &
               "SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia " &
               "FROM PPAGrupoUnidadeGestora GUG " &
               "WHERE YEAR(GUG.dtVigencia) <= (SELECT MAX(dtFinalPPA) FROM PPA " &
               "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & ") " &
               "AND GUG.idSituacao = 0 " &
               "GROUP BY GUG.cdGrupoUnidadeGestora ) FONTE " &
               "INNER JOIN PPAGrupoUnidadeGestora " &
               "ON PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora " &
               "AND PPAGrupoUnidadeGestora.dtVigencia = FONTE.dtVigencia " &
               "WHERE PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora=" & parcdGrupoUnidadeGestora & " " &
               "AND PPAGrupoUnidadeGestora.idSituacao = 0 " &
               "AND NOT EXISTS ( SELECT 1 FROM PPAGrupoUnidadeGestora PPA1 " &
               "WHERE PPA1.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora " &
               "AND PPA1.dtVigencia > PPAGrupoUnidadeGestora.dtVigencia " &
               "AND YEAR ( PPA1.dtVigencia ) <= (SELECT MAX(dtInicioPPA) FROM PPA " &
               "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & ")) ",
               0,
               Nothing,
               glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma)) = 0 Then
            ' A found row with a null dtVigencia returns "01/01/1800" instead of the 1900 default,
            ' so callers can tell a null date from no row.
            If Not glbSnapShot.EOF Then
                funGrupoUnidadeGestoraVigencia = _
                    If(IsNull(glbSnapShot("dtVigencia").Value), "01/01/1800",
                        glbSnapShot("dtVigencia").Value)
            End If
            ' glbSnapShot is closed here, inside the success branch, so the shared recordset is
            ' free for the next lookup.
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the dsGrupoUnidadeGestora of the group version in force for the PPA, or an empty
    ''' string when no row matches or the query fails.
    ''' </summary>
    Public Function funBuscaUGVigenciaPPA(ByVal parcdChavePrimaria As Short,
                                          ByVal parcdUnidadeGestora As Short) As String

        funBuscaUGVigenciaPPA = ""

        If Trim(parcdChavePrimaria) = "" Then
            parcdChavePrimaria = "1"
        End If

        ' Same query as funGrupoUnidadeGestoraVigencia, but it selects the description instead of
        ' the date. parcdUnidadeGestora is matched against cdGrupoUnidadeGestora.
        If (Not supCreateRecordset(
                   "SELECT PPAGrupoUnidadeGestora.dsGrupoUnidadeGestora FROM ( " &
                   "SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia " &
                   "FROM PPAGrupoUnidadeGestora GUG " &
                   "WHERE YEAR(GUG.dtVigencia) <= (SELECT MAX(dtFinalPPA) FROM PPA " &
                   "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & ") " &
                   "AND GUG.idSituacao = 0 " &
                   "GROUP BY GUG.cdGrupoUnidadeGestora ) FONTE " &
                   "INNER JOIN PPAGrupoUnidadeGestora " &
                   "ON PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora " &
                   "AND PPAGrupoUnidadeGestora.dtVigencia = FONTE.dtVigencia " &
                   "WHERE PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora=" & parcdUnidadeGestora & " " &
                   "AND PPAGrupoUnidadeGestora.idSituacao = 0 " &
                   "AND NOT EXISTS ( SELECT 1 FROM PPAGrupoUnidadeGestora PPA1 " &
                   "WHERE PPA1.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora " &
                   "AND PPA1.dtVigencia > PPAGrupoUnidadeGestora.dtVigencia " &
                   "AND YEAR ( PPA1.dtVigencia ) <= (SELECT MAX(dtInicioPPA) FROM PPA " &
                   "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & ")) ",
                   0,
                   Nothing,
                   glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma)) = 0 Then
            ' Only the first row is read. The GROUP BY and the join on the maximum date leave at
            ' most one row for each date, so duplicates can appear only if two active rows share
            ' the same key and date.
            If Not glbSnapShot.EOF Then
                funBuscaUGVigenciaPPA = glbSnapShot("dsGrupoUnidadeGestora").Value
            End If
            glbSnapShot.Close()
        End If


    End Function

    ''' <summary>
    ''' Returns the dsFonteRecurso of the funding source version in force for the PPA, or an empty
    ''' string when none is found.
    ''' </summary>
    Public Function funBuscaFonteRecursoVigenciaPPA(ByVal parcdChavePrimaria As Short,
                                                    ByVal parcdFonteRecurso As Integer) As String

        funBuscaFonteRecursoVigenciaPPA = ""

        If Trim(parcdChavePrimaria) = "" Then
            parcdChavePrimaria = "1"
        End If

        ' Uses the same latest-active-version pattern. Here the NOT EXISTS limit is the text
        ' '01/01/' joined to MAX(dtInicioPPA), compared with the full date rather than its year.
        If (Not supCreateRecordset(
                   "SELECT PPAFonteRecurso.dsFonteRecurso FROM ( " &
                   "SELECT FR.cdFonteRecurso, MAX(FR.dtVigencia) dtVigencia " &
                   "FROM PPAFonteRecurso FR " &
                   "WHERE YEAR(FR.dtVigencia) <= (SELECT MAX(dtFinalPPA) FROM PPA " &
                   "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & ") " &
                   "AND FR.idSituacao = 0 " &
                   "GROUP BY FR.cdFonteRecurso ) FONTE " &
                   "INNER JOIN PPAFonteRecurso " &
                   "ON PPAFonteRecurso.cdFonteRecurso = FONTE.cdFonteRecurso " &
                   "AND PPAFonteRecurso.dtVigencia = FONTE.dtVigencia " &
                   "WHERE PPAFonteRecurso.cdFonteRecurso=" & parcdFonteRecurso & " " &
                   "AND PPAFonteRecurso.idSituacao = 0 " &
                   "AND NOT EXISTS ( SELECT 1 FROM PPAFonteRecurso PPA1 " &
                   "WHERE PPA1.cdFonteRecurso = PPAFonteRecurso.cdFonteRecurso " &
                   "AND PPA1.dtVigencia > PPAFonteRecurso.dtVigencia " &
                   "AND PPA1.DTVIGENCIA <= '01/01/' + CONVERT(VARCHAR,(SELECT MAX(dtInicioPPA) FROM PPA " &
                   "WHERE PPA.cdChavePrimaria=" & parcdChavePrimaria & "))) ",
                   0,
                   Nothing,
                   glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma)) = 0 Then
            ' When a row exists, its description is assigned directly to the return value, and the
            ' shared glbSnapShot is then closed.
            If Not glbSnapShot.EOF Then
                funBuscaFonteRecursoVigenciaPPA = glbSnapShot("dsFonteRecurso").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    '*** Parametros
    Function funBuscaParametrosPPAVigente(ByVal parcdChavePrimaria As String,
                                          ByRef parSnapshot As DAORecordset) As Boolean

        Dim sSQL As String = ""
        Dim sChave As String = ""

        ' Returns False when the key is not an integer or the query fails. On success, parSnapshot
        ' holds at most one parameter row.
        funBuscaParametrosPPAVigente = False

        If Trim(parcdChavePrimaria) = "" Then
            parcdChavePrimaria = "1"
        End If

        ' sChave is the canonical integer text that is joined into either query, so " 01" becomes
        ' "1".
        If Not funNumeroSQL(parcdChavePrimaria, sChave) Then
            Exit Function
        End If

        ' With the PPA module on, sChave is a PPA primary key. Otherwise it is read as a year.
        If glbModuloPPA Then
            ' ParametrosPPA is joined to PPA with ON 1=1 and then limited to one PPA, so each
            ' parameter row is paired with that PPA and kept only when its validity year lies
            ' between the start and final years.
            sSQL = "SELECT TOP 1 idUsaDepartamento, dsDepartamento, dsDeptoReduzido, nrMascaraDepartamento, "
            sSQL = sSQL & " (SELECT MAX(nrMascaraUnidade)"
            sSQL = sSQL & " FROM ParametrosPPA INNER JOIN PPA"
            sSQL = sSQL & " ON 1=1"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " cdChavePrimaria = " & sChave
            sSQL = sSQL & " AND YEAR(dtVigencia) BETWEEN dtInicioPPA AND dtFinalPPA) AS nrMascaraUnidade"
            sSQL = sSQL & " FROM ParametrosPPA INNER JOIN PPA"
            sSQL = sSQL & " ON 1=1"
            sSQL = sSQL & " WHERE"
            sSQL = sSQL & " cdChavePrimaria = " & sChave
            sSQL = sSQL & " AND YEAR(dtVigencia) BETWEEN dtInicioPPA AND dtFinalPPA"
            ' Rows with a higher idUsaDepartamento win first, and the newest dtVigencia only
            ' breaks ties. nrMascaraUnidade comes from its own subquery: it is the maximum over
            ' every parameter row in the PPA range, not just the chosen row.
            sSQL = sSQL & " ORDER BY idUsaDepartamento DESC , dtvigencia DESC"
        Else
            ' Without the PPA module, a value N picks the single latest ParametrosPPA row whose
            ' validity year is at most N.
            sSQL = " SELECT TOP 1 * FROM ParametrosPPA "
            sSQL = sSQL & " WHERE Year ( ParametrosPPA.dtVigencia ) <= " & sChave & " ORDER BY ParametrosPPA.dtVigencia DESC"
        End If

        ' parSnapshot is passed ByRef, so the caller reads the chosen row and must close the
        ' recordset.
        If (Not supCreateRecordset(sSQL, 0,
                              Nothing,
                              glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma,
                              parSnapshot)) = 0 Then
            funBuscaParametrosPPAVigente = True
        End If

    End Function

    ''' <summary>
    ''' Writes the given date as the budget movement date and, only if the write succeeds, copies it
    ''' into the in-memory global.
    ''' </summary>
    Function funAtualizaDataMovimento(ByVal pdtMovimento As Date) As Boolean

        funAtualizaDataMovimento = False

        ' With no WHERE clause, the update sets dtMovimentoOrcamento on every row of
        ' ParametrosOrcamento.
        glbSQL = "UPDATE ParametrosOrcamento SET "
        ' The date is formatted month first and wrapped in # delimiters, so the literal does not
        ' depend on the machine's regional settings.
        glbSQL = glbSQL & "dtMovimentoOrcamento = #" & VB6Methods.Format6(pdtMovimento,
                                                               "MM/DD/YYYY", 0, 0) & "#"

        ' snpExecute runs the statement against the movement database, not the PPA database used
        ' by the lookups above.
        If (Not supCreateRecordset(glbSQL, 0,
                              Nothing,
                              glbDatabaseMvtoODBC, TipoRecordset.snpExecute, glbPlataforma)) = 0 Then
            ' Updating the global only after the database accepts the change keeps glbDtMovimento
            ' from drifting from the stored value when the write fails.
            VariaveisGlobais.glbDtMovimento = pdtMovimento
            funAtualizaDataMovimento = True
        End If

    End Function

    ''' <summary>
    ''' Parses text as a 64-bit integer with the invariant culture and returns its canonical digits
    ''' in parNumeroSQL. For example, " 007" gives "7" and "-3" gives "-3". Empty text, decimals,
    ''' group separators or values outside the Long range return False.
    ''' </summary>
    Private Function funNumeroSQL(ByVal parTexto As String, ByRef parNumeroSQL As String) As Boolean
        Dim lNumero As Long
        ' NumberStyles.Integer allows only leading and trailing white space and a leading sign, so
        ' anything else makes the parse fail.
        If Not Long.TryParse(parTexto, NumberStyles.Integer, CultureInfo.InvariantCulture, lNumero) Then
            Return False
        End If
        ' parNumeroSQL is written only on success. After a False result the caller's variable
        ' keeps its previous value.
        parNumeroSQL = lNumero.ToString(CultureInfo.InvariantCulture)
        Return True
    End Function

End Module
