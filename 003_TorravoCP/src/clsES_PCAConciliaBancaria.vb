' Builds the data for a bank reconciliation export as two ADO recordsets. One set carries bank
' accounts with their pending reconciliation amounts and bank balance. The other carries the same
' accounts with accounting balance and resource-destination codes. RecordSetConciliacaoBancaria
' turns the requested unit code into a parenthesised SQL list and passes it to subGeraConciliacao.
' subGeraConciliacao fills a temporary table of pending amounts, opens the account query from
' funMontaConsultaSQL that joins it, drops the table, then writes records while running two
' balance queries per account and month. Every query goes through shared connection globals such
' as glbDatabaseMvtoODBC, and many layout choices switch on glbExercicio.
Imports SULibrary
Imports SULibrary.clsContainer
Imports VBLibrary
Imports System.Runtime.InteropServices
''' <summary>
''' COM-visible class registered under this ProgId; its methods never write its fields, so each
''' export call rebuilds everything from the database.
''' </summary>
<ProgId("CPRel.clsES_PCAConciliaBancaria"), _
 VB6Annotation(GlobalClass:=True), _
 VB6Object("CPRel.clsES_PCAConciliaBancaria")> _
Public Class clsES_PCAConciliaBancaria

    ''' <summary>
    ''' Global initialization helper; only InitDatabase uses it.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
#Region "Rotinas para Exportação dos Dados"

    ''' <summary>
    ''' Forwards the INI path to the global database initializer with the fixed arguments False, 0
    ''' and True; the export routines never open connections themselves and only read globals such
    ''' as glbDatabaseMvto and glbDatabaseMvtoODBC.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)
    End Function

    ''' <summary>
    ''' Resolves parUG into a parenthesised unit list, generates both containers for parMesFinal and
    ''' converts them into ADO recordsets through the ByRef parameters. If one of the unit lookups
    ''' fails, the method exits before assigning either ByRef recordset, so the caller keeps
    ''' whatever it passed in.
    ''' </summary>
    Public Sub RecordSetConciliacaoBancaria(ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parUG As Integer, ByRef parListaContas As ADODB.Recordset, ByRef parListaContasFonte As ADODB.Recordset)
        ' Audit ID: 16410
        '
        ' Finalidade: Prepara o recordset conforme a especificação do sistema SIAFI
        '             a partir das informações cadastradas no ImportaFinanceiro
        '             e das informações de saldo gerado pelo SICOM
        '
        ' Parametros: parMesInicial -> Mês inicial do período a ser gerado
        '             parMesFina -> Mês final do período a ser gerado e mês da situação conciliada
        '             parUG -> UG solicitada pelo usuário
        '             parListaContas - Registros a serem gerados no arquivo
        '
        ' Retorno: Nenhum
        ' 
        ' HISTÓRICO
        '  01/12/2011 wtr11550: Solicitação de configuração TC_Registro para o 
        ' 	          cabeçalho do espelho do PCA.
        '  16/01/2012 wtr11684: Retirada do mês de dezembro na preparação dos
        '         			  dados do PCA-ES.
        '  31/07/2012 wtr11811: Correção dos campos TipoContaBancaria e 
        '        			  Complemento_Conta_Bancaria.
        ' 	 16/08/2012 wtr12733: Para as contas marcadas como de "Recebimento
        '  				        Consignações" na tela de cadastro de 
        ' 	                    configuração da conciliação bancária no Importa
        '         				Financeiro a partir do exercício de 2012 as
        '         				mesmas não serão incluídas no espelho do PCA-ES.
        '  10/12/2015 wtr15152: Mudança de layout de 2016 a 2017.
        ' 02/02/2016 wtr15448: atualização do layout para 2017.
        ' 03/01/2018 wtr18262 - ajuste do ComplementoContaBancaria de acordo com a especificação
        'Declaração das variáveis
        Dim objUG As New clsContainerToADORecordSet
        ' strMascara becomes the unit list used in every IN clause downstream; it must end up as
        ' "(a,b,...)" because the SQL builders append it directly after IN.
        Dim strMascara As String
        Dim listaContasTMP As New clsContainer
        Dim listaContasFonteTMP As New clsContainer
        Dim strValida As String

        strMascara = ""

        'Define a máscara da UG
        If parUG <> 9999 Then
            ' For a specific unit its description is read first; a failed lookup aborts the export
            ' before any recordset is assigned.
            If supCreateRecordset("SELECT dsUnidadeGestora" & " FROM UNIDADEGESTORA" & " WHERE cdUnidadeGestora = " & CStr(parUG), 0,
                glbDatabaseMvto, glbDatabaseMvtoODBC, OPEN_FORWARD, glbPlataforma) = False Then
                Exit Sub
            End If

            ' Results are read from the shared glbSnapShot right after each supCreateRecordset
            ' call, so values must be taken before the next query below reuses it.
            If Not glbSnapShot.EOF Then
                strValida = CStr(glbSnapShot("dsUnidadeGestora").Value)
            End If
        End If

        ' Code 9999 selects every unit whose code is below 8000; any other value is tried as a
        ' unit group code and, failing that, used as a single unit.
        If parUG = 9999 Then
            If supCreateRecordset("SELECT cdUnidadeGestora " & _
                                  "FROM UnidadeGestora " & _
                                  "WHERE cdUnidadeGestora < 8000", 0,
                                  glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  OPEN_FORWARD, glbPlataforma) = False Then
                Exit Sub
            End If

            'listar todas as UGS
            Do While Not glbSnapShot.EOF
                ' Codes are comma-joined: units 1, 3 and 5 give "1,3,5", wrapped later into
                ' "(1,3,5)". If no unit qualifies the text stays empty and becomes "()".
                If Trim(strMascara) <> "" Then
                    strMascara = strMascara & ","
                End If
                strMascara = strMascara & glbSnapShot("cdUnidadeGestora").Value
                glbSnapShot.MoveNext()
            Loop
        Else
            ' For a group code the stored inGrupoUnidadeGestora text is taken verbatim as the
            ' list; when no group row exists the unit itself becomes a one-item list, so parUG =
            ' 12 gives "(12)".
            If supCreateRecordset("SELECT inGrupoUnidadeGestora " & _
                                  "FROM GrupoUnidadeGestora " & _
                                  "where cdGrupoUnidadeGestora = " & CStr(parUG), 0,
                                  glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  OPEN_FORWARD, glbPlataforma) = False Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                strMascara = glbSnapShot("inGrupoUnidadeGestora").Value
            Else
                strMascara = "(" & parUG & ")"
            End If
        End If

        ' Parentheses are added only when the text has none, so a group value stored as "4,7"
        ' becomes "(4,7)" while "(4,7)" is kept as is.
        If InStr(1, strMascara, "(") = 0 Then
            strMascara = "(" & strMascara & ")"
        End If

        Call subGeraConciliacao(parMesFinal, strMascara, listaContasTMP, listaContasFonteTMP)

        ' An empty container gets one blank record, so each converted recordset has a row even
        ' when no account qualified or generation stopped early.
        If listaContasTMP.EOF = True Then
            listaContasTMP.Insert()
        End If

        If listaContasFonteTMP.EOF = True Then
            listaContasFonteTMP.Insert()
        End If

        'Atribui os dados da lista de contas nas listas de retorno
        parListaContas = objUG.Convert(listaContasTMP, False)

        ' A fresh converter is used for the second list instead of reusing the one that produced
        ' parListaContas.
        objUG = New clsContainerToADORecordSet

        parListaContasFonte = objUG.Convert(listaContasFonteTMP, False)
    End Sub
#End Region

#Region "Montagens de SQL"

    ''' <summary>
    ''' Returns the account query and sets parUGRPPS. The query reads the temporary table named by
    ''' parNomeTabelaConciliacao, so that table must already exist when the returned SQL runs.
    ''' </summary>
    Private Function funMontaConsultaSQL(ByVal parMesFinal As Short, ByVal parUG As String, ByVal parNomeTabelaConciliacao As String, ByRef parUGRPPS As Boolean) As String
        'Montagem SQL
        ' Audit ID: 16410
        '
        ' S = Sim, N = Não
        '
        ' Finalidade: Adiciona a consulta de conciliação bancária por conta corrente 
        '             do banco
        '
        ' Parametros: parMesFinal -> Mês final do período a ser gerado e mês da situação conciliada
        '             parUG -> UG setada pelo usuário
        ' Retorno: consulta da conciliação bancária por conta corrente do banco
        ' 
        ' HISTÓRICO
        ' 16/11/2011 Wtr11572: Melhoria na geração do espelho do PCA, buscando
        '                      as informações do cadastro da conta contábil
        ' 16/01/2012 wtr11684: Retirada do mês de dezembro na preparação dos
        '         			  dados do PCA-ES.
        ' 10/12/2015 wtr15152: Mudança de layout de 2016 para 2017.
        ' 02/02/2016 wtr15448 - Exclusão das contas orçamentárias (6) do PCA.
        ' 03/01/2018 wtr18262 - ajuste do ComplementoContaBancaria de acordo com a especificação
        Dim strSQL As String
        ' strReturn keeps the account query, because strSQL is reused for the RPPS lookup before
        ' returning.
        Dim strReturn As String
        Dim rst As DAORecordset

        ' consulta de conciliação bancária por conta corrente do banco
        strSQL = "SELECT CC.cdBanco, CC.cdAgencia, CC.dgAgencia, CC.cdContaCorrente, CC.cdContaContabil, "
        ' A single-space account check digit is returned as 0.
        strSQL = strSQL & vbTab & "CASE WHEN CC.dgContaCorrente = ' ' THEN 0 ELSE CC.dgContaCorrente END as dgContaCorrente, "
        strSQL = strSQL & "Grupo.cdGrupoAssunto, "
        strSQL = strSQL & "Conta.dsConta, Conta.cdFonteRecurso, Conta.cdContaContabil,  "
        ' cdaplicacao is split as text: 12345 gives cdDestinacaoFixo "1" and cdDestinacaoVariavel
        ' "2345"; subGeraConciliacao later prefixes the first with "00".
        strSQL = strSQL & "SUBSTRING(CONVERT(VARCHAR, Aplicacao.cdaplicacao),1,1) cdDestinacaoFixo,"
        strSQL = strSQL & "SUBSTRING(CONVERT(VARCHAR, Aplicacao.cdaplicacao),2,4) cdDestinacaoVariavel,"
        strSQL = strSQL & "UG.idRPPS,"
        strSQL = strSQL & "UG.TC_NrRegistro,"
        ' CodigoContabil comes from the hierarchy parents of the bank account's accounting
        ' account, limited to idOrigemConta = 2. With the descending sort, TOP 1 takes the
        ' greatest cdNivelContabil among those parents, and the value is Null when no parent
        ' matches.
        strSQL = strSQL & " (SELECT TOP 1 cdNivelContabil"
        strSQL = strSQL & "    FROM DATAVIEW_CONTA_CONTABIL Conta, " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaPlanoConta Hierarquia"
        strSQL = strSQL & "   WHERE Conta.cdContaContabil = Hierarquia.cdContaContabilPai"
        strSQL = strSQL & "     AND Hierarquia.cdContaContabil = CC.cdContaContabil"
        strSQL = strSQL & "     AND idOrigemConta = 2"
        strSQL = strSQL & "   ORDER BY cdNivelContabil DESC) CodigoContabil, "
        ' Accounts with no row in the temporary table still appear through the left join, with all
        ' four situation values forced to 0.
        strSQL = strSQL & " COALESCE(Conciliacao.ValorSituacao1, 0) ValorSituacao1,"
        strSQL = strSQL & " COALESCE(Conciliacao.ValorSituacao2, 0) ValorSituacao2,"
        strSQL = strSQL & " COALESCE(Conciliacao.ValorSituacao3, 0) ValorSituacao3,"
        strSQL = strSQL & " COALESCE(Conciliacao.ValorSituacao4, 0) ValorSituacao4,"
        ' The complement-type code and the accounting account code are both selected;
        ' subGeraConciliacao chooses between them by year, bank and group.
        strSQL = strSQL & " TipoComplementoBancario.codigo    ComplementoContaBancaria2019, "
        strSQL = strSQL & " Conta.cdContaContabil             ComplementoContaBancaria, "

        ' From exercício 2017 the CNPJ and application columns are computed; earlier years get
        ' constant placeholders under the same aliases, so the reading code needs no branch to
        ' find them.
        If glbExercicio >= 2017 Then '@wtr15152 - 2016 tem as colunas CodigoCNPJTitularConta, ComplementoContaBancaria, TipoAplicacao, CodigoCNPJFundoInvestimento, 2017 em diante só são preenchidas quando for Grupo 2
            ' Converting through DECIMAL(14) turns the CNPJ number into text without a decimal
            ' part.
            strSQL = strSQL & " CONVERT(VARCHAR, CONVERT(DECIMAL(14), UG.nrCNPJ)) CodigoCNPJTitularConta "
            ' RPPS units take the code from the application-type table. Non-RPPS units in group 2
            ' get 15 when the level code starts with '1.1.1.1.1.50.02' and 6 otherwise, and
            ' everything else gets 0. In SQL 06 is just the number 6, padded back to "06" when the
            ' record is filled.
            strSQL = strSQL & " ,CASE WHEN UG.idRPPS = 'S' THEN TIPO_APLICACAO_FINANCEIRA.CODIGO"
            strSQL = strSQL & "       WHEN UG.idRPPS = 'N' AND GRUPO.cdGrupoAssunto = 2 THEN (CASE WHEN cdNivelContabil like '1.1.1.1.1.50.02%' THEN 15 ELSE 06 END)"
            strSQL = strSQL & "       ELSE 0"
            strSQL = strSQL & "       END As TipoAplicacao"
            strSQL = strSQL & " ,COALESCE(CONVERT(VARCHAR, CONVERT(DECIMAL(14), FUNDO_INVESTIMENTO.nrCGCCPF)),'') CodigoCNPJFundoInvestimento"
        Else
            strSQL = strSQL & " '' CodigoCNPJTitularConta, "
            strSQL = strSQL & " '' ComplementoContaBancaria, "
            strSQL = strSQL & " 0 TipoAplicacao, "
            strSQL = strSQL & " '' CodigoCNPJFundoInvestimento "
        End If
        strSQL = strSQL & " FROM DATAVIEW_CONTA_CORRENTE CC"
        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.DBO.TIPO_APLICACAO_FINANCEIRA TIPO_APLICACAO_FINANCEIRA on (CC.ID_TIPO_APLICACAO_FINANCEIRA = TIPO_APLICACAO_FINANCEIRA.ID)"
        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.DBO.PPAFornecedor FUNDO_INVESTIMENTO ON (FUNDO_INVESTIMENTO.cdFornecedor = CC.ID_FUNDO_INVESTIMENTO)"
        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.DBO.TIPO_COMPLEMENTO_BANCARIO TipoComplementoBancario ON (TipoComplementoBancario.id = CC.ID_TIPO_COMPLEMENTO_BANCARIO)"
        strSQL = strSQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GRUPO ON (CC.cdContaContabil = Grupo.cdContaContabil)"
        strSQL = strSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL Conta ON (CC.cdContaContabil = Conta.cdContaContabil)"

        ' Accounts linked to 9999 take TC_NrRegistro, idRPPS and nrCNPJ from the unit
        ' glbCdUgCriacao; other accounts take them from their own linked unit.
        strSQL = strSQL & " INNER JOIN UnidadeGestora UG ON (UG.cdUnidadeGestora = CASE WHEN Conta.cdUGVinculada = 9999 THEN " & glbCdUgCriacao & " ELSE Conta.cdUGVinculada END)"
        strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao Aplicacao ON Aplicacao.idCodigoAplicacao = Conta.cdAplicacao"
        strSQL = strSQL & " LEFT JOIN " & parNomeTabelaConciliacao & " Conciliacao ON (Conciliacao.cdContaContabil = CC.cdContaContabil)"

        strSQL = strSQL & " WHERE Grupo.cdGrupoAssunto IN ( 1, 2 )" ' INSS e Caixa não serão considerados.
        strSQL = strSQL & "   AND CC.cdBanco <= 999"
        ' An account qualifies when it is linked to 9999 or to a listed unit and has, for some
        ' listed unit, a balance row with nonzero credit or debit.
        strSQL = strSQL & "   AND (Conta.cdUGVinculada = 9999 OR Conta.cdUGVinculada in " & parUG & ")"
        strSQL = strSQL & "   AND EXISTS (SELECT 1 FROM SaldoContaContabil Saldo"
        strSQL = strSQL & "                WHERE Saldo.cdUnidadeGestora IN " & parUG
        strSQL = strSQL & "                  AND Saldo.cdContaContabil = CC.cdContaContabil"
        strSQL = strSQL & "                  AND (Saldo.vlCredito <> 0 OR Saldo.vlDebito <> 0))"

        ' This order fixes the sequence of idNumRegistro numbers assigned in subGeraConciliacao.
        strSQL = strSQL & " ORDER BY cdBanco, cdAgencia, cdContaCorrente"

        strReturn = strSQL

        ' The flag becomes True only when the list matches exactly one unit and that unit has
        ' idRPPS = 'S'. Several units, none, or a failed lookup leave it False, which limits every
        ' account to a single month record.
        parUGRPPS = False
        strSQL = "SELECT idRPPS from UnidadeGestora WHERE cdUnidadeGestora in " & parUG
        If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rst) Then
            If Not rst.EOF AndAlso rst.RecordCount = 1 Then
                parUGRPPS = rst!idRPPS.Value = "S"
            End If
            rst.Close()
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Drops the named table through supExecutaSQL with option 128; it is called before the table
    ''' is created and again once the account query has been opened.
    ''' </summary>
    Private Sub subExcluiTabelaTemporaria(ByVal parNomeTabela As String)
        supExecutaSQL("DROP TABLE " & parNomeTabela, 128, glbDatabaseMvtoODBC)
    End Sub

    ''' <summary>
    ''' Creates the table named by parNomeTabela, returned ByRef. It holds, per account, the four
    ''' pending-situation totals as of the last day of month parMesFinal in glbExercicio, and
    ''' funMontaConsultaSQL joins it by cdContaContabil.
    ''' </summary>
    Private Sub subMontaTabelaTemporaria(ByVal parUG As String, ByVal parMesFinal As Short, ByRef parNomeTabela As String)
        ' Audit ID: 16410 
        ' 
        ' Finalidade: Criar a tabela temporaria para armazenar os dados de conciliação
        ' Paranetros:
        ' Parmesfinal - Variável que recebe o Mes e ano
        ' Retorno: 
        ' Nenhum
        '
        ' Histórico
        '  18/08/2010 Wtr10174 Abate os valores conciliados no mês anterior das contas marcadas como
        ' 	recurso aplicado
        '  18/08/2010 Wtr10174 - Abate os valores conciliados no mês anterior das contas marcadas como
        ' 	recuros aplicado
        '  05/01/2011 wtr10372 - inclusão dos novos tipos de movimentações (movimeto de titulos que não são
        ' uma aplicação) na conciliação bancária
        '  05/01/2011 wtr10372 - inclusão dos novos tipos de movimentações (movimeto de tíulos) 
        ' que não são uma aplicação na conciliação bancária
        ' 16/01/2012 wtr11684: Retirada do mês de dezembro na preparação dos
        '         			  dados do PCA-ES.

        ' 10/12/2015 wtr15152: Mudança de layout de 2016.

        Dim strSQL As String
        Dim datMesAnoFinal As Date

        strSQL = "          SELECT cdContaContabil, "
        ' The name joins the user code with day, hour, minute and second, so user 7 at day 05,
        ' 14:03:09 gives "TMP_MovimentoConciliado705140309".
        parNomeTabela = "TMP_MovimentoConciliado" & CStr(glbCdUsuario) & VB6Methods.Format6(fugRetornaDataCorrente(), "ddhhmmss", 0, 0)
        ' Any table already under this name is dropped first, because SELECT INTO fails when its
        ' target exists.
        Call subExcluiTabelaTemporaria(parNomeTabela)

        'Monta a data final do mês selecionado.
        datMesAnoFinal = fugRetornaUltimoDiaMes(CDate("01/" & CStr(parMesFinal) & "/" & CStr(glbExercicio)))

        'Situação 1 - Lançamentos contábeis que não foram ainda creditados pelo Banco.
        'Situação 2 - Lançamentos contábeis que não foram ainda debitados pelo Banco.
        'Situação 3 - Créditos bancários que não foram lançados pela contabilidade.
        'Situação 4 - Débitos bancários que não foram lançados pela contabilidade.
        strSQL = strSQL & "        COALESCE(SUM(CASE WHEN MovimentoConciliacao.Situacao = 1 THEN MovimentoConciliacao.vlMovimento ELSE 0 END),0) ValorSituacao1,"
        strSQL = strSQL & "        COALESCE(SUM(CASE WHEN MovimentoConciliacao.Situacao = 2 THEN MovimentoConciliacao.vlMovimento ELSE 0 END),0) ValorSituacao2,"
        strSQL = strSQL & "        COALESCE(SUM(CASE WHEN MovimentoConciliacao.Situacao = 3 THEN MovimentoConciliacao.vlMovimento ELSE 0 END),0) ValorSituacao3,"
        strSQL = strSQL & "        COALESCE(SUM(CASE WHEN MovimentoConciliacao.Situacao = 4 THEN MovimentoConciliacao.vlMovimento ELSE 0 END),0) ValorSituacao4"
        strSQL = strSQL & "        INTO " & parNomeTabela
        strSQL = strSQL & "     FROM (SELECT Movimento.cdContaContabil, SUM(vlMovimento) vlMovimento,"
        ' In this branch type 504 goes to situation 4 and every other type to 1.
        strSQL = strSQL & "                  CASE WHEN Movimento.cdTipoMovimento IN ( 504 ) THEN 4 ELSE 1 END As Situacao"
        strSQL = strSQL & "             FROM Movimento"
        strSQL = strSQL & "             INNER JOIN DATAVIEW_GRUPO_ASSUNTO Grupo ON (Movimento.cdContaContabil = Grupo.cdContaContabil)"
        ' datMesAnoFinal is the last day of parMesFinal in glbExercicio; for parMesFinal = 4 it is
        ' day 30, so movements dated up to that day enter and reconciliation dates are compared
        ' with day 30 of month 4.
        strSQL = strSQL & "            WHERE dtMovimento <= " & funSQLAjustaData(datMesAnoFinal) ' todos os movimentos até o dia final do mês.
        strSQL = strSQL & "              AND Grupo.cdGrupoAssunto IN ( 1, 2 )" ' INSS e Caixa não são considerados
        ' A movement is pending when it is type 501 or 504 registered for the month's last day, or
        ' one of the listed types that is unreconciled or reconciled after month end. Combined
        ' with the type filter below, only 460, 464 and 880 from that list survive. Conciliation
        ' month and day are compared without a year.
        strSQL = strSQL & "              AND ( ( ( cdTipoMovimento IN ( 501, 504 ) ) AND dtDiaConciliacao = " & Day(datMesAnoFinal) & " AND dtMesConciliacao = " & Month(datMesAnoFinal) & ")"
        strSQL = strSQL & "                   OR ( ( cdTipoMovimento IN ( 446, 460, 464, 880, 466, 472, 473 ) )"
        strSQL = strSQL & "                  AND ( ( idMovConciliado = 'S' AND ( dtMesConciliacao > " & Month(datMesAnoFinal)
        strSQL = strSQL & "                       OR ( dtMesConciliacao = " & Month(datMesAnoFinal) & " AND dtDiaConciliacao > " & Day(datMesAnoFinal) & " ) ) )"
        strSQL = strSQL & "                       OR idMovConciliado = 'N' ) ) )"
        strSQL = strSQL & "              AND cdUnidadeGestora in " & parUG
        strSQL = strSQL & "              AND cdTipoMovimento IN ( 460, 461, 462, 463, 464, 465, 501, 502, 503, 504, 880, 881 )" ' Foram solicitados somente os movimentos conciliáveis
        strSQL = strSQL & "              GROUP BY Movimento.cdContaContabil, CASE WHEN Movimento.cdTipoMovimento = 504 THEN 4 ELSE 1 END"
        strSQL = strSQL & "           UNION"
        strSQL = strSQL & "           SELECT Movimento.cdContaContabil, SUM(vlMovimento) vlMovimento,"
        ' The second branch mirrors the first: type 503 goes to situation 3 and the rest to 2.
        ' From its type list only 465, 461 and 881 pass the final type filter.
        strSQL = strSQL & "                  CASE WHEN Movimento.cdTipoMovimento = 503 THEN 3 ELSE 2 END As Situacao"
        strSQL = strSQL & "             FROM Movimento"
        strSQL = strSQL & "             INNER JOIN DATAVIEW_GRUPO_ASSUNTO Grupo ON (Movimento.cdContaContabil = Grupo.cdContaContabil)"
        strSQL = strSQL & "            WHERE dtMovimento <= " & funSQLAjustaData(datMesAnoFinal) ' todos os movimentos até o dia final do mês.
        strSQL = strSQL & "              AND Grupo.cdGrupoAssunto IN ( 1, 2 )" ' INSS e Caixa não são considerados
        strSQL = strSQL & "              AND ( ( ( cdTipoMovimento IN ( 502, 503 ) ) AND dtDiaConciliacao = " & Day(datMesAnoFinal) & " AND dtMesConciliacao = " & Month(datMesAnoFinal) & ")"
        strSQL = strSQL & "                 OR ( ( cdTipoMovimento IN ( 445, 474, 448, 475, 467, 465, 461, 881 ) )"
        strSQL = strSQL & "                      AND ( ( idMovConciliado = 'S'"
        strSQL = strSQL & "                        AND ( dtMesConciliacao > " & Month(datMesAnoFinal)
        strSQL = strSQL & "                           OR ( dtMesConciliacao = " & Month(datMesAnoFinal) & " AND dtDiaConciliacao > " & Day(datMesAnoFinal) & ") ) )"
        strSQL = strSQL & "                           OR idMovConciliado = 'N' ) ) )"
        strSQL = strSQL & "              AND cdUnidadeGestora in " & parUG
        strSQL = strSQL & "              AND cdTipoMovimento IN ( 460, 461, 462, 463, 464, 465, 501, 502, 503, 504, 880, 881 )" ' Foram solicitados somente os movimentos conciliáveis
        strSQL = strSQL & "              GROUP BY MOVIMENTO.cdContaContabil, CASE WHEN Movimento.cdTipoMovimento = 503 THEN 3 ELSE 2 END"
        strSQL = strSQL & ") MovimentoConciliacao"
        strSQL = strSQL & " GROUP BY cdContaContabil"

        Call supExecutaSQL(strSQL, 0, glbDatabaseMvtoODBC)
    End Sub

#End Region

#Region "Montagens do Arquivo"

    ''' <summary>
    ''' Declares the layout of both containers, fills them from the account query and writes one
    ''' record per account and month into each. Each fonte record is inserted right after its
    ''' account record and shares its idNumRegistro and MesCompetencia.
    ''' </summary>
    Private Sub subGeraConciliacao(ByVal parMesFinal As Short, ByVal parUG As String, ByVal parListaContas As clsContainer, ByVal parListaContasFonte As clsContainer)
        ' Variáveis de trabalho
        Dim rstContas As DAORecordset
        Dim rst As DAORecordset
        Dim UGRPPS As Boolean
        Dim strSQL As String = ""
        Dim strNomeTabelaConciliacao As String = ""
        Dim intNumLinha As Short
        Dim intMes As Short

        ' Declara os campos das listas de contas e de fontes
        parListaContas.AddField("idNumRegistro", SULibrary.enuContainerDataType.vbInteger)
        parListaContas.AddField("CodigoUnidadeGestora", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("MesCompetencia", SULibrary.enuContainerDataType.vbInteger)
        parListaContas.AddField("CodigoCNPJTitularConta", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("ContaUnica", SULibrary.enuContainerDataType.vbString) '2019
        parListaContas.AddField("CodigoBanco", SULibrary.enuContainerDataType.vbInteger)
        parListaContas.AddField("CodigoAgencia", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("DigitoVerificadorAgencia", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("NumeroContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("DigitoVerificadorContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("TipoContaBancaria", SULibrary.enuContainerDataType.vbInteger)
        parListaContas.AddField("ComplementoContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("DescricaoContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("TipoAplicacao", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("CodigoCNPJFundoInvestimento", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("CodigoContabil", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("SaldoBancario", SULibrary.enuContainerDataType.vbCurrency)
        parListaContas.AddField("DescricaoSituacao1", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("ValorSituacao1", SULibrary.enuContainerDataType.vbCurrency)
        parListaContas.AddField("DescricaoSituacao2", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("ValorSituacao2", SULibrary.enuContainerDataType.vbCurrency)
        parListaContas.AddField("DescricaoSituacao3", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("ValorSituacao3", SULibrary.enuContainerDataType.vbCurrency)
        parListaContas.AddField("DescricaoSituacao4", SULibrary.enuContainerDataType.vbString)
        parListaContas.AddField("ValorSituacao4", SULibrary.enuContainerDataType.vbCurrency)

        parListaContasFonte.AddField("idNumRegistro", SULibrary.enuContainerDataType.vbInteger)
        parListaContasFonte.AddField("MesCompetencia", SULibrary.enuContainerDataType.vbInteger)
        parListaContasFonte.AddField("CodigoBanco", SULibrary.enuContainerDataType.vbInteger)
        parListaContasFonte.AddField("CodigoAgencia", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("DigitoVerificadorAgencia", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("NumeroContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("DigitoVerificadorContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("TipoContaBancaria", SULibrary.enuContainerDataType.vbInteger)
        parListaContasFonte.AddField("ComplementoContaBancaria", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("CodigoContabil", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("CodigoGrupoFonteDestinacaoRecursos", SULibrary.enuContainerDataType.vbInteger)
        parListaContasFonte.AddField("CodigoEspecificacaoFonteDestinacaoRecursos", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("CodigoDetalhamentoFonteDestinacaoRecursos", SULibrary.enuContainerDataType.vbString)
        parListaContasFonte.AddField("SaldoContabil", SULibrary.enuContainerDataType.vbCurrency)


        ' Popula a tabela temporária com a conciliação
        subMontaTabelaTemporaria(parUG, parMesFinal, strNomeTabelaConciliacao)

        strSQL = funMontaConsultaSQL(parMesFinal, parUG, strNomeTabelaConciliacao, UGRPPS)

        ' If the account query fails, both containers keep only their field layout, and the caller
        ' then adds its blank row.
        If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rstContas) = False Then
            Exit Sub
        End If

        ' The temporary table is dropped as soon as the account query is open; nothing later in
        ' this method reads it.
        Call subExcluiTabelaTemporaria(strNomeTabelaConciliacao)

        ' intNumLinha numbers accounts, not records: it rises once per account row, so all month
        ' records of one account carry the same idNumRegistro.
        intNumLinha = 1

        While Not rstContas.EOF
            ' Group-2 accounts of a single RPPS unit get months 1 to 12, so twelve record pairs.
            ' Every other account gets only month 12. Both operands of And are always evaluated.
            For intMes = If(UGRPPS And rstContas!cdGrupoAssunto.Value = 2, 1, 12) To 12
                parListaContas.Insert()
                parListaContas.FieldByName("idNumRegistro").AsInteger = intNumLinha

                ' From exercício 2019 the unit code comes from TC_NrRegistro and the
                ' single-account flag and check digits are filled; for bank 21 the agency digit is
                ' left unassigned.
                If glbExercicio >= 2019 Then
                    parListaContas.FieldByName("CodigoUnidadeGestora").AsString = rstContas!TC_NrRegistro.Value
                    ' ContaUnica is "S" when the bank code, read as text, contains this prefix,
                    ' and "N" otherwise.
                    If InStr(rstContas!cdBanco.Value, "1.1.1.1.1.02.") <> 0 Then
                        parListaContas.FieldByName("ContaUnica").AsString = "S"
                    Else
                        parListaContas.FieldByName("ContaUnica").AsString = "N"
                    End If
                    If Trim(rstContas!dgAgencia.Value) <> "" Then
                        If rstContas!cdBanco.Value <> 21 Then
                            parListaContas.FieldByName("DigitoVerificadorAgencia").AsString = rstContas!dgAgencia.Value
                        End If
                    Else
                        If rstContas!cdBanco.Value <> 21 Then
                            parListaContas.FieldByName("DigitoVerificadorAgencia").AsString = "0"
                        End If
                    End If
                    parListaContas.FieldByName("DigitoVerificadorContaBancaria").AsString = rstContas!dgContaCorrente.Value
                End If

                parListaContas.FieldByName("MesCompetencia").AsInteger = intMes

                parListaContas.FieldByName("CodigoBanco").AsInteger = rstContas!cdBanco.Value

                'Preenche o código da Agência sem o dígito verificador
                If glbExercicio >= 2019 Then ' 17/09/2018
                    ' The agency code is right-aligned to five characters: "123" becomes "00123",
                    ' and a longer value keeps only its last five. Before 2019 the digit is
                    ' appended instead, as "123-4", or nothing when blank.
                    parListaContas.FieldByName("CodigoAgencia").AsString = Right("00000" & Trim(rstContas!cdAgencia.Value), 5)
                Else ' glbExercicio <= 2018
                    parListaContas.FieldByName("CodigoAgencia").AsString = rstContas!cdAgencia.Value & If(Trim(rstContas!dgAgencia.Value) <> "", "-" & rstContas!dgAgencia.Value, "")
                End If

                'Preenche o número da conta sem o dígito verificador
                If glbExercicio >= 2019 Then ' 17/09/2018
                    ' The account number is zero-padded to twelve characters, so "45678" becomes
                    ' "000000045678"; the check digit goes to its own field.
                    parListaContas.FieldByName("NumeroContaBancaria").AsString = Right("000000000000" + rstContas!cdContaCorrente.Value, 12)
                Else ' glbExercicio <= 2018
                    parListaContas.FieldByName("NumeroContaBancaria").AsString = rstContas!cdContaCorrente.Value & If(Trim(rstContas!dgContaCorrente.Value) <> "", "-" & rstContas!dgContaCorrente.Value, "")
                End If

                'Faz o de/para do grupo de assunto para o tipo de conta bancária.
                If glbExercicio >= 2019 Then ' 17/09/2018 '1 = Conta Corrente; 2 = Aplicações no Mercado; 3 = Outras Contas
                    ' Group 1 maps to type 1. Group 2 maps to 2 unless the bank code text contains
                    ' "1.1.1.1.1.50.02.", and anything else to 3. Before 2019 the group number is
                    ' written directly.
                    If rstContas!cdGrupoAssunto.Value = 1 Then
                        parListaContas.FieldByName("TipoContaBancaria").AsInteger = 1
                    ElseIf rstContas!cdGrupoAssunto.Value = 2 And InStr(rstContas!cdBanco.Value, "1.1.1.1.1.50.02.") = 0 Then '11/11/2016 WTR15232 - Correções diversas no espelho
                        parListaContas.FieldByName("TipoContaBancaria").AsInteger = 2
                    Else
                        parListaContas.FieldByName("TipoContaBancaria").AsInteger = 3
                    End If
                Else ' glbExercicio <= 2018
                    parListaContas.FieldByName("TipoContaBancaria").AsInteger = rstContas!cdGrupoAssunto.Value
                End If

                parListaContas.FieldByName("DescricaoContaBancaria").AsString = rstContas!dsConta.Value
                ' The descriptions are fixed text repeated in every record, numbered like the
                ' situations computed in subMontaTabelaTemporaria.
                parListaContas.FieldByName("DescricaoSituacao1").AsString = "(+) Valores lançados pela contabilidade e não creditados pelo banco"
                parListaContas.FieldByName("DescricaoSituacao2").AsString = "(-) Valores lançados pela contabilidade e não debitados pelo banco"
                parListaContas.FieldByName("DescricaoSituacao3").AsString = "(-) Valores creditados pelo banco e não lançados pela contabilidade"
                parListaContas.FieldByName("DescricaoSituacao4").AsString = "(+) Valores debitados pelo banco e não lançados pela contabilidade"

                ' These amounts come from the temporary table built for parMesFinal only, so every
                ' month record of an account carries the same four values.
                parListaContas.FieldByName("ValorSituacao1").AsCurrency = rstContas!ValorSituacao1.Value
                parListaContas.FieldByName("ValorSituacao2").AsCurrency = rstContas!ValorSituacao2.Value
                parListaContas.FieldByName("ValorSituacao3").AsCurrency = rstContas!ValorSituacao3.Value
                parListaContas.FieldByName("ValorSituacao4").AsCurrency = rstContas!valorSituacao4.Value

                ' Before 2017 this is the empty placeholder selected by the query.
                parListaContas.FieldByName("CodigoCNPJTitularConta").AsString = rstContas("CodigoCNPJTitularConta").Value

                If glbExercicio >= 2019 Then
                    If rstContas!cdBanco.Value = 21 And rstContas!cdGrupoAssunto.Value = 2 Then ' Caixa, aplicações de investimentos
                        ' For bank 21 in group 2 the complement is the complement-type code
                        ' formatted to three digits, so 7 becomes "007"; other accounts use the
                        ' accounting account code selected as ComplementoContaBancaria.
                        parListaContas.FieldByName("ComplementoContaBancaria").AsString = Format(rstContas!ComplementoContaBancaria2019.Value, "000") ' wtr19014
                    Else
                        parListaContas.FieldByName("ComplementoContaBancaria").AsString = rstContas!ComplementoContaBancaria.Value
                    End If
                Else
                    parListaContas.FieldByName("ComplementoContaBancaria").AsString = rstContas!ComplementoContaBancaria.Value
                End If

                If glbExercicio >= 2019 Then
                    If rstContas!cdGrupoAssunto.Value = 2 Or rstContas!cdGrupoAssunto.Value = 3 Then
                        ' The application type is padded to two characters, so 6 becomes "06" and
                        ' 15 stays "15"; group 1 accounts get an empty value.
                        parListaContas.FieldByName("TipoAplicacao").AsString = Right("00" & Trim(rstContas("TipoAplicacao").Value), 2) ' wtr19014
                    Else
                        parListaContas.FieldByName("TipoAplicacao").AsString = ""
                    End If
                Else
                    parListaContas.FieldByName("TipoAplicacao").AsString = rstContas("TipoAplicacao").Value
                End If

                If glbExercicio >= 2019 Then
                    ' From 2019 the investment-fund CNPJ is written empty, whatever the query
                    ' returned.
                    parListaContas.FieldByName("CodigoCNPJFundoInvestimento").AsString = ""
                Else
                    parListaContas.FieldByName("CodigoCNPJFundoInvestimento").AsString = rstContas("CodigoCNPJFundoInvestimento").Value
                End If

                ' popula fonte de destinação
                '
                parListaContasFonte.Insert()
                ' The new fonte record receives the fields already set on the current account
                ' record; MesCompetencia is then assigned explicitly.
                parListaContasFonte.LoadRecordFromContainer(parListaContas)
                parListaContasFonte.FieldByName("MesCompetencia").AsInteger = intMes

                ' The group code comes straight from cdFonteRecurso. Both detail codes start empty
                ' and are replaced below only when the application split is not Null.
                parListaContasFonte.FieldByName("CodigoGrupoFonteDestinacaoRecursos").AsInteger = rstContas!cdFonteRecurso.Value
                parListaContasFonte.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString = ""
                parListaContasFonte.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString = ""

                ' Check digits follow the account record's rules, except that for bank 21 a
                ' non-blank account digit is written as "0" while a blank one is left unassigned.
                If glbExercicio >= 2019 Then ' 17/09/2018
                    If Trim(rstContas!dgAgencia.Value) <> "" Then
                        If rstContas!cdBanco.Value <> 21 Then ' wtr18172
                            parListaContasFonte.FieldByName("DigitoVerificadorAgencia").AsString = rstContas!dgAgencia.Value
                        End If
                    Else
                        If rstContas!cdBanco.Value <> 21 Then ' wtr18172
                            parListaContasFonte.FieldByName("DigitoVerificadorAgencia").AsString = "0"
                        End If
                    End If
                    If Trim(rstContas!dgContaCorrente.Value) <> "" Then
                        If rstContas!cdBanco.Value <> 21 Then ' wtr18172
                            parListaContasFonte.FieldByName("DigitoVerificadorContaBancaria").AsString = rstContas!dgContaCorrente.Value
                        Else
                            parListaContasFonte.FieldByName("DigitoVerificadorContaBancaria").AsString = "0" ' wtr18172
                        End If
                    Else
                        If rstContas!cdBanco.Value <> 21 Then ' wtr18172
                            parListaContasFonte.FieldByName("DigitoVerificadorContaBancaria").AsString = "0"
                        End If
                    End If
                End If

                If Not IsNull(rstContas!cdDestinacaoFixo.Value) Then
                    ' The fixed digit gets two leading zeros, so "1" becomes "001"; the variable
                    ' part, such as "2345", is copied trimmed.
                    parListaContasFonte.FieldByName("CodigoEspecificacaoFonteDestinacaoRecursos").AsString = "00" & Trim(rstContas!cdDestinacaoFixo.Value)
                End If

                If Not IsNull(rstContas!cdDestinacaoVariavel.Value) Then
                    parListaContasFonte.FieldByName("CodigoDetalhamentoFonteDestinacaoRecursos").AsString = Trim(rstContas!cdDestinacaoVariavel.Value)
                End If


                ' Pressupondo que não tem nem saldo contábil nem saldo bancário
                parListaContas.FieldByName("SaldoBancario").AsCurrency = 0
                parListaContasFonte.FieldByName("SaldoContabil").AsCurrency = 0

                ' Monta SQL para buscar saldo contábil
                strSQL = "SELECT COALESCE(SUM(vlDebito-vlCredito),0) vlSaldo"
                strSQL = strSQL & "  FROM SaldoContaContabil"
                strSQL = strSQL & " WHERE cdContaContabil = " & rstContas!cdContaContabil.Value
                strSQL = strSQL & "   AND cdUnidadeGestora in " & parUG
                strSQL = strSQL & "   AND dtMesMovimento <= " & intMes

                ' Busca o saldo contábil 
                If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rst) = False Then
                    Exit Sub
                End If

                If Not rst.EOF Then
                    parListaContasFonte.FieldByName("SaldoContabil").AsCurrency = rst!vlSaldo.Value
                End If

                rst.Close()

                ' Query para buscar o saldo bancário
                strSQL = "SELECT COALESCE(SUM(vlmovimento),0) AS SaldoBancario "
                strSQL = strSQL & "FROM "
                strSQL = strSQL & "(SELECT cdUnidadeGestora, vlMovimento "
                strSQL = strSQL & " FROM Movimento "
                strSQL = strSQL & " WHERE cdContaContabil = " & rstContas!cdContaContabil.Value
                strSQL = strSQL & "   AND MONTH(dtMovimento) <= " & intMes
                strSQL = strSQL & "   AND cdTipoMovimento = 500 "
                strSQL = strSQL & "   AND nrSequencia = (SELECT TOP 1 nrSequencia "
                strSQL = strSQL & "                       FROM Movimento MOVC     "
                strSQL = strSQL & "                      WHERE MOVC.cdUnidadeGestora = Movimento.cdUnidadeGestora "
                strSQL = strSQL & "                        AND MOVC.cdContaContabil = Movimento.cdContaContabil  "
                strSQL = strSQL & "                        AND MONTH(MOVC.dtMovimento) <= " & intMes
                strSQL = strSQL & "                        AND MOVC.cdTipoMovimento = 500  "
                strSQL = strSQL & "                      ORDER BY dtMesConciliacao DESC, dtDiaConciliacao DESC) "
                strSQL = strSQL & " ) MovimentoConciliado "
                strSQL = strSQL & " WHERE cdUnidadeGestora IN " & parUG
                parListaContas.FieldByName("SaldoBancario").AsCurrency = supValorSQL(strSQL, enuSupValorSQLTipoRetorno.SUPVALORSQLTIPOCURRENCY, glbDatabaseMvtoODBC, "SaldoBancario", 0)

                If glbExercicio >= 2017 Then
                    ' CodigoContabil loses its dots and keeps nine characters, so
                    ' "1.1.1.1.1.50.02.01" becomes "111115002". From 2017 it goes to the fonte
                    ' record, earlier to the account record.
                    parListaContasFonte.FieldByName("CodigoContabil").AsString = Mid(Replace(rstContas!CodigoContabil.Value, ".", ""), 1, 9)
                Else
                    parListaContas.FieldByName("CodigoContabil").AsString = Mid(Replace(rstContas!CodigoContabil.Value, ".", ""), 1, 9)
                End If

            Next
            ' The cursor advances only after all month records of the current account have been
            ' written.
            rstContas.MoveNext()
            intNumLinha = intNumLinha + 1
        End While

        rstContas.Close()
    End Sub

#End Region

End Class
