Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports FinanceiraPLGeral = GARMETIX.Financeira.Aplicacao.PL
Imports FinanceiraCPGeral = GARMETIX.Financeira.Aplicacao.CP
Imports System.Linq
Imports GARMETIX.Financeira.Aplicacao
Imports Domains = GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio
Partial Public Module modAnexo12


    ''' <summary>
    '''     , Para que tenha a possibilidade de atender a estrutura apresentada abaixo no
    '''     , modelo do anexo 12.
    '''     , 
    '''     , Na linha onde vem a variação de 301.10 EXTRAORDINARIAS será necessário que a
    '''     , opção de exibição para o Órgão Inferior não gere o resultado em branco, mas
    '''     , sim o cálculo referente a recomendação apresentada pela STN.
    '''     , 
    '''     , Cada variação não poderá ser considerada como um todo, mas tem que especificar
    '''     , quais as funções de programa possuem esta variação, ou seja, a variação de 
    '''     , 2 TP não entrará em VIP ou FNAS. Já a variação de 301.10 só entrará se o FNAS for 
    '''     , calculado com o ajuste da STN. e a intersecção das funções deve ser validada para
    '''     , evitar a duplicação. Exemplo, 004 1V1 não poderá ser considerada em 004 1V1 e 004 1V2, visto
    '''     , que se trata da mesma unidade(1V) e do mesmo programa(004) para funções distintas(1 e 2 respectivamente).
    '''     ,
    '''     , Neste caso a informação deve ser gerada como consta abaixo.
    '''     </summary>
    Private Sub CalculaEmpenhadoExtra()
        ' Consumes snpOrcado to EOF. Both totals only accumulate here, so the caller must zero
        ' them before the call.
        While Not snpOrcado.EOF
            ' Reset per budget line so no excess carries over from the previous line.
            locVlCalculo = 0
            glbSQL = " SELECT SUM(vlEmpenhado) - SUM(vlAnulado) As Empenhado "
            glbSQL = glbSQL & " FROM Despesa, SaldoDespesa "
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            glbSQL = glbSQL & " AND Despesa.cdDespesa = " & snpOrcado("cdDespesa").Value

            glbSQL = glbSQL & " AND idTipoDotacao IN (3,5) "

            'Adicionar o Intervalo de Meses, pois não estava fazendo o calculo corretamente.
            glbSQL = glbSQL & " AND dtMesMovimento BETWEEN " & Month(CDate(glfDataInicial)) & " AND " & Month(CDate(glfDataFinal))


            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "

            ' A consolidated group skips the unit filter and sums every management unit.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' If the query fails, the loop stops, and the totals keep only the lines summed so
            ' far.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpDespesa) Then Exit While


            ' SUM yields NULL when no rows match, so such a line adds nothing.
            If Not IsNull(snpDespesa("Empenhado").Value) Then
                ' An amount equal to Extraord takes the Else branch and adds zero excess. For
                ' example, committed 1500 against Extraord 1000 adds 500 to the excess and 1500 to
                ' the total.
                If snpDespesa("Empenhado").Value < snpOrcado("Extraord").Value Then
                    locvlEmpenhadoExtra += snpDespesa("Empenhado").Value
                Else
                    locVlCalculo = snpDespesa("Empenhado").Value
                    locVlCalculo = snpDespesa("Empenhado").Value - snpOrcado("Extraord").Value
                    locvlEmpenhadoExtraSup += locVlCalculo
                    locvlEmpenhadoExtra += snpDespesa("Empenhado").Value
                End If
            End If
            ' Closed each pass because snpDespesa is reopened for the next line.
            snpDespesa.Close()
            snpOrcado.MoveNext()
        End While
    End Sub

End Module
