' Keeps in‑memory caches of lookup data for the accounting movement code: revenue and expense
' natures, ledger accounts, application codes, funding sources, management units, commitments,
' tender data and health and education links. Every cache is a Shared field, so all callers in the
' process share one copy. Most public getters load lazily: an empty cache is filled from the
' database or a service on first use, and later calls are answered from memory. InicializaCache
' clears every cache at once, and each cache then reloads on its next access.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

''' <summary>
''' All members are Shared, so the class works as one process‑wide store. Because a cache counts as
''' unloaded while it is empty, a source that returns no rows is queried again on every call.
''' </summary>
Public Class CacheCadastros

    ''' <summary>
    ''' Nothing until subCarregaListaUnidadeGestora first runs, unlike the other caches, which are
    ''' created empty with the class.
    ''' </summary>
    Private Shared glfListaUnidadeGestora As ICollection(Of UnidadeGestoraViewModel)
    ''' <summary>
    ''' One entry per exercise, holding whether application codes are used in that year;
    ''' ObterEnumUtilizaAplicacaoPorExercicio fills it one exercise at a time.
    ''' </summary>
    Private Shared glfListaUtilizaAplicacaoExercicio As New Dictionary(Of Integer, Dominio.enuidAplicacao)
    ''' <summary>
    ''' Formatted expense nature code to its id. It is filled either in bulk by
    ''' CarregaTodasNaturezasDespesa or one code at a time by ObterIDNaturezaDespesa.
    ''' </summary>
    Private Shared glfListaNaturezaDespesa As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Reverse map, nature id to code. It is filled only by ObterCdNaturezaDespesa and never by the
    ''' bulk load.
    ''' </summary>
    Private Shared glfListaNaturezaDespesaID As New Dictionary(Of Integer, String)
    Private Shared glfListaNaturezaReceita As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Ledger account code to ContaContabilDTO, stored in the VB6‑style dictionary through its
    ''' Exists, Add and RemoveAll members.
    ''' </summary>
    Private Shared glfListaContasContabeis As New VB6Dictionary
    ''' <summary>
    ''' DTOs keyed by their cdAplicacao field, read by the ObterCodigoAplicacao…APartirID functions.
    ''' </summary>
    Private Shared glfListaCodigoAplicacao As New Dictionary(Of Integer, CodigoAplicacaoDTO)
    ''' <summary>
    ''' Key is "exercise;cdAplicacao" and value is idCodigoAplicacao, as built in
    ''' subCarregaListaCodigoAplicacaoID.
    ''' </summary>
    Private Shared glfListaCodigoAplicacaoID As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds "UG;month" keys only for checks that passed, for example "12;3" for UG 12 in month 3.
    ''' </summary>
    Private Shared glfListaMesValidoMovimentacaoUG As New List(Of String)
    Private Shared glfListaConfiguracoesReceitaContaContabil As New Collection
    ''' <summary>
    ''' Ledger accounts found by the query in
    ''' ObterContasContabeisProximoExercicioSemContaCorrenteExercicioAtual; Contains on a List is a
    ''' linear scan.
    ''' </summary>
    Private Shared glfListaContasContabeisComContaCorrente As New List(Of Integer)
    ''' <summary>
    ''' Ledger account code to its TCE current‑account code.
    ''' </summary>
    Private Shared glfListaContasContaCorrenteTCE As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Element list per TCE current account, holding whatever the service returned for it.
    ''' </summary>
    Private Shared glfListaContaCorrenteListaElementoComum As New Dictionary(Of Integer, List(Of Dominio.ElementoComum))
    Private Shared glfListaFonteRecurso As New Dictionary(Of Integer, String)
    Private Shared glfListaReceita As New List(Of ReceitaDTO)
    ''' <summary>
    ''' Key is UG as 4 digits, then year as 4 digits, then the commitment number. ObterEmpenho and
    ''' ObterEmpenhoSimplificado both read and write this dictionary.
    ''' </summary>
    Private Shared glfListaEmpenhoPorUgAnoNumero As New Dictionary(Of String, EmpenhoDTO)
    ''' <summary>
    ''' Key is "idLancamento#optionHash#"; the validity date is not part of it.
    ''' </summary>
    Private Shared glfListaOpcaoMarcadaLCP As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Keyed by the (UG, year, commitment number) tuple. Tuple compares by value, so a tuple built
    ''' fresh with the same three values finds the entry.
    ''' </summary>
    Private Shared glfListaLicitacaoProcessoCaronaLC As New Dictionary(Of Tuple(Of Short, Short, String), Tuple(Of String, Integer, String))
    Private Shared glfListaLicitacaoProcessoConsorcioPublicoLC As New Dictionary(Of Tuple(Of Short, Short, String), Tuple(Of String, Integer, String, Double, String))
    ''' <summary>
    ''' Keyed by expense code only. The UG passed on the first load of a code serves every later UG
    ''' that asks for the same code.
    ''' </summary>
    Private Shared glfListaRelacionamentoEducacaoDespesa As New Dictionary(Of Integer, clsGrupoDespesa)
    ''' <summary>
    ''' Same keying as the education cache: expense code only, with the value from the first UG that
    ''' asked.
    ''' </summary>
    Private Shared glfListaRelacionamentoSaudeReceitasImpostos15 As New Dictionary(Of Integer, Boolean)

    ''' <summary>
    ''' Maps an origin nature id to its destination id for the year, from DeParaNaturezaServico.
    ''' </summary>
    Private Shared glfListaDeParaNaturezas As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Empties every cache in place. Each lazy getter sees a zero count afterwards and reloads.
    ''' Collections returned earlier by reference, such as the application code dictionary or the
    ''' revenue configuration collection, are the same objects and are emptied too.
    ''' </summary>
    Private Shared Sub subInicializaListas()

        glfListaNaturezaDespesa.Clear()
        glfListaNaturezaDespesaID.Clear()
        glfListaNaturezaReceita.Clear()
        glfListaContasContabeis.RemoveAll()
        glfListaCodigoAplicacao.Clear()
        glfListaCodigoAplicacaoID.Clear()
        glfListaConfiguracoesReceitaContaContabil.Clear()
        glfListaMesValidoMovimentacaoUG.Clear()
        glfListaContasContabeisComContaCorrente.Clear()
        glfListaContasContaCorrenteTCE.Clear()
        glfListaContaCorrenteListaElementoComum.Clear()
        glfListaFonteRecurso.Clear()
        glfListaReceita.Clear()

        ' The management unit list is Nothing until first loaded, so it must be tested before
        ' Clear.
        If Not glfListaUnidadeGestora Is Nothing Then glfListaUnidadeGestora.Clear()

        ' glfListaConfiguracoesReceitaContaContabil is cleared above but not set to Nothing, so
        ' ObterTodasConfiguracoesReceitaContaContabil reloads it through its Count = 0 test.
        glfListaUtilizaAplicacaoExercicio.Clear()
        glfListaEmpenhoPorUgAnoNumero.Clear()
        glfListaOpcaoMarcadaLCP.Clear()
        glfListaLicitacaoProcessoCaronaLC.Clear()
        glfListaLicitacaoProcessoConsorcioPublicoLC.Clear()
        glfListaRelacionamentoEducacaoDespesa.Clear()
        glfListaRelacionamentoSaudeReceitasImpostos15.Clear()
        glfListaDeParaNaturezas.Clear()

    End Sub

    ''' <summary>
    ''' Fills the funding source cache (code to description) from QueryFonteRecurso. If the query
    ''' fails the Sub exits, and the cache stays empty until the next call tries again.
    ''' </summary>
    Private Shared Sub subCarregaListaFonteRecurso()

        Dim lrsRecordSet As DAORecordset
        Dim lsrvFonteRecursoSrv As New CodigoAplicacaoSRV

        If Not supConsultaSQL("SELECT cdFonteRecurso, dsFonteRecurso FROM QueryFonteRecurso", _
                            adOpenForwardOnly, _
                            glbDatabaseMvtoODBC, _
                            lrsRecordSet) Then Exit Sub

        While Not lrsRecordSet.EOF

            ' Dictionary.Add throws if the query returns the same cdFonteRecurso twice.
            glfListaFonteRecurso.Add(lrsRecordSet("cdFonteRecurso").Value, lrsRecordSet("dsFonteRecurso").Value)

            lrsRecordSet.MoveNext()
        End While

        lrsRecordSet.Close()

    End Sub

    ''' <summary>
    ''' Loads every application code DTO from the service and indexes it by its cdAplicacao. Add
    ''' throws if two DTOs share that value.
    ''' </summary>
    Private Shared Sub subCarregaListaCodigoAplicacao()
        Dim lsrvCodigoAplicacaoSrv As New CodigoAplicacaoSRV
        Dim _listaCodigoAplicacao As List(Of CodigoAplicacaoDTO) = lsrvCodigoAplicacaoSrv.ObterTodos()

        For Each codigoAplicacao As CodigoAplicacaoDTO In _listaCodigoAplicacao
            glfListaCodigoAplicacao.Add(codigoAplicacao.cdAplicacao, codigoAplicacao)
        Next codigoAplicacao

    End Sub

    ''' <summary>
    ''' Replaces the whole list with the active management units from the movement database. Units
    ''' that are not active can never be found by ObterUnidadeGestora.
    ''' </summary>
    Private Shared Sub subCarregaListaUnidadeGestora()
        Dim _serv As IUnidadeGestoraServico = New UnidadeGestoraServico()
        glfListaUnidadeGestora = _serv.ObterTodasAtivas(glbDatabaseMvtoODBC)

    End Sub

    ''' <summary>
    ''' Returns True when entries may be posted for the UG in the given month. A cached "UG;month"
    ''' key skips every check. Otherwise the UG is checked against the database, then the monthly
    ''' close is checked, and the key is cached only if both pass. A failing call therefore repeats
    ''' both checks next time. Error text goes out through parMensagemErro with a leading ";".
    ''' </summary>
    Public Shared Function VerificaMesValidoMovimentacaoUG(ByVal parcdUnidadeGestora As Short,
                                                     ByVal pardtMovimento As Date,
                                                     ByVal pardtMesMovimento As Short,
                                                     ByVal parFuncionalidade As Dominio.enumEngrenagem,
                                                     ByRef parMensagemErro As String) As Boolean

        Dim lstrSQL As String
        Dim lstrIndice As String

        ' The key uses only the UG and the month number. pardtMovimento and parFuncionalidade are
        ' not part of it, so a pass for one movement date or feature also covers other calls in
        ' the same UG and month.
        lstrIndice = parcdUnidadeGestora.ToString & ";" & pardtMesMovimento.ToString

        If Not glfListaMesValidoMovimentacaoUG.Contains(lstrIndice) Then
            lstrSQL = "SELECT TOP 1 1"
            lstrSQL = lstrSQL & "  FROM UnidadeGestora"
            lstrSQL = lstrSQL & " WHERE cdUnidadeGestora = " & CStr(parcdUnidadeGestora)

            ' A UG 9999 (Outras UGs), de responsabilidade do TGESP, pode ser utilizada
            ' pelas demais para a geração da EXE e LEI. Para isso será necessário
            ' atribuir à UG 9999 - Outras UGs à UG de Governo na qual será necessária
            ' para a geração dos arquivos
            'SMS 114246 - UG de Governo agora é 0

            ' Verifica se a UG é de Governo
            If glbTipoInstituicao = enuTipoInstituicao.Governo Then
                ' For a government institution the UG must be below 8000, nonzero and have
                ' idFormaContabilizacao = 1; UG 0 is accepted on its own.
                lstrSQL = lstrSQL & " AND ((cdUnidadeGestora < 8000 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0)"
            Else
                ' Any other institution only needs the UG to exist and be below 8000. UG 8500, for
                ' example, is rejected with the message below.
                lstrSQL = lstrSQL & " AND cdUnidadeGestora < 8000"
            End If

            ' No matching row means the UG is refused. The message shows the UG zero‑padded to
            ' four digits, for example 12 becomes "0012".
            If Not supExisteSQL(lstrSQL, 0, glbDatabaseMvtoODBC) Then
                parMensagemErro = ";Não é possível realizar lançamentos para a UG " & Format6(parcdUnidadeGestora, "0000")
                VerificaMesValidoMovimentacaoUG = False
                Exit Function
            End If

            ' fugVerificaEncerramentoMensal writes its own reason into parMensagemErro. The line
            ' after it adds the ";" prefix, so both failure paths return text in the same form.
            If Not fugVerificaEncerramentoMensal(parcdUnidadeGestora, pardtMovimento, False, pardtMesMovimento, False, parFuncionalidade, parMensagemErro) Then
                parMensagemErro = ";" & parMensagemErro
                VerificaMesValidoMovimentacaoUG = False
                Exit Function
            End If

            ' Reached only after both checks passed. Later calls for this UG and month return True
            ' without touching the database.
            glfListaMesValidoMovimentacaoUG.Add(lstrIndice)

        End If

        VerificaMesValidoMovimentacaoUG = True

    End Function


    ''' <summary>
    ''' Builds the "exercise;cdAplicacao" to idCodigoAplicacao index from PPACodigoAplicacao in the
    ''' PA database. The key is formed the same way as in
    ''' ObterIDCodigoAplicacaoAPartirCodigoAplicacao.
    ''' </summary>
    Private Shared Sub subCarregaListaCodigoAplicacaoID()

        Dim lrsRecordSet As DAORecordset

        If Not supConsultaSQL("SELECT cdAplicacao, idCodigoAplicacao, dtAnoExercicio FROM PPACodigoAplicacao", _
                            adOpenForwardOnly, _
                            glbDataBasePAODBC, _
                            lrsRecordSet) Then Exit Sub

        While Not lrsRecordSet.EOF

            ' Concatenating the field values gives, for example, exercise E and application 57 the
            ' key "E;57". A repeated pair would make Add throw.
            glfListaCodigoAplicacaoID.Add(lrsRecordSet("dtAnoExercicio").Value & ";" & lrsRecordSet("cdAplicacao").Value, lrsRecordSet("idCodigoAplicacao").Value)

            lrsRecordSet.MoveNext()
        End While

        lrsRecordSet.Close()

    End Sub

    ''' <summary>
    ''' Returns the element list for a TCE current account and asks ContaCorrenteServico only on the
    ''' first request for that account. The list returned is the cached instance itself.
    ''' </summary>
    Public Shared Function ObterListaElementoContaCorrenteTCE(ByVal parcdContaCorrenteTCE As Integer) As List(Of Dominio.ElementoComum)
        If Not glfListaContaCorrenteListaElementoComum.ContainsKey(parcdContaCorrenteTCE) Then

            Dim lSrvContaCorrente As New ContaCorrenteServico
            glfListaContaCorrenteListaElementoComum.Add(parcdContaCorrenteTCE, lSrvContaCorrente.ObterListaElementoComum(parcdContaCorrenteTCE, glbDataBasePAODBC))
        End If

        Return glfListaContaCorrenteListaElementoComum(parcdContaCorrenteTCE)
    End Function

    ''' <summary>
    ''' Gets the tender number, tender type and administrative process for a commitment bought
    ''' through "carona", cached per (UG, year, number). The three outputs are filled by
    ''' IntegracaoLCServico through ByRef arguments.
    ''' </summary>
    Public Shared Function ObterLicitacaoProcessoCaronaLC(cdUnidadeGestora As Short, dtAnoEmissao As Short, nrEmpenho As String) As Tuple(Of String, Integer, String)
        Dim chaveBuscaLicitacao As New Tuple(Of Short, Short, String)(cdUnidadeGestora, dtAnoEmissao, nrEmpenho)

        If Not glfListaLicitacaoProcessoCaronaLC.ContainsKey(chaveBuscaLicitacao) Then
            Dim lIntegracaoLCServico As IIntegracaoLCServico = New IntegracaoLCServico()

            Dim nrLicitacao As String
            Dim cdTipoLicitacao As Integer
            Dim nrProcessoAdm As String

            If Not lIntegracaoLCServico.BuscaDadosLicitacaoProcessoCarona(chaveBuscaLicitacao.Item1, chaveBuscaLicitacao.Item2, chaveBuscaLicitacao.Item3, glbDataBaseCPODBC, nrLicitacao, cdTipoLicitacao, nrProcessoAdm) Then
                Dim itemLicitacaoLC As New Tuple(Of String, Integer, String)(nrLicitacao, cdTipoLicitacao, nrProcessoAdm)
                glfListaLicitacaoProcessoCaronaLC.Add(chaveBuscaLicitacao, itemLicitacaoLC)
            End If
        End If

        Return glfListaLicitacaoProcessoCaronaLC.Item(chaveBuscaLicitacao)
    End Function

    ''' <summary>
    ''' Same lookup for public consortium commitments. This version also returns the budgeted
    ''' revenue and the state or municipality CNPJ.
    ''' </summary>
    Public Shared Function ObterLicitacaoProcessoConsorcioPublicoLC(cdUnidadeGestora As Short, dtAnoEmissao As Short, nrEmpenho As String) As Tuple(Of String, Integer, String, Double, String)
        Dim chaveBuscaLicitacao As New Tuple(Of Short, Short, String)(cdUnidadeGestora, dtAnoEmissao, nrEmpenho)

        If Not glfListaLicitacaoProcessoConsorcioPublicoLC.ContainsKey(chaveBuscaLicitacao) Then
            Dim lIntegracaoLCServico As IIntegracaoLCServico = New IntegracaoLCServico()
            Dim nrLicitacao As String
            Dim cdTipoLicitacao As Integer
            Dim nrProcessoAdm As String
            Dim vlReceitaOrcadaPrefeitura As Double
            Dim cdCNPJEstadoMunicipio As String

            ' The service's return value is ignored here. Whatever the ByRef outputs hold
            ' afterwards is cached, including defaults such as Nothing or 0 for fields it did not
            ' set.
            lIntegracaoLCServico.BuscaDadosLicitacaoProcessoConsorcioPublico(chaveBuscaLicitacao.Item1, chaveBuscaLicitacao.Item2, chaveBuscaLicitacao.Item3, glbDataBaseCPODBC, nrLicitacao, cdTipoLicitacao, nrProcessoAdm, vlReceitaOrcadaPrefeitura, cdCNPJEstadoMunicipio)
            Dim itemLicitacaoLC As New Tuple(Of String, Integer, String, Double, String)(nrLicitacao, cdTipoLicitacao, nrProcessoAdm, vlReceitaOrcadaPrefeitura, cdCNPJEstadoMunicipio)
            glfListaLicitacaoProcessoConsorcioPublicoLC.Add(chaveBuscaLicitacao, itemLicitacaoLC)

        End If

        Return glfListaLicitacaoProcessoConsorcioPublicoLC.Item(chaveBuscaLicitacao)
    End Function

    ''' <summary>
    ''' Fills the account to TCE current‑account map from FC_ContaContabilCCR at the given date,
    ''' keeping only rows whose idTipoCC is one of the two LiteralContaCorrente values.
    ''' </summary>
    Private Shared Sub subCarregaListaContasContaCorrenteTCE(ByVal parDtMovimento As Date)
        Dim lstrSQL As String
        Dim lrsRecordSet As DAORecordset

        lstrSQL = "  SELECT cdContaCorrenteTCE, cdContaContabil "
        lstrSQL &= "   FROM FC_ContaContabilCCR(" & funSQLAjustaData_SQLSemConversao(parDtMovimento) & ",0) "
        lstrSQL &= "  WHERE idTipoCC IN (" & LiteralContaCorrente.usadaarbitamento & ", " & LiteralContaCorrente.CorrenteComUGDiferenteEstrutura & ")"

        If Not supConsultaSQL(lstrSQL, _
                            adOpenForwardOnly, _
                            glbDataBasePAODBC, _
                            lrsRecordSet) Then Exit Sub

        While Not lrsRecordSet.EOF

            ' Column order is reversed from the SELECT: the ledger account becomes the key and the
            ' TCE code the value.
            glfListaContasContaCorrenteTCE.Add(lrsRecordSet("cdContaContabil").Value, lrsRecordSet("cdContaCorrenteTCE").Value)

            lrsRecordSet.MoveNext()
        End While

        lrsRecordSet.Close()

    End Sub

    ''' <summary>
    ''' Returns the TCE current account for a ledger account, or 0 if none is mapped. The map is
    ''' filled once from the date given on the first call, and later dates reuse it until
    ''' InicializaCache clears it.
    ''' </summary>
    Public Shared Function ObterContaCorrenteTCE(ByVal parcdContaContabil As Integer, ByVal parDtMovimento As Date) As Integer
        If glfListaContasContaCorrenteTCE.Count = 0 Then
            subCarregaListaContasContaCorrenteTCE(parDtMovimento)
        End If

        If glfListaContasContaCorrenteTCE.ContainsKey(parcdContaContabil) Then
            ObterContaCorrenteTCE = glfListaContasContaCorrenteTCE(parcdContaContabil)
        Else
            ObterContaCorrenteTCE = 0
        End If

    End Function

    ''' <summary>
    ''' Looks up the DTO by the given id and returns its cdCodigoAplicacao, or 0 when there is none.
    ''' The cache loads on the first call.
    ''' </summary>
    Public Shared Function ObterCodigoAplicacaoAPartirID(ByVal paridCodigoAplicacao As Integer) As Integer

        If glfListaCodigoAplicacao.Count = 0 Then
            subCarregaListaCodigoAplicacao()
        End If

        If glfListaCodigoAplicacao.ContainsKey(paridCodigoAplicacao) Then
            ObterCodigoAplicacaoAPartirID = glfListaCodigoAplicacao(paridCodigoAplicacao).cdCodigoAplicacao
        Else
            ObterCodigoAplicacaoAPartirID = 0
        End If

    End Function

    ''' <summary>
    ''' Same lookup, returning the formatted code; an unknown id gives an empty string.
    ''' </summary>
    Public Shared Function ObterCodigoAplicacaoFormatadoAPartirID(ByVal paridCodigoAplicacao As Integer) As String

        If glfListaCodigoAplicacao.Count = 0 Then
            subCarregaListaCodigoAplicacao()
        End If

        If glfListaCodigoAplicacao.ContainsKey(paridCodigoAplicacao) Then
            ObterCodigoAplicacaoFormatadoAPartirID = glfListaCodigoAplicacao(paridCodigoAplicacao).cdCodigoAplicacaoFormatado
        Else
            ObterCodigoAplicacaoFormatadoAPartirID = ""
        End If

    End Function

    ''' <summary>
    ''' Same lookup, returning the formatted code together with the application name; an unknown id
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function ObterCodigoAplicacaoFormatadoComDescricaoAPartirID(ByVal paridCodigoAplicacao As Integer) As String

        If glfListaCodigoAplicacao.Count = 0 Then
            subCarregaListaCodigoAplicacao()
        End If

        If glfListaCodigoAplicacao.ContainsKey(paridCodigoAplicacao) Then
            ObterCodigoAplicacaoFormatadoComDescricaoAPartirID = glfListaCodigoAplicacao(paridCodigoAplicacao).cdCodigoFormatado_nmAplicacao
        Else
            ObterCodigoAplicacaoFormatadoComDescricaoAPartirID = ""
        End If

    End Function

    ''' <summary>
    ''' Returns the cache dictionary itself, not a copy. Changes a caller makes go straight into the
    ''' cache, and InicializaCache empties what the caller holds.
    ''' </summary>
    Public Shared Function ObterListaCodigoAplicacao() As Dictionary(Of Integer, CodigoAplicacaoDTO)

        If glfListaCodigoAplicacao.Count = 0 Then
            subCarregaListaCodigoAplicacao()
        End If

        ObterListaCodigoAplicacao = glfListaCodigoAplicacao

    End Function

    ''' <summary>
    ''' Returns the funding source description for a code, or an empty string when the code is
    ''' unknown or the load query failed.
    ''' </summary>
    Public Shared Function ObterDescricaoFonteRecursoAPartirCodigo(ByVal parcdFonteRecurso As Integer) As String

        If glfListaFonteRecurso.Count = 0 Then
            subCarregaListaFonteRecurso()
        End If

        If glfListaFonteRecurso.ContainsKey(parcdFonteRecurso) Then
            ObterDescricaoFonteRecursoAPartirCodigo = glfListaFonteRecurso(parcdFonteRecurso)
        Else
            ObterDescricaoFonteRecursoAPartirCodigo = ""
        End If

    End Function

    ''' <summary>
    ''' Turns an application id into the matching id for another exercise in two steps. The id is
    ''' first mapped to its application code, and that code plus the exercise is then looked up in
    ''' the id index. Ids of zero or below are returned unchanged, and years that do not use
    ''' application codes give 0.
    ''' </summary>
    Public Shared Function ObterIDCodigoAplicacaoExercicioAPartirID(ByVal paridCodigoAplicacao As Integer, ByVal parExercicio As Integer) As Integer

        If ObterEnumUtilizaAplicacaoPorExercicio(parExercicio) = Dominio.enuidAplicacao.naoUtiliza Then
            ObterIDCodigoAplicacaoExercicioAPartirID = 0
            Exit Function
        End If

        If paridCodigoAplicacao > 0 Then
            ' If the id is not in the cache, ObterCodigoAplicacaoAPartirID gives 0, and the second
            ' lookup then searches for the key "exercise;0".
            ObterIDCodigoAplicacaoExercicioAPartirID = ObterIDCodigoAplicacaoAPartirCodigoAplicacao(ObterCodigoAplicacaoAPartirID(paridCodigoAplicacao), parExercicio)
        Else
            ObterIDCodigoAplicacaoExercicioAPartirID = paridCodigoAplicacao
        End If

    End Function

    ''' <summary>
    ''' Returns idCodigoAplicacao for an application code in an exercise, or 0 when the exercise
    ''' does not use application codes or the pair is not in PPACodigoAplicacao.
    ''' </summary>
    Public Shared Function ObterIDCodigoAplicacaoAPartirCodigoAplicacao(ByVal parcdAplicacao As Integer, ByVal parExercicio As Integer) As Integer

        If ObterEnumUtilizaAplicacaoPorExercicio(parExercicio) = Dominio.enuidAplicacao.naoUtiliza Then
            ObterIDCodigoAplicacaoAPartirCodigoAplicacao = 0
            Exit Function
        End If

        If glfListaCodigoAplicacaoID.Count = 0 Then
            subCarregaListaCodigoAplicacaoID()
        End If

        Dim lstrIndice As String

        lstrIndice = CStr(parExercicio) & ";" & CStr(parcdAplicacao)

        If glfListaCodigoAplicacaoID.ContainsKey(lstrIndice) Then
            ObterIDCodigoAplicacaoAPartirCodigoAplicacao = glfListaCodigoAplicacaoID(lstrIndice)
        Else
            ObterIDCodigoAplicacaoAPartirCodigoAplicacao = 0
        End If

    End Function

    ''' <summary>
    ''' Returns the active management unit with the given code, or Nothing. The list is reloaded
    ''' whenever it is Nothing or empty, and the search is a linear LINQ scan.
    ''' </summary>
    Public Shared Function ObterUnidadeGestora(ByVal parcdUnidadeGestora As Short) As UnidadeGestoraViewModel
        If (glfListaUnidadeGestora Is Nothing OrElse glfListaUnidadeGestora.Count = 0) Then
            subCarregaListaUnidadeGestora()
        End If

        Return glfListaUnidadeGestora.Where(Function(x) x.CdUnidadeGestora = parcdUnidadeGestora).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns every revenue to ledger account configuration for the current exercise.
    ''' ConfigReceitaContaSrv is initialised at 1 January of glbExercicio before it is read. The
    ''' collection it returns is stored and handed back by reference.
    ''' </summary>
    Public Shared Function ObterTodasConfiguracoesReceitaContaContabil() As Collection

        If glfListaConfiguracoesReceitaContaContabil Is Nothing OrElse glfListaConfiguracoesReceitaContaContabil.Count = 0 Then
            Dim lSrvConfigReceita As New ConfigReceitaContaSrv
            Dim ldtData As Date = CDate6("01/01/" & CStr(glbExercicio))

            lSrvConfigReceita.Inicializar(ldtData, False)
            glfListaConfiguracoesReceitaContaContabil = lSrvConfigReceita.ObterTodasConfiguracoes()
        End If

        Return glfListaConfiguracoesReceitaContaContabil
    End Function

    ''' <summary>
    ''' Caches whether a standard posting option is set for an entry. Because the validity date is
    ''' not part of the key, the answer from the first date asked for an entry and option is reused
    ''' for any other date.
    ''' </summary>
    Public Shared Function OpcaoMarcadaLCP(ByVal paridLancamento As Integer, ByVal parDtVigencia As Date, ByVal parOpcao As Dominio.enumTipoLancamentoPadronizado) As Boolean

        Dim lstrIndice As String = String.Format("{0}#{1}#", paridLancamento, parOpcao.GetHashCode())

        If Not glfListaOpcaoMarcadaLCP.ContainsKey(lstrIndice) Then
            'Adiciona a valor zero para o terceiro parametro que é referente ao cdTipoTerceiro, mas como é um registro novo não passou por essa tela.
            glfListaOpcaoMarcadaLCP.Add(lstrIndice, fugOpcaoMarcadaLCP(paridLancamento, parDtVigencia, parOpcao, 0))
        End If

        Return glfListaOpcaoMarcadaLCP(lstrIndice)

    End Function

    ''' <summary>
    ''' Returns True and the account DTO when the ledger account can be loaded. A code of 0, a DAO
    ''' failure or any message text from the DAO returns False with the reason in parMensagem. Only
    ''' accounts loaded with no message are cached, keyed by code alone, so the UG and date of the
    ''' first load serve later calls.
    ''' </summary>
    Public Shared Function ObterContaContabil(ByVal parcdContaContabil As Integer, ByVal parUGMovimento As Short, ByVal pardtMovimento As Date, ByRef parContaContabilDTO As ContaContabilDTO, ByRef parMensagem As String) As Boolean

        Dim lContaContabilDAO As ContaContabilDAO
        Dim _contaCache As ContaContabilDTO

        If parcdContaContabil = 0 Then
            parMensagem = "Conta Contábil não foi informada."
            ObterContaContabil = False
            Exit Function

        Else
            ' Verifica se o indice da conta esta preenchido
            parMensagem = ""

            ' Verifica se o elemento já está na coleçao
            If Not glfListaContasContabeis.Exists(parcdContaContabil) Then

                ' A fresh DTO is created for each miss. The DAO fills it, and it is cached only
                ' after both checks below pass.
                _contaCache = New ContaContabilDTO
                lContaContabilDAO = New ContaContabilDAO

                ' Não encontrou a conta contábil no cache, buscar na base de dados
                If Not lContaContabilDAO.ObterDadosContaContabil(parcdContaContabil, _contaCache, parMensagem, pardtMovimento.ToString(), parUGMovimento) Then
                    ObterContaContabil = False
                    Exit Function
                End If

                ' parMensagem was set to empty above, so any text here came from the DAO. Such
                ' text is treated as a failure even when the DAO returned True.
                If parMensagem.Length > 0 Then
                    ObterContaContabil = False
                    Exit Function
                Else
                    glfListaContasContabeis.Add(parcdContaContabil, _contaCache)
                End If

            End If

            ' Returns the DTO instance stored in the cache, so every caller of this account shares
            ' the same object.
            parContaContabilDTO = glfListaContasContabeis(parcdContaContabil)

            ObterContaContabil = True

        End If

    End Function

    ''' <summary>
    ''' Bulk‑loads every revenue nature code and id for the validity that applies at the given date.
    ''' The load is skipped if the cache holds any entry, including single entries added by
    ''' ObterIDNaturezaReceita.
    ''' </summary>
    Public Shared Sub CarregaTodasNaturezasReceita(ByVal pardtMovimento As Date)

        Dim lrsRecordSet As DAORecordset
        Dim lstrSQL As String
        Dim lshtVigencia As Short

        If glfListaNaturezaReceita.Count > 0 Then Exit Sub

        lshtVigencia = fugBuscaVigenciaNaturezaReceita(pardtMovimento)
        lstrSQL = "SELECT idNaturezaReceita, cdNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA"
        lstrSQL = lstrSQL & " WHERE idNaturezaReceitaVigencia = " & CStr(lshtVigencia)
        lstrSQL = lstrSQL & " ORDER BY cdNaturezaReceita"

        If Not supConsultaSQL(lstrSQL, _
                              adOpenForwardOnly, _
                              glbDatabaseMvtoODBC, _
                              lrsRecordSet) Then Exit Sub

        While Not lrsRecordSet.EOF

            glfListaNaturezaReceita.Add(lrsRecordSet("cdNaturezaReceita").Value, lrsRecordSet("idNaturezaReceita").Value)

            lrsRecordSet.MoveNext()
        End While

        lrsRecordSet.Close()

    End Sub

    ''' <summary>
    ''' Formats the code for the validity in force at the date, then returns its id from the cache.
    ''' A miss runs one query for that code. Whatever the query returns is cached, so each formatted
    ''' code is queried at most once until InicializaCache runs.
    ''' </summary>
    Public Shared Function ObterIDNaturezaReceita(ByVal pardtMovimento As Date, ByVal parcdNatureza As String) As Integer

        Dim lstrSQL As String
        Dim lintIDNatureza As Integer
        Dim lshtVigencia As Short

        lshtVigencia = fugBuscaVigenciaNaturezaReceita(pardtMovimento)

        ' The cache is keyed by the formatted code without the validity. Codes whose formatted
        ' text is the same in two validities share one entry.
        parcdNatureza = fugFormataNaturezaReceita(parcdNatureza, lshtVigencia)

        If Not glfListaNaturezaReceita.ContainsKey(parcdNatureza) Then

            lstrSQL = "SELECT idNaturezaReceita FROM DATAVIEW_NATUREZA_RECEITA"
            lstrSQL = lstrSQL & " WHERE idNaturezaReceitaVigencia = " & CStr(lshtVigencia)
            lstrSQL = lstrSQL & "   AND cdNaturezaReceita = " & funSQLAjustaString_SQLSemConversao(parcdNatureza)

            lintIDNatureza = supValorSQL(lstrSQL, _
                                         512, _
                                         glbDatabaseMvtoODBC, _
                                         "idNaturezaReceita", _
                                         New Integer())

            glfListaNaturezaReceita.Add(parcdNatureza, lintIDNatureza)

        End If

        ObterIDNaturezaReceita = glfListaNaturezaReceita(parcdNatureza)

    End Function

    ''' <summary>
    ''' Expense counterpart of CarregaTodasNaturezasReceita. It loads from DATAVIEW_NATUREZA_DESPESA
    ''' for the validity of the date, and only when the cache is empty.
    ''' </summary>
    Public Shared Sub CarregaTodasNaturezasDespesa(ByVal pardtMovimento As Date)

        Dim lrsRecordSet As DAORecordset
        Dim lstrSQL As String
        Dim lshtVigencia As Short

        If glfListaNaturezaDespesa.Count > 0 Then Exit Sub

        lshtVigencia = fugBuscaVigenciaNaturezaDespesa(pardtMovimento)
        lstrSQL = "SELECT idNaturezaDespesa, cdNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA"
        lstrSQL = lstrSQL & " WHERE idNaturezaDespesaVigencia = " & CStr(lshtVigencia)
        lstrSQL = lstrSQL & " ORDER BY cdNaturezaDespesa"

        If Not supConsultaSQL(lstrSQL, _
                            adOpenForwardOnly, _
                            glbDatabaseMvtoODBC, _
                            lrsRecordSet) Then Exit Sub

        While Not lrsRecordSet.EOF

            glfListaNaturezaDespesa.Add(lrsRecordSet("cdNaturezaDespesa").Value, lrsRecordSet("idNaturezaDespesa").Value)

            lrsRecordSet.MoveNext()
        End While

        lrsRecordSet.Close()

    End Sub

    ''' <summary>
    ''' Expense counterpart of ObterIDNaturezaReceita: format the code, look in the cache, query one
    ''' code on a miss, then cache the result.
    ''' </summary>
    Public Shared Function ObterIDNaturezaDespesa(ByVal pardtMovimento As Date, ByVal parcdNatureza As String) As Integer

        Dim lstrSQL As String
        Dim lintIDNatureza As Integer
        Dim lshtVigencia As Short

        lshtVigencia = fugBuscaVigenciaNaturezaDespesa(pardtMovimento)

        parcdNatureza = fugFormataNaturezaDespesa(parcdNatureza, lshtVigencia)

        If Not glfListaNaturezaDespesa.ContainsKey(parcdNatureza) Then

            ' The single‑code lookup reads DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO, while the bulk
            ' load reads DATAVIEW_NATUREZA_DESPESA. A code outside the bulk view can still be
            ' resolved here.
            lstrSQL = "SELECT idNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO"
            lstrSQL = lstrSQL & " WHERE idNaturezaDespesaVigencia = " & CStr(lshtVigencia)
            lstrSQL = lstrSQL & "   AND cdNaturezaDespesa = " & funSQLAjustaString_SQLSemConversao(parcdNatureza)

            lintIDNatureza = supValorSQL(lstrSQL, _
                                         512, _
                                         glbDatabaseMvtoODBC, _
                                         "idNaturezaDespesa", _
                                         New Integer())

            glfListaNaturezaDespesa.Add(parcdNatureza, lintIDNatureza)

        End If

        ObterIDNaturezaDespesa = glfListaNaturezaDespesa(parcdNatureza)

    End Function


    ''' <summary>
    ''' Returns the expense nature code for an id through its own id‑keyed cache, asking
    ''' fugRetornacdNaturezaDespesa once per id.
    ''' </summary>
    Public Shared Function ObterCdNaturezaDespesa(ByVal paridNaturezaDespesa As Integer) As String
        If glfListaNaturezaDespesaID.ContainsKey(paridNaturezaDespesa) = False Then
            glfListaNaturezaDespesaID.Add(paridNaturezaDespesa, fugRetornacdNaturezaDespesa(paridNaturezaDespesa))
        End If

        Return glfListaNaturezaDespesaID(paridNaturezaDespesa)
    End Function

    ''' <summary>
    ''' Public entry for clearing the caches. Data loaded before it is called is read again from its
    ''' source on the next access.
    ''' </summary>
    Public Shared Sub InicializaCache()
        subInicializaListas()
    End Sub

    ''' <summary>
    ''' Returns True when the account is in the list built for this exercise pair. The list is built
    ''' on first use from the two exercises given then, and later calls with other exercises reuse
    ''' it.
    ''' </summary>
    Public Shared Function EhContaContabilSemContaCorquadeTiaExercicio(ByVal parContaContabil As Integer, _
                                              ByVal parExercicioAtual As Short, _
                                              ByVal parProximoExercicio As Short) As Boolean

        If glfListaContasContabeisComContaCorrente.Count = 0 Then
            ObterContasContabeisProximoExercicioSemContaCorrenteExercicioAtual(parExercicioAtual, parProximoExercicio)
        End If

        EhContaContabilSemContaCorquadeTiaExercicio = glfListaContasContabeisComContaCorrente.Contains(parContaContabil)

    End Function

    ''' <summary>
    ''' Lists the accounts that FC_ContaContabilCCR returns at 31/12 of the next exercise with
    ''' idTipo = 3 but that have no row at 31/12 of the current exercise. The Finally block closes
    ''' the recordset even when the loop throws. If the query fails, lrsRecordSet is left Nothing
    ''' and nothing is closed.
    ''' </summary>
    Private Shared Sub ObterContasContabeisProximoExercicioSemContaCorrenteExercicioAtual(ByVal parExercicioAtual As Short, _
                                                                                          ByVal parProximoExercicio As Short)

        Dim lstrSQL As String
        Dim lrsRecordSet As DAORecordset

        Try
            If glfListaContasContabeisComContaCorrente.Count = 0 Then
                lstrSQL = "  SELECT A.cdContaContabil "
                lstrSQL = lstrSQL & " FROM dbo.FC_ContaContabilCCR(" & funSQLAjustaData("31/12/" & parProximoExercicio) & ", 1) A"
                lstrSQL = lstrSQL & " WHERE NOT EXISTS ( "
                lstrSQL = lstrSQL & "                    SELECT  1 "
                lstrSQL = lstrSQL & "                    FROM dbo.FC_ContaContabilCCR(" & funSQLAjustaData("31/12/" & parExercicioAtual) & ", 1) B"
                lstrSQL = lstrSQL & "                    WHERE B.cdContaContabil = A.cdContaContabil"
                lstrSQL = lstrSQL & "                  ) "
                lstrSQL = lstrSQL & " AND idTipo = 3 "
                lstrSQL = lstrSQL & " ORDER BY A.cdContaCorrenteTCE "
                lstrSQL = lstrSQL & "         ,A.cdContaContabil"

                If Not supConsultaSQL(lstrSQL, adOpenForwardOnly, glbDataBasePAODBC, lrsRecordSet) Then
                    Exit Sub
                End If

                While Not lrsRecordSet.EOF
                    Call glfListaContasContabeisComContaCorrente.Add(lrsRecordSet("cdContaContabil").Value)
                    lrsRecordSet.MoveNext()
                End While
            End If

        Finally
            If Not lrsRecordSet Is Nothing Then lrsRecordSet.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads every revenue row (ID, UG, revenue code, nature id) into ReceitaDTO objects through
    ''' supEnumeraSQL and replaces the list reference. Nothing happens if the list already has
    ''' entries.
    ''' </summary>
    Public Shared Sub CarregarTodasReceitas()

        If glfListaReceita.Count > 0 Then Exit Sub

        Dim lSQL As String = ""

        lSQL &= " SELECT ID "
        lSQL &= "       ,cdUnidadeGestora "
        lSQL &= "	      ,cdReceita"
        lSQL &= "       ,idNaturezaReceita "
        lSQL &= " FROM RECEITA"

        Dim _listaReceita As List(Of ReceitaDTO) = supEnumeraSQL(Of ReceitaDTO)(lSQL, 0, glbDatabaseMvtoODBC).ToList()

        glfListaReceita = _listaReceita

    End Sub

    ''' <summary>
    ''' Caches, per exercise, the IdAplicacao read from clsParametrosPL after loading its validity
    ''' for 1 January of that exercise. Both application id lookups call this first and stop with 0
    ''' for a year marked naoUtiliza.
    ''' </summary>
    Public Shared Function ObterEnumUtilizaAplicacaoPorExercicio(ByVal parExercicio As Integer) As Dominio.enuidAplicacao

        If Not glfListaUtilizaAplicacaoExercicio.ContainsKey(parExercicio) Then

            Dim lParametrosSISTN As New clsParametrosPL

            lParametrosSISTN.CarregaVigencia("01/01/" & CStr(parExercicio))

            glfListaUtilizaAplicacaoExercicio.Add(parExercicio, lParametrosSISTN.IdAplicacao)

        End If

        ObterEnumUtilizaAplicacaoPorExercicio = glfListaUtilizaAplicacaoExercicio(parExercicio)

    End Function

    ''' <summary>
    ''' Linear scan for the revenue with the given UG and code, returning Nothing when none matches.
    ''' The whole RECEITA table is loaded on first use.
    ''' </summary>
    Public Shared Function ObterReceita(ByVal parCdUnidadeGestora As Short, ByVal parCdReceita As Integer) As ReceitaDTO

        If glfListaReceita.Count = 0 Then
            CarregarTodasReceitas()
        End If

        Return glfListaReceita.Where(Function(w) w.cdUnidadeGestora = parCdUnidadeGestora And w.cdReceita = parCdReceita).FirstOrDefault()

    End Function

    Public Shared Function ObterNaturezaReceitaPorIDNaturezaReceita(ByVal parIDNaturezaReceita As Integer) As String

        ' Reverse search over the revenue nature cache. The cache is not loaded here, so it only
        ' finds ids already placed there by CarregaTodasNaturezasReceita or
        ' ObterIDNaturezaReceita. When no value matches, FirstOrDefault returns an empty pair and
        ' the result is Nothing.
        Return glfListaNaturezaReceita.Where(Function(w) w.Value = parIDNaturezaReceita).FirstOrDefault.Key

    End Function

    ''' <summary>
    ''' Replaces the commitment cache with the simplified DTOs for every commitment. The keys are
    ''' built in the same layout as in ObterEmpenhoSimplificado so lookups match.
    ''' </summary>
    Private Shared Sub subCarregaTodosEmpenhosSimplificado()
        Dim lSrv As New EmpenhoSRV

        glfListaEmpenhoPorUgAnoNumero.Clear()

        Dim lLista As ICollection(Of EmpenhoDTO) = lSrv.ObterTodosSimplificado()

        For Each _obj As EmpenhoDTO In lLista
            Dim chave As AutoStringBuilder = ""
            chave += _obj.cdUnidadeGestora.ToString("0000")
            chave += _obj.dtAnoEmissao.ToString("0000")
            chave += _obj.nrEmpenho.ToString()

            glfListaEmpenhoPorUgAnoNumero.Add(chave, _obj)
        Next

    End Sub

    ''' <summary>
    ''' O método que deve usar se o Empenho a sua propriedade Despesa, NaturezaDespesa ou NaturezaDespesaVigencia
    ''' Preferencia que utilize o ObterEmpenho , Pois tem o risco de causar estouro de memoria na Maquina do cliente
    ''' </summary>
    ''' <param name="parcdUnidadeGestora"></param>
    ''' <param name="pardtAnoEmissao"></param>
    ''' <param name="parnrEmpenho"></param>
    ''' <returns></returns>
    Public Shared Function ObterEmpenhoSimplificado(ByVal parcdUnidadeGestora As Short,
                                                    ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String) As EmpenhoDTO

        ' UG 12 and number "345" give a key starting with "0012", then the year padded to four
        ' digits, then "345".
        Dim chave As String = ""
        chave += parcdUnidadeGestora.ToString("0000")
        chave += pardtAnoEmissao.ToString("0000")
        chave += parnrEmpenho.ToString

        ' The bulk load runs only while the shared dictionary is empty. If ObterEmpenho has
        ' already cached any commitment, the bulk load is skipped and only entries cached earlier
        ' can be found here.
        If glfListaEmpenhoPorUgAnoNumero.Count = 0 Then
            subCarregaTodosEmpenhosSimplificado()
        End If

        ' Stays Nothing when the key is not cached, so an unknown commitment returns Nothing.
        Dim _empenho As EmpenhoDTO
        If glfListaEmpenhoPorUgAnoNumero.ContainsKey(chave) Then
            _empenho = glfListaEmpenhoPorUgAnoNumero(chave)
        End If

        Return _empenho

    End Function

    ''' <summary>
    ''' Returns a commitment from the shared dictionary or asks EmpenhoSRV for it and caches the
    ''' result. After the simplified bulk load, this returns the simplified DTO stored there.
    ''' </summary>
    Public Shared Function ObterEmpenho(ByVal parcdUnidadeGestora As Short,
                                            ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String) As EmpenhoDTO

        Dim chave As String = ""
        chave += parcdUnidadeGestora.ToString("0000")
        chave += pardtAnoEmissao.ToString("0000")
        chave += parnrEmpenho.ToString

        Dim _empenho As EmpenhoDTO
        If Not glfListaEmpenhoPorUgAnoNumero.ContainsKey(chave) Then

            Dim lEmpenhoSRV As New EmpenhoSRV

            _empenho = lEmpenhoSRV.ObterEmpenho(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho)

            ' Nothing is cached only when the service finds a commitment. An unknown commitment is
            ' asked for again on every call.
            If _empenho IsNot Nothing Then
                glfListaEmpenhoPorUgAnoNumero.Add(chave, _empenho)
            End If
        Else
            _empenho = glfListaEmpenhoPorUgAnoNumero(chave)
        End If

        Return _empenho
    End Function

    ''' <summary>
    ''' Stores the education group for an expense, which the service looks up among the primary and
    ''' secondary expenses of the UG. An exception is passed to sugRepassaMensagemExcecao and
    ''' nothing is stored.
    ''' </summary>
    Private Shared Sub CarregarRelacionamentoEducacaoDespesa(ByVal parCodigoUnidadeGestora As Short, ByVal parCodigoDespesa As Integer)
        Dim _despesaEducacaoServico As New clsDespesaEducacaoServico

        Try
            glfListaRelacionamentoEducacaoDespesa.Add(parCodigoDespesa, _despesaEducacaoServico.ObterGrupoPorDespesaDespesaSecundaria(parCodigoUnidadeGestora, parCodigoDespesa))
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cached education group for the expense code and loads it on the first request
    ''' for that code.
    ''' </summary>
    Public Shared Function ObterRelacionamentoEducacaoDespesa(ByVal parCodigoUnidadeGestora As Short, ByVal parCodigoDespesa As Integer) As clsGrupoDespesa
        If Not glfListaRelacionamentoEducacaoDespesa.ContainsKey(parCodigoDespesa) Then
            CarregarRelacionamentoEducacaoDespesa(parCodigoUnidadeGestora, parCodigoDespesa)
        End If

        Return glfListaRelacionamentoEducacaoDespesa.Item(parCodigoDespesa)
    End Function

    ''' <summary>
    ''' Stores True when RelLRFGastosSaude has a type 2, level 1, non‑SUS row for the expense in
    ''' this UG. The UNION covers three cases: a primary expense, a secondary expense matched by
    ''' cdDespesa, and a secondary expense matched by cdDespesaSecundaria.
    ''' </summary>
    Private Shared Sub CarregarRelacionamentoSaude(ByVal parCodigoUnidadeGestora As Short, ByVal parCodigoDespesa As Integer)
        Dim lstrSQL As String

        lstrSQL = "SELECT cdReduzido"
        lstrSQL &= "  FROM RelLRFGastosSaude"
        lstrSQL &= " INNER JOIN Despesa ON (Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido)"
        lstrSQL &= " WHERE RelLRFGastosSaude.idTipo = 2 and RelLRFGastosSaude.idNivel = 1 and RelLRFGastosSaude.idTipoSaudeSUS = 0"
        lstrSQL &= String.Format("  AND Despesa.cdDespesa = {0}", parCodigoDespesa)
        lstrSQL &= String.Format("  AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)

        lstrSQL &= " UNION "

        lstrSQL &= "SELECT cdReduzido"
        lstrSQL &= "  FROM RelLRFGastosSaude"
        lstrSQL &= " INNER JOIN DespesaSecundaria Despesa ON (Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido)"
        lstrSQL &= " WHERE RelLRFGastosSaude.idTipo = 2 and RelLRFGastosSaude.idNivel = 1 and RelLRFGastosSaude.idTipoSaudeSUS = 0"
        lstrSQL &= String.Format("  AND Despesa.cdDespesaSecundaria = {0}", parCodigoDespesa)
        lstrSQL &= String.Format("  AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)

        lstrSQL &= " UNION "

        lstrSQL &= "SELECT cdReduzido"
        lstrSQL &= "  FROM RelLRFGastosSaude"
        lstrSQL &= " INNER JOIN DespesaSecundaria Despesa ON (Despesa.cdDespesaSecundaria = RelLRFGastosSaude.cdReduzido)"
        lstrSQL &= " WHERE RelLRFGastosSaude.idTipo = 2 and RelLRFGastosSaude.idNivel = 1 and RelLRFGastosSaude.idTipoSaudeSUS = 0"
        lstrSQL &= String.Format("  AND Despesa.cdDespesaSecundaria = {0}", parCodigoDespesa)
        lstrSQL &= String.Format("  AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)

        ' supExisteSQL gives a Boolean, so both found and not‑found results are cached and each
        ' expense code is queried once.
        glfListaRelacionamentoSaudeReceitasImpostos15.Add(parCodigoDespesa, supExisteSQL(lstrSQL, , glbDatabaseMvtoODBC))

    End Sub

    ''' <summary>
    ''' Returns the cached health flag for the expense code and runs the query only on the first
    ''' request for that code.
    ''' </summary>
    Public Shared Function ObterRelacionamentoSaudeReceitasImpostos15(ByVal parCodigoUnidadeGestora As Short, ByVal parCodigoDespesa As Integer) As Boolean
        If Not glfListaRelacionamentoSaudeReceitasImpostos15.ContainsKey(parCodigoDespesa) Then
            CarregarRelacionamentoSaude(parCodigoUnidadeGestora, parCodigoDespesa)
        End If

        Return glfListaRelacionamentoSaudeReceitasImpostos15.Item(parCodigoDespesa)
    End Function

    ''' <summary>
    ''' Rebuilds the origin to destination nature map for the year from the database passed in. A
    ''' repeated ID_NATUREZA_DE would make Add throw.
    ''' </summary>
    Private Shared Sub subCarregaBuscaDeParaAno(ByVal parDatabaseMovto As VBLibrary.DAODatabase)
        Dim servico As New DeParaNaturezaServico
        Dim _listaDeParaAno As ICollection(Of DeParaNaturezaDTO)

        glfListaDeParaNaturezas.Clear()
        _listaDeParaAno = servico.BuscaDeParaAno(parDatabaseMovto)

        For Each _obj As DeParaNaturezaDTO In _listaDeParaAno
            glfListaDeParaNaturezas.Add(_obj.ID_NATUREZA_DE, _obj.ID_NATUREZA_PARA)
        Next
    End Sub

    ''' <summary>
    ''' Returns the destination nature for an origin id. An id with no mapping is returned
    ''' unchanged, so 10 with no entry gives 10. The database argument is used only when the map is
    ''' empty.
    ''' </summary>
    Public Shared Function ObterDeParaAno(ByVal parIdNaturezaDe As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Integer
        If glfListaDeParaNaturezas.Count = 0 Then
            subCarregaBuscaDeParaAno(parDatabaseMovto)
        End If

        If glfListaDeParaNaturezas.ContainsKey(parIdNaturezaDe) Then
            Return glfListaDeParaNaturezas.Item(parIdNaturezaDe)
        End If

        Return parIdNaturezaDe
    End Function

End Class
