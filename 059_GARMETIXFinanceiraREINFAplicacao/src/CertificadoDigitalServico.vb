' Manages stored digital certificates per management unit: loading, validating, saving and
' removing them, and using them to sign XML. Create, update and remove go through AutoMapper
' between view model and entity, then a shared DAO, a backup row and a log entry. A1 certificates
' are read from the stored .pfx bytes with the user's password. A3 certificates are picked from
' the current user's Windows certificate store. The DAO, factory, log service and cryptography
' service are Shared, so one instance's constructor or lazy initialization affects every instance.
' The stored password is XOR-encrypted on save and decrypted on read.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUCRYPTO
Imports System.Configuration
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml
Imports VBLibrary

Public Class CertificadoDigitalServico
    Implements ICertificadoDigitalServico, IDisposable

#Region "Atributos"
    ''' <summary>
    ''' Shared and replaced by every constructor call, so the most recently built instance decides
    ''' which data provider the log service uses.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    ''' <summary>
    ''' Created lazily by subInicializaCriptografia on first use and then kept for all instances.
    ''' </summary>
    Private Shared criptografiaServico As ICriptografiaServico

    ''' <summary>
    ''' Key for the XOR encryption of the password; AjustarInformacoes and Obter must use the same
    ''' value or stored passwords cannot be read back.
    ''' </summary>
    Private chaveCriptografia As String = "CHAVE_CRIPTOGRAFIA_AQUI"
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' Built once when the type initializes, from the default provider; the mock constructor swaps
    ''' it for all instances.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared certificadoDigitalDao As ICertificadoDigitalDao = factory.CertificadoDigitalDao
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Disposes the Shared DAO, which every other instance of this class also uses.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        certificadoDigitalDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' When dataProviderMock is True, sets a fixed logged-in user, reads the DataProviderMock app
    ''' setting from the executing assembly's config, and rebuilds the Shared factory and DAO from
    ''' it. Otherwise the Shared defaults built at type initialization stay in place.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}

            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)

            certificadoDigitalDao = factory.CertificadoDigitalDao
        End If

        ' AutoMapper maps must be registered before any Map call in the CRUD methods.
        AutoMapperConfig.InicializarAutoMapperCertificadoDigital()

        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub
#End Region

#Region "Funções Privadas"
    ''' <summary>
    ''' Builds the log record for the certificate form from the input system, creating UG, logged-in
    ''' user and today's date; parTarefa holds the text from MontarTarefaLog.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada),
                                       ParametrosSistema.UGCriacao, UsuarioLogadoSistema.Usuario.cdUsuario, enuFormulario.tpFor_CertificadoDigital, Date.Today,
                                       FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.tpFor_CertificadoDigital), parTarefa)
    End Function

    ''' <summary>
    ''' Produces the action text, such as " Ação: Remover, Usuário: 1 - Teste, UG: …", with the UG
    ''' code formatted through the 0000 mask.
    ''' </summary>
    Private Function MontarTarefaLog(parAcao As String, parCertificado As CertificadoDigitalViewModel) As String
        Return $" Ação: {parAcao}," &
               $" Usuário: {UsuarioLogadoSistema.Usuario.cdUsuario} - {UsuarioLogadoSistema.Usuario.nmUsuarioSistema}," &
               $" UG: {Format(parCertificado.CdUnidadeGestora.ToString(), "0000")}."
    End Function
#End Region

#Region "Implementacoes - Métodos Públicos ICrud"
    ''' <summary>
    ''' Loads the certificate for a UG and decrypts its password. For A1, also reads the .pfx bytes
    ''' so validity, inscriptions and the X509 object are filled in. A3 records come back without
    ''' file data.
    ''' </summary>
    Public Function Obter(parCdUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As CertificadoDigitalViewModel Implements ICertificadoDigitalServico.Obter
        Dim certificado = Mapper.Map(Of CertificadoDigital, CertificadoDigitalViewModel)(certificadoDigitalDao.Obter(parCdUnidadeGestora, parDataBasePPA))

        If certificado IsNot Nothing Then
            certificado.ArquivoSenha = supDescriptografaXOR(certificado.ArquivoSenha, chaveCriptografia)

            ' An A1 record whose file cannot be read returns Nothing instead of a partially filled
            ' view model.
            If certificado.ArquivoTipo = TipoCertificadoDigital.A1 AndAlso Not LerArquivo(certificado) Then
                Return Nothing
            End If
        End If

        Return certificado
    End Function

    ''' <summary>
    ''' The order matters. Validar needs the plain password in the view model to open the file.
    ''' AjustarInformacoes then encrypts the password on the entity copy and computes the hash. The
    ''' backup needs the row to exist already, so that a new record's Id can be looked up.
    ''' </summary>
    Public Function Adicionar(parCertificado As CertificadoDigitalViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements ICertificadoDigitalServico.Adicionar
        Dim certificadoDigital = Mapper.Map(Of CertificadoDigitalViewModel, CertificadoDigital)(parCertificado)

        'Validações gerais
        If Not certificadoDigital.EhValido() Then TratamentoExcecoes.sugRepassaMensagemExcecao(certificadoDigital.Erros)

        'Validações Específicas
        If Not Validar(parCertificado, parDataBaseMovto) Then Return False

        'Ajustar informações
        If Not AjustarInformacoes(certificadoDigital, parDataBasePPA) Then Return False

        'Validações de integridade
        If Not ValidarIntegridadeCadastro(parDataBasePPA, parDataBaseMovto) Then Return False

        ' Adding is attempted only after every check above has returned True.
        If Not certificadoDigitalDao.Adicionar(certificadoDigital, parDataBasePPA) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o certificado digital.")

        ' GravarTabelaBackup relies on criptografiaServico, which CalcularChaveHash (via
        ' AjustarInformacoes) has already initialized at this point.
        If Not GravarTabelaBackup(certificadoDigital, parDataBasePPA) Then Return False

        If Not logSistemaServico.Adicionar(GerarViewModelLog(MontarTarefaLog("Adicionar", parCertificado)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o LOG.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Follows the same sequence as Adicionar. The record keeps its nonzero Id, so
    ''' GravarTabelaBackup updates the backup row instead of inserting one.
    ''' </summary>
    Public Function Atualizar(parCertificado As CertificadoDigitalViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements ICertificadoDigitalServico.Atualizar
        Dim certificadoDigital = Mapper.Map(Of CertificadoDigitalViewModel, CertificadoDigital)(parCertificado)

        'Validações gerais
        If Not certificadoDigital.EhValido() Then TratamentoExcecoes.sugRepassaMensagemExcecao(certificadoDigital.Erros)

        'Validações Específicas
        If Not Validar(parCertificado, parDataBaseMovto) Then Return False

        'Ajustar informações
        If Not AjustarInformacoes(certificadoDigital, parDataBasePPA) Then Return False

        'Validações de integridade
        If Not ValidarIntegridadeCadastro(parDataBasePPA, parDataBaseMovto) Then Return False

        If Not certificadoDigitalDao.Atualizar(certificadoDigital, parDataBasePPA) Then TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o certificado digital.")

        If Not GravarTabelaBackup(certificadoDigital, parDataBasePPA) Then Return False

        If Not logSistemaServico.Adicionar(GerarViewModelLog(MontarTarefaLog("Alterar", parCertificado)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o LOG.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Removal needs no validation or hash, only the mapped entity's Id.
    ''' </summary>
    Public Function Remover(parCertificado As CertificadoDigitalViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements ICertificadoDigitalServico.Remover
        Dim certificadoDigital = Mapper.Map(Of CertificadoDigitalViewModel, CertificadoDigital)(parCertificado)

        ' The backup row is deleted first. Because OrElse short-circuits, a failed backup removal
        ' skips the main removal and goes straight to the error message.
        If Not certificadoDigitalDao.RemoverBackup(certificadoDigital.Id, parDataBasePPA) OrElse
           Not certificadoDigitalDao.Remover(certificadoDigital.Id, parDataBasePPA) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o certificado digital.")
        End If

        If Not logSistemaServico.Adicionar(GerarViewModelLog(MontarTarefaLog("Remover", parCertificado)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o LOG.")
        End If

        Return True
    End Function
#End Region

#Region "Implementação - Métodos Públicos ICertificadoDigitalServico"
    ''' <summary>
    ''' Reads a file in chunks of at most 16384 bytes through the VB6-style file API and returns the
    ''' bytes through parArquivoByte. Returns False when any step throws.
    ''' </summary>
    Public Function ImportarArquivo(parCaminhoArquivo As String, ByRef parArquivoByte As Byte()) As Boolean Implements ICertificadoDigitalServico.ImportarArquivo
        Dim arquivoByte As Byte() = Nothing

        Try

            Dim numeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(numeroArquivo, parCaminhoArquivo, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

            ' Chunk size is local and only ever shrinks, to fit the final remainder of the file.
            Dim TamanhoMaximoPacote = 16384 '16Kb
            Dim totalBytesLidos As Integer = CInt(VB6FileMethods.LOF6(numeroArquivo))
            ' FileSeek6 is 1-based, so the loop runs while the position is still within the file
            ' length; each FileGet6 moves the position forward.
            While VB6FileMethods.FileSeek6(numeroArquivo) <= totalBytesLidos
                'lê o arquivo em pacotes de 16K, para que o ambiente não fique travado quando o arquivo overoso for selecionado
                If totalBytesLidos - VB6FileMethods.FileSeek6(numeroArquivo) + 1 < TamanhoMaximoPacote Then
                    ' Remaining bytes are length − position + 1. For example, a 20000-byte file at
                    ' position 16385 leaves 3616 bytes, so the last chunk is 3616 bytes.
                    TamanhoMaximoPacote = totalBytesLidos - CInt(VB6FileMethods.FileSeek6(numeroArquivo)) + 1
                End If
                ' Each pass reallocates the array to the chunk size before reading into it from
                ' the current position.
                ReDim arquivoByte(TamanhoMaximoPacote - 1)
                VB6FileMethods.FileGet6(numeroArquivo, arquivoByte, VB6FileMethods.FileSeek6(numeroArquivo), False, False)
            End While
            VB6FileMethods.FileClose6(numeroArquivo)
            ' Hands back the array from the final read.
            parArquivoByte = arquivoByte
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível converter o arquivo.")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Fills the view model from the .pfx and then checks that the file's inscription matches the
    ''' grantee's or the UG's, depending on the grantee's inscription type.
    ''' </summary>
    Public Function ObterDadosArquivoA1(parCertificadoDigital As CertificadoDigitalViewModel, parDataBaseMovto As DAODatabase) As Boolean Implements ICertificadoDigitalServico.ObterDadosArquivoA1
        If Not LerArquivo(parCertificadoDigital) Then Return False

        'Verificação da a integridade da inscrição CPF/CNPJ
        If Not EhValidoCNPJ_CPF(parCertificadoDigital, parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao($"Inscrição (CPF/CNPJ) do responsável difere da inscrição do arquivo (Certificado Digital) selecionado.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Passing an empty serial number makes SelecionarCertificado open the selection dialog, not
    ''' search by serial.
    ''' </summary>
    Public Function SelecionarArquivoRepositorioLocal(parCertificado As CertificadoDigitalViewModel) As Boolean Implements ICertificadoDigitalServico.SelecionarArquivoRepositorioLocal
        If Not SelecionarCertificado("", parCertificado) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' For A3 records the stored data has no file, so the user is asked to choose the certificate
    ''' from the local store, and its X509 object is placed on the returned view model.
    ''' </summary>
    Public Function ObterCertificado(parCdUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As CertificadoDigitalViewModel Implements ICertificadoDigitalServico.ObterCertificado
        Dim certificado = Obter(parCdUnidadeGestora, parDataBasePPA)

        If certificado IsNot Nothing AndAlso certificado.ArquivoTipo = TipoCertificadoDigital.A3 Then
            Call SelecionarArquivoRepositorioLocal(certificado)
        End If

        Return certificado
    End Function

    ''' <summary>
    ''' Compares dates only and requires expiry strictly after today. A certificate expiring today
    ''' counts as expired.
    ''' </summary>
    Public Function EhPeriodoValido(parArquivoFimValidade As Date) As Boolean Implements ICertificadoDigitalServico.EhPeriodoValido
        Return parArquivoFimValidade.Date > Date.Now.Date
    End Function
#End Region

#Region "Validações"
    ''' <summary>
    ''' Checks the inscription found in the file against the one expected for the grantee type; any
    ''' other type fails.
    ''' </summary>
    Private Function EhValidoCNPJ_CPF(parCertificadoDigital As CertificadoDigitalViewModel, parDataBaseMovto As DAODatabase) As Boolean
        Select Case parCertificadoDigital.OutorgadoTipoInscricao
            Case TipoInscricaoOutorgado.CNPJ
                ' For CNPJ, the reference is the UG's own registered CNPJ, not the grantee's
                ' inscription.
                Dim cnpj = ObterCNPJ_UG(parCertificadoDigital.CdUnidadeGestora, parDataBaseMovto)

                Return parCertificadoDigital.ArquivoCNPJ.Equals(cnpj)
            Case TipoInscricaoOutorgado.CEI
                ' A CEI is padded to 14 digits and compared with the 14-digit run taken from the
                ' file.
                Dim CEI = VB6Methods.Format6(parCertificadoDigital.OutorgadoInscricao.ToString(), "00000000000000", 0, 0)

                Return parCertificadoDigital.ArquivoCNPJ.Equals(CEI)
            Case TipoInscricaoOutorgado.CPF
                Dim cpf = VB6Methods.Format6(parCertificadoDigital.OutorgadoInscricao.ToString(), "00000000000", 0, 0)

                ' Contains is used because the CPF run taken from the file is longer than the
                ' 11-digit CPF.
                Return parCertificadoDigital.ArquivoCPF.Contains(cpf)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Loads the UG through its own service and returns its CNPJ padded to 14 digits with the
    ''' 00000000000000 mask.
    ''' </summary>
    Private Function ObterCNPJ_UG(parCdUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As String
        Dim unidadeGestoraObtida = DirectCast(New UnidadeGestoraServico(False), IUnidadeGestoraServico).Obter(parCdUnidadeGestora, parDataBaseMovto, False, False)

        If unidadeGestoraObtida Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível importar o arquivo. Unidade Gestora não possui CNPJ cadastrado.")
        End If

        Return Format(unidadeGestoraObtida.nrCNPJ, "00000000000000")
    End Function

    ''' <summary>
    ''' For A1, reading the file first replaces ArquivoFimValidade with the file's expiry, so the
    ''' expiry check below uses the certificate's own date. For A3, it uses whatever date the view
    ''' model carries.
    ''' </summary>
    Private Function Validar(parCertificado As CertificadoDigitalViewModel, parDataBaseMovto As DAODatabase) As Boolean
        'Verificações de acordo com o tipo do Certificado Digital
        If parCertificado.ArquivoTipo = TipoCertificadoDigital.A1 AndAlso Not ObterDadosArquivoA1(parCertificado, parDataBaseMovto) Then
            Return False
        End If

        'Verificar se o certificado está vencido
        If Not EhPeriodoValido(parCertificado.ArquivoFimValidade) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao($"Não é permitido cadastrar um certificado vencido. {vbNewLine}" &
                                                         $"Data de vencimento: {parCertificado.ArquivoFimValidade.ToString("dd/MM/yyyy")}.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Works on the entity copy, so the caller's view model keeps the plain password.
    ''' </summary>
    Private Function AjustarInformacoes(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean
        ' A3 certificates live in the user's store, so no file bytes are stored for them.
        If parCertificado.ArquivoTipo = TipoCertificadoDigital.A3 Then
            parCertificado.Arquivo = Nothing
        End If

        parCertificado.ArquivoSenha = supCriptografaXOR(parCertificado.ArquivoSenha, chaveCriptografia)

        ' Unset validity dates (at or before 30 Dec 1899) and every A3 record get 1 Jan 2000. The
        ' string reads as the same date whether the culture parses day-first or month-first.
        If parCertificado.ArquivoInicioValidade <= #12/30/1899# OrElse parCertificado.ArquivoTipo = TipoCertificadoDigital.A3 Then
            parCertificado.ArquivoInicioValidade = "01/01/2000"
        End If

        If parCertificado.ArquivoFimValidade <= #12/30/1899# OrElse parCertificado.ArquivoTipo = TipoCertificadoDigital.A3 Then
            parCertificado.ArquivoFimValidade = "01/01/2000"
        End If

        ' The hash is taken last, so it covers the encrypted password and the normalized dates.
        parCertificado.DsHash = CalcularChaveHash(parCertificado, parDataBasePPA)

        Return True
    End Function

    ''' <summary>
    ''' Opens the .pfx bytes with the password and copies the name, validity, CNPJ/CPF digits,
    ''' thumbprint and the X509 object itself into the view model.
    ''' </summary>
    Private Function LerArquivo(parCertificadoDigital As CertificadoDigitalViewModel) As Boolean
        Dim certificado As X509Certificate2 = Nothing

        Try
            If parCertificadoDigital.Arquivo Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Importe um arquivo (.pfx) válido.")
            End If

            If String.IsNullOrWhiteSpace(parCertificadoDigital.ArquivoSenha) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Informe a senha do arquivo.")
            End If

            ' A wrong password surfaces here as a CryptographicException, which is reported as a
            ' password problem.
            certificado = New X509Certificate2(parCertificadoDigital.Arquivo, parCertificadoDigital.ArquivoSenha)
        Catch ex As CryptographicException
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível obter As informações do certificado. Verifique a senha informada.")
        End Try

        parCertificadoDigital.ArquivoNome = certificado.FriendlyName
        ' The date strings are formatted in the current culture and parsed back with CDate in the
        ' same culture.
        parCertificadoDigital.ArquivoInicioValidade = CDate(certificado.GetEffectiveDateString)
        parCertificadoDigital.ArquivoFimValidade = CDate(certificado.GetExpirationDateString)
        ' The same extension is scanned twice: once for the 14-digit CNPJ run, once for the CPF
        ' run.
        parCertificadoDigital.ArquivoCNPJ = ObterCNPJ_CPF_Arquivo(certificado, True)
        parCertificadoDigital.ArquivoCPF = ObterCNPJ_CPF_Arquivo(certificado, False)
        parCertificadoDigital.ArquivoHash = certificado.GetCertHashString()
        parCertificadoDigital.ArquivoX509 = certificado

        Return True
    End Function

    ''' <summary>
    ''' Extracts digit runs from the certificate extension and returns the first run of the
    ''' requested length, or an empty string when none matches.
    ''' </summary>
    Private Function ObterCNPJ_CPF_Arquivo(parCertificado As X509Certificate2, parEhCNPJ As Boolean) As String
        Dim listaObtidos As New List(Of String)
        Dim novoObtidoStringBuilder As AutoStringBuilder = ""
        Dim cnpjCPF As String = ""

        Dim txtExtensions = parCertificado.Extensions("2.5.29.17")

        Dim txt As String = Encoding.UTF8.GetString(txtExtensions.RawData)

        ' Any character outside ASCII 48–57 ends the current run of digits. For example,
        ' "ab1234x99" yields "1234" and "99".
        For Each ch In txt
            If Asc(ch) >= 48 AndAlso Asc(ch) <= 57 Then
                novoObtidoStringBuilder &= ch
            Else
                If Not String.IsNullOrWhiteSpace(novoObtidoStringBuilder) Then
                    listaObtidos.Add(novoObtidoStringBuilder)
                End If

                novoObtidoStringBuilder = ""
            End If
        Next

        ' CNPJ wants a run of exactly 14 digits; otherwise a run of 11 + 34 = 45 digits is taken.
        cnpjCPF = (From item In listaObtidos
                   Where item.Length = If(parEhCNPJ, 14, 11 + 34)).FirstOrDefault

        If cnpjCPF <> Nothing Then
            Return cnpjCPF
        End If

        Return ""
    End Function

    Private Function SelecionarCertificado(parCertificadoSerie As String, parCertificado As CertificadoDigitalViewModel) As Boolean
        ' Uses the current user's personal store; OpenExistingOnly avoids creating the store if it
        ' is missing.
        Dim armazenamento As New X509Store("MY", StoreLocation.CurrentUser)
        Dim certificados As X509Certificate2Collection

        armazenamento.Open(OpenFlags.OpenExistingOnly)
        ' Keeps only certificates valid right now whose key usage includes digital signature, so
        ' expired certificates are never offered.
        Dim certificadosFiltrados As X509Certificate2Collection = armazenamento.Certificates.Find(X509FindType.FindByTimeValid, Date.Now, True).Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, True)

        ' An empty serial shows the Windows selection dialog (single choice); otherwise the
        ' filtered set is searched by serial number.
        If parCertificadoSerie = "" Then
            certificados = X509Certificate2UI.SelectFromCollection(certificadosFiltrados, "Certificados Digitais", "Selecione o Certificado Digital para uso no aplicativo", X509SelectionFlag.SingleSelection)

            If certificados.Count = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Nenhum certificado digital foi selecionado ou o certificado selecionado está com problemas.")
            Else
                parCertificado.ArquivoX509 = certificados.Item(0)
            End If
        Else
            certificados = certificadosFiltrados.Find(X509FindType.FindBySerialNumber, parCertificadoSerie, True)

            If certificados.Count = 0 Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Certificado digital não encontrado.")
            Else
                parCertificado.ArquivoX509 = certificados.Item(0)
            End If
        End If

        armazenamento.Close()

        Return True
    End Function
#End Region

#Region "Criptografia"
    ''' <summary>
    ''' Initializes the Shared cryptography service once, for the certificate table, using the
    ''' database given on that first call; later calls reuse it whatever database they pass.
    ''' </summary>
    Private Sub subInicializaCriptografia(parDataBasePPA As DAODatabase)
        If criptografiaServico Is Nothing Then
            criptografiaServico = New CriptografiaServico(False)

            criptografiaServico.Inicializar(enuCriptoTabela.CertificadoDigital, parDataBasePPA)
        End If
    End Sub

    Private Function CalcularChaveHash(parParametro As CertificadoDigital, parDataBasePPA As DAODatabase) As String
        subInicializaCriptografia(parDataBasePPA)

        Return criptografiaServico.CalcularChaveHash(parParametro)
    End Function

    ''' <summary>
    ''' Asks the cryptography service to check stored data integrity and reports its message when
    ''' the check fails.
    ''' </summary>
    Public Function ValidarIntegridadeCadastro(parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements ICertificadoDigitalServico.ValidarIntegridadeCadastro
        Dim mensagemIntegridade As String = ""

        subInicializaCriptografia(parDataBasePPA)

        If Not criptografiaServico.ValidarIntegridade(False, parDataBaseMovto, mensagemIntegridade) Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagemIntegridade)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes an XML snapshot of the saved entity to the backup table, inserting it for a new
    ''' record and updating it otherwise.
    ''' </summary>
    Private Function GravarTabelaBackup(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean
        Dim certificadoDigitalBackup As New CertificadoDigitalBackup
        Dim ehNovoRegistro As Boolean = False

        'Se for novo registro, obtém o registro, para que o Id possa ser conhecido
        If parCertificado.Id = 0 Then
            ' Reloads by UG code to get the database-assigned Id; this only changes the local
            ' reference, not the caller's entity.
            parCertificado = certificadoDigitalDao.Obter(parCertificado.CdUnidadeGestora, parDataBasePPA)

            ehNovoRegistro = True
        End If

        'Grava tabela de Backup
        certificadoDigitalBackup.Id = parCertificado.Id

        ' Requires criptografiaServico to be initialized already, which CalcularChaveHash ensures
        ' in the calling flow.
        If Not criptografiaServico.CalcularXMLBackup(Of CertificadoDigital)(parCertificado, certificadoDigitalBackup.XML) Then
            Return False
        Else
            'Valida entidade
            If Not certificadoDigitalBackup.EhValido() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(certificadoDigitalBackup.Erros)
                Return False
            End If

            If ehNovoRegistro Then
                Return certificadoDigitalDao.AdicionarBackup(certificadoDigitalBackup, parDataBasePPA)
            Else
                Return certificadoDigitalDao.AtualizarBackup(certificadoDigitalBackup, parDataBasePPA)
            End If
        End If
    End Function
#End Region

#Region "Assinatura"
    ''' <summary>
    ''' Signs the element whose Id is parEventoID with an enveloped XML-DSig signature using
    ''' RSA-SHA256 and a SHA-256 digest. The signature is appended to the document root, and the
    ''' whole document is returned as text.
    ''' </summary>
    Public Function ObterAssinaturaXML(parCertificado As CertificadoDigitalViewModel, parDocumentoXML As XmlDocument, parEventoID As String) As String Implements ICertificadoDigitalServico.ObterAssinaturaXML
        ' Needs the .pfx bytes and the plain password, as Obter provides for A1. Exportable lets
        ' the private key be exported below.
        Dim arquivoX509 As New X509Certificate2(parCertificado.Arquivo, parCertificado.ArquivoSenha, X509KeyStorageFlags.Exportable)
        ' The "#" prefix makes the reference point to the element with that Id inside the same
        ' document.
        Dim referencia As New Reference("#" & parEventoID)
        ' The enveloped transform leaves the signature element out of its own digest; C14N then
        ' canonicalizes the content before hashing.
        referencia.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        referencia.AddTransform(New XmlDsigC14NTransform())
        referencia.DigestMethod = "http://www.w3.org/2001/04/xmlenc#sha256"

        Dim informacoes As KeyInfo = New KeyInfo()
        ' Embeds the signer's certificate so a verifier can find the public key.
        informacoes.AddClause(New KeyInfoX509Data(arquivoX509))

        Dim assinaturaXML As New SignedXml(parDocumentoXML)
        Dim chaveRSA As New RSACryptoServiceProvider()
        ' Copies the private key into a new RSACryptoServiceProvider through its XML form,
        ' including the private parameters, and uses that key for signing.
        chaveRSA.FromXmlString(arquivoX509.PrivateKey.ToXmlString(True))

        assinaturaXML.SigningKey = chaveRSA
        assinaturaXML.AddReference(referencia)
        assinaturaXML.KeyInfo = informacoes
        assinaturaXML.SignedInfo.SignatureMethod = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"

        assinaturaXML.ComputeSignature()

        Dim xmlDigitalSignature As XmlElement = assinaturaXML.GetXml()
        ' Modifies the caller's XmlDocument: the imported Signature element becomes the last child
        ' of the root.
        parDocumentoXML.DocumentElement.AppendChild(parDocumentoXML.ImportNode(xmlDigitalSignature, True))
        Return parDocumentoXML.OuterXml
    End Function
#End Region
End Class
