' Partial controller for the employee registration screen. It validates the internship fields,
' checks and opens the cession movement for ceded workers, picks a state-specific TCE trigger, and
' changes the admission date through clsFuncionario. Several containers and helper objects are
' lazy properties built on first read, and later methods fill and compare them.
' funPreparaAtualizacaoFFHC loads the stored judicial-process periods into glfProcessoJudicial and
' then calls funVerificaAlteracoesProcesso. That method builds month/process keys from
' glfProJudClone, toggles them against glfProcessoJudicial, and clears the eSocial queue send date
' for each remaining month. VerificaTipoProcesso sets glfTipoProcesso, and funValidaNrProcesso
' uses that value in its filter, so it must run first.
Imports GP.Comum
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Imports Torravo.Configuracoes

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' The internship controls are validated by funCriticaGravaEstagio, which brings tab 10 of
    ''' SSTab1 forward before focusing an empty one.
    ''' </summary>
    Public WithEvents cbonatEstagio As ISUComboBox
    Public WithEvents cbonivEstagio As ISUComboBox
    Public WithEvents mskareaEstagio As ISUMask
    Public WithEvents SSTab1 As ISUSSTab
    Public WithEvents mskdtPrevistaTerminoEstagio As ISUMask
    Public WithEvents mskInstEnsino As ISUMask
    Public WithEvents mskCdVinculoEmpregaticio As ISUMask
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents trgProcessoJudicial As ISUGrid
    Public WithEvents mskDtAdmissao As ISUMask

    ''' <summary>
    ''' Built on first read, so the getter never hands back Nothing. Assigning Nothing through the
    ''' setter only makes the next read create a fresh empty container.
    ''' </summary>
    Private Property glfProcessoJudicial() As clsContainer
        Get
            If glfProcessoJudicial_lazy Is Nothing Then
                glfProcessoJudicial_lazy = New clsContainer
            End If
            Return glfProcessoJudicial_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfProcessoJudicial_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern. funVerificaAlteracoesProcesso walks this container as the first side of
    ''' its month comparison, and funPreparaAtualizacaoFFHC empties it before that comparison runs.
    ''' </summary>
    Private Property glfProJudClone() As clsContainer
        Get
            If glfProJudClone_lazy Is Nothing Then
                glfProJudClone_lazy = New clsContainer
            End If
            Return glfProJudClone_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfProJudClone_lazy = value
        End Set
    End Property

    Private WithEvents glfClasseFuncionario As clsFuncionario

    ''' <summary>
    ''' Lazily created. subGravaMovimentoCedenciaTrabalhadorSemVinculo builds its own
    ''' clseSocialValida instead of using this one.
    ''' </summary>
    Private Property OBJeSocialValida() As clseSocialValida
        Get
            If OBJeSocialValida_lazy Is Nothing Then
                OBJeSocialValida_lazy = New clseSocialValida
            End If
            Return OBJeSocialValida_lazy
        End Get
        Set(ByVal value As clseSocialValida)
            OBJeSocialValida_lazy = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by glfParametrosTCE_lazy, not by a field named after the property.
    ''' FactoryTriggerTCE_Initialize adds the single row and its field layout.
    ''' </summary>
    Private Property locParametrosTCE() As clsContainer
        Get
            If Me.glfParametrosTCE_lazy Is Nothing Then
                Me.glfParametrosTCE_lazy = New clsContainer
            End If
            Return Me.glfParametrosTCE_lazy
        End Get
        Set(ByVal value As clsContainer)
            Me.glfParametrosTCE_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily created, so MolestiaGrave below always returns an instance.
    ''' </summary>
    Private Property glfMolestiaGrave() As clsMolestiaGrave
        Get
            If glfMolestiaGrave_lazy Is Nothing Then
                glfMolestiaGrave_lazy = New clsMolestiaGrave
            End If
            Return glfMolestiaGrave_lazy
        End Get
        Set(ByVal value As clsMolestiaGrave)
            glfMolestiaGrave_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when HISTORICOCEDENCIA has a row for this registration and contract with
    ''' inCedido = 1 and dtFim on or after glbDtRef. The untyped parameters are concatenated
    ''' straight into the SQL text, and the date is written as mm/dd/yyyy between # delimiters.
    ''' </summary>
    Public Function funVerificaTrabalhadorCedido(ByVal PMatricula, PContrato) As Boolean

        Dim rst As DAORecordset
        funVerificaTrabalhadorCedido = False

        'Verifica se o trabalhador já é cedido na funcionalidade Movimento de Cedência
        supConsultaSQL("SELECT cdMatricula " &
                       "FROM HISTORICOCEDENCIA" &
                       " WHERE cdMatricula = " & PMatricula &
                       "   AND sqContrato  = " & PContrato &
                       "   AND inCedido    = 1 " &
                       "   AND dtFim      >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabaseEmpresaODBC, rst)

        ' A row means the worker is already ceded; with no row the False set above stands.
        If Not rst.EOF Then
            'Marca como Verdadeiro para que o trabalhador não volte a ser cedido !!
            funVerificaTrabalhadorCedido = True

        End If

        ' rst is closed on both paths; the return value of supConsultaSQL is not checked before
        ' rst is read.
        rst.Close()

    End Function

    ''' <summary>
    ''' Reads glfQuadroVagas directly with no lazy creation, unlike MolestiaGrave, so it returns
    ''' whatever that field holds.
    ''' </summary>
    Public ReadOnly Property QuadroVagas() As clsQuadroVagas
        Get
            Return glfQuadroVagas
        End Get
    End Property

    Public ReadOnly Property MolestiaGrave() As clsMolestiaGrave
        Get
            Return glfMolestiaGrave
        End Get
    End Property


    ''' <summary>
    ''' Lazily created container with the same pattern as the properties above.
    ''' </summary>
    Private Property locParametrosCustomAD() As clsContainer
        Get
            If Me.locParametrosCustomAD_lazy Is Nothing Then
                Me.locParametrosCustomAD_lazy = New clsContainer
            End If
            Return Me.locParametrosCustomAD_lazy
        End Get
        Set(ByVal value As clsContainer)
            Me.locParametrosCustomAD_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the TCE trigger class from the company's state abbreviation; any state not listed,
    ''' including an empty result, gets the base TriggerTCE. Afterwards one row is inserted into
    ''' locParametrosTCE and seven Long fields are declared on it.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()

        Try

            Select Case RetornaSiglaUFEmpresa()
                Case "MG"
                    glfFactoryTriggerTCE = New clsTriggerTCEMGRegEmpregado
                Case "SP"
                    glfFactoryTriggerTCE = New clsTriggerTCESPRegEmpregado
                Case "SC"
                    glfFactoryTriggerTCE = New clsTriggerFENRETECRegEmpregado
                Case "ES"
                    glfFactoryTriggerTCE = New clsTriggerTCEESRegEmpregado
                Case Else
                    glfFactoryTriggerTCE = New TriggerTCE
            End Select

            With Me.locParametrosTCE
                .Insert()
                .AddField("CdMatricula", enuContainerDataType.cdType_Long)
                .AddField("SqContrato", enuContainerDataType.cdType_Long)
                .AddField("DtHistorico", enuContainerDataType.cdType_Long)
                .AddField("inSituacaoFuncional", enuContainerDataType.cdType_Long)
                .AddField("CdCargo", enuContainerDataType.cdType_Long) 'utilizado no trigger tce es
                .AddField("EVENTO", enuContainerDataType.cdType_Long)
                .AddField("dtAdmissao", enuContainerDataType.cdType_Long)
            End With

        Catch ex As Exception
            ' An exception in either step is handed to supTrataErro. glfFactoryTriggerTCE may then
            ' already be assigned while the parameter fields are only partly declared.
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' parNrContrato is matched against CD_MATRICULA. The rows are processed only when
    ''' supCreateRecordset returns False; a True return leaves the result False. With no stored rows
    ''' there is nothing to reconcile, so the result is True. Otherwise the result comes from
    ''' funVerificaAlteracoesProcesso.
    ''' </summary>
    Private Function funPreparaAtualizacaoFFHC(parNrContrato As Integer,
                                              parSqContrato As Short) As Boolean

        Dim rst As DAORecordset
        funPreparaAtualizacaoFFHC = False

        If Not supCreateRecordset(" SELECT ID " &
                                  "     ,CD_MATRICULA" &
                                  "     ,SQ_CONTRATO" &
                                  "     ,DT_INICIO" &
                                  "     ,DT_TERMINO" &
                                  "     ,ID_PROCESSO_INSS" &
                                  "     ,ID_PROCESSO_IRRF" &
                                  "     ,ID_PROCESSO_FGTS" &
                                  " FROM HISTORICOFUNCIONARIOPROCESSO" &
                                  " WHERE CD_MATRICULA = " & parNrContrato &
                                  "   AND SQ_CONTRATO  = " & parSqContrato,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  abErrorNoneOrAllIfMultipleFetch,
                                  glbPlataforma, rst) Then

            If rst.EOF Then
                funPreparaAtualizacaoFFHC = True
            Else
                'Prepara a camada Brain
                glfProJudClone.DeleteAll()
                ' The container is emptied before loading, so rows from an earlier call are not
                ' mixed into this comparison.
                glfProcessoJudicial.DeleteAll()
                glfProcessoJudicial.LoadFromRecordset(rst, False)

                funPreparaAtualizacaoFFHC = funVerificaAlteracoesProcesso()

            End If

        End If

    End Function

    ''' <summary>
    ''' Works in two phases. If funValidaEstagiario passes, it enables the internship fields, warns
    ''' when any required one is blank, then focuses the first empty enabled field in this order:
    ''' nature, level, area. If a nature is selected past index 0, it also requires level, area,
    ''' expected end date and institution. The result is True only when no check exits early.
    ''' </summary>
    Public Function funCriticaGravaEstagio() As Boolean

        funCriticaGravaEstagio = False

        If funValidaEstagiario() Then

            Call subHabilitaDesabilitaEstagio(-1)

            ' An area of "0" counts as blank for the warning. The message does not stop the save;
            ' the checks below do.
            If (cbonatEstagio.ListIndex < 0) Or
               (cbonivEstagio.ListIndex < 0) Or
               (Trim(mskareaEstagio.Text) = "") Or
               (Trim(mskareaEstagio.Text) = "0") Then
                'Aviso de campo obrigatório
                Call supSMsgBox("A Categoria do Trabalhador é Estagiário, verificar as informações obrigatórias.", 48)
            End If

            ' The doubled parentheses pass the control by value. A disabled empty field is
            ' skipped, not reported.
            If Not supCampoPreenchido((cbonatEstagio)) And
               (cbonatEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(cbonatEstagio)
                Exit Function
            End If

            If Not supCampoPreenchido((cbonivEstagio)) And
               (cbonivEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(cbonivEstagio)
                Exit Function
            End If

            If Not supCampoPreenchido((mskareaEstagio)) And
               (mskareaEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(mskareaEstagio)
                Exit Function
            End If

        End If


        ' The test is > 0, not >= 0, so the first list entry does not trigger these extra checks
        ' even though it satisfies the earlier ListIndex < 0 test.
        If cbonatEstagio.ListIndex > 0 Then

            If Not supCampoPreenchido((cbonivEstagio)) And
               (cbonivEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(cbonivEstagio)
                Exit Function
            End If

            If Not supCampoPreenchido((mskareaEstagio)) And
               (mskareaEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(mskareaEstagio)
                Exit Function
            End If

            If Not supCampoPreenchido((mskdtPrevistaTerminoEstagio)) And
               (mskdtPrevistaTerminoEstagio.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(mskdtPrevistaTerminoEstagio)
                Exit Function
            End If

            If Not supCampoPreenchido((mskInstEnsino)) And
               (mskInstEnsino.Enabled = True) Then
                Call TrocaTab(SSTab1, 10)
                Call supVoltaCampo(mskInstEnsino)
                Exit Function
            End If

        End If

        'Passou por todas as validações obrigatórias

        funCriticaGravaEstagio = True

    End Function

    ''' <summary>
    ''' Returns True when HistoricoCedencia has no row at all for the pair, regardless of inCedido
    ''' or dtFim. That makes it broader than the check in funVerificaTrabalhadorCedido.
    ''' </summary>
    Private Function EhInclusaoMovimentoCedencia(cdMatricula As Integer, sqContrato As Integer) As Boolean
        Dim _rst As clsContainer = New clsContainer
        Dim _sql As String

        _sql = " SELECT cdMatricula " &
                "FROM HistoricoCedencia" &
               " WHERE cdMatricula = " & cdMatricula &
                 " AND sqContrato  = " & sqContrato

        Call _rst.LoadFromSQL(_sql, glbDatabaseEmpresaODBC, 0, False)

        EhInclusaoMovimentoCedencia = (_rst.Count = 0)
    End Function

    Public Sub subGravaMovimentoCedenciaTrabalhadorSemVinculo(PMsg As Short)

        Dim _CategoriaTrabalhador As Integer

        ' Val turns non-numeric mask text into 0 before the VinculoEmpregaticio lookup. CInt
        ' raises if the looked-up category is not numeric.
        _CategoriaTrabalhador = New clseSocialValida().RetornaCodigoCategoriaTrabalhador(CInt(BuscaDescricao("VinculoEmpregaticio", CStr(Val(Me.mskCdVinculoEmpregaticio.Text)), "cdVinculoEmpregaticio", "cdCategoriaTrabalhador_eSocial", "")))

        ' Only category 410 opens the cession form; every other category returns without doing
        ' anything.
        If _CategoriaTrabalhador = 410 Then

            'Exibe a mensagem para o usuário (usar SMsgbox Processos/Contrata)
            If PMsg Then
                ' PMsg is a Short used as a flag, so any nonzero value shows the notice.
                Call supSMsgBox("A Categoria do trabalhador ao eSocial é igual a 410 (Trabalhador cedido - informação prestada pelo Cessionário). " &
                                Chr(13) & " Realize o registro de recebimento do servidor na funcionalidade Cessão Pessoal-Tomador.", 48)
            End If

            'Verifica as permissões do menu pertencentes ao perfil do usuário
            Call supLePermissoesFuncao(mdiPrincipal.menuContratosR)

            ' The shared GlbMovimentoCedenciadoContrato is filled before the modal form is
            ' created, so the form can read registration, contract and insert/edit mode from it.
            GlbMovimentoCedenciadoContrato.cdPessoa = CInt(glfcdpessoa)
            GlbMovimentoCedenciadoContrato.cdMatricula = Me.glfcdMatricula
            GlbMovimentoCedenciadoContrato.sqContrato = Me.mskSqContrato.Text
            ' CInt raises on an empty or non-numeric contract sequence.
            GlbMovimentoCedenciadoContrato.EhInclusao = EhInclusaoMovimentoCedencia(Me.glfcdMatricula, CInt(Me.mskSqContrato.Text))

            'Chamada do Movimento de Cedência a partir do Registro do Empregado
            Dim oMovimentoCedencia As clrMovimentoCedencia = supInicializaFormModal(Of frmMovimentoCedencia, clrMovimentoCedencia)()

            With oMovimentoCedencia

                ' On desktop the form is taken out of the MDI so it can be shown modally.
                If supAmbienteDesktop() Then
                    .Form.MDIChild = False
                End If

                'Verifica as permissões do menu pertencentes ao perfil do usuário
                Call supLePermissoesFuncao(sbbButtonBar.Menu)

                VB6Methods.DoEvents6()
                Call supAbreFormModal(oMovimentoCedencia, "", True)
                ' Kept so the caller can tell whether the cession data was saved in the modal
                ' form.
                Me.glfFoiSalvoDadosMovimentoCedencia = oMovimentoCedencia.FoiSalvo

            End With

        End If

    End Sub

    Private Sub VerificaTipoProcesso()

        ' Reset to -1 first, so a failed query or a missing 'Judicial' item leaves -1.
        ' funValidaNrProcesso then filters on -1.
        glfTipoProcesso = -1
        Dim rst As DAORecordset

        If Not supCreateRecordset(" SELECT ID " &
                                  "      FROM eSocial_CampoItem " &
                                  "     WHERE ID_CAMPO = ( " &
                                  "                         SELECT ID " &
                                  "                           FROM eSocial_Campo " &
                                  "                          WHERE NM_CAMPO = 'tpProc' " &
                                  "                      ) " &
                                  "       AND DS_ITEM = 'Judicial' ",
                                  0, glbDataBaseEmpresa, glbDataBaseODBC, abErrorNoneOrAllIfMultipleFetch,
                                  glbPlataforma, rst) Then
            If Not rst.EOF Then
                glfTipoProcesso = CShort(rst("ID").Value)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Adds an empty row to the container and resizes the grid to the container's count, keeping
    ''' grid rows and container rows in step before the redraw.
    ''' </summary>
    Private Sub IncluiNovaLinhatrgProcessoJudicial()

        Try
            Call glfProcessoJudicial.Insert()
            Me.trgProcessoJudicial.Rows = glfProcessoJudicial.Count
            Call Me.trgProcessoJudicial.Refresh(0)
        Catch errObj As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the process by the company registration, the process type from VerificaTipoProcesso
    ''' and the number, with quotes doubled by supDuplicaAspas. The result is True only when a row
    ''' with an ID above 0 is found, and that ID is returned through retID.
    ''' </summary>
    Private Function funValidaNrProcesso(ByVal parNrProcesso As String, ByRef retID As Short) As Boolean

        Dim rst As DAORecordset

        retID = 0
        funValidaNrProcesso = False

        If Not supCreateRecordset(" SELECT ID " &
                                 "  FROM PROCESSOADMJUD" &
                                 " WHERE tpInscricao = " & glbTpInscricao &
                                 "   AND nrInscricao = " & glbNrInscricao &
                                 "   AND tpProcesso  = " & glfTipoProcesso &
                                 "   AND NRPROCESSO  = """ & supDuplicaAspas(parNrProcesso) & """", 0, glbDataBaseEmpresa, glbDataBaseODBC, abErrorNoneOrAllIfMultipleFetch, glbPlataforma, rst) Then
            If Not rst.EOF Then
                retID = CShort(rst("ID").Value)
                funValidaNrProcesso = (retID > 0)
                ' rst is closed only when a row was found.
                rst.Close()
            End If
        End If


    End Function

    ''' <summary>
    ''' Expands each period into one key per month plus process number. Keys from glfProJudClone are
    ''' collected first, then toggled by glfProcessoJudicial: a matching key is deleted, a new one
    ''' is inserted. A key that appears twice inside glfProcessoJudicial is inserted and then
    ''' removed again. Each remaining month gets its eSocial queue send date cleared.
    ''' </summary>
    Private Function funVerificaAlteracoesProcesso() As Boolean

        funVerificaAlteracoesProcesso = False
        Dim fchProc As New clsContainer
        Dim numRegs As Short
        Dim IndI As Short
        Dim sDT_COMPETENCIA As String = ""
        Dim sNR_PROCESSO As String = ""

        With fchProc
            .AddField("DT_MESANO", enuContainerDataType.cdType_Long)
            .AddField("NR_PROCESSO", enuContainerDataType.cdType_Long)
            .AddField("DT_COMPETENCIA", enuContainerDataType.cdType_DateTime)
        End With
        '---------------------------------------------------------

        'Para cada período do processo no Brain
        Call glfProJudClone.MoveFirst()
        While Not glfProJudClone.EOF

            ' DateDiff6 with "m" counts month boundaries crossed, and the loop below is inclusive.
            ' For example, day 31 of month 1 to day 1 of month 3 gives 2, so months 1, 2 and 3
            ' each get a key.
            numRegs = VB6VariantMethods.DateDiff6("m", glfProJudClone.FieldByName("DT_INICIO").AsDate,
                                                  glfProJudClone.FieldByName("DT_TERMINO").AsDate,
                                                  FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)


            For IndI = 0 To numRegs
                'Trabalha o Mês/Ano da lotação
                If IndI = 0 Then
                    sDT_COMPETENCIA = Trim(VB6Methods.Format6(glfProJudClone.FieldByName("DT_INICIO").AsDate, "MM/YYYY", 0, 0))
                Else
                    sDT_COMPETENCIA = Trim(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", IndI, glfProJudClone.FieldByName("DT_INICIO").AsDate), "MM/YYYY", 0, 0))
                End If
                ' The process number is the INSS ID when it is set, otherwise the IRRF ID,
                ' otherwise the FGTS ID.
                sNR_PROCESSO = Trim(If(glfProJudClone.FieldByName("ID_PROCESSO_INSS").Value <> Nothing,
                                       glfProJudClone.FieldByName("ID_PROCESSO_INSS").Value,
                                       glfProJudClone.FieldByName("ID_PROCESSO_IRRF").Value))
                sNR_PROCESSO = Trim(If(sNR_PROCESSO <> Nothing, sNR_PROCESSO,
                                       glfProJudClone.FieldByName("ID_PROCESSO_FGTS").Value))

                'Caso seja mudança de último dia do mês anterior para o 1o. dia do mês seguinte
                'o sistema reconhece este dia como sendo mesmo mês, assim sendo, unifica no
                'mês desta data
                If Not fchProc.LocateWhere("DT_MESANO = '" & sDT_COMPETENCIA & "' and NR_PROCESSO = '" & sNR_PROCESSO & "'", True) Then
                    fchProc.Insert()
                    fchProc.FieldByName("DT_MESANO").AsString = sDT_COMPETENCIA
                    fchProc.FieldByName("NR_PROCESSO").AsString = sNR_PROCESSO
                    ' The first day of the month is built by prefixing "01/" to MM/YYYY and
                    ' parsing the result as DD/MM/YYYY; for example "03/..." becomes day 1 of
                    ' month 3.
                    fchProc.FieldByName("DT_COMPETENCIA").AsDate = VB6Methods.CDate6(VB6Methods.Format6(("01/" & sDT_COMPETENCIA), "DD/MM/YYYY", 0, 0))
                End If

            Next IndI
            Call glfProJudClone.MoveNext()

        End While

        '---------------------------------------------------------

        'Para cada período do processo no SAD
        Call glfProcessoJudicial.MoveFirst()
        While Not glfProcessoJudicial.EOF

            numRegs = VB6VariantMethods.DateDiff6("m", glfProcessoJudicial.FieldByName("DT_INICIO").AsDate,
                                                  glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate,
                                                  FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)


            For IndI = 0 To numRegs
                'Trabalha o Mês/Ano da lotação
                If IndI = 0 Then
                    sDT_COMPETENCIA = Trim(VB6Methods.Format6(glfProcessoJudicial.FieldByName("DT_INICIO").AsDate, "MM/YYYY", 0, 0))
                Else
                    sDT_COMPETENCIA = Trim(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", IndI, glfProcessoJudicial.FieldByName("DT_INICIO").AsDate), "MM/YYYY", 0, 0))
                End If
                sNR_PROCESSO = Trim(If(glfProcessoJudicial.FieldByName("ID_PROCESSO_INSS").Value <> Nothing,
                                       glfProcessoJudicial.FieldByName("ID_PROCESSO_INSS").Value,
                                       glfProcessoJudicial.FieldByName("ID_PROCESSO_IRRF").Value))
                sNR_PROCESSO = Trim(If(sNR_PROCESSO <> Nothing, sNR_PROCESSO,
                                       glfProcessoJudicial.FieldByName("ID_PROCESSO_FGTS").Value))

                'Caso seja mudança de último dia do mês anterior para o 1o. dia do mês seguinte
                'o sistema reconhece este dia como sendo mesmo mês, assim sendo, unifica no
                'mês desta data
                If fchProc.LocateWhere("DT_MESANO = """ & supDuplicaAspas(sDT_COMPETENCIA) & """ and NR_PROCESSO = """ & supDuplicaAspas(sNR_PROCESSO) & """", True) Then
                    fchProc.Delete()
                Else
                    fchProc.Insert()
                    fchProc.FieldByName("DT_MESANO").AsString = sDT_COMPETENCIA
                    fchProc.FieldByName("NR_PROCESSO").AsString = sNR_PROCESSO
                    fchProc.FieldByName("DT_COMPETENCIA").AsDate = VB6Methods.CDate6(VB6Methods.Format6(("01/" & sDT_COMPETENCIA), "DD/MM/YYYY", 0, 0))
                End If

            Next IndI
            Call glfProcessoJudicial.MoveNext()
        End While

        '---------------------------------------------------------

        Call fchProc.MoveFirst()
        While Not fchProc.EOF

            ' The first failure shows the message and returns False. Months processed before it
            ' keep their cleared send date.
            If Not funFichaFinanceiraHeaderCalculo_SetNullDtEnvioFila(fchProc.FieldByName("DT_COMPETENCIA").AsDate,
                                                                      Me.glfcdMatricula,
                                                                      CShort(Val(Me.mskSqContrato.Text))) Then
                Call supSMsgBox("Não foi possível atualizar a data de envio para fila do eSocial.", 16)
                Exit Function

            End If
            Call fchProc.MoveNext()
        End While

        funVerificaAlteracoesProcesso = True

    End Function

    ''' <summary>
    ''' Packs the registration, contract, previous and new admission dates, form name and field
    ''' label into a dictionary and passes it to clsFuncionario.DataAdmissaoAltera. The result
    ''' mirrors that call. Critiques it adds to ArrayCritica are shown afterwards.
    ''' </summary>
    Private Function AlteraDataAdmissao() As Boolean

        Dim fchParamDtAdmissao


        fchParamDtAdmissao = VB6Methods.CreateObject6("Scripting.Dictionary", "")
        AlteraDataAdmissao = False

        ' CompareMode 1 makes the dictionary keys compare as text, so lookups ignore case.
        fchParamDtAdmissao.CompareMode = 1
        fchParamDtAdmissao("cdMatricula") = Me.glfcdMatricula
        fchParamDtAdmissao("sqContrato") = Me.mskSqContrato.Text
        fchParamDtAdmissao("dtAdmissao") = Me.glfdtAdmissaoAnterior
        fchParamDtAdmissao("dtAdmissaoNova") = mskDtAdmissao.Text
        fchParamDtAdmissao("Formulario") = "frmRegistroEmpregado"
        ' Drops the last character of the label's caption. An empty caption gives Mid a length of
        ' -1, which raises.
        fchParamDtAdmissao("CampoAdmissao") = Mid(mskDtAdmissao.Caption, 1, VB6Methods.Len6(mskDtAdmissao.Caption) - 1)

        Call InstanciaProgressoCria("Altera Data de Admissão", 1, False, "Atualizando a Data de Admissão", "", "", "", False)
        ' Resetting the critique list to one slot means a later UBound above 0 can only come from
        ' entries added during DataAdmissaoAltera.
        ReDim ArrayCritica(0)
        ' A new instance each call; because the field is WithEvents, assigning it rebinds its
        ' event handlers to the new object.
        glfClasseFuncionario = New clsFuncionario


        ' The progress window is destroyed and the pointer restored on both branches, so neither
        ' outcome leaves them active.
        If Not Me.glfClasseFuncionario.DataAdmissaoAltera(fchParamDtAdmissao) Then
            AlteraDataAdmissao = False
            Call InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            AlteraDataAdmissao = True
            Call InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' Critiques are shown even when the change succeeded.
        If VB6ArrayMethods.UBound6(ArrayCritica, 1) > 0 Then
            Call VerificaCriticas(True)
        End If

    End Function
End Class
