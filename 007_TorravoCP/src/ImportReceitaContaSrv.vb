' Imports and configures, for the exercise year held in glbExercicio, the accounting accounts
' linked to each revenue nature. Inicializar must run first: it loads every accounting account and
' every nature configuration. ImportarNatureza then picks configurations into
' listaConfiguracaoNatureza, and ImportarConta assigns accounts to them. That list is the shared
' state the later steps read. ExcluirNaturezasNaoImportadas deletes the standard natures left out
' of it, and GravarImportacao saves it and fills the client records of one or both bases.
Imports GARMETIX.Financeira.Utils

Public Class ImportReceitaContaSrv

    ''' <summary>
    ''' Set in Inicializar to the first day of the exercise year ("01/01/" joined with
    ''' glbExercicio), and reused when funPreencherRegistrosCliente starts its own service.
    ''' </summary>
    Private DataVigencia As Date

    Private srvConsultaContaContabil As ConsultaContaSrv
    Private srvConfigReceitaContaContabil As ConfigReceitaContaSrv

    Private listaNaturezas As Collection

    Private listaTodasContasContabeis As Collection
    ''' <summary>
    ''' Every configuration with all natures, loaded once in Inicializar; ImportarNatureza and
    ''' ExcluirNaturezasNaoImportadas search it.
    ''' </summary>
    Private listaConfiguracoes As Collection
    Private listaTiposContas As Collection
    ''' <summary>
    ''' Configurations picked by ImportarNatureza; this is what gets saved, and it decides which
    ''' natures count as imported.
    ''' </summary>
    Private listaConfiguracaoNatureza As Collection

    Private objConfigNatureza As ConfigReceitaConta
    Private objContaContabil As ContaContabil
    Private objItemConfig As ConfiguracaoItem

    ''' <summary>
    ''' When True, found configurations are not passed to ZerarContas, and only the origin base is
    ''' filled on save.
    ''' </summary>
    Private glfBaseOrigem As Boolean
    Private glfImportandoAtualizacaoInformacoes As Boolean

    ''' <summary>
    ''' Creates the lists and loads accounts and configurations, so it must be called before any
    ''' other public method.
    ''' </summary>
    Public Function Inicializar(ByVal parEhBaseOrigem As Boolean, ByVal parImportandoAtualizacaoInformacoes As Boolean) As Boolean

        listaConfiguracaoNatureza = New Collection
        listaTiposContas = New Collection
        listaConfiguracoes = New Collection
        listaNaturezas = New Collection

        srvConfigReceitaContaContabil = New ConfigReceitaContaSrv()
        srvConsultaContaContabil = New ConsultaContaSrv

        glfBaseOrigem = parEhBaseOrigem
        DataVigencia = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
        glfImportandoAtualizacaoInformacoes = parImportandoAtualizacaoInformacoes

        srvConsultaContaContabil.Inicializar()
        ' The base flag passed here is always True, whatever parEhBaseOrigem is.
        srvConfigReceitaContaContabil.Inicializar(DataVigencia, True, parImportandoAtualizacaoInformacoes)

        listaTodasContasContabeis = srvConsultaContaContabil.ObterTodas()

        listaConfiguracoes = srvConfigReceitaContaContabil.ObterTodasConfiguracoesComTodasNaturezas()

        Return True

    End Function

    ''' <summary>
    ''' Returns False when no loaded account has NivelContabil. Otherwise the item for TipoConta in
    ''' the given configuration receives the account and a fixed user code. The parameter hides the
    ''' field of the same name.
    ''' </summary>
    Public Function ImportarConta(ByVal objConfigNatureza As ConfigReceitaConta, ByVal NivelContabil As String, ByVal TipoConta As Int16) As Boolean

        objContaContabil = srvConsultaContaContabil.ObterObjetoContaContabilPorNivel(listaTodasContasContabeis, NivelContabil)

        If Not objContaContabil Is Nothing Then
            objItemConfig = srvConfigReceitaContaContabil.LocalizarContaNaLista(objConfigNatureza, TipoConta)
            objItemConfig.InformarContaContabil(objContaContabil)
            objItemConfig.Usuario = "0002000"
        Else
            Return False
        End If

        Return True

    End Function

    Public Function ExcluirNaturezasNaoImportadas(ByVal parMensagem As String) As Boolean

        Try

            Dim objConfig As ConfigReceitaConta
            Dim glfNatureza As String = ""
            Dim objDao As ConfigReceitaContaDAO
            Dim strDominio As String = ""

            For Each objConfig In listaConfiguracoes

                ' Only natures flagged NaturezaPadraoTCE are candidates for deletion.
                If objConfig.NaturezaReceita.Natureza.NaturezaPadraoTCE Then

                    glfNatureza = objConfig.NaturezaReceita.Natureza.CodigoNatureza
                    objConfigNatureza = srvConfigReceitaContaContabil.LocalizarConfiguracaoPorNatureza(listaConfiguracaoNatureza, glfNatureza)

                    If objConfigNatureza Is Nothing Then

                        ' Builds a comma-separated id list, e.g. ids 5 and 9 not imported give
                        ' "5,9".
                        If Trim(strDominio) <> "" Then strDominio = strDominio & ","
                        strDominio = strDominio & objConfig.NaturezaReceita.Natureza.idNatureza

                    End If

                End If

            Next

            ' The same list goes to two DAOs, initialised with True and then False, so both bases
            ' are covered; a failure in the first stops before the second.
            objDao = New ConfigReceitaContaDAO
            If Not objDao.Inicializar(VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio), True) Then Return False
            If Not objDao.ExcluirRegistrosNatureza(strDominio, True) Then Return False
            objDao = Nothing

            objDao = New ConfigReceitaContaDAO
            If Not objDao.Inicializar(VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio), False) Then Return False
            If Not objDao.ExcluirRegistrosNatureza(strDominio, True) Then Return False
            objDao = Nothing

            Return True

        Catch ex As Exception
            ' The exception is handed on to TratamentoExcecoes and reported as False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing when the code has no configuration or ZerarContas returns False.
    ''' </summary>
    Public Function ImportarNatureza(ByVal CodigoNatureza As String) As ConfigReceitaConta

        Dim glfMsgCritica As String = ""

        objConfigNatureza = srvConfigReceitaContaContabil.LocalizarConfiguracaoPorNatureza(listaConfiguracoes, CodigoNatureza)

        If objConfigNatureza Is Nothing Then
            Return Nothing
        End If

        If Not glfBaseOrigem Then
            If Not srvConfigReceitaContaContabil.ZerarContas(objConfigNatureza, glfMsgCritica) Then Return Nothing
        End If

        ' Collection.Add without a key accepts duplicates, so importing the same code twice adds
        ' it twice.
        listaConfiguracaoNatureza.Add(objConfigNatureza)

        Return objConfigNatureza

    End Function

    ''' <summary>
    ''' Saves the picked configurations, then fills the origin base (True), and also the other base
    ''' when not on origin; it stops at the first False.
    ''' </summary>
    Public Function GravarImportacao(ByVal parMensagem As String, ByVal parRelacionamentoPadrao As Boolean) As Boolean

        If Not srvConfigReceitaContaContabil.GravarConfiguracoes(listaConfiguracaoNatureza) Then Return False
        If Not funPreencherRegistrosCliente(listaConfiguracaoNatureza, True, parMensagem, parRelacionamentoPadrao) Then Return False
        If Not glfBaseOrigem Then
            If Not funPreencherRegistrosCliente(listaConfiguracaoNatureza, False, parMensagem, parRelacionamentoPadrao) Then Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' A fresh service is initialised for the requested base, so its configuration list is loaded
    ''' from that base before PreencherContasAutomaticamente matches it against the imported ones.
    ''' </summary>
    Private Function funPreencherRegistrosCliente(ByVal parListaConfiguracaoNatureza As Collection, ByVal parBaseOrigem As Boolean, ByVal parMensagem As String, ByVal parRelacionamentoPadrao As Boolean) As Boolean

        Dim srvReceitaConta As ConfigReceitaContaSrv
        Dim listaConfigSaida As Collection

        srvReceitaConta = New ConfigReceitaContaSrv
        If Not srvReceitaConta.Inicializar(DataVigencia, parBaseOrigem, glfImportandoAtualizacaoInformacoes) Then Return False

        listaConfigSaida = srvReceitaConta.ObterTodasConfiguracoesComTodasNaturezas()
        If Not srvReceitaConta.PreencherContasAutomaticamente(listaConfigSaida, parListaConfiguracaoNatureza, parMensagem, parRelacionamentoPadrao) Then Return False

        Return True

    End Function

End Class
