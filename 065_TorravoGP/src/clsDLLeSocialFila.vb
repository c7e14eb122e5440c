' Wraps the eSocial queue manager from an external library and handles startup of the link to the
' Extrator database. At startup, InicializaConexaoExtrator runs the steps in a fixed order: set
' the INI path, configure or ask the user to configure database access, open the queue
' connections, check version compatibility and then create the interop objects. Each step's result
' is kept in a read-only flag. Most status checks go through the shared eSocialFila object rather
' than this instance's fields. The remaining public methods pass straight through to the manager
' object, and many turn any exception into False.
Imports GP.DAO
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.LayoutsESocial
Imports GARMETIX.eSocial.Model
Imports GARMETIX.GP.AcessoDados.ConnFactory
Imports GARMETIX.GP.Utils
Imports GP.Global
Imports SULibrary
Imports VBLibrary.VB6Methods

Public Class clsDLLeSocialFila


    ''' <summary>
    ''' Raised only through ChamaNotifica, so callers outside the class can push status text to
    ''' whatever handles this event.
    ''' </summary>
    Public Event Notifica(parStatus As String)
    ''' <summary>
    ''' Created first in the constructor and created again in CarregarDLLsInterop. It stays Nothing
    ''' if the constructor's attempt fails. The wrappers below that have no Try then let the
    ''' resulting exception reach the caller.
    ''' </summary>
    Private eSocialFilaManagerDLL As GARMETIX.eSocial.eSocialFila.eSocialFilaManager
    ''' <summary>
    ''' Backing fields for the read-only status properties below. Only this class can set them,
    ''' through the private setters.
    ''' </summary>
    Private m_gpcetilIniConfigurado As Boolean
    Private m_acessoExtratorConfigurado As Boolean
    Private m_conexoesBDInicializadas As Boolean
    Private m_bTemCargaInicialS1000 As Boolean

    ''' <summary>
    ''' Set by InicializaConexaoExtrator from the result of CarregarDLLsInterop. It stays False
    ''' until that step runs.
    ''' </summary>
    Public Property DLLCarregada As Boolean

    Public Property GPCetilConfigurado As Boolean
        Get
            Return m_gpcetilIniConfigurado
        End Get
        Private Set(value As Boolean)
            m_gpcetilIniConfigurado = value
        End Set
    End Property

    Public Property AcessoExtratorConfigurado As Boolean
        Get
            Return m_acessoExtratorConfigurado
        End Get
        Private Set(value As Boolean)
            m_acessoExtratorConfigurado = value
        End Set
    End Property

    Public Property ConexoesBDInicializadas As Boolean
        Get
            Return m_conexoesBDInicializadas
        End Get
        Private Set(value As Boolean)
            m_conexoesBDInicializadas = value
        End Set
    End Property


    ''' <summary>
    ''' Of these layout holders, only SRemoverEmpregador is created in this class. The others stay
    ''' Nothing unless code outside sets them.
    ''' </summary>
    Public Property S1000 As clseSocialLayoutS1000
    Public Property S1005 As clseSocialLayoutS1005
    Public Property S1010 As clseSocialLayoutS1010
    Public Property S1020 As clseSocialLayoutS1020
    Public Property S1070 As clseSocialLayoutS1070
    Public Property S2200 As clseSocialLayoutS2200
    Public Property S2230 As clseSocialLayoutS2230
    Public Property S2299 As clseSocialLayoutS2299
    Public Property S2300 As clseSocialLayoutS2300
    Public Property S2399 As clseSocialLayoutS2399
    Public Property S3000 As clseSocialLayoutS3000
    Public Property S2231 As clseSocialLayoutS2231
    Public Property SRemoverEmpregador As clseSocialLayoutSRemoverEmpre
    ''' <summary>
    ''' Created in CarregarDLLsInterop. InsereDataPadraoAmbiente needs it, so it must be called only
    ''' after that method has succeeded.
    ''' </summary>
    Public Property ParametrosESocialExtrator As clsParametrosESocialExtrator


    ''' <summary>
    ''' Evaluated again on every read, with nothing cached. It asks whether the initial load of
    ''' event 1000 was sent. Company 0 means the current company in
    ''' eSocial_EnviadoCargaInicialEvento.
    ''' </summary>
    Public ReadOnly Property TemCargaInicialS1000 As Boolean
        Get
            Return eSocialFila.eSocial_EnviadoCargaInicialEvento(1000, 0)
        End Get
    End Property

    ''' <summary>
    ''' Any error while creating the manager is swallowed, so building the class never fails. Later
    ''' calls then rely on CarregarDLLsInterop to create it again.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Try
            eSocialFilaManagerDLL = New GARMETIX.eSocial.eSocialFila.eSocialFilaManager
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' ATENÇÃO Use esta funçao apenas no uminicio do controleesocial, pois isso faz com que a tela do atualizador do extrator apareça
    ''' quando esta função apresentar algum problema a conexao com o banco do extrator existe e está funcionando, logo caso em use essa
    ''' funçao novamente ele vai ficar mostrando a tela pro usuario atualizar o extrator
    ''' </summary>
    Public Function InicializaConexaoExtrator() As Boolean
        ' The function's return value starts as False. The one assignment at the end is the only
        ' way it can become True, so any early exit or failed step returns False.
        Dim ok As Boolean
        Dim validacaoCompatibilidadeOK As Boolean

        ' Does nothing and returns False when eSocial events are not enabled.
        If funHabilitaeSocial("Eventos", False) Then
            GPCetilConfigurado = ConfigurarGpCetilIniNaESocialFilaDLL()
            If Not GPCetilConfigurado Then
                supSMsgBox("Não foi possível configurar o arquivo GPCETIL.INI para o eSocial. Entre em contato com a central de atendimento.", vbCritical)
            Else


                ' Tries to configure access automatically first. The loop below only prompts the
                ' user while access is still invalid after that attempt.
                AcessoExtratorConfigurado = ConfigurarAcessoBancoExtratorNaESocialFilaDLL()
                If funHabilitaeSocial("Eventos", False) Then
                    ' Repeats until access is valid. Each "Yes" opens the Extrator setup and then
                    ' checks again.
                    Do Until eSocialFila.AcessoBancoExtratorConfiguradoCorretamente
                        ' When a company is in production, refusing to configure closes the
                        ' application. Under restricted production, refusing only leaves the loop
                        ' and the program carries on without generating events.
                        If eSocial_EmpresasEstaoNoAmbienteDeProducaoDoESocial() Then
                            If supFMsgBox("Já existe empresa configurada para PRODUÇÃO do eSocial e não existe uma configuração válida para o Extrator do eSocial." &
                             Environment.NewLine & "É necessário configurar o Extrator do eSocial para que os eventos sejam gerados e processados." & Environment.NewLine &
                             "Deseja configurar agora?", vbQuestion + vbYesNo, 0) = vbYes Then
                                AbrirExtrator(True, True)
                            Else
                                supSMsgBox("O programa será finalizado.", vbExclamation)
                                ApplicationExit6()
                                Exit Function
                            End If
                        Else
                            If supFMsgBox("Não existe uma configuração válida para o Extrator do eSocial." & Environment.NewLine &
                             "É necessário configurar o Extrator do eSocial para que os eventos sejam gerados e processados." & Environment.NewLine &
                             "Deseja configurar agora?", vbQuestion + vbYesNo, 0) = vbYes Then
                                AbrirExtrator(True, True)
                            Else
                                supSMsgBox("Você pode usar o GP normalmente pois ainda esta configurado como PRODUÇÃO RESTRITA, porém, nenhum evento será gerado para o eSocial.", vbExclamation)
                                Exit Do
                            End If
                        End If
                    Loop
                End If
                ' Read again because the user may have fixed the configuration inside the loop
                ' above.
                AcessoExtratorConfigurado = eSocialFila.AcessoBancoExtratorConfiguradoCorretamente()
                If AcessoExtratorConfigurado Then
                    'Configurando o NLOG que é usado no extrator para enviar logs de monitoramento
                    ConfigureNLog.Configure(ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString)

                    ' Executando o atualizador do extrator, caso exista
                    If IO.File.Exists(ObterCaminhoExecutavelAtualizadorExtrator()) Then
                        AbrirAtualizadorExtrator()
                    End If

                    ' Forces VersaoLayout to 2 in the Extrator database on every startup. This is
                    ' the same key and value that InsereDataPadraoAmbiente writes through the
                    ' parameters object.
                    GARMETIX.GP.AcessoDados.DatabaseUtils.DBUtils.ExecutarSQL.Execute(" UPDATE eSocial_Parametros_Extrator SET Valor = 2 WHERE Chave = 'VersaoLayout' ",
                                                                                     ConnectionFactory.ConexoesExtrator.BancoExtrator.ConnectionString)
                End If
                ' InicializaFila returns a list of criticisms. An empty list means success, so one
                ' or more entries marks the connections as not initialized.
                Dim resultBuscaConfiguracoes = eSocialFila.InicializaFila()
                ConexoesBDInicializadas = resultBuscaConfiguracoes.Count = 0

                If Not ConexoesBDInicializadas Then
                    supSMsgBox("Não foi possível inicializar as conexões do GP com a Fila do eSocial. Verifique as configurações do Extrator.", vbCritical)
                Else
                    ' The compatibility check only runs when the INI file and the Extrator access
                    ' are both valid. Otherwise this stays False, and the function returns False
                    ' even if everything else succeeded.
                    validacaoCompatibilidadeOK = False
                    If eSocialFila.ArquivoINIConfiguradoCorretamente And eSocialFila.AcessoBancoExtratorConfiguradoCorretamente Then
                        Call InstanciaProgressoCria("", 1, False, "Verificando compatibilidade de versões entre GP / Extrator e Comunicador ", "", "", "", False)
                        validacaoCompatibilidadeOK = ValidaCompatibilidadeVersoesExtratorEComunicador()
                        Call InstanciaProgressoDestroi()
                    End If

                    DLLCarregada = CarregarDLLsInterop()
                    If Not DLLCarregada Then
                        supSMsgBox("Foi encontrado um problema na sua instalação que irá impactar no envio das informações para o eSocial. " &
                                    "Verifique sua instalação ou entre em contato com a central de atendimento.", vbCritical)
                    Else
                        ' Example: INI configured, access valid, queue returned no criticisms and
                        ' versions compatible gives True. If any of those four is False, the
                        ' result is False.
                        InicializaConexaoExtrator = GPCetilConfigurado And AcessoExtratorConfigurado And ConexoesBDInicializadas And validacaoCompatibilidadeOK
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates the manager again and builds the interop objects. Any exception in any of the three
    ''' constructors returns False and leaves the earlier objects as they were.
    ''' </summary>
    Public Function CarregarDLLsInterop() As Boolean
        Try
            eSocialFilaManagerDLL = New GARMETIX.eSocial.eSocialFila.eSocialFilaManager()

            SRemoverEmpregador = New clseSocialLayoutSRemoverEmpre()
            ParametrosESocialExtrator = New clsParametrosESocialExtrator()

            Return True
        Catch ex As Exception
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Sets the INI path only when the shared queue object reports it is not already valid. It uses
    ''' the global glbCaminhoArquivoINI. If the path is already valid, it returns True without
    ''' changing anything.
    ''' </summary>
    Public Function ConfigurarGpCetilIniNaESocialFilaDLL() As Boolean
        Dim configurado As Boolean = False
        If Not eSocialFila.ArquivoINIConfiguradoCorretamente() Then
            configurado = eSocialFila.ConfigurarCaminhoINI(glbCaminhoArquivoINI)
        Else
            configurado = True
        End If

        Return configurado
    End Function

    ''' <summary>
    ''' Após esta função ser executada, geralmente a variável acessoBancoExtratorConfiguradoCorretamente fica com valor false, o que
    ''' vai ocorrer é que o Extrator verifica a propria configuração para acesso ao banco, que esta no arquivo .ini e aponta pro banco de dados
    ''' que ele sabe que contem o banco de dados do extrator. Blz tenta pegar daí então entre na funçao ConfigurarAcessoBancoExtratorNaESocialFilaDLL
    ''' que ela já cuida disso e vai fazer o metodo da ESocialFila Manager Dll funcionar.
    ''' </summary>
    Public Function ConfigurarAcessoBancoExtratorNaESocialFilaDLL() As Boolean
        ' A progress window is shown while the automatic attempt runs, and it is closed before the
        ' state is checked again.
        InstanciaProgressoCria("", 1, False, "Configurando acesso ao Extrator", "", "", "", False)

        If Not eSocialFila.AcessoBancoExtratorConfiguradoCorretamente() Then
            ' The Boolean returned here is ignored. Success is judged only by asking the shared
            ' queue object again afterwards.
            TentaConfigurarAcessoAoExtratorAutomaticamente()
        End If

        InstanciaProgressoDestroi()


        Return eSocialFila.AcessoBancoExtratorConfiguradoCorretamente
    End Function

    ''' <summary>
    ''' Chooses the connection data in this order. Saved data is used when it exists and the
    ''' connection test passes. Otherwise the data is worked out from the INI file. The data is
    ''' saved only if that database exists and a connection test passes. In every other case it
    ''' returns False and saves nothing.
    ''' </summary>
    Private Function TentaConfigurarAcessoAoExtratorAutomaticamente() As Boolean
        Dim configurado = False

        Dim conexaoBll As New clseSocialConexaoFilaBLL()
        Dim parâmetros As New ParametrosDLLeSocial

        If Not conexaoBll.PossuiDadosSalvos Then
            parâmetros = conexaoBll.DeduzirDadosAPartirDoINI()
        Else
            parâmetros = conexaoBll.ObterDadosConexao()

            If Not conexaoBll.TestarConexao(parâmetros) Then
                parâmetros = conexaoBll.DeduzirDadosAPartirDoINI()
            End If
        End If

        If conexaoBll.ExisteDatabaseExtrator(parâmetros) Then
            If conexaoBll.TestarConexao(parâmetros) Then
                configurado = conexaoBll.Salvar(parâmetros.ServidorBancoFila, parâmetros.NomeBancoFila, parâmetros.UsuarioBancoFila, parâmetros.SenhaBancoFila, True)
            End If
        End If

        Return configurado
    End Function

    Public Function MigrarTabelasDoGpgParaExtrator() As Boolean
        ' Returns True when no migration is needed. Otherwise it returns the result of running the
        ' migration.
        If Not eSocialFila.PrecisaMigrarTabelasDoGPParaExtrator Then
            Return True
        End If

        If eSocialFila.PrecisaMigrarTabelasDoGPParaExtrator Then
            Return eSocialFila.MigrarTabelasDoGPParaExtrator
        End If
    End Function



    ''' <summary>
    ''' Returns False unless the shared queue reports the INI configuration as done. In that case it
    ''' asks the initial-load object whether the event was already sent for the company. Example:
    ''' event 1000 with parCdEmpresa 0 checks glbCdEmpresa.
    ''' </summary>
    Function eSocial_EnviadoCargaInicialEvento(parEvento As EnumEvento, Optional parCdEmpresa As Int32 = 0) As Boolean

        Dim eSocialCargaInicial As New GARMETIX.eSocial.eSocialFila.EventoCargaInicial()
        Dim camposCriticas As New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        eSocial_EnviadoCargaInicialEvento = False

        ' Called before the company is resolved, with an empty criticisms list and the new
        ' initial-load object.
        Call Mensagens_eSocial_FalhaEnvio(camposCriticas, eSocialCargaInicial)

        If parCdEmpresa = 0 Then
            parCdEmpresa = glbCdEmpresa
        End If

        If eSocialCargaInicial IsNot Nothing Then
            If eSocialFila.GPCetilConfigurado Then
                eSocial_EnviadoCargaInicialEvento = eSocialCargaInicial.CargaInicialDoEventoJaFoiEnviada(parCdEmpresa, parEvento)
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds an error message from version checks and shows it once, as a single dialog. It
    ''' returns False only when a message exists and a company is in eSocial production. Under
    ''' restricted production the message is shown but the result stays True.
    ''' </summary>
    Public Function EhCompativelVersoesExtratorEComunicador() As Boolean
        Dim validador As New ValidacaoCompatibilidadeVersoes
        Dim retorna As Boolean
        Dim criticas As New List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Dim msgErro As String = ""
        Dim msgErroComunicador As String = ""

        Dim versaoGPEsperadaPeloExtrator As Long
        Dim versaoGPGravadaNaBaseDeDadosQuandoExecutouExtrator As Long
        Dim versaoExtratorGravadaNoBanco As Long
        Dim versaoGPEsperadaPeloComunicador As Long

        Dim versaoComunicadorInstalada As Integer
        Dim versaoExtratorInstalada As Long

        retorna = True

        ' When eSocial events are disabled, no version is read and the method returns True.
        If funHabilitaeSocial("Eventos", False) = 0 Then
            Return True
        End If

        msgErro = ""


        ' Installed versions are read only when both configurations are valid. Otherwise the
        ' Comunicador version is treated as 0.
        If (eSocialFila.AcessoExtratorConfigurado And eSocialFila.GPCetilConfigurado) Then
            versaoComunicadorInstalada = validador.ObtemVersaoComunicadorInstalada() 'Exemplo versaoComunicadorInstalada = 1
            versaoExtratorGravadaNoBanco = validador.ObterVersaoExtratorGravadaNoBanco() 'Exemplo versaoExtratorGravadaNoBanco = 522010000
        Else
            versaoComunicadorInstalada = 0
        End If

        ' Both GP e Extrator
        versaoGPEsperadaPeloExtrator = CLng(Replace("522.01.00.000", ".", ""))

        ' ONLY Extrator
        versaoExtratorInstalada = CLng((New GARMETIX.eSocial.eSocialFila.VersaoDLLeSocialFila).ObterVersao(True))
        ' Stays 0 when the Extrator executable is not found. Zero is below the expected value, so
        ' that case always produces the Extrator version message.
        versaoGPGravadaNaBaseDeDadosQuandoExecutouExtrator = 0
        Dim pathExecutavelExtrator As String = ObterCaminhoExecutavelExtrator()
        If IO.File.Exists(pathExecutavelExtrator) Then
            versaoGPGravadaNaBaseDeDadosQuandoExecutouExtrator = CLng(FileVersionInfo.GetVersionInfo(pathExecutavelExtrator).FileVersion)
        End If


        ' Both GP e Comunicador
        versaoGPEsperadaPeloComunicador = CLng(Replace("0", ".", ""))

        'ExtratorInstaladoNoServidor - GP
        If versaoExtratorInstalada < versaoGPEsperadaPeloExtrator Then
            ' The format mask puts the dots back for display. Example: 522010000 is shown as
            ' 522.01.00.000.
            msgErro = ("A versão da DLL do eSocial (" & Format6(versaoExtratorInstalada, "000\.00\.00\.000", 0, 0) & "), é menor que a versão esperada pelo TORRAVO GP (522.01.00.000), isso impacta no envio dos Eventos para o ambiente do eSocial. Atualize o Extrator.")
        End If

        'ExtratorNoBancoDeDados - GP
        If versaoGPGravadaNaBaseDeDadosQuandoExecutouExtrator < versaoGPEsperadaPeloExtrator Then
            msgErro = ("Versão do Extrator (" & Format6(versaoGPGravadaNaBaseDeDadosQuandoExecutouExtrator, "000\.00\.00\.000", 0, 0) & "), é menor que a versão esperada pelo TORRAVO GP (522.01.00.000), isso impacta no envio dos Eventos para o ambiente do eSocial. Atualize o Extrator.")
        End If

        'ComunicadorNecessarioNoGP - CargaInicial S1000 foi enviada - GP
        If eSocialFila.TemCargaInicialS1000 Then
            If versaoComunicadorInstalada < versaoGPEsperadaPeloComunicador Then
                msgErroComunicador = ("Versão do Comunicador (" & Format6(versaoComunicadorInstalada, "000", 0, 0) & "), é menor que a versão esperada pelo TORRAVO GP (" & Format6(versaoGPEsperadaPeloComunicador, "000", 0, 0) & "), isso impacta no envio dos Eventos para o ambiente do eSocial. Atualize a versão do Comunicador.")
                If Len6(msgErro) > 0 Then
                    msgErro = (msgErro & vbCrLf & vbCrLf & msgErroComunicador)
                Else
                    msgErro = msgErroComunicador
                End If
            End If
        End If

        If Len6(msgErro) > 0 Then
            ' Adds a header that depends on the environment. Only the production branch changes
            ' the return value.
            If eSocial_EmpresasEstaoNoAmbienteDeProducaoDoESocial() Then
                retorna = False
                msgErro = ("ATENÇÃO:" & vbCrLf &
                           "Cliente em ambiente de Produção do eSocial." & vbCrLf &
                           "Para continuar utilizando o sistema, as críticas abaixo devem ser solucionadas." & vbCrLf &
                           vbCrLf & msgErro)
            Else
                msgErro = ("ATENÇÃO:" & vbCrLf &
                           "Cliente em ambiente de Produção Restrita [Testes] do eSocial." & vbCrLf &
                           "Para continuar enviando os Eventos, as críticas abaixo devem ser solucionadas." & vbCrLf &
                           vbCrLf & msgErro)
            End If
            supSMsgBox(msgErro, vbCritical)

        End If
        Return retorna

    End Function

    ''' <summary>
    ''' Writes fixed parameter values through AdicionarOuAlterar, which adds or updates each key. It
    ''' needs ParametrosESocialExtrator, which is created in CarregarDLLsInterop.
    ''' </summary>
    Public Sub InsereDataPadraoAmbiente()
        ParametrosESocialExtrator.AdicionarOuAlterar("VersaoLayout", "2")
        ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioTabelas_Restrito", "10/01/2017")
        ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioNaoPeriodicos_Restrito", "01/03/2017")
        ParametrosESocialExtrator.AdicionarOuAlterar("DataInicioPeriodicos_Restrito", "01/05/2017")
    End Sub

    ''' <summary>
    ''' Has no Try. If the manager was never created, or it throws, the exception goes to the
    ''' caller. InicializaConexaoExtrator does not catch it.
    ''' </summary>
    Public Function InicializaFila() As List(Of GARMETIX.eSocial.Layouts.CamposCritica)
        Return eSocialFilaManagerDLL.InicializarConexoesComBanco()
    End Function

    ''' <summary>
    ''' Confere variaveis externas para ver se a camada de DAO já se encontra configurada
    ''' </summary>
    Public Function ConfiguradaCorretamente() As Boolean
        Try
            If eSocialFilaManagerDLL Is Nothing Then Return False
            If Not eSocialFila.ArquivoINIConfiguradoCorretamente Then Return False
            If Not eSocialFila.AcessoBancoExtratorConfiguradoCorretamente Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' These wrappers turn any exception from the manager, including one caused by its absence,
    ''' into False. A failure therefore looks the same as "not configured".
    ''' </summary>
    Public Function AcessoBancoExtratorConfiguradoCorretamente() As Boolean
        Try
            Return eSocialFilaManagerDLL.AcessoBancoExtratorConfiguradoCorretamente
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ConfigurarAcessoAoBancoExtrator(pServidorBanco As String, pNomeBanco As String, pUsuario As String, pSenha As String, pSenhaCriptografada As Boolean) As Boolean
        Try
            Return eSocialFilaManagerDLL.ConfigurarAcessoAoBancoExtrator(pServidorBanco, pNomeBanco, pUsuario, pSenha, pSenhaCriptografada)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ArquivoINIConfiguradoCorretamente() As Boolean
        Try
            Return eSocialFilaManagerDLL.ArquivoINIConfiguradoCorretamente
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ConfigurarCaminhoINI(pCaminhoINI As String) As Boolean
        Try
            Return eSocialFilaManagerDLL.ConfigurarCaminhoINI(pCaminhoINI)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The new instance is replaced at once by the manager's value. There is no Try, so errors
    ''' reach the caller.
    ''' </summary>
    Public Function ObterParametrosConexaoExtrator() As ParametrosDLLeSocial
        Dim parametrosDLL As New ParametrosDLLeSocial

        parametrosDLL = eSocialFilaManagerDLL.ObterParametrosConexaoExtrator
        Return parametrosDLL
    End Function

    ''' <summary>
    ''' Nome que o extrator encontra que terá o banco de dados na última versão do banco do extrator lançada.
    ''' </summary>
    ''' <returns>Nome do banco de dados do extrator (última versão)</returns>
    Public Function ObterNomePadraoBancoExtrator() As String
        ' Like the other wrappers without Try below, this passes the manager's result or exception
        ' straight to the caller.
        Return eSocialFilaManagerDLL.ObterNomePadraoBancoExtrator
    End Function

    Public Function TestarConexaoBancoExtrator(nomeServidor As String, nomeBanco As String, usuario As String, senha As String, senhaCriptografada As Boolean) As Boolean
        Try
            Return eSocialFilaManagerDLL.TestarConexaoBancoExtrator(nomeServidor, nomeBanco, usuario, senha, senhaCriptografada)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ObterVersaoLayoutAtual() As EnumVersaoLayout

        Return eSocialFilaManagerDLL.ObterVersaoLayoutAtual()
    End Function

    Public Function ObterServerNameDoDSN(pNomeDSN As String) As String
        Return eSocialFilaManagerDLL.GetServerNameFromDSN(pNomeDSN)
    End Function

    ''' <summary>
    ''' By default the password passed in is treated as one to be decrypted. Pass False to have it
    ''' used as given.
    ''' </summary>
    Public Function MontarConnectionString(servidor As String, nomeBanco As String, User As String, passwd As String, Optional descriptografarSenha As Boolean = True) As String
        Return eSocialFilaManagerDLL.MontarConnectionString(servidor, nomeBanco, User, passwd, descriptografarSenha)
    End Function


    Public Sub ChamaNotifica(parStatus As String)
        RaiseEvent Notifica(parStatus)
    End Sub

    ''' <summary>
    ''' Two ways to check for a database: by separate server, name, user and password, or by a full
    ''' connection string. The same pair exists for creating one.
    ''' </summary>
    Public Function ExisteDatabase(serverName As String, nomeBanco As String, usuario As String, senha As String) As Boolean
        Return eSocialFilaManagerDLL.ExisteDatabase(serverName, nomeBanco, usuario, senha)
    End Function

    Public Function ExisteDatabase2(connectionString As String) As Boolean
        Return eSocialFilaManagerDLL.ExisteDatabase2(connectionString)
    End Function

    Public Function CriaDatabase(serverName As String, nomeBanco As String, usuario As String, senha As String) As Boolean
        Return eSocialFilaManagerDLL.CriaDatabase(serverName, nomeBanco, usuario, senha)
    End Function

    Public Function CriaDatabase2(connectionString As String) As Boolean
        Return eSocialFilaManagerDLL.CriaDatabase2(connectionString)
    End Function
    Public Function MigrarTabelasDoGPParaExtrator() As Boolean
        Return eSocialFilaManagerDLL.MigrarTabelasDoGPParaExtrator
    End Function

    Public Function PrecisaMigrarTabelasDoGPParaExtrator() As Boolean
        Return eSocialFilaManagerDLL.PrecisaMigrarTabelasDoGPParaExtrator
    End Function

    Public Function DatasValidasAmbienteeSocialProducao() As Boolean
        Return eSocialFilaManagerDLL.DatasValidasAmbienteeSocialProducao
    End Function

    ''' <summary>
    ''' Counts queued records for the given registration type and number, as reported by the
    ''' manager.
    ''' </summary>
    Public Function QuantidadeRegistroNaFila(tpInsc As Integer, nrInsc As String) As Integer
        Return eSocialFilaManagerDLL.QuantidadeRegistroNaFila(tpInsc, nrInsc)
    End Function

    ''' <summary>
    ''' Construction only tries to create the manager. The interop objects and connections need
    ''' InicializaConexaoExtrator or CarregarDLLsInterop to be called afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Class_Initialize_VB6()
    End Sub


End Class
