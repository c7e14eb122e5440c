' Builds and runs the SQL for a per-caller view of plan value rows, and provides a helper that
' renders a version/date predicate for PPA rows. For plans starting in 2009 or earlier the view
' reads PPAValor; for later plans it reads LDOValor, with each row positioned at one version date.
' subCriaViewLDOValor assembles the whole CREATE VIEW text in the shared glbSQL string and gets
' the positioning clauses from funPosicaoDadosLDO, funPosicaoDadosCondicaoLDO and
' funRetornaInStatus. It then passes that string to supExecutaSQL. Every table name carries the
' glbPrefixoPPA prefix, so the catalog queried is whatever that constant names.
Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Partial Module modFuncoesValidacao

    ''' <summary>
    ''' The view is named QueryLDOValor followed by parnmView, so each suffix yields its own view.
    ''' CREATE VIEW on a name that already exists fails in SQL Server, so callers must pass an
    ''' unused suffix or drop the earlier view first.
    ''' </summary>
    Public Sub subCriaViewLDOValor(ByVal parcdPPA As Integer _
                , ByVal parDtAnoReferencia As Short _
                , ByVal parnrVersao As Integer _
                , ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados _
                , ByVal pardtInicioPPA As Short _
                , ByVal paridStatusPPA As Short _
                , ByVal parnmView As String _
                , ByVal parDtReferencia As Date _
                , ByVal parinBancoDados As enuBancoFinanceira _
                , ByVal parTodasAprovadas As Boolean _
                )

        ' Plans starting in 2009 or earlier read PPAValor by plan key, with no per-item date
        ' resolution. Later plans go through the LDO tables in the Else branch.
        If pardtInicioPPA <= 2009 Then

            glbSQL = "CREATE VIEW QueryLDOValor" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAValor.*, "
            glbSQL = glbSQL & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAValor.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAValor "
            glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAValor.cdChavePrimaria = " & parcdPPA & " "

            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAValor.nrVersao = "
            ' Base always reads version 1, and DtReferencia reads the highest nrVersao of this
            ' plan key with idStatusPPA = 1. Every other position reads parnrVersao as passed. For
            ' example, with versions 1 to 3 where only 1 and 2 have status 1, DtReferencia selects
            ' version 2.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Base Then
                '05/10/2011 alterado para pegar a versão onde o plano foi registrado
                glbSQL &= " 1 "

            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.DtReferencia Then
                '05/10/2011 alterado para pegar a versão onde o plano foi registrado
                glbSQL = glbSQL & "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"

            Else
                glbSQL = glbSQL & parnrVersao
            End If
        Else
            ' Newer plans are filtered by reference year instead of plan key. LDOValor rows are
            ' kept only when their version date matches the per-item date computed in the FONTE
            ' derived table below.
            glbSQL = "CREATE VIEW QueryLDOValor" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.*, "
            ' In Base position the unit code comes from the value row itself. In every other
            ' position it is looked up in the organisational history held in PPAOrgaoUnidade.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Base Then
                glbSQL = glbSQL & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            Else
                ' This correlated scalar subquery takes the PPAOrgaoUnidade row with
                ' cdChavePrimaria 0 that matches the row's cdOrgao, cdUnidade and cdDepartamento.
                ' It uses the latest dtAlteracao not after a cutoff date and not in a year past
                ' the row's dtAnoExercicio. A found row with a null cdUnidadeGestora yields -1,
                ' while no matching row leaves the column NULL.
                glbSQL = glbSQL & "(SELECT coalesce(cdUnidadeGestora, -1) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "
                glbSQL = glbSQL & "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdOrgao "
                glbSQL = glbSQL & "AND PPAOU1.cdUnidade = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdUnidade "
                glbSQL = glbSQL & "AND PPAOU1.cdDepartamento = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdDepartamento "
                glbSQL = glbSQL & "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "
                glbSQL = glbSQL & "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdOrgao "
                glbSQL = glbSQL & "AND PPAOU2.cdUnidade = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdUnidade "
                glbSQL = glbSQL & "AND PPAOU2.cdDepartamento = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdDepartamento "


                ' The cutoff is built below. Its CASE raises any version date earlier than 1
                ' January of the reference year to that day, so the organisational structure is
                ' never read as of a moment before the year starts.
                glbSQL &= "AND PPAOU2.dtAlteracao <= "
                ' DtReferencia uses the later of parDtReferencia and the clamped date of the
                ' year's most recent version with a status from funRetornaInStatus. Example:
                ' reference year 2015 with the latest such version dated 20 Nov 2014, which is
                ' clamped to 01/01/2015. A parDtReferencia of 10 Mar 2015 then gives that date as
                ' the cutoff, while 5 Jan 2014 would leave 01/01/2015.
                If parinPosicaoDados = Torravo.CP.enuPosicaoDados.DtReferencia Then
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VBLibrary.VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VBLibrary.VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                    glbSQL = glbSQL & "(SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL = glbSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    ' The nested subqueries find the nrVersao whose dtAlteracao equals the maximum
                    ' among that year's versions with an allowed status. As a scalar subquery it
                    ' must return a single row, so only one such version may carry that maximum
                    ' date.
                    glbSQL = glbSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL = glbSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "

                    glbSQL &= ") DataAlt )"
                Else
                    ' Non-Base positions other than DtReferencia take as the cutoff the clamped
                    ' date of version parnrVersao of the reference year, and parDtReferencia is
                    ' not used.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END  FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
                End If


                ' The year guard keeps changes dated after the row's exercise year out of the
                ' lookup. For a row with dtAnoExercicio 2016 and a cutoff of 10 Mar 2017, a change
                ' dated Feb 2017 is skipped.
                glbSQL = glbSQL & "AND YEAR(PPAOU2.dtAlteracao) <= " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.dtAnoExercicio)) AS cdUGClassificacaoInstitucional "

            End If
            ' FONTE reduces the item definitions to one row per item key, carrying the version
            ' date that the value rows must match. The key runs from the reference year through
            ' cdSubFuncao and the exercise year.
            glbSQL = glbSQL & "FROM ( SELECT DPAI.dtAnoReferencia, "

            ' In UltimaAtualizacao position, when the plan status is none of Colocado, Elaborando
            ' or PARCIALMENTECOLOCADO, the item's date found in version parnrVersao takes
            ' precedence. Otherwise the group's latest version date is used.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacao And paridStatusPPA <> Torravo.CP.enuStatusPlano.Colocado And paridStatusPPA <> Torravo.CP.enuStatusPlano.Elaborando And paridStatusPPA <> Torravo.CP.enuStatusPlano.PARCIALMENTECOLOCADO Then
                'Pegar a ultima alteração em serviços somente caso a versão analisada não for a da versão nos.
                glbSQL = glbSQL & "COALESCE ("
                ' This correlated subquery is used as a scalar, so it must yield at most one
                ' dtAlteracao per item key. When it finds nothing, COALESCE falls back to
                ' MAX(PPAV.dtAlteracao) for the group. It accepts record type 5 from other
                ' versions and record type 0 from parnrVersao.
                glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens LDODPAISS INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL = glbSQL & "ON LDODPAISS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDODPAISS.nrVersao = PPAVSS.nrVersao "
                glbSQL = glbSQL & "WHERE LDODPAISS.dtAnoReferencia = DPAI.dtAnoReferencia "
                glbSQL = glbSQL & "AND LDODPAISS.cdOrgao = DPAI.cdOrgao "
                glbSQL = glbSQL & "AND LDODPAISS.cdUnidade = DPAI.cdUnidade "
                glbSQL = glbSQL & "AND LDODPAISS.cdDepartamento = DPAI.cdDepartamento "
                glbSQL = glbSQL & "AND LDODPAISS.cdPrograma = DPAI.cdPrograma "
                glbSQL = glbSQL & "AND LDODPAISS.cdDestino = DPAI.cdDestino "
                glbSQL = glbSQL & "AND LDODPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade "
                glbSQL = glbSQL & "AND LDODPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & "AND LDODPAISS.cdFuncao = DPAI.cdFuncao "
                glbSQL = glbSQL & "AND LDODPAISS.cdSubFuncao = DPAI.cdSubFuncao "
                glbSQL = glbSQL & "AND LDODPAISS.dtAnoExercicio = DPAI.dtAnoExercicio "
                glbSQL = glbSQL & "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL = glbSQL & "AND LDODPAISS.idTipoRegistro = " & 5 & ")"
                glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL = glbSQL & "AND LDODPAISS.idTipoRegistro = " & 0 & ")) "
                glbSQL = glbSQL & "AND LDODPAISS.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND LDODPAISS.nrVersao = " & parnrVersao & ") , "
                glbSQL = glbSQL & "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL = glbSQL & "DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL = glbSQL & "DPAI.dtAnoExercicio "
            ' Joining items to PPAVersao on year and version attaches to each item row the date of
            ' the version that holds it. MAX then reduces these dates per group.
            glbSQL = glbSQL & "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens DPAI INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
            glbSQL = glbSQL & "ON DPAI.dtAnoReferencia = PPAV.dtAnoReferencia "
            glbSQL = glbSQL & "AND DPAI.nrVersao = PPAV.nrVersao "
            glbSQL = glbSQL & "WHERE DPAI.dtAnoReferencia = " & parDtAnoReferencia & " AND "
            ' funPosicaoDadosLDO supplies the rest of the WHERE predicate, limiting which versions
            ' take part according to position mode and status. Nothing is inserted before GROUP
            ' BY, so its text must end in a space or closing parenthesis.
            glbSQL = glbSQL & funPosicaoDadosLDO(parDtAnoReferencia, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)
            glbSQL = glbSQL & "GROUP BY DPAI.dtAnoReferencia, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, "
            glbSQL = glbSQL & "DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, "
            glbSQL = glbSQL & "DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL = glbSQL & "DPAI.dtAnoExercicio) "
            ' Each LDOValor row is matched to its FONTE group on all eleven key columns.
            glbSQL = glbSQL & "FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor "
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.dtAnoReferencia = FONTE.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdOrgao = FONTE.cdOrgao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdUnidade = FONTE.cdUnidade "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdDepartamento = FONTE.cdDepartamento "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdPrograma = FONTE.cdPrograma "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdDestino = FONTE.cdDestino "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdFuncao = FONTE.cdFuncao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.cdSubFuncao = FONTE.cdSubFuncao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.dtAnoExercicio = FONTE.dtAnoExercicio "
            ' The second join ties the value row to its own version and keeps it only when that
            ' version's dtAlteracao equals the group's chosen date. As a result, each item
            ' contributes values from the version dated at that moment.
            glbSQL = glbSQL & "INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            glbSQL = glbSQL & "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.dtAnoReferencia = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor.nrVersao = " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            glbSQL = glbSQL & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "
            ' The reference year passes through DoubleToDate6 before being handed over.
            ' funPosicaoDadosCondicaoLDO appends the final filter on the LDOValor rows, addressed
            ' by the fully qualified table name given as its last argument.
            glbSQL = glbSQL & funPosicaoDadosCondicaoLDO(VBLibrary.VB6Support.DoubleToDate6(parDtAnoReferencia), parnrVersao, paridStatusPPA, parinPosicaoDados, Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.LDOValor")
        End If

        ' glbSQL is overwritten on every call, so its text is only meaningful until the next
        ' builder runs. Mvto sends the statement through glbDatabaseMvtoODBC, and any other value
        ' through glbDataBasePAODBC.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.Mvto, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, Torravo.CP.modConstantesGerais.glbDataBasePAODBC))
    End Sub

    ''' <summary>
    ''' Returns a boolean SQL fragment on the alias PPAV that positions rows at a version date of
    ''' plan parcdPPA, so the caller's query must expose PPAVersao as PPAV. The prefix chosen first
    ''' opens parentheses that the tail chosen at the end closes, so both must come from the same
    ''' mode.
    ''' </summary>
    Private Function funPosicaoDadosPPA(ByVal parcdPPA As Integer _
                , ByVal parnrVersao As Integer _
                , ByVal paridStatusPPA As Short _
                , ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados _
                , ByVal parTodasAprovadas As Boolean _
                ) As String

        funPosicaoDadosPPA = ""
        ' The status list is computed once and reused in the DtReferencia subquery and in the
        ' closing filters.
        Dim strInStatus As String = funRetornaInStatus(parTodasAprovadas)

        ' Base and UltimaVersao require an exact date match. The other three listed modes accept
        ' any version dated up to the target, opening two parentheses that the tail closes.
        If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Base Or parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaVersao Then

            funPosicaoDadosPPA &= "PPAV.dtAlteracao = "

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacao Or parinPosicaoDados = Torravo.CP.enuPosicaoDados.DtReferencia Or parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacaoApurado Then

            funPosicaoDadosPPA = funPosicaoDadosPPA & "((PPAV.dtAlteracao <= "

        End If

        funPosicaoDadosPPA = funPosicaoDadosPPA & "(SELECT dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
        funPosicaoDadosPPA = funPosicaoDadosPPA & "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
        funPosicaoDadosPPA = funPosicaoDadosPPA & "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
        ' Base targets version 1 and UltimaVersao targets parnrVersao. The remaining modes pick
        ' the version with the latest date under a status filter.
        If parinPosicaoDados = Torravo.CP.enuPosicaoDados.Base Then

            '05/10/2011 alterado para pegar a versão onde o plano foi registrado
            funPosicaoDadosPPA &= "1 "

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaVersao Then

            funPosicaoDadosPPA &= parnrVersao

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.DtReferencia Then

            '05/10/2011 alterado para pegar a versão onde o plano foi registrado
            funPosicaoDadosPPA = funPosicaoDadosPPA & "(SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            ' DtReferencia picks the nrVersao whose dtAlteracao is the latest among this plan's
            ' versions with a status from strInStatus. Key and status are repeated outside, so a
            ' version of another plan sharing that date is not chosen.
            funPosicaoDadosPPA = funPosicaoDadosPPA & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            funPosicaoDadosPPA = funPosicaoDadosPPA & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & strInStatus & ") "
            funPosicaoDadosPPA = funPosicaoDadosPPA & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & strInStatus & ") "

        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacao Or parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacaoApurado Then
            'ALTERADO PARA RECUPERAR EM UMA DATA ESPECIFICA EM 08/05/2013
            'MULTIPLAS VERSOES NA DATA BASE

            funPosicaoDadosPPA = funPosicaoDadosPPA & "(SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            funPosicaoDadosPPA = funPosicaoDadosPPA & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
            ' For the two UltimaAtualizacao modes only Colocado, PARCIALMENTECOLOCADO and
            ' Elaborando versions count.
            funPosicaoDadosPPA = funPosicaoDadosPPA & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in (" & Torravo.CP.enuStatusPlano.Colocado & "," & Torravo.CP.enuStatusPlano.PARCIALMENTECOLOCADO & "," & Torravo.CP.enuStatusPlano.Elaborando & ") "

            ' When the plan's own status is one of those three, both levels are pinned to
            ' parnrVersao, so the date becomes that version's dtAlteracao. Example: version 2 is
            ' Colocado dated 1 Mar and version 3 is Elaborando dated 5 Mar. With parnrVersao 2 and
            ' status Colocado the target is 1 Mar, while a status outside the three gives 5 Mar.
            If paridStatusPPA = Torravo.CP.enuStatusPlano.Colocado Or paridStatusPPA = Torravo.CP.enuStatusPlano.PARCIALMENTECOLOCADO Or paridStatusPPA = Torravo.CP.enuStatusPlano.Elaborando Then
                'COM ESTE INCLUIDO PERDE O PONTO DE MOVIMENTAÇÃO TODOS OS DIAS
                funPosicaoDadosPPA = funPosicaoDadosPPA & "AND nrVersao = " & parnrVersao
            End If

            ' This parenthesis closes the MAX subquery. The one after the repeated filter closes
            ' the nrVersao subquery, and the one after the If block closes the outer dtAlteracao
            ' subquery.
            funPosicaoDadosPPA = funPosicaoDadosPPA & ") "

            funPosicaoDadosPPA = funPosicaoDadosPPA & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in (" & Torravo.CP.enuStatusPlano.Colocado & "," & Torravo.CP.enuStatusPlano.PARCIALMENTECOLOCADO & "," & Torravo.CP.enuStatusPlano.Elaborando & ")"

            If paridStatusPPA = Torravo.CP.enuStatusPlano.Colocado Or paridStatusPPA = Torravo.CP.enuStatusPlano.PARCIALMENTECOLOCADO Or paridStatusPPA = Torravo.CP.enuStatusPlano.Elaborando Then
                'COM ESTE INCLUIDO PERDE O PONTO DE MOVIMENTAÇÃO TODOS OS DIAS
                funPosicaoDadosPPA = funPosicaoDadosPPA & "AND nrVersao = " & parnrVersao
            End If

            funPosicaoDadosPPA = funPosicaoDadosPPA & ") "

        End If

        funPosicaoDadosPPA = funPosicaoDadosPPA & ")"
        If parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacao Then
            ' Rows from other versions dated up to the target must carry an allowed status. Every
            ' row of version parnrVersao passes regardless of date or status; for parnrVersao 4,
            ' version 4 is always included.
            funPosicaoDadosPPA = funPosicaoDadosPPA & "AND PPAV.idStatusPPA in " & strInStatus & " AND PPAV.nrVersao <> " & parnrVersao & ") OR  PPAV.nrVersao= " & parnrVersao & ")"
        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.UltimaAtualizacaoApurado Then
            ' UltimaAtualizacaoApurado keeps the same date and status filter but leaves version
            ' parnrVersao out entirely.
            funPosicaoDadosPPA = funPosicaoDadosPPA & "AND PPAV.idStatusPPA in " & strInStatus & " AND PPAV.nrVersao <> " & parnrVersao & "))"
        ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.DtReferencia Then
            ' DtReferencia adds only the status filter. Base and UltimaVersao get no tail because
            ' their equality predicate is already complete.
            funPosicaoDadosPPA = funPosicaoDadosPPA & "AND PPAV.idStatusPPA in " & strInStatus & ")) "
        End If

    End Function

End Module
