' Holds shared, in-memory lookups for the MSC data: account-group membership, poder/órgão per
' unidade gestora, conta corrente per account, natureza and fonte/destinação mappings.
' InicializaCache must run first: it reads the conta corrente flag, empties every collection, and
' then loads the four account-group lists only when that flag is on. The other collections fill
' lazily when first requested. Some load whole when empty, and others load one key per query.
' Loaded data stays until the next InicializaCache, so the date given on the first load decides
' what later calls with other dates see.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class CacheCadastrosMSC

#Region " Variáveis auxiliares "
    ''' <summary>
    ''' The four account-group lists are replaced by subCarregaListasGruposPlanoContas. When the
    ''' conta corrente flag is off they stay empty after InicializaCache, so every ContaPertence*
    ''' check returns False.
    ''' </summary>
    Private Shared glfListaContasGrupoMSCDesconsideradas As New List(Of Integer)
    Private Shared glfListaContasGrupoControleRetencoes As New List(Of Integer)
    Private Shared glfListaContasGrupoFonteRecurso As New List(Of Integer)
    Private Shared glfListaContasGrupoCaixa As New List(Of Integer)
    ''' <summary>
    ''' Set only by subInicializaVariaveis; it gates both the group-list load and
    ''' ObterContaCorrenteMSC.
    ''' </summary>
    Private Shared glfUtilizaControleContaCorrenteMSC As Boolean
    ''' <summary>
    ''' Loaded whole on the first ObterContaCorrenteMSC call while empty, using that call's date.
    ''' </summary>
    Private Shared glfListaContasContaCorrenteMSC As New Dictionary(Of Integer, Integer) ' Chave : CódigoContaContabil; Valor : CódigoContaCorrenteTCE
    ''' <summary>
    ''' These stay Nothing until the first natureza load, which is why callers test for Nothing
    ''' before Count.
    ''' </summary>
    Private Shared glfListaNaturezaDespesa As ICollection(Of Natureza)
    Private Shared glfListaNaturezaReceita As ICollection(Of Natureza)
    ''' <summary>
    ''' Filled one unidade gestora at a time by ObterPoderOrgao.
    ''' </summary>
    Private Shared glfListaPoderOrgao As New Dictionary(Of Int16, Int16) ' Chave : IDUNIDADEGESTORA; Valor : Poder ÓRgão
    ''' <summary>
    ''' Filled per key by ObterIDNaturezaReceitaMSC. The despesa dictionary below is instead loaded
    ''' in one query.
    ''' </summary>
    Private Shared glfListaNaturezaReceitaMSC As New Dictionary(Of Integer, Integer)         ' Chave : ID RECEITA NO TORRAVO; Valor = ID DA RECEITA NO SICONFI
    Private Shared glfListaNaturezaDespesaMSC As New Dictionary(Of Integer, Integer)         ' Chave : ID DESPESA NO TORRAVO; Valor = ID DA DESPESA NO SICONFI
    ''' <summary>
    ''' Memoize the analytic code found for each code passed to ObterNatureza*Analitica, keyed by
    ''' the text exactly as received.
    ''' </summary>
    Private Shared glfDicHierarquiaNaturezaReceitaMSC As New Dictionary(Of String, String)
    Private Shared glfDicHierarquiaNaturezaDespesaMSC As New Dictionary(Of String, String)
    ''' <summary>
    ''' Keys have the form "cdFonteRecurso-idCodigoAplicacao", each part padded to seven digits; see
    ''' subCarregaListaFonteDestinacaoRecurso.
    ''' </summary>
    Private Shared glfListaFonteDestinacaoRecurso As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds FonteDestinacaoNegocio items filled by FonteDestinacaoServico.ObterTodasFontes and
    ''' searched linearly by ObterDestinacaoRecursos.
    ''' </summary>
    Private Shared glfListaDestinacaoRecurso As New Collection
#End Region

#Region " Propriedades "

    Public Shared ReadOnly Property UtilizaControleContaCorrenteMSC() As Boolean
        Get
            Return glfUtilizaControleContaCorrenteMSC
        End Get
    End Property

    Public Shared Function ContaPertenceGrupoControleRetencoes(ByVal parcdContaContabil As Integer) As Boolean
        Return glfListaContasGrupoControleRetencoes.Contains(parcdContaContabil)
    End Function

    Public Shared Function ContaPertenceGrupoMSCDesconsideradas(ByVal parcdContaContabil As Integer) As Boolean
        Return glfListaContasGrupoMSCDesconsideradas.Contains(parcdContaContabil)
    End Function

    Public Shared Function ContaPertenceGrupoFonteRecurso(ByVal parcdContaContabil As Integer) As Boolean
        Return glfListaContasGrupoFonteRecurso.Contains(parcdContaContabil)
    End Function

    Public Shared Function ContaPertenceGrupoCaixa(ByVal parcdContaContabil As Integer) As Boolean
        Return glfListaContasGrupoCaixa.Contains(parcdContaContabil)
    End Function

    ''' <summary>
    ''' Queries UnidadeGestora once per unidade and caches whatever supValorSQL returns, so a
    ''' unidade is not queried again until InicializaCache. The CASE branches are tested in order:
    ''' IDRPPS = 'S' gives 3 even when IDTIPOINSTITUICAO is 2, type 2 otherwise gives 2, and
    ''' anything else gives 1.
    ''' </summary>
    Public Shared Function ObterPoderOrgao(ByVal parCdUnidadeGestora As Int16) As Int16
        Dim strSQL As String

        If Not glfListaPoderOrgao.ContainsKey(parCdUnidadeGestora) Then
            strSQL = "SELECT CASE WHEN IDRPPS = 'S'          THEN 3"
            strSQL &= "           WHEN IDTIPOINSTITUICAO = 2 THEN 2"
            strSQL &= "                                      ELSE 1 END PODER_ORGAO "
            strSQL &= "  FROM UnidadeGestora"
            strSQL &= " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            ' CShort is needed because the dictionary is Int16 to Int16.
            glfListaPoderOrgao.Add(parCdUnidadeGestora, CShort(supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "PODER_ORGAO", 0)))
        End If

        Return glfListaPoderOrgao(parCdUnidadeGestora)
    End Function

#End Region

#Region " Cache Conta Corrente "

    ''' <summary>
    ''' Returns 0 in two cases: when the conta corrente flag is off, or when the account has no
    ''' mapping. The first call that finds the dictionary empty loads it for its own date, and later
    ''' calls with other dates reuse that result. If the load yields no rows, Count stays 0 and
    ''' every call queries again.
    ''' </summary>
    Public Shared Function ObterContaCorrenteMSC(ByVal parcdContaContabil As Integer, ByVal parDtMovimento As Date) As Integer
        If Not CacheCadastrosMSC.glfUtilizaControleContaCorrenteMSC Then
            Return 0
        End If

        If CacheCadastrosMSC.glfListaContasContaCorrenteMSC.Count = 0 Then
            subCarregaListaContasContaCorrenteMSC(parDtMovimento)
        End If

        If CacheCadastrosMSC.glfListaContasContaCorrenteMSC.ContainsKey(parcdContaContabil) Then
            Return CacheCadastrosMSC.glfListaContasContaCorrenteMSC(parcdContaContabil)
        Else
            Return 0
        End If
    End Function

    Private Shared Sub subCarregaListaContasContaCorrenteMSC(ByVal parDtMovimento As Date)
        Dim rsDados As VBLibrary.DAORecordset

        ' Only rows of type CorrentistaSaida from FC_ContaContabilCCR at the given date are read.
        ' If the query fails, the dictionary stays empty. Dictionary.Add raises an exception if
        ' the function returns the same cdContaContabil twice.
        If Not supConsultaSQL("SELECT cdContaCorrenteTCE, cdContaContabil FROM FC_ContaContabilCCR(" & funSQLAjustaData_SQLSemConversao(parDtMovimento) & ",0) WHERE idTipoCC = " & EnumTiposContasCorrentes.CorrentistaSaida, 512, glbDataBasePAODBC, rsDados) Then
            Exit Sub
        End If

        While Not rsDados.EOF
            CacheCadastrosMSC.glfListaContasContaCorrenteMSC.Add(CInt(rsDados("cdContaContabil").Value), CInt(rsDados("cdContaCorrenteTCE").Value))
            rsDados.MoveNext()
        End While

        rsDados.Close()
    End Sub


#End Region

#Region " Cache MSC de Natureza de Despesas "

    ''' <summary>
    ''' Caches per receita id only, not per date, so the mapping found for the first date is
    ''' returned for every later date. The query keeps rows whose origin is Siconfi and whose type
    ''' is Receita. The movement date must fall inside both the relationship validity and the
    ''' natureza vigência, and TOP 1 keeps a single natureza ID.
    ''' </summary>
    Public Shared Function ObterIDNaturezaReceitaMSC(ByVal pardtMovimento As Date, ByVal parIDNaturezaReceita As Integer) As Integer

        Dim strSQL As String = ""

        If Not glfListaNaturezaReceitaMSC.ContainsKey(parIDNaturezaReceita) Then
            strSQL = "Select TOP 1 NAT.ID                                               "
            strSQL &= "   FROM PPANATUREZARECEITA PPANR                                     "
            strSQL &= "   join NATUREZA_RECEITA_RELACIONAMENTO  Rel                         "
            strSQL &= "     On rel.ID_NATUREZA_RECEITA_TORRAVO = PPANR.idNaturezaReceita "
            strSQL &= "   join NATUREZA                         Nat                         "
            strSQL &= "     On Rel.ID_NATUREZA             = Nat.ID                         "
            strSQL &= "   join NATUREZA_NIVEL                   Niv                         "
            strSQL &= "     On Nat.ID_NATUREZA_NIVEL       = Niv.ID                         "
            strSQL &= "   join NATUREZA_VIGENCIA                Vig                         "
            strSQL &= "     On Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                         "
            strSQL &= "   join NATUREZA_TIPO_ORIGEM             TpOrig                      "
            strSQL &= "     On vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                      "
            strSQL &= "   join NATUREZA_ORIGEM                  Origem                      "
            strSQL &= "     On TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                      "
            strSQL &= "   join NATUREZA_TIPO                    Tipo                        "
            strSQL &= "     On TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                          "
            strSQL &= "  WHERE Origem.ID = " & enuOrigemNatureza.Siconfi
            strSQL &= "    And Tipo.ID = " & enuTipoNatureza.Receita
            strSQL &= "    And " & funSQLAjustaData_SQLSemConversao(pardtMovimento) & " BETWEEN rel.DATA_INICIO_VIGENCIA And rel.DATA_FINAL_VIGENCIA "
            strSQL &= "    And " & funSQLAjustaData_SQLSemConversao(pardtMovimento) & " BETWEEN Vig.DATA_INICIO_VIGENCIA And Vig.DATA_FINAL_VIGENCIA "
            strSQL &= "    And PPANR.idNaturezaReceita = " & parIDNaturezaReceita

            ' The license check decides which relationship base is read: 'N' when
            ' fugLicencaUsoCliente is true, 'S' otherwise. The despesa loader below applies the
            ' same rule.
            If fugLicencaUsoCliente() Then
                strSQL &= "    And Rel.BASE_ORIGEM = 'N' "
            Else
                strSQL &= "    and Rel.BASE_ORIGEM = 'S' "
            End If

            ' Whatever supValorSQL returns here is stored, so a receita with no relationship is
            ' also cached and is not queried again.
            glfListaNaturezaReceitaMSC.Add(parIDNaturezaReceita, CInt(supValorSQL(strSQL, 512, glbDataBasePAODBC, "ID", 0)))

        End If

        Return glfListaNaturezaReceitaMSC(parIDNaturezaReceita)
    End Function

    ''' <summary>
    ''' Uses the same joins as the receita lookup but loads every despesa relationship at once.
    ''' Validity is tested at January 1 of glbExercicio rather than at a movement date.
    ''' </summary>
    Private Shared Sub subCarregaListaNaturezaDespesaMSC()
        Dim strSQL As String
        Dim rsDados As VBLibrary.DAORecordset

        strSQL = "SELECT REL.ID_NATUREZA, REL.ID_NATUREZA_DESPESA_TORRAVO,  "
        strSQL &= "      PPANR.cdNaturezaDespesa, NAT.CODIGO"
        strSQL &= "   FROM PPANATUREZADESPESA PPANR                                     "
        strSQL &= "   join NATUREZA_DESPESA_RELACIONAMENTO  Rel                         "
        strSQL &= "     on rel.ID_NATUREZA_DESPESA_TORRAVO = PPANR.idNaturezaDespesa     "
        strSQL &= "   join NATUREZA                         Nat                         "
        strSQL &= "     on Rel.ID_NATUREZA             = Nat.ID                         "
        strSQL &= "   join NATUREZA_NIVEL                   Niv                         "
        strSQL &= "     on Nat.ID_NATUREZA_NIVEL       = Niv.ID                         "
        strSQL &= "   join NATUREZA_VIGENCIA                Vig                         "
        strSQL &= "     on Niv.ID_NATUREZA_VIGENCIA    = Vig.ID                         "
        strSQL &= "   join NATUREZA_TIPO_ORIGEM             TpOrig                      "
        strSQL &= "     on vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID                      "
        strSQL &= "   join NATUREZA_ORIGEM                  Origem                      "
        strSQL &= "     on TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID                      "
        strSQL &= "   join NATUREZA_TIPO                    Tipo                        "
        strSQL &= "     on TpOrig.ID_NATUREZA_TIPO   = Tipo.ID                          "
        strSQL &= "  WHERE Origem.ID = " & enuOrigemNatureza.Siconfi
        strSQL &= "    and Tipo.ID = " & enuTipoNatureza.Despesa
        strSQL &= "    and " & funSQLAjustaData_SQLSemConversao("01/01/" & glbExercicio) & " BETWEEN rel.DATA_INICIO_VIGENCIA AND rel.DATA_FINAL_VIGENCIA "
        strSQL &= "    and " & funSQLAjustaData_SQLSemConversao("01/01/" & glbExercicio) & " BETWEEN Vig.DATA_INICIO_VIGENCIA AND Vig.DATA_FINAL_VIGENCIA "

        If fugLicencaUsoCliente() Then
            strSQL &= "    and Rel.BASE_ORIGEM = 'N' "
        Else
            strSQL &= "    and Rel.BASE_ORIGEM = 'S' "
        End If

        If Not supConsultaSQL(strSQL, 512, glbDataBasePAODBC, rsDados) Then
            Exit Sub
        End If

        While Not rsDados.EOF
            ' When a Torravo despesa id appears twice, the first mapping read is kept. The
            ' duplicate is reported through sugRepassaMensagemExcecao, naming cdNaturezaDespesa
            ' and the MSC CODIGO so the relationship can be saved again.
            If Not glfListaNaturezaDespesaMSC.ContainsKey(CInt(rsDados("ID_NATUREZA_DESPESA_TORRAVO").Value)) Then
                glfListaNaturezaDespesaMSC.Add(CInt(rsDados("ID_NATUREZA_DESPESA_TORRAVO").Value), CInt(rsDados("ID_NATUREZA").Value))
            Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Foi identificada uma inconsistência no relacionamento da despesa " & rsDados("cdNaturezaDespesa").Value.ToString & " com a natureza da MSC " & rsDados("CODIGO").Value.ToString & ". " & vbCrLf & vbCrLf & "Realize o ajuste na tela de Relacionamento das Naturezas de Despesas da MSC gravando novamente esse relacionamento.")
            End If
            rsDados.MoveNext()
        End While

        rsDados.Close()
    End Sub

    ''' <summary>
    ''' Loads the whole despesa map the first time it is found empty and returns 0 for ids without a
    ''' mapping. An empty load result makes each later call query again.
    ''' </summary>
    Public Shared Function ObterIDNaturezaDespesaMSC(ByVal parIDNaturezaDespesa As Integer) As Integer
        If glfListaNaturezaDespesaMSC.Count = 0 Then
            subCarregaListaNaturezaDespesaMSC()
        End If

        If glfListaNaturezaDespesaMSC.ContainsKey(parIDNaturezaDespesa) Then
            Return glfListaNaturezaDespesaMSC(parIDNaturezaDespesa)
        Else
            Return 0
        End If
    End Function

#End Region

#Region " Cache Fonte de Recursos "

    ''' <summary>
    ''' Sets up FonteDestinacaoServico for the given date with Siconfi origin and wraps the SQL it
    ''' returns as a subquery. Each row is indexed by padded fonte and aplicação codes: fonte 100
    ''' with aplicação 1 becomes "0000100-0000001". For a repeated key the first ID_FONTEDESTINACAO
    ''' is kept and the inconsistency is reported.
    ''' </summary>
    Private Shared Sub subCarregaListaFonteDestinacaoRecurso(ByVal pardtMovimento As Date)
        Dim svc As New FonteDestinacaoServico
        Dim rsDados As VBLibrary.DAORecordset
        Dim strChave As String

        svc.Inicializar(pardtMovimento, enuOrigemFonteDestinacao.Siconfi)

        glfListaFonteDestinacaoRecurso.Clear()

        ' The recordset is closed only on this successful branch; on failure the dictionary stays
        ' empty after the Clear above.
        If supConsultaSQL("SELECT ID_FONTEDESTINACAO, cdFonteRecurso, idCodigoAplicacao" & _
                          " FROM (" & svc.ObterSQLMovimentoCC_MSC & _
                          "      ) FONTEDESTINACAO", 512, glbDataBasePAODBC, rsDados) Then
            Do While Not rsDados.EOF
                strChave = CType(rsDados!cdFonteRecurso.Value, Int32).ToString("0000000") & "-" & _
                            CType(rsDados!idCodigoAplicacao.Value, Int32).ToString("0000000")
                If Not glfListaFonteDestinacaoRecurso.ContainsKey(strChave) Then
                    glfListaFonteDestinacaoRecurso.Add(strChave, CInt(rsDados("ID_FONTEDESTINACAO").Value))
                Else
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Relacionamentos de Fonte/Destinação da MSC inconsistentes. Verifique os relacionamentos das fonte/destinações da MSC e efetue a gravação.")
                End If
                rsDados.MoveNext()
            Loop
            rsDados.Close()
        End If
    End Sub


    ''' <summary>
    ''' Builds the key with the same seven-digit format used by the loader; if either format changes
    ''' alone, every lookup misses and returns 0. The date matters only on the call that triggers
    ''' the load.
    ''' </summary>
    Public Shared Function ObterFonteDestinacaoRecursos(ByVal pardtMovimento As Date, ByVal parcdFonteRecurso As Integer, _
                                                       ByVal parIdCodigoAplicacao As Integer) As Integer
        Dim strChave As String
        strChave = parcdFonteRecurso.ToString("0000000") + "-" + parIdCodigoAplicacao.ToString("0000000")

        If glfListaFonteDestinacaoRecurso.Count = 0 Then
            subCarregaListaFonteDestinacaoRecurso(pardtMovimento)
        End If

        If glfListaFonteDestinacaoRecurso.ContainsKey(strChave) Then
            Return glfListaFonteDestinacaoRecurso(strChave)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Fills the shared collection in place at the date returned by fugRetornaUltimoDiadoMes(12),
    ''' with Siconfi origin.
    ''' </summary>
    Private Shared Sub subCarregaListaDestinacaoRecurso()
        Dim svc As New FonteDestinacaoServico

        svc.Inicializar(fugRetornaUltimoDiadoMes(12), enuOrigemFonteDestinacao.Siconfi)

        svc.ObterTodasFontes(glfListaDestinacaoRecurso)

    End Sub

    ''' <summary>
    ''' Scans the collection comparing FonteDestinacao.idFonte with the given id and returns the
    ''' first match, or Nothing if there is none.
    ''' </summary>
    Public Shared Function ObterDestinacaoRecursos(ByVal parIDDestinacao As Integer) As FonteDestinacaoNegocio
        If glfListaDestinacaoRecurso Is Nothing OrElse glfListaDestinacaoRecurso.Count = 0 Then
            subCarregaListaDestinacaoRecurso()
        End If

        For Each DestinacaoRecurso As FonteDestinacaoNegocio In glfListaDestinacaoRecurso

            If DestinacaoRecurso.FonteDestinacao.idFonte = parIDDestinacao Then

                Return DestinacaoRecurso

            End If

        Next

        Return Nothing
    End Function

#End Region

#Region " Cache Natureza Despesa "

    ''' <summary>
    ''' Replaces the despesa list with everything NaturezaDAO returns for Siconfi origin and Usuario
    ''' relationship, at the date from fugRetornaUltimoDiadoMes(12).
    ''' </summary>
    Private Shared Sub subCarregaListaNaturezaDespesa()
        Dim vouNatureza As NaturezaDAO

        vouNatureza = New NaturezaDAO
        vouNatureza.Inicializar(enuTipoNatureza.Despesa, fugRetornaUltimoDiadoMes(12), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario)

        glfListaNaturezaDespesa = vouNatureza.ObterTodos
    End Sub

    ''' <summary>
    ''' FirstOrDefault yields Nothing when no natureza has the given idNatureza.
    ''' </summary>
    Public Shared Function ObterNaturezaDespesa(ByVal parIDNatureza As Integer) As Natureza

        If glfListaNaturezaDespesa Is Nothing OrElse glfListaNaturezaDespesa.Count = 0 Then
            subCarregaListaNaturezaDespesa()
        End If

        Return glfListaNaturezaDespesa.Where(Function(x) x.idNatureza = parIDNatureza).FirstOrDefault
    End Function

    Public Shared Function ObterNaturezaDespesaAnalitica(ByVal parCodigoNatureza As String) As String
        Dim lfo As Natureza
        Dim pstrCodNat As String

        If Not glfDicHierarquiaNaturezaDespesaMSC.ContainsKey(parCodigoNatureza) Then
            If glfListaNaturezaDespesa Is Nothing OrElse glfListaNaturezaDespesa.Count = 0 Then
                subCarregaListaNaturezaDespesa()
            End If
            pstrCodNat = Join(funRemoveZerosDaDireita(parCodigoNatureza), ".") & "*"
            ' If nothing matches, lfo is Nothing and reading CodigoNatureza raises an exception,
            ' so nothing is cached for that code.
            lfo = glfListaNaturezaDespesa.Where(Function(x) x.CodigoNaturezaSemZerosNaDireita Like pstrCodNat AndAlso x.Tipo = "A").OrderBy(Function(a) a.CodigoNatureza).LastOrDefault
            glfDicHierarquiaNaturezaDespesaMSC.Add(parCodigoNatureza, lfo.CodigoNatureza)
        End If

        Return glfDicHierarquiaNaturezaDespesaMSC(parCodigoNatureza)
    End Function


#End Region

#Region " Inicializa Cache "

    ''' <summary>
    ''' The order matters. The flag must be read before the group lists load, because
    ''' subCarregaListasGruposPlanoContas exits when the flag is off. The clearing step must run
    ''' before that load, so a disabled flag leaves empty lists rather than stale ones.
    ''' </summary>
    Public Shared Sub InicializaCache()
        subInicializaVariaveis()
        subInicializaListas()
        subCarregaListasGruposPlanoContas()
    End Sub

    Private Shared Sub subInicializaListas()
        glfListaContasGrupoMSCDesconsideradas.Clear()
        glfListaContasGrupoControleRetencoes.Clear()
        glfListaContasGrupoFonteRecurso.Clear()
        glfListaContasGrupoCaixa.Clear()
        glfListaPoderOrgao.Clear()
        glfListaNaturezaReceitaMSC.Clear()
        glfListaNaturezaDespesaMSC.Clear()
        glfDicHierarquiaNaturezaDespesaMSC.Clear()
        glfDicHierarquiaNaturezaReceitaMSC.Clear()
        glfListaFonteDestinacaoRecurso.Clear()
        glfListaContasContaCorrenteMSC.Clear()
        glfListaDestinacaoRecurso.Clear()
        ' The natureza lists are Nothing until their first load, so they are cleared only when
        ' they exist. Clearing them makes the next Obter* call reload them.
        If Not glfListaNaturezaDespesa Is Nothing Then glfListaNaturezaDespesa.Clear()
        If Not glfListaNaturezaReceita Is Nothing Then glfListaNaturezaReceita.Clear()
    End Sub

    ''' <summary>
    ''' Assigns four new lists from clsPlanoCtaSellenorAssunto, one per MSC subject group. This
    ''' replaces the list objects rather than adding to the cleared ones.
    ''' </summary>
    Private Shared Sub subCarregaListasGruposPlanoContas()
        Dim lfo As clsPlanoCtaSellenorAssunto

        If Not glfUtilizaControleContaCorrenteMSC Then Exit Sub

        lfo = New clsPlanoCtaSellenorAssunto

        glfListaContasGrupoControleRetencoes = lfo.ObterListaContaContabilPorGrupoAssunto(enuCodigoGruposAssuntoPlano.MSCSiconfiRetencoes)
        glfListaContasGrupoMSCDesconsideradas = lfo.ObterListaContaContabilPorGrupoAssunto(enuCodigoGruposAssuntoPlano.MSCSiconfi)
        glfListaContasGrupoFonteRecurso = lfo.ObterListaContaContabilPorGrupoAssunto(enuCodigoGruposAssuntoPlano.MSCSiconfiFonteRecurso)
        glfListaContasGrupoCaixa = lfo.ObterListaContaContabilPorGrupoAssunto(enuCodigoGruposAssuntoPlano.MSCSiconfiCaixa)

    End Sub

    Private Shared Sub subInicializaVariaveis()
        ' The result of fugUtilizaControleContaCorrente with these fixed arguments sets the flag
        ' for the whole cache.
        CacheCadastrosMSC.glfUtilizaControleContaCorrenteMSC = fugUtilizaControleContaCorrente(False, True, False)
    End Sub

#End Region

#Region "Cache Natureza Receita"

    ''' <summary>
    ''' Mirrors subCarregaListaNaturezaDespesa, but for Receita.
    ''' </summary>
    Private Shared Sub subCarregaListaNaturezaReceita()
        Dim vouNatureza As NaturezaDAO

        vouNatureza = New NaturezaDAO
        vouNatureza.Inicializar(enuTipoNatureza.Receita, fugRetornaUltimoDiadoMes(12), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario)

        glfListaNaturezaReceita = vouNatureza.ObterTodos
    End Sub

    ''' <summary>
    ''' Returns Nothing when no loaded receita natureza has the given id.
    ''' </summary>
    Public Shared Function ObterNaturezaReceita(ByVal parIDNaturezaRecetaMSC As Integer) As Natureza

        If glfListaNaturezaReceita Is Nothing OrElse glfListaNaturezaReceita.Count = 0 Then
            subCarregaListaNaturezaReceita()
        End If

        Return glfListaNaturezaReceita.Where(Function(x) x.idNatureza = parIDNaturezaRecetaMSC).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like ObterNaturezaDespesaAnalitica, except that no "*" is appended. As a result, the
    ''' Like test only accepts a CodigoNaturezaSemZerosNaDireita that matches the whole joined text.
    ''' Among those matches, the last analytic one by CodigoNatureza is memoized. With no match, lfo
    ''' is Nothing and the Add line raises an exception.
    ''' </summary>
    Public Shared Function ObterNaturezaReceitaAnalitica(ByVal parCodigoNatureza As String) As String

        Dim lfo As Natureza
        Dim pstrCodNat As String

        If Not glfDicHierarquiaNaturezaReceitaMSC.ContainsKey(parCodigoNatureza) Then

            If glfListaNaturezaReceita Is Nothing OrElse glfListaNaturezaReceita.Count = 0 Then subCarregaListaNaturezaReceita()

            pstrCodNat = Join(funRemoveZerosDaDireita(parCodigoNatureza), ".")
            lfo = glfListaNaturezaReceita.Where(Function(x) x.CodigoNaturezaSemZerosNaDireita Like pstrCodNat AndAlso x.Tipo = "A").OrderBy(Function(a) a.CodigoNatureza).LastOrDefault

            glfDicHierarquiaNaturezaReceitaMSC.Add(parCodigoNatureza, lfo.CodigoNatureza)

        End If

        Return glfDicHierarquiaNaturezaReceitaMSC(parCodigoNatureza)
    End Function

#End Region

End Class
