' Works out the fund source or application code for an accounting entry when none is filled in
' yet, by finding the retention account or bank account tied to the entry's movement and reading
' that account's data from the cache. It also loads the year's DE/PARA mapping tables into the
' shared containers glfDeParaFonteRecurso and glfDeParaCodigoAplicacao, which the two
' ObterRelacionamentoES functions then search, so funCarregaContainerDEPARA has to run before
' them. Application codes that have no mapping are collected into a caller-owned container and
' printed as report 296. The remaining functions only build SQL text for education/health expense
' flags and for a prior-year ASPS lookup.
Imports Torravo.GARMETIX.Framework.Controllers
Imports Torravo.GARMETIX.SIGEF.ApplicationServices
Imports Torravo.GARMETIX.SIGEF.MSC.Integracao.ModeloEnvio.CP20
Imports Torravo.GARMETIX.SIGEF.Service
Imports GARMETIX.DTO.Framework.Services.EntitiesDTO
Imports GARMETIX.Framework.Utils
Imports GARMETIX.SIGEF.Dominio.ModuloPlanoContabil.ModuloPlanoContaFonteRecurso
Imports GARMETIX.SIGEF.Service.Repositorio.ModuloCP
Imports GARMETIX.SIGEF.Service.ModuloPlanoContabil
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContaCorrenteTCE

   ''' <summary>
   ''' Returns False only when the cache lookup of the account fails, with the reason in
   ''' parMensagem; every other path returns True, and parValor stays unchanged when it was already
   ''' positive, when the entry does not come from a retention, or when no retention account is
   ''' found.
   ''' </summary>
   Private Function funObterFonteRecursoCodigoAplicacaoContaRetencao(parCampoUtilizado As enuFonteOuAplicacao, parDadosLancamentoContabil As SULibrary.clsContainer, ByRef parValor As Integer, ByRef parMensagem As String) As Boolean

      Dim wconta_contabil As Integer

      Dim wdadosContaContabil As ContaContabilDTO


      ' A value already resolved earlier is kept, so this function only fills blanks.
      If parValor > 0 Then
         Return True
      End If

      If funIdOrigemEmpenhoRetencao(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False Then
         Return True
      End If

      ' The movement's system sequence is used as the parent sequence of the retention movement.
      wconta_contabil = funObterContaRetencao(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

      If wconta_contabil > 0 Then

         If CacheCadastros.ObterContaContabil(wconta_contabil, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, wdadosContaContabil, parMensagem) = False Then Return False

         ' The same account data serves both fields; parCampoUtilizado only chooses which code is
         ' copied out.
         If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
            parValor = wdadosContaContabil.FonteRecurso.cdFonte
         Else
            parValor = wdadosContaContabil.CodigoAplicacao.cdAplicacao
         End If
      End If

      Return True

   End Function

   ''' <summary>
   ''' Gets the ledger account of the retention on the given movement, with the retention's unit
   ''' mapped through the PPA database function for the current exercise; callers read 0 as no
   ''' account.
   ''' </summary>
   Private Function funObterContaRetencao(parCdUnidadeGestora As Short,
                                          parNrSequenciaPai As Integer) As Integer

      Return supValorSQL(" SELECT retencao.cdContaContabil " &
                         " FROM movimento movimentoRetencaoPai " &
                         " INNER JOIN DATAVIEW_PPARETENCAO retencao " &
                         "         ON (retencao.cdRetencao = movimentoRetencaoPai.cdRetencao" &
                         "             AND retencao.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(movimentoRetencaoPai.cdUnidadeGestora," & glbExercicio & "))" &
                         " WHERE movimentoRetencaoPai.nrSequencia = " & parNrSequenciaPai &
                         "   AND movimentoRetencaoPai.cdUnidadeGestora = " & parCdUnidadeGestora,
                         512, glbDatabaseMvtoODBC, "cdContaContabil", 0)
   End Function

   ''' <summary>
   ''' Finds the bank or cash account on the movement's own rows. The search first tries one
   ''' restos-a-pagar movement type picked from parTipoLancamento, then falls back to either type.
   ''' For manual entries and unified cash abatements, an account typed on screen wins without any
   ''' query.
   ''' </summary>
   Private Function funObterContaBanco(parcdUnidadeGestora As Short,
                                       parnrSequenciaPai As Integer,
                                       parFuncionalidade As enumEngrenagem,
                                       parContaContabilTela As Integer,
                                       parTipoLancamento As String,
                                       parLCPAjusteDDR As Boolean) As Integer

      Dim wexisteDebitoRestos As Boolean
      Dim wSQLString As String = ""
      Dim wSQLString_SQL As String = ""
      Dim wSQLString_Where As String = ""
      Dim wSQLString_InnerGrupoOrigem As String = ""
      Dim wcontaBanco As Integer

      If parFuncionalidade = enumEngrenagem.LancamentoContabil OrElse
         parFuncionalidade = enumEngrenagem.AbatimentoAVistaUnificado Then
         If parContaContabilTela > 0 Then
            Return parContaContabilTela
         End If
      End If

      ' The base SELECT keeps only rows whose account belongs to the bank or cash subject groups,
      ' with movable-goods entries added for the two screen-driven functions.
      wSQLString_SQL = " SELECT ContaBanco.cdContaContabil"
      wSQLString_SQL = wSQLString_SQL & " FROM Movimento ContaBanco"

      wSQLString_SQL = wSQLString_SQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO Grupo ON (Grupo.cdContaContabil = ContaBanco.cdContaContabil"
      wSQLString_SQL = wSQLString_SQL & "                                        AND  Grupo.cdGrupoAssunto IN (" & enuGrupoAssunto.Conta_Corrente_Banco & "," & enuGrupoAssunto.Conta_Corrente_Caixa
      'Incluido conta pertencente ao grupo Bem Móvel - entradas e conta 1.1.5.1 para recebimentos em GR
      If parFuncionalidade = enumEngrenagem.LancamentoContabil OrElse
         parFuncionalidade = enumEngrenagem.AbatimentoAVistaUnificado Then
         wSQLString_SQL = wSQLString_SQL & "," & enuGrupoAssunto.Bem_Movel_Entradas
      End If
      wSQLString_SQL = wSQLString_SQL & "))"

      wSQLString_Where = " WHERE ContaBanco.cdUnidadeGestora = " & parcdUnidadeGestora
      wSQLString_Where = wSQLString_Where & "  AND ContaBanco.nrSequenciaSistema = " & parnrSequenciaPai
      ' Skips rows where the account and its counterpart are the same, so only the account's own
      ' side of the pair is returned.
      wSQLString_Where = wSQLString_Where & "  AND ContaBanco.cdContaContabil <> ContaBanco.cdContrapartida"

      ' With type "X" the typed search is skipped and only the fallback query below runs.
      If parTipoLancamento <> "X" Then

         ' The existence check runs only under the DDR adjustment flags; otherwise
         ' wexisteDebitoRestos keeps its default False.
         If glfAjusteDDR Or parLCPAjusteDDR Then 'D-2 123538
            'O Grupo de Assunto da ContaBanco deve ser compatível com o grupo de assunto da Contra partida que foi informada na tela
            wSQLString_InnerGrupoOrigem = " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GrupoContra ON (GrupoContra.cdContaContabil = ContaBanco.cdContrapartida"
            wSQLString_InnerGrupoOrigem = wSQLString_InnerGrupoOrigem & "                                             AND  GrupoContra.cdGrupoAssunto IN (" & enuGrupoAssunto.Conta_Corrente_Banco & "," & enuGrupoAssunto.Conta_Corrente_Caixa & "))"

            wSQLString = wSQLString_SQL
            wSQLString = wSQLString & wSQLString_InnerGrupoOrigem
            wSQLString = wSQLString & wSQLString_Where
            wexisteDebitoRestos = supExisteSQL(wSQLString, 512, glbDatabaseMvtoODBC)
         End If

         ' The type choice flips when the check above found a bank/cash counterpart: for "D" that
         ' gives DebitoRestosPagarNaoProcessados, for any other letter DebitoRestosPagar; without
         ' such a row, "D" gives DebitoRestosPagar and any other letter gives
         ' DebitoRestosPagarNaoProcessados.
         wSQLString = wSQLString_SQL
         wSQLString = wSQLString & wSQLString_Where
         If wexisteDebitoRestos Then
            wSQLString = wSQLString & "   AND ContaBanco.cdTipoMovimento = " & If(parTipoLancamento = "D", enuTipoMovimento.DebitoRestosPagarNaoProcessados, enuTipoMovimento.DebitoRestosPagar)
         Else
            wSQLString = wSQLString & "   AND ContaBanco.cdTipoMovimento = " & If(parTipoLancamento = "D", enuTipoMovimento.DebitoRestosPagar, enuTipoMovimento.DebitoRestosPagarNaoProcessados)
         End If

         wcontaBanco = supValorSQL(wSQLString, 512, glbDatabaseMvtoODBC, "cdContaContabil", 0)

         If wcontaBanco > 0 Then
            Return wcontaBanco
         End If
      End If

      ' Fallback: accepts either restos-a-pagar type, so a movement with only the other type still
      ' resolves an account.
      wSQLString = wSQLString_SQL
      wSQLString = wSQLString & wSQLString_Where
      wSQLString = wSQLString & "   AND ContaBanco.cdTipoMovimento IN (" & enuTipoMovimento.DebitoRestosPagar & " , " & enuTipoMovimento.DebitoRestosPagarNaoProcessados & ")"

      Return supValorSQL(wSQLString, 512, glbDatabaseMvtoODBC, "cdContaContabil", 0)

   End Function

   ''' <summary>
   ''' Same contract as the retention version: returns False only when the account cache lookup
   ''' fails, fills parValor only when it is not already positive, and leaves it unchanged when the
   ''' rules below exclude the entry or no bank account is found.
   ''' </summary>
   Private Function funObterFonteRecursoCodigoAplicacaoContaBanco(parCampoUtilizado As enuFonteOuAplicacao, parDadosLancamentoContabil As SULibrary.clsContainer, parTipoLancamento As String, ByRef parValor As Integer, ByRef parMensagem As String) As Boolean

      Dim wconta_contabil As Integer
      Dim wdadosContaContabil As ContaContabilDTO
      Dim fonteRecurso As Integer

      If parValor > 0 Then
         Return True
      End If

      ' AndAlso binds tighter than OrElse, so this exits when the entry is neither a manual entry
      ' nor an extra payment, or the municipality is SC, or RS from 2020 for an extra payment that
      ' EstornoPagtoDocExtraSemFRCA does not flag, or a processed restos payment coming from a
      ' retention.
      If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False _
      AndAlso funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) = False _
      OrElse
         (
            (glbUFPrefeitura = "SC") OrElse
            (
               (glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2020 AndAlso Not EstornoPagtoDocExtraSemFRCA(parValor, parDadosLancamentoContabil) AndAlso funIdOrigemPagamentoExtra(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)) OrElse
               (
                     parDadosLancamentoContabil.FieldByName("idEmpenho").AsInteger = enuTipoPagamento.RestosPagarProcessados AndAlso
                     funIdOrigemEmpenhoRetencao(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger)
               )
            )
         ) Then
         Return True
      End If

      ' The account typed on the entry (cdContaContabil2) is passed so manual entries can use it
      ' directly, and funLCPAjusteMovtoCC supplies the DDR adjustment flag.
      wconta_contabil = funObterContaBanco(parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                           parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                           parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                           parDadosLancamentoContabil.FieldByName("cdContaContabil2").AsInteger,
                                           parTipoLancamento,
                                           funLCPAjusteMovtoCC(parDadosLancamentoContabil) 'D-2 123538
                                           )

      If wconta_contabil > 0 Then

         ' For manual entries and unified abatements that hit a cash-group account, the codes come
         ' from the movement, not from the account's own registration.
         If parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.LancamentoContabil OrElse parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger = enumEngrenagem.AbatimentoAVistaUnificado Then
            If CacheCadastrosMSC.ContaPertenceGrupoCaixa(wconta_contabil) Then
               ' When the CC movement is being rebuilt, the codes are read from the origin
               ' movement; otherwise the fields cdFonteRecurso2 and cdAplicacao2 already on the
               ' entry are used.
               If glfRefazMovimentoCC Then
                  If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                     parValor = funVlCampoMovimentoOrigem("cdFonteRecurso", parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, False)
                  Else
                     parValor = funVlCampoMovimentoOrigem("cdAplicacao", parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, False)
                  End If
               Else
                  If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
                     parValor = parDadosLancamentoContabil.FieldByName("cdFonteRecurso2").AsInteger
                  Else
                     parValor = parDadosLancamentoContabil.FieldByName("cdAplicacao2").AsInteger
                  End If
               End If

               Return True
            End If
         End If

         If CacheCadastros.ObterContaContabil(wconta_contabil, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, wdadosContaContabil, parMensagem) = False Then Return False

         ' With multiple fund sources in use, the source read from the origin movement replaces
         ' the one on the account's registration.
         If FunObterFonteMultiplasFontes(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger, parCampoUtilizado, parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger, fonteRecurso) Then
            parValor = fonteRecurso
         Else
            If parCampoUtilizado = enuFonteOuAplicacao.FonteDeRecurso Then
               parValor = wdadosContaContabil.FonteRecurso.cdFonte
            Else
               parValor = wdadosContaContabil.CodigoAplicacao.cdAplicacao
            End If
         End If
      End If

      Return True

   End Function

   ''' <summary>
   ''' Returns True and sets parFonteRecurso only for the six listed functions, only when the fund
   ''' source is asked for, and only when the chart uses multiple sources; otherwise returns False
   ''' and leaves parFonteRecurso untouched.
   ''' </summary>
   Private Function FunObterFonteMultiplasFontes(parFuncionalidade As enumEngrenagem, parCampoUtilizado As enuFonteOuAplicacao, parcdUnidadeGestora As Short, parnrSequencia As Integer, ByRef parFonteRecurso As Integer) As Boolean

      ' The "multi-source" marker equals FonteDeRecurso, so an application-code request never
      ' takes this path.
      Const cMultiFonte As Integer = enuFonteOuAplicacao.FonteDeRecurso

      If New List(Of Integer) From {
            enumEngrenagem.LancamentoContabil,
            enumEngrenagem.AbatimentoAVistaUnificado,
            enumEngrenagem.EmpenhoGlobal,
            enumEngrenagem.AnulacaoEmpenho,
            enumEngrenagem.ReforcoEmpenho,
            enumEngrenagem.AnulacaoEmpenhoAVista
         }.Contains(parFuncionalidade) AndAlso
         parCampoUtilizado = cMultiFonte AndAlso
         PlanoContaFonteRecursoServico.UtilizaMultiplasFontes Then

         parFonteRecurso = funVlCampoMovimentoOrigem("cdFonteRecurso", parcdUnidadeGestora, parnrSequencia, False)

         Return True

      End If

      Return False

   End Function

   ''' <summary>
   ''' Maps a fund source through the loaded DE/PARA table. Zero or negative input, an empty table
   ''' or a code with no row gives back the input itself; e.g. with a row 100→200, 100 returns 200
   ''' and an unlisted 300 returns 300.
   ''' </summary>
   Public Function ObterRelacionamentoES_FonteRecursoPara(parcdFonteRecursoDE As Integer) As Integer

      If parcdFonteRecursoDE > 0 AndAlso
         glfDeParaFonteRecurso.Count > 0 Then
         ' Locate searches from the current row, so the cursor is reset first to scan the whole
         ' table.
         glfDeParaFonteRecurso.MoveFirst()
         If glfDeParaFonteRecurso.Locate("cdFonteRecursoDE", parcdFonteRecursoDE) Then
            Return glfDeParaFonteRecurso.FieldByName("cdFonteRecursoPARA").AsInteger
         End If
      End If

      Return parcdFonteRecursoDE

   End Function

   ''' <summary>
   ''' Application codes are stored as IDs per exercise: the given ID is first converted to its
   ''' current-exercise ID to find the row, and the PARA ID found is converted to the next exercise.
   ''' With no match the original ID comes back, not the converted one.
   ''' </summary>
   Public Function ObterRelacionamentoES_CodigoAplicacaoPara(paridCodigoAplicacaoDE As Integer) As Integer
      Dim wcdCodigoAplicacaoDE As Integer
      Dim widCodigoAplicacaoPARA As Integer
      Dim widCodigoAplicacaoRetorno As Integer

      widCodigoAplicacaoRetorno = paridCodigoAplicacaoDE

      If paridCodigoAplicacaoDE > 0 AndAlso
         glfDeParaCodigoAplicacao.Count > 0 Then
         glfDeParaCodigoAplicacao.MoveFirst()
         'inicio SA 1026830 - Centralização efetuada por outro Estado para que muitas unidades gestoras possam compartilhar esta funcionalidade, mesmo de exercícios diferentes
         wcdCodigoAplicacaoDE = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(paridCodigoAplicacaoDE, glbExercicio)
         'fim SA 1026830
         If glfDeParaCodigoAplicacao.Locate("idCodigoAplicacaoDE", wcdCodigoAplicacaoDE) Then
            'inicio SA 1026830 - Centralização efetuada por outro Estado para que muitas unidades gestoras possam compartilhar esta funcionalidade, mesmo de exercícios diferentes
            widCodigoAplicacaoPARA = glfDeParaCodigoAplicacao.FieldByName("idCodigoAplicacaoPARA").AsInteger
            ' The PARA side is resolved for the following exercise (glbExercicio + 1), so the
            ' result belongs to the year the balances are carried into.
            widCodigoAplicacaoRetorno = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(widCodigoAplicacaoPARA, glbExercicio + 1)
            'fim SA 1026830
         End If
      End If

      Return widCodigoAplicacaoRetorno

   End Function

   ''' <summary>
   ''' Creates each shared container with its two numeric fields on first use only, then loads the
   ''' current exercise's rows from the PA database. Returns False as soon as one load fails, so a
   ''' failure in the first table leaves the second one not loaded.
   ''' </summary>
   Public Function funCarregaContainerDEPARA() As Boolean

      Dim wSQLString As String = ""

      If glfDeParaFonteRecurso Is Nothing Then
         glfDeParaFonteRecurso = New SULibrary.clsContainer
         glfDeParaFonteRecurso.AddField("cdFonteRecursoDE", SULibrary.enuContainerDataType.crtNumerico)
         glfDeParaFonteRecurso.AddField("cdFonteRecursoPARA", SULibrary.enuContainerDataType.crtNumerico)

         glfDeParaFonteRecurso.DeleteAll()
      End If

      wSQLString = " SELECT cdFonteRecursoDE, cdFonteRecursoPARA"
      wSQLString = wSQLString & "  FROM PPARelacionamentoDEPARAFonteRecurso"
      wSQLString = wSQLString & " WHERE dtAnoExercicio = " & glbExercicio

      ' The load reuses the existing container on later calls; field definitions are set up only
      ' when it was Nothing.
      If glfDeParaFonteRecurso.LoadFromSQL(wSQLString, glbDataBasePAODBC, 0, False) = False Then
         Return False
      End If

      If glfDeParaCodigoAplicacao Is Nothing Then
         glfDeParaCodigoAplicacao = New SULibrary.clsContainer
         glfDeParaCodigoAplicacao.AddField("idCodigoAplicacaoDE", SULibrary.enuContainerDataType.crtNumerico)
         glfDeParaCodigoAplicacao.AddField("idCodigoAplicacaoPARA", SULibrary.enuContainerDataType.crtNumerico)

         glfDeParaCodigoAplicacao.DeleteAll()
      End If

      wSQLString = " SELECT idCodigoAplicacaoDE, idCodigoAplicacaoPARA"
      wSQLString = wSQLString & "  FROM PPARelacionamentoDEPARACodigoAplicacao"
      wSQLString = wSQLString & " WHERE dtAnoExercicio = " & glbExercicio

      If glfDeParaCodigoAplicacao.LoadFromSQL(wSQLString, glbDataBasePAODBC, 0, False) = False Then
         Return False
      End If

      Return True

   End Function

   ''' <summary>
   ''' Adds one row for an unmapped ID; cdAplicacao briefly holds the ID as text and is replaced by
   ''' the formatted code in funGeraRelatorioInconsistenciaCodigoAplicacao.
   ''' </summary>
   Public Function funInsereCodigoAplicacaoNaoRelacionado(parIDCodigoAplicacao As Integer, parCodigoAplicacaoNaoRelacionado As SULibrary.clsContainer) As Boolean

      parCodigoAplicacaoNaoRelacionado.Insert()
      parCodigoAplicacaoNaoRelacionado.FieldByName("idCodigoAplicacao").AsInteger = parIDCodigoAplicacao
      parCodigoAplicacaoNaoRelacionado.FieldByName("cdAplicacao").AsString = parIDCodigoAplicacao

      Return True

   End Function

   ''' <summary>
   ''' Prints the unmapped application codes as report 296 with their formatted codes and names. It
   ''' returns True without printing when the report cannot be started, and False when any ID is not
   ''' found in the application-code service, which leaves the report unfinished.
   ''' </summary>
   Public Function funGeraRelatorioInconsistenciaCodigoAplicacao(parCodigoAplicacaoNaoRelacionado As SULibrary.clsContainer) As Boolean

      Dim wLinha As String
      Dim wImprimeCabecalho As Boolean
      Dim wCodigoAplicacao As CodigoAplicacaoDTO

      ' A 132-column blank line acts as the buffer that supMontaLinha writes fields into.
      wLinha = String6(132, " ")

      Dim wCodigoAplicacaoServico As New CodigoAplicacaoSRV
      Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio("296", glbDataBaseTCODBC)

      If supInicializaRelatorio(296, "<@" & glbnmEstado & "@><@Códigos de Aplicações não relacionados " &
                                CStr(Day(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)) & " de " &
                                funMesExtenso(Month(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)) & " de " &
                                CStr(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)) & "@><@" & glbnmPrefeitura &
                                "@><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""), Nothing) = False Then
         Return True
      End If


      ' Grouping by ID before the lookup loop means each repeated ID is looked up only once.
      parCodigoAplicacaoNaoRelacionado.GroupBy("idCodigoAplicacao", False)

      parCodigoAplicacaoNaoRelacionado.MoveFirst()

      While parCodigoAplicacaoNaoRelacionado.EOF = False

         If Not wCodigoAplicacaoServico.ObterCodigoAplicacaoPorIDCodigoAplicacao(parCodigoAplicacaoNaoRelacionado.FieldByName("idCodigoAplicacao").AsInteger, wCodigoAplicacao) Then
            Return False
         End If
         ' The display fields are overwritten in place, so the container given by the caller ends
         ' up changed.
         parCodigoAplicacaoNaoRelacionado.FieldByName("cdAplicacao").AsString = wCodigoAplicacao.cdCodigoAplicacaoFormatado
         parCodigoAplicacaoNaoRelacionado.FieldByName("dsCodigoAplicacao").AsString = wCodigoAplicacao.nmAplicacao

         parCodigoAplicacaoNaoRelacionado.MoveNext()
      End While

      wCodigoAplicacaoServico = Nothing

      ' Regrouped and sorted by the formatted code so the listing comes out in code order.
      parCodigoAplicacaoNaoRelacionado.GroupBy("cdAplicacao", False)
      parCodigoAplicacaoNaoRelacionado.OrderBy("cdAplicacao")

      parCodigoAplicacaoNaoRelacionado.MoveFirst()

      While parCodigoAplicacaoNaoRelacionado.EOF = False

         ' The header block prints when a page break is flagged; wImprimeCabecalho starts False
         ' and, when set, only adds a blank line first and is cleared afterwards.
         If (glbSaltouPagina Or wImprimeCabecalho) Then
            If wImprimeCabecalho Then
               supImprimeLinha("", "")
            End If

            supMontaLinha(wLinha, "Os códigos de aplicações listados abaixo não foram relacionados com os códigos de aplicações vigentes para o exercício de 2019.", 132, "E", 1)
            supImprimeLinha(wLinha, "")
            supMontaLinha(wLinha, "Efetue os relacionamentos dos códigos de aplicações em", 132, "E", 1)
            supImprimeLinha(wLinha, "")
            supMontaLinha(wLinha, "'GARMETIX CP\Utilitários\Rotinas Anuais\Relacionamento de Fonte de Recursos e Código de Aplicação'.", 132, "E", 1)
            supImprimeLinha(wLinha, "")
            supImprimeLinha("", "")

            supMontaLinha(wLinha, "Código de Aplicação", 19, "D", 1)
            supMontaLinha(wLinha, "Descrição", 40, "E", 22)

            supImprimeLinha(wLinha, "")

            If wImprimeCabecalho Then
               wImprimeCabecalho = False
            End If
         End If

         supMontaLinha(wLinha, parCodigoAplicacaoNaoRelacionado.FieldByName("cdAplicacao").AsString, 19, "D", 1)
         ' The name is cut to 110 characters to fit between column 22 and the end of the
         ' 132-column line.
         supMontaLinha(wLinha, Left6(parCodigoAplicacaoNaoRelacionado.FieldByName("dsCodigoAplicacao").AsString, 110), 110, "E", 22)
         supImprimeLinha(wLinha, "")

         parCodigoAplicacaoNaoRelacionado.MoveNext()

      End While

      ' The footer is printed before the report is closed.
      ImprimeRodapeRelatorioRel()
      supFinalizaRelatorio(Nothing)

      Return True

   End Function

   ''REINF
   Private Function funObterSQL_DespesaMDE_EmpenhoRestos(parcdUnidadeGestora As Short,
                                                         pardtAnoEmissao As Short,
                                                         parnrEmpenho As String) As String
      ' Reduces the commitment's flags to 0/1: education values 1, 2 and 31 count as education,
      ' and only 1 counts as health. The commitment number goes through the SQL string helper
      ' before being placed in the query.
      Return " SELECT CASE WHEN idGastosEducacao IN (1,2,31) THEN 1 ELSE 0 END idGastosEducacao, " &
             "       CASE WHEN idGastosSaude = 1            THEN 1 ELSE 0 END idGastosSaude" &
             "  FROM Empenho" &
             " WHERE cdUnidadeGestora = " & parcdUnidadeGestora &
             "   AND dtAnoEmissao = " & pardtAnoEmissao &
             "   AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
   End Function

   ''' <summary>
   ''' Builds a UNION of education groups (through the teaching-type subgroup link) and health rows
   ''' whose level is the health function, for the main expense and, when given, the secondary
   ''' expense. UNION drops duplicate pairs, so the result may hold several distinct rows.
   ''' </summary>
   Private Function funObterSQL_DespesaMDE_Despesa(parcdDespesa As Integer,
                                                   parcdDespesaSecundaria As Integer) As String

      Dim wSqlString As String

      ' COALESCE on the outer query turns a NULL education group into 0.
      wSqlString = "SELECT COALESCE(idGastosEducacao,0) idGastosEducacao, COALESCE(idGastosSaude,0) idGastosSaude"
      wSqlString = wSqlString & " FROM ("

      ' A secondary expense of 0 or less leaves it out and keeps only the main expense's two
      ' queries.
      If parcdDespesaSecundaria > 0 Then
         wSqlString = wSqlString & "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO idGastosEducacao, 0 idGastosSaude"
         wSqlString = wSqlString & "  FROM GRUPO_DESPESA GRUPO_DESPESA"
         wSqlString = wSqlString & " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
         wSqlString = wSqlString & " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
         wSqlString = wSqlString & " WHERE GRUPO_DESPESA.CD_DESPESA = " & parcdDespesa

         wSqlString = wSqlString & " UNION "

         wSqlString = wSqlString & "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO idGastosEducacao, 0 idGastosSaude"
         wSqlString = wSqlString & "  FROM GRUPO_DESPESA_SECUNDARIA GRUPO_DESPESA"
         wSqlString = wSqlString & " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
         wSqlString = wSqlString & " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
         wSqlString = wSqlString & " WHERE GRUPO_DESPESA.CD_DESPESA_SECUNDARIA = " & parcdDespesaSecundaria

         wSqlString = wSqlString & " UNION "

         wSqlString = wSqlString & "SELECT 0 idGastosEducacao, CASE WHEN idNivel = " & enuNivelSaude.FunçãoSaude & " THEN 1 ELSE 0 END idGastosSaude"
         wSqlString = wSqlString & "  FROM RelLRFGastosSaude"
         ' Only health rows with idTipo 2 are considered.
         wSqlString = wSqlString & " WHERE idTipo = 2 "
         wSqlString = wSqlString & "   AND RelLRFGastosSaude.cdReduzido = " & parcdDespesaSecundaria

         wSqlString = wSqlString & " UNION "

         wSqlString = wSqlString & "SELECT 0 idGastosEducacao, CASE WHEN idNivel = " & enuNivelSaude.FunçãoSaude & " THEN 1 ELSE 0 END idGastosSaude"
         wSqlString = wSqlString & "  FROM RelLRFGastosSaude"
         wSqlString = wSqlString & " WHERE RelLRFGastosSaude.idTipo = 2"
         wSqlString = wSqlString & "   AND RelLRFGastosSaude.cdReduzido = " & parcdDespesa
      Else
         wSqlString = wSqlString & "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO idGastosEducacao, 0 idGastosSaude"
         wSqlString = wSqlString & "  FROM GRUPO_DESPESA"
         wSqlString = wSqlString & " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
         wSqlString = wSqlString & " INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)"
         wSqlString = wSqlString & " WHERE GRUPO_DESPESA.CD_DESPESA = " & parcdDespesa

         wSqlString = wSqlString & " UNION "

         wSqlString = wSqlString & "SELECT 0 idGastosEducacao, CASE WHEN idNivel = " & enuNivelSaude.FunçãoSaude & " THEN 1 ELSE 0 END idGastosSaude"
         wSqlString = wSqlString & "  FROM RelLRFGastosSaude"
         wSqlString = wSqlString & " WHERE RelLRFGastosSaude.idTipo = 2"
         wSqlString = wSqlString & "   AND RelLRFGastosSaude.cdReduzido = " & parcdDespesa
      End If

      wSqlString = wSqlString & ") A"

      Return wSqlString

   End Function

   ''' <summary>
   ''' Builds a query against the database of the commitment's issue year, whose name comes from
   ''' fugObterStringNomeBancoOutroExercicio, returning the first ASPS code recorded on that
   ''' commitment's expense-cell CC rows, or 0 when NULL.
   ''' </summary>
   Private Function funObterSQL_EmpenhoBaseAnoAnterior_ASPS(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String) As String

      Dim wfrom As String = FuncoesGerais.fugObterStringNomeBancoOutroExercicio(glbPrefixoSql, pardtAnoEmissao, "CPE")

      ' The commitment number has single quotes doubled before going into the literal, and
      ' ToString("D") writes each enum as its number so the filters compare integers.
      Return "SELECT TOP 1 COALESCE(CD_DESPESA_MDE_ASPS, 0) CD_DESPESA_MDE_ASPS " &
         String.Format("FROM {0}EMPENHO E ", wfrom) &
         String.Format(" JOIN {0}Movimento M ", wfrom) &
         "   ON M.cdUnidadeGestora = E.cdUnidadeGestora " &
         "  AND M.dtAnoEmissao = E.dtAnoEmissao " &
         "  AND M.nrEmpenho = E.nrEmpenho " &
         String.Format(" AND E.cdUnidadeGestora = {0}", parcdUnidadeGestora) &
         String.Format(" AND E.dtAnoEmissao = {0}", pardtAnoEmissao) &
         String.Format(" AND E.NrEmpenho = '{0}'", Replace(parnrEmpenho, "'", "''")) &
         String.Format("JOIN {0}MovimentoCC_TCE CCMSC ", wfrom) &
         "  ON CCMSC.cdUnidadeGestora = M.cdUnidadeGestora " &
         "  AND CCMSC.nrSequencia = M.nrSequencia " &
         String.Format(" AND CCMSC.cdContaCorrenteTCE = {0}", enumCC_MSC.enumCC_MSC_Celula_Despesa.ToString("D")) &
         String.Format(" AND CCMSC.CD_DESPESA_MDE_ASPS = {0}", enuDespesasMDEouASPS.ASPS.ToString("D"))
   End Function

End Class
