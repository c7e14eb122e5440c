' Receives operation requests from a host through IComando2 as clsContainer objects, reads the
' Operacao field and routes each known key either to a thin wrapper over a lazily created
' clsPortalServidor or to one of three local employee routines. The local routines query the main
' GP database in glbDatabaseGP, or a per-company database opened by zzzAbreBancoEmpresa, which
' keeps opened connections in the shared glbBancoEmpresa array. Results and failures go back
' through the parRetorno container, with messages in the Erro field. The Boolean result is True
' for every forwarded call and reflects real checks only in the local routines. Several
' module-level globals are written here and read by library routines, so they must be set before
' the routine that consumes them runs.
Imports SULibrary.CetilInfra
Imports SULibrary.CetilDB
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The ProgId lets COM clients create this class by that name; the host drives it through the
''' IComando interfaces it implements.
''' </summary>
<System.Runtime.InteropServices.ProgId("CetilGP.GPComandos"), VB6Object("CetilGP.GPComandos")>
Public Class GPComandos
    Implements SULibrary.CetilInfra.IComando, SULibrary.CetilInfra.IComando2

    ''' <summary>
    ''' Name of the return-container field that carries error text; failure paths write their
    ''' message here, and the Catch in IComando2_Executa puts the exception text here too.
    ''' </summary>
    Private Const CAMPO_ERRO As String = "Erro"
    ''' <summary>
    ''' Field of the request container whose string value selects the operation in
    ''' IComando2_Executa.
    ''' </summary>
    Private Const CAMPO_OPERACAO As String = "Operacao"

    ''' <summary>
    ''' Backing field for PortalServidor; created on first use within a call and cleared at the end
    ''' of IComando2_Executa.
    ''' </summary>
    Private _portalServidor As clsPortalServidor

    ''' <summary>
    ''' Operation keys are compared with the string in the Operacao field by the Select Case in
    ''' IComando2_Executa. The values differ in prefix ("PS.", "PS_" or "PS.PS_"), so a client must
    ''' send the value exactly as written here, not one derived from the constant name.
    ''' </summary>
    Private Const PS_LICENCAS = "PS.LICENCAS"
    Private Const PS_NOME_CLIENTE = "PS.NOME_CLIENTE"
    Private Const PS_BUSCAR_PERGUNTAS = "PS.BUSCAR_PERGUNTAS"
    Private Const PS_VALIDAR_RESPOSTAS = "PS.VALIDAR_RESPOSTAS"
    Private Const PS_BUSCAR_INFO_INICIAL = "PS_BUSCAR_INFO_INICIAL"

    Private Const PS_LISTAR_CONTRACHEQUES = "PS.LISTAR_CONTRACHEQUES"
    Private Const PS_BUSCAR_CONTRACHEQUE = "PS.BUSCAR_CONTRACHEQUE"
    Private Const PS_LISTAR_ANOS_CONTRACHEQUE = "PS.LISTAR_ANOS_CONTRACHEQUE"
    Private Const PS_LISTAR_MESES_CONTRACHEQUE = "PS.LISTAR_MESES_CONTRACHEQUE"
    Private Const PS_LISTAR_CONTRATOS_ATIVOS_CONTRACHEQUE = "PS.LISTAR_CONTRATOS_ATIVOS_CONTRACHEQUE"
    Private Const PS_VALIDAR_CONTRACHEQUE = "PS.VALIDAR_CONTRACHEQUE"

    Private Const PS_AUTENTICAR_USUARIO = "PS.AUTENTICAR_USUARIO"

    Private Const PS_LISTAR_ANOS_COMPROVANTERENDIMENTO = "PS.LISTAR_ANOS_COMPROVANTERENDIMENTO"
    Private Const PS_LISTAR_CONTRATOS_ATIVOS_COMPROVANTERENDIMENTO = "PS.LISTAR_CONTRATOS_ATIVOS_COMPROVANTERENDIMENTO"
    Private Const PS_BUSCAR_COMPROVANTE_RENDIMENTOS = "PS.BUSCAR_COMPROVANTE_RENDIMENTOS"
    Private Const PS_BUSCAR_COMPROVANTE_RENDIMENTOS_XML = "PS.BUSCAR_COMPROVANTE_RENDIMENTOS_XML"

    Private Const PS_ESQUECEU_SENHA = "PS.ESQUECEU_SENHA"
    Private Const PS_BUSCAR_DADOS_EMAIL = "PS.BUSCAR_DADOS_EMAIL"
    Private Const PS_GRAVAR_DADOS_RECUPERACAO_ACESSO = "PS.GRAVAR_DADOS_RECUPERACAO_ACESSO"
    ''' <summary>
    ''' This value carries a doubled prefix, and clients must send it that way for the GUID check to
    ''' be dispatched.
    ''' </summary>
    Private Const PS_VALIDA_GUID = "PS.PS_VALIDA_GUID"
    Private Const VALIDA_PRIMEIRO_ACESSO = "VALIDA_PRIMEIRO_ACESSO"

    Private Const PS_GERA_LOGO_EMP = "PS.PS_GERA_LOGO_EMP"
    Private Const PS_VERSAO_SISTEMA = "PS.VERSAO_SISTEMA"

    Private Const PS_EXIBIR_TERMO_USO = "PS.EXIBIR_TERMO_USO"
    Private Const PS_ACEITAR_TERMO_USO = "PS.ACEITAR_TERMO_USO"

    Private Const PS_EXIBIR_AVISO_STATUS_CADASTRAL = "PS.EXIBIR_AVISO_STATUS_CADASTRAL"
    Private Const PS_ACEITAR_AVISO_STATUS_CADASTRAL = "PS.ACEITAR_AVISO_STATUS_CADASTRAL"

    Private Const PS_LISTAR_SECOES = "PS.LISTAR_SECOES"
    Private Const PS_LISTAR_CAMPOS = "PS.LISTAR_CAMPOS"
    Private Const PS_LISTAR_ESTADO_CIVIL = "PS.PS_LISTAR_ESTADO_CIVIL"
    Private Const PS_LISTAR_REGIME_CASAMENTO = "PS.LISTAR_REGIME_CASAMENTO"

    Private Const PS_CARREGAR_DADOS_PESSOA_ORIGINAL = "PS.CARREGAR_DADOS_PESSOA_ORIGINAL"

    Private Const PS_RETORNAR_CADASTRO = "PS.RETORNAR_CADASTRO"
    Private Const PS_CANCELAR_CADASTRO = "PS.CANCELAR_CADASTRO"
    Private Const PS_ENVIAR_CADASTRO = "PS.ENVIAR_CADASTRO"
    Private Const PS_ATUALIZAR_SENHA_INTERNAMENTE = "PS.ATUALIZAR_SENHA_INTERNAMENTE"
    Private Const CD_PESSOA = "CD_PESSOA"
    Private Const PS_BUSCAR_AD = "PS.BUSCAR_AD"

    Private Const PS_LISTAR_TIPO_LOGRADOURO = "PS.LISTAR_TIPO_LOGRADOURO"
    Private Const PS_LISTAR_TIPO_NACIONALIDADE = "PS.LISTAR_TIPO_NACIONALIDADE"
    Private Const PS_LISTAR_TIPO_VISTO = "PS_LISTAR_TIPO_VISTO"
    Private Const PS_LISTAR_GRAU_INSTRUCAO = "PS_LISTAR_GRAU_INSTRUCAO"
    Private Const PS_LISTAR_CURSOS = "PS_LISTAR_CURSOS"

    Private Const PS_LISTAR_CAMPOS_INVISIVEIS = "PS_LISTAR_CAMPOS_INVISIVEIS"

    ''' <summary>
    ''' The listing constant holds a search-style key; the dispatcher routes it to
    ''' PS_BUSCAR_EMPRESAS.
    ''' </summary>
    Private Const PS_LISTAR_EMPRESAS = "PS.BUSCAR_EMPRESAS"

    Private Const PS_BUSCAR_ANEXO = "PS.PS_BUSCAR_ANEXO"


    ''' <summary>
    ''' Lazily constructs the portal helper so every PS_ wrapper uses one shared instance during a
    ''' single Executa call; once the call clears the field, the next request builds a new instance.
    ''' </summary>
    Private ReadOnly Property PortalServidor As clsPortalServidor
        Get
            If (_portalServidor Is Nothing) Then
                _portalServidor = New clsPortalServidor()
            End If

            Return _portalServidor
        End Get
    End Property

    ''' <summary>
    ''' Returns True with parDataBase set to an open connection for company parEmpresa. It first
    ''' scans glbBancoEmpresa for a connection already opened for that company, then reads the
    ''' company's physical database name from RolEmpresas, builds an ODBC connection string from the
    ''' GP connection with the password recovered and Database replaced, and opens it. A successful
    ''' open is appended to glbBancoEmpresa. When the company has no row or a blank physical name,
    ''' no new connection is opened and parNmFisico stays empty.
    ''' </summary>
    Public Function zzzAbreBancoEmpresa(ByVal parEmpresa As Short, ByRef parDataBase As DAODatabase, Optional ByRef parNmFisico As String = "") As Boolean

        '---------------------------------------------------------------------------------------
        ' Procedure : zzzAbreBancoEmpresa
        ' Descrição : Retorna um banco de dados asociado a uma empresa.
        ' Parâmetros:   parEmpresa  - Código da Empresa.
        '               parDataBase - Retorno o Objeto Database da empresa.
        '               parNmFisico - Retorna o Nome Físico da base de dados.
        '---------------------------------------------------------------------------------------

        Dim sqEmpresa As Short
        Dim stConexao As String
        Dim vnSenha As String
        Dim Rst As DAORecordset
        Dim vnUsuario As String

        ' Both outputs start empty so a caller sees an empty physical name whenever the company
        ' row is missing or blank.
        stConexao = ""
        parNmFisico = ""

        'Verifica se a base em questão já está aberta
        For sqEmpresa = 1 To VB6ArrayMethods.UBound6(modGP.glbBancoEmpresa, 1)
            ' Each cache slot pairs a company code with its open database; a match hands back that
            ' same object, so callers share one connection per company.
            If glbBancoEmpresa(sqEmpresa).Empresa = parEmpresa Then
                parDataBase = glbBancoEmpresa(sqEmpresa).Banco
                zzzAbreBancoEmpresa = True
            End If
        Next

        'Lê os parametros de conexão
        If Not supCreateRecordset("SELECT nmFisicoDB From RolEmpresas (NOLOCK) Where cdEmpresa = " & parEmpresa, 512, Nothing, glbDatabaseGP, TipoRecordset.vbOpenSnapshot, glbPlataforma, Rst) Then
            'Define o nome físico da base
            vnUsuario = ""
            ' The enclosing block runs only when supCreateRecordset returns False, which this
            ' class treats as a successful query; EOF then means the company code is absent from
            ' RolEmpresas.
            If Not Rst.EOF Then
                ' A blank physical name is handled like a missing row: no connection is attempted
                ' and the result is left as the cache scan set it.
                If (Rst("nmFisicoDB").Value & "") <> "" Then
                    'Cria a string de conexão
                    stConexao = glbDatabaseGP.Connect
                    'Desencriptografa a Senha
                    vnSenha = supCriptografaXOR(supRetornaParametro(stConexao, "PWD", ""), supRetornaParametro(stConexao, "UID", ""))
                    ' The PWD from the GP connection string is passed through supCriptografaXOR
                    ' with the UID as the other argument, and its result replaces PWD; Database is
                    ' then pointed at the company's physical database, keeping every other setting
                    ' from glbDatabaseGP.
                    stConexao = supGravaParametro(stConexao, "PWD", vnSenha)
                    stConexao = supGravaParametro(stConexao, "Database", Rst("nmFisicoDB").Value)
                    parNmFisico = Rst("nmFisicoDB").Value
                    ' The outcome of this open becomes the return value, replacing any True set
                    ' earlier by the cache scan.
                    zzzAbreBancoEmpresa = supAbreBancoDadosODBC(stConexao, "ODBC", parDataBase)
                End If
            End If
            ' The recordset is closed on both the found and not-found paths before the cache is
            ' touched.
            Rst.Close()

            If zzzAbreBancoEmpresa Then
                ' Grows the cache by one slot while keeping existing entries, then fills the new
                ' last slot with this company and its connection.
                ReDim Preserve modGP.glbBancoEmpresa(0 To VB6ArrayMethods.UBound6(modGP.glbBancoEmpresa, 1) + 1)
                glbBancoEmpresa(VB6ArrayMethods.UBound6(modGP.glbBancoEmpresa, 1)).Empresa = parEmpresa
                glbBancoEmpresa(VB6ArrayMethods.UBound6(modGP.glbBancoEmpresa, 1)).Banco = parDataBase
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up the physical database name for a company in RolEmpresas on the GP database; returns
    ''' an empty string when the query fails or finds no row.
    ''' </summary>
    Public Function zzzBancoDadosNomeFisico(ByVal parCdEmpresa As Short) As String

        '---------------------------------------------------------------------------------------
        ' Procedure : zzzBancoDadosNomeFisico
        ' Descrição : Retorna o Nome Fisico do banco de dados referente ao Código da Empresa informado
        ' Parâmetros: parCdEmpresa - Código da Empresa.
        '---------------------------------------------------------------------------------------

        Dim vsSQL As String
        Dim Rst As DAORecordset

        vsSQL = "SELECT * FROM RolEmpresas where cdEmpresa = " & parCdEmpresa
        zzzBancoDadosNomeFisico = ""

        If Not supCreateRecordset(vsSQL, 0, Nothing, glbDatabaseGP, TipoRecordset.vbOpenSnapshot, glbPlataforma, Rst) Then
            If Not Rst.EOF Then
                zzzBancoDadosNomeFisico = Rst("nmFisicoDB").Value
            End If
            Rst.Close()
        End If

    End Function

    Private Function IComando_Executa(parMensagem As String) As String Implements SULibrary.CetilInfra.IComando.Executa
    End Function

    ''' <summary>
    ''' Reports version 1 of the command interface to the host.
    ''' </summary>
    Private ReadOnly Property IComando_Versao As Short Implements SULibrary.CetilInfra.IComando.Versao
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Routes operations. Both parameters arrive as Object and are used as clsContainer: parDados
    ''' supplies Operacao plus the operation's inputs, and parRetorno receives results and errors.
    ''' An unknown key writes an Erro message and returns False; an exception is caught, its
    ''' description written to Erro and logged, so the host gets False instead of an exception.
    ''' </summary>
    Private Function IComando2_Executa(parDados As Object, parRetorno As Object) As Boolean Implements IComando2.Executa
        Dim vsRetorno As clsContainer

        Try
            ' Makes the GP database the current ODBC database before any routine runs, for library
            ' code that reads glbDataBaseODBC.
            glbDataBaseODBC = glbDatabaseGP

            Log("Teste DLL")
            Log("IComando2_Executa - Inicio")

            Dim vsDados As clsContainer

            vsDados = parDados
            vsRetorno = parRetorno

            Log("IComando2_Executa - " & vsDados.Fields(CAMPO_OPERACAO).AsString)
            ' The connection string is logged with PWD overwritten by asterisks so the password
            ' does not reach the log.
            Log("Banco " & supGravaParametro(glbDatabaseGP.Connect, "PWD", "***"))

            ' Each branch stores its handler's result as the return value; the PS_ wrappers always
            ' yield True, while zzzConsultaFuncionario, zzzRetornaFuncionario and
            ' zzzFuncionarioAtivo can yield False.
            Select Case vsDados.Fields(CAMPO_OPERACAO).AsString
                ' PORTAL SERVIDOR ' 
                Case "ConsultaFuncionario" : IComando2_Executa = zzzConsultaFuncionario(vsDados, vsRetorno)
                Case "RetornaFuncionario" : IComando2_Executa = zzzRetornaFuncionario(vsDados, vsRetorno)
                Case "FuncionarioAtivo" : IComando2_Executa = zzzFuncionarioAtivo(vsDados, vsRetorno)
                Case PS_BUSCAR_PERGUNTAS : IComando2_Executa = PS_BuscarPerguntas(vsDados, vsRetorno)
                Case PS_VALIDAR_RESPOSTAS : IComando2_Executa = PS_ValidadarRepostasUsuario(vsDados, vsRetorno)
                Case PS_BUSCAR_CONTRACHEQUE : IComando2_Executa = PS_BuscarContraCheque(vsDados, vsRetorno)
                Case PS_LISTAR_CONTRACHEQUES : IComando2_Executa = PS_ListarContraCheques(vsDados, vsRetorno)
                Case PS_LISTAR_ANOS_CONTRACHEQUE : IComando2_Executa = PS_ListarAnosContracheque(vsDados, vsRetorno)
                Case PS_LISTAR_MESES_CONTRACHEQUE : IComando2_Executa = PS_ListarMesesContracheque(vsDados, vsRetorno)
                Case PS_LISTAR_CONTRATOS_ATIVOS_CONTRACHEQUE : IComando2_Executa = PS_ListarContratosAtivosContracheque(vsDados, vsRetorno)
                Case PS_VALIDAR_CONTRACHEQUE : IComando2_Executa = PS_ValidarContracheque(vsDados, vsRetorno)
                Case PS_AUTENTICAR_USUARIO : IComando2_Executa = PS_AutenticarUsuario(vsDados, vsRetorno)
                Case PS_LISTAR_ANOS_COMPROVANTERENDIMENTO : IComando2_Executa = PS_ListarAnosComprovanteRendimentos(vsDados, vsRetorno)
                Case PS_LISTAR_CONTRATOS_ATIVOS_COMPROVANTERENDIMENTO : IComando2_Executa = PS_ListarContratosAtivosComprovanteRendimentos(vsDados, vsRetorno)
                Case PS_BUSCAR_COMPROVANTE_RENDIMENTOS : IComando2_Executa = PS_BuscarComprovanteRendimentos(vsDados, vsRetorno)
                Case PS_BUSCAR_COMPROVANTE_RENDIMENTOS_XML : IComando2_Executa = PS_BuscarComprovanteRendimentosXML(vsDados, vsRetorno)
                Case PS_BUSCAR_DADOS_EMAIL : IComando2_Executa = PS_BuscarDadosEmail(vsDados, vsRetorno)
                Case PS_GRAVAR_DADOS_RECUPERACAO_ACESSO : IComando2_Executa = PS_GravaDadosRecupercaoSenha(vsDados)
                Case PS_LICENCAS : IComando2_Executa = PS_Licenca(vsDados, vsRetorno)
                Case PS_NOME_CLIENTE : IComando2_Executa = PS_NOMECLIENTE(vsDados, vsRetorno)
                Case PS_VALIDA_GUID : IComando2_Executa = PS_ValidaGUID(vsDados, vsRetorno)
                Case PS_GERA_LOGO_EMP : IComando2_Executa = PS_Gera_Logo(vsDados, vsRetorno)
                Case PS_VERSAO_SISTEMA : IComando2_Executa = PS_Versao_DLL(vsRetorno)
                'NOVOS
                Case PS_EXIBIR_TERMO_USO : IComando2_Executa = PS_EXIBIR_TERMOUSO(vsDados, vsRetorno)
                Case PS_ACEITAR_TERMO_USO : IComando2_Executa = PS_ACEITAR_TERMOUSO(vsDados, vsRetorno)
                Case PS_EXIBIR_AVISO_STATUS_CADASTRAL : IComando2_Executa = PS_EXIBIR_AVISO_STATUSCADASTRAL(vsDados, vsRetorno)
                Case PS_ACEITAR_AVISO_STATUS_CADASTRAL : IComando2_Executa = PS_ACEITAR_AVISO_STATUSCADASTRAL(vsDados, vsRetorno)
                Case PS_LISTAR_SECOES : IComando2_Executa = PS_LISTARSECOES(vsDados, vsRetorno)
                Case PS_LISTAR_CAMPOS : IComando2_Executa = PS_LISTARCAMPOS(vsDados, vsRetorno)
                Case PS_CARREGAR_DADOS_PESSOA_ORIGINAL : IComando2_Executa = PS_CARREGAR_DADOS_PESSOAORIGINAL(vsDados, vsRetorno)
                Case PS_RETORNAR_CADASTRO : IComando2_Executa = PS_RETORNARCADASTRO(vsDados, vsRetorno)
                Case PS_CANCELAR_CADASTRO : IComando2_Executa = PS_CANCELARCADASTRO(vsDados, vsRetorno)
                Case PS_ENVIAR_CADASTRO : IComando2_Executa = PS_ENVIARCADASTRO(vsDados, vsRetorno)
                Case PS_LISTAR_ESTADO_CIVIL : IComando2_Executa = PS_LISTAR_ESTADOCIVIL(vsDados, vsRetorno)
                Case PS_LISTAR_REGIME_CASAMENTO : IComando2_Executa = PS_LISTAR_REGIMECASAMENTO(vsDados, vsRetorno)
                Case PS_ATUALIZAR_SENHA_INTERNAMENTE : IComando2_Executa = PS_ATUALIZAR_SENHA_NAO_UTILIZAR_PORTAL(vsDados, vsRetorno)

                Case PS_BUSCAR_AD : IComando2_Executa = PS_BuscarAD(vsDados, vsRetorno)
                Case PS_LISTAR_TIPO_LOGRADOURO : IComando2_Executa = PS_BUSCAR_TIPO_LOGRADOURO(vsRetorno)
                Case PS_LISTAR_TIPO_NACIONALIDADE : IComando2_Executa = PS_BUSCAR_TIPO_NACIONALIDADE(vsRetorno)
                Case PS_LISTAR_TIPO_VISTO : IComando2_Executa = PS_BUSCAR_TIPO_VISTO(vsRetorno)
                Case PS_LISTAR_GRAU_INSTRUCAO : IComando2_Executa = PS_BUSCAR_GRAU_INSTRUCAO(vsDados, vsRetorno)
                Case PS_LISTAR_CURSOS : IComando2_Executa = PS_BUSCAR_CURSOS(vsDados, vsRetorno)

                Case PS_LISTAR_CAMPOS_INVISIVEIS : IComando2_Executa = PS_BUSCAR_CAMPOS_INVISIVEIS(vsDados, vsRetorno)

                Case PS_LISTAR_EMPRESAS : IComando2_Executa = PS_BUSCAR_EMPRESAS(vsDados, vsRetorno)
                Case PS_BUSCAR_ANEXO : IComando2_Executa = PS_DOWNLOAD_ANEXO(vsDados, vsRetorno)

                ' Without a match the return value stays False and the caller receives this text
                ' in Erro.
                Case Else
                    vsRetorno.Fields(CAMPO_ERRO).AsString = "Operação desconhecida."
            End Select

            Log("IComando2_Executa - Fim")
            ' Dropping the helper after each completed call means no state held in
            ' clsPortalServidor carries into the next request; when an exception jumps to the
            ' Catch this line is skipped, and the existing instance is reused by the next call.
            _portalServidor = Nothing

        Catch ex As Exception
            ' In a VB.NET Catch block Err reflects the caught exception, so its description
            ' becomes the Erro text returned to the host.
            vsRetorno.Fields(CAMPO_ERRO).AsString = Err.Description
            Log(Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' This and every PS_ wrapper below forwards its containers to the matching clsPortalServidor
    ''' method and returns True whatever happens inside, so the outcome has to be read from the
    ''' containers the helper fills; an exception from the helper propagates to the Catch in
    ''' IComando2_Executa.
    ''' </summary>
    Private Function PS_DOWNLOAD_ANEXO(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarAnexoSecao(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_EMPRESAS(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarEmpresas(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_CAMPOS_INVISIVEIS(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarCamposInvisiveis(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_CURSOS(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarCursos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_GRAU_INSTRUCAO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarTipoGrauInstrucao(parDados, parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Lookup lists that take no request input receive only the return container.
    ''' </summary>
    Private Function PS_BUSCAR_TIPO_VISTO(parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarTipoVisto(parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_TIPO_NACIONALIDADE(parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarTipoNacionalidade(parRetorno)
        Return True
    End Function

    Private Function PS_BUSCAR_TIPO_LOGRADOURO(parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarTipoLogradouro(parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Only the request container is handed to the helper; parRetorno is not passed on, so this
    ''' operation returns nothing beyond the True result.
    ''' </summary>
    Private Function PS_ATUALIZAR_SENHA_NAO_UTILIZAR_PORTAL(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.AtualizarSenhaInternamente(parDados)
        Return True
    End Function

    'novos'
    Private Function PS_EXIBIR_TERMOUSO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ExibirTermoUso(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ACEITAR_TERMOUSO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.AceitarTermoUso(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_EXIBIR_AVISO_STATUSCADASTRAL(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ExibirAvisoStatusCadastral(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ACEITAR_AVISO_STATUSCADASTRAL(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.AceitarAvisoStatusCadastral(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_LISTARSECOES(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarSecoes(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_LISTARCAMPOS(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarCampos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_CARREGAR_DADOS_PESSOAORIGINAL(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.CarregarDadosPessoaOriginal(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_RETORNARCADASTRO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.RetornarCadastro(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_CANCELARCADASTRO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.CancelarCadastro(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ENVIARCADASTRO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.EnviarCadastro(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_LISTAR_ESTADOCIVIL(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarEstadoCivil(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_LISTAR_REGIMECASAMENTO(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarRegimeCasamento(parDados, parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Declared without As Boolean, so it returns Object; the dispatcher converts the boxed True
    ''' when assigning it to its Boolean result.
    ''' </summary>
    Private Function PS_Versao_DLL(parRetorno As clsContainer)
        PortalServidor.BuscarVersaoDLL(parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Like PS_Versao_DLL, this returns Object, and the dispatcher converts the value when storing
    ''' it.
    ''' </summary>
    Private Function PS_Gera_Logo(parDados As clsContainer, parRetorno As clsContainer)
        PortalServidor.GeraLogoEmpresa(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_Licenca(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.Licencas(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_NOMECLIENTE(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.NomeCliente(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ValidaGUID(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.validaGUID(parDados, parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Takes only the request container, and the dispatcher passes no return container for this
    ''' operation; its result is Object, converted by the dispatcher.
    ''' </summary>
    Private Function PS_GravaDadosRecupercaoSenha(parDados As clsContainer)
        PortalServidor.GravaDadosEsqueceuSenha(parDados)
        Return True
    End Function

    Private Function PS_BuscarDadosEmail(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarDadosEmail(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_AutenticarUsuario(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.AutenticarUsuarioSenha(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ListarAnosComprovanteRendimentos(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarAnosComprovanteRendimentos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ListarContratosAtivosComprovanteRendimentos(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarContratosAtivosComprovanteRendimentos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BuscarComprovanteRendimentos(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarComprovanteRendimentos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BuscarComprovanteRendimentosXML(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarComprovanteRendimentosXML(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_BuscarContraCheque(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarContracheque(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ListarContraCheques(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarContracheques(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ListarAnosContracheque(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarAnosContraCheque(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ListarMesesContracheque(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarMesesContraCheque(parDados, parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Dispatched for the payslip contract list but calls the general ListarContratosAtivos method
    ''' of the helper.
    ''' </summary>
    Private Function PS_ListarContratosAtivosContracheque(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ListarContratosAtivos(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ValidarContracheque(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ValidarContracheque(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ValidadarRepostasUsuario(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.ValidarRepostaUsuario(parDados, parRetorno)
        Return True
    End Function

    ''' <summary>
    ''' Only parRetorno reaches the helper, so nothing in the request can influence which questions
    ''' are returned.
    ''' </summary>
    Private Function PS_BuscarPerguntas(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarPerguntasParaUsuario(parRetorno)
        Return True
    End Function

    Private Function PS_BuscarAD(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        PortalServidor.BuscarAD(parDados, parRetorno)
        Return True
    End Function

    Private Function PS_ValidarLogin(parDados As clsContainer, parRetorno As clsContainer) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Opens the library's lookup window over all employees, dismissed ones included, ordered by
    ''' name, and copies the chosen row into parRetorno. The glb globals set below configure that
    ''' window and must be assigned before supConsultaTabela2 runs. Returns True only when a row was
    ''' picked; otherwise Erro says none was selected.
    ''' </summary>
    Private Function zzzConsultaFuncionario(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean

        '---------------------------------------------------------------------------------------
        ' Procedure : zzzConsultaFuncionario
        ' Parâmetros: parDados   - Objeto contendo os dados para a consulta.
        '               parRetorno - Coleção de Fields que deve conter entre outros o CPF
        '               do funcionário selecionado.
        '---------------------------------------------------------------------------------------

        Dim vsSQL As String

        vsSQL = "SELECT cdEmpresa, cdMatricula, sqContrato, nmPessoa, dtRescisao, nrCPF, dsLocal"

        glbConnect = glbDatabaseGP.Connect
        glbTituloConsulta = "Funcionário"
        glbNomeTabela = ""
        ' Field list, headers and widths each hold seven space-separated entries in the same
        ' order; keep them in step when adding or removing a column.
        glbCampo = "[cdEmpresa] [cdMatricula] [sqContrato] @[nmPessoa] [dtRescisao] [nrCPF] [dsLocal]"
        glbNomeColunas = "[Empresa] [Matrícula] [Contrato] [Nome] [Rescisão] [CPF] [Local]"
        glbTamanhoColunas = "4 10 2 @30 10 11 20"
        ' Names the six values the lookup hands back, matching the order in which supRetiraRetorno
        ' yields them below.
        glbRetorno = "cdEmpresa cdMatricula sqContrato nmPessoa nrCPF dsLocal"

        vsSQL = vsSQL & " FROM EmpresaFuncionarioComDemitidos (NOLOCK)"
        vsSQL = vsSQL & " ORDER BY nmPessoa"

        'Cria a janela de consulta de título
        supConsultaTabela2("", vsSQL, 0, Nothing)

        ' A non-empty glbItemSelect means the user confirmed a row; each supRetiraRetorno call
        ' takes the next returned value, so the six assignments must keep the order of glbRetorno.
        If glbItemSelect <> "" Then
            'Retorna para o procedimento chamante os dados do registro selecionado
            parRetorno.Fields("cdEmpresa").AsInteger = supRetiraRetorno()
            parRetorno.Fields("cdMatricula").AsInteger = supRetiraRetorno()
            parRetorno.Fields("sqContrato").AsInteger = supRetiraRetorno()
            parRetorno.Fields("nmPessoa").AsString = supRetiraRetorno()
            ' The CPF is stored under nrCNPJCPF, the same field name zzzRetornaFuncionario
            ' produces through its SQL alias, so both operations return the CPF under one key.
            parRetorno.Fields("nrCNPJCPF").AsString = supRetiraRetorno()
            parRetorno.Fields("dsLocal").AsString = supRetiraRetorno()
            ' Clearing the selection keeps a later lookup from seeing this row as already chosen.
            glbItemSelect = VB6VariantMethods.Null6
            zzzConsultaFuncionario = True
        Else
            parRetorno.Fields(CAMPO_ERRO).AsString = "Nenhum registro selecionado."
        End If


    End Function

    ''' <summary>
    ''' Loads one employee, dismissed ones included, by company, registration and contract straight
    ''' into parRetorno. Returns True when the container holds entries after the load; otherwise
    ''' writes "Funcionário não encontrado" to Erro and returns False.
    ''' </summary>
    Private Function zzzRetornaFuncionario(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean

        '---------------------------------------------------------------------------------------
        ' Procedure : zzzRetornaFuncionario
        ' Parâmetros: parDados   - Objeto contendo os dados para a consulta.
        '               parRetorno - Coleção de Fields que deve conter entre outros o CPF
        '               do funcionário informado.
        '---------------------------------------------------------------------------------------

        Dim vsSQL As String

        vsSQL = "SELECT nmPessoa, nrCPF as nrCNPJCPF, cdEmpresa, cdMatricula, sqContrato, dsLocal"
        vsSQL = vsSQL & " FROM EmpresaFuncionarioComDemitidos (NOLOCK)"

        ' All three keys are needed to pin down a single contract row of the view.
        vsSQL = vsSQL & " WHERE cdEmpresa = " & parDados.Fields("cdEmpresa").AsInteger
        vsSQL = vsSQL & " AND cdMatricula = " & parDados.Fields("cdMatricula").AsInteger
        vsSQL = vsSQL & " AND sqContrato = " & parDados.Fields("sqContrato").AsInteger

        ' LoadFromSQL fills the return container from the query's columns on the GP database.
        parRetorno.LoadFromSQL(vsSQL, glbDatabaseGP, 0, False)

        If parRetorno.Count > 0 Then
            zzzRetornaFuncionario = True
        Else
            parRetorno.Fields(CAMPO_ERRO).AsString = "Funcionário não encontrado"
        End If

    End Function

    ''' <summary>
    ''' Decides whether an employee contract may use the portal by running three checks, in order,
    ''' on the company's own database: not dismissed as of today, not on a current leave that
    ''' counts, and not on a current vacation. The first failing check writes its message to Erro
    ''' and ends with False; True comes back only when the company database opens and all three
    ''' queries succeed without finding anything blocking.
    ''' </summary>
    Private Function zzzFuncionarioAtivo(ByVal parDados As clsContainer, ByVal parRetorno As clsContainer) As Boolean

        '---------------------------------------------------------------------------------------
        ' Procedure : zzzFuncionarioAtivo
        ' Descrição : Funcionário Ativo
        ' Parâmetros: parDados   - Objeto contendo os dados para a consulta.
        '               parRetorno - Coleção de Fields que deve conter as informações
        '               do funcionário.
        '---------------------------------------------------------------------------------------

        Dim vsSQL As String
        Dim cdMatricula As Integer
        Dim sqContrato As Integer
        Dim dtDemissao As String
        Dim dtAtual As String
        Dim ActiveGP As DAODatabase
        Dim Rst1 As DAORecordset
        Dim vbEmpresa As Short
        Dim stNmFisicoDB As String

        vbEmpresa = parDados.Fields("cdEmpresa").AsInteger
        ' The company database must open first; when it does not, the function returns False with
        ' no Erro message.
        If Not zzzAbreBancoEmpresa(vbEmpresa, ActiveGP, stNmFisicoDB) Then
            zzzFuncionarioAtivo = False
            Exit Function
        End If

        cdMatricula = parDados.Fields("cdMatricula").AsInteger
        sqContrato = parDados.Fields("sqContrato").AsInteger

        ' GETDATE() is fetched with the row so today comes from the database server, the same
        ' clock the later queries compare against.
        vsSQL = "SELECT cdMatricula, sqContrato, dtRescisao, GETDATE() AS DataAtual"
        vsSQL = vsSQL & " FROM Funcionario (NOLOCK)"
        vsSQL = vsSQL & " WHERE cdMatricula = " & cdMatricula
        vsSQL = vsSQL & " AND sqContrato = " & sqContrato

        If Not supCreateRecordset(vsSQL, 512, Nothing, ActiveGP, TipoRecordset.vbOpenSnapshot, glbPlataforma, Rst1) Then
            If Rst1.EOF Then
                Rst1.Close()
                parRetorno.Fields(CAMPO_ERRO).AsString = "Funcionário não encontrado."
                Exit Function
            Else
                ' A Null dtRescisao means no dismissal date, so the comparison is skipped.
                If Not supIsNull(Rst1("dtRescisao")) Then
                    ' Both dates become fixed-width YYYYMMDD strings, so string comparison follows
                    ' date order. A dismissal dated today gives two equal strings and already
                    ' counts as dismissed; one dated tomorrow sorts after today and passes.
                    dtDemissao = VB6Methods.Format6(Rst1("dtRescisao").Value, "YYYYMMDD", 0, 0)
                    dtAtual = VB6Methods.Format6(Rst1("dataAtual").Value, "YYYYMMDD", 0, 0)

                    If dtDemissao <= dtAtual Then
                        Rst1.Close()
                        parRetorno.Fields(CAMPO_ERRO).AsString = "O funcionário associado a este usuário encontra-se desligado." & Chr(13) & "Contate o administrador do sistema."
                        Exit Function
                    End If
                End If
            End If

            Rst1.Close()
        Else
            ' A failed query ends the function with False and no Erro text; the same holds for the
            ' next two queries.
            Exit Function
        End If

        ' Finds a leave of this contract covering today; a missing end date is replaced by a
        ' far-future value so an open-ended leave still matches.
        vsSQL = "SELECT HA.cdMatricula FROM HistoricoAfastamento HA (NOLOCK)"
        ' The left join matches a cession record on contract, reason and start date. The last
        ' condition keeps leaves with no such record and those whose cession has inPagamento <> 0,
        ' so only a matched cession with inPagamento = 0 lets the employee through.
        vsSQL = vsSQL & "    LEFT JOIN HISTORICOCEDENCIA HC (NOLOCK) ON HC.cdMatricula = HA.cdMatricula"
        vsSQL = vsSQL & "                                           AND HC.sqContrato = HA.sqContrato"
        vsSQL = vsSQL & "                                           AND HC.cdAfastamento = HA.cdMotivoAfastamento"
        vsSQL = vsSQL & "                                           AND HC.dtInicio = HA.dtInicioAfastamento"
        vsSQL = vsSQL & "   WHERE HA.cdMatricula = " & cdMatricula
        vsSQL = vsSQL & "     AND HA.sqContrato = " & sqContrato
        vsSQL = vsSQL & "     AND CONVERT(DATE, GETDATE()) BETWEEN HA.dtInicioAfastamento AND COALESCE(HA.dtFimAfastamento, '2999-12-31')"
        vsSQL = vsSQL & "     AND (HC.cdMatricula IS NULL OR HC.inPagamento <> 0)"

        If Not supCreateRecordset(vsSQL, 512, Nothing, ActiveGP, TipoRecordset.vbOpenSnapshot, glbPlataforma, Rst1) Then
            ' Any returned row means a blocking leave.
            If Rst1.EOF = False Then
                Rst1.Close()
                parRetorno.Fields(CAMPO_ERRO).AsString = "O funcionário associado a este usuário encontra-se afastado." & Chr(13) & "Contate o administrador do sistema."
                Exit Function
            End If

            Rst1.Close()
        Else
            Exit Function
        End If

        ' Looks for a vacation grant of this contract covering today with days granted and a type
        ' other than R.
        vsSQL = "SELECT cdMatricula FROM PeriodoConcessao (NOLOCK)"
        vsSQL = vsSQL & " WHERE cdMatricula = " & cdMatricula
        vsSQL = vsSQL & " AND sqContrato = " & sqContrato
        vsSQL = vsSQL & " AND     CONVERT(date,Getdate()) BETWEEN dtInicioConcessao AND COALESCE(dtFimConcessao, '2999-12-31')"
        ' Excludes the span from an interruption date to the grant's end. With no interruption the
        ' substitute start lies far in the future, so a grant covering today still blocks. If the
        ' grant was interrupted before today and ends after it, today falls inside the excluded
        ' span and the grant does not block.
        vsSQL = vsSQL & " AND NOT CONVERT(date,Getdate()) BETWEEN COALESCE(dtInterrupcao, '2999-12-31') AND COALESCE(dtFimConcessao, '2999-12-31')"
        vsSQL = vsSQL & " AND nrDiasFeriasConcedidas > 0"
        vsSQL = vsSQL & " AND inTipoConcessao <> 'R'"

        If Not supCreateRecordset(vsSQL, 512, Nothing, ActiveGP, TipoRecordset.vbOpenSnapshot, glbPlataforma, Rst1) Then
            If Rst1.EOF = False Then
                Rst1.Close()
                parRetorno.Fields(CAMPO_ERRO).AsString = "O funcionário associado a este usuário encontra-se em férias." & Chr(13) & "Contate o administrador do sistema."
                Exit Function
            End If

            Rst1.Close()

            ' Reached only after all three checks found nothing blocking; this is the sole path
            ' that returns True.
            zzzFuncionarioAtivo = True
        End If

    End Function


End Class
