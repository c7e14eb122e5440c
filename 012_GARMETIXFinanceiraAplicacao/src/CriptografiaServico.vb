Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports System.Configuration
Imports System.Diagnostics
Imports Torravo.CP.Cripto
Imports VBLibrary

''' <summary>
''' Integrity checking for sensitive tables. Inicializar must run before CalcularChaveHash,
''' CalcularXMLBackup, ValidarIntegridade or the single-table count, because they all use
''' glfCriptoIntegridade.
''' </summary>
Public Class CriptografiaServico
    Implements ICriptografiaServico

    Private glfCriptoIntegridade As Torravo.CP.Cripto.Integridade
    ''' <summary>
    ''' Shared, and rebuilt by every constructor.
    ''' </summary>
    Private Shared shaTabelas As Dictionary(Of enuCriptoTabela, Type)

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Public ReadOnly Property IntegridadeDesabilitada As Boolean Implements ICriptografiaServico.IntegridadeDesabilitada
        Get
            ' Checking is off when the client licence flag is False or the fiscal year is before
            ' 2016. ValidarIntegridade and the database-name parsing both depend on this.
            Return (Not VariaveisGlobais.glbLicencaUsoCliente OrElse ParametrosSistema.Exercicio < 2016)
        End Get
    End Property

    Public ReadOnly Property ListaTabelas As Dictionary(Of enuCriptoTabela, Type) _
        Implements ICriptografiaServico.ListaTabelas
        Get
            Return shaTabelas
        End Get
    End Property


    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(Optional ByVal dataProviderMock As Boolean = False)

        'Apenas para uso de [teste de unidade do Mock]
        If dataProviderMock = True Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location()).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
        End If

        CriarListaTabelas()

    End Sub

    ''' <summary>
    ''' Libera os objetos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Cria dicionário de tabelas desse sistema que armazenam dados críticos e/ou sensíveis para validação de integridade
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CriarListaTabelas()

        ' To add a table, add an entry here. If its class needs constructor arguments, also add a
        ' Case in ObterObjetoCriadoPorEnum, because all other entries go through
        ' Activator.CreateInstance.
        shaTabelas = New Dictionary(Of enuCriptoTabela, Type) From {
            {enuCriptoTabela.Parametro, GetType(Torravo.CP.Cripto.Parametros)},
            {enuCriptoTabela.TMPDespesa, GetType(Torravo.CP.Cripto.Despesa)},
            {enuCriptoTabela.TMPReceita, GetType(Torravo.CP.Cripto.Receita)},
            {enuCriptoTabela.RegraValidacoes, GetType(Torravo.CP.Cripto.RegrasValidacoes)},
            {enuCriptoTabela.RegraValidacoesPeriodos, GetType(Torravo.CP.Cripto.RegrasValidacoesPeriodos)},
            {enuCriptoTabela.MovimentoBloqueado, GetType(Torravo.CP.Cripto.MovimentoBloqueado)},
            {enuCriptoTabela.PPAPlanoContaOcorrencia, GetType(Torravo.CP.Cripto.PPAPlanoContaOcorrencia)},
            {enuCriptoTabela.PPANatDespOcorrencia, GetType(Torravo.CP.Cripto.PPANatDespOcorrencia)},
            {enuCriptoTabela.PPANatRecOcorrencia, GetType(Torravo.CP.Cripto.PPANatRecOcorrencia)},
            {enuCriptoTabela.LiberacaoFuncionalidade, GetType(Torravo.CP.Cripto.LiberacaoFuncionalidade)},
            {enuCriptoTabela.ConfigNatReceitaContaCont, GetType(Torravo.CP.Cripto.ConfigNatReceitaContaCont)},
            {enuCriptoTabela.ParametrosAR, GetType(Torravo.CP.Cripto.ParametrosAR)},
            {enuCriptoTabela.FonteDestinacao, GetType(Torravo.CP.Cripto.FonteDestinacao)},
            {enuCriptoTabela.FonteDestinacaoRel, GetType(Torravo.CP.Cripto.FonteDestinacaoRel)},
            {enuCriptoTabela.FonteDestinacaoOcor, GetType(Torravo.CP.Cripto.FonteDestinacaoOcor)},
            {enuCriptoTabela.PPAPlanoConta, GetType(Torravo.CP.Cripto.PPAPlanoConta)},
            {enuCriptoTabela.PPANatDesp, GetType(Torravo.CP.Cripto.PPANatDesp)},
            {enuCriptoTabela.PPANatRec, GetType(Torravo.CP.Cripto.PPANatRec)},
            {enuCriptoTabela.NatDespSiconfi, GetType(Torravo.CP.Cripto.NatDespSiconfi)},
            {enuCriptoTabela.NatDespSiconfiOcor, GetType(Torravo.CP.Cripto.NatDespSiconfiOcor)},
            {enuCriptoTabela.NatDespSiconfiRel, GetType(Torravo.CP.Cripto.NatDespSiconfiRel)},
            {enuCriptoTabela.NatRecSiconfiRel, GetType(Torravo.CP.Cripto.NatRecSiconfiRel)},
            {enuCriptoTabela.PlanoContaSiconfi, GetType(Torravo.CP.Cripto.PlanoContaSiconfi)},
            {enuCriptoTabela.PlanoContaSiconfiOcor, GetType(Torravo.CP.Cripto.PlanoContaSiconfiOcor)},
            {enuCriptoTabela.PlanoContaSiconfiRel, GetType(Torravo.CP.Cripto.PlanoContaSiconfiRel)},
            {enuCriptoTabela.PPAFornecedor, GetType(Torravo.CP.Cripto.PPAFornecedor)},
            {enuCriptoTabela.PPAUnidadeGestora, GetType(Torravo.CP.Cripto.PPAUnidadeGestora)},
            {enuCriptoTabela.ParametrosIntegracaoLC, GetType(Torravo.CP.Cripto.ParametrosIntegracaoLC)},
            {enuCriptoTabela.ParametroIntegracaoContratos, GetType(Torravo.CP.Cripto.ParametroIntegracaoContratos)},
            {enuCriptoTabela.CertificadoDigital, GetType(Torravo.CP.Cripto.CertificadoDigital)}
        }

    End Sub

    ''' <summary>
    ''' Inicializar objeto de uma tabela do sistema para realizar controle de integridade
    ''' </summary>
    ''' <param name="parCriptoTabela">Enum da tabela que se deseja criar o objeto</param>
    ''' <param name="parDataBaseTabela">Banco de dados que contém a tabela</param>
    ''' <returns>Retorna True para sucesso</returns>
    ''' <remarks></remarks>
    Public Function Inicializar(ByVal parCriptoTabela As enuCriptoTabela,
                                ByVal parDataBaseTabela As DAODatabase) _
            As Boolean Implements ICriptografiaServico.Inicializar

        Try
            ' The field is assigned before Inicializa runs. If Inicializa fails, it still holds
            ' the new, uninitialized object.
            glfCriptoIntegridade = New Torravo.CP.Cripto.Integridade
            glfCriptoIntegridade.Inicializa(ObterObjetoCriadoPorEnum(parCriptoTabela), ObterNomeDoBancoPorConnectionString(parDataBaseTabela.Connect), VariaveisGlobais.glbChaveHash)

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Cria e retorna objeto concreto de CriptoTabela a partir do 
    ''' parâmetro enun que identifique a classe concreta
    ''' </summary>
    ''' <param name="parCriptoTabela">Enum da CriptoTabela que se deseja criar</param>
    ''' <returns>Retorna objeto concreto de CriptoTabela que se deseja criar</returns>
    ''' <remarks></remarks>
    Private Function ObterObjetoCriadoPorEnum(ByVal parCriptoTabela As enuCriptoTabela) _
            As ICriptoIntegridade

        Dim lTipoConcreto As Type = Nothing

        'obtem classe associada a Enum
        If Not shaTabelas.TryGetValue(parCriptoTabela, lTipoConcreto) Then
            ' If the table is missing and execution continues, lTipoConcreto stays Nothing for the
            ' Case Else branch.
            TratamentoExcecoes.sugRepassaMensagemExcecao("A tabela não existe no dicionário.")
        End If

        'instanciar objeto de acordo com classe
        Select Case parCriptoTabela
            ' These two classes take arguments: the fiscal year, and the creating UG code as a
            ' string.
            Case enuCriptoTabela.MovimentoBloqueado
                Return New Torravo.CP.Cripto.MovimentoBloqueado(ParametrosSistema.Exercicio)
            Case enuCriptoTabela.PPAFornecedor
                Return New Torravo.CP.Cripto.PPAFornecedor(CStr(ParametrosSistema.UGCriacao))
            Case Else
                Return Activator.CreateInstance(lTipoConcreto)
        End Select

    End Function

    ''' <summary>
    ''' Obter nome do banco de dados pela string de conexão
    ''' </summary>
    ''' <param name="parConnectionString">String de conexão do banco no formato .NET</param>
    ''' <returns>Retorna nome do banco</returns>
    ''' <remarks></remarks>
    Private Function ObterNomeDoBancoPorConnectionString(ByVal parConnectionString As String) _
        As String

        Try
            Dim lNomeBanco As String = ""
            Dim lSubString() As String
            Dim ls_I As Integer

            'quebra mnemonica de coneccao em partes e procura pela propriedade
            'Database
            lSubString = VB6Methods.Split6(parConnectionString, ";", -1, CompareMethod.Binary)

            ' Example: "Server=s; Database=Fin;User Id=u" becomes "DATABASE=FIN" after trim and
            ' upper-case, which yields "FIN". The name always comes back in upper case, and if
            ' more than one part matches, the last one wins.
            For ls_I = 0 To VB6ArrayMethods.UBound6(lSubString, 1)
                Dim lsTrim As String
                lsTrim = Trim(UCase(lSubString(ls_I)))
                ' The part must start with "DATABASE=". "Database = Fin" does not match, because
                ' of the space before "=".
                If InStr(1, lsTrim, "DATABASE=") = 1 Then
                    'linha do data source
                    lNomeBanco = Trim(Replace(lsTrim, "DATABASE=", "", , , vbBinaryCompare))
                End If
            Next ls_I

            'se nao encontrar o nome do banco, lanca uma excecao
            If String.IsNullOrEmpty(lNomeBanco) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possivel encontrar o nome do banco de dados na string de connexao.")
            End If

            Return lNomeBanco
        Catch ex As Exception When Me.IntegridadeDesabilitada
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Calcula chave hash da tabela com validações de casamento com XML de backup
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="parValores">Objeto com valores dos campos chave e criptografados</param>
    ''' <returns>Retorna chave hash</returns>
    ''' <remarks></remarks>
    Public Function CalcularChaveHash(Of T)(parValores As T) As String _
        Implements ICriptografiaServico.CalcularChaveHash

        Dim lContainer As clsContainer
        Dim lChave As String

        'cria container
        lContainer = FuncoesGerais.fugConverterObjetoParaContainer(Of T)(parValores)

        'calcula valor hash
        lChave = glfCriptoIntegridade.RetornaDadosHashCriptografado(lContainer)

        'gerar guid para ser a chave Hash Nula
        If lChave.Length = 0 Then
            ' An empty hash is replaced by a fresh GUID, so rows with no hash data never share a
            ' value. The result also differs on every call.
            lChave = FuncoesGerais.fugGerarGUID()
        End If

        Return lChave
    End Function

    ''' <summary>
    ''' Calcula XML para tabela de backup da tabela
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="parValores">Objeto com valores dos campos chave e criptografados</param>
    ''' <returns>Retorna string xml</returns>
    ''' <remarks></remarks>
    Public Function CalcularXMLBackup(Of T)(parValores As T, ByRef parXML As String) As Boolean _
        Implements ICriptografiaServico.CalcularXMLBackup

        Dim lcontainerUsuario As clsContainer
        Dim lcontainerBackup As clsContainer

        ' Cleared first, so the value is "" both when there is no backup table and when the update
        ' fails.
        parXML = ""

        'caso não tenha tabela de backup
        If glfCriptoIntegridade.PossuiTabelaDeBackup = False Then
            Return True
        End If

        'cria containers auxiliar para criptografia
        lcontainerUsuario = New clsContainer
        lcontainerUsuario = FuncoesGerais.fugConverterObjetoParaContainer(Of T)(parValores)

        'atualiza xml de backup
        lcontainerBackup = New clsContainer
        ' The backup container has exactly two fields: the key fields as a string and the
        ' encrypted-data field as a memo. That second field is the one read back as XML.
        lcontainerBackup.AddField(glfCriptoIntegridade.ObterCamposChave, enuContainerDataType.ctdtString)
        lcontainerBackup.AddField(glfCriptoIntegridade.ObterCampoNoBabkupComDadosCriptografados, enuContainerDataType.ctdtMemo)
        If glfCriptoIntegridade.ObterContainersOriginalBackupAtualizados(lcontainerUsuario, lcontainerBackup) = False Then
            Return False
        End If

        'retorna valor XML
        parXML = lcontainerBackup.FieldByName(glfCriptoIntegridade.ObterCampoNoBabkupComDadosCriptografados()).AsString

        Return True

    End Function

    ''' <summary>
    ''' Retorna mensagem de erro padronizada para falha de integridade para as funcionalidades
    ''' </summary>
    ''' <param name="parErroValidacaoRegistro"></param>
    ''' <param name="parNomeTabela"></param>
    ''' <remarks></remarks>
    Private Sub subMontaMensagemErro(ByVal parErroValidacaoRegistro As Boolean,
                                     ByVal parNomeTabela As String,
                                     ByRef parMensagemErro As String)

        ' False gives the generic message about the internal integrity function, with no table
        ' name. True names the modified table.
        If Not parErroValidacaoRegistro Then
            parMensagemErro = "A função interna para controle de integridade do sistema foi modificada. " & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Execute a funcionalidade 'Recupera Integridade Referencial da Base' (CPADM \ Arquivos) para restaurar a integridade da base." & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Caso o problema persista favor entrar em contato com a Central de Atendimento responsável pela sua região."
            Exit Sub
        End If

        parMensagemErro = "O banco de dados foi modificado por fora das aplicações da Administração Financeira e está inconsistente. " & vbCrLf & vbCrLf
        parMensagemErro = parMensagemErro & "Acesse a funcionalidade 'Recupera cadastro inconsistente' (CPADM \ Arquivos \ Ajustes)"
        parMensagemErro = parMensagemErro & " para que o sistema tente recuperar o cadastro automaticamente. " & vbCrLf & vbCrLf

        ' Only the gestora-consolidadora base type gets the extra step of importing the central
        ' unit's registration data.
        If ParametrosSistema.FormaContabilizacao = enuTipoBaseDados.tbdGestoraConsolidadora Then
            parMensagemErro = parMensagemErro & "Caso o problema persista acesse a funcionalidade 'Importação de Dados Cadastrais' (CP \ Utilitários \ Rotinas Mensais)"
            parMensagemErro = parMensagemErro & " importe o arquivo de dados cadastrais da unidade gestora centralizada e tente novamente. " & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Se depois desses procedimentos o problema permanecer entre em contato com a Central de Atendimento responsável pela sua região." & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Tabela modificada: " & parNomeTabela
        Else
            parMensagemErro = parMensagemErro & "Caso o problema persista entre em contato com a Central de Atendimento responsável pela sua região." & vbCrLf & vbCrLf
            parMensagemErro = parMensagemErro & "Tabela modificada: " & parNomeTabela
        End If

    End Sub

    ''' <summary>
    ''' Verifica se a validação de integridade acabou de ser executada
    ''' </summary>
    ''' <returns>Retorna True se já foi executada</returns>
    ''' <remarks></remarks>
    Private Function VerificarExecucaoDuplicidade() As Boolean

        'verifica se a ultima execução da integridade ocorreu nesse segundo
        'para não ficar realizando a validação diversas vezes ao mesmo tempo
        'quando uma tela carrega mais de uma vez ou quando se insere ou atualiza
        'diversos registros ao mesmo tempo
        'no Caso de produtiva não deve ocorrer nunca, obvio
        If (VariaveisGlobais.glbUltimoHorarioValidacaoIntegridade > #12/30/1899#) AndAlso
           ((VB6VariantMethods.DateDiff6("s", VariaveisGlobais.glbUltimoHorarioValidacaoIntegridade, FuncoesCalendario.fugObterDataCorrente, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 6)) Then
            ' Skips validation if the last successful run was less than 6 seconds ago. Example:
            ' last run at 10:00:00 and now 10:00:05 gives 5, so it skips; at 10:00:06 it validates
            ' again. A last time later than now also counts as recent. The 12/30/1899 date means
            ' no run yet.
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Verifica se a tabela entra na verificacao de integridade
    ''' </summary>
    ''' <param name="parExecutaValidacaoTodosCadastros">Variável de uso interno, caso for True, não inicializará o objeto da criptoTabela</param>
    ''' <returns>Retorna número de tabelas do sistema que serão validadas pela integridade</returns>
    ''' <remarks></remarks>
    Public Function ObterNumeroTabelasVerificadasCriptografia(parExecutaValidacaoTodosCadastros As Boolean) As Short

        'pelo menos tabela de parâmetros é verificada
        Dim lNumeroVerificacao As Short = 1

        ' The count starts at 1 for the parameter table. On the single-table path it is 1 or 2; on
        ' the full path it is 1 plus the number of dictionary tables that are included.
        Try

            'só verifica a inclusao de tabelas na verificacao de validação e
            'não de todos os cadastros
            If parExecutaValidacaoTodosCadastros = False Then

                'verifica apenas se a tabela que está sendo movimentada será 
                'incluída na verificação de integridade
                If glfCriptoIntegridade.IncluirNaVerificacaoDeIntegridade Then
                    lNumeroVerificacao = CShort(lNumeroVerificacao + 1)
                End If

            Else

                'caso for verificar todos os cadastros, será necessário para cada
                'tabela verificar or por um para que a soma seja no máximo um(1)

                'neste caso NÃO PODE instanciar a tabela, pois se a tabela possuir instrução
                'de update na inicialização, isso iria dar erro pois não pode fazer update
                'na tabela de parâmetros dentro de uma procedure, pois ela pode estar sendo
                'usada simultaneamente.

                For li_I As Integer = 0 To (Me.ListaTabelas.Count - 1)
                    ' The objects are only constructed here and never passed to
                    ' Integridade.Inicializa, so this path does not need Inicializar.
                    Dim objCripto As ICriptoIntegridade = ObterObjetoCriadoPorEnum(CType(Me.ListaTabelas.Keys(li_I), enuCriptoTabela))
                    If objCripto.IncluirNaVerificacaoDeIntegridade Then
                        lNumeroVerificacao = CShort(lNumeroVerificacao + 1)
                        Trace.TraceInformation($"Tabela Verificada controle integridade : {objCripto.TabelaOriginal}")
                    End If
                Next

            End If

            Return lNumeroVerificacao
        Catch ex As Exception
            ' A count of 0 never lets ValidarIntegridade pass. Zero rows would match the count,
            ' but then no Master row is found.
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Verifica se as tabelas utilizadas no processamento tiveram a integridade e consistência quebradas
    ''' </summary>
    ''' <param name="parExecutaValidacaoTodosCadastros">Executa a verificação da integridade em todas as tabelas do sistema ou apenas para as tabelas temporárias.</param>
    ''' <param name="parDatabaseMovto"></param>
    ''' <param name="parMensagem"></param>
    ''' <returns>Retorna True se houver coerência em todas as validações.</returns>
    ''' <remarks></remarks>
    Public Function ValidarIntegridade(ByVal parExecutaValidacaoTodosCadastros As Boolean,
                                       ByVal parDatabaseMovto As DAODatabase,
                                       ByRef parMensagem As String) _
            As Boolean Implements ICriptografiaServico.ValidarIntegridade

        Dim lConsulta As String
        Dim lValorChave As String
        Dim lRs As DAORecordset = Nothing
        Dim lGuidValidacao As String
        Dim lContainerMaster As clsContainer
        Dim lTabOrigem As String
        Dim lAchouRegistroMaster As Boolean = False

        Try

            parMensagem = ""

            'forma validação rápida para não gastar tempo no processamento
            If (Me.IntegridadeDesabilitada OrElse VerificarExecucaoDuplicidade() = True) Then
                ' Returns True with an empty message, without touching the database.
                Return True
            End If

            'gera guid para identificar nessa operação de validação
            lGuidValidacao = FuncoesGerais.fugGerarGUID()

            'obter numero de tabela validadas por integridade
            'se for processamento normal validará apenas 5 tabelas temporárias ("CPDespesaInclusao","CPReceitaInclusao","CPDespesaFixada","CPReceitaFixada","CPFolhaReceitaFixada")
            'fora do processamento normal validará todas as tabelas do sistema ( todas as CRK )
            Dim lNumeroTabelasValidadas As Short = ObterNumeroTabelasVerificadasCriptografia(parExecutaValidacaoTodosCadastros)

            'valida integridade referencial das tabelas que tem chave referencial primária ( Master )
            'e suas tabelas dependentes, retorna no rs a tabela Master e a Detail

            lConsulta = glfCriptoIntegridade.ObterConsultaValidacaoIntegridade(lGuidValidacao, parExecutaValidacaoTodosCadastros)
            ' The query and the expected hashes both use the new GUID, so values from an earlier
            ' run do not match.
            If supConsultaSQL(lConsulta, 640, parDatabaseMovto, lRs) = False Then
                subMontaMensagemErro(False, "", parMensagem)
                Return False
            End If

            'quantidade minima de tabelas serão verificadas
            'só verificará as tabelas temporárias que foram utilizadas no
            'processamento em questão, ou verificará todas as tabelas caso
            'tenha sido utilizada a verificação completa (para os casos
            'mais críticos por exemplo: Restaura tabelas da base, GestoraLocal)
            If lRs.RecordCount <> lNumeroTabelasValidadas Then
                ' The row count must equal the expected table count exactly. Extra rows fail just
                ' as missing ones do.
                subMontaMensagemErro(False, "", parMensagem)
                Return False
            End If

            'para cada loop existe uma tabela Master e todas as suas tabelas 
            'detalhe associadas, para cada tabela é calculado com base no guid de
            'validação o hash do banco de dados (chave primária + criptografado) da
            'tabela, esse valor é comparado com o contido o campo cr da tabela Master que
            'foi executada a validação
            Do While (lRs.EOF = False)

                'recupera de dentro do rs as informações das tabelas que sofrerão validação das seguintes formas:
                '-Master retorna  o valor hash da tabela e o nome da tabela e
                '-Detail retorna  ("" , nome tabela)
                'se tabela = Master o cr da mesma será salvo para validar as tabelas Detail
                lValorChave = lRs.Fields("cdregistro").Value
                lTabOrigem = lRs.Fields("Tab").Value

                'se tabela Master
                If lTabOrigem = "Master" Then

                    'calcula a chave hash que deverá estar armazenado na tabela master
                    'que é criada com base no guid chave de validação e na chave secreta de validação
                    If (SULibrary.modSUCRYPTO.supComputaSHA1Hex(lGuidValidacao & VariaveisGlobais.glbChaveHash) = lValorChave) = False Then
                        ' A Master row must hold the SHA-1 hex of the GUID followed by the secret
                        ' key.
                        subMontaMensagemErro(False, "", parMensagem)
                        Return False
                    End If

                    'armazena que já foi encontrada uma tabela Master
                    lAchouRegistroMaster = True

                Else
                    'se tabela Detail e não houver uma tabela Master, a base de dados está errada
                    If ((lAchouRegistroMaster = False) OrElse
                        (((SULibrary.modSUCRYPTO.supComputaSHA1Hex(lGuidValidacao & lTabOrigem)) = lValorChave) = False)) Then
                        ' A Detail row must come after at least one Master row and hold the SHA-1
                        ' hex of the GUID followed by its table name. So the query must return
                        ' Master rows first.
                        subMontaMensagemErro(True, lTabOrigem, parMensagem)
                        Return False
                    End If

                End If

                lRs.MoveNext()
            Loop

            lRs.Close()

            'verifica se encontrou alguma tabela Master consistente na validação de integridade
            If (lAchouRegistroMaster = False) Then
                ' A result with only Detail rows already fails inside the loop, so this catches a
                ' result with no rows at all.
                subMontaMensagemErro(False, "", parMensagem)
                Return False
            End If

            'salva nas variáveis globais a ultima execução,
            'pois como é pesado calcular a validação de integridade pode ser
            're-executada várias vezes por processamento com apenas esse código
            VariaveisGlobais.glbUltimoHorarioValidacaoIntegridade = FuncoesCalendario.fugObterDataCorrente()

            ' The timestamp is saved only after a full pass, so a failed check runs again on the
            ' next call.
            Return True
        Catch ex As System.Exception
            ' Any exception, including one from Inicializar never having run, becomes False with
            ' its message passed through as is.
            parMensagem = ex.Message
            Return False
        End Try

    End Function

End Class
