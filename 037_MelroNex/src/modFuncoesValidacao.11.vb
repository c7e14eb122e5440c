Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUINF
Imports SULibrary.modSUExceptionHandler
Imports MelroNex.CP.modConstantesGerais
Imports Torravo.CP
Imports Torravo.CP.modConstantesGerais
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Partial Module modFuncoesValidacao

    Public Sub subCriaViewLDODefinicaoProjAtividadeItens(parcdPPA As Integer,
                                                         parDtAnoReferencia As Short,
                                                         parnrVersao As Integer, parinPosicaoDados As enuPosicaoDados, pardtInicioPPA As Short, paridStatusPPA As Short,
                                                         parnmView As String, parDtReferencia As Date, parinBancoDados As enuBancoFinanceira, parTodasAprovadas As Boolean)

        '---------------------------------------------------------------------------------------'
        ' INTERVENIENTE: BANCO DE DADOS PPA                                                     '
        ' FUNÇÃO : Criar view para nova Definição da Estrutura Administrativa CONSIDERANDO     '
        '          TODOS OS REGISTROS CONSOLIDADOS                                              '
        '          a. Seleciona registros que serão gravados nas tabelas REL e FONTE            '
        ' OBS. A consolidação compara a versão aberta desejada com todas as demais versões     '
        '---------------------------------------------------------------------------------------'

        '01.CRIA QUERY EXCLUSIVA                                                                '
        '------------------------
        'PARÂMETROS
        '----------
        'PPA              : Número de identificação do PPA
        'nrVersao         : Número da versão que está sendo verificada
        'parinPosicaoDados: Parâmetro de posição de dados:
        '                   2. Financeiro = Todos os dados aprovados
        '                      (filtra pela última versão APROVADA) e (filtra todos os dados online)
        '                   3. Revisão PPA com referência = Controle de Versão    
        '                      (filtra pela Versão desejada) e (filtra todos os dados online) 
        'parTodasAprovadas: Verifica se considera apenas a última APROVADA ou todas APROVADAS
        '----------------------------------------------------------------------------------------------'

        'IMPORTANTE: Na obtenção da Unidade Gestora para a Classificação Institucional, 
        'para versões iguais a 1 (primeira), é obtida do Programa e para as demais é obtida do 
        'Cadastro de Órgão/Unidade(em função da data de alteração do cadastro) na primeira ocorrência
        '(Utilizado quando o Órgão/Unidade é utilizado sem versão = 0)

        '---------------------------------------------------------------------------------------'

        If pardtInicioPPA <= 2009 Then
            ' The assignment discards whatever a previous call left in glbSQL. The view name gets
            ' parnmView appended, and CREATE VIEW fails if a view with that name already exists.
            glbSQL = "CREATE VIEW QueryLDODefinicaoProjAtividadeItens" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.*, "

            ' Plans starting in 2009 or earlier take the managing unit straight from the item, for
            ' every data position.
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdUnidadeGestora AS cdUGClassificacaoInstitucional "

            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.cdChavePrimaria = " & parcdPPA & " "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividadeItens.nrVersao = "

            ' In this branch Financeiro always reads version 1, PPAComCVFinanceiro the highest
            ' version of this PPA with idStatusPPA = 1, and every other position reads
            ' parnrVersao.
            If parinPosicaoDados = enuPosicaoDados.Financeiro Then
                glbSQL = glbSQL & " 1 "

            ElseIf parinPosicaoDados = enuPosicaoDados.PPAComCVFinanceiro Then
                ' If no version of the PPA has idStatusPPA = 1, MAX yields NULL, the comparison is
                ' never true and the view is empty.
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                glbSQL = glbSQL & parnrVersao
            End If

        Else
            glbSQL = "CREATE VIEW QueryLDODefinicaoProjAtividadeItens" & parnmView & " AS "

            ' 1.2. Cria SELECT com campos FIXOS da Tabela LDODefinicaoProjAtividadeItens ---------------------------------------'
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.*, "

            ' 1.3. a. OBTÉM Unidade Gestora para os PPAs onde inicia em 2010 -------------------------------------------------'

            If parinPosicaoDados = enuPosicaoDados.Financeiro Then
                ' Financeiro uses the unit stored on the item; the other positions resolve it from
                ' the órgão/unidade registry as of a cutoff date.
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdUnidadeGestora AS cdUGClassificacaoInstitucional "

            Else
                ' The lookup returns -1 only when the registry row exists but cdUnidadeGestora is
                ' NULL; when no row matches, the column is NULL. More than one row with the same
                ' latest dtAlteracao for an órgão/unidade/departamento makes the scalar subquery
                ' fail when the view is read.
                glbSQL = glbSQL & "(SELECT coalesce(cdUnidadeGestora, -1) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "

                ' cdChavePrimaria = 0 selects the registry rows kept without a version, as
                ' described in the header note.
                glbSQL = glbSQL & "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdOrgao "

                glbSQL = glbSQL & "AND PPAOU1.cdUnidade = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdUnidade "

                glbSQL = glbSQL & "AND PPAOU1.cdDepartamento = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdDepartamento "

                glbSQL = glbSQL & "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "

                glbSQL = glbSQL & "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdOrgao "

                glbSQL = glbSQL & "AND PPAOU2.cdUnidade = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdUnidade "

                glbSQL = glbSQL & "AND PPAOU2.cdDepartamento = "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdDepartamento "

                glbSQL = glbSQL & "AND PPAOU2.dtAlteracao <= "

                If parinPosicaoDados = enuPosicaoDados.PPAComCVFinanceiro Then

                    ' The cutoff date is the later of parDtReferencia and the version's
                    ' dtAlteracao, where a version date earlier than January 1 of the reference
                    ' year is first raised to that January 1. So a version changed in the previous
                    ' year never moves the cutoff before the reference year starts.
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "
                    ' If the reference year has no such version row, DataAlt is empty, the cutoff
                    ' is NULL and no registry row qualifies.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "

                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                    ' The version is the one whose dtAlteracao equals the latest dtAlteracao among
                    ' that year's versions in the statuses from funRetornaInStatus. Two versions
                    ' with that same timestamp make this subquery return several rows and the
                    ' query fails.
                    glbSQL = glbSQL & "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL = glbSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL = glbSQL & "WHERE dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "

                    glbSQL = glbSQL & "AND dtAnoReferencia=" & parDtAnoReferencia & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL = glbSQL & ") DataAlt )"
                Else
                    ' Other positions do not use parDtReferencia; only the date of version
                    ' parnrVersao, raised to January 1 of the reference year, limits the registry
                    ' lookup.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & parDtAnoReferencia & "' THEN '01/01/" & parDtAnoReferencia & "' ELSE dtAlteracao END  FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia = " & parDtAnoReferencia & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
                End If

                ' A registry change dated in a year after the item's exercise year is never used,
                ' even when it falls before the cutoff.
                glbSQL = glbSQL & "AND YEAR(PPAOU2.dtAlteracao) <= " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.dtAnoExercicio)) AS cdUGClassificacaoInstitucional "
            End If

            ' 1.3. b. CUIDADO para não duplicar registros: Já existe DATA na LDODPAI
            '        c. Utiliza subSELECT vindo do banco PPA para obter data ÚLTIMA ALTERAÇÃO 
            glbSQL = glbSQL & "FROM ( SELECT DPAI.dtAnoReferencia, "
            ' For a revision outside EmElaboracao, EmCorrecao and AbertaSuporte, the date comes
            ' from the item's matching row in version parnrVersao. When that subquery yields NULL,
            ' it falls back to the latest version date in the group. The subquery must return at
            ' most one row.
            If parinPosicaoDados = enuPosicaoDados.Revisao And Not paridStatusPPA = enuStatusVersao.EmElaboracao And Not paridStatusPPA = enuStatusVersao.EmCorrecao And Not paridStatusPPA = enuStatusPPA.AbertaSuporte Then
                glbSQL = glbSQL & "COALESCE ("

                glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens LDODPAISS INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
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
                glbSQL = glbSQL & "AND LDODPAISS.idTipoRegistro = " & enuTipoRegistro.AdcNovo & ")"
                glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL = glbSQL & "AND LDODPAISS.idTipoRegistro = " & enuTipoRegistro.Original & ")) "
                glbSQL = glbSQL & "AND LDODPAISS.dtAnoReferencia = " & parDtAnoReferencia & " "
                glbSQL = glbSQL & "AND LDODPAISS.nrVersao = " & parnrVersao & ") "
                glbSQL = glbSQL & ", MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL = glbSQL & "DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL = glbSQL & "DPAI.dtAnoExercicio "

            '1.4. Faz SELECT nas tabelas LDODefinicaoProjAtividadeItens e PPAVersao para obter DATA da última alteração e a VERSÃO '
            ' FIXO: Com a inserção do teste para considerar APENAS a versão escolhida, mesmo com irregularidades !!!           '
            ' PROGRAM   : cdOrgao, cdUnidade, cdDepartamento, cdPrograma, cdDestino                                             '
            ' ATIVIDADE : cdProjetoAtividade, cdSubProjetoSubAtividade, cdFuncao, cdSubFuncao, dtAnoExercicio                   '
            '-------------------------------------------------------------------------------------------------------------------'
            '1.4.a. Sofreu AGRUPAMENTO !
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens DPAI INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "

            ' FONTE reduces each item to one row per key with the latest version date among the
            ' versions funPosicaoDadosLDO lets through.
            glbSQL = glbSQL & "ON DPAI.dtAnoReferencia = PPAV.dtAnoReferencia "
            glbSQL = glbSQL & "AND DPAI.nrVersao = PPAV.nrVersao "
            ' The condition ends with AND, so the text from funPosicaoDadosLDO must begin with a
            ' predicate and carry no leading AND/WHERE.
            glbSQL = glbSQL & "WHERE DPAI.dtAnoReferencia = " & parDtAnoReferencia & " AND "

            '1.4.b. Faz TESTE para todos os dados consolidados, considerar dados de TODAS as versões                            '
            glbSQL = glbSQL & funPosicaoDadosLDO(parDtAnoReferencia, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)

            ' This grouping key must stay identical to the join columns below. A column grouped
            ' but not joined multiplies rows, and a column joined but not grouped drops them.
            glbSQL = glbSQL & "GROUP BY DPAI.dtAnoReferencia, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, "
            glbSQL = glbSQL & "DPAI.cdPrograma, DPAI.cdDestino, "
            glbSQL = glbSQL & "DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, "
            glbSQL = glbSQL & "DPAI.cdFuncao, DPAI.cdSubFuncao, "
            glbSQL = glbSQL & "DPAI.dtAnoExercicio) "

            ' 1.5. Faz LIGAÇÃO entre o SELECT acima com a tabela PPAVersao para obter o cdPPA ------------------'
            '*****************************************************************************************************'
            glbSQL = glbSQL & "FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens "

            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.dtAnoReferencia = FONTE.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdOrgao = FONTE.cdOrgao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdUnidade = FONTE.cdUnidade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdDepartamento = FONTE.cdDepartamento "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdPrograma = FONTE.cdPrograma "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdDestino = FONTE.cdDestino "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdFuncao = FONTE.cdFuncao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.cdSubFuncao = FONTE.cdSubFuncao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.dtAnoExercicio = FONTE.dtAnoExercicio "

            glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao "

            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.dtAnoReferencia = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAnoReferencia "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens.nrVersao = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            ' Joining back on the version's dtAlteracao picks the row of the version FONTE chose.
            ' If two versions of the same year share that dtAlteracao, the item appears once per
            ' such version, which is the duplication the earlier warning refers to.
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "

            '1.7. Faz TESTE para todos os dados consolidados, considerar dados de apenas uma versão, a desejada. '
            ' IMPORTANTE: Para a versão DESEJADA (Aberta), incluir TODOS os registros alterados ou incluidos na   '
            '            versão FINANCEIRO, ou seja, utilizando a dtAlteracao, campo que recebe valor do SERVIDOR '
            '            verificar quais estão acima da ultima versão consolidada ( status 1020) e incluir. Isto  '
            '            é aceitável uma vez que a FINANCEIRO sempre trabalha oficialmente com os dados da ultima '
            '         versão consolidada sendo os dados do ano corrente sempre posterior a última versão aprovada'

            glbSQL = glbSQL & funPosicaoDadosCondicaoLDO(VB6Support.DoubleToDate6(parDtAnoReferencia), parnrVersao, paridStatusPPA, parinPosicaoDados, glbPrefixoPPA & "PPA.dbo.LDODefinicaoProjAtividadeItens")

        End If
        ' MOVIMENTACAO runs the statement on the movement database; any other value runs it on the
        ' PA database.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.MOVIMENTACAO, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
