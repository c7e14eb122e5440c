' Keeps the CP-side parameters for integrating with GARMETIX AR and also works directly against
' the AR database. Local parameters move as a ParametrosARDTO through ParametrosARDAO. Reads use a
' fresh DAO, while GravaParametros hands the DAO this instance's glfDataBaseCPODBC and
' glfValidaIntegridade, so setting BancoDados or ValidaIntegridade first changes every later save.
' AR connections are opened from an INI file under the stored dsCaminho, and the AR version is
' checked against 5210126. GravaParametrosIntegracao writes the AR tables before the local row,
' and several methods read or replace shared globals such as glbDataBaseINODBC and glbExercicio.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Public Class ParametrosARSRV

    ''' <summary>
    ''' Starts as the global glbDataBaseCPODBC when the instance is created; BancoDados replaces it,
    ''' and only GravaParametros passes it on.
    ''' </summary>
    Dim glfDataBaseCPODBC As DAODatabase = glbDataBaseCPODBC
    ''' <summary>
    ''' Forwarded to the DAO on every GravaParametros call; once ImportarExercicioAnterior sets it
    ''' to False, it stays False for the rest of this instance's life.
    ''' </summary>
    Dim glfValidaIntegridade As Boolean = True

    WriteOnly Property ValidaIntegridade As Boolean
        Set(ByVal value As Boolean)
            glfValidaIntegridade = value
        End Set
    End Property

    WriteOnly Property BancoDados As DAODatabase
        Set(value As DAODatabase)
            glfDataBaseCPODBC = value
        End Set
    End Property

    ''' <summary>
    ''' Creates the default record for the given exercise: no integration, path c:\, version 1 and
    ''' movement-based accounting. It is saved through GravaParametros, so the instance database and
    ''' integrity flag apply, and on failure parMensagem carries the DAO's message.
    ''' </summary>
    Public Function InicializaCadastro(ByVal parExercicio As Int16, ByRef parMensagem As String) As Boolean

        Dim lcParametrosARDTO As New ParametrosARDTO
        lcParametrosARDTO.idIntegracao = enuFormaIntegracaoAR.Nenhum
        lcParametrosARDTO.dsCaminho = "c:\"
        lcParametrosARDTO.nrVersao = 1
        lcParametrosARDTO.idFormaContabilizacao = enuFormaContabilizacao.idFomaContab_Movimento

        lcParametrosARDTO.dtExercicio = parExercicio
        If Not GravaParametros(lcParametrosARDTO, parMensagem) Then
            Return False
        End If

        lcParametrosARDTO = Nothing
        Return True

    End Function

#Region "Validações"

    '----------------------------------------------------
    ' Purpose: Retorna Versão da tabela Parametros
    ' Inputs: Database de Output.
    '---------------------------------------------------- 
    Public Function ObterVersaoAR(ByVal parDataBase As DAODatabase) As Integer

        ' The result is set by assigning to the function name, and it is whatever supValorSQL
        ' returns for the nrVersao column of Parametros in the given database.
        ObterVersaoAR = supValorSQL("SELECT nrVersao FROM Parametros", TIPO_GRUPO_CONSISTENCIA_INTERFACE, parDataBase, "nrVersao", 0)

    End Function

    '----------------------------------------------------
    ' Purpose: Valida versão mínima do banco de dados do GARMETIX AR.
    '---------------------------------------------------- 
    Public Function ValidaVersaoAR(ByVal parDataBase As DAODatabase, ByRef parMensagemErro As String) As Boolean

        parMensagemErro = ""

        If parDataBase Is Nothing Then
            parMensagemErro = "Erro na abertura do banco de dados do GARMETIX AR."
            Return False
        End If

        '*
        ' Verifica se versão do GARMETIX AR é compatível
        '*
        If ObterVersaoAR(parDataBase) < "5210126" Then
            ' The stored version is compared with the string 5210126, which Visual Basic converts
            ' to a number. So 5210125 fails and 5210126 or higher passes, and the message shows
            ' the required version through the ###.##.## mask.
            parMensagemErro = "Versão do GARMETIX AR deve ser igual ou superior a " & supEditaMascara("5210126", "###.##.##") & "."
            Return False
        End If

        Return True

    End Function

    '----------------------------------------------------
    ' Purpose: Versão senza mensagem de parametro
    '
    ' --------------------------------------------------- 
    Public Function ValidaVersaoAR() As Boolean
        Dim lcMensagemErro As String
        If Not ValidaVersaoAR(glbDataBaseINODBC, lcMensagemErro) Then
            Call supSMsgBox(lcMensagemErro, vbInformation)
            Return False
        End If

        Return True
    End Function

    '----------------------------------------------------
    ' Purpose: Valida alteração da forma de integração com o GARMETIX AR
    '          
    '          
    Public Function ValidaFormaIntegracao(ByVal parDadosIntegracao As ParametrosARDTO, ByRef parMensagem As String) As Boolean

        Dim lcParametros As ParametrosARDTO

        If Not ObterParametros(lcParametros) Then
            Return False
        End If

        If lcParametros.idIntegracao <> parDadosIntegracao.idIntegracao Then
            If lcParametros.idIntegracao = enuFormaIntegracaoAR.UtilizaEditorRegras OrElse lcParametros.idIntegracao = enuFormaIntegracaoAR.Ambos Then
                If Not supVerificaAutorizacaoToken("3047", "", "", False) Then
                    parMensagem = "É necessário autorização para alterar a Forma da Integração."
                    Return False
                End If
            End If
        End If

        Return True

    End Function

#End Region

#Region "Manipula banco de dados"

    ' O objetivo é tratar somente o obrigatório do GARMETIX AR
    Public Function ObterParametros(ByRef parParametros As ParametrosARDTO, Optional ByVal parExercicio As Int16 = 0) As Boolean
        Dim lcParametrosDAO As New ParametrosARDAO

        ObterParametros = lcParametrosDAO.CarregaParametros(parParametros, parExercicio)

    End Function

    ''' <summary>
    ''' Configures a new DAO with this instance's database and integrity flag before writing, so
    ''' both must be set beforehand to take effect; the DAO fills parMensagem on failure.
    ''' </summary>
    Public Function GravaParametros(parParametrosDTO As ParametrosARDTO, ByRef parMensagem As String) As Boolean
        Dim lcParametrosDAO As New ParametrosARDAO
        lcParametrosDAO.BancoDados = glfDataBaseCPODBC
        lcParametrosDAO.ValidaIntegridade = glfValidaIntegridade

        If Not lcParametrosDAO.GravaParametros(parParametrosDTO, parMensagem) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds PlanoContas for glbExercicio. It deletes the exercise's rows in the IN database,
    ''' reads every revenue nature from the movement database, and inserts one row per record while
    ''' advancing the progress bar. A failure stops at once and returns False, after the delete and
    ''' any earlier inserts have already run.
    ''' </summary>
    Public Function funInserePlanoContasAR(ByVal parLabelProgresso As VB6Label, parBarraProgresso As VB6ProgressBar) As Boolean

        Dim lcCP As New clsContainerDB
        Const lcTextoProgresso = "Atualizando informações para o cadastro de Tributos"
        Dim lcSQL As String
        Dim lcRs As DAORecordset
        Dim lcdtAjustada As String = ""
        Dim lcdscomplemento As String = ""
        Dim lccdAplicacao As String

        '--------------------------------------
        ' Inicializa container (não usa IN para buscar dados de PPA
        '--------------------------------------
        lcCP.InicializarDB("PlanoContas", glbDataBaseIN, glbDataBaseINODBC, enuPlataforma.SQLServer, TIPO_GRUPO_CONSISTENCIA_INTERFACE, enuBancoFinanceira.Nenhum)
        ' With dtExercicio as the only key, the delete below targets every row of the current
        ' exercise.
        lcCP.CamposChave = "dtExercicio"

        lcCP.Data.FieldByName("dtExercicio").AsInteger = glbExercicio

        lcCP.Servico = enumContainerDBServico.enuDelete

        If Not lcCP.Executar() Then
            Return False
        End If

        ' Every nature is returned even when it has no RECEITA; the COALESCE calls turn the
        ' missing revenue, unit, id, source and application values into 0. The PPA join is nested
        ' inside the RECEITA join, and the PPA database name is built from glbPrefixoPPA.
        lcSQL = " SELECT COALESCE(R.cdReceita,0) cdReceita" &
                "     , COALESCE(R.cdUnidadeGestora,0) cdUnidadeGestora" &
                "     , COALESCE(R.ID,0) IDRECEITA" &
                "     , COALESCE(R.CDFONTERECURSO,0) CDFONTERECURSO" &
                "     , COALESCE(CA.CDAPLICACAO,0) CDAPLICACAO" &
                "     , cdNaturezaReceita" &
                "     , dsNaturezaReceita" &
                "     , NR.idNaturezaReceita" &
                "  FROM DATAVIEW_NATUREZA_RECEITA NR " &
                "  LEFT JOIN RECEITA R " &
                "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA ON (CA.idCodigoAplicacao = R.cdAplicacao)" &
                "   ON NR.idNaturezaReceita = R.idNaturezaReceita"

        ' The source query runs on glbDatabaseMvtoODBC, while the delete and inserts go through
        ' the container bound to the IN database.
        If Not supConsultaSQL(lcSQL, TIPO_GRUPO_CONSISTENCIA_INTERFACE, glbDatabaseMvtoODBC, lcRs) Then
            Return False
        End If

        ' The same container is reused for each insert, and each field set below is overwritten on
        ' every pass.
        lcCP.Servico = enumContainerDBServico.enuInsert

        Dim lcCampos As New VB6Dictionary

        ' Taken once before the loop, so every row's integrity string is built with the same
        ' lcdtAjustada.
        lcdtAjustada = funDataHoraTabela("PlanoContas")

        ' Skipped on an empty result. In that case the loop below does not run and the function
        ' returns True, leaving no PlanoContas rows for the exercise.
        If Not lcRs.EOF Then
            Call sugInicializaBarraProgresso(lcTextoProgresso, lcRs.RecordCount, parLabelProgresso, parBarraProgresso)
        End If

        Do While Not lcRs.EOF

            ' Reset on each pass; it stays empty when glbidUtilizaAplicacao is neither mode, and
            ' the row then gets no application code.
            lccdAplicacao = ""

            If glbidUtilizaAplicacao = enuidAplicacao.UtilizaCodigoAplicacao Then
                lccdAplicacao = supEditaMascara(lcRs("cdAplicacao").Value, glbMascaraAplicacao)
            ElseIf glbidUtilizaAplicacao = enuidAplicacao.UtilizaDetalhamentoFonte Then
                lccdAplicacao = lcRs("cdAplicacao").Value
            End If

            lcCP.Data.FieldByName("dtExercicio").AsInteger = glbExercicio
            lcCP.Data.FieldByName("cdReceita").AsString = Replace(lcRs("cdNaturezaReceita").Value, ".", "")
            lcCP.Data.FieldByName("cdRecReduzida").AsInteger = lcRs("cdReceita").Value
            lcCP.Data.FieldByName("cdUnidadeGestora").AsInteger = lcRs("cdUnidadeGestora").Value
            lcCP.Data.FieldByName("IDRECEITA").AsInteger = lcRs("idReceita").Value
            lcCP.Data.FieldByName("dsReceita").AsString = lcRs("dsNaturezaReceita").Value
            lcCP.Data.FieldByName("FONTE_RECURSO").AsInteger = lcRs("cdFonteRecurso").Value
            lcCP.Data.FieldByName("CODIGO_APLICACAO_DETALHAMENTO_FONTE").AsString = lccdAplicacao

            ' Builds the complement from source and application, cut to 250 characters. With
            ' source 100 in code-of-application mode, it reads "Fonte de Recurso: 100 - Código de
            ' Aplicação: " followed by the masked code. With source 0 the text starts at the dash,
            ' and with application 0 only the source part remains. Any mode other than
            ' UtilizaCodigoAplicacao gets the Detalhamento da Fonte label, even when lccdAplicacao
            ' is empty.
            lcdscomplemento = If(lcRs("cdFonteRecurso").Value = 0, "", "Fonte de Recurso: " & lcRs("cdFonteRecurso").Value)
            lcdscomplemento = Mid(lcdscomplemento & If(lcRs("cdAplicacao").Value = 0, "",
                                          If(glbidUtilizaAplicacao = enuidAplicacao.UtilizaCodigoAplicacao, " - Código de Aplicação: ", " - Detalhamento da Fonte: ") & lccdAplicacao), 1, 250)

            lcCP.Data.FieldByName("dsComplemento").AsString = lcdscomplemento
            ' Posting is allowed only for natures linked to a revenue; with no RECEITA, the
            ' COALESCE gives cdReceita 0 and the flag becomes N.
            lcCP.Data.FieldByName("inAceitaLancamento").AsString = If(lcRs("cdReceita").Value > 0, "S", "N")
            lcCP.Data.FieldByName("inPermissaoDeducao").AsInteger = funObterinPermissaoDeducao(lcRs("cdReceita").Value, lcRs("idNaturezaReceita").Value)
            ' Built from the container's current fields, so this line must stay after every other
            ' assignment for those values to be covered.
            lcCP.Data.FieldByName("dsIntegridade").AsString = funMontaStringIntegridade(6, Nothing, lcdtAjustada, MontarDicionariodeContainer(lcCP.Data))

            If Not lcCP.Executar() Then
                Return False
            End If

            ' The record advances before the bar, and only after the insert has succeeded.
            lcRs.MoveNext()
            Call sugIncrementaBarraProgresso(lcTextoProgresso, parLabelProgresso, parBarraProgresso)

        Loop

        lcCP = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Outside PR it returns enuSimNao.Nenhum. In PR it validates a Recebidas deduction dated 1
    ''' January of glbExercicio, and a valid result gives Sim_Apenas_Deducao. Otherwise it tries a
    ''' Devolvidas deduction, giving Sim when that is valid and Nao when it is not. Validation
    ''' messages are discarded.
    ''' </summary>
    Private Function funObterinPermissaoDeducao(ByVal parcdReceita As Integer, parIDNaturezaReceita As Integer) As Integer
        Dim lcMensagemErro As String = ""

        ' Compatibiliza com versão anterior - bug de inserção do valor.
        If glbUFPrefeitura <> "PR" Then
            Return enuSimNao.Nenhum
        End If

        With New DeducaoReceitaSRV
            ' Day and month are both 01, so the string parses to 1 January whichever date order
            ' the locale uses.
            .Construtor(parcdReceita, parIDNaturezaReceita, enuTipoDeducao.Recebidas, CDate("01/01/" & glbExercicio))

            If Not .Valida(lcMensagemErro) Then

                With New DeducaoReceitaSRV
                    .Construtor(parcdReceita, parIDNaturezaReceita, enuTipoDeducao.Devolvidas, CDate("01/01/" & glbExercicio))

                    If Not .Valida(lcMensagemErro) Then
                        Return enuPermiteDeducao.Nao
                    End If
                End With


                Return enuPermiteDeducao.Sim
            End If

        End With

        Return enuPermiteDeducao.Sim_Apenas_Deducao

    End Function

    ''' <summary>
    ''' Runs the PlanoContas rebuild first and stops if it fails, so the configuration step runs
    ''' only after a successful rebuild.
    ''' </summary>
    Public Function ReplicaCadastroNaturezasConfiguracoesAR(ByVal parLabelProgresso As VB6Label, parBarraProgresso As VB6ProgressBar) As Boolean

        If Not funInserePlanoContasAR(parLabelProgresso, parBarraProgresso) Then
            Return False
        End If

        If Not fugInserirRegistrosConfiguracao(parLabelProgresso, parBarraProgresso) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the configured revenue account only when the accounting form is
    ''' idFomaContab_Classificar; any other form, or a failed load, gives 0.
    ''' </summary>
    Public Function ObterContaReceitaClassificar(Optional ByVal parExercicio As Int16 = 0) As Integer
        Dim lcParametrosARDTO As New ParametrosARDTO
        ObterContaReceitaClassificar = 0

        If ObterParametros(lcParametrosARDTO, parExercicio) Then
            If lcParametrosARDTO.idFormaContabilizacao = enuFormaContabilizacao.idFomaContab_Classificar Then
                ObterContaReceitaClassificar = lcParametrosARDTO.cdContaReceitaClassificar
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns False when the parameters fail to load, when integration is Nenhum, when the open
    ''' fails, or when the open leaves parDataBase as Nothing. Otherwise the connection comes from
    ''' the ODBC32 section of ARCETIL.INI under dsCaminho, with its query timeout set to 0.
    ''' </summary>
    Public Function CriaConexaoAR(ByRef parDataBase As DAODatabase) As Boolean

        Dim lcParametros As ParametrosARDTO

        If Not ObterParametros(lcParametros) Then
            Return False
        End If

        ' Se o sistema não integra, ODBC não é carregado.
        If lcParametros.idIntegracao = enuFormaIntegracaoAR.Nenhum Then
            Return False
        End If

        If Not supAbreBancoDadosODBC(lcParametros.dsCaminho & "\ARCETIL.INI", "ODBC32", parDataBase) Then
            Return False
        ElseIf parDataBase IsNot Nothing Then
            parDataBase.QueryTimeout = 0
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads exercise 0 through its own DAO and returns True for UtilizaEditorRegras or Ambos; a
    ''' failed load gives False.
    ''' </summary>
    Public Function UtilizaEditorRegras() As Boolean

        Dim lcParametrosARDAO As New ParametrosARDAO
        Dim lcParametroARDTO As ParametrosARDTO

        If Not lcParametrosARDAO.CarregaParametros(lcParametroARDTO, 0) Then
            Return False
        End If

        Return lcParametroARDTO.idIntegracao = enuFormaIntegracaoAR.UtilizaEditorRegras OrElse lcParametroARDTO.idIntegracao = enuFormaIntegracaoAR.Ambos

    End Function

    ''' <summary>
    ''' Same as UtilizaEditorRegras, but True for UtilizaArquivoInterface or Ambos.
    ''' </summary>
    Public Function UtilizaArquivoInterface() As Boolean

        Dim lcParametrosARDAO As New ParametrosARDAO
        Dim lcParametroARDTO As ParametrosARDTO

        If Not lcParametrosARDAO.CarregaParametros(lcParametroARDTO, 0) Then
            Return False
        End If

        Return lcParametroARDTO.idIntegracao = enuFormaIntegracaoAR.UtilizaArquivoInterface OrElse lcParametroARDTO.idIntegracao = enuFormaIntegracaoAR.Ambos

    End Function

    ''' <summary>
    ''' With an AR database, the steps run in this order: version check, the receita mask into
    ''' ParametrosGerais for editor-rules modes, the ParametrosIntegracaoARCP row, its integrity,
    ''' and the duplicate-block flag for editor-rules modes. The local parameters are saved last, so
    ''' a False from any earlier step returns before they are written. Without an AR database, only
    ''' the local save runs.
    ''' </summary>
    Public Function GravaParametrosIntegracao(parParametrosDTO As ParametrosARDTO, parOrcamentoAprovado As Integer, parCaminho As String, parDatabaseAR As DAODatabase, ByRef parMegErro As String) As Boolean

        If parDatabaseAR IsNot Nothing Then

            If Not ValidaParametrosAR(parDatabaseAR, parMegErro) Then
                Return False
            End If

            If parParametrosDTO.idIntegracao = enuFormaIntegracaoAR.UtilizaEditorRegras OrElse parParametrosDTO.idIntegracao = enuFormaIntegracaoAR.Ambos Then

                If Not GravaParametrosGeraisAR(parParametrosDTO.dtExercicio, glbMascaraReceita, parDatabaseAR) Then
                    Return False
                End If

            End If

            ' Written for every integration mode, including Nenhum, whenever an AR database was
            ' supplied.
            If Not GravaParametrosIntegracaoARCP(parParametrosDTO.dtExercicio, parParametrosDTO.idIntegracao, parCaminho, parParametrosDTO.nrVersao, parOrcamentoAprovado, parDatabaseAR) Then
                Return False
            End If

            MontarIntegridadeParametrosIntegracaoARCP(parParametrosDTO.dtExercicio, parDatabaseAR)

            If parParametrosDTO.idIntegracao = enuFormaIntegracaoAR.UtilizaEditorRegras OrElse parParametrosDTO.idIntegracao = enuFormaIntegracaoAR.Ambos Then
                ' Only editor-rules modes reach this point; a False from the update returns before
                ' the local parameters are written.
                Dim lcParametrosMovimentoDAO As New ParametrosMovimentoDAO()

                ' Criada em 17/02/2023
                ' Tab. Parametros,  campo inBloqueiaReceitaMultaJurosDuplicados
                If Not lcParametrosMovimentoDAO.AtualizaParametrosBloqueiaReceitaMultaJurosDuplicados(True) Then
                    Return False
                End If

            End If

        End If

        If Not GravaParametros(parParametrosDTO, parMegErro) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Logs the change in the movement database under Parametros AR. The description is the
    ''' integration state plus the path, for example "Alteração: Integra c/ AR, C:\AR" for any mode
    ''' other than Nenhum. It uses the global UG, user and movement date, and returns the log
    ''' service's result.
    ''' </summary>
    Public Function funGravaLog(parParametros As ParametrosARDTO, parDataBaseMovto As DAODatabase) As Boolean

        Dim lcDescricao As String = "Alteração: " & If(parParametros.idIntegracao = enuFormaIntegracaoAR.Nenhum, "Não Integra c/ AR, ", "Integra c/ AR, ")
        lcDescricao = lcDescricao & parParametros.dsCaminho

        Dim lcSistemaEntrada As Short = fugRetornaCodigoSistemaEntrada(SISTEMA_ENTRADA)
        Dim lcLogSistemaViewModel As New GARMETIX.Financeira.Aplicacao.LogSistemaViewModel(lcSistemaEntrada, glbCdUgCriacao, glbCdUsuario, VariaveisGlobais.glbDtMovimento,
                                                                                    "Parametros AR", lcDescricao)

        Return DirectCast(New GARMETIX.Financeira.Aplicacao.LogSistemaServico(False), GARMETIX.Financeira.Aplicacao.ILogSistemaServico).Adicionar(lcLogSistemaViewModel, parDataBaseMovto)


    End Function

    ''' <summary>
    ''' Copies the previous exercise's AR settings into the current one, but only when the current
    ''' exercise has no integration. Both loads reuse one DAO, switching BancoDados between the
    ''' previous and current databases, and their results are not checked.
    ''' </summary>
    Public Function ImportarExercicioAnterior(ByVal parCaminho As String, parDatabaseCPCAnterior As DAODatabase, parDatabaseCPC As DAODatabase) As Boolean

        Dim lcDAO As ParametrosARDAO = New ParametrosARDAO With {.BancoDados = parDatabaseCPCAnterior}
        Dim lcParametrosANT, lcParametrosATU As ParametrosARDTO
        Dim lcMensagemErro As String

        ' Recupera parâmetros do exercício anterior e atual
        lcDAO.CarregaParametros(lcParametrosANT, 0)
        lcDAO.BancoDados = parDatabaseCPC
        lcDAO.CarregaParametros(lcParametrosATU, 0)

        ' Copia os Parâmetros de Integração e Banco de Dados do AR apenas
        ' Se sessão for inicializada.
        If lcParametrosATU.idIntegracao = enuFormaIntegracaoAR.Nenhum Then
            ' Turns off integrity validation for every later save by this instance, not only the
            ' one below.
            glfValidaIntegridade = False

            ' Database-backed modes need the AR connection. For Nenhum or UtilizaArquivoInterface
            ' no connection is opened and glbDataBaseINODBC is used as it stands, so if it is
            ' Nothing only the local parameters are saved.
            If lcParametrosANT.idIntegracao <> enuFormaIntegracaoAR.Nenhum AndAlso lcParametrosANT.idIntegracao <> enuFormaIntegracaoAR.UtilizaArquivoInterface Then
                If Not funAbreBancoDadosODBC(FugRetornaNomeArquivoINIBanco(enuBancoFinanceira.GARMETIX_AR), "ODBC32", lcParametrosANT.dsCaminho) Then
                    ' The global connection is cleared before the error is raised.
                    glbDataBaseINODBC = Nothing
                    Throw New ValidacaoException("Não foi possível copiar os parâmetros de integração GARMETIX AR para o exercício de " & lcParametrosATU.dtExercicio & ". Verifique as configurações em: CP/Integrações/Parâmetros.")
                End If
            End If

            ' The previous record is relabeled with the current exercise, so it is saved as the
            ' current exercise's row.
            lcParametrosANT.dtExercicio = lcParametrosATU.dtExercicio

            ' parOrcamentoAprovado is passed as 0, and the message returned here is not used.
            If Not GravaParametrosIntegracao(lcParametrosANT, 0, parCaminho, glbDataBaseINODBC, lcMensagemErro) Then
                Return False
            End If

            funGravaLog(lcParametrosANT, glbDatabaseMvtoODBC)

        End If

        Return True

    End Function

    ''' <summary>
    ''' Opens parINI under parCaminhoINI into the global glbDataBaseINODBC with the given section
    ''' and sets its query timeout to 0. It returns False, the default set first, when the open
    ''' fails or leaves the global as Nothing.
    ''' </summary>
    Public Function funAbreBancoDadosODBC(ByVal parINI As String, ByVal parSecao As String, ByVal parCaminhoINI As String) As Boolean

        funAbreBancoDadosODBC = False

        If Not supAbreBancoDadosODBC(parCaminhoINI & "\" & parINI, parSecao, glbDataBaseINODBC) Then
            Return False
        ElseIf glbDataBaseINODBC IsNot Nothing Then
            glbDataBaseINODBC.QueryTimeout = 0
            Return True
        End If

    End Function

    ''' <summary>
    ''' Upserts parameter 1 of ParametrosGerais in the given AR database for the exercise, keyed by
    ''' dtExercicio and cdParametro.
    ''' </summary>
    Function GravaParametrosGeraisAR(ByVal parExerciico As Int16, ByVal parMascaraReceita As String, parDatabase As DAODatabase) As Boolean

        Dim lcParametros As New clsContainerDB
        lcParametros.InicializarDB("ParametrosGerais", Nothing, parDatabase, enuPlataforma.SQLServer, TIPO_GRUPO_CONSISTENCIA_INTERFACE, enuBancoFinanceira.Nenhum)
        lcParametros.Servico = enumContainerDBServico.enuUpdateInsert

        lcParametros.CamposChave = "dtExercicio,cdParametro"
        lcParametros.Data.FieldByName("dtExercicio").AsInteger = parExerciico
        lcParametros.Data.FieldByName("cdParametro").AsInteger = 1
        ' Each # in the receita mask becomes 9, so #.#.##.## is stored as 9.9.99.99.
        lcParametros.Data.FieldByName("dsParametro").AsString = Replace(parMascaraReceita, "#", "9")

        If Not lcParametros.Executar() Then
            lcParametros = Nothing
            Return False
        End If

        lcParametros = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Upserts the exercise's ParametrosIntegracaoARCP row in the AR database, then sets mode,
    ''' path, version and the inOrcamentoAprovado value.
    ''' </summary>
    Function GravaParametrosIntegracaoARCP(ByVal parExerciico As Int16, parFormaIntegracaoAR As enuFormaIntegracaoAR, ByVal parCaminhoDiretorio As String, parNrVersao As Integer, parOrcamentoAprovado As Integer, parDatabase As DAODatabase) As Boolean

        Dim lcParametros As New clsContainerDB
        lcParametros.InicializarDB("ParametrosIntegracaoARCP", Nothing, parDatabase, enuPlataforma.SQLServer, TIPO_GRUPO_CONSISTENCIA_INTERFACE, enuBancoFinanceira.Nenhum)
        lcParametros.Servico = enumContainerDBServico.enuUpdateInsert

        lcParametros.CamposChave = "dtExercicio"
        lcParametros.Data.FieldByName("dtExercicio").AsInteger = parExerciico

        ' When the load finds no row for the exercise, a new record is added so the field
        ' assignments below have a record to fill.
        lcParametros.CarregaTodosRegistrosTabela("", True, False)
        If lcParametros.Data.Count = 0 Then
            lcParametros.Data.Insert()
        End If

        lcParametros.Data.FieldByName("dtExercicio").AsInteger = parExerciico
        lcParametros.Data.FieldByName("idIntegracao").AsInteger = parFormaIntegracaoAR
        ' The path is trimmed and upper-cased, so " c:\ar " is stored as C:\AR.
        lcParametros.Data.FieldByName("dsCaminho").AsString = UCase(Trim(parCaminhoDiretorio))
        lcParametros.Data.FieldByName("nrVersao").AsInteger = parNrVersao
        lcParametros.Data.FieldByName("inOrcamentoAprovado").AsInteger = parOrcamentoAprovado

        If Not lcParametros.Executar() Then
            lcParametros = Nothing
            Return False
        End If


        lcParametros = Nothing
        Return True

    End Function


    ''' <summary>
    ''' Opens a dynaset over the exercise's ParametrosIntegracaoARCP rows; on success the caller
    ''' owns parRecordset and must close it.
    ''' </summary>
    Public Function ObterParametrosAR(ByVal parExercicio As Int16, ByVal parDatabase As DAODatabase, ByRef parRecordset As DAORecordset) As Boolean

        glbSQL = "SELECT * FROM ParametrosIntegracaoARCP"
        glbSQL = glbSQL & " WHERE dtExercicio = " & parExercicio

        If Not supCreateRecordset(glbSQL, TIPO_GRUPO_CONSISTENCIA_INTERFACE, Nothing, parDatabase, dbOpenDynaset, 0, parRecordset) Then

            parRecordset.Close()
            Return False

        End If
        Return True

    End Function

    ''' <summary>
    ''' Reads nrVersao from Parametros directly and checks only the first row. It fails with a
    ''' different message when the query cannot open, when the version is below 5210126 (the string
    ''' is converted to a number), or when the table is empty. The recordset is closed on every path
    ''' after it opens.
    ''' </summary>
    Public Function ValidaParametrosAR(ByVal parDatabase As DAODatabase, ByRef parMegErro As String) As Boolean

        Dim lcRs As DAORecordset

        If Not supCreateRecordset("SELECT nrVersao FROM Parametros", TIPO_GRUPO_CONSISTENCIA_INTERFACE, Nothing, parDatabase, dbOpenDynaset, 0, lcRs) Then
            parMegErro = String.Format("Erro na abertura do Banco de Dados do {0}.", "GARMETIX AR")
            Return False
        End If

        If Not lcRs.EOF Then
            If lcRs("nrVersao").Value < "5210126" Then
                parMegErro = String.Format("Versão do {0} deve ser igual ou superior a {1}.", "GARMETIX AR", supEditaMascara("5210126", "###.##.##"))
                lcRs.Close()
                Return False
            End If
        Else
            parMegErro = String.Format("Não foram encontrados os parâmetros para o Banco de Dados do {0}.", "GARMETIX AR")
            lcRs.Close()
            Return False
        End If

        lcRs.Close()

        Return True

    End Function

    ''' <summary>
    ''' Moves each day's inBloqueio in the inclusive date range within four code groups: (1,2) goes
    ''' to 1 or 2, (3,4,5) to 4 or 5, (6,7,8) to 7 or 8, and (9,10,11) to 10 or 11. The first target
    ''' is used when parIdMesBloqueado is 1 and the second otherwise. For example, a day at 6
    ''' becomes 7 when parIdMesBloqueado is 1 and 8 for any other value.
    ''' </summary>
    Public Function BloqueiaMovimentacaoAR(ByVal parIdMesBloqueado As Int16, ByVal parDtInicial As Date, ByVal parDtFinal As Date, parDataBaseAR As DAODatabase) As Boolean

        Dim lcDtAux As Date = parDtInicial

        If Not supCreateRecordset($"UPDATE BloqueioContabil SET inBloqueio = {If(parIdMesBloqueado = 1, "1", "2")} " &
                              $"WHERE inBloqueio in (1,2) AND dtBloqueio >= {funSQLAjustaData(lcDtAux)} AND dtBloqueio <= {funSQLAjustaData(parDtFinal)}",
                              0, Nothing, parDataBaseAR, dbOpenSnapshot, 2) Then
            Return False
        End If

        If Not supCreateRecordset($"UPDATE BloqueioContabil SET inBloqueio = {If(parIdMesBloqueado = 1, "4", "5")} " &
                              $"WHERE inBloqueio in (3,4,5) AND dtBloqueio >= {funSQLAjustaData(lcDtAux)} AND dtBloqueio <= {funSQLAjustaData(parDtFinal)}",
                              0, Nothing, parDataBaseAR, dbOpenSnapshot, 2) Then
            Return False
        End If

        If Not supCreateRecordset($"UPDATE BloqueioContabil SET inBloqueio = {If(parIdMesBloqueado = 1, "7", "8")} " &
                              $"WHERE inBloqueio in (6,7,8) AND dtBloqueio >= {funSQLAjustaData(lcDtAux)} AND dtBloqueio <= {funSQLAjustaData(parDtFinal)}",
                              0, Nothing, parDataBaseAR, dbOpenSnapshot, 2) Then
            Return False
        End If

        If Not supCreateRecordset($"UPDATE BloqueioContabil SET inBloqueio = {If(parIdMesBloqueado = 1, "10", "11")} " &
                              $"WHERE inBloqueio in (9,10,11) AND dtBloqueio >= {funSQLAjustaData(lcDtAux)} AND dtBloqueio <= {funSQLAjustaData(parDtFinal)}",
                              0, Nothing, parDataBaseAR, dbOpenSnapshot, 2) Then
            Return False
        End If

        ' Only when parIdMesBloqueado is 1, adds a row with inBloqueio 1 for each day in the range
        ' that has no row yet. A three-day range runs three inserts and skips days already
        ' present, and if parDtInicial is after parDtFinal nothing is inserted.
        If parIdMesBloqueado = 1 Then

            While lcDtAux <= parDtFinal

                ' Dados que podem ser inseridos caso o mês já esteja bloqueado...
                If Not supCreateRecordset("INSERT INTO BloqueioContabil (" &
                                      "dtBloqueio,inBloqueio) " &
                                      "SELECT " & funSQLAjustaData(lcDtAux) & "," & If(parIdMesBloqueado = 1, "1", "2") &
                                      " WHERE NOT EXISTS (SELECT 1 FROM BloqueioContabil BC WHERE " &
                                      "BC.dtBloqueio = " & funSQLAjustaData(lcDtAux) & ")",
                                      0, Nothing, parDataBaseAR, dbOpenSnapshot, 2) Then
                    Return False
                End If

                ' lcDtAux still equals parDtInicial in the updates above; it advances only here,
                ' one day per pass.
                lcDtAux = DateAdd("d", 1, lcDtAux)

            End While
        End If

        Return True

    End Function

#End Region

End Class
