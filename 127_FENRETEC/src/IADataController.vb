' Configures the shared data-access controller for three modes: payroll (GP), bidding (LC) and
' accounting (CP). Each public Load method first stores its arguments in shared fields, then hands
' a Before callback to AdmDadosController.Load. That callback reads the stored INI path, decrypts
' the password and resolves server details from the DSN through ConfigByDsn. It then builds
' connection configurations that differ only in database and Id, and finally calls Load or the
' two-argument LoadLC to register entity/DAO pairs. The callbacks read shared fields, so two
' overlapping loads would see each other's path, company code or fiscal year.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.Domain
Imports System.IO

Imports FENRETEC.DadosFolhaPagamento
Imports FENRETEC.AdmissaoNomeacao

Public Class IADataController

    ''' <summary>
    ''' Fiscal year stored by LoadCP, appended to the derived CPE and CPI database names in
    ''' BeforeLoad.
    ''' </summary>
    Private Shared _anoContabil As Integer
    ''' <summary>
    ''' Company code stored by LoadGP and formatted to four digits to pick the INI key, so 7 becomes
    ''' "GP0007".
    ''' </summary>
    Private Shared _codigoEmpresa As Integer
    ''' <summary>
    ''' INI path read by every Before callback; each Load method assigns it before calling
    ''' AdmDadosController.Load, because the callback receives only the controller.
    ''' </summary>
    Private Shared _arquivoIni As String = ""
    ''' <summary>
    ''' Case-insensitive substring test on the file name only, not the directory: "C:\GP\odbc.ini"
    ''' gives "odbc.ini" and returns False. The tests can overlap, since "LCGP.ini" satisfies both
    ''' IsGP and IsLC.
    ''' </summary>
    Public Shared Function IsGP(ByVal caminhoIni As String) As Boolean
        Return System.IO.Path.GetFileName(caminhoIni).ToUpper.Contains("GP")
    End Function
    Public Shared Function IsLC(ByVal caminhoIni As String) As Boolean
        Return System.IO.Path.GetFileName(caminhoIni).ToUpper.Contains("LC")
    End Function
    ''' <summary>
    ''' Instance method that takes no path and reads the shared field, so it reflects whichever path
    ''' the most recent Load call stored.
    ''' </summary>
    Public Function IsCP() As Boolean
        Return System.IO.Path.GetFileName(_arquivoIni).ToUpper.Contains("CP")
    End Function
    Public Shared Function IsAR(ByVal caminhoIni As String) As Boolean
        Return System.IO.Path.GetFileName(caminhoIni).ToUpper.Contains("AR")
    End Function

    ''' <summary>
    ''' Exceptions from the callback, including a missing INI, are only written to the console, so
    ''' the caller gets no error and cannot assume the controller was configured.
    ''' </summary>
    Public Shared Sub LoadGP(ByVal paramArquivoIni As String, ByVal codigoEmpresa As Integer)
        _arquivoIni = paramArquivoIni
        _codigoEmpresa = codigoEmpresa
        Try
            Call AdmDadosController.Load(AddressOf BeforeLoadGP)
        Catch ex As Exception
            Console.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as LoadGP for bidding, but errors go to a message box, and the company code and
    ''' fiscal year are left untouched.
    ''' </summary>
    Friend Shared Sub LoadLC(ByVal pCaminhoIni As String)
        _arquivoIni = pCaminhoIni

        Try
            Call AdmDadosController.Load(AddressOf BeforeLoadLC)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Stores the fiscal year before loading because BeforeLoad derives database names from it;
    ''' failures are written to the console and not rethrown.
    ''' </summary>
    Public Shared Sub LoadCP(ByVal paramArquivoIni As String, ByVal anoContabil As Integer)

        _arquivoIni = paramArquivoIni
        _anoContabil = anoContabil
        Try
            Call AdmDadosController.Load(AddressOf BeforeLoad)
        Catch ex As Exception
            Console.WriteLine(Err.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Builds two configurations that share the DSN's host, instance, user and password: "GP"
    ''' points at the company database named by the GP key, and "GPG" at the database in the
    ''' DATABASE key.
    ''' </summary>
    Private Shared Sub BeforeLoadGP(ByVal controller As AdmDadosController)


        'Note: Monta o ConfigConnection a partir do ODBC.ini
        'Esta carregando as informações do Banco.

        If Not System.IO.File.Exists(_arquivoIni) Then
            ' Checked up front so the error names the exact path that was expected.
            Throw New Exception("Arquivo ini do GPJalbenia não encontrado.(" & _arquivoIni & ")")
        End If

        Dim ini As New IniFile(_arquivoIni)

        Dim dsn As String = ini.IniReadValue("ODBC", "DSN")
        Dim uid As String = ini.IniReadValue("ODBC", "UID")
        ' The stored password is decrypted with the user id as the second argument, so UID has to
        ' be read before PWD.
        Dim pwd As String = Encryption.Encryption.DecriptTorravoPassword(ini.IniReadValue("ODBC", "PWD"), uid)

        Dim databasePlanoGov As String = ini.IniReadValue("ODBC", "DATABASE")
        ' The key combines "GP" with the zero-padded company code, so company 12 reads key GP0012
        ' from the ODBC section.
        Dim databaseGP As String = ini.IniReadValue("ODBC", "GP" & _codigoEmpresa.ToString("0000"))

        ' Publishes the [Database] PATH value through the shared parameters class, where other
        ' code reads it.
        clsBO_ParametrosSistema.IniPath = ini.IniReadValue("Database", "PATH")

        'Note: Primeiro config com database GP
        Dim configGP As ConfigConnection = controller.ConfigByDsn(dsn, uid, pwd)
        ' Only the database is replaced; every other field is copied from what ConfigByDsn
        ' resolved.
        Dim configConnectionGP As New ConfigConnection
        configConnectionGP.Id = "GP"
        configConnectionGP.Host = configGP.Host
        configConnectionGP.Instance = configGP.Instance
        configConnectionGP.Database = databaseGP
        configConnectionGP.User = configGP.User
        configConnectionGP.Password = configGP.Password
        controller.AddConfigConnection(configConnectionGP)

        'Note: Segundo config com database do Plano de Governo
        Dim configConnectionGPG As New ConfigConnection
        configConnectionGPG.Id = "GPG"
        configConnectionGPG.Host = configGP.Host
        configConnectionGPG.Instance = configGP.Instance
        configConnectionGPG.Database = databasePlanoGov
        configConnectionGPG.User = configGP.User
        configConnectionGPG.Password = configGP.Password
        controller.AddConfigConnection(configConnectionGPG)

        ' Registration uses the plan database from the DATABASE key as DatabaseName, not the
        ' company-specific one.
        Load(controller, databasePlanoGov)

    End Sub


    ''' <summary>
    ''' Reads the ODBC32 section, not ODBC, and assigns a single main ConfigConnection with Id "LC"
    ''' instead of adding named ones.
    ''' </summary>
    Private Shared Sub BeforeLoadLC(ByVal controller As AdmDadosController)

        If Not System.IO.File.Exists(_arquivoIni) Then
            Throw New Exception("Arquivo ini do TORRAVO LC não encontrado.(" & _arquivoIni & ")")
        End If

        Dim ini As New IniFile(_arquivoIni)
        Dim dsn As String = ini.IniReadValue("ODBC32", "DSN")
        Dim uid As String = ini.IniReadValue("ODBC32", "UID")
        Dim pwd As String = Encryption.Encryption.DecriptTorravoPassword(ini.IniReadValue("ODBC32", "PWD"), uid)
        Dim databasePlanoGov As String = ini.IniReadValue("ODBC32", "DATABASE")

        Dim configPG As ConfigConnection = controller.ConfigByDsn(dsn, uid, pwd)

        Dim configConnection As New ConfigConnection
        configConnection.Id = "LC"
        configConnection.Host = configPG.Host
        configConnection.Instance = configPG.Instance
        configConnection.Database = databasePlanoGov
        configConnection.User = configPG.User
        configConnection.Password = configPG.Password
        controller.ConfigConnection = configConnection

        ' Resolves to the two-argument overload, which registers the bidding types; the
        ' one-argument LoadLC would restart the whole load.
        LoadLC(controller, databasePlanoGov)

    End Sub


    ''' <summary>
    ''' Builds the main configuration (no Id), then CPC on the same database, CPE and CPI for the
    ''' fiscal year, IACETIL, and PPA from a second INI. Unlike the other callbacks, it does not
    ''' check that the INI exists first.
    ''' </summary>
    Private Shared Sub BeforeLoad(ByVal controller As AdmDadosController)
        'Note: Monta o ConfigConnection a partir do ODBC.ini
        'Esta carregando as informações do Banco.
        Dim ini As New IniFile(_arquivoIni)
        Dim dsn As String = ini.IniReadValue("ODBC32", "DSN")
        Dim uid As String = ini.IniReadValue("ODBC32", "UID")
        Dim pwd As String = Encryption.Encryption.DecriptTorravoPassword(ini.IniReadValue("ODBC32", "PWD"), uid)
        Dim databasePlanoGov As String = ini.IniReadValue("ODBC32", "DATABASE")

        Dim configcp As ConfigConnection = controller.ConfigByDsn(dsn, uid, pwd)

        Dim configConnection As New ConfigConnection
        configConnection.Host = configcp.Host
        configConnection.Instance = configcp.Instance
        configConnection.Database = databasePlanoGov
        configConnection.User = configcp.User
        configConnection.Password = configcp.Password
        controller.ConfigConnection = configConnection

        Dim configConnectionCPC As New ConfigConnection
        configConnectionCPC.Id = "CPC"
        configConnectionCPC.Host = configcp.Host
        configConnectionCPC.Instance = configcp.Instance
        configConnectionCPC.Database = databasePlanoGov
        configConnectionCPC.User = configcp.User
        configConnectionCPC.Password = configcp.Password
        controller.AddConfigConnection(configConnectionCPC)

        Dim configConnectionCPE As New ConfigConnection
        configConnectionCPE.Id = "CPE"
        configConnectionCPE.Host = configcp.Host
        configConnectionCPE.Instance = configcp.Instance
        ' Drops the last character and appends the letter and year: database "ABCD" with year 7
        ' gives "ABCE7". An empty name makes Substring throw ArgumentOutOfRangeException.
        configConnectionCPE.Database = databasePlanoGov.Substring(0, databasePlanoGov.Length - 1) & "E" & _anoContabil
        configConnectionCPE.User = configcp.User
        configConnectionCPE.Password = configcp.Password
        controller.AddConfigConnection(configConnectionCPE)

        Dim configConnectionCPI As New ConfigConnection
        configConnectionCPI.Id = "CPI"
        configConnectionCPI.Host = configcp.Host
        configConnectionCPI.Instance = configcp.Instance
        ' Same derivation with "I": "ABCD" with year 7 gives "ABCI7".
        configConnectionCPI.Database = databasePlanoGov.Substring(0, databasePlanoGov.Length - 1) & "I" & _anoContabil
        configConnectionCPI.User = configcp.User
        configConnectionCPI.Password = configcp.Password
        controller.AddConfigConnection(configConnectionCPI)

        Dim configConnectiPPAcetil As New ConfigConnection
        configConnectiPPAcetil.Id = "IACETIL"
        configConnectiPPAcetil.Host = configcp.Host
        configConnectiPPAcetil.Instance = configcp.Instance
        ' Drops the last three characters: "ABCDEF" gives "ABCIACETIL". Names shorter than three
        ' characters make Substring throw.
        configConnectiPPAcetil.Database = databasePlanoGov.Substring(0, databasePlanoGov.Length - 3) & "IACETIL"
        configConnectiPPAcetil.User = configcp.User
        configConnectiPPAcetil.Password = configcp.Password
        controller.AddConfigConnection(configConnectiPPAcetil)

        ' paOdbc.ini must sit in the same folder as the main INI; otherwise the exception below
        ' ends the load, and LoadCP only logs it.
        If File.Exists(System.IO.Path.GetDirectoryName(_arquivoIni) & "\paOdbc.ini") Then
            ini = New IniFile(System.IO.Path.GetDirectoryName(_arquivoIni) & "\paOdbc.ini")

            ' Server details are resolved again only when the DSN differs. With the same DSN, the
            ' UID and PWD in paOdbc.ini are not read and the main connection's credentials are
            ' reused.
            If ini.IniReadValue("ODBC32", "DSN") <> dsn Then
                dsn = ini.IniReadValue("ODBC32", "DSN")
                uid = ini.IniReadValue("ODBC32", "UID")
                pwd = Encryption.Encryption.DecriptTorravoPassword(ini.IniReadValue("ODBC32", "PWD"), uid)
                configcp = controller.ConfigByDsn(dsn, uid, pwd)
            End If

            ' Overwrites the variable, so the Load call below receives the PPA database as
            ' DatabaseName, not the main CP database.
            databasePlanoGov = ini.IniReadValue("ODBC32", "DATABASE")
            Dim configConnectionPPA As New ConfigConnection
            configConnectionPPA.Id = "PPA"
            configConnectionPPA.Host = configcp.Host
            configConnectionPPA.Instance = configcp.Instance
            configConnectionPPA.Database = databasePlanoGov
            configConnectionPPA.User = configcp.User
            configConnectionPPA.Password = configcp.Password
            controller.AddConfigConnection(configConnectionPPA)

        Else
            Throw New Exception("Arquivo ini do Banco de dados do PPA não encontrado.")

        End If

        Load(controller, databasePlanoGov)
    End Sub

    ''' <summary>
    ''' Points the controller at this assembly, sets the database and registers each bidding entity
    ''' with its DAO. Unlike Load, it adds no schema.
    ''' </summary>
    Public Shared Sub LoadLC(ByVal controller As AdmDadosController, ByVal database As String)
        controller.AssemblyAdmDados = System.Reflection.Assembly.GetExecutingAssembly()

        controller.DatabaseName = database

        controller.Register(Of Publicidade2017, PublicidadeLicitacaoDAO)()
        controller.Register(Of ProcessoLicitatorio2017, ProcessoLicitatorioDAO)()
        controller.Register(Of ParticipanteLicitacao2017, ParticipanteLicitacaoDAO)()
        controller.Register(Of UnidadeGestoraLC, UnidadeGestoraLCDAO)()
        controller.Register(Of ProcessoLicitatorioFiltro, ProcessoLicitatorioFiltroDAO)()
        controller.Register(Of Cotacao2017, CotacaoDAO)()
        controller.Register(Of ConvidadoLicitacao2017, ConvidadoLicitacaoDAO)()
        controller.Register(Of ItemLicitacao2017, ItemLicitacaoDAO)()
        controller.Register(Of ArquivoTextoLC2017, ArquivoTextoLCDAO)()
        controller.Register(Of TextoJuridico2017, TextoJuridicoLCDAO)()
        controller.Register(Of ArquivoFisicoLC2017, ArquivoFisicoLCDAO)()
        controller.Register(Of SituacaoObraServicoEngenharia2017, SituacaoObraServicoEngenhariaLCDAO)()
        controller.Register(Of MedicaoContrato2017, MedicaoContratoDAO)()
        controller.Register(Of Contrato2017, ContratoLicitacaoDAO)()
        controller.Register(Of DadosWebServiceLC, DadosWebServiceDAO)()
        controller.Register(Of DadosWebServiceGeracaoLC, DadosWebServiceGeracaoDAO)()

    End Sub

    ''' <summary>
    ''' Shared by the GP and CP paths: it sets this assembly and the database, adds the "CP" schema,
    ''' then registers each payroll, admission, contracting and document entity with its DAO.
    ''' </summary>
    Public Shared Sub Load(ByVal controller As AdmDadosController, ByVal database As String)
        controller.AssemblyAdmDados = System.Reflection.Assembly.GetExecutingAssembly()

        controller.DatabaseName = database
        controller.Schemas.Add("CP")

        controller.Register(Of Dados, DadosDao)()
        controller.Register(Of UnidadeGestora, UnidadeGestoraDao)()
        controller.Register(Of GrupoUnidadeGestora, GrupoUnidadeGestoraDao)()
        controller.Register(Of ComponenteFolhaPagamento, ComponenteFolhaPagamentoDao)()
        controller.Register(Of Servidor, ServidorDao)()

        controller.Register(Of SituacaoServidorFolhaPagamento, SituacaoServidorFolhaPagamentoDao)()
        controller.Register(Of DadosFolhaPagamento.FolhaPagamento, DadosFolhaPagamentoDao)()
        controller.Register(Of ParametrosGP, ParametrosGPDao)()
        controller.Register(Of LotacaoUG, LotacaoUGDao)()

        controller.Register(Of EmpresaGP, EmpresaGPDao)()

        ' These calls omit the empty parentheses, which Visual Basic allows for a parameterless
        ' call, so they behave like the others.
        controller.Register(Of Especialidade, EspecialidadeDao)
        controller.Register(Of QuadroVagas, QuadroVagasDao)
        controller.Register(Of DesistenciaPosse, DesistenciaPosseDao)
        controller.Register(Of Concurso, ConcursoDao)
        controller.Register(Of ResultadoConcurso, ResultadoConcursoDao)

        'CONTRATACAO
        controller.Register(Of Contratacao.Contratacao, Contratacao.ContratacaoDAO)()

        '#Bug 51182 - ATOS ANTERIORES À IMPLANTAÇÃO NA FOLHA DE PAGAMENTO  
        controller.Register(Of Contratacao.MovimentoAtoLegal, Contratacao.MovimentoAtoLegalDAO)()
        controller.Register(Of Contratacao.MovimentoAtoLegalTabela, Contratacao.MovimentoAtoLegalTabelaDAO)()

        controller.Register(Of Contratacao.FichaFinanceiraHeader, Contratacao.FichaFinanceiraHeaderDAO)()
        controller.Register(Of Contratacao.EventoFuncional, Contratacao.EventoFuncionalDAO)()
        controller.Register(Of Contratacao.MovimentoFuncao, Contratacao.MovimentoFuncaoDAO)()
        controller.Register(Of Contratacao.MovimentoEscala, Contratacao.MovimentoEscalaDAO)()
        controller.Register(Of Contratacao.HistoricoEscala, Contratacao.HistoricoEscalaDAO)()

        'Controle documental
        controller.Register(Of TextoJuridico, TextoJuridicoDao)()
        controller.Register(Of ArquivoTexto, ArquivoTextoDao)()
        controller.Register(Of Publicidade, PublicidadeDao)()
        controller.Register(Of DadosVinculoPensionista, DadosVinculoPensionistaDao)()
        controller.Register(Of DadosVinculoInativo, DadosVinculoInativoDao)()
        controller.Register(Of DadosFuncionaisAgentePublicoAtivo, DadosFuncionaisAgentePublicoAtivoDao)()
        controller.Register(Of GPComum.TransferenciaFuncionario, GPComum.TransferenciaFuncionarioDAO)()

        'integração com controle documental
        controller.Register(Of ArquivoFisico, ArquivoFisicoDao)()

        'AFASTAMENTOS
        '#Bug 55320 - AFASTAMENTOS SUPERIO A QUANTIDADE PERMITIDA
        controller.Register(Of GPComum.DORVOLIXAfastamento, GPComum.DORVOLIXAfastamentoDAO)()

        'Admissão de Nomeação
        controller.Register(Of AdmissaoNomeacao.AdmissaoNomeacao, AdmissaoNomeacao.AdmissaoNomeacaoDAO)()

        controller.Register(Of GPComum.Cargo, GPComum.CargoDAO)()
        controller.Register(Of GPComum.EventoOcorrencia, GPComum.EventoOcorrenciaDAO)()
        controller.Register(Of GPComum.Lotacao, GPComum.LotacaoDAO)() '#Bug 55414 - ALTERAÇÃO VIGÊNCIA E REFERÊNCIA DE CARGOS NO GP
        controller.Register(Of GPComum.DORVOLIXCargos, GPComum.DORVOLIXCargosDAO)()

        'TRANFERENCIAS
        controller.Register(Of GPComum.TransferenciaFuncionario, GPComum.TransferenciaFuncionarioDAO)()

        'EXONERACOES
        controller.Register(Of AtualizacaoCargoFuncao, AtualizacaoCargoFuncaoDao)()

        'PAGDIFERENCA 
        controller.Register(Of GPComum.Escala, GPComum.EscalaDAO)()

        'Terceirização de Mão de Obra
        controller.Register(Of TerceirizacaoMaoObra.TerceirizacaoMaoObra, TerceirizacaoMaoObra.TerceirizacaoMaoObraDAO)()

        'Concurso

        controller.Register(Of GPComum.ClassificacaoConcurso, GPComum.ClassificacaoConcursoDAO)()

        'Obrigações - AFASTAMENTOS' #Bug 55320 - AFASTAMENTOS SUPERIO A QUANTIDADE PERMITIDA
        controller.Register(Of GPComum.DORVOLIXAfastamento, GPComum.DORVOLIXAfastamentoDAO)()

        'MovimentoBanco
        controller.Register(Of DadosBancarioCreditoProvento, DadosBancarioCreditoProventoDao)()

    End Sub

    ''' <summary>
    ''' Delegates to the controller's static UnLoad; the shared path, company code and fiscal year
    ''' here keep their values.
    ''' </summary>
    Public Shared Sub UnLoad()
        AdmDadosController.UnLoad()
    End Sub

End Class
