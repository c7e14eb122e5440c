Imports System.Data.Odbc
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Partial Module modFuncoesValidacao

    ' Criada para preencher informações da UG Classificadora baseada em Procedimento
    ' de Desdobramentos da Classificação de Despesas
    Public Sub subCriaViewPPADefinicaoProjAtividade(ByVal parcdPPA As Integer, ByVal parnrVersao As Integer, ByVal parinPosicaoDados As enuPosicaoDados, _
        ByVal pardtInicioPPA As Short, ByVal paridStatusPPA As Short, ByVal parnmView As String, ByVal parDtReferencia As Date, ByVal parinBancoDados As enuBancoFinanceira, _
        ByVal parTodasAprovadas As Boolean)
        'Ocorrência-29834 - 17/08/2018 - Vai ficar grande daqui para frente por conta das outras ocorrencias na Procedure.

        If pardtInicioPPA <= 2009 Then
            ' A partir de 01/01/2010 foi implantado o modelo de qualificação da Unidade com base no Órgão, Unidade e Departamento.
            ' Até o ano de 2009 a tabela PPAOrgaoUnidade era baseada em Órgão e Unidade.
            ' Por isso foi criada a coluna cdDepartamento na Definição do Projeto/Atividade e na Dotação, sendo que até 2009 esta coluna possui o 
            ' valor -1, representado o “Geral” do Departamento.

            glbSQL = "CREATE VIEW QueryPPADefinicaoProjAtividade" & parnmView & " AS "
            ' Until 2009 the classifying unit is the row's own cdUnidadeGestora, since the
            ' organization table had no department level.
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.*, "
            glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidadeGestora AS cdUGClassificacaoInstitucional "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade "
            glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdChavePrimaria = " & parcdPPA & " "
            ' The version number is appended here, and the branches below supply the right-hand
            ' side of this comparison.
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.nrVersao = "
            ' Ocorrência-27106 - 06/01/2017
            If parinPosicaoDados = enuPosicaoDados.PosicaoLegIni Then
                ' 'Leg. Inicial' is always version 1.
                glbSQL = glbSQL & " 1 "
            ElseIf parinPosicaoDados = enuPosicaoDados.PosicaoReferencia Then
                ' 'Referência' uses the highest version with idStatusPPA = 1. If none exists, MAX
                ' is NULL and the view returns no rows.
                glbSQL = glbSQL & "(SELECT MAX(" & glbPrefixoPPA & "PPA.dbo.PPAversao.nrVersao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.idStatusPPA = 1)"
            Else
                glbSQL = glbSQL & parnrVersao
            End If
        Else
            glbSQL = "CREATE VIEW QueryPPADefinicaoProjAtividade" & parnmView & " AS "
            glbSQL = glbSQL & "SELECT " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.*, "

            ' A partir de 01/01/2010 a tabela PPAOrgaoUnidade passou a ser baseada em Órgão, Unidade (nível superior) e Departamento (nível inferior).
            ' A UG Classificadora passa ser baseada no Departamento.
            ' Considerando a Situação de Dados "Leg. Inicial" - onde a Unidade já é qualificada com o Departamento:

            If parinPosicaoDados = enuPosicaoDados.PosicaoLegIni Then

                ' In 'Leg. Inicial' the unit already carries the department, so no lookup is
                ' needed.
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidadeGestora AS cdUGClassificacaoInstitucional "

            Else

                ' Para outras Situações de Dados em que a Unidade não é qualificada com o Departamento - devido regras do modelo de visualização de 
                ' Situações de Dados -, deve-se buscar o Departamento e definir a UG Classificadora baseando-se no Procedimento de Desdobramento
                ' da Classificação da Despesa.

                glbSQL = glbSQL & "(SELECT coalesce(cdUnidadeGestora, -1) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU1 "
                ' cdChavePrimaria = 0 selects the organization table rows not tied to a specific
                ' plan. COALESCE gives -1 only when a matched row has a null cdUnidadeGestora.
                ' When no row matches, the subquery yields NULL.
                glbSQL = glbSQL & "WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & "AND PPAOU1.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & "AND PPAOU1.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdDepartamento "
                glbSQL = glbSQL & "AND PPAOU1.dtAlteracao = (SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAOrgaoUnidade PPAOU2 "
                glbSQL = glbSQL & "WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdOrgao "
                glbSQL = glbSQL & "AND PPAOU2.cdUnidade = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidade "
                glbSQL = glbSQL & "AND PPAOU2.cdDepartamento = " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdDepartamento "

                ' Ocorrência-20882
                ' Inclusão para levar em consideração os períodos de vigência do Departamento fazendo com que os desdobramentos ocorram 
                ' respeitando o ano de validade do Departamento.
                glbSQL = glbSQL & "AND PPAOU2.dtAlteracao <= "

                ' Ocorrência-12835
                ' A query de desdobramento foi alterada para buscar os dados da ug classificadora respeitando a posição de dados selecionada na opção 
                ' Seleção/Cenário da Situação de Dados para que quando a posição de dados for 'Referência' ou 'Vigência 1º de Janeiro' 
                ' seja utilizada a tabela PPADefinicaoProjAtividade do ano da posição de dados. Para as demais situações continua da forma como estava.

                If parinPosicaoDados = enuPosicaoDados.PosicaoReferencia Then

                    ' Cutoff for 'Referência' is the later of the reference date and the adjusted
                    ' change date of the latest version with an allowed status. Example: reference
                    ' 06/30/2020 with adjusted date 01/01/2021 gives 01/01/2021. Literals here and
                    ' below are month-first, as the '12/31/' cast requires, so the server must
                    ' read dates as MM/DD.
                    glbSQL = glbSQL & "(SELECT CASE WHEN '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' < dtAlteracao THEN dtAlteracao ELSE '" & VB6Methods.Format6(parDtReferencia, "MM/DD/YYYY", 0, 0) & "' END FROM "

                    ' The version date is moved into the plan's span. With start year 2018,
                    ' 11/15/2017 becomes 01/01/2018. With dtAnoVigencia 2020, 03/10/2019 becomes
                    ' 12/31/2020. Otherwise the date is kept.
                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "

                    ' Ocorrência-20882
                    ' Inclusão para levar em consideração os períodos de vigência do Departamento fazendo com que os desdobramentos ocorram 
                    ' respeitando o ano de validade anterior do Departamento.
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "

                    glbSQL = glbSQL & " END AS dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = "
                    glbSQL = glbSQL & "(SELECT nrVersao FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    ' The version picked is the one whose change date is the latest among versions
                    ' with the statuses from funRetornaInStatus. Both levels filter by plan and
                    ' status, so a version of another plan with the same date is never picked.
                    glbSQL = glbSQL & "WHERE dtAlteracao =( SELECT MAX(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
                    glbSQL = glbSQL & "WHERE cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "
                    glbSQL = glbSQL & "AND cdChavePrimaria=" & parcdPPA & " AND idStatusPPA in " & funRetornaInStatus(parTodasAprovadas) & ") "

                    ' DataAlt names the derived table holding the adjusted date that the outer
                    ' CASE compares with the reference date.
                    glbSQL = glbSQL & ") DataAlt )"

                Else

                    glbSQL = glbSQL & "(SELECT CASE WHEN dtAlteracao < '01/01/" & pardtInicioPPA & "' THEN '01/01/" & pardtInicioPPA & "' ELSE "

                    ' Ocorrência-20882
                    ' Inclusão para levar em consideração os períodos de vigência do Departamento fazendo com que os desdobramentos ocorram 
                    ' respeitando o ano de validade anterior do Departamento.
                    glbSQL = glbSQL & " CASE WHEN YEAR(dtAlteracao) < dtAnoVigencia THEN cast('12/31/' + cast(dtAnoVigencia as varchar) as datetime) ELSE dtAlteracao END "

                    ' For positions other than 'Referência', the cutoff is the adjusted change
                    ' date of the requested version.
                    glbSQL = glbSQL & " END FROM " & glbPrefixoPPA & "PPA.dbo.PPAversao "
                    glbSQL = glbSQL & "WHERE " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria = " & parcdPPA & " "
                    glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao = " & parnrVersao & ") "
                End If

                ' The two closing parentheses end the MAX subquery and the scalar subquery that
                ' produces the column.
                glbSQL = glbSQL & "AND YEAR(PPAOU2.dtAlteracao) <= " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.dtExercicio)) AS cdUGClassificacaoInstitucional "

            End If

            'Ocorrência-29834 - 17/08/2018 - Vai ficar grande daqui para frente por conta das outras ocorrencias na Procedure.
            glbSQL = glbSQL & "FROM ( SELECT DPA.cdChavePrimaria, "

            'Ocorrência 29926 - 02/08/2018 - Tratamento para não ocorrer duplicidade em posições diferentes no cenárioapenas cruzamento e não em reta.
            'Ocorrência 34151 - 26/04/2019
            If parinPosicaoDados = enuPosicaoDados.PosicaoCruzamento And (paridStatusPPA <> 1 And paridStatusPPA <> 3 And paridStatusPPA <> 1300) Then
                ' COALESCE falls back to the newest version date of the group when the correlated
                ' lookup finds no row.
                glbSQL = glbSQL & "COALESCE ("
                glbSQL = glbSQL & "(SELECT dtAlteracao FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade PPADPASS INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAVSS "
                glbSQL = glbSQL & "ON PPADPASS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPASS.nrVersao = PPAVSS.nrVersao "
                glbSQL = glbSQL & "WHERE PPADPASS.cdChavePrimaria = DPA.cdChavePrimaria "
                glbSQL = glbSQL & "AND PPADPASS.cdOrgao = DPA.cdOrgao "
                glbSQL = glbSQL & "AND PPADPASS.cdUnidade = DPA.cdUnidade "
                glbSQL = glbSQL & "AND PPADPASS.cdDepartamento = DPA.cdDepartamento "
                glbSQL = glbSQL & "AND PPADPASS.cdPrograma = DPA.cdPrograma "
                glbSQL = glbSQL & "AND PPADPASS.cdDestino = DPA.cdDestino "
                glbSQL = glbSQL & "AND PPADPASS.cdProjetoAtividade = DPA.cdProjetoAtividade "
                glbSQL = glbSQL & "AND PPADPASS.cdSubProjetoSubAtividade = DPA.cdSubProjetoSubAtividade "
                glbSQL = glbSQL & "AND PPADPASS.cdFuncao = DPA.cdFuncao "
                glbSQL = glbSQL & "AND PPADPASS.cdSubFuncao = DPA.cdSubFuncao "
                glbSQL = glbSQL & "AND PPADPASS.dtExercicio = DPA.dtExercicio "

                'Ocorrência-48265 Incorporação (inclusão do tipo de registro) 15/01/2021
                'Ocorrência-48535 (tratamento do cruzamento das retificações) 16/02/2021
                glbSQL = glbSQL & "AND ((PPAVSS.nrVersao <> " & parnrVersao & " "
                glbSQL = glbSQL & "AND PPADPASS.idTipoRegistro = " & 5 & ")"
                glbSQL = glbSQL & "OR (PPAVSS.nrVersao = " & parnrVersao & " "
                glbSQL = glbSQL & "AND PPADPASS.idTipoRegistro = " & 0 & ")) "

                glbSQL = glbSQL & "AND PPADPASS.cdChavePrimaria = " & parcdPPA & " "
                glbSQL = glbSQL & "AND PPADPASS.nrVersao = " & parnrVersao & ") , "
                glbSQL = glbSQL & "MAX ( PPAV.dtAlteracao )) AS dtAlteracao , "
            Else
                ' By default each key takes the change date of its newest version within the
                ' position filter.
                glbSQL = glbSQL & "MAX(PPAV.dtAlteracao) AS dtAlteracao, "
            End If

            glbSQL = glbSQL & "DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, DPA.cdPrograma, DPA.cdDestino, "
            glbSQL = glbSQL & "DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, DPA.cdFuncao, DPA.cdSubFuncao, "
            glbSQL = glbSQL & "DPA.dtExercicio "
            glbSQL = glbSQL & "FROM " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade DPA INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao PPAV "
            glbSQL = glbSQL & "ON DPA.cdChavePrimaria = PPAV.cdChavePrimaria "
            glbSQL = glbSQL & "AND DPA.nrVersao = PPAV.nrVersao "
            glbSQL = glbSQL & "WHERE DPA.cdchaveprimaria = " & parcdPPA & " AND "
            ' The returned text completes the WHERE after the trailing AND, so it must be a
            ' non-empty condition.
            glbSQL = glbSQL & funPosicaoDadosPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, parTodasAprovadas)

            glbSQL = glbSQL & "GROUP BY DPA.cdChavePrimaria, DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, "
            'Ocorrência-34520 02/04/2019 # manter estrutura da visao querypparecbloqueadotalguess original.
            glbSQL = glbSQL & "DPA.cdPrograma, DPA.cdDestino, "
            glbSQL = glbSQL & "DPA.cdProjetoAtividade, DPA.cdSubProjetoSubAtividade, "
            glbSQL = glbSQL & "DPA.cdFuncao, DPA.cdSubFuncao, "
            glbSQL = glbSQL & "DPA.dtExercicio) "
            glbSQL = glbSQL & "FONTE INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdChavePrimaria = FONTE.cdChavePrimaria "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdOrgao = FONTE.cdOrgao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdUnidade = FONTE.cdUnidade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdDepartamento = FONTE.cdDepartamento "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdPrograma = FONTE.cdPrograma "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdDestino = FONTE.cdDestino "
            'Ocorrência-34520 02/04/2019 # manter estrutura da visao querypparecbloqueadotalguess original.
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdFuncao = FONTE.cdFuncao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdSubFuncao = FONTE.cdSubFuncao "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.dtExercicio = FONTE.dtExercicio "
            glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAVersao "
            glbSQL = glbSQL & "ON " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.cdChavePrimaria = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.cdChavePrimaria "
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade.nrVersao = " & glbPrefixoPPA & "PPA.dbo.PPAVersao.nrVersao "
            ' Each key resolves to the version whose change date equals FONTE's date. Two versions
            ' sharing that date would both be returned.
            glbSQL = glbSQL & "AND " & glbPrefixoPPA & "PPA.dbo.PPAVersao.dtAlteracao = FONTE.dtAlteracao "

            ' Ocorrência 31045 - 13/11/2018
            ' Função/Subfunção será usada da PPADE também, usar essa função para decidir de qual tabela ela usará afim de evitar erro.
            glbSQL = glbSQL & funPosicaoDadosCondicaoPPA(parcdPPA, parnrVersao, paridStatusPPA, parinPosicaoDados, glbPrefixoPPA & "PPA.dbo.PPADefinicaoProjAtividade")

        End If

        ' The view is created in the Movimento database or in the PA database. CREATE VIEW fails
        ' if an object with that name already exists there.
        supExecutaSQL(glbSQL, 0, If(parinBancoDados = enuBancoFinanceira.Movimento, glbDatabaseMvtoODBC, glbDataBasePAODBC))

    End Sub

End Module
