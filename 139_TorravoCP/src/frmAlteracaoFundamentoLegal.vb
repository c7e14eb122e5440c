' Lets the user replace the legal basis (fundamento legal) attached to one numbered legal
' alteration of the PPA or LDO with another legal basis. Form_Load creates two
' FundamentoLegalPadraoCamposTela helpers, one bound to the "anterior" controls and one to the
' "novo" controls, and every later check reads the selected model from them. The caller sets
' NumeroAlteracaoLegal, the LDO years and the Utiliza flags, and may call
' sugPreencheFundamentoLegalAnterior, all before the user presses Grava. Grava runs funPodeGravar,
' which validates and fills the status and PPA/LDO flags. Inside one transaction it then updates
' PPAVersao and PPAVersaoHistorico and closes the form on both commit and rollback. The
' glbModuloPPA and glbModuloLDO globals decide which columns and filters every SQL statement uses.
Imports VBLibrary.VB6
Imports PLAplicacao
Imports SUControls
Imports SULibrary
Imports PLDominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class frmAlteracaoFundamentoLegal
    Inherits SUForm

    ''' <summary>
    ''' Set only through the write-only UtilizaLDO and UtilizaPPA properties. They are read only in
    ''' funPodeGravar, where both must be True before the PPA/LDO type comparison runs.
    ''' </summary>
    Private glfUtilizaLDO As Boolean
    Private glfUtilizaPPA As Boolean
    ''' <summary>
    ''' Despite the Id in the names, these are compared with FundamentoLegalSelecionadoModel.Tipo,
    ''' so they hold a legal-basis type code rather than a record id.
    ''' </summary>
    Private glfIdFundamentoLegalLDO As Short
    Private glfIdFundamentoLegalPPA As Short
    ''' <summary>
    ''' Reference years of the two LDOs. AnoLDO1 filters dtAnoReferencia in the LDO-module queries.
    ''' Both years are passed to funUtilizaMesmoNumeroPPALDO and restrict the PPA-module updates
    ''' when the PPA number is shared with an LDO.
    ''' </summary>
    Private glfAnoLDO1 As Short
    Private glfAnoLDO2 As Short
    ''' <summary>
    ''' Bound to the "novo" controls in Form_Load. subLimpa resets only this helper, so the legal
    ''' basis being replaced survives a clear.
    ''' </summary>
    Private glfFundamentoLegalNovo As FundamentoLegalPadraoCamposTela   'Criação das variáveis necessária para validaçãoe do campo e fundamento legal

    Private glfFundamentoLegalAnterior As FundamentoLegalPadraoCamposTela   'Criação das variáveis necessária para validaçãoe do campo e fundamento legal

    ''' <summary>
    ''' Depends on Form_Load having already created glfFundamentoLegalAnterior; before that the
    ''' field is Nothing and the call cannot run.
    ''' </summary>
    Public Sub sugPreencheFundamentoLegalAnterior(ByVal paridFundamento As Integer)
        glfFundamentoLegalAnterior.subPreencherDadosFundamentoID(paridFundamento)
    End Sub

    ''' <summary>
    ''' True from Form_Load until Form_Unload and exposed read-only through EmExecucao, so other
    ''' code can tell whether the form is open.
    ''' </summary>
    Private glfEmExecucao As Boolean
    ''' <summary>
    ''' Shared by funAlteracaoLegalTemLeiPPA and funAlteracaoLegalTemLeiLDO. funPodeGravar calls
    ''' them one after the other, and each closes the recordset after reading its single value.
    ''' </summary>
    Private snpTemp As VBLibrary.DAORecordset

    ''' <summary>
    ''' The nrVersao being edited. The value 1 marks the initial alteration, which gets stricter
    ''' type rules in funPodeGravar and is never checked for a shared PPA/LDO number.
    ''' </summary>
    Private _NumeroAlteracaoLegal As Integer
    Public Property NumeroAlteracaoLegal() As Integer
        Get
            Return _NumeroAlteracaoLegal
        End Get
        Set(ByVal value As Integer)
            _NumeroAlteracaoLegal = value
        End Set
    End Property

    Public WriteOnly Property UtilizaLDO() As Boolean
        Set(ByVal value As Boolean)
            glfUtilizaLDO = value
        End Set
    End Property

    Public WriteOnly Property UtilizaPPA() As Boolean
        Set(ByVal value As Boolean)
            glfUtilizaPPA = value
        End Set
    End Property

    Public WriteOnly Property FundamentoLegalLDO() As Short
        Set(ByVal value As Short)
            glfIdFundamentoLegalLDO = value
        End Set
    End Property

    Public WriteOnly Property FundamentoLegalPPA() As Short
        Set(ByVal value As Short)
            glfIdFundamentoLegalPPA = value
        End Set
    End Property

    Public WriteOnly Property AnoLDO1() As Short
        Set(ByVal value As Short)
            glfAnoLDO1 = value
        End Set
    End Property

    Public WriteOnly Property AnoLDO2() As Short
        Set(ByVal value As Short)
            glfAnoLDO2 = value
        End Set
    End Property

    ReadOnly Property EmExecucao() As Boolean
        Get
            EmExecucao = glfEmExecucao
        End Get
    End Property

    ''' <summary>
    ''' Clears only the new legal basis and re-enables Grava, which sbbButtonBar_Grava disables
    ''' before it writes. This is the reset path used both by the first paint and by the Limpa
    ''' button.
    ''' </summary>
    Private Sub subLimpa()

        'Cada vez que altera o fundamento legal anterior, é necessário passar o fundamento legal novo 
        'para o estado original.
        glfFundamentoLegalNovo.subLimpaCampos()
        sbbButtonBar.ButtonEnabled("Grava") = True
        msknrFundamentoNovo.Enabled = True

        'Volta o foco ao número do novo fundamento legal
        Call supVoltaCampo(msknrFundamentoNovo)
    End Sub

    ''' <summary>
    ''' Form_Load marks the form with "#LIMPAR#" so that the first paint clears the new fields and
    ''' moves focus once the controls can take it. Blanking the Tag makes this run only once, so
    ''' later repaints do not wipe what the user typed.
    ''' </summary>
    Private Sub Form_Paint()
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call subLimpa()
        End If
    End Sub

    ''' <summary>
    ''' The Tag must be set before the helpers exist, but the actual clear waits for Form_Paint, by
    ''' which time both helpers have been created below.
    ''' </summary>
    Private Sub Form_Load()

        Tag = "#LIMPAR#"

        Call subPoeHelpContexIdObjetos(Me)

        Call supTornaLabelTransparente(Me)
        Call supCentralizaForm(Me)

        Call supAtribuiPermissaoBotoes(Me)

        glfEmExecucao = True

        'Criação das variáveis necessária para validação do campo e fundamento legal

        glfFundamentoLegalAnterior = New FundamentoLegalPadraoCamposTela()
        ' Both helpers get the same unit (glbCdUgCriacao), a mandatory number, the same UG
        ' restriction and the same search type. They differ only in the controls they drive, so
        ' the old and new selections are looked up by identical rules.
        With glfFundamentoLegalAnterior
            .UnidadeGestora = glbCdUgCriacao
            .NumeroFundamentoObrigatorio = True
            .RestringeUGsPelaFormaContabilizacao = True

            Call .subAssociaCamposTela(Nothing, _
                                       msknrFundamentoAnterior, _
                                       cboIdFundamentoLegalAnterior, _
                                       mskdtCriacaoFundamentoAnterior, _
                                       mskdtPublicacaoFundamentoAnterior, _
                                       mskdtInicioVigenciaFundamentoAnterior, _
                                       mskCdEmentaFundamentoAnterior, _
                                       enumTipoPesquisaFundamentoLegal.Legal_1_5_11)
        End With

        'Criação das variáveis necessária para validaçãoe do campo e fundamento legal
        glfFundamentoLegalNovo = New FundamentoLegalPadraoCamposTela()
        With glfFundamentoLegalNovo
            .UnidadeGestora = glbCdUgCriacao
            .NumeroFundamentoObrigatorio = True
            .RestringeUGsPelaFormaContabilizacao = True

            Call .subAssociaCamposTela(Nothing, _
                                       msknrFundamentoNovo, _
                                       cboIdFundamentoLegalNovo, _
                                       mskdtCriacaoNovoFundamento, _
                                       mskdtPublicacaoNovoFundamento, _
                                       mskdtInicioVigenciaNovoFundamento, _
                                       mskCdEmentaNovoFundamento, _
                                       enumTipoPesquisaFundamentoLegal.Legal_1_5_11)
        End With

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        glfEmExecucao = False
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Through the ByRef parameters it hands
    ''' sbbButtonBar_Grava the alteration status and four flags that decide which columns and
    ''' filters the updates use. Checks run in a fixed order, and the first failure shows a message
    ''' and returns False.
    ''' </summary>
    Private Function funPodeGravar(ByRef parStatus As Short, ByRef parUtilizaMesmoNumeroPPALDO1 As Boolean, ByRef parUtilizaMesmoNumeroPPALDO2 As Boolean, ByRef parAlteracaoLegalTemLeiPPA As Boolean, ByRef parAlteracaoLegalTemLeiLDO As Boolean) As Boolean
        Dim lsMsgProcessamento As String = ""
        Dim lsNrAlteracaoLegal As Integer

        ' An empty new-number field fails silently, with no message, before any model is
        ' inspected.
        If Not supCampoPreenchido(msknrFundamentoNovo) Then
            funPodeGravar = False
            Exit Function
        End If

        '------------------------------------------------------------
        ' Critica
        '------------------------------------------------------------
        ' Garante que o fundamento legal exista e do tipo: '1-Decreto', '5-Lei' ou '11-Projeto de Lei'
        If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel Is Nothing OrElse glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id = 0 Then
            Call supSMsgBox("O Fundamento Legal a ser alterado não existe ou não é de um dos tipos permitidos: " & vbNewLine & "'1 - Decreto', '5 - Lei', '11 - Projeto de Lei'.", vbExclamation)
            Call supVoltaCampo(msknrFundamentoNovo)
            Return False
        ElseIf glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel Is Nothing OrElse glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id = 0 Then
            Call supSMsgBox("O Fundamento Legal não existe ou não é de um dos tipos permitidos: " & vbNewLine & "'1 - Decreto', '5 - Lei', '11 - Projeto de Lei'.", vbExclamation)
            Call supVoltaCampo(msknrFundamentoNovo)
            Return False
        ElseIf glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id = glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id Then
            Call supSMsgBox("Fundamento legal selecionado é igual ao fundamento legal a ser alterado.", vbExclamation)
            Call supVoltaCampo(msknrFundamentoNovo)
            Return False
        End If

        'Verifica se a alteração utiliza o mesmo número de fundamento legal do PPA na LDO selecionada na Parametrização.
        parUtilizaMesmoNumeroPPALDO1 = funUtilizaMesmoNumeroPPALDO(glbDadosPPA.cdPPA, NumeroAlteracaoLegal, glfAnoLDO1)
        parUtilizaMesmoNumeroPPALDO2 = funUtilizaMesmoNumeroPPALDO(glbDadosPPA.cdPPA, NumeroAlteracaoLegal, glfAnoLDO2)

        'Verifica se a alteração legal possui alguma lei do PPA
        parAlteracaoLegalTemLeiPPA = funAlteracaoLegalTemLeiPPA(NumeroAlteracaoLegal)
        parAlteracaoLegalTemLeiLDO = funAlteracaoLegalTemLeiLDO(NumeroAlteracaoLegal)

        ' The number is reloaded from NumeroAlteracaoLegal before each call and printed in the
        ' message afterwards, so the message shows whatever the call leaves in the variable. The
        ' two calls differ only in their Boolean flag.
        lsNrAlteracaoLegal = NumeroAlteracaoLegal
        If fugFundamentoLegalUtilizado(lsNrAlteracaoLegal, glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id, False, lsMsgProcessamento) Then
            Call supSMsgBox("Este Fundamento Legal já está sendo utilizado. Está vinculado a Alteração Legal: " & lsNrAlteracaoLegal & " - " & lsMsgProcessamento, vbExclamation)
            Return False
        End If

        'Verifica se a lei da nova alteração ja esta sendo utilizada em alguma alteração legal, pra saber se está duplicado.
        lsNrAlteracaoLegal = NumeroAlteracaoLegal
        If fugFundamentoLegalUtilizado(lsNrAlteracaoLegal, glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id, True, lsMsgProcessamento) Then
            Call supSMsgBox("Este Fundamento Legal já está sendo utilizado. Está vinculado a Alteração Legal: " & lsNrAlteracaoLegal & " - " & lsMsgProcessamento, vbExclamation)
            Return False
        End If

        lsNrAlteracaoLegal = NumeroAlteracaoLegal
        ' The status is first looked up through the Lei columns. When that returns -1 (no matching
        ' version row), the lookup is repeated through the non-Lei columns. For example, a Decreto
        ' basis is normally found only by the second query.
        Dim lsSatatusLeiAlterar_Lei As Short = funPegaStatusFundamentoLegal(lsNrAlteracaoLegal, glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id, True)
        If lsSatatusLeiAlterar_Lei = -1 Then
            parStatus = funPegaStatusFundamentoLegal(lsNrAlteracaoLegal, glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id, False)
        Else
            parStatus = lsSatatusLeiAlterar_Lei
        End If

        ' Para "Em elaboração" qualquer fundamento legal pode ser usado.
        ' Para os demais status só é permitido utilizar fundamento legal do mesmo tipo que o escolhido na parametrização
        If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo AndAlso Not parStatus = enumStatusAlteracaoPPALDO.EmElaboracao Then
            Call supSMsgBox("Somente alterações legais com status 'Em elaboração' podem ter o tipo do fundamento " &
                            "legal alterado!", vbExclamation)
            Return False
        End If

        ' In the PPA module the new type must match the LDO type code; otherwise it must match the
        ' PPA type code. Both comparisons use the same message.
        If glfUtilizaLDO And glfUtilizaPPA Then
            If glbModuloPPA Then
                If glfIdFundamentoLegalLDO <> glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo Then
                    Call supSMsgBox("O Tipo de Fundamento Legal do PPA e da LDO devem ser iguais!", vbExclamation)
                    Return False
                End If
            Else
                If glfIdFundamentoLegalPPA <> glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo Then
                    Call supSMsgBox("O Tipo de Fundamento Legal do PPA e da LDO devem ser iguais!", vbExclamation)
                    Return False
                End If
            End If
        End If

        ' lsNrAlteracaoLegal equals NumeroAlteracaoLegal here. For example, version 1 Aprovada
        ' with a new Decreto is rejected because only Lei is allowed. Version 3 Em elaboração with
        ' a new Lei is rejected by Case Else because only Decreto or Projeto de Lei is allowed.
        ' Version 1 not approved accepts only Projeto de Lei.
        Select Case parStatus
            Case enumStatusAlteracaoPPALDO.Aprovada, enumStatusAlteracaoPPALDO.Revisao, enumStatusAlteracaoPPALDO.InclusaoEmendas
                If lsNrAlteracaoLegal = 1 AndAlso Not glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei Then
                    Call supSMsgBox("Para alteração legal inicial aprovada, em processo de revisão ou inclusão de emendas, só é permitido fundamento legal do tipo: '5 - Lei' ", vbExclamation)
                    Return False
                ElseIf Not glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.DtPublicacao = glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtPublicacao Then
                    Call supSMsgBox("Para uma alteração legal aprovada, em processo de revisão ou inclusão de emendas, é necessário que a data de publicação do fundamento legal a ser alterado e do novo fundamento legal sejam iguais.", vbExclamation)
                    Return False
                End If
            Case Else
                If lsNrAlteracaoLegal = 1 Then
                    If glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoProjetoLei Then
                        Call supSMsgBox("Para alteração legal inicial não aprovada só é permitido o tipo de fundamento legal: '11-Projeto de Lei'", vbExclamation)
                        Return False
                    End If
                Else
                    If glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoDecreto AndAlso glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoProjetoLei Then
                        Call supSMsgBox("Para alteração legal não aprovada só são permitidos os tipos de fundamento legal: '1-Decreto' e '11-Projeto de Lei'", vbExclamation)
                        Return False
                    End If
                End If
        End Select

        'Verifica se o tipo do fundamento legal anterior é o mesmo do novo.
        If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo _
           AndAlso Not (glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoDecreto And glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoProjetoLei) _
           AndAlso Not (glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoProjetoLei And glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoDecreto) Then
            ' This is reached when the old and new types differ and the pair is not
            ' Decreto/Projeto de Lei in either direction. For example, Decreto to Projeto de Lei
            ' passes, while Lei to Decreto stops here even under Em elaboração, which the earlier
            ' status check allowed.
            Call supSMsgBox("Para esta Alteração Legal é permitido utilizar apenas fundamento legal dos tipos '1-Decreto' ou '11-Projeto de Lei'.", vbExclamation)
            Return False
        End If

        'Verifica se a lei da alteração esta vigente
        If Year(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtInicioVigencia) <= glbExercicio AndAlso (If(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtTerminoVigencia >= #12/30/1899#, Year(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtTerminoVigencia), 9999) >= glbExercicio) Then
            'TD 48332: lei com inicio de vigencia e termino de vigencia no mesmo mês em prestação fechada
            '----------------------------
            ' Validação de mês bloqueado - ValidacaoCalendario.cls
            '----------------------------
            If Not funVerificaMesBloqueado(glbCdug, CShort(Month(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtInicioVigencia)), glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtInicioVigencia, False, "#NULL#", True, enumEngrenagem.Nenhum) Then
                ' Only runs when the new basis is in force in glbExercicio. The start year must be
                ' at or before the exercise. A termination date earlier than 12/30/1899 counts as
                ' open-ended (year 9999). For example, a start in 2023 with no end and exercise
                ' 2024 is in force. A locked start month then asks the user, and answering No
                ' blocks the save.
                If supFMsgBox("Atenção, a prestação de contas do período já foi efetuada, deseja continuar?", vbQuestion + vbYesNo, 0) = vbNo Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Validates first, then stamps dates (only for Em elaboração), then rewrites the legal-basis
    ''' columns in PPAVersao and PPAVersaoHistorico. Everything runs inside one transaction that is
    ''' committed or rolled back as a whole.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim lsLDO1 As Boolean
        Dim lsLDO2 As Boolean
        Dim lsStatus As Short
        Dim lsAlterraLeiPPA As Boolean
        Dim lsAlterraLeiLDO As Boolean

        ' Runtime errors and any SQL call that returns False both reach ErroAoGravar, so a partial
        ' update is always rolled back.
        On Error GoTo ErroAoGravar

        If Not funPodeGravar(lsStatus, lsLDO1, lsLDO2, lsAlterraLeiPPA, lsAlterraLeiLDO) Then
            Call subVoltaCampo(msknrFundamentoNovo)
            Exit Sub
        End If

        'A rotina de alteração irá fazer a mudança fake. Devemos, portanto, atualizar as 
        'datas de alteração e de processamento no caso de estarmos alterando uma alteração
        'legal já processada.
        Dim ldtAtual As Date = funRetornaUltimaDataAlteracoesLegais(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.DtPublicacao)

        ' ldtAtual is computed from the new basis' publication date before the transaction opens,
        ' and it is the only timestamp written to dtAlteracao and dtProcesso below.
        Call sugBeginTrans()

        ' Disabled so a second click cannot start another save. Only subLimpa re-enables it, and
        ' the form closes on both success and error.
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Only Em elaboração alterations get their dates restamped. Every other status goes
        ' straight to the legal-basis update.
        Select Case lsStatus
            Case enumStatusAlteracaoPPALDO.EmElaboracao
                'Para PPA atualiza PPAVersao e PPAVersaoHistorico
                If glbModuloPPA Then
                    'Atualiza PPAVersao
                    glbSQL = "UPDATE PPAVersao"
                    ' The date is written as a #MM/DD/YYYY HH:MM:SS# literal. The match on the
                    ' previous basis uses ID_FUNDAMENTO_LEI_PPA when it is a Lei and
                    ' ID_FUNDAMENTO_LEGAL otherwise.
                    glbSQL += " SET dtAlteracao = #" & VBLibrary.VB6Methods.Format6(ldtAtual, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#"
                    glbSQL += " FROM PPAVersao JOIN PPA"
                    glbSQL += "                ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
                    glbSQL += " WHERE PPA.dtInicioPPA >= 2010 AND PPAVersao.NrVersao = " & NumeroAlteracaoLegal

                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei Then
                        glbSQL += " AND ID_FUNDAMENTO_LEGAL   = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    Else
                        glbSQL += " AND ID_FUNDAMENTO_LEI_PPA = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If

                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo ErroAoGravar

                    'Atualização do PPAVersaoHistorico, porque tem os campos ID_FUNDAMENTO_LEGAL e nrestituiçãao
                    ' que está colocando null no fundamento legal fake.
                    'Atualiza PPAVersaoHistorico
                    glbSQL = "UPDATE PPAVersaoHistorico"
                    ' The history update joins back to PPAVersao on key and version. When the
                    ' previous basis is a Lei, its id is also required in the join condition, not
                    ' only in the WHERE clause.
                    glbSQL += " SET dtProcesso = #" & VBLibrary.VB6Methods.Format6(ldtAtual, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#"
                    glbSQL += " FROM PPAVersaoHistorico JOIN PPA"
                    glbSQL += "                         ON PPA.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria"
                    glbSQL += "                         JOIN PPAVersao"
                    glbSQL += "                         ON PPAVersao.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria"
                    glbSQL += "                         AND PPAVersao.nrVersao = PPAVersaoHistorico.nrVersao"

                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei Then
                        'ID_FUNDAMENTO_LEI_PPA
                        glbSQL += " AND ID_FUNDAMENTO_LEI_PPA = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If

                    glbSQL += " WHERE PPA.dtInicioPPA >= 2010  AND PPAVersaoHistorico.NrVersao = " & NumeroAlteracaoLegal

                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei Then
                        glbSQL += " AND ID_FUNDAMENTO_LEGAL   = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    Else
                        glbSQL += " AND ID_FUNDAMENTO_LEI_PPA = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If

                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo ErroAoGravar

                Else 'Para LDO
                    'Atualiza PPAVersao
                    glbSQL = "UPDATE PPAVersao"
                    ' LDO rows are selected here by cdChavePrimaria = 0, and the previous basis is
                    ' matched through ID_FUNDAMENTO_LEI_LDO or ID_FUNDAMENTO_LDO. In the LDO
                    ' module the update is further limited to glfAnoLDO1.
                    glbSQL += " SET dtAlteracao = #" & VBLibrary.VB6Methods.Format6(ldtAtual, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#"
                    glbSQL += " FROM PPAVersao"
                    glbSQL += " WHERE PPAVersao.dtAnoReferencia >= 2010  AND PPAVersao.NrVersao = " & NumeroAlteracaoLegal
                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei Then
                        glbSQL += " AND ID_FUNDAMENTO_LDO     = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    Else
                        glbSQL += " AND ID_FUNDAMENTO_LEI_LDO = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If
                    glbSQL += "       AND PPAVersao.cdChavePrimaria = 0"
                    If glbModuloLDO Then
                        glbSQL += "  AND PPAVersao.dtAnoReferencia = " & glfAnoLDO1
                    End If

                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo ErroAoGravar

                    'Atualiza PPAVersaoHistorico
                    glbSQL = "UPDATE PPAVersaoHistorico"
                    ' The LDO history rows are joined to PPAVersao by reference year and version,
                    ' because these rows are not tied to a PPA key.
                    glbSQL += " SET dtProcesso = #" & VBLibrary.VB6Methods.Format6(ldtAtual, "MM/DD/YYYY HH:MM:SS", 0, 0) & "#"
                    glbSQL += " FROM PPAVersaoHistorico JOIN PPAVersao"
                    glbSQL += "                         ON PPAVersao.dtAnoReferencia = PPAVersaoHistorico.dtAnoReferencia"
                    glbSQL += "                         AND PPAVersao.nrVersao = PPAVersaoHistorico.nrVersao"
                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei Then
                        glbSQL += " AND ID_FUNDAMENTO_LEI_LDO = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If
                    glbSQL += " WHERE PPAVersao.dtAnoReferencia >= 2010 AND PPAVersaoHistorico.NrVersao = " & NumeroAlteracaoLegal
                    glbSQL += "   AND PPAVersao.cdChavePrimaria = 0"
                    If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei Then
                        glbSQL += " AND ID_FUNDAMENTO_LDO     = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    Else
                        glbSQL += " AND ID_FUNDAMENTO_LEI_LDO = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    End If
                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo ErroAoGravar
                End If
        End Select

        ' Assigning cdChavePrimaria to itself makes the SET clause valid on its own, so every
        ' optional column below can be appended with a leading comma.
        glbSQL = "UPDATE PPAVersao"
        glbSQL += " SET cdChavePrimaria = PPAVersao.cdChavePrimaria"

        'Começa a montar o SET
        Dim lsSetSQL As String = ""
        Dim lsSomentePPA As Boolean = True
        ' A non-Lei new basis is written to the PPA columns in the PPA module and to the LDO
        ' columns otherwise. In the PPA module, a number shared with either LDO year also writes
        ' the LDO columns, so both sides keep the same basis.
        If glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei Then
            If glbModuloPPA Then
                lsSetSQL = lsSetSQL & "   , nrFundamentoLegal = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                lsSetSQL = lsSetSQL & "   , idFundamentoLegal = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo
                lsSetSQL = lsSetSQL & "   , ID_FUNDAMENTO_LEGAL = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id

            Else
                lsSetSQL = lsSetSQL & "   , nrFundamentoLegalLDO = " & funSQLAjustaString(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                lsSetSQL = lsSetSQL & "   , idFundamentoLegalLDO = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo
                lsSetSQL = lsSetSQL & "   , ID_FUNDAMENTO_LDO    = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id
            End If

            If glbModuloPPA And (lsLDO1 Or lsLDO2) Then
                lsSetSQL = lsSetSQL & "   , nrFundamentoLegalLDO = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                lsSetSQL = lsSetSQL & "   , idFundamentoLegalLDO = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo
                lsSetSQL = lsSetSQL & "   , ID_FUNDAMENTO_LDO    = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id
            End If
        End If

        'altera a lei de alteração
        If glbModuloPPA Then
            ' The Lei columns are rewritten only for Lei to Lei, or for Decreto to Decreto when
            ' the status is Aprovada, Revisao or InclusaoEmendas. Any other type pair leaves the
            ' Lei number untouched.
            If funLeiParaLei() OrElse (funDecretoParaDecreto() And (lsStatus = enumStatusAlteracaoPPALDO.Aprovada Or lsStatus = enumStatusAlteracaoPPALDO.Revisao _
                Or lsStatus = enumStatusAlteracaoPPALDO.InclusaoEmendas)) Then
                'Alteração da Lei do PPA
                lsSetSQL = lsSetSQL & "   , nrFundamentoLegalLeiPPA = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                lsSetSQL = lsSetSQL & "   , ID_FUNDAMENTO_LEI_PPA   = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id
            End If
        End If

        ' Altera a lei de alteração na LDO
        If funLeiParaLei() And (glbModuloLDO Or lsLDO1 Or lsLDO2) OrElse (funDecretoParaDecreto() And (lsStatus = enumStatusAlteracaoPPALDO.Aprovada Or lsStatus = enumStatusAlteracaoPPALDO.Revisao _
                                                                        Or lsStatus = enumStatusAlteracaoPPALDO.InclusaoEmendas)) Then
            'Alteração da Lei da LDO
            lsSetSQL = lsSetSQL & "   , nrFundamentoLegalLeiLDO = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
            lsSetSQL = lsSetSQL & "   , ID_FUNDAMENTO_LEI_LDO   = " & glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Id
        End If

        ' For the LDO Lei columns above, And binds tighter than OrElse, so the test reads (Lei to
        ' Lei And an LDO context) OrElse (Decreto to Decreto in an approved-type status). If no
        ' column was appended, neither PPAVersao nor PPAVersaoHistorico is touched, yet the
        ' transaction still commits and reports success.
        If Trim(lsSetSQL) <> "" Then
            glbSQL += lsSetSQL
            glbSQL += " FROM PPAVersao "

            ' The PPA module opens its WHERE here and narrows by LDO year only when a
            ' shared-number flag is set. Outside the PPA module the WHERE starts in the branches
            ' below.
            If glbModuloPPA Then
                glbSQL += " JOIN PPA"
                glbSQL += " ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
                glbSQL += " WHERE PPA.dtInicioPPA >= 2010 AND PPAVersao.NrVersao = " & NumeroAlteracaoLegal

                If lsLDO1 And lsLDO2 Then
                    glbSQL += " AND dtAnoReferencia in (" & glfAnoLDO1 & "," & glfAnoLDO2 & ")"
                ElseIf lsLDO1 Then
                    glbSQL += " AND dtAnoReferencia = " & glfAnoLDO1
                ElseIf lsLDO2 Then
                    glbSQL += " AND dtAnoReferencia = " & glfAnoLDO2
                End If
            End If

            ' The row to change is found through the previous basis id, in the same column family
            ' (Lei or non-Lei, PPA or LDO) that funPodeGravar used to read its status.
            If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei _
            Then
                If glbModuloPPA Then
                    glbSQL += "  AND ID_FUNDAMENTO_LEGAL = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                Else
                    glbSQL += "  WHERE PPAVersao.NrVersao = " & NumeroAlteracaoLegal
                    glbSQL += "    AND ID_FUNDAMENTO_LDO  = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                    glbSQL += "    AND PPAVersao.dtAnoReferencia = " & glfAnoLDO1

                End If
            ElseIf glbModuloPPA Then
                glbSQL += "  AND ID_FUNDAMENTO_LEI_PPA = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
            Else
                glbSQL += "  WHERE PPAVersao.NrVersao    = " & NumeroAlteracaoLegal
                glbSQL += "    AND ID_FUNDAMENTO_LEI_LDO = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
            End If

            ' The UPDATE is run through supCreateRecordset; a False return sends control to
            ' ErroAoGravar and the rollback.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoReadOnly, glbPlataforma) Then GoTo ErroAoGravar

            'Atualização do PPAVersaoHistorico, porque tem os campos ID_FUNDAMENTO_LEGAL e nrestituiçãao
            ' que está colocando null no fundamento legal fake.
            lsSomentePPA = True
            ' lsExistiuCampo records whether the PPA Lei column is already in the SET, so the LDO
            ' one gets a separating comma. lsSomentePPA becomes False whenever an applicable part
            ' is skipped.
            Dim lsExistiuCampo As Boolean = False
            'Atualiza PPAVersaoHistorico
            glbSQL = "UPDATE PPAVersaoHistorico"
            glbSQL += " SET "

            If glbModuloPPA Then
                ' And binds tighter than OrElse, so each of the three lines is a separate
                ' alternative: Lei to Lei with a PPA law present, Decreto to Decreto in an
                ' approved-type status, or a PPA law with a shared LDO number.
                If funLeiParaLei() And lsAlterraLeiPPA _
                   OrElse funDecretoParaDecreto() And (lsStatus = enumStatusAlteracaoPPALDO.Aprovada Or lsStatus = enumStatusAlteracaoPPALDO.Revisao _
                                                Or lsStatus = enumStatusAlteracaoPPALDO.InclusaoEmendas) _
                   OrElse lsAlterraLeiPPA And (lsLDO1 Or lsLDO2) Then
                    glbSQL += "     nrFundamentoLegalLeiPPA = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
                    lsExistiuCampo = True
                Else
                    lsSomentePPA = False
                End If
            End If

            ' Besides the type and status rules, the Lei to Lei case also requires the two number
            ' fields to hold different text.
            If (funLeiParaLei() And (glbModuloLDO Or lsLDO1 Or lsLDO2) And Not msknrFundamentoAnterior.Text = msknrFundamentoNovo.Text) _
                OrElse (funDecretoParaDecreto() And (lsStatus = enumStatusAlteracaoPPALDO.Aprovada Or lsStatus = enumStatusAlteracaoPPALDO.Revisao _
                                                                            Or lsStatus = enumStatusAlteracaoPPALDO.InclusaoEmendas) And lsAlterraLeiLDO) Then
                If lsExistiuCampo Then
                    glbSQL += ","
                End If
                glbSQL += "   nrFundamentoLegalLeiLDO = " & funSQLAjustaString_SQLSemConversao(glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.NrFundamentoLegal)
            Else
                lsSomentePPA = False
            End If

            glbSQL += " FROM PPAVersaoHistorico "

            If glbModuloPPA Then
                glbSQL += " JOIN PPA"
                glbSQL += " ON PPA.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria"
            End If

            glbSQL += "                         JOIN PPAVersao"
            glbSQL += "                         ON PPAVersao.cdChavePrimaria = PPAVersaoHistorico.cdChavePrimaria"
            glbSQL += "                         AND PPAVersao.nrVersao = PPAVersaoHistorico.nrVersao"

            ' When the previous basis is a Lei, history rows must also carry the same Lei number
            ' and type as their version row: the LDO pair in the LDO module, the PPA pair
            ' otherwise.
            If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei Then
                If glbModuloLDO Then
                    glbSQL += "   AND PPAVersao.nrFundamentoLegalLeiLDO = PPAVersaoHistorico.nrFundamentoLegalLeiLDO "
                    glbSQL += "   AND PPAVersao.idFundamentoLegalLeiLDO = PPAVersaoHistorico.idFundamentoLegalLeiLDO"
                Else
                    glbSQL += "   AND PPAVersao.nrFundamentoLegalLeiPPA = PPAVersaoHistorico.nrFundamentoLegalLeiPPA"
                    glbSQL += "   AND PPAVersao.idFundamentoLegalLeiPPA = PPAVersaoHistorico.idFundamentoLegalLeiPPA"
                End If

            End If

            'Para o termo de alteração
            If glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo <> TipoFundamentoLegalEnum.TipoLei _
            Then
                If glbModuloPPA Then
                    glbSQL += " WHERE PPA.dtInicioPPA >= 2010  AND PPAVersaoHistorico.NrVersao = " & NumeroAlteracaoLegal
                    glbSQL += "   AND PPAVersao.ID_FUNDAMENTO_LEGAL = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                Else
                    glbSQL += " WHERE PPAVersao.ID_FUNDAMENTO_LDO   = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
                End If
            ElseIf glbModuloPPA Then
                glbSQL += "  WHERE PPA.dtInicioPPA >= 2010  AND PPAVersaoHistorico.NrVersao = " & NumeroAlteracaoLegal
                glbSQL += "    AND PPAVersao.ID_FUNDAMENTO_LEI_PPA = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id

                If lsLDO1 And lsLDO2 Then
                    glbSQL += " AND PPAVersao.dtAnoReferencia in (" & glfAnoLDO1 & "," & glfAnoLDO2 & ")"
                ElseIf lsLDO1 Then
                    glbSQL += " AND PPAVersao.dtAnoReferencia = " & glfAnoLDO1
                ElseIf lsLDO2 Then
                    glbSQL += " AND PPAVersao.dtAnoReferencia = " & glfAnoLDO2
                End If
            Else
                glbSQL += "  WHERE PPAVersao.ID_FUNDAMENTO_LEI_LDO = " & glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Id
            End If

            ' The history update runs only if no applicable part was skipped. For example, PPA
            ' module, Lei to Lei, with a PPA law present but no LDO module and no shared LDO
            ' number: the LDO part is skipped, so the history is left unchanged.
            If lsSomentePPA Then
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoReadOnly, glbPlataforma) Then GoTo ErroAoGravar
            End If
        End If

        ' The commit comes before the message and close, so closing the form never happens with
        ' the transaction still open on the success path.
        Call sugCommitTrans()

        Call supSMsgBox("Alteração realizada com sucesso.", vbExclamation)

        Call supFechaForm2(Me)
        Exit Sub

' On any failure the work is rolled back, the system message handler runs and the form is closed,
' so the user must reopen it to retry.
ErroAoGravar:
        Call sugRollback()
        Call sugTrataMensagensSistema("")
        Call supFechaForm2(Me)

    End Sub

    ''' <summary>
    ''' Shares subLimpa with the first paint, so a manual clear behaves exactly like the initial
    ''' one.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call subLimpa()
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------
    Private Function funPegaStatusFundamentoLegal(ByVal parNrAlteracaoLegal As Integer, ByVal paridFundamentoLegal As Integer, ByVal parEhLei As Boolean) As Short
        'parEhLei = indica se o tipo de fundamento legal é Lei

        Dim lsSql As String

        ' Returns idStatusPPA for the version whose basis matches paridFundamentoLegal in either
        ' column of the chosen pair (Lei: LEI_LDO/LEI_PPA; otherwise LDO/LEGAL). In the LDO module
        ' it is restricted to glfAnoLDO1. The -1 passed to supValorSQL is the value funPodeGravar
        ' tests to fall back to the non-Lei lookup.
        lsSql = "SELECT PPAVersao.idStatusPPA As idStatus "
        lsSql = lsSql + "FROM PPAVersao "
        lsSql = lsSql + "WHERE PPAVersao.nrVersao = " & parNrAlteracaoLegal

        If Not parEhLei Then
            lsSql = lsSql + "      AND (PPAVersao.ID_FUNDAMENTO_LDO   = " & paridFundamentoLegal
            lsSql = lsSql + "        OR PPAVersao.ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal
        Else
            lsSql = lsSql + "      AND (PPAVersao.ID_FUNDAMENTO_LEI_LDO = " & paridFundamentoLegal
            lsSql = lsSql + "        OR PPAVersao.ID_FUNDAMENTO_LEI_PPA = " & paridFundamentoLegal
        End If
        ' The closing parenthesis is appended after either branch, so the two column tests always
        ' form one OR group that the following AND conditions cannot split.
        lsSql = lsSql & "          )"
        If glbModuloLDO Then
            lsSql = lsSql + "  AND PPAVersao.dtAnoReferencia = " & glfAnoLDO1
        End If
        funPegaStatusFundamentoLegal = supValorSQL(lsSql, 512, glbDataBasePAODBC, "idStatus", -1)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------
    Private Function funUtilizaMesmoNumeroPPALDO(ByVal parcdChavePrimaria As Short, ByVal parNrAlteracao As Short, ByVal parAnoReferencia As Object) As Boolean
        ' Looks up the single version row for a key, version and reference year. The double
        ' negative means True when nrFundamentoLegal equals nrFundamentoLegalLDO. Version 1, a
        ' failed query and a missing row all give False.
        Dim lsSQL As String
        Dim lsrs As VBLibrary.DAORecordset

        funUtilizaMesmoNumeroPPALDO = False


        If parNrAlteracao = 1 Then Exit Function

        lsSQL = "SELECT nrFundamentoLegal,idFundamentoLegal,nrFundamentoLegalLDO,idFundamentoLegalLDO " &
                " FROM PPAVersao "
        lsSQL = lsSQL + "  WHERE cdChavePrimaria = " & parcdChavePrimaria & " and nrVersao = " & parNrAlteracao &
            " and dtAnoReferencia = " & parAnoReferencia

        If Not supCreateRecordset(lsSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoClientSnapShot, glbPlataforma, lsrs) Then Exit Function

        If Not lsrs.EOF Then
            If Not lsrs("nrFundamentoLegal").Value <> lsrs("nrFundamentoLegalLDO").Value Then
                funUtilizaMesmoNumeroPPALDO = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Only versions with dtAlteracao set are considered, and only the first returned row is read.
    ''' True means that row has a non-empty PPA law number. A failed query leaves the result False.
    ''' </summary>
    Private Function funAlteracaoLegalTemLeiPPA(ByVal parNrAlteracaoLegal As Integer) As Boolean
        funAlteracaoLegalTemLeiPPA = False

        'Verifica se a alteração legal possui alguna lei do PPA
        glbSQL = "SELECT nrFundamentoLegalLeiPPA"
        glbSQL = glbSQL & " FROM PPAVersao"
        glbSQL = glbSQL & " WHERE nrVersao = " & parNrAlteracaoLegal
        'Lei deve res explicitamente informada, portanto campo != null
        glbSQL = glbSQL & " AND dtAlteracao IS NOT NULL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoClientSnapShot, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp("nrFundamentoLegalLeiPPA").Value <> "" Then
            funAlteracaoLegalTemLeiPPA = True
        End If

        snpTemp.Close()
    End Function

    ''' <summary>
    ''' Same rule as funAlteracaoLegalTemLeiPPA, but for the LDO law number column. Both reuse
    ''' snpTemp and glbSQL.
    ''' </summary>
    Private Function funAlteracaoLegalTemLeiLDO(ByVal parNrAlteracaoLegal As Integer) As Boolean
        funAlteracaoLegalTemLeiLDO = False

        'Verifica se a alteração legal possui alguma lei da LDO
        glbSQL = "SELECT nrFundamentoLegalLeiLDO"
        glbSQL = glbSQL & " FROM PPAVersao"
        glbSQL = glbSQL & " WHERE nrVersao = " & parNrAlteracaoLegal

        'Lei deve res explicitamente informada, portanto campo != null
        glbSQL = glbSQL & " AND dtAlteracao IS NOT NULL"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.TipoClientSnapShot, glbPlataforma, snpTemp) Then
            Exit Function
        End If

        If snpTemp("nrFundamentoLegalLeiLDO").Value <> "" Then
            funAlteracaoLegalTemLeiLDO = True
        End If

        snpTemp.Close()

    End Function

    ''' <summary>
    ''' True only when both the previous and the new basis are Decreto. Grava combines this with an
    ''' approved-type status to decide whether the Lei columns are rewritten.
    ''' </summary>
    Private Function funDecretoParaDecreto() As Boolean
        funDecretoParaDecreto = False
        'caso decreto para decreto
        If glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoDecreto AndAlso glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoDecreto Then
            funDecretoParaDecreto = True
        End If

    End Function

    ''' <summary>
    ''' True only when both the previous and the new basis are Lei. Grava uses this as the main
    ''' trigger for rewriting the Lei columns of PPAVersao and the history.
    ''' </summary>
    Private Function funLeiParaLei() As Boolean
        'caso Lei para lei
        funLeiParaLei = False
        If glfFundamentoLegalNovo.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei AndAlso glfFundamentoLegalAnterior.FundamentoLegalSelecionadoModel.Tipo = TipoFundamentoLegalEnum.TipoLei Then
            funLeiParaLei = True
        End If

    End Function

End Class
