' Builds a set of database views over the PPA and LDO planning tables, each named with an
' operation ID generated per call. funCriaViewsPPA and funCriaViewsLDO read the plan's start year
' and version status through the shared glbSQL and glbSnapShot globals. They then call eight view
' builders in a fixed order and return the operation ID so the caller can reach the views.
' subCriaViewPPAPrograma is one of those builders: it assembles the CREATE VIEW text in glbSQL and
' runs it on the movement or PA database, depending on the bank selected.
Imports Torravo.CP
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports Torravo.CP.modConstantesGerais

Partial Module modFuncoesValidacao

    '*** Rotina....: funCriaViewsPPA
    '*** Objetivo..: Criar as visões denormalizadas (queries) para tratarem dados  da tabela
    Public Function funCriaViewsPPA(ByVal parcdPPA As Integer, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, Optional ByVal parDtReferencia As Date = #12/29/1899#, Optional ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPPA, Optional ByVal parTodasAprovadas As Boolean = False, Optional parIDOperacao As String = "") As String

        ' Becomes the suffix of every view name created in this call and is also the function's
        ' return value.
        Dim vinIDOperacao As String
        Dim vinDTPPA As Short
        Dim vinIdStatusPPA As Short
        Dim vdtReferencia As Date

        ' Joins the user code padded to three digits, the current date and time, and the absolute
        ' tick count. The tick count adds a component finer than the timestamp's seconds.
        vinIDOperacao = VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0) & CStr(VB6Methods.Abs6(GetTickCount))

        ' Start year of the plan; subCriaViewPPAPrograma compares it with 2009 to choose how its
        ' view is built.
        glbSQL = "SELECT dtInicioPPA FROM PPA WHERE cdChavePrimaria=" & parcdPPA

        ' If a query fails, the function returns before any view is created, so the caller
        ' receives no operation ID.
        If Not supCreateRecordset(glbSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        ' With no matching PPA row the start year stays 0, which sends the program view down its
        ' year-2009-or-earlier branch.
        If Not glbSnapShot.EOF Then
            vinDTPPA = glbSnapShot("dtInicioPPA").Value
        End If
        glbSnapShot.Close()

        ' The status of the requested version is read the same way; a missing row leaves it at 0.
        glbSQL = "SELECT idStatusPPA FROM PPAVersao WHERE cdChavePrimaria=" & parcdPPA & " AND nrVersao = " & parnrVersao
        If Not supCreateRecordset(glbSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            vinIdStatusPPA = glbSnapShot("idStatusPPA").Value
        End If
        glbSnapShot.Close()

        ' The optional default #12/29/1899# is below this threshold, so an omitted reference date
        ' is replaced by today.
        If parDtReferencia >= #12/30/1899# Then
            vdtReferencia = parDtReferencia
        Else
            vdtReferencia = Today
        End If

        ' Every builder receives the same operation ID as its view-name suffix; only the
        ' project/activity items builder also receives the caller's parIDOperacao.
        subCriaViewPPAEstimativaReceita(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, parinBancoDados, parTodasAprovadas)
        subCriaViewPPADefinicaoProjAtividade(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewPPADefinicaoProjAtividadeItens(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas, parIDOperacao)
        subCriaViewPPAValor(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewPPAPrograma(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewPPAIndicadores(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewPPAProjetoAtividade(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewPPAOrgaoUnidade(parcdPPA, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, vdtReferencia, parinBancoDados, parTodasAprovadas)
        ' The caller needs this ID to address the views just created.
        funCriaViewsPPA = vinIDOperacao

    End Function

    '*** Rotina....: funCriaViewsLDO
    '*** Objetivo..: Criar as visões denormalizadas (queries) para tratarem dados  da tabela
    Public Function funCriaViewsLDO(ByVal parDtAnoReferencia As Short, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, Optional ByVal parDtReferencia As Date = #12/29/1899#, Optional ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoPPA, Optional ByVal parTodasAprovadas As Boolean = False) As String

        ' Stays 0 when no plan covers the requested year.
        Dim vincdPPA As Short
        Dim vinIDOperacao As String
        Dim vinDTPPA As Short
        Dim vinIdStatusPPA As Short

        vinIDOperacao = VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0) & CStr(VB6Methods.Abs6(GetTickCount))

        ' Falls back to the requested year itself when the query below finds no PPA row.
        vinDTPPA = parDtAnoReferencia

        ' Picks the plan whose start and end years bracket the reference year; if several match,
        ' only the first row read is used.
        glbSQL = "SELECT cdChavePrimaria, dtInicioPPA FROM PPA WHERE dtInicioPPA <=" & parDtAnoReferencia & " AND dtFinalPPA >=" & parDtAnoReferencia
        If Not supCreateRecordset(glbSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            vincdPPA = glbSnapShot("cdChavePrimaria").Value
            vinDTPPA = glbSnapShot("dtInicioPPA").Value
        End If
        glbSnapShot.Close()

        ' The version status is looked up by reference year and version number, not by the plan
        ' key found above.
        glbSQL = "SELECT idStatusPPA FROM PPAVersao WHERE dtAnoReferencia = " & parDtAnoReferencia & " AND nrVersao = " & parnrVersao
        If Not supCreateRecordset(glbSQL, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            vinIdStatusPPA = glbSnapShot("idStatusPPA").Value
        End If
        glbSnapShot.Close()

        ' Unlike funCriaViewsPPA, this function passes parDtReferencia on as given, including the
        ' default #12/29/1899# when the caller omits it.
        subCriaViewLDOEstimativaReceita(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, parinBancoDados, parTodasAprovadas)
        subCriaViewLDODefinicaoProjAtividade(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDODefinicaoProjAtividadeItens(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDOValor(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIdStatusPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDOPrograma(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDOIndicadores(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDOProjetoAtividade(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        subCriaViewLDOOrgaoUnidade(vincdPPA, parDtAnoReferencia, parnrVersao, parinPosicaoDados, vinDTPPA, vinIDOperacao, parDtReferencia, parinBancoDados, parTodasAprovadas)
        funCriaViewsLDO = vinIDOperacao

    End Function


    '*** Rotina....: subCriaViewPPAPrograma
    '*** Finalidade: Criação das visões denormalizadas para trabalhar com os dados da tabela PPA.dbo.PPAPrograma
    Public Sub subCriaViewPPAPrograma(ByVal parcdPPA As Integer, _
                                      ByVal parnrVersao As Integer, _
                                      ByVal parinPosicaoDados As Torravo.CP.enuPosicaoDados, _
                                      ByVal pardtInicioPPA As Short,
                                      ByVal parnmView As String, _
                                      ByVal parDtReferencia As Date, _
                                      ByVal parinBancoDados As GARMETIX.Financeira.Dominio.enuBancoFinanceira, _
                                      ByVal parTodasAprovadas As Boolean)

        ' Holds the version row that sets the latest-change cutoff; it is opened and closed only
        ' in the enuUltimaAlteracao path.
        Dim voRstVersao As DAORecordset
        ' Holds the SQL text that finds that version number.
        Dim vidtUltimaAlterPrograma As String

        vidtUltimaAlterPrograma = ""

        ' Plans starting in 2009 or earlier are read straight from PPAPrograma by plan key and
        ' version. Later plans are rebuilt from rows kept under key 0 and version 0, taking each
        ' program's latest change up to a cutoff date.
        If pardtInicioPPA <= 2009 Then

            'Pega a última versão do PPA
            glbSQL = "CREATE VIEW QueryPPAPrograma" & parnmView & " AS "

            glbSQL &= "SELECT * FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma "
            glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdChavePrimaria = " & parcdPPA & " "

            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.nrVersao = "
            ' enuPosicaoAtual fixes version 1. enuUltimaAlteracao takes the highest version of
            ' this plan with idStatusPPA 1. Any other position uses parnrVersao.
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuPosicaoAtual Then
                glbSQL &= " 1 "
            ElseIf parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuUltimaAlteracao Then
                glbSQL &= "(SELECT MAX(" & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                glbSQL &= parnrVersao
            End If
        Else
            'Para PPA com status de proposta, considerar apenas os dados da última alteração da versão e não da versão ativa, ja que é possível ter alterações
            'feitas na proposta antes de fazer a primeira importação do PPAE

            glbSQL = "CREATE VIEW QueryPPAPrograma" & parnmView & " AS "
            glbSQL &= "SELECT " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.* "
            ' The inner query FONTE yields one row per cdPrograma with its latest dtAlteracao not
            ' after the cutoff. The outer join then pulls the full PPAPrograma row carrying that
            ' date.
            glbSQL &= "FROM ( SELECT MAX (PR.dtAlteracao) dtAlteracao, PR.cdPrograma "
            glbSQL &= "FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma PR "
            ' Only rows stored under key 0 and version 0 feed this view, whatever parcdPPA is; the
            ' plan key only selects the cutoff version below.
            glbSQL &= "WHERE PR.cdChavePrimaria = 0 AND PR.nrVersao=0 "
            glbSQL &= "AND PR.dtAlteracao <= "

            'Para PPA com status de proposta, considerar apenas os dados da última alteração da versão e não da versão ativa, ja que é possível ter alterações
            'feitas na proposta antes de fazer a primeira importação do PPAE
            If parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuUltimaAlteracao Then

                ' Finds the version number whose dtAlteracao equals the newest change date among
                ' this plan's versions with a status in funRetornaInStatus(parTodasAprovadas).
                vidtUltimaAlterPrograma = "SELECT nrVersao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                vidtUltimaAlterPrograma &= "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao "
                vidtUltimaAlterPrograma &= "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                vidtUltimaAlterPrograma &= "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas)

                ' For the SIAFI bank the lookup runs on the movement database, otherwise on the PA
                ' database, matching where the view is created at the end.
                If parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoSIAFI Then
                    If Not supCreateRecordset(vidtUltimaAlterPrograma, 0, Nothing, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma, voRstVersao) Then
                        Exit Sub
                    End If

                Else
                    If Not supCreateRecordset(vidtUltimaAlterPrograma, 0, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma, voRstVersao) Then
                        Exit Sub
                    End If

                End If

                ' With no qualifying version, or when the reference date is 1 January, the cutoff
                ' is the reference date as adjusted by funSQLAjustaData.
                If voRstVersao.EOF Or (Day(parDtReferencia) = 1 And Month(parDtReferencia) = 1) Then 'Entrou aqui qdo é carga de 1 de janeiro e ainda não existiu uma versão do PPAe
                    glbSQL &= funSQLAjustaData(parDtReferencia)

                Else
                    ' The cutoff is the later of the reference date and the version's adjusted
                    ' change date, with the reference date written as a month/day/year string. For
                    ' example, a reference of 06/15/2013 against an adjusted date of 12/31/2013
                    ' gives 12/31/2013.
                    glbSQL &= "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' Change dates before 1 January of the start year move to that day: a start of
                    ' 2010 and a change on 11/05/2009 gives 01/01/2010. A change dated in a year
                    ' before dtAnoVigencia moves to 31 December of dtAnoVigencia: 03/10/2012 with
                    ' vigência 2013 gives 12/31/2013.
                    glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                    'Atribuição para movimentações da versão do último dia do ano de vigência
                    glbSQL &= " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                    glbSQL &= " END AS dtAlteracao FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    ' Reads nrVersao from the first row of the lookup, so the cutoff depends on
                    ' that single version.
                    glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & voRstVersao("nrVersao").Value
                    glbSQL &= ") DataAlt )"
                End If
                ' Closed here because this is the only path that opened it.
                voRstVersao.Close()
            Else

                ' Outside the latest-change position, the cutoff is the same adjusted change date.
                ' It is taken from version 1 for enuPosicaoAtual or from parnrVersao otherwise,
                ' with no comparison to the reference date.
                glbSQL &= "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "
                'Atribuição para movimentações da versão do último dia do ano de vigência
                glbSQL &= " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "
                glbSQL &= " END FROM " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & CInt(If(parinPosicaoDados = Torravo.CP.enuPosicaoDados.enuPosicaoAtual, 1, parnrVersao)) & ") "

            End If

            ' Grouping by program reduces the history to one date per cdPrograma before the join.
            glbSQL &= "GROUP BY PR.cdPrograma) FONTE INNER JOIN " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma "
            glbSQL &= "ON " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.dtAlteracao = FONTE.dtAlteracao "
            glbSQL &= "AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdPrograma = FONTE.cdPrograma "
            ' The outer filter repeats key 0 and version 0, so the join only matches rows from the
            ' same set the dates were taken from.
            glbSQL &= "WHERE " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.cdChavePrimaria = 0 AND " & Torravo.CP.modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPrograma.nrVersao=0 "
        End If

        ' Executes the finished CREATE VIEW on the movement database for SIAFI and on the PA
        ' database otherwise. CREATE VIEW fails if a view of this name already exists, so the
        ' operation ID suffix must differ from earlier calls.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoSIAFI, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, Torravo.CP.modConstantesGerais.glbDataBasePAODBC))

    End Sub


End Module
