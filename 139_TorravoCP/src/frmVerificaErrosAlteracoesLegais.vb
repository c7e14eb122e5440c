' Checks a version of the PPA and LDO planning records for conflicts with other versions before it
' is deleted or approved, and on one action fills in origin versions on those records.
' funConsisteDados takes a key, version, reference year, status and action code. It builds SQL
' text against the revenue-estimate and project/activity tables and runs each statement through
' supCreateRecordset. A SELECT that returns rows ends the check with False; an empty one lets the
' next check run. subConsisteDados wraps it for the user, either showing the message or offering
' this form as a detail view. All queries share the global glbSQL buffer and one recordset, and
' views from funCriaViewsPPA or funCriaViewsLDO must be dropped with the matching subExcluiViews
' routine once read.
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Holds both the check logic and the window used as the detail view. subMostrarDetalhes shows this
''' same instance, so the object the caller ran the check on is what the user sees afterwards.
''' </summary>
Public Class frmVerificaErrosAlteracoesLegais
    ''' <summary>
    ''' Action code for the branch that compares the version's type-5 rows with rows of other
    ''' versions, first in the base tables and then through views. In practice it queries only for
    ''' statuses 1, 3 and 1300.
    ''' </summary>
    Private Const PRC_DADOS_EXCLUIR As Short = 100
    ''' <summary>
    ''' Action code for the only branch that writes. It fills nrVersaoOrigem in other versions' rows
    ''' from the version's type-5 rows and returns True only when every UPDATE succeeds.
    ''' </summary>
    Private Const PRC_DADOS_APROVAR_ATUALIZAR As Short = 210
    ''' <summary>
    ''' Action code for the branch run when the status is 0 or 1200. It is also the one action whose
    ''' failure subConsisteDados does not report as a cancelled process.
    ''' </summary>
    Private Const PRC_DADOS_CONSISTIR As Short = 300
    ''' <summary>
    ''' Action code that hands the whole decision to funAlteracaoLegalPossuiDados, passing only the
    ''' version number.
    ''' </summary>
    Private Const PRC_DADOS_CONSISTIR_MOVIMENTO As Short = 310
    ''' <summary>
    ''' Action code for the pre-approval checks on version A6_UM_PPA and on other versions still at
    ''' status 0. Nothing runs when parnrVersao equals A6_UM_PPA.
    ''' </summary>
    Private Const PRC_DADOS_CONSISTIR_APROVACAO As Short = 320

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Prepares the form on load through shared helpers that each take the form itself: help
    ''' context ids, button permissions, centring and transparent labels.
    ''' </summary>
    Private Sub Form_Load()
        Call modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        Me.sbbButtonBar.ClosingMessage = False
    End Sub

    ''' <summary>
    ''' Returns True when the chosen action finds no conflicting rows, and False as soon as one
    ''' check query returns a row; parMsg carries the text to show. Checks run in a fixed order and
    ''' stop at the first hit, so later tables are not examined once one conflicts. The numeric
    ''' arguments are concatenated straight into the SQL text, so their string form becomes part of
    ''' each statement. An action code not listed in the Select leaves the initial True result and
    ''' the default message.
    ''' </summary>
    Public Function funConsisteDados(ByVal parcdChavePrimaria As Short, ByVal parnrVersao As Integer, ByVal parDtAnoReferencia As Short, ByVal parstatus As Short, ByVal parAcao As Short, ByRef parMsg As String) As Object


        ' One recordset reused by every query. Each check closes it before the next
        ' supCreateRecordset call fills it again.
        Dim rs As VBLibrary.DAORecordset
        ' Derived-table text aliased Orig for the revenue-estimate joins. It is rebuilt before
        ' every query because the operation filter, the selected columns or the source table
        ' change between checks.
        Dim strExistsEstimativaReceitaOrig As String
        ' Derived-table text aliased Orig for the project/activity definition joins. It is rebuilt
        ' per query for the same reason as the revenue-estimate text.
        Dim strExistsDefinicaoProjAtividadeOrig As String
        ' Correlated subquery listing other PPA versions of the same key whose status is outside
        ' 1, 3, 1300, 3200 and 3100. It is embedded in an IN clause and names an outer alias
        ' (Orig, OrigEst or Dest depending on the branch), so it only works inside a query where
        ' that alias exists.
        Dim strVersoesPPA As String
        ' LDO counterpart of the version list. It correlates on the reference year instead of the
        ' key, because LDO rows are grouped by dtAnoReferencia.
        Dim strVersoesLDO As String
        ' Counts rows written into the error listing. The loops stop once it reaches three.
        Dim bytContSemReferencia As Byte
        ' Builds the multi-line error text that replaces parMsg in the consistency branch: a
        ' header line, a column header, then up to three rows.
        Dim strErro1 As String

        ' Suffix returned by funCriaViewsPPA and appended to the QueryPPA view names in the FROM
        ' clauses. The same value must be passed to subExcluiViewsPPA to drop those views.
        Dim vsNomeViewPPA As String
        ' Suffix returned by funCriaViewsLDO for the QueryLDO views; subExcluiViewsLDO receives it
        ' to drop them.
        Dim vsNomeViewLDO As String

        ' Label appended to the error header. It is chosen from the first conflicting row's
        ' idAlteraPPA and idAlteraLDO flags.
        Dim strNomeAlteracao As String


        ' Inicializa a variável de saída com "True"
        funConsisteDados = True

        ' Default message left in parMsg whenever no branch replaces it, and subConsisteDados
        ' shows it on success. The deletion branch never replaces it, so that branch returns this
        ' text even when it finds a conflict.
        parMsg = "Nenhuma não conformidade foi encontrada."


        ' Inicializa as variáveis de string
        strExistsEstimativaReceitaOrig = ""
        ' Every working string starts empty so that each branch builds its SQL from a known state.
        ' The view names are also defined before any drop routine can receive them.
        strExistsDefinicaoProjAtividadeOrig = ""
        strVersoesPPA = ""
        strVersoesLDO = ""
        strErro1 = ""
        strNomeAlteracao = ""
        vsNomeViewPPA = ""
        vsNomeViewLDO = ""

        ' Dispatches on parAcao. Exactly one branch runs, and that branch decides both the result
        ' and whether parMsg changes.
        Select Case parAcao

            ' Compares the rows of parnrVersao with the rows of other live versions in two passes.
            ' The first pass uses the base tables and the version lists. The second uses views and
            ' counts only versions changed later than the current one.
            Case PRC_DADOS_EXCLUIR


                ' Executa o processo somente se a versão do PPA não estiver aprovada (para isso não posso estar excluindo)
                If Not ((parstatus = 0) Or _
                        (parstatus = 1200) Or _
                        (parstatus = 3200) Or _
                        (parstatus = 3100)) Then


                    ' Worked cases: parstatus 1 passes the outer test, because it is not 0, 1200,
                    ' 3200 or 3100, and also passes this inner test, so every check runs.
                    ' parstatus 0 fails the outer test, so the function returns True with the
                    ' default message. A status such as 2 passes the outer test but not this one,
                    ' so nothing is queried either.
                    If (parstatus = 1) Or _
                        (parstatus = 3) Or _
                        (parstatus = 1300) Then

                        ' Obtém a lista das versões que serão desconsideradas dos primeiros registros
                        strVersoesPPA = "SELECT nrVersao FROM PPAVersao "
                        ' Orig is the derived table of the outer query, so the database evaluates
                        ' this list against each joined row. The current version is excluded
                        ' explicitly by its number.
                        strVersoesPPA = strVersoesPPA & "  WHERE PPAVersao.cdChavePrimaria = Orig.cdChavePrimaria "
                        strVersoesPPA = strVersoesPPA & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                        ' Example: with parnrVersao 4 and other versions 2 (status 0) and 3
                        ' (status 1) under the same key, the list yields only 2. Version 3 is
                        ' dropped by its status and version 4 by the inequality.
                        strVersoesPPA = strVersoesPPA & "    AND PPAVersao.nrVersao <> " & parnrVersao

                        strVersoesLDO = "SELECT nrVersao FROM PPAVersao "
                        ' LDO versions are grouped by reference year, so this list correlates on
                        ' dtAnoReferencia and can include versions of any key sharing that year.
                        strVersoesLDO = strVersoesLDO & "  WHERE PPAVersao.dtAnoReferencia = Orig.dtAnoReferencia "
                        strVersoesLDO = strVersoesLDO & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                        strVersoesLDO = strVersoesLDO & "    AND PPAVersao.nrVersao <> " & parnrVersao


                        '* APROVAR - RegistrosPPAEstimativaReceita
                        If glbModuloPPA Then

                            ' Orig picks the current version's rows with idTipoRegistro 5,
                            ' idTipoDeducao 0 and operation O or I. The query then looks for the
                            ' same revenue line (key, management unit, funding source, revenue
                            ' nature and exercise year) in a listed version with idTipoRegistro 0
                            ' and operation A or E.
                            strExistsEstimativaReceitaOrig = "(SELECT * FROM PPAEstimativaReceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idOperacao in ('O','I')) Orig "


                            '************************************************************************
                            'Obtém os regsitros existentes de PPAEstimativaReceita
                            '************************************************************************
                            glbSQL = "SELECT * FROM PPAEstimativaReceita AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.IdnaturezaReceita "
                            glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            ' Any returned row counts as a conflict. If the recordset cannot be
                            ' opened, the function exits with funConsisteDados still True, as set
                            ' at the start.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            ' EOF right after opening means the join matched nothing. True lets
                            ' the checks continue; False becomes the final result.
                            funConsisteDados = rs.EOF()

                            ' Closed before the early-exit test, so the shared recordset is
                            ' released on both the continue path and the return path.
                            rs.Close()

                            ' The first conflict ends the function: the remaining tables are not
                            ' queried and parMsg stays at its default.
                            If Not funConsisteDados Then Exit Function

                            ' Second pairing for the same table: current-version rows with
                            ' operation E against other-version rows with operation I.
                            strExistsEstimativaReceitaOrig = "(SELECT * FROM PPAEstimativaReceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idOperacao in ('E')) Orig "

                            '************************************************************************
                            'Obtém os regsitros existentes de PPAEstimativaReceita
                            '************************************************************************
                            glbSQL = "SELECT * FROM PPAEstimativaReceita AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.IdnaturezaReceita "
                            glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                            ' Same two pairings for project/activity definitions. A match requires
                            ' equal program, destination, project/activity, sub-project, organ,
                            ' unit, department, function, subfunction, sphere and exercise year.
                            strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM PPADefinicaoProjAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idOperacao in ('O','I')) Orig "


                            '************************************************************************
                            'Obtém os registros existentes de PPADefinicaoProjAtividade
                            '************************************************************************
                            glbSQL = "SELECT * FROM PPADefinicaoProjAtividade AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            ' As with the revenue checks, a failed open exits with the result
                            ' still True, and a returned row makes the next assignment False.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                            strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM PPADefinicaoProjAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idOperacao in ('E')) Orig "


                            '************************************************************************
                            'Obtém os registros existentes de PPADefinicaoProjAtividade
                            '************************************************************************
                            glbSQL = "SELECT * FROM PPADefinicaoProjAtividade AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                        End If

                        ' Se o ano de referência esta preenchido
                        '************************************************************************
                        'LDO
                        '************************************************************************
                        If parDtAnoReferencia > A6_ZER_INTEGER Then

                            '*** LDOEstimativaReceita
                            strExistsEstimativaReceitaOrig = "(SELECT * FROM LDOEstimativaReceita "
                            ' Runs only for a positive reference year. LDO revenue rows are
                            ' matched on year, management unit, funding source and revenue nature,
                            ' with no exercise-year column, and the other versions come from
                            ' strVersoesLDO.
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idOperacao in ('O','I')) Orig "



                            '************************************************************************
                            'Obtém os regsitros existentes de PPAEstimativaReceita
                            '************************************************************************
                            glbSQL = "SELECT * FROM LDOEstimativaReceita AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                            glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            ' Same rule as the PPA checks: an empty result keeps True and moves
                            ' on, while any row returns False with the default message.
                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                            strExistsEstimativaReceitaOrig = "(SELECT * FROM LDOEstimativaReceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idOperacao in ('E')) Orig "


                            '************************************************************************
                            'Obtém os regsitros existentes de PPAEstimativaReceita
                            '************************************************************************
                            glbSQL = "SELECT * FROM LDOEstimativaReceita AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.IdnaturezaReceita "
                            glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function



                            ' LDO definitions are matched on the same codes as the PPA ones except
                            ' the exercise year, which the LDO joins do not use.
                            strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM LDODefinicaoProjAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idOperacao in ('O','I')) Orig "


                            '************************************************************************
                            'Obtém os registros existentes de PPADefinicaoProjAtividade
                            '************************************************************************
                            glbSQL = "SELECT * FROM LDODefinicaoProjAtividade AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                            strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM LDODefinicaoProjAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idOperacao in ('E')) Orig "


                            '************************************************************************
                            'Obtém os registros existentes de PPADefinicaoProjAtividade
                            '************************************************************************
                            glbSQL = "SELECT * FROM LDODefinicaoProjAtividade AS Dest "
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                            glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then Exit Function

                        End If

                        ' Second PPA pass, run only after every first-pass check came back empty.
                        ' Instead of the version list it reads all other versions through views
                        ' built for this key and version. A row counts only when its version's
                        ' dtAlteracao is later than the current version's.
                        If glbModuloPPA Then

                            ' Creates the views read below; every exit path of this block calls
                            ' subExcluiViewsPPA with the returned suffix. The arguments 4, the
                            ' date literal, the PPA database selector and True are passed through
                            ' unchanged.
                            vsNomeViewPPA = funCriaViewsPPA(parcdChavePrimaria, parnrVersao, 4, #12/30/1899#, enuBancoFinanceira.PPA, True)


                            ' Orig carries the current version's type-5 revenue rows plus
                            ' dtAlteracaoOrigem, the current version's dtAlteracao taken from
                            ' PPAVersao. This lets the outer WHERE compare change dates row by
                            ' row.
                            strExistsEstimativaReceitaOrig = "(SELECT "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " OrigEst.cdChavePrimaria "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdUnidadeGestora "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdFonteRecurso "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel1 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel2 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel3 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel4 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel5 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel6 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel7 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel8 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.idNaturezareceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.dtAnoExercicio "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " FROM PPAEstimativaReceita OrigEst "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.cdChavePrimaria = OrigEst.cdChavePrimaria "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('O','I')) Orig "

                            ' Dest reads the view rather than the base table and is joined to
                            ' PPAVersao as Alt, which supplies each other version's dtAlteracao.
                            glbSQL = "SELECT * "
                            glbSQL = glbSQL & " FROM QueryPPAEstimativaReceita" & vsNomeViewPPA & " Dest "
                            glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                            glbSQL = glbSQL & "    ON Alt.cdChavePrimaria = Dest.cdChavePrimaria AND Alt.nrVersao = Dest.nrVersao"
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                            glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            ' Example: the current version was changed on day 10 and another
                            ' version, changed on day 12, has a matching A or E type-5 row. Since
                            ' 12 > 10, the row is returned and the result is False. The same row
                            ' in a version changed on day 8 is ignored.
                            glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                            ' On a failed open the views are dropped before leaving, so the result
                            ' stays True and the views are removed.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            ' Conflict found: the views are dropped first, then the function
                            ' returns False.
                            If Not funConsisteDados Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            strExistsEstimativaReceitaOrig = "(SELECT "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " OrigEst.cdChavePrimaria "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdUnidadeGestora "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdFonteRecurso "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel1 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel2 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel3 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel4 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel5 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel6 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel7 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel8 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.idNaturezaReceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.dtAnoExercicio "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " FROM PPAEstimativaReceita OrigEst "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.cdChavePrimaria = OrigEst.cdChavePrimaria "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('E')) Orig "

                            glbSQL = "SELECT * "
                            glbSQL = glbSQL & " FROM QueryPPAEstimativaReceita" & vsNomeViewPPA & " Dest "
                            glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                            glbSQL = glbSQL & "    ON Alt.cdChavePrimaria = Dest.cdChavePrimaria AND Alt.nrVersao = Dest.nrVersao"
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                            glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            ' Definitions version of the later-change test. dtAlteracaoOrigem
                            ' again comes from PPAVersao, joined on key and version.
                            strExistsDefinicaoProjAtividadeOrig = "(SELECT "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " OrigEst.cdChavePrimaria "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdPrograma "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDestino "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdProjetoAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubProjetoSubAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdOrgao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdUnidade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDepartamento "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdFuncao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubFuncao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdEsfera "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.dtExercicio "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " FROM PPADefinicaoProjAtividade OrigEst "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.cdChavePrimaria = OrigEst.cdChavePrimaria "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('O','I')) Orig "


                            glbSQL = "SELECT * "
                            ' Reads QueryPPADefinicaoProjAtividade plus the suffix, so this query
                            ' uses the same view set created at the start of the block.
                            glbSQL = glbSQL & " FROM QueryPPADefinicaoProjAtividade" & vsNomeViewPPA & " Dest "
                            glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                            glbSQL = glbSQL & "    ON Alt.cdChavePrimaria = Dest.cdChavePrimaria AND Alt.nrVersao = Dest.nrVersao"
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                            ' Failure path drops the views before leaving, like the revenue
                            ' queries above.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            If Not funConsisteDados Then
                                subExcluiViewsPPA(vsNomeViewPPA)

                                Exit Function
                            End If

                            strExistsDefinicaoProjAtividadeOrig = "(SELECT "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " OrigEst.cdChavePrimaria "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdPrograma "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDestino "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdProjetoAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubProjetoSubAtividade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdOrgao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdUnidade "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDepartamento "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdFuncao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubFuncao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdEsfera "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.dtExercicio "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " FROM PPADefinicaoProjAtividade OrigEst "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.cdChavePrimaria = OrigEst.cdChavePrimaria "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 5"
                            strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('E')) Orig "


                            glbSQL = "SELECT * "
                            glbSQL = glbSQL & " FROM QueryPPADefinicaoProjAtividade" & vsNomeViewPPA & " Dest "
                            glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                            glbSQL = glbSQL & "    ON Alt.cdChavePrimaria = Dest.cdChavePrimaria AND Alt.nrVersao = Dest.nrVersao"
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                            glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                            glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                            glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                            glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                            glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                            glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                            glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                            glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                            glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                            glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                            glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                            glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                            glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                subExcluiViewsPPA(vsNomeViewPPA)
                                Exit Function
                            End If

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            ' The views are dropped here whatever the outcome, and only then is
                            ' the result tested. The LDO pass below therefore starts with no PPA
                            ' views left.
                            subExcluiViewsPPA(vsNomeViewPPA)

                            If Not funConsisteDados Then Exit Function

                        End If

                        ' LDO counterpart of the later-change pass, run only for a positive
                        ' reference year. PPAVersao is joined on reference year and version
                        ' instead of key.
                        If parDtAnoReferencia > A6_ZER_INTEGER Then
                            ' Views for this year and version. Each exit below drops them with
                            ' subExcluiViewsLDO, and the success path drops them in the innermost
                            ' Else.
                            vsNomeViewLDO = funCriaViewsLDO(parDtAnoReferencia, parnrVersao, 4, #12/30/1899#, enuBancoFinanceira.PPA, True)

                            ' Orig lists the current LDO revenue rows together with their
                            ' version's change date as dtAlteracaoOrigem.
                            strExistsEstimativaReceitaOrig = "(SELECT "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " OrigEst.dtAnoReferencia "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdUnidadeGestora "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdFonteRecurso "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel1 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel2 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel3 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel4 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel5 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel6 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel7 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel8 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.idNaturezaReceita "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " FROM LDOEstimativaReceita OrigEst "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.dtAnoReferencia = OrigEst.dtAnoReferencia "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 5"
                            strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('O','I')) Orig "

                            glbSQL = "SELECT * "
                            glbSQL = glbSQL & " FROM QueryLDOEstimativaReceita" & vsNomeViewLDO & " Dest "
                            glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                            glbSQL = glbSQL & "    ON Alt.dtAnoReferencia = Dest.dtAnoReferencia AND Alt.nrVersao = Dest.nrVersao"
                            glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                            glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                            glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                            glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                            glbSQL = glbSQL & "       AND orig.idNaturezaReceita = Dest.IdnaturezaReceita "
                            glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                            glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                            glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                            glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                            glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                            glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                            ' Failure to open drops the LDO views and leaves the result True.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                subExcluiViewsLDO(vsNomeViewLDO)
                                Exit Function
                            End If

                            funConsisteDados = rs.EOF()

                            rs.Close()

                            ' Instead of early exits, the remaining LDO checks are nested in Else
                            ' branches. Each later query runs only when the earlier one found
                            ' nothing.
                            If Not funConsisteDados Then
                                subExcluiViewsLDO(vsNomeViewLDO)

                                Exit Function

                            Else
                                strExistsEstimativaReceitaOrig = "(SELECT "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " OrigEst.dtAnoReferencia "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdUnidadeGestora "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdFonteRecurso "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel1 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel2 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel3 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel4 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel5 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel6 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel7 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.cdCategoriaNivel8 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , OrigEst.idNaturezaReceita "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " FROM LDOEstimativaReceita OrigEst "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.dtAnoReferencia = OrigEst.dtAnoReferencia "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 5"
                                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('E')) Orig "

                                glbSQL = "SELECT * "
                                glbSQL = glbSQL & " FROM QueryLDOEstimativaReceita" & vsNomeViewLDO & " Dest "
                                glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                                glbSQL = glbSQL & "    ON Alt.dtAnoReferencia = Dest.dtAnoReferencia AND Alt.nrVersao = Dest.nrVersao"
                                glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                                glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                                glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                                glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                                glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                                glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                                glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                                glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                                glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                                glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                    subExcluiViewsLDO(vsNomeViewLDO)
                                    Exit Function
                                End If

                                funConsisteDados = rs.EOF()

                                rs.Close()

                                If Not funConsisteDados Then
                                    subExcluiViewsLDO(vsNomeViewLDO)

                                    Exit Function
                                Else
                                    strExistsDefinicaoProjAtividadeOrig = "(SELECT "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " OrigEst.dtAnoReferencia "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdPrograma "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDestino "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdProjetoAtividade "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubProjetoSubAtividade "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdOrgao "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdUnidade "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDepartamento "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdFuncao "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubFuncao "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdEsfera "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " FROM LDODefinicaoProjAtividade OrigEst "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.dtAnoReferencia = OrigEst.dtAnoReferencia "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 5"
                                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('O','I')) Orig "


                                    glbSQL = "SELECT * "
                                    glbSQL = glbSQL & " FROM QueryLDODefinicaoProjAtividade" & vsNomeViewLDO & " Dest "
                                    glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                                    glbSQL = glbSQL & "    ON Alt.dtAnoReferencia = Dest.dtAnoReferencia AND Alt.nrVersao = Dest.nrVersao"
                                    glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                                    glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                                    glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                                    glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                                    glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                                    glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                                    glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                                    glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                                    glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                                    glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                                    glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                                    glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                                    glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                                    glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                                    glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                                    glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                                    glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                        subExcluiViewsLDO(vsNomeViewLDO)
                                        Exit Function
                                    End If

                                    funConsisteDados = rs.EOF()

                                    rs.Close()

                                    If Not funConsisteDados Then
                                        subExcluiViewsLDO(vsNomeViewLDO)

                                        Exit Function
                                    Else

                                        ' Final LDO pairing, definitions E against I.
                                        strExistsDefinicaoProjAtividadeOrig = "(SELECT "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " OrigEst.dtAnoReferencia "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdPrograma "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDestino "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdProjetoAtividade "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubProjetoSubAtividade "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdOrgao "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdUnidade "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdDepartamento "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdFuncao "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdSubFuncao "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , OrigEst.cdEsfera "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " , AltOrig.dtAlteracao dtAlteracaoOrigem "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " FROM LDODefinicaoProjAtividade OrigEst "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & " INNER JOIN PPAVersao AltOrig ON AltOrig.dtAnoReferencia = OrigEst.dtAnoReferencia "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND AltOrig.nrVersao = OrigEst.nrVersao "
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao = " & parnrVersao
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 5"
                                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('E')) Orig "

                                        glbSQL = "SELECT * "
                                        glbSQL = glbSQL & " FROM QueryLDODefinicaoProjAtividade" & vsNomeViewLDO & " Dest "
                                        glbSQL = glbSQL & " INNER JOIN PPAVersao Alt "
                                        glbSQL = glbSQL & "    ON Alt.dtAnoReferencia = Dest.dtAnoReferencia AND Alt.nrVersao = Dest.nrVersao"
                                        glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                                        glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                                        glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                                        glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                                        glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                                        glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                                        glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                                        glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                                        glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                                        glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                                        glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                                        glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                                        glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                                        glbSQL = glbSQL & "    AND Dest.nrVersao <> " & parnrVersao
                                        glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 5"
                                        glbSQL = glbSQL & "    AND Dest.idOperacao in ('I') "
                                        glbSQL = glbSQL & "    AND Alt.dtAlteracao > Orig.dtAlteracaoOrigem "
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then
                                            subExcluiViewsLDO(vsNomeViewLDO)
                                            Exit Function
                                        End If

                                        funConsisteDados = rs.EOF()

                                        rs.Close()

                                        If Not funConsisteDados Then
                                            subExcluiViewsLDO(vsNomeViewLDO)

                                            Exit Function
                                        Else

                                            ' Innermost success path: all four LDO view checks
                                            ' came back empty, so the views are dropped and
                                            ' funConsisteDados stays True.
                                            subExcluiViewsLDO(vsNomeViewLDO)

                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If


                End If


            ' Consistency branch, acting only for status 0 or 1200. The roles are reversed from
            ' the deletion branch: Orig now holds other versions' type-0 rows with operation A,
            ' and Dest the current version's type-0 rows with operation E.
            Case PRC_DADOS_CONSISTIR


                If parstatus = 0 Or parstatus = 1200 Then

                    ' Obtém a lista das versões que serão desconsideradas dos primeiros registros
                    strVersoesPPA = "SELECT PP.nrVersao FROM PPAVersao PP "
                    ' Correlates on OrigEst, the alias inside the Orig derived tables below. It
                    ' also drops every version whose reference year has a version 1 at status 0 or
                    ' 1200.
                    strVersoesPPA = strVersoesPPA & "  WHERE PP.cdChavePrimaria = OrigEst.cdChavePrimaria "
                    strVersoesPPA = strVersoesPPA & "    AND NOT PP.idStatusPPA in (1,3,1300,3200,3100)"
                    strVersoesPPA = strVersoesPPA & "    AND PP.nrVersao <> " & parnrVersao
                    ' Example: another version in a year whose version 1 is at status 1200 is
                    ' removed by this NOT EXISTS, even when its own status would otherwise
                    ' qualify.
                    strVersoesPPA = strVersoesPPA & "    AND ((NOT EXISTS(SELECT PPV.idStatusPPA FROM PPAVersao PPV "
                    strVersoesPPA = strVersoesPPA & "                     WHERE PPV.dtAnoReferencia = PP.dtAnoReferencia "
                    strVersoesPPA = strVersoesPPA & "    AND PPV.nrVersao = 1 AND PPV.idStatusPPA IN (0,1200))))" ' não está incluido

                    ' LDO version list for this branch. It has no version-1 filter and correlates
                    ' on OrigEst's reference year.
                    strVersoesLDO = "SELECT PPAVersao.nrVersao FROM PPAVersao "
                    strVersoesLDO = strVersoesLDO & "  WHERE PPAVersao.dtAnoReferencia = OrigEst.dtAnoReferencia "
                    strVersoesLDO = strVersoesLDO & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                    strVersoesLDO = strVersoesLDO & "    AND PPAVersao.nrVersao <> " & parnrVersao

                    '************************************************************************
                    'PPAEstimativaReceita
                    '************************************************************************
                    '** Não pode ter valor para o PPA e LDO na estimativa de receita
                    '** Não pode ter valor para o PPA e LDO na definição de proj atividade
                    '** Verifica se possui dados para aprovar
                    If glbModuloPPA Then ' SE EXISTIR PLANEJAMENTO
                        ' Retira as views do PPA
                        subExcluiViewsPPA(vsNomeViewPPA)

                        ' Views for this key and version. Only the definitions query below reads
                        ' them; the revenue query uses the base table.
                        vsNomeViewPPA = funCriaViewsPPA(parcdChavePrimaria, parnrVersao, 4, #12/30/1899#, enuBancoFinanceira.PPA, True)

                        ' Orig: rows of the listed other versions with idTipoRegistro 0,
                        ' idTipoDeducao 0 and operation A.
                        strExistsEstimativaReceitaOrig = "(SELECT * FROM PPAEstimativaReceita OrigEst "
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao in (" & strVersoesPPA & ")"
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 0"
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('A')) Orig "

                        '************************************************************************
                        'Obtém os registros existentes de PPAEstimativaReceita
                        '************************************************************************
                        glbSQL = "SELECT * FROM PPAEstimativaReceita AS Dest "
                        glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                        glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                        glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                        glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                        glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                        glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                        glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                        ' Dest is restricted to the current version, so any match means a current
                        ' E row shares its revenue line with an A row of another live version.
                        glbSQL = glbSQL & "    AND Dest.nrVersao = " & parnrVersao
                        glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                        glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                        glbSQL = glbSQL & "    AND Dest.idOperacao in ('E') "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                        ' An empty join means no such clash. This branch leaves parMsg at its
                        ' default for PPA conflicts.
                        funConsisteDados = rs.EOF()

                        rs.Close()

                        If Not funConsisteDados Then Exit Function

                        ' Same test for project/activity definitions, with Orig limited to A rows
                        ' of the listed versions.
                        strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM PPADefinicaoProjAtividade OrigEst "
                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.cdChavePrimaria = " & parcdChavePrimaria
                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao in (" & strVersoesPPA & ")"
                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 0"
                        strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('A')) Orig "

                        '************************************************************************
                        'Obtém os registros existentes de PPADefinicaoProjAtividade
                        '************************************************************************

                        glbSQL = "SELECT * FROM QueryPPADefinicaoProjAtividade" & vsNomeViewPPA & " AS Dest "
                        ' Dest is the view QueryPPADefinicaoProjAtividade plus the suffix,
                        ' filtered below to the current version's type-0 E rows.
                        glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                        glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                        glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                        glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                        glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                        glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                        glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                        glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                        glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                        glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                        glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                        glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                        glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                        glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                        glbSQL = glbSQL & "    AND Dest.nrVersao = " & parnrVersao
                        glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                        glbSQL = glbSQL & "    AND Dest.idOperacao in ('E') "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                        funConsisteDados = rs.EOF()

                        rs.Close()

                        ' On a conflict the views are dropped before returning False; on success
                        ' they are dropped just below, before the LDO checks.
                        If Not funConsisteDados Then
                            subExcluiViewsPPA(vsNomeViewPPA)

                            Exit Function
                        End If

                        subExcluiViewsPPA(vsNomeViewPPA)
                    End If

                    '* APROVAR - RegistrosLDO
                    If parDtAnoReferencia > A6_ZER_INTEGER Then

                        ' LDO revenue check for a positive year. Unlike the PPA checks, it reports
                        ' details, so the query adds version data and a formatted revenue nature.
                        strExistsEstimativaReceitaOrig = "(SELECT * FROM LDOEstimativaReceita OrigEst "
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.nrVersao in (" & strVersoesLDO & ")"
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoDeducao = 0 "
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idTipoRegistro = 0"
                        strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND OrigEst.idOperacao in ('A')) Orig "

                        '************************************************************************
                        'Obtém os registros existentes de PPAEstimativaReceita
                        '************************************************************************
                        glbSQL = "SELECT TVersao.nrVersao VersaoOrigem , TVersao.dsAlteracao , TVersao.idAlteraPPA , TVersao.idAlteraLDO, "
                        ' dsNaturezaReceita comes from the database function
                        ' funRetornacdNaturezaReceita in the database whose name starts with
                        ' glbPrefixoPPA. It is the first column of the error listing.
                        glbSQL = glbSQL & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaReceita(Dest.idNaturezaReceita) dsNaturezaReceita,"
                        glbSQL = glbSQL & " * FROM LDOEstimativaReceita AS Dest INNER JOIN " & strExistsEstimativaReceitaOrig
                        glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                        glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                        glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                        glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                        ' TVersao is a left join, so an Orig/Dest match still returns a row when
                        ' Orig's version has no LDO legal-basis number or has an excluded status.
                        ' VersaoOrigem is then NULL.
                        glbSQL = glbSQL & "  LEFT JOIN (SELECT CAST( PPAVersao.dsAlteracao as VARCHAR ( 200 ) ) As dsAlteracao,"
                        glbSQL = glbSQL & "             PPAVersao.dtAnoReferencia,PPAVersao.nrVersao,"
                        ' idAlteraPPA is 'S' when the version's cdChavePrimaria is non-zero, and
                        ' idAlteraLDO is 'S' when its dtAnoReferencia is non-zero.
                        glbSQL = glbSQL & "             case PPAVersao.cdChavePrimaria when 0 then 'N' else 'S' end As idAlteraPPA ,"
                        glbSQL = glbSQL & "             case PPAVersao.dtAnoReferencia when 0 then 'N' else 'S' end As idAlteraLDO"
                        glbSQL = glbSQL & "             FROM PPAVersao WHERE PPAVersao.nrFundamentoLegalLDO <> ''"
                        glbSQL = glbSQL & "             AND PPAVersao.idStatusPPA not in (1 , 3 , 1300 , 3200 , 3100)"
                        glbSQL = glbSQL & "             ) TVersao on Orig.dtAnoReferencia = TVersao.dtAnoReferencia AND"
                        glbSQL = glbSQL & "            Orig.nrVersao = TVersao.nrVersao and"
                        ' The version being reported must also differ from Dest's version.
                        glbSQL = glbSQL & "            TVersao.nrVersao <> Dest.nrVersao"

                        glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                        glbSQL = glbSQL & "    AND Dest.nrVersao = " & parnrVersao
                        glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                        glbSQL = glbSQL & "    AND Dest.idTipoDeducao = 0 "
                        glbSQL = glbSQL & "    AND Dest.idOperacao in ('E') "
                        ' The negated result equals zero when the recordset opened, so this block
                        ' runs only on success. On failure the function falls through with
                        ' funConsisteDados still True and skips the definitions check.
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs)) = 0 Then

                            ' Set before the rows are read, so a conflict yields False even when
                            ' no detailed message is built.
                            funConsisteDados = rs.EOF()


                            If Not rs.EOF Then
                                ' Details are written only when the first row has an origin
                                ' version. Otherwise the result is still False and parMsg keeps
                                ' its default text.
                                If Not IsNull(rs("VersaoOrigem").Value) Then
                                    ' Example: a non-zero key and a non-zero year give
                                    ' "(PPA/LDO).", a non-zero key with year zero gives "(PPA).",
                                    ' and any other combination gives "(LDO).".
                                    If rs("idAlteraPPA").Value = "S" And rs("idAlteraLDO").Value = "S" Then
                                        strNomeAlteracao = "(PPA/LDO)."

                                    ElseIf rs("idAlteraPPA").Value = "S" Then
                                        strNomeAlteracao = "(PPA)."
                                    Else
                                        strNomeAlteracao = "(LDO)."
                                    End If
                                    ' The header takes the current version number from the row's
                                    ' nrVersao and the other version from VersaoOrigem, both from
                                    ' the first row.
                                    strErro1 = "Existem registros que serão extintos na alteração legal " & rs("nrVersao").Value
                                    strErro1 = strErro1 & " que estão como alterando na alteração legal " & rs("VersaoOrigem").Value & " " & strNomeAlteracao
                                    strErro1 = strErro1 & " É necessário corrigir esses registros." & vbCr
                                    strErro1 = strErro1 & " Natureza da Receita    UG     FR" & vbCr
                                    ' Counter reset before listing. At most three conflicting rows
                                    ' are written, however many the query returned.
                                    bytContSemReferencia = A6_ZER_INTEGER

                                    ' Example: five conflicting rows give three listed rows. The
                                    ' loop also ends earlier at EOF when fewer rows exist.
                                    Do While Not rs.EOF And bytContSemReferencia < 3
                                        ' subImprimeCaracteres receives the length plus 7 and the
                                        ' length, so, given the same length both times, seven
                                        ' spaces follow the revenue nature. The management unit is
                                        ' followed by five.
                                        strErro1 = strErro1 & "    " & rs("dsNaturezaReceita").Value & subImprimeCaracteres(Len6(rs("dsNaturezaReceita").Value) + 7, Len6(rs("dsNaturezaReceita").Value))
                                        strErro1 = strErro1 & rs("cdUnidadeGestora").Value & subImprimeCaracteres(Len6(rs("cdUnidadeGestora").Value) + 5, Len6(rs("cdUnidadeGestora").Value))
                                        strErro1 = strErro1 & rs("cdFonteRecurso").Value

                                        bytContSemReferencia = bytContSemReferencia + 1

                                        rs.MoveNext()

                                    Loop
                                    ' parMsg is replaced only here, after the listing is complete.
                                    parMsg = strErro1
                                End If
                            End If
                            ' Closed whether or not the message was built, before the result
                            ' decides if the definitions check runs.
                            rs.Close()

                            ' The definitions check runs only when the revenue check found
                            ' nothing.
                            If funConsisteDados Then


                                '************************************************************************
                                'Obtém os registros existentes de PPADefinicaoProjAtividade
                                '************************************************************************
                                strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM LDODefinicaoProjAtividade OrigEst "
                                ' Orig for LDO definitions: rows of the listed versions with
                                ' idTipoRegistro 0 and operation A.
                                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE OrigEst.dtAnoReferencia = " & parDtAnoReferencia
                                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.nrVersao in (" & strVersoesLDO & ")"
                                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idTipoRegistro = 0"
                                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND OrigEst.idOperacao in ('A')) Orig "

                                '************************************************************************
                                'Obtém os registros existentes de PPADefinicaoProjAtividade
                                '************************************************************************
                                glbSQL = "SELECT TVersao.nrVersao VersaoOrigem,TVersao.dsAlteracao,TVersao.idAlteraPPA,TVersao.idAlteraLDO,"
                                ' Zero-pads codes for display. Unit 7 becomes '0007', and organ 3
                                ' with unit 12 becomes '0312'.
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(4 - LEN(Dest.cdUnidadeGestora))) + "
                                glbSQL = glbSQL & "  CAST(Dest.cdUnidadeGestora AS VARCHAR) AS VARCHAR(4))) AS UG ,"
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(2 - LEN(Dest.cdOrgao))) + CAST(Dest.cdOrgao AS VARCHAR) AS VARCHAR(2))) +"
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(2 - LEN(Dest.cdUnidade))) + CAST(Dest.cdUnidade AS VARCHAR) AS VARCHAR(2))) as Orgao ,"
                                ' Funcional joins function, subfunction and program with dots: 4,
                                ' 122 and 15 become '04.122.0015'.
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(2 - LEN(Dest.cdFuncao))) +"
                                glbSQL = glbSQL & " CAST(Dest.cdFuncao AS VARCHAR) AS VARCHAR(4))) + '.' +"
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(3 - LEN(Dest.cdSubFuncao))) +"
                                glbSQL = glbSQL & "  CAST(Dest.cdSubFuncao AS VARCHAR) AS VARCHAR(3))) + '.'  +"
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(4 - LEN(Dest.cdPrograma))) +"
                                glbSQL = glbSQL & "  CAST(Dest.cdPrograma AS VARCHAR) AS VARCHAR(4))) Funcional,"
                                ' ProjAtiv joins destination, padded project/activity and
                                ' sub-project: 2, 5 and 1 become '2.005.1'. The sub-project is
                                ' only trimmed, not padded.
                                glbSQL = glbSQL & " (CAST(Dest.cdDestino AS VARCHAR))  + '.' + "
                                glbSQL = glbSQL & " (CAST(REPLICATE(0,(3 - LEN(Dest.cdProjetoAtividade))) +"
                                glbSQL = glbSQL & "  CAST(Dest.cdProjetoAtividade AS VARCHAR) AS VARCHAR(3))) + '.'  +"
                                glbSQL = glbSQL & " LTRIM(CAST(Dest.cdSubProjetoSubAtividade AS VARCHAR)) ProjAtiv,"
                                ' The formatted columns come before Dest.*. The join keys and the
                                ' TVersao left join match those of the revenue query.
                                glbSQL = glbSQL & "  * FROM LDODefinicaoProjAtividade AS Dest INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                                glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                                glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                                glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                                glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                                glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                                glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                                glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                                glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                                glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                                glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                                glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                                glbSQL = glbSQL & "  LEFT JOIN (SELECT CAST( PPAVersao.dsAlteracao as VARCHAR ( 200 ) ) As dsAlteracao,"
                                glbSQL = glbSQL & "             PPAVersao.dtAnoReferencia,PPAVersao.nrVersao,"
                                glbSQL = glbSQL & "             case PPAVersao.cdChavePrimaria when 0 then 'N' else 'S' end As idAlteraPPA ,"
                                glbSQL = glbSQL & "             case PPAVersao.dtAnoReferencia when 0 then 'N' else 'S' end As idAlteraLDO"
                                glbSQL = glbSQL & "             FROM PPAVersao WHERE PPAVersao.nrFundamentoLegalLDO <> ''"
                                glbSQL = glbSQL & "             AND PPAVersao.idStatusPPA not in (1 , 3 , 1300 , 3200 , 3100)"
                                glbSQL = glbSQL & "             ) TVersao on Orig.dtAnoReferencia = TVersao.dtAnoReferencia AND"
                                glbSQL = glbSQL & "            Orig.nrVersao = TVersao.nrVersao and"
                                glbSQL = glbSQL & "            TVersao.nrVersao <> Dest.nrVersao"
                                glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                                glbSQL = glbSQL & "    AND Dest.nrVersao = " & parnrVersao
                                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                                glbSQL = glbSQL & "    AND Dest.idOperacao in ('E') "
                                ' Same success-path test as the revenue query; on failure the
                                ' function keeps True and ends the branch.
                                If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs)) = 0 Then

                                    funConsisteDados = rs.EOF()

                                    If Not rs.EOF Then
                                        If Not IsNull(rs("VersaoOrigem").Value) Then
                                            ' Label cleared before it is chosen again from this
                                            ' query's first row.
                                            strNomeAlteracao = ""
                                            If rs("idAlteraPPA").Value = "S" And rs("idAlteraLDO").Value = "S" Then
                                                strNomeAlteracao = "(PPA/LDO)."

                                            ElseIf rs("idAlteraPPA").Value = "S" Then
                                                strNomeAlteracao = "(PPA)."
                                            Else
                                                strNomeAlteracao = "(LDO)."
                                            End If
                                            strErro1 = "Existem registros que serão extintos na alteração legal " & rs("nrVersao").Value
                                            strErro1 = strErro1 & " que estão como alterando na alteração legal " & rs("VersaoOrigem").Value & " " & strNomeAlteracao
                                            strErro1 = strErro1 & " É necessário corrigir esses registros." & vbCr
                                            ' Column header of the definitions listing; each
                                            ' listed row below ends with a carriage return.
                                            strErro1 = strErro1 & "   UG  Orgão     Funcional    Proj/Ativ " & vbCr
                                            bytContSemReferencia = A6_ZER_INTEGER

                                            Do While Not rs.EOF And bytContSemReferencia < 3
                                                ' UG, organ and funcional are each followed by a
                                                ' fixed gap of five, three and seven spaces, given
                                                ' equal length values in both arguments.
                                                strErro1 = strErro1 & rs("UG").Value & subImprimeCaracteres(Len6(rs("UG").Value) + 5, Len6(rs("UG").Value))
                                                strErro1 = strErro1 & rs("Orgao").Value & subImprimeCaracteres(Len6(rs("Orgao").Value) + 3, Len6(rs("Orgao").Value))
                                                strErro1 = strErro1 & rs("Funcional").Value & subImprimeCaracteres(Len6(rs("Funcional").Value) + 7, Len6(rs("Funcional").Value))
                                                strErro1 = strErro1 & rs("ProjAtiv").Value & vbCr
                                                bytContSemReferencia = bytContSemReferencia + 1

                                                rs.MoveNext()

                                            Loop
                                            ' parMsg is replaced only when the first row had an
                                            ' origin version, as in the revenue check.
                                            parMsg = strErro1
                                        End If
                                    End If

                                    rs.Close()

                                    ' A conflict returns False with the detailed text in parMsg;
                                    ' otherwise the branch ends with True.
                                    If Not funConsisteDados Then Exit Function
                                End If
                            End If
                        End If
                    End If


                End If

            ' Pre-approval checks. When parnrVersao equals A6_UM_PPA, nothing runs and the result
            ' stays True.
            Case PRC_DADOS_CONSISTIR_APROVACAO
                If Not parnrVersao = A6_UM_PPA Then
                    If glbModuloPPA Then

                        ' With glbModuloPPA set, any row for version A6_UM_PPA of this key whose
                        ' status is not 1 stops the process with a message.
                        glbSQL = "SELECT * FROM PPAVersao Orig "
                        glbSQL = glbSQL & "  WHERE Orig.cdChavePrimaria = " & parcdChavePrimaria
                        glbSQL = glbSQL & "    AND Orig.nrVersao = " & A6_UM_PPA
                        glbSQL = glbSQL & "    AND Orig.idStatusPPA <> 1"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                        If Not rs.EOF Then
                            parMsg = "A versão inicial do PPA não está aprovada. O processo será cancelado!"
                        End If

                        ' True only when no such row exists; the message was set just above when
                        ' one does.
                        funConsisteDados = rs.EOF()

                        rs.Close()

                        If Not funConsisteDados Then Exit Function

                    End If
                    If glbModuloPPA Then

                        ' Reads the current version's idFundamentoLegal. A value of 1 ends the PPA
                        ' part here; any other value checks the other versions.
                        glbSQL = "SELECT Orig.idFundamentoLegal FROM PPAVersao Orig "
                        glbSQL = glbSQL & "  WHERE Orig.cdChavePrimaria = " & parcdChavePrimaria
                        glbSQL = glbSQL & "    AND Orig.nrVersao = " & parnrVersao

                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                        ' CShort converts the field for the Select. Both branches close the
                        ' recordset before anything else uses it.
                        Select Case CShort(rs("idFundamentoLegal").Value)
                            Case 1

                                rs.Close()

                            Case Else

                                rs.Close()

                                ' Looks for other versions of the key at status 0 whose
                                ' idFundamentoLegal is 1; a single such row is enough to cancel.
                                glbSQL = "SELECT * FROM PPAVersao Orig "
                                glbSQL = glbSQL & "  WHERE Orig.cdChavePrimaria = " & parcdChavePrimaria
                                glbSQL = glbSQL & "    AND Orig.nrVersao <> " & parnrVersao
                                glbSQL = glbSQL & "    AND Orig.idStatusPPA = 0"
                                glbSQL = glbSQL & "    AND Orig.idFundamentoLegal = 1"
                                ' With a reference year, a candidate counts if it has no reference
                                ' year, or if it has this year, a non-empty nrFundamentoLegalLDO,
                                ' and the year's version 1 is not at status 0.
                                If parDtAnoReferencia > A6_ZER_INTEGER Then
                                    glbSQL = glbSQL & "    AND ((Orig.dtAnoReferencia = " & parDtAnoReferencia & " AND orig.nrFundamentoLegalLDO <> '' "
                                    glbSQL = glbSQL & "    AND NOT EXISTS(SELECT idStatusPPA FROM PPAVERSAO "
                                    glbSQL = glbSQL & "                   WHERE dtAnoReferencia = " & parDtAnoReferencia
                                    glbSQL = glbSQL & "                   AND NRVERSAO = 1 AND idStatusPPA IN ( "
                                    glbSQL = glbSQL & "0))) OR ORIG.dtAnoReferencia = 0 ) "
                                Else

                                    ' Without a reference year, candidates with no year, or with a
                                    ' non-empty nrFundamentoLegalLDO, count.
                                    glbSQL = glbSQL & "    AND (Orig.dtanoreferencia = 0 OR Orig.nrFundamentoLegalLDO <> '' )"
                                End If
                                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs) Then Exit Function

                                If Not rs.EOF Then
                                    parMsg = "Existem DECRETOS do PPA ""Em Elaboração"". O processo será cancelado!"
                                End If

                                ' Any returned candidate makes the result False, with the PPA
                                ' message already in parMsg.
                                funConsisteDados = rs.EOF()

                                rs.Close()

                                If Not funConsisteDados Then Exit Function


                        End Select

                    End If

                    ' LDO approval check, run for a positive year even when glbModuloPPA is off.
                    ' The version is located by reference year instead of key.
                    If parDtAnoReferencia > A6_ZER_INTEGER Then


                        glbSQL = "SELECT Orig.idFundamentoLegal FROM PPAVersao Orig "
                        glbSQL = glbSQL & "  WHERE Orig.dtAnoReferencia = " & parDtAnoReferencia
                        glbSQL = glbSQL & "    AND Orig.nrVersao = " & parnrVersao

                        ' Runs only when the recordset opened. On failure the branch ends with the
                        ' result still True.
                        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs)) = 0 Then

                            Select Case CShort(rs("idFundamentoLegal").Value)
                                Case 1

                                    rs.Close()

                                Case Else

                                    rs.Close()

                                    ' Other versions of the year at status 0 with
                                    ' idFundamentoLegalLDO 1 block approval. The year is included
                                    ' in the message.
                                    glbSQL = "SELECT * FROM PPAVersao Orig "
                                    glbSQL = glbSQL & "  WHERE Orig.dtAnoReferencia = " & parDtAnoReferencia
                                    glbSQL = glbSQL & "    AND Orig.nrVersao <> " & parnrVersao
                                    glbSQL = glbSQL & "    AND Orig.idStatusPPA = 0"
                                    glbSQL = glbSQL & "    AND Orig.idFundamentoLegalLDO = 1"
                                    If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_SNAPSHOT, glbPlataforma, rs)) = 0 Then

                                        If Not rs.EOF Then
                                            parMsg = "Existem DECRETOS da LDO " & parDtAnoReferencia & " ""Em Elaboração"". O processo será cancelado!"
                                        End If

                                        funConsisteDados = rs.EOF()

                                        rs.Close()

                                        ' Last check of this branch; reaching the end leaves True.
                                        If Not funConsisteDados Then Exit Function


                                    End If

                            End Select

                        End If

                    End If

                End If
            ' Write branch. The result stays False until every UPDATE has run, so any failed
            ' statement returns False. The PPA updates run without testing glbModuloPPA.
            Case PRC_DADOS_APROVAR_ATUALIZAR

                funConsisteDados = False

                ' Orig here is every type-5 row of the current version with deduction type 0, with
                ' no operation filter.
                strExistsEstimativaReceitaOrig = "(SELECT * FROM PPAEstimativaReceita "
                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5) Orig"

                ' Correlates on Dest, the table being updated, so each row's own key selects the
                ' candidate versions.
                strVersoesPPA = "SELECT nrVersao FROM PPAVersao "
                strVersoesPPA = strVersoesPPA & "  WHERE PPAVersao.cdChavePrimaria = Dest.cdChavePrimaria "
                strVersoesPPA = strVersoesPPA & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                strVersoesPPA = strVersoesPPA & "    AND PPAVersao.nrVersao <> " & parnrVersao

                'Atualiza o campo de versao origem da estimativa de receita
                glbSQL = "UPDATE Dest  "
                ' Copies the current version number into nrVersaoOrigem of matching type-0 A or E
                ' rows in other live versions. Example: with current version 5 holding a type-5
                ' row for a revenue line, and version 2 holding the same line as A, that version-2
                ' row ends with nrVersaoOrigem 5.
                glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                glbSQL = glbSQL & "  FROM PPAEstimativaReceita Dest "
                glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                glbSQL = glbSQL & "       AND Orig.dtAnoExercicio = Dest.dtAnoExercicio "
                glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                ' Run through supCreateRecordset in update mode with no recordset argument; a
                ' failure leaves the result False.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                    Exit Function

                End If


                ' Definitions Orig: every type-5 row of the current version. It is reused by the
                ' three UPDATEs that follow.
                strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM PPADefinicaoProjAtividade "
                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5) Orig"

                strVersoesPPA = "SELECT nrVersao FROM PPAVersao "
                strVersoesPPA = strVersoesPPA & "  WHERE PPAVersao.cdChavePrimaria = Dest.cdChavePrimaria "
                strVersoesPPA = strVersoesPPA & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                strVersoesPPA = strVersoesPPA & "    AND PPAVersao.nrVersao <> " & parnrVersao

                'Atualiza o campo de versao origem da definicao de projeto atividade
                glbSQL = "UPDATE Dest  "
                ' Same stamping for definitions, matched on all definition codes, sphere and
                ' exercise year.
                glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                glbSQL = glbSQL & "  FROM PPADefinicaoProjAtividade Dest "
                glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtExercicio "
                glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                    Exit Function
                End If

                'Atualiza o campo de versao origem dos itens da definicao de projeto atividade
                glbSQL = "UPDATE Dest  "
                ' Items table stamped from the same Orig. Dest.dtAnoExercicio is matched against
                ' Orig.dtExercicio, and cdEsfera is not part of the join.
                glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                glbSQL = glbSQL & "  FROM PPADefinicaoProjAtividadeItens Dest "
                glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtAnoExercicio "
                glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                    Exit Function
                End If

                'Atualiza o campo de versao origem dos valores da definicao de projeto atividade
                glbSQL = "UPDATE Dest  "
                ' Value rows stamped with the same join as the items table.
                glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                glbSQL = glbSQL & "  FROM PPAValor Dest "
                glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                glbSQL = glbSQL & "    ON Orig.cdChavePrimaria = Dest.cdChavePrimaria "
                glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                glbSQL = glbSQL & "       AND Orig.dtExercicio = Dest.dtAnoExercicio "
                glbSQL = glbSQL & "  WHERE Dest.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesPPA & ")"
                glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                    Exit Function
                End If

                ' LDO stamping runs only for a positive reference year and follows the same
                ' four-table pattern, correlated on dtAnoReferencia.
                If parDtAnoReferencia > A6_ZER_INTEGER Then
                    strExistsEstimativaReceitaOrig = "(SELECT * FROM LDOEstimativaReceita "
                    strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                    strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND nrVersao = " & parnrVersao
                    strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoDeducao = 0 "
                    strExistsEstimativaReceitaOrig = strExistsEstimativaReceitaOrig & "    AND idTipoRegistro = 5) Orig"

                    strVersoesLDO = "SELECT nrVersao FROM PPAVersao "
                    strVersoesLDO = strVersoesLDO & "  WHERE PPAVersao.dtAnoReferencia = Dest.dtAnoReferencia "
                    strVersoesLDO = strVersoesLDO & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                    strVersoesLDO = strVersoesLDO & "    AND PPAVersao.nrVersao <> " & parnrVersao

                    'Atualiza o campo de versao origem da estimativa de receita
                    glbSQL = "UPDATE Dest  "
                    glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                    ' LDO revenue rows are matched on year, management unit, funding source and
                    ' revenue nature.
                    glbSQL = glbSQL & "  FROM LDOEstimativaReceita Dest "
                    glbSQL = glbSQL & "  INNER JOIN " & strExistsEstimativaReceitaOrig
                    glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                    glbSQL = glbSQL & "       AND Orig.cdUnidadeGestora = Dest.cdUnidadeGestora "
                    glbSQL = glbSQL & "       AND Orig.cdFonteRecurso = Dest.cdFonteRecurso "
                    glbSQL = glbSQL & "       AND Orig.idNaturezaReceita = Dest.idNaturezaReceita "
                    glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                    glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                    glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                    glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                        Exit Function
                    End If

                    strExistsDefinicaoProjAtividadeOrig = "(SELECT * FROM LDODefinicaoProjAtividade "
                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "  WHERE dtAnoReferencia = " & parDtAnoReferencia
                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND nrVersao = " & parnrVersao
                    strExistsDefinicaoProjAtividadeOrig = strExistsDefinicaoProjAtividadeOrig & "    AND idTipoRegistro = 5) Orig"

                    strVersoesLDO = "SELECT nrVersao FROM PPAVersao "
                    strVersoesLDO = strVersoesLDO & "  WHERE PPAVersao.dtAnoReferencia = Dest.dtAnoReferencia "
                    strVersoesLDO = strVersoesLDO & "    AND NOT PPAVersao.idStatusPPA in (1,3,1300,3200,3100)"
                    strVersoesLDO = strVersoesLDO & "    AND PPAVersao.nrVersao <> " & parnrVersao

                    'Atualiza o campo de versao origem da definicao de projeto atividade
                    glbSQL = "UPDATE Dest  "
                    glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                    ' LDO definitions are matched on all codes including sphere, without an
                    ' exercise-year column.
                    glbSQL = glbSQL & "  FROM LDODefinicaoProjAtividade Dest "
                    glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                    glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                    glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                    glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                    glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                    glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                    glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                    glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                    glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                    glbSQL = glbSQL & "       AND Orig.cdEsfera = Dest.cdEsfera "
                    glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                    glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                    glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                    glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                        Exit Function
                    End If

                    'Atualiza o campo de versao origem dos itens da definicao de projeto atividade
                    glbSQL = "UPDATE Dest  "
                    glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                    ' LDO items and values are matched without cdEsfera, like their PPA
                    ' counterparts.
                    glbSQL = glbSQL & "  FROM LDODefinicaoProjAtividadeItens Dest "
                    glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                    glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                    glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                    glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                    glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                    glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                    glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                    glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                    glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                    glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                    glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                    glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                    glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                        Exit Function
                    End If

                    'Atualiza o campo de versao origem dos valores da definicao de projeto atividade
                    glbSQL = "UPDATE Dest  "
                    glbSQL = glbSQL & "  SET Dest.nrVersaoOrigem = Orig.nrVersao "
                    glbSQL = glbSQL & "  FROM LDOValor Dest "
                    glbSQL = glbSQL & "  INNER JOIN " & strExistsDefinicaoProjAtividadeOrig
                    glbSQL = glbSQL & "    ON Orig.dtAnoReferencia = Dest.dtAnoReferencia "
                    glbSQL = glbSQL & "       AND Orig.cdPrograma = Dest.cdPrograma "
                    glbSQL = glbSQL & "       AND Orig.cdDestino = Dest.cdDestino "
                    glbSQL = glbSQL & "       AND Orig.cdProjetoAtividade = Dest.cdProjetoAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdSubProjetoSubAtividade = Dest.cdSubProjetoSubAtividade "
                    glbSQL = glbSQL & "       AND Orig.cdOrgao = Dest.cdOrgao "
                    glbSQL = glbSQL & "       AND Orig.cdUnidade = Dest.cdUnidade "
                    glbSQL = glbSQL & "       AND Orig.cdDepartamento = Dest.cdDepartamento "
                    glbSQL = glbSQL & "       AND Orig.cdFuncao = Dest.cdFuncao "
                    glbSQL = glbSQL & "       AND Orig.cdSubFuncao = Dest.cdSubFuncao "
                    glbSQL = glbSQL & "  WHERE Dest.dtAnoReferencia = " & parDtAnoReferencia
                    glbSQL = glbSQL & "    AND Dest.nrVersao in (" & strVersoesLDO & ")"
                    glbSQL = glbSQL & "    AND Dest.idTipoRegistro = 0"
                    glbSQL = glbSQL & "    AND Dest.idOperacao in ('A','E') "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.PK_UPDATE, glbPlataforma) Then
                        Exit Function
                    End If

                End If
                ' Reached only when every UPDATE reported success.
                funConsisteDados = True

            Case PRC_DADOS_CONSISTIR_MOVIMENTO
                ' The result is whatever funAlteracaoLegalPossuiDados returns for this version,
                ' and parMsg keeps its default text.
                funConsisteDados = funAlteracaoLegalPossuiDados(parnrVersao)

        End Select

    End Function
    ''' <summary>
    ''' Runs funConsisteDados and reacts to the result. On True it shows parMsg and returns. On
    ''' False it offers the detail view and, except for the consistency action, announces a
    ''' cancelled process. parMsg is ByRef, so the caller also receives any detailed error text.
    ''' </summary>
    Public Sub subConsisteDados(ByVal parcdChavePrimaria As Short, ByVal parnrVersao As Integer, ByVal parDtAnoReferencia As Short, ByVal parstatus As Short, ByVal parAcao As Short, ByRef parMsg As String)

        Dim flgExisteNaoConformidade As Boolean

        flgExisteNaoConformidade = False

        ' The Object result is negated, so it must hold a Boolean-convertible value.
        If Not funConsisteDados(parcdChavePrimaria, parnrVersao, parDtAnoReferencia, parstatus, parAcao, parMsg) Then
            flgExisteNaoConformidade = True

        Else
            ' The success path shows the message, which is the default text unless a branch set
            ' another.
            Call supSMsgBox(parMsg, vbExclamation)

            Exit Sub

        End If

        If flgExisteNaoConformidade Then

            ' On failure the specific parMsg text is not shown here; the user is only asked
            ' whether to open the detail view.
            If supFMsgBox("Existem não conformidades nos registros da Alteração Legal. Deseja visualizar os detalhes?", vbQuestion + vbYesNo, 0) = vbYes Then
                subMostrarDetalhes()

            End If

            ' Only PRC_DADOS_CONSISTIR failures skip the cancellation notice.
            If parAcao <> PRC_DADOS_CONSISTIR Then
                Call supSMsgBox("O processo foi cancelado.", vbExclamation)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows this same form instance as the detail window.
    ''' </summary>
    Private Sub subMostrarDetalhes()

        Me.Show(0, Nothing)


    End Sub

    Private Sub trgEstimativa_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgEstimativa.FetchToolTip
    End Sub

    ''' <summary>
    ''' Returns as many spaces as parTamanho exceeds parMenos, or an empty string when it does not
    ''' exceed it. Example: 12 and 5 give seven spaces, while 3 and 5 give nothing.
    ''' </summary>
    Private Function subImprimeCaracteres(ByVal parTamanho As Short, ByVal parMenos As Short) As String
        subImprimeCaracteres = ""

        If parTamanho > parMenos Then
            subImprimeCaracteres = Space(parTamanho - parMenos)
        End If

    End Function
End Class
