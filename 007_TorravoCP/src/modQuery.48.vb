' Rebuilds database views so that local object names in the CP, movement and TC databases read
' from tables in the PPA database, whose name is built from glbPrefixoPPA. Each function follows
' the same order: check SYSOBJECTS for a real user table with the target name and rename it to a
' BKP copy, drop any old view, then send a CREATE VIEW assembled in glbSQL. Every statement goes
' through supCreateRecordset with shared globals (glbSQL, glbSnapShot, the database handles). Each
' function starts at False, jumps to its exit label on the first failed required step, and returns
' True only after all steps succeed.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' Does nothing unless the PPAContaCorrente view exists in the PPA database; in that case the
    ''' If is skipped and the function still returns True.
    ''' </summary>
    Public Function funCriaViewContaCorrente()
        funCriaViewContaCorrente = False

        If fugExisteView("PPAContaCorrente", glbDataBasePAODBC) Then
            ' XTYPE 'U' matches only user tables, so a non-empty snapshot means ContaCorrente is
            ' still a table rather than a view.
            glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'ContaCorrente' AND XTYPE = 'U'"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapShot, glbPlataforma) Then GoTo funCriaViewContaCorrenteExit

            If Not glbSnapShot.EOF Then
                ' The snapshot is closed on both branches before glbSnapShot is reused by the next
                ' statement.
                glbSnapShot.Close()
                'Converte a Tabela em View
                glbSQL = "SP_RENAME 'ContaCorrente', 'ContaCorrenteBKP'"
                ' The rename frees the name ContaCorrente for the view while keeping the table's
                ' data under ContaCorrenteBKP; if it fails, the function returns False and nothing
                ' is dropped.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewContaCorrenteExit
            Else
                glbSnapShot.Close()
            End If

            ' The return values of these drops are ignored, so a view that does not yet exist does
            ' not stop the rebuild.
            supCreateRecordset("DROP VIEW ContaCorrente", 128, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma)
            supCreateRecordset("DROP VIEW QueryContaCorrente", 128, glbDatabaseMvto, glbDatabaseMvtoODBC, dbExecuteSQL, glbPlataforma)

            ' OCORRENCIA keeps only accounts with an occurrence where idSituacao = 0 dated in or
            ' before the movement year. VIGENCIA takes the single latest plan vigency with a
            ' reference year up to that year; with glbDtMovimento in 2023 and vigencies for 2021
            ' and 2024, it picks 2021. The year and glbExercicio are written into the view text as
            ' literals, so the view must be rebuilt when either changes.
            glbSQL = "CREATE VIEW ContaCorrente AS "
            glbSQL = glbSQL & "SELECT ContaCorrente.* "
            glbSQL = glbSQL & " FROM (SELECT UG.cdContaContabil,MAX(UG.dtAlteracao) dtVigencia"
            glbSQL = glbSQL & "         FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia UG"
            glbSQL = glbSQL & "        WHERE Year(UG.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "          AND idSituacao = 0"
            glbSQL = glbSQL & "     GROUP BY UG.cdContaContabil) OCORRENCIA"
            glbSQL = glbSQL & String.Format(" INNER JOIN {0}PPA.dbo.PPAPlanoConta PPAPlanoConta", glbPrefixoPPA)
            glbSQL = glbSQL & "    ON PPAPlanoConta.cdContaContabil = OCORRENCIA.cdContaContabil "
            glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 UG.idPlanoContaVigencia"
            glbSQL = glbSQL & "               FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia UG"
            glbSQL = glbSQL & "              WHERE Year(UG.dtReferencia) <= " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "           ORDER BY dtReferencia DESC) VIGENCIA"
            glbSQL = glbSQL & "    ON PPAPlanoConta.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"
            glbSQL = glbSQL & String.Format(" INNER JOIN {0}PPA.dbo.FC_PPAContaCorrente({1}) ContaCorrente", glbPrefixoPPA, glbExercicio)
            glbSQL = glbSQL & "     ON PPAPlanoConta.cdContaContabil = ContaCorrente.cdContaContabil "
            ' If this fails, the table has already been renamed and the old views dropped, so
            ' ContaCorrente is absent from the CP database until a later call succeeds.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewContaCorrenteExit

            ' The same query as the ContaCorrente view, but created in the movement database, so
            ' any change to one must be repeated here.
            glbSQL = "CREATE VIEW QueryContaCorrente AS "
            glbSQL = glbSQL & "SELECT ContaCorrente.* "
            glbSQL = glbSQL & " FROM (SELECT UG.cdContaContabil, MAX(UG.dtAlteracao) dtVigencia"
            glbSQL = glbSQL & "         FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia UG"
            glbSQL = glbSQL & "        WHERE Year(UG.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "          AND idSituacao = 0"
            glbSQL = glbSQL & "     GROUP BY UG.cdContaContabil) OCORRENCIA"
            glbSQL = glbSQL & String.Format(" INNER JOIN {0}PPA.dbo.PPAPlanoConta PPAPlanoConta", glbPrefixoPPA)
            glbSQL = glbSQL & "     ON PPAPlanoConta.cdContaContabil = OCORRENCIA.cdContaContabil "
            glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 UG.idPlanoContaVigencia "
            glbSQL = glbSQL & "               FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia UG"
            glbSQL = glbSQL & "              WHERE Year(UG.dtReferencia) <= " & Year(VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & "           ORDER BY dtReferencia DESC) VIGENCIA"
            glbSQL = glbSQL & "    ON PPAPlanoConta.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"
            glbSQL = glbSQL & String.Format(" INNER JOIN {0}PPA.dbo.FC_PPAContaCorrente({1}) ContaCorrente", glbPrefixoPPA, glbExercicio)
            glbSQL = glbSQL & "     ON PPAPlanoConta.cdContaContabil = ContaCorrente.cdContaContabil "
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewContaCorrenteExit
        End If

        funCriaViewContaCorrente = True

' Reached by GoTo on failure, which skips the True assignment and leaves False as the result.
funCriaViewContaCorrenteExit:
    End Function

    ''' <summary>
    ''' Uses the same rename, drop and create order as funCriaViewContaCorrente, without the PPA
    ''' existence check, and builds a plain pass-through view of PPAFormularioCheque.
    ''' </summary>
    Private Function funCriaViewFormularioCheque()
        funCriaViewFormularioCheque = False

        glbSQL = "SELECT TOP 1 1 FROM SYSOBJECTS WHERE NAME = 'FormularioCheque' AND XTYPE = 'U'"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, dbOpenSnapShot, glbPlataforma) Then GoTo funCriaViewFormularioChequeExit

        If Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            'Converte a Tabela em View
            glbSQL = "SP_RENAME 'FormularioCheque', 'FormularioChequeBKP'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewFormularioChequeExit
        Else
            glbSnapShot.Close()
        End If

        supCreateRecordset("DROP VIEW FormularioCheque", 128, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma)

        glbSQL = "CREATE VIEW FormularioCheque AS "
        glbSQL = glbSQL & "SELECT * "
        glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPAFormularioCheque"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewFormularioChequeExit

        funCriaViewFormularioCheque = True

funCriaViewFormularioChequeExit:
    End Function

    ''' <summary>
    ''' All three state views are always dropped first, then recreated in the TC database. For
    ''' example, with glbUFPrefeitura = "RJ" the RJ branch builds the real view, and the PR and SC
    ''' views are recreated with the year 9999 filter. Any other value gets only the three filtered
    ''' views. There is no table-to-view rename here.
    ''' </summary>
    Private Function funCriaViewElencoPadrao()
        funCriaViewElencoPadrao = False

        supCreateRecordset("DROP VIEW PR_ElencoPadraoTC", 128, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma)
        supCreateRecordset("DROP VIEW RJ_ElencoPadrao", 128, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma)
        supCreateRecordset("DROP VIEW SC_ElencoPadrao", 128, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma)

        If glbUFPrefeitura = "PR" Then
            glbSQL = "CREATE VIEW PR_ElencoPadraoTC AS "
            glbSQL = glbSQL & "SELECT dtAnoMovimento, cdElencoPadraoTC, dsElencoPadraoTC"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAElencoPadraoTC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        ElseIf glbUFPrefeitura = "RJ" Then
            glbSQL = " CREATE VIEW RJ_ElencoPadrao AS "
            glbSQL = glbSQL & "SELECT dtAnoMovimento, cdElencoPadraoTC, dsElencoPadraoTC, dsNivelContabil, idUltimoNivel"
            glbSQL = glbSQL & String.Format(" FROM {0}PPA.dbo.PPAElencoPadraoTC", glbPrefixoPPA)
            glbSQL = glbSQL & " WHERE dtAnoMovimento = "
            ' Picks the latest dtAnoMovimento not after glbExercicio; with rows for 2019 and 2022
            ' and an exercise of 2021, the view shows the 2019 rows.
            glbSQL = glbSQL & String.Format(" (SELECT MAX(dtAnoMovimento) FROM {0}PPA.dbo.PPAElencoPadraoTC WHERE dtAnoMovimento <= {1})", glbPrefixoPPA, glbExercicio)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        ElseIf glbUFPrefeitura = "SC" Then
            glbSQL = "CREATE VIEW SC_ElencoPadrao AS "
            glbSQL = glbSQL & "SELECT cdElencoPadraoTC, dsElencoPadraoTC, dsNivelContabil, idUltimoNivel"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAElencoPadraoTC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        End If

        ' Has the same columns as the PR branch, so queries against PR_ElencoPadraoTC still
        ' compile when the municipality is from another state. They return only rows stored under
        ' year 9999.
        If glbUFPrefeitura <> "PR" Then
            glbSQL = "CREATE VIEW PR_ElencoPadraoTC AS "
            glbSQL = glbSQL & "SELECT dtAnoMovimento, cdElencoPadraoTC, dsElencoPadraoTC"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAElencoPadraoTC WHERE dtAnoMovimento = 9999"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        End If

        If glbUFPrefeitura <> "RJ" Then
            glbSQL = "CREATE VIEW RJ_ElencoPadrao AS "
            glbSQL = glbSQL & "SELECT cdElencoPadraoTC, dsElencoPadraoTC, dsNivelContabil, idUltimoNivel"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAElencoPadraoTC WHERE dtAnoMovimento = 9999"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        End If

        ' Has the same columns as the SC branch above.
        If glbUFPrefeitura <> "SC" Then
            glbSQL = "CREATE VIEW SC_ElencoPadrao AS "
            glbSQL = glbSQL & "SELECT cdElencoPadraoTC, dsElencoPadraoTC, dsNivelContabil, idUltimoNivel"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAElencoPadraoTC WHERE dtAnoMovimento = 9999"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbExecuteSQL, glbPlataforma) Then GoTo funCriaViewElencoPadraoTCExit
        End If

        funCriaViewElencoPadrao = True

' Exit label shared by every failed create; the function then returns False even if some views
' were already recreated.
funCriaViewElencoPadraoTCExit:
    End Function

End Module
