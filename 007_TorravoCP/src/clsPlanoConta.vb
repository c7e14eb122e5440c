' Maintains one chart-of-accounts entry in PPAPlanoConta together with its dated occurrences
' (PPAPlanoContaOcorrencia) and the validity period (vigência) whose mask formats the account
' level. The class plugs into the IContainerObjeto lifecycle: Inicializar binds the main
' container, AssociaObjetosVinculados picks up the screen controls, the alteration-date LostFocus
' loads the vigência mask and the record, AntesGravar fills the keys, level id and parent account,
' and DepoisGravar saves the occurrence after an optional backup. When a bank-account occurrence
' changes its funding source or application, DepoisGravar also rewrites the other accounts tied to
' the same bank account through funAtualiza_FR_CA. Deletion first runs ValidarDadosExclusao over
' every dependent table. Exclui then removes the occurrence, and it drops the backup, the
' balance-matrix link and the main row only when no other occurrence of the account remains.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports Torravo.Dominio
Imports Torravo.Dados
Imports GARMETIX.Financeira.Dados
Imports CP.Dados.RecordSetFinanceira
Imports CP.Cripto
Imports CP.Cache
Imports CP.Servicos.Data
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

'*************************************************************************
'******** Objeto Plano Contabil                                    *********
'*************************************************************************
Public Class clsPlanoConta
    Implements IContainerObjeto


'*** Declaração dos atributos ************************************
    Private glfDados As clsContainer
    ''' <summary>
    ''' Main row service; Inicializar binds it to PPAPlanoConta with cdContaContabil as key, and
    ''' glfDados is aliased to its Data container.
    ''' </summary>
    Private glfServicosDB As New clsContainerDB
    Private glfObjetosVinculados As New clsObjetosVinculados
    ''' <summary>
    ''' Persistence for occurrence rows, bound to glfOcorrenciaNegocio in Class_Initialize_VB6;
    ''' DepoisGravar, Exclui and the date LostFocus all go through it.
    ''' </summary>
    Private glfOcorrenciaBD As New clsObjBancoDados
    Private glfOcorrenciaNegocio As New clsPlanoContaOcorrencia
    ''' <summary>
    ''' Persistence for the vigência row; its loaded idPlanoContaVigencia and dtReferencia feed
    ''' AntesGravar and the alteration-date check.
    ''' </summary>
    Private glfVigenciaBD As New clsObjBancoDados
    Private glfVigenciaNegocio As New clsPlanoContaVigencia
    ''' <summary>
    ''' Scratch container that holds one row per dot-separated segment of the accounting mask.
    ''' </summary>
    Private glfContainerMascaraContabil As New clsContainer
    Private glfCache As New clsCache
    ''' <summary>
    ''' Passed as the second argument to supTiraMascara when AntesGravar unmasks the level.
    ''' </summary>
    Private glfNivelRetorno As Int16
    ''' <summary>
    ''' Copied onto the occurrence business object just before Exclui deletes a specific occurrence;
    ''' starts as True.
    ''' </summary>
    Private glfConsisteExclusaoHierarquia As Boolean
    ''' <summary>
    ''' When True, DepoisGravar writes a backup of the saved main row before saving the occurrence,
    ''' and the value is also forwarded to the occurrence business object; starts as True.
    ''' </summary>
    Private glfProcessaIntegridade As Boolean


    ''' <summary>
    ''' Screen controls filled by subAssociaObjetos from the linked-object collection; they stay
    ''' Nothing until AssociaObjetosVinculados runs, yet AntesGravar, subLimpaCampos and the
    ''' LostFocus handlers use them directly.
    ''' </summary>
    Private glfMskCdContaContabil As SUMask
    Private glfMskCdNivelContabil As SUMask
    Private glfMskCdGrupoContabil As SUMask
    Private glfMskDtVigencia As SUMask
    Private glfMskDtAlteracao As SUMask
    Private glfMskCdGrupoUG As SUMask
    Private glfMskUGVinculada As SUMask
    Private glfMskCdOrigemDestino As SUMask
    Private glfCboSistemaConta As VB6ComboBox
    Private glfcboTipoConta As VB6ComboBox
    Private glfcboTipoContaTC As VB6ComboBox
    Private glfMskCdElencoPadraoTC As SUMask
    Private glfLblContaVinculada As VB6Label
    Private glfCboContaVinculada As VB6ComboBox
    Private glfLblTipoConta As VB6Label
    Private glfLblTipoContaTC As VB6Label
    Private glfMskCdOrgao As SUMask
    Private glfLblIdFundo As VB6Label
    Private glfCboIdFundo As VB6ComboBox
    Private glfCboOrigemConta As VB6ComboBox
    Private glfChkContaDeposito As VB6CheckBox
    Private glfMskCdFonteRecurso As SUMask
    Private glfMskCdSubtipoLancamento As SUMask

    ''' <summary>
    ''' Set by CarregaRegistro to True when the loaded row has a positive account code.
    ''' </summary>
    Private glfAlteracao As Boolean
    ''' <summary>
    ''' Level code of the row last loaded by CarregaRegistro.
    ''' </summary>
    Private glfNivelAnterior As String = ""
    ''' <summary>
    ''' Plan type read from the Parametros row for the prefecture's state during construction, or
    ''' taken from the system cache.
    ''' </summary>
    Private glfidPlanoPadrao As enuTipoPlanoConta

    ''' <summary>
    ''' Number of mask segments, counted once at construction.
    ''' </summary>
    Private glfNumeroPosicoes As Short
    ''' <summary>
    ''' Accounting mask of the current vigência with every '9' turned into '#', for use by
    ''' supEditaMascara and the level helpers.
    ''' </summary>
    Private glfMascaraContabil As String = ""
    Private glfNoLock As Boolean = False
    ''' <summary>
    ''' Set by the account-code LostFocus when the typed code is zero or blank; it makes AntesGravar
    ''' take the next number from the numbering service.
    ''' </summary>
    Private glfContaNova As Boolean


'*** Construtor apenas para controle *****************************
    Public Sub New()
        ' Runs the VB6-style initializer so every instance, including the helper instance built in
        ' funAtualiza_FR_CA, binds its vigência and occurrence objects and resolves the cached
        ' settings.
        Class_Initialize_VB6()
    End Sub

#Region " NOVA INFRAESTRUTURA "

    '*************************************************************************
    '******** EVENTO : Class_Initialize *************************************
    '*************************************************************************
    '********Inicializa os objetos de banco de dados com os valores default *
    '*************************************************************************
    Private Sub Class_Initialize_VB6()
        ' Aliases the interface's Container to the same object the service reads and writes, so
        ' both views always show the same rows.
        glfDados = glfServicosDB.Data
        glfVigenciaBD.Inicializar(glfVigenciaNegocio, enuBancoFinanceira.Financeira)
        glfOcorrenciaBD.Inicializar(glfOcorrenciaNegocio, enuBancoFinanceira.Financeira)
        ' Only the occurrence persistence accepts null fields; funAtualiza_FR_CA relies on this on
        ' its own instance when it writes Null6.
        glfOcorrenciaBD.PermiteCamposNulos = True

        ' The RPPS flag is resolved once per process under this class's name: on a cache miss the
        ' first UnidadeGestora row with a code below 9990 decides it ("S" gives True), and if no
        ' row is found nothing is cached and glbBaseRPPS keeps its value.
        If clsCacheSistema.TryGetValor(GetType(clsPlanoConta).Name, "glbBaseRPPS", glbBaseRPPS) = False Then
            If glfCache.LocalizarRegistro(enuBancoFinanceira.RPPS, "UnidadeGestora", "cdUnidadeGestora < 9990") Then
                glbBaseRPPS = glfCache.Data.FieldByName("idRPPS").AsString = "S"

                clsCacheSistema.GuardaValor(GetType(clsPlanoConta).Name, "glbBaseRPPS", glbBaseRPPS)
            End If
        End If

        ' The cache key includes the escaped state code, so each state keeps its own plan type;
        ' nothing is cached when no Parametros row matches.
        If clsCacheSistema.TryGetValor(GetType(clsPlanoConta).Name, "idPlanoPadrao" & funSQLAjustaString(glbUFPrefeitura), glfidPlanoPadrao) = False Then
            If glfCache.LocalizarRegistro(enuBancoFinanceira.ContasAPagar, "Parametros", "sgUfPrefeitura = " & funSQLAjustaString(glbUFPrefeitura)) Then
                glfidPlanoPadrao = glfCache.Data.FieldByName("idPlanoPadrao").AsInteger

                clsCacheSistema.GuardaValor(GetType(clsPlanoConta).Name, "idPlanoPadrao" & funSQLAjustaString(glbUFPrefeitura), glfidPlanoPadrao)
            End If
        End If

        ' Counted from glfMascaraContabil as it stands at construction; subCarregaMascaraContabil
        ' later replaces the mask without recounting.
        glfNumeroPosicoes = funRetornaPosicoesMascara(glfMascaraContabil)
        glfConsisteExclusaoHierarquia = True
        glfProcessaIntegridade = True
    End Sub

    ''' <summary>
    ''' Splits the mask on dots into rows of the scratch container and returns how many there are;
    ''' for example "#.##.###" gives 3.
    ''' </summary>
    Private Function funRetornaPosicoesMascara(ByVal parMascara As String)
        glfContainerMascaraContabil.AddField("Mascara", enuContainerDataType.enuString)

        glfContainerMascaraContabil.SplitS("Mascara", ".", parMascara)

        Return glfContainerMascaraContabil.Count
    End Function


    '*************************************************************************
    '******** EVENTO : ValidarDadosObrigatorio **************************************
    '*************************************************************************
    '********Funcao que executa as consistencias genericas do objeto. *******
    '********Executar: Consistencias genericas do objeto *******
    '*************************************************************************
    Private Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio

        ' Hands the current level code to the occurrence business object so its own validation
        ' sees the signature level; this method itself never rejects data.
        glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB!cdNivelContabil.AsString
        Return True

    End Function

#End Region

    ''' <summary>
    ''' Public entry for an integrity check: it sets the same signature level as
    ''' ValidarDadosObrigatorio, then delegates to the occurrence business object and discards its
    ''' message text.
    ''' </summary>
    Public Function ProcessaIntegridadeRegistro() As Boolean
        Dim lwMensagem As String = ""

        glfOcorrenciaNegocio.NivelAssinatura = glfServicosDB!cdNivelContabil.AsString

        Return glfOcorrenciaNegocio.ProcessaIntegridadeRegistro(lwMensagem)

    End Function


'*** Implementação do inferface : IContainerObjeto
    '*************************************************************************
    '******** EVENTO : AssociaObjetosVinculados *******************************
    '*************************************************************************
    '********Associa o objeto da janela aos seus campos no banco de dados    *
    '*************************************************************************
    Private Sub AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
        ' Binding the screen controls only makes sense when a linked-object collection exists;
        ' subAssociaObjetos reads each control from it.
        If Not glfObjetosVinculados Is Nothing Then
            subAssociaObjetos()
        End If

    End Sub


    '*************************************************************************
    '******** EVENTO : ClickButton ******************************
    '*************************************************************************
    '********Executa as acoes do CONSULTAR do objeto. *
    '*************************************************************************
    Private Function ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
        ' No per-field button action exists for this object; every click is accepted.
        Return True
    End Function


    '*************************************************************************
    '******** EVENTO : DataView *************************************
    '*************************************************************************
    '*************************************************************************
    Private ReadOnly Property DataView() As clsGridData Implements IContainerObjeto.DataView
        Get

        End Get
    End Property

    '*************************************************************************
    '******** EVENTO : Objeto container *************************************
    '*************************************************************************
    '********Retorna a propriedade Container via interface.          *
    '*************************************************************************
    Private ReadOnly Property Container() As clsContainer Implements IContainerObjeto.Container
        Get
            ' Same object as glfServicosDB.Data (aliased at construction).
            Return glfDados
        End Get
    End Property

    '***********************************************************************
    '******** EVENTO : Objeto servicoDB ************************************
    '***********************************************************************
    '********Retorna a propriedade ServicoDB via interface.          *******
    '***********************************************************************
    Private ReadOnly Property ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
        Get
            Return glfServicosDB
        End Get
    End Property


    '*************************************************************************
    '******** EVENTO : Objeto ObjetosVinculados *****************************
    '*************************************************************************
    '********Retorna a propriedade ObjetosVinculados via interface. *
    '*************************************************************************
    Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
        Get
            Return glfObjetosVinculados
        End Get
    End Property

    ''' <summary>
    ''' Read by CarregaRegistro to choose between a plain select and a no-lock select.
    ''' </summary>
    Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
        Get
            Return glfNoLock
        End Get
        Set(ByVal Value As Boolean)
            glfNoLock = Value
        End Set
    End Property

    '*************************************************************************
    '******** EVENTO : Inicializar *****************************************
    '*************************************************************************
    '********Inicializa o objeto                                    *********
    '********Executar: Objbd.Inicializar glfObjBanco                *********
    '*************************************************************************
    Private Sub Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar

        ' Remote access to PPAPlanoConta in the requested database; declaring cdContaContabil as
        ' key tells the container which field identifies a row.
        glfServicosDB.Inicializar("PPAPlanoConta", parDataBase, enuServicoDB.enuRemoto)
        glfServicosDB.CamposChave = "cdContaContabil"

    End Sub


    '*************************************************************************
    '******** EVENTO : ValidarDadosExclusao *****************************************
    '*************************************************************************
    '********Executar: limpar a tela de digitacao, posicionar a data, e nivel                *********
    '*************************************************************************
    Private Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
        ' Returns True without any dependency checks when the account has more than one
        ' occurrence, because Exclui then removes only one occurrence and keeps the account.
        ' Otherwise it checks, in order, the account's own existence and then each table that
        ' references it; the first hit fills the message and stops the chain. If a query cannot be
        ' opened, Exit Function returns the default False with no message.
        Dim lwFlOK As Boolean = False
        ' Base existence query; the WHERE clause for the current account code is appended below.
        Dim lwRecordset As String = "SELECT TOP 1 1 FROM PPAPlanoConta PPC "
        Dim lwMensagem As String = ""

        ' With two or more occurrences the main row survives deletion, so references to the
        ' account stay valid.
        If existeMaisDeUmaOcorrencia(glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger) Then
            lwFlOK = True
        Else
            lwRecordset = lwRecordset & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

            ' supCreateRecordset fills the shared glbSnapShot, which every later query in this
            ' method reuses and closes before the next one.
            If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                Exit Function
            End If

            ' No row means the account vanished between loading and deletion, which is reported as
            ' a concurrent removal.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                lwMensagem = "Conta Contabil não encontrada! A mesma pode ter sido excluída por outro usuário."
            Else
                lwRecordset = "SELECT TOP 10 idLancamento, dtVigencia, dsLancamento FROM PPALancamentoPadronizado"
                ' Standardized entries reference the account either as credit or as debit, each
                ' time with the type flag set to 1; both sides are checked in one query.
                lwRecordset = lwRecordset & " WHERE (idTipoCredito = " & 1 & " AND cdContaCredito = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger & ")"
                lwRecordset = lwRecordset & "    OR (idTipoDebito  = " & 1 & " AND cdContaDebito  = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger & ")"
                lwRecordset = lwRecordset & " ORDER BY idLancamento, dtVigencia"

                If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                    Exit Function
                End If

                If glbSnapShot.EOF = False Then
                    lwMensagem = "Não é possível excluir a Conta Contabil pois a mesma está sendo utilizada nos seguintes LCPs:"

                    While glbSnapShot.EOF = False
                        ' Each blocking entry is listed as id - date - description, one per line,
                        ' capped at ten by TOP 10.
                        lwMensagem = lwMensagem & vbCrLf & glbSnapShot!idLancamento.Value & " - " & Format6(glbSnapShot!dtVigencia.Value, "dd/mm/yyyy") & " - " & glbSnapShot!dsLancamento.Value
                        glbSnapShot.MoveNext()
                    End While

                    glbSnapShot.Close()
                Else
                    ' Next dependency: VPD account lists, again capped at ten.
                    lwRecordset = "SELECT TOP 10 idVPD, dtVigencia FROM PPAVPD_Contas"
                    lwRecordset = lwRecordset & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                    If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                        Exit Function
                    End If

                    If glbSnapShot.EOF = False Then
                        lwMensagem = "Não é possível excluir a Conta Contabil pois a mesma está sendo utilizada nas seguintes VPDs:"

                        While glbSnapShot.EOF = False
                            lwMensagem = lwMensagem & vbCrLf & glbSnapShot!idVPD.Value & " - " & Format6(glbSnapShot!dtVigencia.Value, "dd/mm/yyyy")
                            glbSnapShot.MoveNext()
                        End While

                        glbSnapShot.Close()
                    Else
                        ' Next dependency: VPA account lists.
                        lwRecordset = "SELECT TOP 10 idVPA, dtVigencia FROM PPAVPA_Contas"
                        lwRecordset = lwRecordset & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                        If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                            Exit Function
                        End If

                        If glbSnapShot.EOF = False Then
                            lwMensagem = "Não é possível excluir a Conta Contabil pois a mesma está sendo utilizada nas seguintes VPAs:"

                            While glbSnapShot.EOF = False
                                lwMensagem = lwMensagem & vbCrLf & glbSnapShot!idVPA.Value & " - " & Format6(glbSnapShot!dtVigencia.Value, "dd/mm/yyyy")
                                glbSnapShot.MoveNext()
                            End While

                            glbSnapShot.Close()
                        Else
                            ' Next dependency: accounting reference rows.
                            lwRecordset = "SELECT TOP 10 idContabilizacaoReferencia, dtVigencia FROM PPAContabilizacaoReferenciaContas"
                            lwRecordset = lwRecordset & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                            If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                                Exit Function
                            End If

                            If glbSnapShot.EOF = False Then
                                lwMensagem = "Não é possível excluir a Conta Contabil pois a mesma está sendo utilizada nas seguintes Referências:"

                                While glbSnapShot.EOF = False
                                    lwMensagem = lwMensagem & vbCrLf & glbSnapShot!idContabilizacaoReferencia.Value & " - " & Format6(glbSnapShot!dtVigencia.Value, "dd/mm/yyyy")
                                    glbSnapShot.MoveNext()
                                End While

                                glbSnapShot.Close()
                            Else
                                glbSnapShot.Close()
                                ' Account mapping (de-para) where this account is the target; the
                                ' extra "> 0" condition excludes empty targets.
                                lwRecordset = "SELECT dtExercicio FROM PPADeParaContaContabil"
                                lwRecordset = lwRecordset & " WHERE cdContaPara = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                                lwRecordset = lwRecordset & "   AND cdContaPara > 0"

                                If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                                    Exit Function
                                End If

                                If glbSnapShot.EOF = False Then
                                    ' Only the first exercise year found is quoted, because the
                                    ' message is built from the current row without looping.
                                    lwMensagem = "Não é possível excluir a Conta Contábil pois a mesma está sendo utilizada no Relacionamento das Contas Contábeis no exercício de " & _
                                        glbSnapShot!dtExercicio.Value & "."

                                    glbSnapShot.Close()
                                Else
                                    glbSnapShot.Close()
                                    ' Next dependency: retentions, listed with code, date and
                                    ' description.
                                    lwRecordset = "SELECT TOP 10 cdRetencao, dtVigencia, dsRetencao from PPARetencao where cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                                    If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                                        Exit Function
                                    End If

                                    If glbSnapShot.EOF = False Then
                                        lwMensagem = "Não é possível excluir a Conta Contábil pois a mesma está sendo utilizada nas seguintes Retenções:"

                                        While glbSnapShot.EOF = False
                                            lwMensagem = lwMensagem & vbCrLf & glbSnapShot!cdRetencao.Value & " - " & Format6(glbSnapShot!dtVigencia.Value, "dd/mm/yyyy") & " - " & glbSnapShot!dsretencao.Value
                                            glbSnapShot.MoveNext()
                                        End While

                                        glbSnapShot.Close()
                                    Else
                                        glbSnapShot.Close()
                                        ' Another account's operating rule that names this account
                                        ' as its linked account blocks deletion.
                                        lwRecordset = "SELECT cdContaContabil From PPAPlanoContaFuncionamento where cdContaContabilVinculada = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                                        If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                                            Exit Function
                                        End If

                                        If glbSnapShot.EOF = False Then
                                            lwMensagem = "Não é possível excluir a Conta Contábil pois a mesma está sendo utilizada no funcionamento da Conta: " & glbSnapShot!cdContaContabil.Value
                                            glbSnapShot.Close()
                                        Else
                                            ' Exceptions inside operating rules are checked
                                            ' through the join on idPlanoContaFuncionamento.
                                            lwRecordset = "SELECT A.cdContaContabil "
                                            lwRecordset = lwRecordset & " From PPAPlanoContaFuncionamento A,"
                                            lwRecordset = lwRecordset & " PPAPlanoContaFuncionamentoExc B "
                                            lwRecordset = lwRecordset & " Where A.idPlanoContaFuncionamento = B.idPlanoContaFuncionamento "
                                            lwRecordset = lwRecordset & " And cdContaContabilVinculadaExc = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                                            If Not supCreateRecordset(lwRecordset, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma) Then

                                                Exit Function
                                            End If

                                            If glbSnapShot.EOF = False Then
                                                lwMensagem = "Não é possível excluir a Conta Contábil pois a mesma está sendo utilizada nas exceções do funcionamento da Conta: " & glbSnapShot!cdContaContabil.Value
                                                glbSnapShot.Close()
                                            Else
                                                ' Last check, against the revenue-nature
                                                ' configuration. The helper clears
                                                ' parMensagemRetorno, so when it finds nothing
                                                ' lwMensagem stays empty and deletion is allowed.
                                                If existeRelacionamentoConfiguracaoNaturezaReceitaContaContabil(parMensagemRetorno) Then
                                                    lwMensagem = parMensagemRetorno
                                                End If

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' An empty message means every check passed; any text is returned to the caller and
            ' deletion is refused.
            If lwMensagem <> "" Then
                parMensagemRetorno = lwMensagem
            Else
                lwFlOK = True
            End If
        End If



        Return lwFlOK
    End Function

    ''' <summary>
    ''' Sets parMensagemRetorno to Nothing, then to a refusal text when
    ''' CONFIGURACAO_NATUREZA_RECEITA has a row whose ID_CONTA_CONTABIL equals the current account;
    ''' returns True only in that case.
    ''' </summary>
    Private Function existeRelacionamentoConfiguracaoNaturezaReceitaContaContabil(ByRef parMensagemRetorno As String) As Boolean
        Dim lwRetorno As Boolean
        Dim lwRecordset As String

        lwRecordset = "SELECT TOP 1 1"
        parMensagemRetorno = Nothing
        lwRetorno = False

        lwRecordset = lwRecordset & " FROM CONFIGURACAO_NATUREZA_RECEITA"
        lwRecordset = lwRecordset & " WHERE ID_CONTA_CONTABIL = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

        If supExisteSQL(lwRecordset, 0, glbDataBasePAODBC) Then
            parMensagemRetorno = "Não é possível excluir a Conta Contábil pois a mesma está sendo utilizada no Relacionamento da Configuração Natureza de Receita x Conta Contábil. " _
                & "Ajuste o relacionamento e tente novamente."

            lwRetorno = True

        End If

        Return lwRetorno
    End Function

    '*************************************************************************
    '******** EVENTO : ValidarDados **************************************
    '*************************************************************************
    '********Executar: limpar a tela de digitacao, posicionar a data, e nivel                *********
    '*************************************************************************
    Private Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados

        ' No cross-field validation is done at this stage; the level and keys are prepared in
        ' AntesGravar instead.
        Return True

    End Function

    '*************************************************************************
    '******** EVENTO : AntesGravar *************************************
    '*************************************************************************
    '********Executar: limpar a tela de digitacao, posicionar a data, e nivel                *********
    '*************************************************************************
    Private Function AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
        ' Prepares the main row before it is written. A new account takes the next PlanoConta
        ' number, and the UG fields come from glbCdUgCriacao. The vigência id and the level id
        ' come from the loaded vigência. The level code is normalized to the current mask, and the
        ' parent account is derived from the level depth. This needs the screen controls to be
        ' bound and the vigência to be loaded by the alteration-date LostFocus.
        Dim lwCdProximaConta As Integer

        If glfContaNova Then
            lwCdProximaConta = fugObterNumeracaoAtual(enumProximaNumeracao.PlanoConta, 0, -1)

            ' The next number overrides whatever code is shown, so the screen and the saved row
            ' end up showing the same code.
            If lwCdProximaConta <> glfMskCdContaContabil.Text Then
                glfMskCdContaContabil.Text = lwCdProximaConta

            End If
        End If


        glfServicosDB.Data.FieldByName("cdUGCriacao").AsInteger = glbCdUgCriacao
        glfServicosDB.Data.FieldByName("cdUnidadeGestora").AsInteger = glbCdUgCriacao
        glfServicosDB.Data.FieldByName("idPlanoContaVigencia").AsInteger = glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsInteger
        ' Resolves the level's id from the vigência's level table; the result is -1 when the depth
        ' has no matching level.
        glfServicosDB.Data.FieldByName("idPlanoContaNivel").AsInteger = funRetornaIdNivelMascara(glfMskCdNivelContabil.Text)

        ' GRAVA A CONTA
        glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger = Me.glfMskCdContaContabil.Text

        ' The level is unmasked and then re-masked with glfMascaraContabil, so the stored
        ' cdNivelContabil follows the current vigência's layout however it was typed.
        glfMskCdNivelContabil.Text = supTiraMascara(glfMskCdNivelContabil.Text, glfNivelRetorno)
        glfMskCdNivelContabil.Text = supEditaMascara(glfMskCdNivelContabil.Text, glfMascaraContabil)
        glfServicosDB.Data.FieldByName("cdNivelContabil").AsString = glfMskCdNivelContabil.Text
        Dim lwNivelPlano As Integer

        ' The depth of the level within the mask decides whether the account has a parent: depth 1
        ' is a root and stores 0 as parent.
        lwNivelPlano = fugRetornaNivelMascaraPlano(glfMskCdNivelContabil.Text, glfMascaraContabil)

        If lwNivelPlano > 1 Then
            ' The parent code is looked up from the depth, the mask, the vigência id and the
            ' formatted level.
            glfServicosDB.Data.FieldByName("cdContaContabilPai").AsInteger = fugRetornaCodigoPaiPlano(lwNivelPlano, _
                                                                                                           glfMascaraContabil, _
                                                                                                           glfVigenciaBD.Dados.FieldByName("idPlanoContaVigencia").AsString, _
                                                                                                           glfMskCdNivelContabil.Text)
        Else
            glfServicosDB.Data.FieldByName("cdContaContabilPai").AsInteger = 0
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns the idPlanoContaNivel whose nrNivel equals the depth of the given level under the
    ''' current mask, or -1 when no level row matches.
    ''' </summary>
    Private Function funRetornaIdNivelMascara(ByVal parNivelContabil As String) As Integer
        Dim lwIdPlanoContaNivel As Integer

        lwIdPlanoContaNivel = -1
        If Me.glfVigenciaNegocio.PlanoContaNiveis.Dados.Locate("nrNivel",
                                                       fugRetornaNivelMascaraPlano(parNivelContabil, glfMascaraContabil)) = True Then

            lwIdPlanoContaNivel = glfVigenciaNegocio.PlanoContaNiveis.Dados.FieldByName("idPlanoContaNivel").AsInteger

        End If

        Return lwIdPlanoContaNivel

    End Function

    ''' <summary>
    ''' Loads the vigência whose mask formats the level. With a screen attached, it is chosen by the
    ''' reference date typed in the vigência field; without one, by the idPlanoContaVigencia already
    ''' in the main row. If no vigência loads, glfMascaraContabil keeps its previous value.
    ''' </summary>
    Private Sub subCarregaMascaraContabil()
        Dim lwWhere As String = ""
        Dim lwMascara As String = ""

        If Me.glfObjetosVinculados.Count > 0 Then

            lwWhere = "dtReferencia = " & funSQLAjustaData(glfMskDtVigencia.Text)

        Else

            lwWhere = "idPlanoContaVigencia = " & Me.glfServicosDB.Item("idPlanoContaVigencia").AsInteger

        End If

        If Me.glfVigenciaBD.CarregaRegistro(lwWhere, True) Then

            lwMascara = glfVigenciaNegocio.funRetornaMascara()

            ' Mask digits become '#' placeholders, for example "9.9.99" becomes "#.#.##".
            glfMascaraContabil = Replace(lwMascara, "9", "#")
        End If

    End Sub

    ''' <summary>
    ''' Saves the occurrence after the main row has been written. It works out the alteration date,
    ''' and for SP from 2014 on, when a screen is attached, keeps the other accounts of the same
    ''' bank account in step with this one's funding source and application. It then copies the
    ''' account code, optionally backs up the saved main row, and writes the occurrence. It returns
    ''' False if any step fails.
    ''' </summary>
    Private Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
        Dim lwRetorno As Boolean = False

        ' Guarantees a current occurrence row so the field reads and writes below have a row to
        ' act on.
        If Me.glfOcorrenciaBD.Dados.Count = 0 Then

            Me.glfOcorrenciaBD.Dados.Insert()

        End If

        Dim lwDtAlteracao As Date

        ' With a screen the date comes from the alteration-date field; otherwise from the
        ' occurrence row itself.
        If Me.glfObjetosVinculados.Count > 0 Then

            lwDtAlteracao = CDate(Me.glfMskDtAlteracao.Text)

        Else

            lwDtAlteracao = Me.glfOcorrenciaBD.Dados.FieldByName("dtAlteracao").AsDate

        End If

        Dim lwSQL As String = ""
        Dim lwSQLPlanoContaOcorrencia As New RecordSetFinanceira
        Dim lwSQLContaCorrente As New RecordSetFinanceira

        '#DES15954 - Correção para atualização das aplicações da conta corrente
        If (glbUFPrefeitura = "SP" And glbExercicio >= 2014 And glfOcorrenciaBD.Dados.Count <> 0 And glfObjetosVinculados.Count > 0) Then
            ' Only occurrences whose idContaCorrente equals 2 take part in the propagation.
            If (glfOcorrenciaBD.Dados.FieldByName("idContaCorrente").AsInteger = 2) Then

                ' Reads the stored active occurrence (idSituacao 0) of this account at the same
                ' alteration date, joined to its bank-account row, to compare old and new values.
                lwSQL = "SELECT PCO.cdFonteRecurso, PCO.cdAplicacao,"
                lwSQL = lwSQL & " CC.cdBanco, CC.cdAgencia, CC.dgAgencia,"
                lwSQL = lwSQL & " CC.cdContacorrente, CC.dgContaCorrente"
                lwSQL = lwSQL & " FROM PPAPlanoContaOcorrencia PCO, PPAContaCorrente CC"
                lwSQL = lwSQL & " WHERE PCO.cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                lwSQL = lwSQL & "   AND PCO.cdContaContabil = CC.cdContaContabil"
                lwSQL = lwSQL & "   AND PCO.idSituacao = 0"
                lwSQL = lwSQL & "   AND PCO.dtAlteracao = " & funSQLAjustaData(lwDtAlteracao)

                If lwSQLContaCorrente.ExecSQL(lwSQL, enuBancoFinanceira.Financeira) = False Then
                    Exit Function
                End If

                If (Not lwSQLContaCorrente.EOF) Then

                    ' Propagation is needed only when the stored funding source differs from the
                    ' new one, or when the application codes differ after both pass through
                    ' fugRetornaCdAplicacaoID.
                    If (lwSQLContaCorrente!cdFonteRecurso <> glfOcorrenciaBD.Dados.FieldByName("cdfonterecurso").AsInteger Or _
                    Not (fugRetornaCdAplicacaoID(lwSQLContaCorrente!cdAplicacao) = fugRetornaCdAplicacaoID(glfOcorrenciaBD.Dados.FieldByName("cdaplicacao").AsInteger))) Then

                        ' Finds the other accounts on the same bank, agency and account number.
                        ' Their latest active occurrence up to the alteration date must still
                        ' carry the old source and application and differ from the new ones.
                        ' funAtualiza_FR_CA then moves them to the new values.
                        lwSQL = "SELECT A.cdContaContabil, b.cdFonteRecurso, b.cdaplicacao"
                        lwSQL = lwSQL & " FROM PPAContaCorrente A"
                        lwSQL = lwSQL & " INNER JOIN PPAPlanoContaOcorrencia b on a.cdContaContabil = b.cdContaContabil "
                        lwSQL = lwSQL & " WHERE A.cdBanco = " & lwSQLContaCorrente!cdBanco
                        lwSQL = lwSQL & "   AND A.cdAgencia = " & lwSQLContaCorrente!cdAgencia
                        lwSQL = lwSQL & "   AND A.dgAgencia = " & funSQLAjustaString(lwSQLContaCorrente!dgAgencia)
                        lwSQL = lwSQL & "   AND A.cdContacorrente = " & funSQLAjustaString(lwSQLContaCorrente!cdContaCorrente)
                        lwSQL = lwSQL & "   AND A.dgContaCorrente = " & funSQLAjustaString(lwSQLContaCorrente!dgContaCorrente)
                        lwSQL = lwSQL & "   AND A.cdcontacontabil <> " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                        lwSQL = lwSQL & "   AND (b.cdFonteRecurso <> " & glfOcorrenciaBD.Dados.FieldByName("cdfonterecurso").AsInteger & " OR dbo.funRetornaCdAplicacao(b.cdAplicacao) <> " & fugRetornaCdAplicacaoID(glfOcorrenciaBD.Dados.FieldByName("cdaplicacao").AsInteger) & ") "
                        lwSQL = lwSQL & "   AND b.cdFonteRecurso = " & lwSQLContaCorrente!cdFonteRecurso
                        lwSQL = lwSQL & "   AND dbo.funRetornaCdAplicacao(b.cdAplicacao) = " & fugRetornaCdAplicacaoID(lwSQLContaCorrente!cdAplicacao)
                        lwSQL = lwSQL & "   AND B.idSituacao = 0"
                        lwSQL = lwSQL & "   AND B.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia Vigencia WHERE Vigencia.cdContaContabil = B.cdContaContabil AND Vigencia.dtAlteracao <= " & funSQLAjustaData(lwDtAlteracao) & ")"

                        If lwSQLPlanoContaOcorrencia.ExecSQL(lwSQL, enuBancoFinanceira.Financeira) = False Then
                            Exit Function
                        End If

                        If (funAtualiza_FR_CA(lwSQLPlanoContaOcorrencia, lwDtAlteracao, glfOcorrenciaBD.Dados.FieldByName("cdFonteRecurso").AsInteger, glfOcorrenciaBD.Dados.FieldByName("cdAplicacao").AsInteger, parMensagemErro) = False) Then
                            Exit Function
                        End If
                    End If
                Else
                    ' No stored occurrence exists at this date, so the bank data is read straight
                    ' from PPAContaCorrente for this account.
                    lwSQL = "SELECT cdContaContabil, cdBanco, cdAgencia, dgAgencia, cdContacorrente, dgContaCorrente"
                    lwSQL = lwSQL & " FROM PPAContaCorrente"
                    lwSQL = lwSQL & " WHERE cdContaContabil = " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

                    If lwSQLContaCorrente.ExecSQL(lwSQL, enuBancoFinanceira.Financeira) = False Then
                        Exit Function
                    End If

                    'Caso seja alterado o dados de Fonte de Recurso ou Aplicação na Aplicação de Conta Corrente, as demais contas devem ser alteradas, coerentemente.
                    If (Not lwSQLContaCorrente.EOF) Then

                        ' Here every other account on the same bank account whose latest active
                        ' occurrence differs from the new values is aligned, without requiring it
                        ' to match any old value.
                        lwSQL = "SELECT A.cdContaContabil, B.cdFonteRecurso, B.cdaplicacao"
                        lwSQL = lwSQL & " FROM PPAContaCorrente A"
                        lwSQL = lwSQL & " INNER JOIN PPAPlanoContaOcorrencia B ON A.cdContaContabil = B.cdContaContabil "
                        lwSQL = lwSQL & " WHERE A.cdBanco = " & lwSQLContaCorrente!cdBanco
                        lwSQL = lwSQL & "   AND A.cdAgencia = " & lwSQLContaCorrente!cdAgencia
                        lwSQL = lwSQL & "   AND A.dgAgencia = " & funSQLAjustaString(lwSQLContaCorrente!dgAgencia)
                        lwSQL = lwSQL & "   AND A.cdContacorrente = " & funSQLAjustaString(lwSQLContaCorrente!cdContaCorrente)
                        lwSQL = lwSQL & "   AND A.dgContaCorrente = " & funSQLAjustaString(lwSQLContaCorrente!dgContaCorrente)
                        lwSQL = lwSQL & "   AND A.cdcontacontabil <> " & glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger
                        lwSQL = lwSQL & "   AND (B.cdFonteRecurso <> " & glfOcorrenciaBD.Dados.FieldByName("cdfonterecurso").AsInteger & " OR dbo.funRetornaCdAplicacao(b.cdAplicacao) <> " & fugRetornaCdAplicacaoID(glfOcorrenciaBD.Dados.FieldByName("cdaplicacao").AsInteger) & ") "
                        lwSQL = lwSQL & "   AND B.idSituacao = 0"
                        lwSQL = lwSQL & "   AND B.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia Vigencia WHERE Vigencia.cdContaContabil = B.cdContaContabil AND Vigencia.dtAlteracao <= " & funSQLAjustaData(lwDtAlteracao) & ")"

                        If lwSQLPlanoContaOcorrencia.ExecSQL(lwSQL, enuBancoFinanceira.Financeira) = False Then
                            Exit Function
                        End If

                        If (Not lwSQLPlanoContaOcorrencia.EOF) Then

                            If (funAtualiza_FR_CA(lwSQLPlanoContaOcorrencia, lwDtAlteracao, glfOcorrenciaBD.Dados.FieldByName("cdFonteRecurso").AsInteger, glfOcorrenciaBD.Dados.FieldByName("cdAplicacao").AsInteger, parMensagemErro) = False) Then
                                Exit Function
                            End If
                        End If
                    End If

                End If
            End If
        End If

        ' The occurrence must carry the final account code, which AntesGravar may have just
        ' assigned from the numbering service.
        glfOcorrenciaBD.Dados.FieldByName("cdContaContabil").AsInteger = Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger

        ' A failed backup stops the save before the occurrence is written, and DepoisGravar
        ' returns False.
        If glfProcessaIntegridade = True Then
            Dim lwCripto As New CriptoGlobal

            lwCripto.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.PPAPlanoContaBACKUP)

            If lwCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(glfServicosDB) = False Then

                Exit Function
            End If
        End If

        ' The occurrence business object must know whether integrity processing is on before Grava
        ' runs.
        Me.glfOcorrenciaNegocio.ProcessaIntegridade = Me.glfProcessaIntegridade

        If Me.glfOcorrenciaBD.Grava(parValidarDados, parMensagemErro) Then

            lwRetorno = True

        End If

        Return lwRetorno

    End Function

    '*************************************************************************
    '******** EVENTO : funAtualiza_FR_CA ************************************
    '*************************************************************************
    '********Atualiza e assinala o Plano de Contas = 1                     *******
    '********Executar: funAtualizaAssinalaPlano_Sim                 *******
    '*************************************************************************
    Public Function funAtualiza_FR_CA(ByVal parDados As RecordSetFinanceira, ByVal pardtAlteracao As Date, ByVal parCdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByRef parMensagemErro As String) As Boolean
        ' Rewrites the latest active occurrence of each account in parDados so that it carries the
        ' given funding source and application at the given alteration date. Each row is loaded
        ' from the occurrence joined to PPAPlanoConta and saved through a helper clsPlanoConta.
        ' The containers are then emptied and given a fresh row for the next account. It returns
        ' True for an empty input and False as soon as a load or save fails.
        Dim lwSQL As String = ""
        Dim lwContainer As New clsContainer
        Dim lwObjBanco As New clsObjBancoDados
        ' A separate clsPlanoConta instance acts as the business object of lwObjBanco; its
        ' occurrence container receives the edited values, while lwObjBanco's own container
        ' receives the joined row.
        Dim lwPlanoContaNegocio As New clsPlanoConta
        ' A date after the sentinel literal counts as a real alteration date; otherwise each row's
        ' own dtAlteracao is used instead.
        Dim lwFlAchouVigencia As Boolean = (pardtAlteracao > #12/30/1899#)
        Dim lwBarraProgresso As clsProgresso
        Dim lwFlExibeBarrasProgresso As Boolean = False

        If parDados.EOF Then
            Return True
        Else
            Dim lwQtde As Integer

            lwQtde = parDados.RecordCount
            parDados.MoveFirst()

            ' The progress window appears only for more than ten accounts; smaller batches run
            ' silently.
            If lwQtde > 10 Then
                lwBarraProgresso = New clsProgresso
                lwBarraProgresso.BarraProgressoVisivel = True
                lwBarraProgresso.BotaoCancela = False
                lwBarraProgresso.TipoImagem = enuImagemProgresso.Executar
                lwBarraProgresso.Titulo = "Aguarde"
                lwBarraProgresso.Mensagem(enuPosicaoMensagem.Simples) = "Atualizando plano de contas"
                lwBarraProgresso.ValorMinimo = 0
                lwBarraProgresso.ValorMaximo = 100
                lwBarraProgresso.Valor = 0
                lwBarraProgresso.MostraJanela()

                lwFlExibeBarrasProgresso = True
            End If

            While parDados.EOF = False
                ' The helper persistence is bound once, on the row reported at position 0.
                If parDados.AbsolutePosition = 0 Then
                    lwObjBanco.Inicializar(lwPlanoContaNegocio, enuBancoFinanceira.Financeira)
                    lwObjBanco.PermiteCamposNulos = True
                End If

                ' PCO.* and PC.* come back in one row, so both the plain-account container and the
                ' occurrence container can be loaded from it.
                lwSQL = "SELECT PCO.*        ,PC.*   FROM PPAPlanoContaOcorrencia PCO   JOIN PPAPlanoConta PC     ON PC.cdContaContabil = PCO.cdContaContabil  WHERE PCO.cdContaContabil = " & parDados!cdContaContabil
                lwSQL = lwSQL & "   AND PCO.idSituacao = 0 "
                lwSQL = lwSQL & "   AND PCO.dtAlteracao = (SELECT MAX(X.dtAlteracao) "
                lwSQL = lwSQL & "                            FROM PPAPlanoContaOcorrencia X "
                lwSQL = lwSQL & "                           WHERE X.cdContaContabil = PCO.cdContaContabil "
                ' The cutoff is the row's own dtAlteracao while pardtAlteracao still holds the
                ' sentinel, otherwise pardtAlteracao; the loop below may already have replaced it
                ' with an earlier row's date.
                If pardtAlteracao <= #12/30/1899# Then
                    lwSQL = lwSQL & "                 AND X.dtAlteracao <= " & funSQLAjustaData(parDados!dtAlteracao) & ")"
                Else
                    lwSQL = lwSQL & "                 AND X.dtAlteracao <= " & funSQLAjustaData((pardtAlteracao)) & ")"
                End If

                If lwContainer.LoadFromSQL(lwSQL, glbDataBasePAODBC) = False Then
                    Exit Function
                End If

                If lwContainer.EOF = False Then
                    If (Not lwFlAchouVigencia) Then
                        pardtAlteracao = parDados!dtAlteracao
                    End If

                    lwObjBanco.Dados.LoadRecordFromContainer(lwContainer)
                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(lwContainer)

                    ' A latest occurrence from another date is not overwritten: its
                    ' idPlanoContaOcorrencia is cleared and its date is moved to pardtAlteracao,
                    ' so the saved row is dated at the alteration.
                    If (lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> pardtAlteracao) Then
                        lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
                    End If
                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = pardtAlteracao

                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("cdFonteRecurso").AsInteger = parCdFonteRecurso
                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("cdAplicacao").AsInteger = parcdAplicacao
                    ' An integer field compared with Nothing is compared with 0, so a zero product
                    ' id is written as Null6 instead of zero.
                    If (lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").AsInteger = Nothing) Then
                        lwPlanoContaNegocio.OcorrenciaObjBD.Dados.FieldByName("ID_PRODUTO_FINANCEIRO").Value = Null6
                    End If

                    If lwObjBanco.Grava(False, parMensagemErro) = False Then
                        Exit Function
                    End If

                    ' Emptying both containers and inserting a blank row leaves clean rows for the
                    ' next account's LoadRecordFromContainer.
                    lwObjBanco.Dados.DeleteAll()
                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.DeleteAll()

                    lwObjBanco.Dados.Insert()
                    lwPlanoContaNegocio.OcorrenciaObjBD.Dados.Insert()

                End If

                If lwFlExibeBarrasProgresso Then
                    ' The window is refreshed only when the rounded percentage changes; for
                    ' example, row 5 of 25 gives 20, so rows 6 to 9 refresh only as 24, 28 and so
                    ' on are reached. DoEvents6 lets the window repaint during the loop.
                    If lwBarraProgresso.Valor <> CShort(Format6(parDados.AbsolutePosition / lwQtde * 100, "000")) Then
                        lwBarraProgresso.Valor = parDados.AbsolutePosition / lwQtde * 100
                        lwBarraProgresso.Mensagem(enuPosicaoMensagem.Simples) = "Atualizando plano de contas [" & Format6(parDados.AbsolutePosition, "000000") & "] de [" & lwQtde & "]"
                        DoEvents6()
                    End If
                End If

                parDados.MoveNext()
            End While
        End If

        If lwFlExibeBarrasProgresso Then
            lwBarraProgresso.EscondeJanela()
            lwBarraProgresso = Nothing
            lwFlExibeBarrasProgresso = False
        End If

        lwContainer = Nothing
        lwObjBanco = Nothing
        lwPlanoContaNegocio = Nothing

        Return True
    End Function

    '*************************************************************************
    '******** EVENTO : CarregaRegistro **************************************
    '*************************************************************************
    '********Carrega o objeto dados                                 *********
    '*************************************************************************
    Private Function CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
        ' Selects the main row with or without a lock depending on NoLock, and copies the key
        ' fields to the screen when rows exist and a screen is attached. It records whether this
        ' is an existing account and its previous level. It always returns True, even when nothing
        ' is found.
        Dim lwFlRetorno As Boolean

        If glfNoLock Then
            glfServicosDB.Servico = enumContainerDBServico.enuSelectNoLock
        Else
            glfServicosDB.Servico = enumContainerDBServico.enuSelect
        End If
        glfServicosDB.Selecionar(parWhere)
        lwFlRetorno = glfServicosDB.Data.Count > 0

        If lwFlRetorno AndAlso Me.glfObjetosVinculados.Count > 0 Then

            subCarregaCamposVinculados()

        End If

        ' A positive code after the select marks an edit of an existing account rather than a new
        ' one.
        glfAlteracao = glfServicosDB.Item("cdContaContabil").AsInteger > 0
        glfNivelAnterior = glfServicosDB.Item("cdNivelContabil").AsString

        Return True

    End Function


    '*************************************************************************
    '******** EVENTO : Limpa ************************************************
    '*************************************************************************
    '********Limpa os dados da interface.            *
    '*************************************************************************
    Private Function Limpa() As Boolean Implements IContainerObjeto.Limpa
        ' Resets the main container to a single empty row, clears the bound screen fields and
        ' clears the occurrence data, so the next entry starts with no leftover keys.
        Dim lwRetorno As Boolean = True

        Me.glfServicosDB.Data.DeleteAll()
        Me.glfServicosDB.Data.Insert()
        subLimpaCampos()
        glfOcorrenciaBD.Limpa()

        Return lwRetorno

    End Function
    '*************************************************************************
    '******** EVENTO : subLimpaCampos*************************************
    '*************************************************************************
    '********Executar: limpar a tela de digitacao, posicionar a data, e nivel                *********
    ' #DES13921 - Tela do Lançamento do Plano de Contas esta permitindo a inclusão de um novo lancamento sem informar a fonte de recurso
    '*************************************************************************
    Private Sub subLimpaCampos()
        ' Text fields are cleared while the combo boxes return to their first entry; the controls
        ' must already be bound by subAssociaObjetos.
        Me.glfMskDtAlteracao.Clear()
        Me.glfMskCdContaContabil.Clear()
        Me.glfMskCdNivelContabil.Clear()
        Me.glfcboTipoConta.ListIndex = 0
        Me.glfCboSistemaConta.ListIndex = 0
        Me.glfMskUGVinculada.Clear()
        Me.glfMskCdGrupoUG.Clear()
        Me.glfMskCdOrigemDestino.Clear()
        Me.glfMskCdElencoPadraoTC.Clear()
        Me.glfMskCdOrgao.Clear()
        Me.glfCboOrigemConta.ListIndex = 0
        Me.glfMskCdFonteRecurso.Clear()

    End Sub

    ''' <summary>
    ''' Removes the account's link in the balance matrix through PlanoContaSistemaDAO and returns
    ''' that call's result.
    ''' </summary>
    Private Function funExcluiRelacionamentoMSC(ByVal parcdContaContabil As Integer) As Boolean
        Dim DAO As PlanoContaSistemaDAO

        DAO = New PlanoContaSistemaDAO

        Return DAO.ExcluirRelacionamentoIDPlanoContaTorravo(parcdContaContabil)

    End Function

    '*************************************************************************
    '******** EVENTO : Exclui ***********************************************
    '*************************************************************************
    '********Executa a exclusao de um registro.                     *********
    '*************************************************************************
    Private Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui

        ' Deletes one occurrence, and when it was the only one, also removes the backup rows, the
        ' balance-matrix link and finally the PPAPlanoConta row.
        Dim lwFlExiste As Boolean
        Dim lwFlRetorno As Boolean

        ' Counted before anything is deleted, so the occurrence being removed is included: with 2
        ' occurrences only that occurrence goes, and with 1 the whole account is removed.
        lwFlExiste = existeMaisDeUmaOcorrencia(Me.glfOcorrenciaBD.Dados.FieldByName("cdContaContabil").AsInteger)

        ' A known occurrence id narrows the delete to that single row; without one, every
        ' occurrence matching parWhere is deleted.
        If Me.glfOcorrenciaBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger > 0 Then
            Me.glfOcorrenciaNegocio.ConsisteExclusaoHierarquia = glfConsisteExclusaoHierarquia

            lwFlRetorno = Me.glfOcorrenciaBD.Exclui(parWhere & " AND idPlanoContaOcorrencia = " & glfOcorrenciaBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger, parMensagemRetorno)
        Else
            lwFlRetorno = glfOcorrenciaBD.Exclui(parWhere, parMensagemRetorno)
        End If

        If lwFlRetorno Then
            ' The main row and its dependants are removed only when no other occurrence keeps the
            ' account alive.
            If Not lwFlExiste Then
                If funExcluiRegistros(parWhere, "PPAPlanoContaBACKUP") Then
                    ' If the matrix link cannot be removed, the main row is kept and the caller
                    ' gets an explanatory message.
                    If Not funExcluiRelacionamentoMSC(Me.glfOcorrenciaBD.Dados.FieldByName("cdContaContabil").AsInteger) Then
                        parMensagemRetorno = "Não foi possível excluir o relacionamento da matriz de saldos contábeis."

                        lwFlRetorno = False
                    Else
                        lwFlRetorno = funExcluiRegistros(parWhere, "PPAPlanoConta")
                    End If
                End If
            Else
                lwFlRetorno = True
            End If
        End If

        Return lwFlRetorno
    End Function

    Private Function AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
        Return True
    End Function
    Private Function DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
        Return True
    End Function

    '*************************************************************************
    '******** EVENTO : Consulta *****************************************
    '*************************************************************************
    '********Executa as acoes do CONSULTAR do objeto. *
    '*************************************************************************
    Private Function Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
        ' No extra action is needed on query; the record is loaded through CarregaRegistro.
        Return True
    End Function
    ''' <summary>
    ''' Sends field exits to the handlers for the alteration date and the account code; any other
    ''' field is accepted.
    ''' </summary>
    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
        Dim lwFlRetorno As Boolean = True

        Select Case parCampo

            Case PPAPlanoContaOcorrencia.dtAlteracao
                lwFlRetorno = LostFocus_glfmskDtAlteracao()

            Case PPAPlanoContaOcorrencia.cdContaContabil
                lwFlRetorno = LostFocus_glfmskCdContaContabil()

        End Select

        Return lwFlRetorno
    End Function

    Private Function LostFocus_glfmskCdContaContabil() As Boolean
        ' Val gives 0 for a blank or non-numeric code, so such an entry is treated as a new
        ' account to be numbered in AntesGravar.
        glfContaNova = Val(Me.glfMskCdContaContabil.Text) = 0

        Return True
    End Function

    Private Function LostFocus_glfmskDtAlteracao() As Boolean
        ' The mask and the vigência must be loaded first, because the date check below compares
        ' against the vigência's dtReferencia.
        subCarregaMascaraContabil()

        Dim lwFlRetorno As Boolean = False

        If supValidaCampo(Me.glfMskDtAlteracao) = True Then

            If supCampoPreenchido(Me.glfMskCdContaContabil) = True AndAlso supCampoPreenchido(Me.glfMskDtAlteracao) = True Then

                ' An alteration date earlier than the vigência's reference date is refused, and
                ' focus goes back to the date field.
                If CDate6(Me.glfMskDtAlteracao.Text) < Me.glfVigenciaBD.Dados.FieldByName("dtReferencia").AsDate Then
                    subVoltaCampo(Me.glfMskDtAlteracao)
                    supSMsgBox("Data não pode ser menor que a data de vigência.", 64)
                Else
                    ' CLng(Val(...)) turns the typed code into a plain number for the WHERE
                    ' clause.
                    CarregaRegistro("cdContaContabil = " & CLng(Val(Me.glfMskCdContaContabil.Text)))

                    ' When no account with that code exists, the container is reduced to one empty
                    ' row so the entry proceeds as a new account.
                    If Me.glfServicosDB.Data.FieldByName("cdContaContabil").AsInteger = 0 Then
                        Me.glfServicosDB.Data.DeleteAll()
                        Me.glfServicosDB.Data.Insert()
                    End If

                    ' The final result comes from the occurrence persistence's own handling of the
                    ' date field.
                    lwFlRetorno = Me.glfOcorrenciaBD.LostFocus(PPAPlanoContaOcorrencia.dtAlteracao)
                End If
            End If
        End If

        Return lwFlRetorno

    End Function

    ''' <summary>
    ''' Gives outside code the occurrence persistence; funAtualiza_FR_CA uses it on its helper
    ''' instance to load and edit occurrence fields.
    ''' </summary>
    Public ReadOnly Property OcorrenciaObjBD() As clsObjBancoDados
        Get
            Return glfOcorrenciaBD
        End Get

    End Property
    Public ReadOnly Property OcorrenciaObjNegocio() As clsPlanoContaOcorrencia
        Get

            Return Me.glfOcorrenciaNegocio

        End Get
    End Property

    '*************************************************************************
    '******** EVENTO : Finalizar *************************************
    '*************************************************************************
    '********Finaliza o objeto *
    '*************************************************************************
    Private Sub Finalizar() Implements IContainerObjeto.Finalizar
    End Sub

    '********************************************************************************************
    'Inicio  Metodos Auxiliares **************************************************************
    '********************************************************************************************

    'Associa os objetos tipicos e os especificos (que devem ser passados no ByRef)
    Private Sub subAssociaObjetos()
        ' Each control is fetched by its PPAPlanoConta field key; the declared field types fix
        ' which control kind each key must hold.
        glfMskDtVigencia = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.dtVigencia)
        glfMskDtAlteracao = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.dtAlteracao)
        glfMskCdContaContabil = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdContaContabil)
        glfMskCdNivelContabil = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdNivelContabil)
        glfMskCdGrupoContabil = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdGrupoContabil)
        glfcboTipoConta = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idTipoConta)
        glfLblTipoConta = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.lblTipoConta)
        glfcboTipoContaTC = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idTipoContaTC)
        glfLblTipoContaTC = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.lblTipoContaTC)
        glfCboSistemaConta = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idSistemaConta)
        glfMskUGVinculada = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdUGVinculada)
        glfMskCdGrupoUG = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdGrupoUG)
        glfLblContaVinculada = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.lblContaVinculada)
        glfCboContaVinculada = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idContaVinculada)
        glfMskCdOrigemDestino = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idOrigemDestino)
        glfMskCdElencoPadraoTC = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdElencoPadraoTC)
        glfMskCdOrgao = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdOrgao)
        glfLblIdFundo = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.lblIdFundo)
        glfCboIdFundo = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idFundo)
        glfCboOrigemConta = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idOrigemConta)
        glfChkContaDeposito = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idContaDeposito)
        glfMskCdFonteRecurso = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.cdFonteRecurso)
        glfMskCdSubtipoLancamento = Me.glfObjetosVinculados.Objeto(PPAPlanoConta.idSubtipoLancamento)

    End Sub

    Private Sub subCarregaCamposPlano(ByVal parCampo As String)

        ' subCarregaCampo copies the named field from the main container into its linked control.
        subCarregaCampo(parCampo, Me.glfServicosDB, Me.glfObjetosVinculados)

    End Sub

    Private Sub subCarregaCamposVinculados()

        subCarregaCamposPlano(PPAPlanoConta.cdContaContabil)

        ' The level field's maximum length is set to the mask length before the level is loaded;
        ' for example "#.#.##" allows 6 characters.
        glfMskCdNivelContabil.MaxLength = Len6(glfMascaraContabil)
        subCarregaCamposPlano(PPAPlanoConta.cdNivelContabil)

    End Sub


    ''' <summary>
    ''' The body is empty, so every event returns the default False.
    ''' </summary>
    Private Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

    End Function

#Region " Propriedades "

    ''' <summary>
    ''' Read by Exclui and forwarded to the occurrence business object before an occurrence is
    ''' deleted.
    ''' </summary>
    Public Property ConsisteExclusaoHierarquia() As Boolean
        Get
            Return glfConsisteExclusaoHierarquia
        End Get
        Set(ByVal value As Boolean)
            glfConsisteExclusaoHierarquia = value
        End Set
    End Property

    ''' <summary>
    ''' Controls the backup step and the integrity flag that DepoisGravar passes on.
    ''' </summary>
    Public Property ProcessaIntegridade() As Boolean
        Get
            Return glfProcessaIntegridade
        End Get
        Set(ByVal value As Boolean)
            glfProcessaIntegridade = value
        End Set
    End Property

#End Region

    'Verifica se existe mais de uma ocorrência da conta
    Private Function existeMaisDeUmaOcorrencia(ByVal parConta As Integer) As Boolean
        ' Counts every occurrence row of the account, whatever its situation. The result is True
        ' only for two or more rows: 1 gives False, 3 gives True, and a failed query also gives
        ' False.
        Dim lwSQL As String
        Dim lwQtdeOcorrencia As New RecordSetFinanceira
        Dim lwFlExiste As Boolean

        lwSQL = " Select count(*) Qtde " & _
                " From PPAPlanoContaOcorrencia" & _
                " Where cdContaContabil = " & parConta

        lwFlExiste = False

        lwQtdeOcorrencia.setSQL(lwSQL, enuBancoFinanceira.Financeira)

        If lwQtdeOcorrencia.Exec() = True Then
            lwFlExiste = lwQtdeOcorrencia.Item("Qtde") > 1
        End If

        lwQtdeOcorrencia = Nothing
        Return lwFlExiste
    End Function

End Class
