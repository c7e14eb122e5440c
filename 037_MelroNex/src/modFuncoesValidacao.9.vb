' Builds and runs a SQL Server CREATE VIEW that exposes the revenue estimate rows of one plan for
' a chosen version or data position. The statement text is built up in the shared global glbSQL
' and then executed through supExecutaSQL. Plans starting in 2009 or earlier read
' PPAEstimativaReceita, filtered by plan key and a single version number. Later plans read
' LDOEstimativaReceita and, for each revenue key, keep only the rows of the version whose
' PPAVersao change date is the one picked for that key. The version filters in that layout come
' from funPosicaoDadosLDO and funPosicaoDadosCondicaoLDO, and the target database is chosen per
' call from two global connection names.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUABP
Imports System.Reflection
Imports GARMETIX.Financeira.Dominio
Imports System.Threading.Thread
Imports SUControls.sustcInforme
Imports SUControls.sustcOKCancelMsg
Imports SUControls.sustcMensagem
Imports SUControls.sustcProgresso
Imports SUControls.sustcDragList
Imports SUControls.sustcAlterar
Imports CP.Geral.modGeral
Imports Torravo.CP
Imports GARMETIX.Financeira.CP.Dominio

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' CREATE VIEW fails when an object of that name already exists, so QueryLDOEstimativaReceita
    ''' followed by parnmView must not exist yet; for example, parnmView "_A" yields
    ''' QueryLDOEstimativaReceita_A. parcdPPA is read only in the pre-2010 branch, while
    ''' parDtAnoReferencia, paridStatusPPA and parTodasAprovadas are read only in the later branch.
    ''' </summary>
    Public Sub subCriaViewLDOEstimativaReceita(parcdPPA As Integer, _
                                            ByVal parDtAnoReferencia As Short, ByVal parnrVersao As Integer, _
                                            ByVal parinPosicaoDados As enuPosicaoDados, _
                                            ByVal pardtInicioPPA As Short, ByVal paridStatusPPA As Short, _
                                            ByVal parnmView As String, ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, ByVal parTodasAprovadas As Boolean)


        ' The start year picks the table layout: 2009 goes to PPAEstimativaReceita keyed by
        ' cdChavePrimaria, and 2010 goes to LDOEstimativaReceita keyed by reference year.
        If pardtInicioPPA <= 2009 Then
            glbSQL = "CREATE VIEW QueryLDOEstimativaReceita" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.cdChavePrimaria = " & parcdPPA & " "
            ' The version value is appended right after this "=", so every Select Case arm must
            ' emit a complete scalar expression.
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAEstimativaReceita.nrVersao = "

            Select Case parinPosicaoDados
                Case enuPosicaoDados.Inicial
                    glbSQL = glbSQL & " 1 "
                ' Resolves to the highest version of this plan whose idStatusPPA is 1; if there is
                ' none, the MAX is NULL, the equality is never true and the view returns no rows.
                Case enuPosicaoDados.InicialAposAprovarPPA
                    glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
                ' Any other position uses the caller's version directly; for example, parnrVersao
                ' 3 gives "nrVersao = 3".
                Case Else
                    glbSQL = glbSQL & parnrVersao
            End Select
        Else

            glbSQL = "CREATE VIEW QueryLDOEstimativaReceita" & parnmView & " AS "
            glbSQL = glbSQL & " SELECT Origem.* "

            ' Origem is the full table, joined to the derived set Consulta so that the view
            ' returns Origem's columns only for rows whose key, version and record type appear in
            ' Consulta.
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita Origem INNER JOIN ("

            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.* "

            ' FONTE, built from here to the GROUP BY, yields one change date per reference year,
            ' exercise year, managing unit, eight category levels, resource source and deduction
            ' type.
            glbSQL = glbSQL & "FROM ( SELECT ER.dtAnoReferencia, "

            ' A date taken from the specific version first is used only for a blocked position on
            ' a plan that is not loading, approved or under requested reprogramming. Otherwise the
            ' latest change date across the versions admitted by funPosicaoDadosLDO is used.
            If parinPosicaoDados = enuPosicaoDados.PosicaoBloqueada And _
               (paridStatusPPA <> enuStatusPPA.EmCarga) And (paridStatusPPA <> enuStatusPPA.PPAAprovado) And _
               (paridStatusPPA <> enuStatusPPA.ReprogramacaoSolicitada) Then

                ' COALESCE falls back to MAX(PPAV.dtAlteracao) for the group when the correlated
                ' lookup finds no row, so every group still gets a date.
                glbSQL = glbSQL & "COALESCE ( "
                glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita LDOERSS INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL = glbSQL & "ON LDOERSS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDOERSS.nrVersao = PPAVSS.nrVersao "
                glbSQL = glbSQL & "Where LDOERSS.dtAnoReferencia = ER.dtAnoReferencia "
                glbSQL = glbSQL & "AND LDOERSS.dtAnoExercicio = ER.dtAnoExercicio "
                glbSQL = glbSQL & "AND LDOERSS.cdUnidadeGestora = ER.cdUnidadeGestora "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel1 = ER.cdCategoriaNivel1 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel2 = ER.cdCategoriaNivel2 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel3 = ER.cdCategoriaNivel3 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel4 = ER.cdCategoriaNivel4 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel5 = ER.cdCategoriaNivel5 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel6 = ER.cdCategoriaNivel6 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel7 = ER.cdCategoriaNivel7 "
                glbSQL = glbSQL & "AND LDOERSS.cdCategoriaNivel8 = ER.cdCategoriaNivel8 "
                glbSQL = glbSQL & "AND LDOERSS.cdFonteRecurso = ER.cdFonteRecurso "
                glbSQL = glbSQL & "AND LDOERSS.idTipoDeducao = 0 "

                ' The lookup combines version and record type as written in this OR, and is then
                ' pinned to the reference year and version number passed in.
                glbSQL = glbSQL & "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL = glbSQL & "AND LDOERSS.idTipoRegistro = " & enuTipoRegistroPPA.SinteseStatusPPA & ")"

                glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL = glbSQL & "AND LDOERSS.idTipoRegistro = " & Torravo.CP.enuTipoRegistroPPA.Detalhado & ")) "
                glbSQL = glbSQL & "AND LDOERSS.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND LDOERSS.nrVersao = " & parnrVersao & ") , "

                glbSQL = glbSQL & "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "

            Else
                glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL = glbSQL & "ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.cdCategoriaNivel1, ER.cdCategoriaNivel2, ER.cdCategoriaNivel3, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel4, ER.cdCategoriaNivel5, ER.cdCategoriaNivel6, ER.cdCategoriaNivel7, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel8, ER.cdFonteRecurso, ER.idTipoDeducao "

            ' Joining PPAVersao supplies the change date of each estimate row's version, matched
            ' on reference year and version number.
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita ER INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "

            glbSQL = glbSQL & "ON ER.dtAnoReferencia = PPAV.dtAnoReferencia "
            glbSQL = glbSQL & "AND ER.nrVersao = PPAV.nrVersao "


            glbSQL = glbSQL & "WHERE ER.dtAnoReferencia = " & parDtAnoReferencia & " AND "
            ' funPosicaoDadosLDO supplies the version filter for the grouped rows; its text sits
            ' between two ANDs, so it must be a complete boolean expression.
            glbSQL = glbSQL & funPosicaoDadosLDO(parDtAnoReferencia, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)
            ' Only rows with deduction type 0 take part in the grouping.
            glbSQL = glbSQL & " AND ER.idTipoDeducao = 0 "

            glbSQL = glbSQL & "GROUP BY ER.dtAnoReferencia, ER.dtAnoExercicio, ER.cdUnidadeGestora, ER.cdCategoriaNivel1, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel2, ER.cdCategoriaNivel3, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel4, ER.cdCategoriaNivel5, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel6, ER.cdCategoriaNivel7, "
            glbSQL = glbSQL & "ER.cdCategoriaNivel8, ER.cdFonteRecurso, ER.idTipoDeducao) "

            ' Joining FONTE back to the table, and then to PPAVersao on dtAlteracao, picks for
            ' each key the rows whose version carries the chosen date; two versions sharing that
            ' date would both match.
            glbSQL = glbSQL & "FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita "

            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.dtAnoReferencia = FONTE.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.dtAnoExercicio = FONTE.dtAnoExercicio "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdUnidadeGestora = FONTE.cdUnidadeGestora "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel1 = FONTE.cdCategoriaNivel1 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel2 = FONTE.cdCategoriaNivel2 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel3 = FONTE.cdCategoriaNivel3 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel4 = FONTE.cdCategoriaNivel4 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel5 = FONTE.cdCategoriaNivel5 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel6 = FONTE.cdCategoriaNivel6 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel7 = FONTE.cdCategoriaNivel7 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdCategoriaNivel8 = FONTE.cdCategoriaNivel8 "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.cdFonteRecurso = FONTE.cdFonteRecurso "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.idTipoDeducao = 0 "


            glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.dtAnoReferencia = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita.nrVersao = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "

            ' funPosicaoDadosCondicaoLDO appends further conditions on the joined rows. It is
            ' given the reference year converted through VB6Support.DoubleToDate6 and the
            ' qualified table name its text can refer to.
            glbSQL = glbSQL & funPosicaoDadosCondicaoLDO(VBLibrary.VB6Support.DoubleToDate6(CDbl(parDtAnoReferencia)), parnrVersao, paridStatusPPA, parinPosicaoDados, glbPrefixoPPA & "PPA.dbo.LDOEstimativaReceita")

            ' Consulta is matched to Origem on reference year, version, exercise year, managing
            ' unit, the eight category levels, resource source and record type.
            glbSQL = glbSQL & ") Consulta ON "

            glbSQL = glbSQL & "Consulta.dtAnoReferencia = Origem.dtAnoReferencia "
            glbSQL = glbSQL & " AND Consulta.nrVersao = Origem.nrVersao "
            glbSQL = glbSQL & " AND Consulta.dtAnoExercicio = Origem.dtAnoExercicio "
            glbSQL = glbSQL & " AND Consulta.cdUnidadeGestora = Origem.cdUnidadeGestora "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel1 = Origem.cdCategoriaNivel1 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel2 = Origem.cdCategoriaNivel2 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel3 = Origem.cdCategoriaNivel3 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel4 = Origem.cdCategoriaNivel4 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel5 = Origem.cdCategoriaNivel5 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel6 = Origem.cdCategoriaNivel6 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel7 = Origem.cdCategoriaNivel7 "
            glbSQL = glbSQL & " AND Consulta.cdCategoriaNivel8 = Origem.cdCategoriaNivel8 "
            glbSQL = glbSQL & " AND Consulta.cdFonteRecurso = Origem.cdFonteRecurso "
            glbSQL = glbSQL & " AND Consulta.idTipoRegistro = Origem.idTipoRegistro "

        End If


        ' Runs the accumulated glbSQL against glbDatabaseMvtoODBC when the target is
        ' FinanceiraMVTO, and against glbDataBasePAODBC for any other value.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.FinanceiraMVTO, glbDatabaseMvtoODBC, glbDataBasePAODBC))


    End Sub


End Module
