Imports System.Data.OleDb
Imports GARMETIX.Financeira.Dados.Repositorio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais

#Region "Funções que tratam de contas contábeis"

    Function fugExisteContasContabeisNaoRelacionadas() As Boolean

        Dim rst As DAORecordset = Nothing
        Dim strSQL As String = ""

        ' The result stays False when the query fails.
        fugExisteContasContabeisNaoRelacionadas = False
        strSQL = ""
        ' Counts child accounts, via the hierarchy, of accounts mapped in the current fiscal year
        ' that have no mapping of their own in that year and exist in DATAVIEW_CONTA_CONTABIL.
        strSQL = strSQL & " SELECT COUNT(*) AS Count"
        strSQL = strSQL & " FROM ("
        strSQL = strSQL & " SELECT B.cdContaContabil AS cdContaDe"
        strSQL = strSQL & "    FROM " & glbPrefixoPPA & "PPA.DBO.PPADeParaContaContabil A"
        strSQL = strSQL & "    INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHierarquiaPlanoConta B ON A.cdContaDe = B.cdContaContabilPai"
        strSQL = strSQL & "    WHERE NOT EXISTS ("
        strSQL = strSQL & "          SELECT 1"
        strSQL = strSQL & "          FROM " & glbPrefixoPPA & "PPA.DBO.PPADeParaContaContabil X"
        strSQL = strSQL & "          Where x.cdContaDe = B.cdContaContabil"
        strSQL = strSQL & "             AND X.dtExercicio = " & glbExercicio
        strSQL = strSQL & "          )"
        strSQL = strSQL & "       AND A.dtExercicio = " & glbExercicio
        strSQL = strSQL & "    ) RELACIONAMENTO"
        strSQL = strSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL DE ON DE.cdContaContabil = RELACIONAMENTO.cdContaDe"

        If supCreateRecordset(strSQL, enuTipoParametroSQL.GravaLog, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordset.Snapshot, glbPlataforma, rst) = 0 Then
            fugExisteContasContabeisNaoRelacionadas = rst("Count").Value > 0
            rst.Close()
        End If

    End Function

#End Region

#Region "Funções que tratam de natureza de despesa/receita"

    '----------------------------------------------------------------------------------
    ' Função Específica
    ' Trazer Lista de Natureza de Receita que foi vinculada a uma Origem de Natureza de Receita
    ' no processo de importação.
    '----------------------------------------------------------------------------------

    Function fugExisteNaturezaReceitaInvalida(Optional ByVal parCamposSelect As String = "",
                                                     Optional ByVal parReturnCadastrosInvalidos As clsContainer = Nothing) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugExisteNaturezaReceitaInvalida
        ' Objetivo....: Função pontual que traz lista de natureza de receita que estão
        ' incorretas no sistema. Retorno true se a lista possui registros.
        ' Parâmetros..: 
        '   [parCamposSelect]
        '   Campos a serem incluso no SELECT para retornar
        '   [parReturnCadastrosInvalidos]
        '   Recordset com itens inválidos.
        '
        ' Retornos....: 
        '                A função retorna uma lista, com cadastros que não estão corretos
        ' criando a partir do parâmetro parReturnCadastrosInvalidos.
        ' Observações.: 
        ' Data........: 23/08/2018
        '----------------------------------------------------------------------------

        Dim strSQL As String = ""
        Dim strCampos As String = ""
        Dim rst As DAORecordset = Nothing

        fugExisteNaturezaReceitaInvalida = False

        ' parCamposSelect goes into the SELECT list as given; an empty value selects every column.
        If parCamposSelect <> "" Then
            strCampos = parCamposSelect
        Else
            strCampos = " * "
        End If

        ' Procura natureza de receita com a definição "Suportada pelo Sistema"
        ' mas não está com a defino "Suportada pelo Sistema"
        strSQL = ""
        ' A nature with origin 0 is reported when a sibling under the same parent has origin 1.
        strSQL = strSQL & "  SELECT " & strCampos
        strSQL = strSQL & "  FROM DATAVIEW_NATUREZA_RECEITA NRO"
        strSQL = strSQL & "  WHERE NRO.idOrigemNatureza = 0 "
        strSQL = strSQL & "    AND EXISTS (SELECT TOP 1 1"
        strSQL = strSQL & "                FROM DATAVIEW_NATUREZA_RECEITA NRO2"
        strSQL = strSQL & "                WHERE NRO2.idNaturezaReceitaPai = NRO.idNaturezaReceitaPai"
        strSQL = strSQL & "                  AND NRO2.idOrigemNatureza = 1) " 'Adiciona esta condição para trazer somente invalidas

        ' For supplementary institutions, only natures already used by some RECEITA row are
        ' reported.
        If glbTipoInstituicao = enuTipoInstituicao.Suplementar Then
            strSQL &= " AND EXISTS (SELECT TOP 1 1 FROM RECEITA WHERE RECEITA.idNaturezaReceita = NRO.idNaturezaReceita) " 'Adiciona esta condição para trazer somente invalidas
        End If

        If supCreateRecordset(strSQL, enuTipoParametroSQL.GravaLog, Nothing,
                              glbDatabaseMvtoODBC, enuTipoRecordset.Snapshot,
                              glbPlataforma, rst) = 0 Then
            If rst.RecordCount > 0 Then
                fugExisteNaturezaReceitaInvalida = True

                ' The container is filled only when rows exist, so on zero rows it is left as
                ' passed in.
                If parReturnCadastrosInvalidos IsNot Nothing Then
                    parReturnCadastrosInvalidos.LoadFromRecordset(rst)
                End If
            End If
            rst.Close()
        End If

    End Function

    '----------------------------------------------------------------------------------
    ' Função Específica
    ' Trazer Lista de Natureza de Despesa que foram vinculadas a uma Origem de Natureza de Despesa
    ' no processo de importação.
    '----------------------------------------------------------------------------------

    Function fugExisteNaturezaDespesaInvalida(Optional ByVal parCamposSelect As String = "",
                                                     Optional ByVal parReturnCadastrosInvalidos As clsContainer = Nothing) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugExisteNaturezaDespesaInvalida
        ' Objetivo....: Função pontual que traz lista de natureza de Despesa que estão
        ' incorretas no sistema. Retorno true se a lista possui registros.
        ' Parâmetros..: 
        '   [parCamposSelect]
        '   Campos a serem incluso no SELECT para retornar
        '   [parReturnCadastrosInvalidos]
        '   Recordset com itens inválidos.
        '
        ' Retornos....: 
        '                A função retorna uma lista, com cadastros que não estão corretos
        ' criando a partir do parâmetro parReturnCadastrosInvalidos.
        ' Observações.: 
        ' Data........: 23/08/2018
        '----------------------------------------------------------------------------

        Dim strSQL As String = ""
        Dim strCampos As String = ""
        Dim rst As DAORecordset = Nothing

        fugExisteNaturezaDespesaInvalida = False

        ' parCamposSelect goes into the SELECT list as given; an empty value selects every column.
        If parCamposSelect <> "" Then
            strCampos = parCamposSelect
        Else
            strCampos = " * "
        End If

        ' Procura natureza de Despesa com a definição "Suportada pelo Sistema"
        ' mas não está com a defino "Suportada pelo Sistema"
        strSQL = ""
        ' This uses the same sibling rule as the revenue check, without the usage filter for
        ' supplementary institutions.
        strSQL = strSQL & "SELECT " & strCampos
        strSQL = strSQL & "  FROM DATAVIEW_NATUREZA_DESPESA NDO"
        strSQL = strSQL & "  WHERE NDO.idOrigemNatureza = 0 "
        strSQL = strSQL & "        AND EXISTS (SELECT TOP 1 1"
        strSQL = strSQL & "                    FROM DATAVIEW_NATUREZA_DESPESA NDO2"
        strSQL = strSQL & "                    WHERE NDO2.idNaturezaDespesaPai = NDO.idNaturezaDespesaPai"
        strSQL = strSQL & "                      AND NDO2.idOrigemNatureza = 1) " '' Adicia condição para trazer somente invalidas

        If supCreateRecordset(strSQL, enuTipoParametroSQL.GravaLog, Nothing,
                              glbDatabaseMvtoODBC, enuTipoRecordset.Snapshot,
                              glbPlataforma, rst) = 0 Then
            If rst.RecordCount > 0 Then
                fugExisteNaturezaDespesaInvalida = True

                If parReturnCadastrosInvalidos IsNot Nothing Then
                    parReturnCadastrosInvalidos.LoadFromRecordset(rst)
                End If
            End If
            rst.Close()
        End If

    End Function

#End Region

#Region "Funções refentes a de Para "

    Function funRetornaUnidadeGestoraDePara(ByVal parTipo As Short _
                                          , ByVal parUG As Short) As Short

        '----------------------------------------------------------------------------
        ' Procedimento.: funRetornaUnidadeGestoraDePara
        ' Objetivo....: Verificar se a chave única Unidade Gestora tem um De-Para
        ' Parâmetros..: parTipo
        '               [1] - Retornar o DE
        '               [0] - Retornar o Para
        '               parUG - Código da Unidade Gestora
        ' Retornos....: Retornar o novo Código da Unidade Gestora
        ' Observações.: 
        ' Data........: 02/02/2006
        '----------------------------------------------------------------------------
        Dim strSQL As String = ""
        Dim rst As DAORecordset = Nothing

        strSQL = "SELECT * FROM PPADeParaUnidadeGestora"
        strSQL = strSQL & " WHERE dtExercicio = " & Year(glbDtMovimento)
        ' parTipo 1 searches by PARA and returns DE; any other value searches by DE and returns
        ' PARA. The year comes from glbDtMovimento, not glbExercicio.
        If parTipo = 1 Then
            strSQL = strSQL & " AND cdUnidadeGestoraPARA = " & parUG
        Else
            strSQL = strSQL & " AND cdUnidadeGestoraDE = " & parUG
        End If

        If supCreateRecordset(strSQL, enuTipoParametroSQL.GravaLog, glbDataBasePA, glbDataBasePAODBC, enuTipoRecordset.Snapshot, glbPlataforma, rst) = 0 Then
            ' Only the first matching row is read.
            If rst.EOF = False Then
                If parTipo = 1 Then
                    funRetornaUnidadeGestoraDePara = CType(rst("cdUnidadeGestoraDE").Value, Short)
                Else
                    funRetornaUnidadeGestoraDePara = CType(rst("cdUnidadeGestoraPara").Value, Short)
                End If
            Else
                ' Without a mapping, the code passed in is returned. If the query fails, the
                ' result is 0.
                funRetornaUnidadeGestoraDePara = parUG
            End If
            rst.Close()
        End If

    End Function

    Public Function funRetornaUnidadeGestoraDeParaDict(parExercicio As Short) As Dictionary(Of Integer, Integer)
        Dim rst As DAORecordset = Nothing
        Dim dicUGDePara As New Dictionary(Of Integer, Integer)

        If Not supConsultaSQL(
            String.Format("SELECT cdUnidadeGestoraDE, cdUnidadeGestoraPara FROM PPADeParaUnidadeGestora
                                   WHERE dtExercicio = {0}", parExercicio),
            enuTipoParametroSQL.coRetornaArray + enuTipoParametroSQL.GravaLog, glbDataBasePAODBC, rst) Then
            ' A failed query yields an empty dictionary, the same as a year with no mappings.
            Return dicUGDePara
        End If

        If Not rst.EOF Then
            While Not rst.EOF
                ' Dictionary.Add throws ArgumentException when two rows share a DE code in the
                ' same year.
                dicUGDePara.Add(rst("cdUnidadeGestoraDE").Value, rst("cdUnidadeGestoraPara").Value)
                rst.MoveNext()
            End While
        End If
        rst.Close()

        Return dicUGDePara
    End Function

    ''' <summary>
    ''' Returns True when no PermissaoNegada row exists for the current user and option, so True
    ''' means the option is allowed.
    ''' </summary>
    Public Function fugVerificaPermissaoUsuario(ByVal parMenuHelpContextID As Short) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugVerificaPermissaoUsuario
        ' Objetivo....: Verifica se o usuário tem permissão de negada para essa opção.
        '               Se possui permissão terá o retorno false.
        '               Se não possui permissão terá o retorno true.
        ' Parâmetros..: parMenuHelpContextID
        ' Data........: 22/03/2016
        '----------------------------------------------------------------------------

        Return Not supExisteSQL("SELECT cdUsuario FROM PermissaoNegada WHERE cdUsuario = " & glbCdUsuario & " And ChOpcao = " & funSQLAjustaString_SQLSemConversao(parMenuHelpContextID), enuTipoParametroSQL.GravaLog, glbDataBaseCPODBC)

    End Function

    '----------------------------------------------------------------------------------
    ' Verificar a permissão de acesso ao menu CPADM, que não tem bloqueio
    '----------------------------------------------------------------------------------

    Public Function fugVerificaPermissaoAcessoCPADM() As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugVerificaPermissaoAcessoCPADM
        ' Objetivo....: Obtėm a permissão do usuário corrente para acessar o menu CPADM
        ' Retornos....: False ou True
        ' Observações.: 
        ' Data........: 03/04/2018
        '----------------------------------------------------------------------------

        'verifica se a opção menu tem permissão negada
        fugVerificaPermissaoAcessoCPADM = Not supExisteSQL("SELECT 1 FROM PermissaoNegada WHERE CdUsuario = " & glbCdUsuario & _
                                                           " AND tpPermissao = 1" & _
          " AND (chOpcao = '@9998' OR chOpcao = '9998') ", enuTipoParametroSQL.GravaLog, glbDataBaseCPODBC)

        ' This second lookup runs only when no denial row exists. Access is granted only when
        ' neither PermissaoNegada nor PermissaoGravacaoExclusao has a tpPermissao 1 row for option
        ' 9998, written with or without the leading @.
        If fugVerificaPermissaoAcessoCPADM Then
            'sendo a permissão negada, verifica se a opção possui permissão gravação
            fugVerificaPermissaoAcessoCPADM = Not supExisteSQL("SELECT 1 FROM PermissaoGravacaoExclusao WHERE CdUsuario = " & glbCdUsuario & _
                                                               " AND tpPermissao = 1" & _
                                                               " AND (chOpcao = '@9998' OR chOpcao = '9998') ", enuTipoParametroSQL.GravaLog, glbDataBaseCPODBC)

        End If

    End Function

    Function fugAtualizaCamposContaContabilHerdadosPai(ByVal parDados As clsContainer) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugAtualizaCamposContaContabilHerdadosPai
        ' Objetivo....: Buscar campos que devem ser herdados da conta contábil pai
        ' para a conta contábil filho, por exemplo, sistema e subsistema.
        ' Parâmetros..: parDados............: clsContainer
        ' Retornos....: Boolean (True|False)
        ' Data........: 08/01/2007
        '----------------------------------------------------------------------------
        Dim strSQL As String = ""
        Dim csView As New clsContainer

        fugAtualizaCamposContaContabilHerdadosPai = False

        strSQL = strSQL & "SELECT PAI.idSistemaConta "                      ' 0
        strSQL = strSQL & "       , PAI.idSubSistemaConta "                 ' 1
        strSQL = strSQL & "       , PAI.idIndicadorSuperavit "               ' 2
        strSQL = strSQL & "       , PAI.idNaturezaSaldo "                   ' 3
        strSQL = strSQL & "       , PAI.idVariacaoSaldo "                   ' 4
        strSQL = strSQL & "       , PAI.cdEncerramento "                    ' 5
        strSQL = strSQL & "       , PAI.idFrequenciaMovimentacao "          ' 6
        strSQL = strSQL & "       , PAI.idTipoMovimentacao "                ' 7
        strSQL = strSQL & "       , PAI.idContaCorrente "                   ' 8
        strSQL = strSQL & "       , PAI.idEventoPadrao"                     ' 9
        strSQL = strSQL & "       , PAI.idInversaoSaldoCorrente"            ' 10
        ' The fiscal year comes from dtAlteracao, and the row read is the parent of the given
        ' account. The numbered comments are column positions.
        strSQL = strSQL & "  FROM FC_PPAContaContabil(" & Year(parDados.get_FieldByName("dtAlteracao").AsDate) & ", 1) PAI "
        strSQL = strSQL & "  JOIN FC_PPAContaContabil(" & Year(parDados.get_FieldByName("dtAlteracao").AsDate) & ", 1) C "
        strSQL = strSQL & "    ON C.cdContaContabilPai = PAI.cdContaContabil "
        strSQL = strSQL & " WHERE C.cdContaContabil = " & parDados.get_FieldByName("cdContaContabil").AsInteger

        ' When LoadFromSQL does not succeed, parDados is not touched and the result stays False.
        If csView.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False) Then
            parDados.LoadRecordFromContainer(csView)
            fugAtualizaCamposContaContabilHerdadosPai = True
        End If

    End Function

#End Region

#Region "Funções referentes a Retenções e Retenções de Receita"

    '------------------------------------------------------------------------------
    ' Inicializar automaticamente via Interface as tabelas PPARetencao e 
    ' PPARateioRetencao no início do novo exercício
    '------------------------------------------------------------------------------
    Public Function fugInicializaRetencoes(ByVal parExercicio As Short,
                                           ByVal parMostraMensagemErro As Boolean,
                                           Optional ByRef parErroConexao As Boolean = False) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugInicializaRetencoes
        ' Objetivo....: Inicializar as tabelas PPARetencao e PPARateioRetencao
        ' Parâmetros..:
        ' Retornos....: False ou True
        ' Observações.: 
        ' Data........: 05/05/2008
        '----------------------------------------------------------------------------

        Dim strSQL As String = ""

        Dim rst As DAORecordset = Nothing
        Dim rstRateio As DAORecordset = Nothing
        Dim rstAux As DAORecordset = Nothing

        Dim objAplicacao As New clsContainerDB
        Dim objRetencao As New clsContainerDB
        Dim objRateio As New clsContainerDB

        Dim intIndiceBaseDados As Int32

        ' The previous fiscal year's last two digits index the LOA arrays. For parExercicio 2024
        ' this gives "23", converted to 23, so glbErroBancoLOA(23) and glbDataBaseLOA(23) are
        ' used.
        intIndiceBaseDados = Right(CStr(parExercicio - 1), 2)

        fugInicializaRetencoes = False

        '>>> Buscar Retenção
        objRetencao.Inicializar("PPARetencao", enuBancoFinanceira.PL, enuTipoParametroSQL.GravaLog)
        objRateio.Inicializar("PPARateioRetencao", enuBancoFinanceira.PL, enuTipoParametroSQL.GravaLog)

        '>>> Buscar Retenção
        ' 04/04/2007 - Adicionar as retenções dos restos a pagar 
        strSQL = "select r.*, c.cdUgVinculada from " & glbPrefixoPPA & "PPA.dbo.PPARetencao r"
        strSQL = strSQL & " LEFT JOIN DATAVIEW_CONTA_CONTABIL c on c.cdContaContabil = r.cdContaContabil"
        strSQL = strSQL & " where r.dtVigencia = (select MAX(dtVigencia) from " & glbPrefixoPPA & "PPA.dbo.PPARetencao rd "
        strSQL = strSQL & "     where rd.cdRetencao = r.cdRetencao and rd.cdUnidadeGestora = r.cdUnidadeGestora) "
        strSQL = strSQL & "   and r.idClassificacao = 1 "
        strSQL = strSQL & "   and r.idSituacao = " & enuSituacaoPPA.Ativo
        strSQL = strSQL & "   and r.cdUnidadeGestora = " & glbCdUgCriacao
        strSQL = strSQL & "   and YEAR(r.dtVigencia) < " & parExercicio

        If supCreateRecordset(strSQL, enuTipoParametroSQL.RetornaArray, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordset.Snapshot, glbPlataforma, rst) <> 0 Then
            GoTo ERRO
        End If

        ' Having no retention to carry over counts as success, and the previous year's database is
        ' never opened.
        If rst.EOF Then
            fugInicializaRetencoes = True
            Exit Function
        End If

        ' Or evaluates both sides, so glbErroBancoLOA is checked even when opening succeeded. With
        ' parMostraMensagemErro False, the failure is reported only through parErroConexao and a
        ' False result.
        If funAbreBancoDadosSQL_LOA(parExercicio - 1, parExercicio - 1) = False Or
            glbErroBancoLOA(intIndiceBaseDados) Then
            If parMostraMensagemErro = False Then
                parErroConexao = True
                GoTo ERRO
            End If

            supSMsgBox("Não foi possível abrir o banco de dados de " & parExercicio - 1 & " para inicialização das retenções. Verifique o caminho da base na Integração de Exercícios disponível em PL/Utilitários/Parâmetros. Processo cancelado.", vbExclamation)
            GoTo ERRO
        End If

        While Not rst.EOF
            'Inserir Retenção
            objRetencao.Data.DeleteAll()
            objRetencao.Data.LoadRecordFromRecordset(rst)
            Dim blnTodosSemCadastroReceita As Boolean = False
            'Retenção de Receita
            strSQL = "select rr.*, r.*, coalesce(p.cdAplicacao,'') as cdAplicacaoDes, coalesce(r.cdReceita,0) as cdReceitaOrigem from " & glbPrefixoPPA & "PPA.dbo.pparateioretencao rr"
            strSQL = strSQL & " LEFT JOIN DATAVIEW_RECEITA r on r.cdReceita = rr.cdReceita and r.cdUnidadeGestora = " & glbCdUgCriacao
            strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoaplicacao p on p.idCodigoAplicacao = r.cdAplicacao "
            strSQL = strSQL & " where rr.cdRetencao = " & rst("cdRetencao").Value
            strSQL = strSQL & "   and rr.dtVigencia = " & funSQLAjustaData(rst("dtVigencia").Value)

            ' This query runs against the previous year's LOA database. Replace collapses a
            ' doubled glbPrefixoPPA so that the table names keep a single prefix.
            If supCreateRecordset(strSQL.Replace(glbPrefixoPPA & glbPrefixoPPA, glbPrefixoPPA), enuTipoParametroSQL.RetornaArray, glbDataBaseLOA(intIndiceBaseDados), glbDataBaseLOAODBC(intIndiceBaseDados), enuTipoRecordset.Snapshot, glbPlataforma, rstRateio) <> 0 Then
                GoTo ERRO
            End If

            ' Both cursors are rewound so that rstRateio and objRateio.Data advance in step. The
            ' loop below reads from the recordset and writes to the container at the same row.
            If Not rstRateio.EOF Then
                objRateio.Data.DeleteAll()
                objRateio.Data.LoadFromRecordset(rstRateio)
                rstRateio.MoveFirst()
                objRateio.Data.MoveFirst()
            End If

            Dim intQtdeCadastros As Integer = rstRateio.RecordCount

            Dim intQtdeExistentes As Integer = 0
            Dim intQtdeFalta As Integer = rstRateio.RecordCount


            'Se a receita tiver com "cdReceitaOrigem = 0" então não encontrou o cadastro da receita
            While Not rstRateio.EOF
                ' cdReceitaOrigem is coalesced to 0 in the query, so 0 means the rateio's revenue
                ' was not found in DATAVIEW_RECEITA. One such row marks the whole retention and
                ' stops the scan.
                If rstRateio("cdReceitaOrigem").Value = 0 Then
                    blnTodosSemCadastroReceita = True
                    Exit While
                End If

                'Buscar receita
                strSQL = "select r.cdReceita, g.idFormaContabilizacao from DATAVIEW_RECEITA r "
                strSQL = strSQL & " LEFT JOIN UnidadeGestora g on g.cdUnidadeGestora = r.cdUnidadeGestora "
                strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.ppacodigoaplicacao p on p.idCodigoAplicacao = r.cdAplicacao "
                strSQL = strSQL & " WHERE 1=1 "

                ' cdUGVinculada 9999 leaves the revenue search open to every UG.
                If objRetencao.Data.get_FieldByName("cdUGVinculada").Value <> 9999 Then
                    strSQL = strSQL & "   and r.cdUnidadeGestora = " & objRetencao.Data.get_FieldByName("cdUGVinculada").Value
                End If

                ' Bases other than municipal legislative also pin the revenue to the creation UG.
                ' The legislative base instead requires the UG's accounting form to be per UG.
                If fugRetornaTipoBaseDados() <> enuTipoBaseDados.PoderLegislativoMunicipal Then
                    strSQL = strSQL & "   and r.cdUnidadeGestora = " & glbCdUgCriacao
                Else
                    strSQL = strSQL & "   and g.idFormaContabilizacao = " & enuFormaContabilizacao.UnidadeGestora 'Câmara de Vereadores não tem outro tipo de contablização
                End If

                strSQL = strSQL & "   and r.idNaturezaReceita = " & rstRateio("idNaturezaReceita").Value
                strSQL = strSQL & "   and r.cdFonteRecurso = " & rstRateio("cdFonteRecurso").Value
                ' cdAplicacaoDes was coalesced to an empty string in the rateio query, while here
                ' a missing application code becomes 0.
                strSQL = strSQL & "   and coalesce(p.cdAplicacao,0) = " & funSQLAjustaString(rstRateio("cdAplicacaoDes").Value)

                If supCreateRecordset(strSQL, enuTipoParametroSQL.RetornaArray, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordset.Snapshot, glbPlataforma, rstAux) <> 0 Then
                    GoTo ERRO
                End If

                ' A rateio row counts as existing only when the current-year revenue code differs
                ' from the stored one. The found code is written back into objRateio at the same
                ' cursor position, so the copied rateio carries it.
                If Not rstAux.EOF Then
                    If rstAux("cdReceita").Value <> objRateio.Data.get_FieldByName("cdReceita").AsInteger Then
                        intQtdeExistentes += 1
                    Else
                        intQtdeFalta -= 1
                    End If
                    objRateio.Data.get_FieldByName("cdReceita").Value = rstAux("cdReceita").Value
                Else
                    ' rstAux is closed here because Exit While skips the close below.
                    blnTodosSemCadastroReceita = True
                    rstAux.Close()
                    Exit While
                End If

                rstAux.Close()

                rstRateio.MoveNext()
                objRateio.Data.MoveNext()
            End While

            rstRateio.Close()

            ' When any revenue is missing, the retention is inserted dated 1 January of the new
            ' year with situation Elaboracao, and no rateio rows are written.
            If blnTodosSemCadastroReceita Then
                'Como as receitas de origem ainda não foram cadastradas para o exercício atual, inicializa retenção com vigência e situação zerados
                objAplicacao = New clsContainerDB()
                objAplicacao.Inicializar("PPARetencao", enuBancoFinanceira.PL, enuTipoParametroSQL.GravaLog)
                objAplicacao.Data.LoadRecordFromRecordset(rst)
                objAplicacao.Data.get_FieldByName("dtVigencia").Value = VB6Methods.CDate6("01/01/" & parExercicio)
                objAplicacao.Data.get_FieldByName("idSituacao").Value = enuSituacaoPPA.Elaboracao

                If Not objAplicacao.Executar() Then
                    GoTo ERRO
                End If
                objAplicacao = Nothing
            ElseIf intQtdeExistentes = intQtdeCadastros Then
                'Retenção
                VB6SpecialMethods.AutoNew6(objAplicacao)
                objAplicacao.Inicializar("PPARetencao", enuBancoFinanceira.PL, enuTipoParametroSQL.GravaLog)
                objAplicacao.Data.LoadRecordFromRecordset(rst)

                objAplicacao.Data.get_FieldByName("dtVigencia").Value = VB6Methods.CDate6("01/01/" & parExercicio)

                If Not objAplicacao.Executar() Then
                    GoTo ERRO
                End If
                objAplicacao = Nothing

                'Rateio
                objRateio.Data.MoveFirst()

                While Not objRateio.Data.EOF
                    objAplicacao = New clsContainerDB()
                    objAplicacao.Inicializar("PPARateioRetencao", enuBancoFinanceira.PL, enuTipoParametroSQL.GravaLog)
                    objAplicacao.Data.LoadRecordFromContainer(objRateio.Data)

                    objAplicacao.Data.get_FieldByName("dtVigencia").Value = VB6Methods.CDate6("01/01/" & parExercicio)

                    If Not objAplicacao.Executar() Then
                        GoTo ERRO
                    End If
                    objAplicacao = Nothing

                    objRateio.Data.MoveNext()
                End While
            Else
                ' Nenhuma atualização
            End If

            rst.MoveNext()
        End While

        rst.Close()
        fugInicializaRetencoes = True

' Every GoTo ERRO lands here with the result still False.
ERRO:
    End Function

    Public Function fugRetornaStringFiltrada(ByVal parString As String _
                                            , ByVal parCondicaoLikeCaracter As String) As String

        '----------------------------------------------------------------------------
        ' Procedimento.: fugRetornaStringFiltrada
        ' Objetivo....: Retorna uma string contendo somente os caracteres corretos
        ' passados na condição coringa parCondicaoLikeCaracter ex.: [0-9].
        ' Parâmetros..: parString = String a ser pesquisada e filtrada.
        '               parCondicaoLikeCaracter = String que contém os caracteres certos
        '               na condição do like SQL do Access.
        ' Retornos....: String tratada.
        ' Observações.: 
        ' Data........: 24/06/2007
        '----------------------------------------------------------------------------
        Dim strRetornar As String = ""
        Dim strFiltrar As String = ""
        Dim IntIndice As Integer = 1


        ' Each character is tested alone against the Like pattern. "12.345-6" with "[0-9]" gives
        ' "123456", and an empty input gives an empty result.
        For IntIndice = 1 To VB6Methods.Len6(parString)
            strFiltrar = Mid(parString, IntIndice, 1)
            If strFiltrar Like parCondicaoLikeCaracter Then
                strRetornar &= strFiltrar
            End If
        Next IntIndice

        Return strRetornar

    End Function

#End Region

    '----------------------------------------------------------------------------------
    ' Contratos
    '----------------------------------------------------------------------------------

    '----------------------------------------------------------------------------------
    ' Função Específica
    '
    ' Verificar se pode ou não excluir tipo de movimento 442 para uma despesa de consumo
    ' imediato.
    '----------------------------------------------------------------------------------
#Region "Verificar se a Despesa é de Consumo Imediato"
    Public Function fugVerificaDespesaConsumoImediato(ByVal paridObrigacaoReconhecida As Boolean,
                                                ByVal paridEstorno As Short,
                                                ByVal parIDNaturezaDespesa As Integer,
                                                ByVal pardtMovimento As Date) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugVerificaDespesaConsumoImediato
        ' Objetivo....: Verificar se a Despesa é de Consumo Imediato
        ' Parametros..: paridObrigacaoReconhecida = Verificar Origem Orçamentário
        ' Parametros..: paridEstorno = Estorno de Despesa que? Não pode elimar CIP
        ' Parametros..: parIDNaturezaDespesa = Verifiacr se aquela Natureza tem ou não 44.90.52
        ' Retornos....: Boolean True or False
        ' Observações.: 
        ' Data........: 20/09/2010
        '----------------------------------------------------------------------------

        '======================================================================
        'ORIGEM = INTEGRAÇÂO
        'ESTORNO = EMPENHO
        'se dentro da dotação, usa netureza marcada como 55 - consumo imediato
        '======================================================================
        If paridObrigacaoReconhecida = True Or paridEstorno <> 0 Then
            ' A recognized obligation or any nonzero reversal code gives False without consulting
            ' the nature group.
            fugVerificaDespesaConsumoImediato = False
        Else
            fugVerificaDespesaConsumoImediato = fugNaturezaDespesaPertenceGrupo(enuTipoGrupoNatureza.pagtconsimed, parIDNaturezaDespesa, pardtMovimento)
        End If

    End Function
#End Region

    ''' <summary>
    ''' Returns True when either InInt list matches or any listed type and history combination
    ''' matches, and False otherwise.
    ''' </summary>
    Public Function fugTipoMovimentoValidoExclusao(ByVal parCdTipoMovimento As Short, ByVal parCdHistoricoSistema As Short,
                                                                                      Optional ByVal paridEmpenho As Short = 0) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugTipoMovimentoValidoExclusao
        ' Objetivo....: Verifica se o tipo de Movimento pode ser excluído de acordo com regra de negócio.
        ' Parâmetros..: 
        ' Retornos....: False ou True
        ' Observações.: 
        ' Data........: 09/07/2009
        '----------------------------------------------------------------------------

        Dim blnTipoMovimentoValido As Boolean = True

        'verifica se o tipo de Movimento possui validação para não ser elimnado
        If Not InInt(parCdTipoMovimento, "441,443,836,814") _
            And Not InInt(parCdHistoricoSistema, "733,734") _
            Then

            ' The result becomes False only when none of these combinations match. And binds
            ' tighter than Or, so the 535 clause reads as (464 or 465) and 535 and PR from 2004.
            ' The years come from glbDtMovimento.
            If Not ((parCdTipoMovimento = 445 Or parCdTipoMovimento = 453) And parCdHistoricoSistema <> 455) _
               And Not (parCdTipoMovimento = 445 And parCdHistoricoSistema = 513) _
               And Not (parCdTipoMovimento = 412) _
               And Not (parCdTipoMovimento = 805 And parCdHistoricoSistema = 805) _
               And Not (parCdTipoMovimento = 454 And parCdHistoricoSistema = 454 And paridEmpenho = 2) _
               And Not (parCdTipoMovimento = 446 And (parCdHistoricoSistema = 446 Or parCdHistoricoSistema = 531)) _
               And Not (parCdTipoMovimento = 454 And (parCdHistoricoSistema = 537 Or parCdHistoricoSistema = 544)) _
               And Not (parCdTipoMovimento = 434 And parCdHistoricoSistema = 577) _
               And Not (parCdTipoMovimento = 433 _
             Or ((parCdTipoMovimento = 464 Or parCdTipoMovimento = 465) And parCdHistoricoSistema = 534) _
             Or (parCdTipoMovimento = 464 Or parCdTipoMovimento = 465) And parCdHistoricoSistema = 535 And (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004)) _
               And Not ((parCdTipoMovimento = 433 And (glbUFPrefeitura = "SP" Or glbUFPrefeitura = "MG" Or glbUFPrefeitura = "MS" Or glbUFPrefeitura = "MT")) And Year(glbDtMovimento) >= 2006) Then
                blnTipoMovimentoValido = False
            End If

        Else
            blnTipoMovimentoValido = True
        End If

        Return blnTipoMovimentoValido

    End Function

#Region "Verificar se deve dar alerta que deve obrigar a colocar contrato zerado"

    Public Function fugUsaContratoInicialZerado() As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugUsaContratoInicialZerado
        ' Objetivo....: Obter o parâmetro para o botão salvar do contrato
        ' Parametros..:
        ' Retornos....: False ou True
        ' Observações.: 
        ' Data........: 30/07/2012
        '----------------------------------------------------------------------------

        Dim strSQL As String = ""
        Dim blnRetorno As Boolean = False

        strSQL = "SELECT idContratoZerado FROM PARAMETROSMOVIMENTO "
        If supCreateRecordset(strSQL, enuTipoParametroSQL.GravaLog, glbDatabaseMvto, glbDatabaseMvtoODBC, _
            enuTipoRecordset.Snapshot, glbPlataforma) = 0 Then

            ' The call above receives no recordset, and the value is read from glbSnapShot, so
            ' only its current row counts.
            blnRetorno = CBool(glbSnapShot("idContratoZerado").Value)

        End If

        ' The result is False when the query fails.
        fugUsaContratoInicialZerado = blnRetorno

    End Function

#End Region


    Public Function fugExisteMovimentoFundamentoLegal(ByVal parUnidadeGestora As Short,
                                                      ByVal parNumero As String,
                                                      ByVal parTipo As Short,
                                                      Optional parEmenta As Short = 0) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugExisteMovimentoFundamentoLegal
        ' Objetivo....: Verifica se existe fundamento legal em algum movimento
        ' Parâmetros..: 
        '   [parUnidadeGestora]       = Código da Unidade Gestora do Fundamento Legal
        '   [parNumero]               = Número do Fundamento Legal
        '   [parTipo]                 = Código do tipo do Fundamento Legal
        '   [parEmenta]               = Código da Ementa (opcional)
        ' Retornos....: Boolean (True/False)
        ' Observações.: 
        ' Data........: 17/12/2009
        '----------------------------------------------------------------------------
        Dim strFrom As String = ""
        Dim strWhere As String = ""
        Dim rst As DAORecordset

        fugExisteMovimentoFundamentoLegal = False
        strFrom = ""
        strFrom = strFrom & " SELECT TOP 1 1 "
        strFrom = strFrom & " FROM DATAVIEW_MOVIMENTO "

        strWhere = ""
        strWhere = strWhere & "   WHERE cdUnidadeGestora = " & parUnidadeGestora
        strWhere = strWhere & "     AND nrFundamentoLegal = " & funSQLAjustaString(parNumero)
        strWhere = strWhere & "     AND idFundamentoLegal = " & parTipo
        ' An ementa of 0 or less drops the ementa filter and matches any ementa.
        If Val(parEmenta) > 0 Then
            strWhere = strWhere & "     AND cdEmenta = " & parEmenta
        End If

        supConsultaSQL(strFrom & strWhere, enuTipoParametroSQL.GravaLog, glbDatabaseMvtoODBC, rst)

        fugExisteMovimentoFundamentoLegal = (rst.EOF = False)
        rst.Close()

    End Function

    Public Function fugRetornaStringFiltroContaContabilPagamento(ByVal paridEmpenho As Short, ByVal pardtMovimento As DateTime, ByVal parCdUnidadeGestora As Short) As String

        ' The returned text is a condition for a query that exposes the ContaContabil alias. The
        ' database name is built from glbPrefixoSql, "CPE" and glbExercicio.
        Dim strSQL As String = "ContaContabil.cdContaContabil in ( "

        strSQL = strSQL & " SELECT cdContaContabil "
        ' The six subject groups are the same as in fugValidaContaContabilPagamento. Changing only
        ' one list leaves the filter and the validation disagreeing.
        strSQL = strSQL & "   FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO "
        'Modificado para exclução da Ementa Padrão, pois não é mais utilizado
        strSQL = strSQL & "  WHERE cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.IntrodutorioOrcamentario & "," & enuCodigoGruposAssuntoPlano.AlteracaoCreditoAdicional & _
            "," & enuCodigoGruposAssuntoPlano.DespesaAnulacao & "," & enuCodigoGruposAssuntoPlano.PagamentoRestosPagar & "," & _
            enuCodigoGruposAssuntoPlano.ReceitaCancelamento & "," & _
            enuCodigoGruposAssuntoPlano.DeducaoReceita & "))"

        'Filtra pela contabilização da UG
        strSQL = strSQL & " AND ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        ' Accounts with cdUGVinculada 9999 are offered to every UG.
        strSQL = strSQL & " AND (ContaContabil.cdUGVinculada = 9999 OR ContaContabil.cdUGVinculada = " & parCdUnidadeGestora & ")"

        Return strSQL

    End Function

    '----------------------------------------------------------------------------------
    ' Modificação na validação para possibilitar as inscrições de restos 
    ' a pagar com contas detalhadoras de despesa ao constar o cdGrupoAssunto.
    '----------------------------------------------------------------------------------
    Public Function fugValidaContaContabilPagamento(ByVal paridEmpenho As Short, ByVal pardtMovimento As DateTime, ByVal parCdUnidadeGestora As Short, ByVal parcdContaContabil As Integer) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: fugValidaContaContabilPagamento
        ' Objetivo....: Verificar se código de assunto da conta contábil bate com esquema
        ' Retornos....: True ou False
        ' Observações.: 
        ' Data........: 12/01/2021
        '----------------------------------------------------------------------------

        If Not fugMensagemContaNaoPertenceGrupo(
            VB6Methods.Array6(
                enuCodigoGruposAssuntoPlano.IntrodutorioOrcamentario,
                enuCodigoGruposAssuntoPlano.AlteracaoCreditoAdicional,
                enuCodigoGruposAssuntoPlano.DespesaAnulacao,
                enuCodigoGruposAssuntoPlano.PagamentoRestosPagar,
                enuCodigoGruposAssuntoPlano.ReceitaCancelamento,
                enuCodigoGruposAssuntoPlano.DeducaoReceita),
            pardtMovimento, parCdUnidadeGestora, parcdContaContabil, True, "A") Then

            ' The result is True only when fugMensagemContaNaoPertenceGrupo returns False;
            ' otherwise the function returns its default False.
            fugValidaContaContabilPagamento = True

        End If

    End Function

    Public Function FileExists(ByVal parFileName As String) As Boolean

        '----------------------------------------------------------------------------
        ' Procedimento.: FileExists
        ' Objetivo....: Verificar se o arquivo passado existe.
        ' Retornos....: 
        ' Observações.: 
        '----------------------------------------------------------------------------

        Dim intFileAttributes As FileAttribute

        ' GetAttr throws on a missing or invalid path, and the empty Catch leaves the result
        ' False.
        Try
            ' Checkar os atributos dos arquivos passados
            intFileAttributes = GetAttr(parFileName)

            ' Directories and volume labels count as not existing, so a folder path returns False.
            FileExists = (intFileAttributes And (FileAttribute.Volume Or FileAttribute.Directory)) = 0
        Catch ex As Exception
        End Try
    End Function

End Module
