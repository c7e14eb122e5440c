' Decides whether the current user may open a given form, and maintains the FUNCIONALIDADE and
' MODULO_FUNCIONALIDADE tables that map forms to modules and help context IDs.
' UsuarioPossuiPermissaoAcesso is the entry point. It runs the configuration checks (decentralized
' base, then feature parameters), the budget-approval check and the commitment-panel check. It
' then resolves the form's context ID and looks for a denial row in the database chosen per
' system. Every check reads global session state such as glbCdUsuario, glbCdUgCriacao and feature
' flags, so these globals must be loaded first. InsereFuncionalidade and ApagaTodasFuncionalidades
' rebuild the mapping data that the context lookups depend on.
Option Explicit On

Imports Microsoft.VisualBasic.CompilerServices
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Aplicacao

Public Class FuncionalidadeDAO

    ''' <summary>
    ''' Picks the ODBC database used for the permission-denial lookup. CP, RF and AD share
    ''' glbDataBaseCPODBC, IA uses glbDataBaseIAODBC and PL uses glbDataBaseORODBC. Any other system
    ''' leaves the result as Nothing.
    ''' </summary>
    Private Function funRetornaDataBase(parSistema As enumSistema) As VBLibrary.DAODatabase

        If parSistema = enumSistema.TORRAVO_CP Or parSistema = enumSistema.TORRAVO_RF Or parSistema = enumSistema.TORRAVO_AD Then
            funRetornaDataBase = glbDataBaseCPODBC
        ElseIf parSistema = enumSistema.TORRAVO_IA Then
            funRetornaDataBase = glbDataBaseIAODBC
        ElseIf parSistema = enumSistema.TORRAVO_PL Then
            funRetornaDataBase = glbDataBaseORODBC
        ElseIf parSistema = enumSistema.TORRAVO_RF Then
            funRetornaDataBase = glbDataBaseSTODBC
        End If

    End Function

#Region "Validação de permissões"

    ''' <summary>
    ''' Centraliza todas as regras de VERIFICA PERMISSÃO - se retornar FALSO, usuário não conseguirá abrir o formulário
    ''' </summary>
    ''' <param name="parFormularioSistema"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerificaPermissoesConfiguracoesBase(ByVal parFormularioSistema As enuFormulario) As Boolean

        ' The decentralized-base rules run first, and a False from either check ends the
        ' evaluation without running the later one.
        If Not FunVerificaPermissaoDescentralizada(parFormularioSistema) Then
            VerificaPermissoesConfiguracoesBase = False
            Exit Function
        End If

        If Not funVerificaPermissaoParametros(parFormularioSistema) Then
            VerificaPermissoesConfiguracoesBase = False
            Exit Function
        End If

        VerificaPermissoesConfiguracoesBase = True

    End Function

    ''' <summary>
    ''' Gates only the six budget forms, using the budget approval state of the creating unit
    ''' (glbCdUgCriacao, parsed with Val and narrowed to Short). Any other form returns True without
    ''' a lookup.
    ''' </summary>
    Public Function VerificaPermissaoOrcamento(ByVal parFormularioSistema As enuFormulario) As Boolean

        If (parFormularioSistema = enuFormulario.frmDotacaoInicial Or parFormularioSistema = enuFormulario.FRMDestaqueOrcamantario Or parFormularioSistema = enuFormulario.FRMAlteraorcamentaria Or parFormularioSistema = enuFormulario.FRMEmendasParlam2011 Or parFormularioSistema = enuFormulario.FRMTransferencia2011 Or parFormularioSistema = enuFormulario.frmDescentralizacaoCredito) Then

            Dim situacaoAprovacao As enumSituacaoAprovacao = fugRetornaSituacaoAprovacao(CShort(Val(glbCdUgCriacao)), enumTipoAprovacao.enuTipoAprovacaoOrcamento)

            ' Initial allocation and credit decentralization open only once the budget is
            ' approved, either by the legislature or for accounting. For example,
            ' enuOrcamentoAprovadaLegislativo passes here but blocks FRMAlteraorcamentaria in the
            ' next branch.
            If (parFormularioSistema = enuFormulario.frmDotacaoInicial Or parFormularioSistema = enuFormulario.frmDescentralizacaoCredito) Then
                If situacaoAprovacao <> enumSituacaoAprovacao.enuOrcamentoAprovadaLegislativo And situacaoAprovacao <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                    VerificaPermissaoOrcamento = False
                    Exit Function
                End If

            ElseIf (parFormularioSistema = enuFormulario.FRMDestaqueOrcamantario Or parFormularioSistema = enuFormulario.FRMAlteraorcamentaria Or parFormularioSistema = enuFormulario.FRMEmendasParlam2011) Then
                ' Highlight, alteration and amendment forms follow the inverse rule: they are
                ' refused as soon as either approved state is reached.
                If situacaoAprovacao = enumSituacaoAprovacao.enuOrcamentoAprovadaLegislativo Or situacaoAprovacao = enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                    VerificaPermissaoOrcamento = False
                    Exit Function
                End If

            ElseIf parFormularioSistema = enuFormulario.FRMTransferencia2011 AndAlso situacaoAprovacao <> enumSituacaoAprovacao.enuOrcamentoAprovaContabiliza Then
                ' Transfers need the stricter enuOrcamentoAprovaContabiliza state, so legislative
                ' approval alone is refused.
                VerificaPermissaoOrcamento = False
                Exit Function
            End If

        End If

        VerificaPermissaoOrcamento = True

    End Function

    ''' <summary>
    ''' The four FrmPainelEmpenho2010 forms inherit access from FrmPainelOrcamentaria by calling
    ''' UsuarioPossuiPermissaoAcesso for it. That form is not one of the four, so the recursion
    ''' stops after one level.
    ''' </summary>
    Private Function VerificaPermissaoPainelEmpenhos(ByVal parSistema As enumSistema,
                                                             ByVal parFormularioSistema As enuFormulario) As Boolean

        If parFormularioSistema = enuFormulario.FrmPainelEmpenho2010Alteracao Or
        parFormularioSistema = enuFormulario.FrmPainelEmpenho2010Exclusao Or
        parFormularioSistema = enuFormulario.FrmPainelEmpenho2010Inclusao Or
        parFormularioSistema = enuFormulario.FrmPainelEmpenho2010Reforco Then
            If (Not UsuarioPossuiPermissaoAcesso(parSistema, enuFormulario.FrmPainelOrcamentaria)) Then
                VerificaPermissaoPainelEmpenhos = False
                Exit Function
            End If
        End If

        VerificaPermissaoPainelEmpenhos = True

    End Function

    ''' <summary>
    ''' Hides forms whose feature is switched off in the parameters, and True means no rule blocks
    ''' the form. And/Or in the first condition do not short-circuit, so
    ''' fugUtilizaDoctoLiquidacaoTCEPR is evaluated on every call, whichever form is asked.
    ''' </summary>
    Private Function funVerificaPermissaoParametros(ByVal parFormularioSistema As enuFormulario) As Boolean
        'Verifica se está sendo feito acesso ao Parametros cronograma se não está usando cronograma
        If (parFormularioSistema = enuFormulario.FRM_PARAMETROS_CRONOGRAMA And Not glbUsaCronograma) _
           Or (parFormularioSistema = enuFormulario.FRM_PARAMETROS_PROGRAMACAO_FINANCEIRA And Not glbUsaProgramacaoFinanceira) _
           Or (parFormularioSistema = enuFormulario.FRMCadastroContasDoctosLiquidacao And Not fugUtilizaDoctoLiquidacaoTCEPR()) _
           Or (parFormularioSistema = enuFormulario.FRMParOrdemBancaria And (glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuNaoUsaOBE)) _
           Or (parFormularioSistema = enuFormulario.FRMAcompanhamentoOB And (glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuNaoUsaOBE)) _
    Then

            Return False

        End If

        ' glbidUtilizaAplicacao selects which of the two forms is reachable: 1 allows
        ' FRMCadastroCTB, 2 allows FRMConsultaVPA, and any other value blocks both.
        If (parFormularioSistema = enuFormulario.FRMCadastroCTB And (glbidUtilizaAplicacao <> 1)) Then
            Return False
        End If

        If (parFormularioSistema = enuFormulario.FRMConsultaVPA And (glbidUtilizaAplicacao <> 2)) Then
            Return False
        End If

        'Se utiliza Editor de Regras, deve possuir permissão para entrar somente na tela de cadastro de Eventos associados.
        If parFormularioSistema = enuFormulario.FRMCadastroEventos Then
            ' The rule-editor block applies only when the state is PR, so elsewhere
            ' FRMCadastroEventos stays reachable. ParametrosARSRV is created only on this path.
            If glbUFPrefeitura = "PR" Then
                Dim parametro As New ParametrosARSRV
                If parametro.UtilizaEditorRegras Then
                    Return False
                End If
            End If
        End If

        'Se o sistema utilizar Integração Aberta pode desbloquear para parametrizar os códigos externos e alterar
        'o tipo de leitura do plano de contas, após este procedimento o módulo deve ser acessado pela Console.
        If (parFormularioSistema = enuFormulario.FRMCadastroPlanoContas) Then
            If Not fugPodeAcessarFuncionalidade(enumFuncionalidades.CADASTRO_PLANO_CONTAS, 0) Then
                Return False
            End If
        End If

        'Desabilita a chamada das telas de Plano de Naturezas de Rendimento e de códigos auxiliares no PPA, fora da instituição estadual
        If (glbModulo = enumModulo.MODULO_PLPPA And glbTipoInstituicao <> enumTipoInstituicao.enumEstadual) AndAlso
           (parFormularioSistema = enuFormulario.FRM_PLANO_NATUREZAS_RENDIMENTO Or
           parFormularioSistema = enuFormulario.FRM_ASSOCIAR_COD_AUX_PLANO_ORCAMENTARIO Or
           parFormularioSistema = enuFormulario.FRM_MAPEAR_COD_AUX_PLANO_ORCAMENTARIO Or
               parFormularioSistema = enuFormulario.FRM_ASSOCAR_CODIGO_AUXILIAR_PLANO_DE_CONTAS) Then
            ' These four forms are blocked only when both conditions hold: the PPA module is
            ' active and the institution is not state-level. AndAlso skips the form comparisons
            ' otherwise.
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Applies only when accounting runs on a decentralized base, and otherwise every form passes.
    ''' On such a base, the listed rule, event, budget-change, plan-of-accounts and notes forms are
    ''' refused.
    ''' </summary>
    Private Function FunVerificaPermissaoDescentralizada(ByVal parFormularioSistema As enuFormulario) As Boolean

        If (Not (glbFormaContabilizacao = enuTipoBaseDados.enuBaseDescentralizada)) Then
            Return True
        End If

        If (parFormularioSistema = enuFormulario.FRMCadastroRegras1701) Or (parFormularioSistema = enuFormulario.FRMGeraNumeracao) Or (parFormularioSistema = enuFormulario.FrmConsultaSalEmpenho) Or (parFormularioSistema = enuFormulario.FrmConsultaMovTipoOcor) Or (parFormularioSistema = enuFormulario.FRMCadastroEventosVinculado) Or (parFormularioSistema = enuFormulario.FRMCadastroEventosVinculadoParcial) Or
            (parFormularioSistema = enuFormulario.FRMCadastroEventosEscrituraAutomatico) Or (parFormularioSistema = enuFormulario.FRMCadastroEventosEscrituraManual) Or (parFormularioSistema = enuFormulario.FRMDestaqueOrcamantario) Or (parFormularioSistema = enuFormulario.FRMAlteraorcamentaria) Or (parFormularioSistema = enuFormulario.FRMEmendasParlam2011) Or (parFormularioSistema = enuFormulario.FRMCadastroContasGeral) Or
            (parFormularioSistema = enuFormulario.FRM_PLANO_NATUREZAS_RENDIMENTO) Or (parFormularioSistema = enuFormulario.FRM_ASSOCIAR_COD_AUX_PLANO_ORCAMENTARIO) Or (parFormularioSistema = enuFormulario.FRM_MAPEAR_COD_AUX_PLANO_ORCAMENTARIO) Or (parFormularioSistema = enuFormulario.FRM_ASSOCAR_CODIGO_AUXILIAR_PLANO_DE_CONTAS) Or
            (parFormularioSistema = enuFormulario.FRMRelContasComContaSuperior) Or (parFormularioSistema = enuFormulario.FRMRelacionarEventos) Or (parFormularioSistema = enuFormulario.FRMCadastroRegras) Or (parFormularioSistema = enuFormulario.FRMCadastroNotasFundamentacao) Or (parFormularioSistema = enuFormulario.FRMRelacaoNotasFundamentacao) Or (parFormularioSistema = enuFormulario.FRMNotasFundamentacao) Then
            Return False
        End If

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Reads the display name of a form from FUNCIONALIDADE by its enum value, and
    ''' parRetornaNomeAbreviado picks NOME_ABREVIADO instead of NOME. When the query fails or no row
    ''' matches, the result is Nothing.
    ''' </summary>
    Public Function ObterNome(ByVal parFormularioSistema As enuFormulario, Optional ByVal parRetornaNomeAbreviado As Boolean = False) As String

        Dim rs As VBLibrary.DAORecordset

        If supConsultaSQL("SELECT NOME, NOME_ABREVIADO" &
                          "  FROM FUNCIONALIDADE" &
                          " WHERE ID = " & parFormularioSistema, enumSQLQuerie.enuSQLSomenteLeitura + 512, glbDataBasePAODBC, rs) Then
            If Not rs.EOF Then
                ' IIf evaluates both field reads before choosing, so both columns are read
                ' whichever name is wanted.
                ObterNome = IIf(parRetornaNomeAbreviado, rs("NOME_ABREVIADO").Value, rs("Nome").Value)
            End If
            rs.Close()
        End If

    End Function

    ''' <summary>
    ''' Maps a form to its help context ID within one system. The join on MODULO stops a link
    ''' registered under another system's module from matching. Callers treat 0 as unmapped.
    ''' </summary>
    Public Function ObterContextID(parSistema As enumSistema, ByVal parFormularioSistema As enuFormulario) As Integer

        ObterContextID = supValorSQL("SELECT CONTEXTID" &
                                     "  FROM MODULO_FUNCIONALIDADE" &
                                     " INNER JOIN MODULO ON MODULO.ID = MODULO_FUNCIONALIDADE.ID_MODULO" &
                                               " WHERE MODULO_FUNCIONALIDADE.ID_FUNCIONALIDADE = " & parFormularioSistema &
                                                 "   AND MODULO.ID_SISTEMA = " & parSistema,
                                    enumSQLQuerie.enuSQLSomenteLeitura + 512, glbDataBasePAODBC, "CONTEXTID", 0)

    End Function

    ''' <summary>
    ''' Reverse of ObterContextID: finds the form registered under a context ID for a system, with
    ''' the same join on MODULO.
    ''' </summary>
    Public Function ObterFuncionalidade(parSistema As enumSistema, ByVal parContextID As Integer) As enuFormulario

        ObterFuncionalidade = supValorSQL("SELECT ID_FUNCIONALIDADE" &
                                          "  FROM MODULO_FUNCIONALIDADE" &
                                          " INNER JOIN MODULO ON MODULO.ID = MODULO_FUNCIONALIDADE.ID_MODULO" &
                                               " WHERE MODULO_FUNCIONALIDADE.CONTEXTID = " & parContextID &
                                                 "   AND MODULO.ID_SISTEMA = " & parSistema,
                                          enumSQLQuerie.enuSQLSomenteLeitura + 512, glbDataBasePAODBC, "ID_FUNCIONALIDADE", 0)

    End Function

    ''' <summary>
    ''' Consulta permissões da funcionção
    ''' </summary>
    ''' <param name="parSistema"></param>
    ''' <param name="parFormularioSistema"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UsuarioPossuiPermissaoAcesso(parSistema As enumSistema, ByVal parFormularioSistema As enuFormulario) As Boolean
        'Seta se usuário pode continuar exibição do formulário conforme parâmetros setados
        'na configuração 'Parametrização da Contabilização'
        'Configuração deve sobrepor configurações de formulário

        'Checa se formulário passa nas verificações gerais
        If Not VerificaPermissoesConfiguracoesBase(parFormularioSistema) Then
            Return False
        End If

        If Not VerificaPermissaoOrcamento(parFormularioSistema) Then
            Return False
        End If

        If Not VerificaPermissaoPainelEmpenhos(parSistema, parFormularioSistema) Then
            Return False
        End If

        ' The configuration checks run before the two database lookups. A form with no context ID
        ' for this system is refused outright, before any denial lookup.
        Dim contextID As Integer = ObterContextID(parSistema, parFormularioSistema)

        If contextID = 0 Then
            Return False
        End If

        ' Permission is deny-based: access is granted unless a PermissaoNegada row exists with
        ' tpPermissao 1 for this user and context ID. For example, context 3020 with such a row
        ' returns False. The row is sought in the per-system database, while the context ID comes
        ' from glbDataBasePAODBC.
        Dim possuiPermissaoNegada = supExisteSQL("SELECT 1 FROM PermissaoNegada " &
                                   " WHERE cdUsuario = " & glbCdUsuario &
                                   "   AND tpPermissao = " & 1 &
                                   "   AND chOpcao = " & funSQLAjustaString_SQLSemConversao(contextID), enumSQLQuerie.enuSQLSomenteLeitura + 512,
                                   funRetornaDataBase(parSistema))

        'Se existe permissão negada, usuário não poderá exibir formulário
        Return Not possuiPermissaoNegada

    End Function

    ''' <summary>
    ''' Performs the denial lookup alone, for callers that already hold a context ID, so the
    ''' configuration, budget and panel checks are not applied. A context ID of 0 is refused.
    ''' </summary>
    Public Function UsuarioPossuiPermissaoAcessoContextID(parSistema As enumSistema, ByVal parContextID As Integer) As Boolean
        'Seta se usuário pode continuar exibição do formulário conforme parâmetros setados
        'na configuração 'Parametrização da Contabilização'
        'Configuração deve sobrepor configurações de formulário

        If parContextID = 0 Then
            Return False
        End If

        Dim possuiPermissaoNegada = supExisteSQL("SELECT 1 FROM PermissaoNegada " &
                                   " WHERE cdUsuario = " & glbCdUsuario &
                                   "   AND tpPermissao = " & 1 &
                                   "   AND chOpcao = " & funSQLAjustaString_SQLSemConversao(parContextID), enumSQLQuerie.enuSQLSomenteLeitura + 512,
                                   funRetornaDataBase(parSistema))

        'Se existe permissão negada, usuário não poderá exibir formulário
        Return Not possuiPermissaoNegada

    End Function

    ''' <summary>
    ''' Upserts the FUNCIONALIDADE row keyed by ID. When a module is given, it then writes the
    ''' MODULO_FUNCIONALIDADE link with a generated ID and the DTO's context ID.
    ''' </summary>
    Public Function InsereFuncionalidade(ByVal parFormularioDTO As FuncionalidadeDTO) As Boolean

        Dim contDB As New clsContainerDB
        contDB.Inicializar("FUNCIONALIDADE", enuBancoFinanceira.enuPAO, enumSQLQuerie.enuSQL_Financeiro + 512)
        contDB.Servico = enumContainerDBServico.enuUpdateInsert
        contDB.CamposChave = "ID"

        contDB.Item("ID").AsInteger = parFormularioDTO.Id
        contDB.Item("NOME").AsString = parFormularioDTO.NOME
        ' A blank or whitespace-only abbreviation falls back to the full name. For example, NOME
        ' 'Empenho' with NOME_ABREVIADO '  ' stores 'Empenho' in both columns.
        contDB.Item("NOME_ABREVIADO").AsString = IIf(Trim(parFormularioDTO.NOME_ABREVIADO) = "", parFormularioDTO.NOME, parFormularioDTO.NOME_ABREVIADO)

        If Not contDB.Executar Then
            Return False
        End If

        ' With ID_MODULO 0 no link row is written, so ObterContextID finds nothing for this form
        ' unless a link already exists.
        If Not parFormularioDTO.ID_MODULO = 0 Then

            Dim moduloFuncionalidadeRelacionaDB As New clsContainerDB

            moduloFuncionalidadeRelacionaDB.Inicializar("MODULO_FUNCIONALIDADE", enuBancoFinanceira.enuPAO, enumSQLQuerie.enuSQL_Financeiro + 512)
            moduloFuncionalidadeRelacionaDB.GeraId = True
            moduloFuncionalidadeRelacionaDB.Servico = enumContainerDBServico.enuSomenteInsert
            moduloFuncionalidadeRelacionaDB.CampoID = "ID"
            moduloFuncionalidadeRelacionaDB.CamposChave = "ID_MODULO,ID_FUNCIONALIDADE"

            moduloFuncionalidadeRelacionaDB.Item("ID_MODULO").AsInteger = parFormularioDTO.ID_MODULO
            moduloFuncionalidadeRelacionaDB.Item("ID_FUNCIONALIDADE").AsInteger = parFormularioDTO.Id
            moduloFuncionalidadeRelacionaDB.Item("CONTEXTID").AsInteger = parFormularioDTO.CONTEXTID

            ' The two writes are separate Executar calls, so a False here comes after the
            ' FUNCIONALIDADE row was already executed.
            If Not moduloFuncionalidadeRelacionaDB.Executar Then
                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes the link rows before the FUNCIONALIDADE rows they point at, and the first failing
    ''' DELETE returns False. Afterwards no form has a context ID, so UsuarioPossuiPermissaoAcesso
    ''' refuses every form until the data is reinserted.
    ''' </summary>
    Public Function ApagaTodasFuncionalidades() As Boolean

        If Not supExecutaSQL("DELETE FROM MODULO_FUNCIONALIDADE", enumSQLQuerie.enuSQL_Financeiro + 512, glbDataBasePAODBC) Then
            Return False
        End If

        If Not supExecutaSQL("DELETE FROM FUNCIONALIDADE", enumSQLQuerie.enuSQL_Financeiro + 512, glbDataBasePAODBC) Then
            Return False
        End If

        Return True

    End Function

End Class
