' Runs a series of setup checks against the movement, CP and TC databases and writes each problem
' found as a line in the status log through modFuncoesValidacao.sugGravaLogStatusRel.
' ValidacoesIniciais goes through the checks in order. The first problem prints a header through
' ImprimeCabecalhoValidacoesIniciais, and later problems add lines beneath it. The module-level
' flags locPrimeiraCritica and locImprimiuCabecalho are shared by these steps, so a closing footer
' is written only when the header was printed. DropTabelasTemporarias separately drops the
' EmpenhosAnulados work table.
Imports Torravo.CP
Imports SULibrary
Imports VBLibrary

Partial Module modValidacaoFENRETEC
    Private snpTabela As VBLibrary.DAORecordset
    Private snpMovimento As VBLibrary.DAORecordset
    ''' <summary>
    ''' Recordset reused by steps 6, 7 and 8, each of which closes it before the next step opens it
    ''' again.
    ''' </summary>
    Private snpParametro As VBLibrary.DAORecordset
    Private snpItemEmpenho As VBLibrary.DAORecordset
    '
    Private locPrimeiraCritica As Short
    Private locPrimeiraCriticaFonte As Short
    Private locPrimeiraCriticaDespesa As Short
    Private locPrimeiraCriticaReceita As Short
    '
    Private locImprimiuCabecalho As Short
    '
    Private locnrLicitacaoProcesso As String = ""
    '
    Private locLinha As String = ""
    '
    Private Sub ImprimeCabecalhoValidacoesIniciais(ByVal parMensagem As String)
        'Funcao: Imprime Cabecalho das Validações Iniciais
        locImprimiuCabecalho = True
        Call modFuncoesValidacao.sugGravaLogStatusRel("", False)
        Call modFuncoesValidacao.sugGravaLogStatusRel("====================================================================================================================================", False)
        ' The header names the caller's step and the period, from glbNmMesInicial to
        ' glbNmMesFinal, of the exercise in glbExercicio.
        Call modFuncoesValidacao.sugGravaLogStatusRel("Início: " & parMensagem, False)
        Call modFuncoesValidacao.sugGravaLogStatusRel("Exercício: " & glbExercicio & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
        Call modFuncoesValidacao.sugGravaLogStatusRel("", False)
    End Sub

    ''' <summary>
    ''' Steps 1 and 2 log a failed query and carry on, while a failed query from step 3 onward exits
    ''' the Sub at once, so no footer is written and TrataErro is skipped.
    ''' </summary>
    Private Sub ValidacoesIniciais()
        'Funcoes: 
        '    1. Tabelas que são necessárias para o fechamento TCE-SC
        On Error GoTo TrataErro

        ' Reset on every run so that each run prints its own header before its first problem.
        locPrimeiraCritica = True
        locImprimiuCabecalho = False

        Dim locStatus As Short

        ' Becomes False only when the step 2 query fails.
        locStatus = True

PASSO_001:
        'Verificacao: Campo UG da tabela SC_Movimento
        glbSQL = "SELECT TOP 1 cdUnidadeGestora FROM SC_Movimento"

        ' A failed TOP 1 select on this column is reported as the column missing from
        ' SC_Movimento.
        If Not supCreateRecordset(glbSQL, dbsFailOnError, Nothing, glbDatabaseMvtoODBC, tpSnapShot, glbPlataforma) Then
            If locPrimeiraCritica Then
                Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
            End If

            locLinha = "--> Campo UG da tabela SC_Movimento não criado na inicialização do Sistema. Favor atualizar versão e acessar o CP."
            Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False
        End If

PASSO_002:
        'Verificacao: estado da installcao do lc
        glbSQL = "Select idIntegracao from ParametrosIntegracaoLC"

        ' Only whether ParametrosIntegracaoLC can be read matters here; the rows returned are not
        ' inspected.
        If Not supCreateRecordset(glbSQL, dbsFailOnError, Nothing, glbDataBaseCPODBC, tpSnapShot, glbPlataforma) Then
            locStatus = False
        End If

        If Not locStatus Then
            If locPrimeiraCritica Then
                Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
            End If

            locLinha = "--> Erro na Tabela de Parâmetros Integração com LC."
            Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False
        End If

PAASSO_003:
        'Verificacao: Fundamento em todas UGs do orçamento (passo extremamento util para o proximo)
        glbSQL = " SELECT * "
        glbSQL += "  FROM QueryUnidadeGestora"
        ' The subquery collects UGs tied to the fundamento legal that ParametrosOrcamento uses as
        ' its budget approval. It takes them both from FUNDAMENTO_LEGAL directly and through
        ' RELACIONA_FUND_LEGAL_UGS, and the NOT IN keeps the UGs found in neither. Database names
        ' are built from glbPrefixoPPA plus "ppa" and from glbPrefixoSql plus "cpe" and the
        ' exercise.
        glbSQL += " WHERE cdUnidadeGestora NOT IN (" +
                  "    SELECT FL.CD_UNIDADE_GESTORA" +
                 $"                                     FROM {glbPrefixoPPA}ppa.dbo.SC_ORCAMENTO_TCE SCTCE" +
                 $"                               INNER JOIN {glbPrefixoPPA}ppa.dbo.FUNDAMENTO_LEGAL FL" +
                  "                                        ON SCTCE.ID_FUNDAMENTO_LEGAL = FL.ID" +
                 $"                               INNER JOIN {glbPrefixoSql}cpe{glbExercicio}.dbo.ParametrosOrcamento PO" +
                  "                                        ON SCTCE.ID_FUNDAMENTO_LEGAL = PO.ID_FUNDAMENTO_APROVACAO_ORCAMENTO" +
                  "                                     UNION" +
                  "                                    SELECT UG.CD_UNIDADE_GESTORA" +
                 $"                                     FROM {glbPrefixoPPA}ppa.dbo.SC_ORCAMENTO_TCE SCTCE" +
                 $"                               INNER JOIN {glbPrefixoPPA}ppa.dbo.FUNDAMENTO_LEGAL FL" +
                  "                                        ON SCTCE.ID_FUNDAMENTO_LEGAL = FL.ID" +
                 $"                               INNER JOIN {glbPrefixoSql}cpe{glbExercicio}.dbo.ParametrosOrcamento PO" +
                  "                                        ON SCTCE.ID_FUNDAMENTO_LEGAL = PO.ID_FUNDAMENTO_APROVACAO_ORCAMENTO" +
                 $"                               INNER JOIN {glbPrefixoPPA}ppa.dbo.RELACIONA_FUND_LEGAL_UGS UG" +
                  "                                        ON SCTCE.ID_FUNDAMENTO_LEGAL = UG.ID_FUNDAMENTO_LEGAL" +
                  "                                )"
        ' Codes of 8000 and above are left out of this check, as they are in steps 6 and 7.
        glbSQL += "   AND cdUnidadeGestora < 8000"
        ' UG 0 is checked whatever its idFormaContabilizacao; other UGs are checked only when that
        ' value is above 1.
        glbSQL += "   AND (idFormaContabilizacao > 1 or cdUnidadeGestora = 0)"

        ' With no target recordset passed, the result is opened into glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseTCODBC, tpSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' Each UG returned writes its own log line.
        If Not glbSnapShot.EOF Then
            While Not glbSnapShot.EOF

                If locPrimeiraCritica Then
                    Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
                End If

                locLinha = "--> UG: " & glbSnapShot("cdUnidadeGestora").Value & " - " & "Falta Cadastrar a Manutenção da Lei do Orçamento TCE-SC."
                Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

                locPrimeiraCritica = False

                glbSnapShot.MoveNext()
            End While
        End If
        'Fecha RecordSet e Destroi o Objeto
        glbSnapShot.Close()


PASSO_005:
        'Validacao: SC_ElencoPadrao
        glbSQL = "Select * From SC_ElencoPadrao"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseTCODBC, tpSnapShot, glbPlataforma) Then
            'Sai
            Exit Sub
        End If

        ' One message is logged when the table has no rows at all; its contents are not checked.
        If glbSnapShot.EOF Then
            If locPrimeiraCritica Then
                Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
            End If

            locLinha = "--> Tabela Elenco Padrão vazia!"
            Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False
        End If

        'Fecha RecordSet e Destroi o Objeto
        glbSnapShot.Close()

PASSO_006:
        'Validacao: UGs orçamento aprovado
        glbSQL = "SELECT U.cdUnidadeGestora, M.cdUnidadeGestora cdUnidadeGestoraMovimento"
        ' The dtMesMovimento and idMesBloqueado conditions sit in the ON clause, so every UG still
        ' comes back. UGs with no matching MovimentoBloqueado row get a null
        ' cdUnidadeGestoraMovimento.
        glbSQL += " From UnidadeGestora U LEFT JOIN MovimentoBloqueado M ON"
        glbSQL += " U.cdUnidadeGestora = M.cdUnidadeGestora AND M.dtMesMovimento = 0 AND M.idMesBloqueado = 2"
        glbSQL += " WHERE U.cdUnidadeGestora < 8000"
        glbSQL += " ORDER BY U.cdUnidadeGestora"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, tpSnapShot, glbPlataforma, snpParametro) Then
            Exit Sub
        End If

        Do While Not snpParametro.EOF
            ' A null value means no matching row exists. For example, UG 5 with no row logs "UG:
            ' 0005 - Orçamento não foi aprovado!", because the "0000" format pads the code to four
            ' digits.
            If IsNull(snpParametro("cdUnidadeGestoraMovimento").Value) Then
                If locPrimeiraCritica Then
                    Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
                End If

                locLinha = "--> UG: " & VB6Methods.Format6(snpParametro("cdUnidadeGestora").Value, "0000", 0, 0) & " - Orçamento não foi aprovado!"
                Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

                locPrimeiraCritica = False
            End If

            snpParametro.MoveNext()
        Loop

        'Fecha RecordSet e Destroi o Objeto
        snpParametro.Close()

PAASSO_007:
        'Validacao: SC_UnidadeGestora: cdUnidadeGestoraTCE e idTipoInstituicaoES que NÃO foram informados
        glbSQL = "SELECT * FROM UnidadeGestora"
        ' Only UGs with idPrestacaoContas = 2 are checked, and each one with a zero TCE code or a
        ' zero idTipoInstituicaoES logs one line.
        glbSQL += " WHERE idPrestacaoContas = 2"
        glbSQL += " AND (cdUnidadeGestoraTCE = 0 or idTipoInstituicaoES = 0)"
        glbSQL += " AND cdUnidadeGestora < 8000"
        glbSQL += " ORDER BY cdUnidadeGestora"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, tpSnapShot, glbPlataforma, snpParametro) Then
            Exit Sub
        End If

        Do While Not snpParametro.EOF
            If locPrimeiraCritica Then
                Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
            End If

            locLinha = "--> UG: " & VB6Methods.Format6(snpParametro("cdUnidadeGestora").Value, "0000", 0, 0) & " - " & "Código do TCE ou Classificação para Unidade Gestora com prestação de contas independente não informado!"
            Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False

            snpParametro.MoveNext()
        Loop

        'Fecha RecordSet e Destroi o Objeto
        snpParametro.Close()

PASSO_008:
        'verificacao: CodigoAplicacao
        '--------------------------------------------------------------
        'Cód. Utiliza TCA:
        '           1: Não
        '           2: Sim, por Unidade Gestora
        If glbidUtilizaAplicacao = 2 Then
            glbSQL = "SELECT * FROM CodigoAplicacao"

            ' Step 8 runs only when glbidUtilizaAplicacao is 2. The table must then have at least
            ' one row.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, tpSnapShot, glbPlataforma, snpParametro) Then
                Exit Sub
            End If

            If snpParametro.EOF Then
                If locPrimeiraCritica Then
                    Call ImprimeCabecalhoValidacoesIniciais("Validações Iniciais ...")
                End If

                locLinha = "--> Não existe informações cadastradas na tabela CodigoAplicacao."
                Call modFuncoesValidacao.sugGravaLogStatusRel(locLinha, False)

                locPrimeiraCritica = False
            End If

            'Fecha RecordSet e Destroi o Objeto
            snpParametro.Close()
        End If

PAASSO_009:
        ' The footer closes the header block, so it is written only when this run printed the
        ' header.
        If locImprimiuCabecalho Then
            Call modFuncoesValidacao.sugGravaLogStatusRel("", False)
            Call modFuncoesValidacao.sugGravaLogStatusRel("Fim: Validações Iniciais ...", False)
            Call modFuncoesValidacao.sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

' Normal completion also falls through to this label, but Err.Number is then 0 and nothing is
' logged.
TrataErro:
        If Err.Number <> 0 Then
            ' Any runtime error raised in the steps above jumps here and is recorded under the
            ' name "ValidacoesIniciais".
            Call modFuncoesValidacao.glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidacoesIniciais")
            modFuncoesValidacao.glbObjLogErros = Nothing
            Err.Clear()
        End If
    End Sub

    Private Sub DropTabelasTemporarias()
        'Validacao:
        '1. Tabela EmpenhosAnulados
        glbSQL = "DROP TABLE EmpenhosAnulados"

        ' The statement runs as an execute-only call, and its return value is discarded.
        Call supCreateRecordset(glbSQL, dbsFailOnError, Nothing, glbDatabaseMvtoODBC, tpExecSQL, glbPlataforma)

    End Sub

End Module
