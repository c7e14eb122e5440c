' Links the system's own chart of accounts to the chart of accounts of the Matriz de Saldos
' Contábeis (MSC), and feeds that chart to lookup screens through IConsultaHelper. Inicializar
' must run first, because it stores the vigency date, origin and base and creates the
' system-account service and PlanoContaSiconfiDAO that the other members call. Plain reads go
' straight to the DAO. ObterTodosPlanoConta also rebuilds two dictionaries keyed by trimmed
' system-account id, one for actual links and one for suggested links, which the Busca methods and
' ObterPlanoContaSugerido consult. The two batch routines load the year's PPAPlanoContaOcorrencia
' rows into a container and write back only rows flagged as changed, then rebuild the encrypted
' backup structure.
Imports GARMETIX.Financeira.Dominio.Orcamentario
Imports System.Data.OleDb
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class PlanoContaSiconfiServico
    Implements IPlanoContaNegocioServico, IConsultaHelper

    ''' <summary>
    ''' Vigency date given to Inicializar; passed on to PlanoContaVigenciaServico whenever the mask
    ''' is read.
    ''' </summary>
    Private glfDataVigencia As Date
    Private glfOrigemPlanoConta As enuOrigemPlanoConta
    ''' <summary>
    ''' Created only by Inicializar, and only after the system-account service initialises; until
    ''' then it is Nothing, so any delegating method called earlier raises NullReferenceException.
    ''' </summary>
    Private glfPlanoContaSiconfiDAO As PlanoContaSiconfiDAO
    ''' <summary>
    ''' Filled by ObterMascaraVigente; its Mascara is read right after each refresh, so the value
    ''' reflects the last mask lookup.
    ''' </summary>
    Private glfPlanoContaVigencia As PlanoContaVigencia
    ''' <summary>
    ''' Maps the trimmed text of a system-account id (for example "42") to the MSC account it is
    ''' already linked to. It stays Nothing until subCriaDicionarioIdPlanoContaSistema runs.
    ''' </summary>
    Private glfPlanoContaNegocioRelacionaDict As Dictionary(Of String, IPlanoContaNegocio)
    ''' <summary>
    ''' Same key scheme as the links dictionary, but holds suggested pairings taken from each MSC
    ''' account's Relacionados_BaseOrigem.
    ''' </summary>
    Private glfPlanoContaNegocioSugeridosDict As Dictionary(Of String, IPlanoContaNegocio)
    Private glfBaseOrigem As enuMSC_Base_Origem
    ''' <summary>
    ''' Source of the system-account list, ancestor chains and hierarchies; created and initialised
    ''' before the DAO in Inicializar.
    ''' </summary>
    Private glfPlanoContaSistemaServico As IPlanoContaNegocioServico

    ''' <summary>
    ''' Names the column of the tree query used as display text; it matches the DESCRICAO alias
    ''' built in ObterConsultaSQLTreeView.
    ''' </summary>
    Private ReadOnly Property CampoDescricao As String Implements IConsultaHelper.CampoDescricao
        Get
            Return "DESCRICAO"
        End Get
    End Property

    Private ReadOnly Property Mascara As String Implements IConsultaHelper.Mascara
        Get
            ' The mask is fetched anew on every read, and this throws when no mask is in force for
            ' the stored date and origin.
            Return ObterPlanoContaMascara()
        End Get
    End Property

    ''' <summary>
    ''' Wraps the DAO's full-list query as subquery A. When CDCONTACORRENTETC is nonzero, the
    ''' description gets that code appended, so description "X" with code 5 shows as "X (5)". CODIGO
    ''' is returned twice, the second time as NIVEL, and every row starts with SELECIONADO = 'N'.
    ''' </summary>
    Private Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String Implements IConsultaHelper.ObterConsultaSQLTreeView

        Dim fmtSQL As String = "SELECT PLANOCONTAID, " & _
                                      "CASE WHEN CDCONTACORRENTETC = 0 THEN DESCRICAO ELSE DESCRICAO + ' (' + CONVERT(VARCHAR, CDCONTACORRENTETC) + ')' END AS DESCRICAO, " & _
                                      "CODIGO, " & _
                                      "CODIGO NIVEL, " & _
                                      "'N' SELECIONADO, " & _
                                      "CDCONTACORRENTETC FROM ("
        fmtSQL = fmtSQL + SQLObterTodosPlanoConta()
        fmtSQL = fmtSQL & ") A"

        ' Only a positive id narrows the list to the direct entries of PLANO_CONTA_HIERARQUIA
        ' under that parent. A value of 0 or less returns the whole chart.
        If parId > 0 Then
            fmtSQL = fmtSQL & String.Format(" JOIN PLANO_CONTA_HIERARQUIA B ON B.PLANO_CONTA_FILHO = A.PLANOCONTAID AND B.PLANO_CONTA_PAI = {0}", parId)
        End If

        ' The sort is appended after the optional join, so it orders the final result and not the
        ' inner DAO query.
        fmtSQL = fmtSQL & " ORDER BY CODIGO"

        Return fmtSQL

    End Function

    Private ReadOnly Property Titulo As String Implements IConsultaHelper.Titulo
        Get
            Return "Plano de Contas da Matriz de Saldos Contábeis"
        End Get
    End Property

    Private Function ExcluirRelacionamento(parPlanoconta As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ExcluirRelacionamento
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function ExistePlanoContaRelacionado() As Boolean Implements IPlanoContaNegocioServico.ExistePlanoContaRelacionado
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function GravarRelacionamentoComPlanoContaSistema(parPlanoContaNegocio As IPlanoContaNegocio, parPlanoContaSistema As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.GravarRelacionamentoComPlanoContaSistema
        ' The MSC account is passed first and the system account second;
        ' GravaRelacionamentoPlanoConta and the batch routines keep this order.
        Return glfPlanoContaSiconfiDAO.GravarRelacionamentoComPlanoContaSistema(parPlanoContaNegocio, parPlanoContaSistema)
    End Function


    ''' <summary>
    ''' The origin arrives ByRef, but only its value is copied into the field. A fresh
    ''' PlanoContaVigencia is created here, so any mask read before this call is discarded.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, ByRef parOrigemPlanoConta As enuOrigemPlanoConta, parIN_Base_Origem As enuMSC_Base_Origem) As Boolean Implements IPlanoContaNegocioServico.Inicializar
        glfDataVigencia = parDataVigencia
        glfOrigemPlanoConta = parOrigemPlanoConta
        glfPlanoContaVigencia = New PlanoContaVigencia
        glfBaseOrigem = parIN_Base_Origem

        'instancia esse objeto para obter todas as conta do Torravo
        glfPlanoContaSistemaServico = New PlanoContaSistemaServico

        ' When the system-account service fails, the DAO is never created and the method returns
        ' False. Callers must check the result before using the other members.
        If Not glfPlanoContaSistemaServico.Inicializar(glfDataVigencia, glfOrigemPlanoConta, glfBaseOrigem) Then
            Inicializar = False
        Else
            glfPlanoContaSiconfiDAO = New PlanoContaSiconfiDAO()

            If Not glfPlanoContaSiconfiDAO.Inicializar(glfDataVigencia, glfBaseOrigem) Then
                Inicializar = False
            Else
                Inicializar = True
            End If
        End If
    End Function

    Private Function ObterPlanoContaFilhosNaoRelacionadosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosNaoRelacionadosPorCodigoPai
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function ObterPlanoContaFilhosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosPorCodigoPai
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function ObterPlanoContaFilhosRelacionadosPorCodigoPai(parCodigoPlanoContaPai As String, ByRef parPlanoContaFilhos As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaFilhosRelacionadosPorCodigoPai
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function ObterHierarquiaPlanoContaPorID(paIdPlanoContaSistema As Integer, ByRef parListaContasHierarquia As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean Implements IPlanoContaNegocioServico.ObterHierarquiaPlanoContaPorID
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    ''' <summary>
    ''' Pads a code to the full width of the vigent mask and returns it formatted. The separators
    ''' are stripped, zeros are appended until the digit count equals the mask length without dots,
    ''' and then the mask is applied again. Example: a mask with four non-dot positions and bare
    ''' code "12" becomes "1200" before masking. Codes longer than the mask are not shortened,
    ''' because the loop only appends.
    ''' </summary>
    Private Function ObterPlanoContaFormatado(ByRef parPlanoconta As String) As String Implements IPlanoContaNegocioServico.ObterPlanoContaFormatado

        Dim planoContaVigenciaServico As New PlanoContaVigenciaServico
        planoContaVigenciaServico.Inicializar(glfDataVigencia, glfOrigemPlanoConta)
        planoContaVigenciaServico.ObterMascaraVigente(glfPlanoContaVigencia)

        Dim glfCodigoPlanoConta As String = parPlanoconta
        Dim intTamanho As Short

        'Obtém Codigo sem separadores (sem Máscara)
        Dim strCodigoNumerico As String = supTiraMascara(glfCodigoPlanoConta, intTamanho)

        'monta "strCodigoNumerico" ate ficar com o tamanho da mascara
        ObterPlanoContaFormatado = strCodigoNumerico
        Do While Len(ObterPlanoContaFormatado) < Len(Replace(glfPlanoContaVigencia.Mascara, ".", ""))
            ObterPlanoContaFormatado = ObterPlanoContaFormatado & "0"
        Loop

        ObterPlanoContaFormatado = supEditaMascara(ObterPlanoContaFormatado, glfPlanoContaVigencia.Mascara)

    End Function

    Private Function ObterPlanoContaNaoRelacionados(parPlanoconta As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaNaoRelacionados

        ' Only analytic-level accounts that have no link are requested. A DAO failure becomes an
        ' exception, so this method never returns False.
        If Not glfPlanoContaSiconfiDAO.ObterPlanoContas(enuTipoBusca.NaoRelacionadas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico, parPlanoconta) Then
            Throw New Exception("Falha ao obter plano de contas não relacionados.")
        End If

        Return True
    End Function

    Private Function ObterPlanoContaPorCodigo(parCodigoPlanoConta As String, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorCodigo
        Try
            ' The DAO fills both ByRef arguments. enuTipoBusca.Todas means the lookup is not
            ' limited by link status.
            Return glfPlanoContaSiconfiDAO.ObterPlanoContasPorCodigo(parCodigoPlanoConta, enuTipoBusca.Todas, parPlanoconta, parMensagemErro)
        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    Private Function ObterPlanoContaPorID(paIdPlanoConta As Integer, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorID
        Try
            ' parMensagemErro is not handed to the DAO, so it comes back as the caller passed it.
            Return glfPlanoContaSiconfiDAO.ObterDadosPlanoContaporID(paIdPlanoConta, enuTipoBusca.Todas, parPlanoconta)
        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    Private Function ObterPlanoContaPorIDSistema(paIdPlanoContaSistema As Integer, ByRef parPlanoconta As IPlanoContaNegocio, ByRef parMensagemErro As String) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaPorIDSistema
        Try
            ' The key here is the id of a system account rather than an MSC id.
            ' GravarRelacionamentoContaDesdobrada uses this to find the MSC account linked to a
            ' parent system account.
            Return glfPlanoContaSiconfiDAO.ObterDadosPlanoContaporIdSistema(paIdPlanoContaSistema, parPlanoconta)
        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    Private Function ObterPlanoContaRelacionados(parPlanoconta As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContaRelacionados
        If Not glfPlanoContaSiconfiDAO.ObterPlanoContas(enuTipoBusca.Relacionadas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico, parPlanoconta) Then
            Throw New Exception("Erro ao obter plano de contas relacionados.")
        End If

        Return True
    End Function

    Private Function ObterTodosPlanoConta(parPlanoconta As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterTodosPlanoConta
        ' Requests both levels and every link status. Like the other list methods, it turns a DAO
        ' failure into an exception.
        If Not glfPlanoContaSiconfiDAO.ObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Ambos, parPlanoconta) Then
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End If

        ' Each call replaces both lookup dictionaries with ones built from this collection. Any
        ' method that fetches the full chart through here therefore resets the cached links as a
        ' side effect.
        subCriaDicionarioIdPlanoContaSistema(parPlanoconta)

        Return True
    End Function


    ''' <summary>
    ''' Keys the full MSC chart by idPlanoConta into the caller's dictionary. Entries already in it
    ''' are kept, and for duplicate ids the first account seen wins. Going through
    ''' ObterTodosPlanoConta also rebuilds the link dictionaries.
    ''' </summary>
    Public Function ObterDicionarioTodosPlanoConta(parPlanoconta As Dictionary(Of Integer, IPlanoContaNegocio)) As Boolean Implements IPlanoContaNegocioServico.ObterDicionarioTodosPlanoConta

        Dim pcSis As IPlanoContaNegocio
        Dim todasPC As New Collection

        If Not ObterTodosPlanoConta(todasPC) Then
            Return False
        End If

        For Each pcSis In todasPC
            If Not parPlanoconta.ContainsKey(pcSis.planoConta.idPlanoConta) Then
                parPlanoconta.Add(pcSis.planoConta.idPlanoConta, pcSis)
            End If
        Next
        Return True

    End Function

    Private Function ObterTodosPlanoContaAnaliticos(parPlanoconta As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterTodosPlanoContaAnaliticos
        ' Analytic accounts of every link status; a failure becomes an exception.
        If Not glfPlanoContaSiconfiDAO.ObterPlanoContas(enuTipoBusca.Todas, enuNivelPlanoConta.enuNivelPlanoConta_Analitico, parPlanoconta) Then
            Throw New Exception("Erro ao obter todos os planos de contas analíticos")
        End If

        Return True
    End Function

    Private Function RemoverTodosRelacionamentos(parExcluirTodosRelacionamentos As Boolean) As Boolean Implements IPlanoContaNegocioServico.RemoverTodosRelacionamentos
        Try

            ' The flag is passed through unchanged, and the DAO's Boolean result becomes this
            ' method's result.
            If Not glfPlanoContaSiconfiDAO.ExcluirRelacionamentoComPlanoContaSistema(parExcluirTodosRelacionamentos) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    Private Function SQLObterTodosPlanoContaAnaliticos() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoContaAnaliticos
        Return glfPlanoContaSiconfiDAO.SQLObterTodosPlanoContasAnaliticos()
    End Function

    Private Function SQLObterTodosPlanoConta() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoConta
        Return glfPlanoContaSiconfiDAO.SQLObterTodosPlanoConta()
    End Function


    Private Function SQLObterTodosPlanoContaAnaliticosOrdenados() As String Implements IPlanoContaNegocioServico.SQLObterTodosPlanoContaAnaliticosOrdenados
        ' The appended ORDER BY N.CODIGO only works because the DAO's analytic query exposes its
        ' table under alias N.
        Return glfPlanoContaSiconfiDAO.SQLObterTodosPlanoContasAnaliticos() & " ORDER BY N.CODIGO"
    End Function

    ''' <summary>
    ''' Links every eligible system account to its suggested MSC account and records the MSC
    ''' current-account data on that account's PPAPlanoContaOcorrencia row. Progress goes to
    ''' parAtualizaProgresso as a percentage. When parRelacionarTodasContas is True, no account is
    ''' held back by the movement check.
    ''' </summary>
    Private Function RelacionarAutomaticamenteNegocioESistema(ByRef parAtualizaProgresso As IAtualizarProgresso, parRelacionarTodasContas As Boolean) As Boolean Implements IPlanoContaNegocioServico.RelacionarAutomaticamenteNegocioESistema
        Dim planoContaSistema As IPlanoContaNegocio
        Dim planoContaSiconfi As IPlanoContaNegocio
        Dim todasPlanoContaNegocio As New Collection
        Dim todasPlanoContaSistema As New Collection
        Dim planoContaOcorrencia As New clsPlanoContaOcorrencia
        Dim containerAlterados As New clsContainer
        Dim ct As Integer
        Dim per As Integer
        Dim ultimoPer As String
        Dim contaCorrenteTceDict As Dictionary(Of Integer, ContaCorrenteTce)

        Try

            If Not glfPlanoContaSistemaServico.ObterTodosPlanoConta(todasPlanoContaSistema) Then
                RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If

            ' Fetching the MSC chart here also rebuilds glfPlanoContaNegocioRelacionaDict, which
            ' the skip test in the loop reads.
            If Not ObterTodosPlanoConta(todasPlanoContaNegocio) Then
                RelacionarAutomaticamenteNegocioESistema = False
                Exit Function
            End If

            Dim contasMovimentadas As HashSet(Of Integer)
            If Not parRelacionarTodasContas Then
                ' Accounts in this set that already have a link are left untouched. The set comes
                ' from ObterContasContabeisMovimentadasMesBloqueado for the current exercise.
                contasMovimentadas = (New SaldoContaContabilServico).ObterContasContabeisMovimentadasMesBloqueado(glbExercicio)
            Else
                ' The empty set makes the skip test below pass for every account, so
                ' already-linked accounts are linked again.
                contasMovimentadas = New HashSet(Of Integer)
            End If

            ct = 1
            ultimoPer = "0"

            ' Loads the current exercise's occurrence rows (YEAR(dtAlteracao) equal to
            ' glbExercicio) and switches the same container to update mode. From then on, Executar
            ' writes only cdIdentificadorMSC and idInversaoSaldoCorrente, keyed by
            ' idPlanoContaOcorrencia. The extra Alterado column marks rows that must be written.
            Dim dadosPlanoContaOcorrencia As New clsContainerDB
            With dadosPlanoContaOcorrencia
                .Inicializar("PPAPlanoContaOcorrencia", enuBancoFinanceira.SoftFinancAD, TipoDM.TD_MANUTENCAO)
                .Servico = enumContainerDBServico.enuSelect
                .Selecionar("YEAR(dtAlteracao) = " & glbExercicio, "cdContaContabil")

                .Servico = enumContainerDBServico.enuUpdate
                .CamposChave = "idPlanoContaOcorrencia"
                .CamposUpdate = "cdIdentificadorMSC,idInversaoSaldoCorrente"
                .Data.AddField("Alterado", enuContainerDataType.enuCDTBoolean)

                Dim contasCorrentes = (New ContaCorrenteTceDAO(glbExercicio)).ObterTodasContasCorrentes()
                ' ToDictionary raises ArgumentException if two current accounts share a
                ' cdContaCorrenteTCE, which aborts the whole run.
                contaCorrenteTceDict = contasCorrentes.ToDictionary(Function(k) k.cdContaCorrenteTCE, Function(o) o)

                For Each planoContaSistema In todasPlanoContaSistema

                    ' Percentage of system accounts visited so far. Example: the 50th of 200 gives
                    ' 25.
                    per = CShort(ct / todasPlanoContaSistema.Count * 100)

                    'Busca se já existe relacionamento entre o plano de contas Torravo e o Siconfi
                    If Not contasMovimentadas.Contains(planoContaSistema.planoConta.idPlanoConta) OrElse Not glfPlanoContaNegocioRelacionaDict.ContainsKey(planoContaSistema.planoConta.idPlanoConta) Then

                        'Caso nao exista deve procurar um relacionado sugerido neste objeto
                        planoContaSiconfi = ObterPlanoContaSugerido(planoContaSistema.planoConta.idPlanoConta, todasPlanoContaNegocio, todasPlanoContaSistema, True, False)


                        ' A null-propagated Nothing or an empty code both fail this test, so
                        ' accounts without a usable suggestion keep their current state.
                        If planoContaSiconfi?.planoConta.CodigoPlanoConta <> "" Then
                            ' A failed write exits at once with False before the container is
                            ' executed. Links already written through the DAO remain, but the
                            ' occurrence-row changes gathered so far are not saved.
                            If Not GravarRelacionamentoComPlanoContaSistema(planoContaSiconfi, planoContaSistema) Then
                                RelacionarAutomaticamenteNegocioESistema = False
                                Exit Function
                            End If

                            planoContaOcorrencia.subSetaContaCorrenteMSC(.Data, planoContaSistema.planoConta.idPlanoConta, planoContaSiconfi.planoConta.cdContaCorrenteTC, False)

                            ' Inversion permission is set from the current-account table only when
                            ' fugUtilizaControleContaCorrente returns False for these arguments.
                            If Not fugUtilizaControleContaCorrente(False, False, True) Then
                                planoContaOcorrencia.subSetaPermiteInversaoSaldoCorrente(.Data, planoContaSistema.planoConta.idPlanoConta, contaCorrenteTceDict)
                            End If

                        End If

                        ' The UI is refreshed only when the whole percentage changes; DoEvents6
                        ' lets the screen repaint during the loop. Skipped accounts do not trigger
                        ' an update.
                        If ultimoPer <> per Then
                            parAtualizaProgresso.AtualizarProgresso("", per)
                            ultimoPer = per
                            VB6Methods.DoEvents6()
                        End If
                    End If
                    ct = ct + 1
                Next

                ' remove os que não foram alterados, que ficaram sem o campo
                If .Data.FieldExists("Alterado") Then
                    ' Copies only the rows with Alterado='S' into a second container, reloads the
                    ' update container from it, and then drops the helper column so that it is not
                    ' part of the update.
                    containerAlterados.LoadFromContainer(.Data, "Alterado='S'", False)
                    .Data.LoadFromContainer(containerAlterados, "", False)
                    .Data.DeleteField("Alterado")
                End If
                ' With AndAlso, an empty container never reaches the database. The backup
                ' structure is rebuilt only after Executar succeeds.
                If (.Data.Count > 0) AndAlso .Executar Then
                    'criptografa a tabela atualizada
                    Dim cripto As New CriptoGlobal
                    cripto.Inicializar(enuCriptoTabela.CP_PPAPlanoContaOcorrencia)
                    cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(dadosPlanoContaOcorrencia)
                End If

            End With

            RelacionarAutomaticamenteNegocioESistema = True

        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Runs only while the DAO reports no user-made links. It links every account automatically,
    ''' with a NaturezaEventArgs as the progress sink, and then copies the previous vigency's links;
    ''' the copy's result is returned. When user links exist, it does nothing and returns True.
    ''' </summary>
    Private Function RelacionarAutomaticamenteSugeridos() As Boolean Implements IPlanoContaNegocioServico.RelacionarAutomaticamenteSugeridos

        Dim naturezaEventArgs As New NaturezaEventArgs

        Try

            If Not glfPlanoContaSiconfiDAO.ExisteRelacionamentoUsuario() Then
                If Not RelacionarAutomaticamenteNegocioESistema(naturezaEventArgs, True) Then
                    Return False
                End If

                Return DuplicarRelacionamentoVigenciaAnterior(True)

            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Refreshes glfPlanoContaVigencia for the stored date and origin and returns its mask. Unlike
    ''' ObterPlanoContaFormatado, a missing mask raises an exception here.
    ''' </summary>
    Private Function ObterPlanoContaMascara() As String
        Dim planoContaVigenciaServico As New PlanoContaVigenciaServico
        planoContaVigenciaServico.Inicializar(glfDataVigencia, glfOrigemPlanoConta)

        If Not planoContaVigenciaServico.ObterMascaraVigente(glfPlanoContaVigencia) Then
            Throw New Exception("PlanoContaSiconfiServico.ObterPlanoContaMascara - Não foi possível obter a máscara da natureza de despesa da Matriz de Saldos Contábeis.")
        End If

        ObterPlanoContaMascara = glfPlanoContaVigencia.Mascara

    End Function

    Public Function ObterDadosPlanoConta(parCodigoPlanoConta As String, ByRef parPlanoConta As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ObterDadosPlanoConta
        Return glfPlanoContaSiconfiDAO.ObterDadosPlanoConta(parCodigoPlanoConta, enuTipoBusca.Todas, parPlanoConta)
    End Function

    Public Function ObterDadosPlanoContaPorID(parIdPlanoConta As Integer, ByRef parPlanoConta As IPlanoContaNegocio) As Boolean Implements IPlanoContaNegocioServico.ObterDadosPlanoContaPorID
        Return glfPlanoContaSiconfiDAO.ObterDadosPlanoContaporID(parIdPlanoConta, enuTipoBusca.Todas, parPlanoConta)
    End Function

    Public Function ObterCodigoCCMSCPorID(parIdPlanoConta As Integer) As Integer Implements IPlanoContaNegocioServico.ObterCodigoCCMSCPorID

        ' Returns whatever integer the DAO gives for the MSC current-account code of the account
        ' id.
        ObterCodigoCCMSCPorID = glfPlanoContaSiconfiDAO.ObterCodigoCCMSCPorID(parIdPlanoConta)

    End Function

    Public Function SQLObterContasVinculadasPorCodigoMSC(parNivelContabilMSC As String) As String Implements IPlanoContaNegocioServico.SQLObterContasVinculadasPorCodigoMSC

        SQLObterContasVinculadasPorCodigoMSC = glfPlanoContaSiconfiDAO.SQLObterContasVinculadasPorCodigoMSC(parNivelContabilMSC)
    End Function

    ''' <summary>
    ''' For each MSC account, every system account in PlanoContaRelacionados is mapped to it in the
    ''' links dictionary, and every one in Relacionados_BaseOrigem in the suggestions dictionary.
    ''' Keys are Trim of the integer id, so 42 becomes "42". When a system account appears under
    ''' several MSC accounts, the first one in collection order is kept.
    ''' </summary>
    Private Sub subCriaDicionarioIdPlanoContaSistema(parPlanoContaNegocioCollection As Collection)

        'Cria coleção de IDs codigos de planoconta Pai e Filho para localizar mais rapidamente quando for necessário obter relacionado
        glfPlanoContaNegocioRelacionaDict = New Dictionary(Of String, IPlanoContaNegocio)
        glfPlanoContaNegocioSugeridosDict = New Dictionary(Of String, IPlanoContaNegocio)

        Dim planoContaSiconfi As IPlanoContaNegocio
        Dim planoContaSistema As IPlanoContaNegocio
        Dim planoContaSugerido As IPlanoContaNegocio

        For Each planoContaSiconfi In parPlanoContaNegocioCollection
            For Each planoContaSistema In planoContaSiconfi.PlanoContaRelacionados
                If Not glfPlanoContaNegocioRelacionaDict.ContainsKey(Trim(planoContaSistema.planoConta.idPlanoConta)) Then
                    glfPlanoContaNegocioRelacionaDict.Add(Trim(planoContaSistema.planoConta.idPlanoConta), planoContaSiconfi)
                End If
            Next

            For Each planoContaSugerido In planoContaSiconfi.Relacionados_BaseOrigem
                If Not glfPlanoContaNegocioSugeridosDict.ContainsKey(Trim(planoContaSugerido.planoConta.idPlanoConta)) Then
                    glfPlanoContaNegocioSugeridosDict.Add(Trim(planoContaSugerido.planoConta.idPlanoConta), planoContaSiconfi)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds the dictionaries from the given collection only when they are still Nothing;
    ''' otherwise the collection is ignored. The result is Nothing when the id has no link.
    ''' </summary>
    Public Function BuscaRelacionadoPorIdSistema(parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Collection) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.BuscaRelacionadoPorIdSistema

        If glfPlanoContaNegocioRelacionaDict Is Nothing Then
            subCriaDicionarioIdPlanoContaSistema(parPlanoContaNegocioCollection)
        End If

        If glfPlanoContaNegocioRelacionaDict.ContainsKey(Trim(parIdPlanoContaSistema)) Then
            BuscaRelacionadoPorIdSistema = glfPlanoContaNegocioRelacionaDict(Trim(parIdPlanoContaSistema))
        End If

    End Function


    ''' <summary>
    ''' Same lazy build as BuscaRelacionadoPorIdSistema. The result is Nothing when no suggestion
    ''' exists for the id.
    ''' </summary>
    Public Function BuscaSugeridoPorIdSistema(parIdPlanoContaSistema As Integer, ByRef parPlanoContaNegocioCollection As Collection) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.BuscaSugeridoPorIdSistema

        If glfPlanoContaNegocioSugeridosDict Is Nothing Then
            subCriaDicionarioIdPlanoContaSistema(parPlanoContaNegocioCollection)
        End If

        If glfPlanoContaNegocioSugeridosDict.ContainsKey(Trim(parIdPlanoContaSistema)) Then
            BuscaSugeridoPorIdSistema = glfPlanoContaNegocioSugeridosDict(Trim(parIdPlanoContaSistema))
        End If

    End Function

    ''' <summary>
    ''' Returns 1 when the MSC account's Relacionados_BaseOrigem holds the system account or any of
    ''' its ancestors, checked by trimmed-id key. It returns 2 when none match or the account has no
    ''' suggestions. The ancestor chain comes from the system-account service.
    ''' </summary>
    Public Function ObterTipoRelacionamento(parListaTodasContasSistema As Collection, parPlanoContaSistema As IPlanoContaNegocio, parPlanoContaNegocio As IPlanoContaNegocio) As Int16 Implements IPlanoContaNegocioServico.ObterTipoRelacionamento
        Dim planoContaSistemaPai As PlanoContaSistema
        Dim todasPlanoContaSistema As Collection

        If parPlanoContaNegocio.Relacionados_BaseOrigem.Count > 0 Then
            If parPlanoContaNegocio.Relacionados_BaseOrigem.Contains(Trim(parPlanoContaSistema.planoConta.idPlanoConta)) Then
                ObterTipoRelacionamento = 1
            Else
                todasPlanoContaSistema = glfPlanoContaSistemaServico.ObterHierarquiaPaiPlanoConta(parListaTodasContasSistema, parPlanoContaSistema)
                For Each planoContaSistemaPai In todasPlanoContaSistema
                    If parPlanoContaNegocio.Relacionados_BaseOrigem.Contains(Trim(planoContaSistemaPai.planoConta.idPlanoConta)) Then
                        ObterTipoRelacionamento = 1
                        Exit Function
                    End If
                Next
                ObterTipoRelacionamento = 2
            End If

        Else
            'Não possui sugestão de relacionamento
            ObterTipoRelacionamento = 2

        End If
    End Function

    ''' <summary>
    ''' Looks for a direct suggestion for the system account first. Failing that, it walks the
    ''' account's ancestors and takes the first ancestor's link (when parCarregaRelacionadoDoPai) or
    ''' suggestion that has a code and is EhUltimoNivel. The result is Nothing when nothing
    ''' qualifies.
    ''' </summary>
    Public Function ObterPlanoContaSugerido(paridPlanoContaSistema As Integer,
                                             parPlanoContaNegocioCollection As Collection,
                                             parPlanoContaSistemaCollection As Collection,
                                             parConsideraSomenteDetalhadas As Boolean,
                                             parCarregaRelacionadoDoPai As Boolean) As IPlanoContaNegocio Implements IPlanoContaNegocioServico.ObterPlanoContaSugerido

        Dim planoContaSistema, planoContaSistemaPai As PlanoContaSistema
        Dim planoContaSugerido As IPlanoContaNegocio
        Dim todasPlanoContaSistema As Collection

        planoContaSugerido = BuscaSugeridoPorIdSistema(paridPlanoContaSistema, parPlanoContaNegocioCollection)

        If planoContaSugerido?.planoConta.CodigoPlanoConta <> "" Then
            ObterPlanoContaSugerido = planoContaSugerido

        Else
            'Caso nao exista deve procurar um relacionado por par das Pais de uma conta do MSC a um pai de conta do Torravo caso elas tenham o mesmo codigo
            If parPlanoContaSistemaCollection.Contains(Trim(paridPlanoContaSistema)) Then

                ' parPlanoContaSistemaCollection is keyed by the trimmed id, the same key format
                ' the Contains test above uses.
                planoContaSistema = parPlanoContaSistemaCollection.Item(Trim(paridPlanoContaSistema))

                ' With non-short-circuit Or and And, this reduces to: no detailed-only
                ' restriction, or the account's origin is enuOCPDetalhada. Otherwise no ancestor
                ' search is made.
                If Not parConsideraSomenteDetalhadas Or (parConsideraSomenteDetalhadas And (planoContaSistema.planoConta.idOrigemConta = enuOrigemContaPlano.enuOCPDetalhada)) Then

                    'Obtem contas Pai para tentar criar o relacionamento
                    todasPlanoContaSistema = glfPlanoContaSistemaServico.ObterHierarquiaPaiPlanoConta(parPlanoContaSistemaCollection, planoContaSistema)

                    'Percorre as contas não relacionadas obtendo as hierarquias para tentar criar o relacionamento
                    For Each planoContaSistemaPai In todasPlanoContaSistema

                        ' Links are checked before suggestions, so an ancestor's actual pairing
                        ' takes priority when the flag is set.
                        If parCarregaRelacionadoDoPai Then
                            planoContaSugerido = BuscaRelacionadoPorIdSistema(planoContaSistemaPai.planoConta.idPlanoConta, parPlanoContaSistemaCollection)
                        End If

                        If planoContaSugerido Is Nothing Then
                            planoContaSugerido = BuscaSugeridoPorIdSistema(planoContaSistemaPai.planoConta.idPlanoConta, parPlanoContaNegocioCollection)
                        End If


                        If planoContaSugerido?.planoConta.CodigoPlanoConta <> "" Then
                            If planoContaSugerido?.planoConta.EhUltimoNivel Then
                                ObterPlanoContaSugerido = planoContaSugerido
                                Exit Function
                            End If
                        End If
                        ' Clearing the candidate keeps a rejected result from one ancestor from
                        ' blocking the Is Nothing test, and so the suggestion lookup, for the next
                        ' ancestor.
                        planoContaSugerido = Nothing

                        ' The walk stops after checking the first ancestor that is not detailed.
                        ' Ancestors above it are never considered.
                        If planoContaSistemaPai.planoConta.idOrigemConta <> enuOrigemContaPlano.enuOCPDetalhada Then
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Function

    Public Function ObterHierarquiaPaiPlanoConta(parListaTodasPlanoConta As Collection, parPlanoConta As IPlanoContaNegocio) As Collection Implements IPlanoContaNegocioServico.ObterHierarquiaPaiPlanoConta
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    ''' <summary>
    ''' Gives a system account the same MSC link as its parent. It loads the account's hierarchy,
    ''' finds the MSC account linked to the parent, and when that has a nonzero id, writes the link
    ''' for the child. It returns True without writing when the parent has no link. parMensagem is
    ''' set only when the write fails.
    ''' </summary>
    Private Function GravarRelacionamentoContaDesdobrada(paridPlanoContaSistema As Integer, parDtAlteracao As Date, ByRef parMensagem As String) As Boolean Implements IPlanoContaNegocioServico.GravarRelacionamentoContaDesdobrada
        Dim planoContaSistema, planoContaSistemaPai As IPlanoContaNegocio
        Dim planoContaSiconfi As IPlanoContaNegocio
        Dim planoContaHIerarquia As Dictionary(Of Integer, IPlanoContaNegocio)

        planoContaHIerarquia = New Dictionary(Of Integer, IPlanoContaNegocio)
        glfPlanoContaSistemaServico.ObterHierarquiaPlanoContaPorID(paridPlanoContaSistema, planoContaHIerarquia)

        ' The dictionary indexer raises KeyNotFoundException if the hierarchy does not contain the
        ' requested id.
        planoContaSistema = planoContaHIerarquia.Item(paridPlanoContaSistema)
        planoContaSistemaPai = planoContaSistema.PlanoContaPai

        'Somente atualiza se tiver um relacionamento do pai.
        planoContaSiconfi = New PlanoContaSiconfi
        Me.ObterPlanoContaPorIDSistema(planoContaSistemaPai.planoConta.idPlanoConta, planoContaSiconfi, parMensagem)
        planoContaSistemaPai = planoContaSistemaPai.PlanoContaPai

        If planoContaSiconfi?.planoConta.idPlanoConta <> 0 Then
            If Not GravarRelacionamentoComPlanoContaSistema(planoContaSiconfi, planoContaSistema) Then
                parMensagem = "Não foi possivel atualizar o relacionamento com o Plano de Contas do Siconfi (MSC)."
                GravarRelacionamentoContaDesdobrada = False
                Exit Function
            End If
        End If

        Return True
    End Function

    Public Function ValidarContaCorrenteTC(parIdPlanoContaSistema As Integer, parPlanoContaSistemaCollection As Collection, parCdContaCorrenteTC As Integer, ByRef parContasMensagem As String) As Boolean Implements IPlanoContaNegocioServico.ValidarContaCorrenteTC
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Private Function ObterPlanoContasSemPai(parPlanoContas As Collection) As Boolean Implements IPlanoContaNegocioServico.ObterPlanoContasSemPai
        Throw New Exception("PlanoContaSiconfiServico - Método não implementado.")
    End Function

    Public Function SQLObterJOIN_PlanoMSCVinculadoPorContaContabil(parCampoJoin As String) As String Implements IPlanoContaNegocioServico.SQLObterJOIN_PlanoMSCVinculadoPorContaContabil

        ' The caller's column name is passed through to the DAO, which builds the JOIN text
        ' against it.
        SQLObterJOIN_PlanoMSCVinculadoPorContaContabil = glfPlanoContaSiconfiDAO.SQLObterJOIN_PlanoMSCVinculadoPorContaContabil(parCampoJoin)
    End Function


    Public Function SQLObterRelacionamentosParaCopia(Optional parCampos As String = "") As String
        Return glfPlanoContaSiconfiDAO.SQLObterRelacionamentosParaCopia(parCampos)
    End Function

    ''' <summary>
    ''' Copies the previous vigency's links into the current one. It reads the copy recordset from
    ''' the DAO and writes each link through GravaRelacionamentoPlanoConta, which also updates the
    ''' occurrence rows. The container then writes only changed rows and rebuilds the encrypted
    ''' backup, as in RelacionarAutomaticamenteNegocioESistema.
    ''' </summary>
    Private Function DuplicarRelacionamentoVigenciaAnterior(parRelacionarTodasContas As Boolean) As Boolean Implements IPlanoContaNegocioServico.DuplicarRelacionamentoVigenciaAnterior

        Dim planoSiconfi As IPlanoContaNegocio
        Dim dictPlanoContaSiconfi As Dictionary(Of Integer, IPlanoContaNegocio)
        Dim dictPlanoContaMSC As Dictionary(Of Integer, IPlanoContaNegocio)
        Dim lngNumRegistros As DAORecordset
        Dim planoMSC As IPlanoContaNegocio
        Dim planoContaOcorrencia As New clsPlanoContaOcorrencia
        Dim containerAlterados As New clsContainer
        Dim ct As Integer
        Dim per As Int16

        Try

            'obtém as contas do Sistema
            dictPlanoContaSiconfi = New Dictionary(Of Integer, IPlanoContaNegocio)
            ' Despite its name, this dictionary holds system accounts keyed by id. It is filled
            ' from glfPlanoContaSistemaServico, while dictPlanoContaMSC holds this service's MSC
            ' accounts.
            If Not glfPlanoContaSistemaServico.ObterDicionarioTodosPlanoConta(dictPlanoContaSiconfi) Then
                DuplicarRelacionamentoVigenciaAnterior = False
                Exit Function
            End If

            dictPlanoContaMSC = New Dictionary(Of Integer, IPlanoContaNegocio)
            If Not ObterDicionarioTodosPlanoConta(dictPlanoContaMSC) Then
                Return False
            End If

            'Para cada relacionamento com uma conta Siconfi duplica um para o ano Filho
            If Not glfPlanoContaSiconfiDAO.ObterRelacionamentosParaCopia(lngNumRegistros) Then
                DuplicarRelacionamentoVigenciaAnterior = False
                Exit Function
            End If
            Dim contasMovimentadas As HashSet(Of Integer)
            If Not parRelacionarTodasContas Then
                ' As in the automatic linking, accounts in this set are skipped. With
                ' parRelacionarTodasContas True, the set is empty and every record is copied.
                contasMovimentadas = (New SaldoContaContabilServico).ObterContasContabeisMovimentadasMesBloqueado(glbExercicio)
            Else
                contasMovimentadas = New HashSet(Of Integer)

            End If
            Dim contaCorrenteTceDict As Dictionary(Of Integer, ContaCorrenteTce)

            Dim dadosPlanoContaOcorrencia As New clsContainerDB
            With dadosPlanoContaOcorrencia
                .Inicializar("PPAPlanoContaOcorrencia", enuBancoFinanceira.SoftFinancAD, TipoDM.TD_MANUTENCAO)
                .Servico = enumContainerDBServico.enuSelect
                .Selecionar("YEAR(dtAlteracao) = " & glbExercicio, "cdContaContabil")
                .Servico = enumContainerDBServico.enuUpdate
                .CamposChave = "idPlanoContaOcorrencia"
                .CamposUpdate = "cdIdentificadorMSC,idInversaoSaldoCorrente"
                .Data.AddField("Alterado", enuContainerDataType.enuCDTBoolean)

                Dim contasCorrentes = (New ContaCorrenteTceDAO(glbExercicio)).ObterTodasContasCorrentes()

                contaCorrenteTceDict = contasCorrentes.ToDictionary(Function(k) k.cdContaCorrenteTCE, Function(o) o)

                While Not lngNumRegistros.EOF

                    per = ct / dictPlanoContaSiconfi.Count * 100

                    ' Both lookups raise KeyNotFoundException when a record refers to an id
                    ' missing from its dictionary, which ends the run through the Catch.
                    planoSiconfi = dictPlanoContaSiconfi(lngNumRegistros("ID_PLANO_CONTA_TORRAVO").Value)
                    planoMSC = dictPlanoContaMSC(lngNumRegistros("ID_PLANO_CONTA_MSC").Value)

                    If Not contasMovimentadas.Contains(planoSiconfi.planoConta.idPlanoConta) Then
                        ' With "S", the MSC account is applied to every system account whose
                        ' CodigoPlanoContaSemZerosNaDireita starts with the record's value, the
                        ' record's own account included. Example: value "112" matches "112" and
                        ' "1121" through the Like pattern "112*". Otherwise only the recorded
                        ' account is relinked.
                        If lngNumRegistros("IND_REPLICA").Value = "S" Then
                            Dim planoSiConfiSuperior = dictPlanoContaSiconfi.Where(Function(a) a.Value.planoConta.CodigoPlanoContaSemZerosNaDireita Like planoSiconfi.planoConta.CodigoPlanoContaSemZerosNaDireita & "*")

                            For Each it In planoSiConfiSuperior
                                'Exclui relacionamento com contas do Torravo original ao MSC
                                GravaRelacionamentoPlanoConta(planoMSC, planoContaOcorrencia, dadosPlanoContaOcorrencia, contaCorrenteTceDict, it.Value)
                            Next
                        Else
                            'Exclui relacionamento com conta original do Torravo ao MSC
                            GravaRelacionamentoPlanoConta(planoMSC, planoContaOcorrencia, dadosPlanoContaOcorrencia, contaCorrenteTceDict, planoSiconfi)
                        End If
                    End If

                    ct = ct + 1
                    lngNumRegistros.MoveNext()
                End While

                ' remove os que não foram alterados, que ficaram sem o campo
                If .Data.FieldExists("Alterado") Then
                    ' Keeps only rows flagged Alterado='S' and removes the helper column before
                    ' the update.
                    containerAlterados.LoadFromContainer(.Data, "Alterado='S'", False)
                    .Data.LoadFromContainer(containerAlterados, "", False)
                    .Data.DeleteField("Alterado")
                End If
                ' Nothing is written when no row changed, and the backup structure is rebuilt only
                ' after a successful Executar.
                If (.Data.Count > 0) AndAlso .Executar Then
                    'criptografa a tabela atualizada
                    Dim cripto As New CriptoGlobal
                    cripto.Inicializar(enuCriptoTabela.CP_PPAPlanoContaOcorrencia)
                    cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(dadosPlanoContaOcorrencia)
                End If

            End With

            Return True
        Catch ex As Exception
            Throw New Exception("Number: " & Err.Number & " - Source: " & Err.Source & " - Description: " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Relinks one system account. It removes that account's current link through the
    ''' system-account service, writes the link to parPlanoContaSiconfi, and records the MSC
    ''' current-account code on the account's occurrence row in the shared container. Writing to the
    ''' database happens later, when the caller runs Executar on that container.
    ''' </summary>
    Private Sub GravaRelacionamentoPlanoConta(
         parPlanoContaSiconfi As IPlanoContaNegocio,
         parPlanoContaOcorrencia As clsPlanoContaOcorrencia,
         parDadosPlanoContaOcorrencia As clsContainerDB,
         parContaCorrenteTceDict As Dictionary(Of Integer, ContaCorrenteTce), parPlanoConta As IPlanoContaNegocio)

        glfPlanoContaSistemaServico.ExcluirRelacionamento(parPlanoConta)

        'Duplica relacionamento com nova conta
        GravarRelacionamentoComPlanoContaSistema(parPlanoContaSiconfi, parPlanoConta)

        ' Unlike the automatic linking, this call passes True as the last argument.
        parPlanoContaOcorrencia.subSetaContaCorrenteMSC(parDadosPlanoContaOcorrencia.Data, parPlanoConta.planoConta.idPlanoConta, parPlanoContaSiconfi.planoConta.cdContaCorrenteTC, True)

        ' The same condition as in the automatic linking decides whether the inversion permission
        ' is set from the current-account table.
        If Not fugUtilizaControleContaCorrente(False, False, True) Then
            parPlanoContaOcorrencia.subSetaPermiteInversaoSaldoCorrente(parDadosPlanoContaOcorrencia.Data, parPlanoConta.planoConta.idPlanoConta, parContaCorrenteTceDict)
        End If

    End Sub

End Class
