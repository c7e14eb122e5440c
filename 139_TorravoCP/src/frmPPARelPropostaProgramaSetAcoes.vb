' Collects the filters for a report of program proposals and their actions, for either a PPA or an
' LDO, then builds and shows the report. Leaving the key field must come first: it loads the start
' and end years, the exercise list and the classification masks that later handlers rely on. The
' version field, the reference date and the program and classification lookups all branch on the
' data-position option and on whether the start year is 2010 or later. At print time temporary
' views are created, the service class reads its containers from them, and the views are dropped
' before the report is shown. The form is then cleared for the next run.
Imports SUControls
Imports VBLibrary
Imports VBLibrary.Adodblib
Imports VBLibrary.Events
Imports VBLibrary.VB6StringMethods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio.Constantes
Imports GARMETIX.Financeira.Dominio.Enumeradores
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class frmPPARelPropostaProgramaSetAcoes

#Region "Variáveis"
    ''' <summary>
    ''' Report code passed to fugCreateDevReport and FugPublicarAssinantesRelatorio. The same
    ''' literal is written into glbcdRelatorio in cmdConfigura_Click and passed to
    ''' funParametrosRelatorio in Form_Load, so all three places must change together.
    ''' </summary>
    Const loccdRelatorio As Short = 643


    ''' <summary>
    ''' Group reader: dtVigencia and cdGrupoUnidadeGestora are set before
    ''' funLeRegistro_GrupoUnidadeGestora is called. Its ExisteRegistro, description, Consolidado
    ''' and inGrupoUnidadeGestora are then read, the last two by the report service at print time.
    ''' </summary>
    Dim clsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora
    ''' <summary>
    ''' Form-level recordset reused by every lookup of the PPA whose period covers an LDO year. Each
    ''' method opens and closes it within the same call.
    ''' </summary>
    Dim snpLDO As DAORecordset
    ''' <summary>
    ''' True when the exercise combo is at index 0 at print time. The report then gets exercise
    ''' 9999, no exercise label and four year headers from the service.
    ''' </summary>
    Dim glfTodosExercicios As Boolean
    ''' <summary>
    ''' Name returned by funCriaViewsPPA or funCriaViewsLDO. Each place that creates a view also
    ''' drops it with the matching subExcluiViews call once it has been used.
    ''' </summary>
    Dim locnmView As String
    ''' <summary>
    ''' The four PPA years are start, start+1, end-1 and end. For a PPA from 2022 to 2025 that gives
    ''' 2022, 2023, 2024 and 2025. For an LDO only the first year is set, to the LDO year.
    ''' </summary>
    Dim glfdtAno1 As Short
    Dim glfdtAno2 As Short
    Dim glfdtAno3 As Short
    Dim glfdtAno4 As Short
    ''' <summary>
    ''' Version in effect, resolved lazily. Zero means not yet resolved. It becomes 1 for the
    ''' initial position, the typed version for a specific version, or the latest approved version
    ''' for the reference position.
    ''' </summary>
    Dim glfVersao As Integer
    ''' <summary>
    ''' Passed to every funVerificaFrameConsiderarDados call. At print time it is the LDO version
    ''' used for the status text and the type 10 query. This form never assigns it directly.
    ''' </summary>
    Dim locVersao As Integer
    ''' <summary>
    ''' Date filled by supValidaData from the reference-date field. It is compared in days with the
    ''' last approved change date.
    ''' </summary>
    Dim locdtReferencia As String
    ''' <summary>
    ''' First four digits of the program code, captured in KeyPress. The Change handler puts them
    ''' back when a fifth digit does not make the all-programs code.
    ''' </summary>
    Dim glfPrograma As Short
    ''' <summary>
    ''' Length limit for the classification field. It is computed once in CarregaInformacaoPadrao
    ''' and applied again each time the field gets focus.
    ''' </summary>
    Dim locTamanhoMax As Short
    ''' <summary>
    ''' Guards the one-time computation of locTamanhoMax. Nothing in the form resets it, so the
    ''' limit computed the first time is kept.
    ''' </summary>
    Dim glfExecutou As Boolean
    ''' <summary>
    ''' Start and end years of the chosen PPA, or the LDO year for both when an LDO is chosen. A
    ''' start year of 2010 or later switches the form to legal-change mode throughout.
    ''' </summary>
    Dim glfDtInicio As Short
    Dim glfDtFinal As Short
    ''' <summary>
    ''' PPA key used to find the group's vigência date. In the LDO module it is replaced by the key
    ''' of a PPA whose period contains the LDO year, and left as Nothing (0) when no such PPA is
    ''' found.
    ''' </summary>
    Dim loccdPPA As Short
    ''' <summary>
    ''' Third-level flag and masks. A mask is a string of zeros whose length is the digit count, for
    ''' example "000" for a three-digit unit.
    ''' </summary>
    Dim glfUsaTerceiroNivel As Boolean
    Dim glfMascaraTerceiroNivel As String
    Dim glfMascaraUnidade As String

#End Region

#Region "Procedimentos e Funções"

    ''' <summary>
    ''' Starts from the global defaults and overrides them with the parameters of the PPA typed in
    ''' the key field when they exist. It must run before any code builds the all-classifications
    ''' pattern or the classification SQL.
    ''' </summary>
    Private Sub subTrataTerceiroNivel()

        'Inicializa as variáveis com as informações contidas nas variáveis globais
        glfUsaTerceiroNivel = glbUsaDepartamento
        glfMascaraUnidade = glbMascaraUnidade
        glfMascaraTerceiroNivel = glbMascaraDepartamento

        Dim snpUsaDepartamento As DAORecordset
        If funBuscaParametrosPPAVigente(ocxcdChavePrimaria.Text, snpUsaDepartamento) Then
            'PPA vigente possui parâmetros
            If Not snpUsaDepartamento.EOF Then
                ' Only the value "S" turns the third level on; any other value turns it off.
                glfUsaTerceiroNivel = (snpUsaDepartamento("IdUsaDepartamento").Value = "S")
                ' String6 repeats "0" the configured number of times, so a mask length of 3 gives
                ' "000". That length later drives the SQL right() widths and the "99.999" pattern.
                glfMascaraUnidade = String6(CInt(snpUsaDepartamento("nrMascaraUnidade").Value), "0")
                If glfUsaTerceiroNivel Then
                    glfMascaraTerceiroNivel = String6(CInt(snpUsaDepartamento("nrMascaraDepartamento").Value), "0")
                End If
            End If
            ' Closed only when the parameter query succeeded, since only then was the recordset
            ' opened.
            snpUsaDepartamento.Close()
        End If

    End Sub

    ''' <summary>
    ''' Reached through OutrosEventos with "Configura". Opens the report configuration form as a
    ''' modal set to bimonthly selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()

        ' Report globals are cleared first, then the report code is set, both before the modal
        ' form opens.
        glbcdRelatorio = 643

        Dim fcfConfiguracaoRelatorio As clrConfiguracaoRelatorio
        fcfConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        fcfConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.cagBimestral
        Call supAbreFormModal(fcfConfiguracaoRelatorio, "", True)

        ' Focus goes back to the first field still enabled, in order: key, version, group. Earlier
        ' fields are locked once they have been accepted.
        If ocxcdChavePrimaria.Enabled Then
            supVoltaCampo(ocxcdChavePrimaria)
        ElseIf mskNrVersao.Enabled Then
            supVoltaCampo(mskNrVersao)
        Else
            supVoltaCampo(mskcdGrupoUG)
        End If
    End Sub

    ''' <summary>
    ''' Returns the PPA description followed by " - ", or a single space when the query fails or
    ''' finds no row. The caller appends the years and version, giving for example "desc - 2022/2025
    ''' - Alteração Legal 3".
    ''' </summary>
    Private Function funDescricaoPPA() As String
        Dim sp As DAORecordset
        funDescricaoPPA = " "
        If supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 8), 0, glbDataBasePAODBC, sp) Then
            If Not sp.EOF Then
                funDescricaoPPA = Trim(sp("dsPPA").Value) & " - "
            End If
            sp.Close()
        End If
    End Function

    ''' <summary>
    ''' Same contract as funDescricaoPPA, but reads the LDO description by year. The caller appends
    ''' only one year.
    ''' </summary>
    Private Function funDescricaoLDO() As String
        Dim sp As DAORecordset
        funDescricaoLDO = " "
        If supConsultaSQL(funRetornaSQLLDO(ocxcdChavePrimaria.Text), 0, glbDataBasePAODBC, sp) Then
            If Not sp.EOF Then
                funDescricaoLDO = Trim(sp("dsLDO").Value) & " - "
            End If
            sp.Close()
        End If
    End Function

    Private Sub cboExercicio_Leave() Handles cboExercicio.Leave
        Try
            Dim locano As Double

            With cboExercicio
                If .ListIndex < 0 Then
                    If .Text = "Todos" Or .Text = "" Then
                        .ListIndex = 0
                        Exit Sub
                    End If
                    ' CShort raises an error for non-numeric or out-of-range text. The Catch below
                    ' turns error 6 (overflow) and 13 (type mismatch) into the same message as the
                    ' Case Else branch.
                    Select Case CShort(.Text)
                        Case glfdtAno1
                            .ListIndex = 1
                        Case glfdtAno2
                            .ListIndex = 2
                        Case glfdtAno3
                            .ListIndex = 3
                        Case glfdtAno4
                            .ListIndex = 4
                        Case Else
                            Call MsgBox6("Valor inválido, informe um exercício entre " & CStr(glfdtAno1) & " / " & CStr(glfdtAno4) & " referente a vigência do PPA informado!", vbInformation, Nothing)
                            Call supVoltaCampo(cboExercicio)
                            Exit Sub
                    End Select
                    locano = Val(.Text)
                Else
                    Exit Sub
                End If
            End With


            If locano = 0 Then
                Call supSMsgBox("O valor informado é inválido para este campo.", vbInformation)
                cboExercicio.ListIndex = 0
                Call supVoltaCampo(cboExercicio)
            ElseIf locano < glfdtAno1 Then
                Call supSMsgBox("O ano informado é menor que o primeiro ano de vigência do PPA." & Chr(10) & Chr(13) & "Vigência válida: " & glfdtAno1 & " / " & glfdtAno4, vbInformation)
                cboExercicio.ListIndex = 0
                Call supValidaCampo(cboExercicio)
            ElseIf locano > glfdtAno4 Then
                Call supSMsgBox("O ano informado é maior que o último ano de vigência do PPA." & Chr(10) & Chr(13) & "Vigência válida: " & glfdtAno1 & " / " & glfdtAno4, vbInformation)
                cboExercicio.ListIndex = 0
                Call supVoltaCampo(cboExercicio)
            End If

        Catch objException As Exception
            ' Any other error number is swallowed without a message.
            Select Case Err.Number
                Case 6, 13
                    Call MsgBox6("Valor inválido, informe um exercício entre " & CStr(glfdtAno1) & " / " & CStr(glfdtAno4) & " referente a vigência do PPA informado!", vbInformation, Nothing)
                    Call supVoltaCampo(cboExercicio)
                    Exit Sub
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' With a version filled, and in legal-change mode (an LDO year of 2010 or later, or a PPA
    ''' starting in 2010 or later), the data frame is evaluated again in mode 1. Mode 1 is the mode
    ''' the position handlers use for a specific version.
    ''' </summary>
    Private Sub chkListarDadosAcumulados_Click() Handles chkListarDadosAcumulados.Click

        If Val(mskNrVersao.Text) > 0 Then
            If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same effect as the Click handler, but only after the checkbox passes field validation.
    ''' </summary>
    Private Sub chkListarDadosAcumulados_Leave() Handles chkListarDadosAcumulados.Leave
        If supValidaCampo(chkListarDadosAcumulados) Then
            If Val(mskNrVersao.Text) > 0 Then
                If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                    Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the "all" defaults: group 9999 "CONSOLIDADO", the all-nines classification and program
    ''' 99999. With unit mask "000" and department mask "00" the classification becomes "99.999.99";
    ''' without a third level it becomes "99.999".
    ''' </summary>
    Private Sub CarregaInformacaoPadrao()
        mskcdGrupoUG.Text = "9999"
        mskcdGrupoUG.Description = "CONSOLIDADO"
        ' Masks are reloaded first so the pattern matches the PPA currently in the key field.
        subTrataTerceiroNivel()
        mskClassificacaoInstitucional.Description = "Todos"
        If glfUsaTerceiroNivel Then
            ' MaxLength is set to 0 before the pattern is written. The computed limit is only
            ' applied after the pattern is in place.
            mskClassificacaoInstitucional.MaxLength = 0
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
        Else
            mskClassificacaoInstitucional.MaxLength = 0
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9")
        End If

        'Calcula o tamanho do conteúdo informado e seta o maxlength do objeto 
        If Not glfExecutou Then
            locTamanhoMax = Len6(mskClassificacaoInstitucional.Text) - If(glfUsaTerceiroNivel, glfMascaraTerceiroNivel, 1)
            mskClassificacaoInstitucional.MaxLength = locTamanhoMax
            glfExecutou = True
        End If
        mskcdPrograma.Mask = "#####0"
        mskcdPrograma.Text = "99999"
        mskcdPrograma.Description = "Todos"
    End Sub

    ''' <summary>
    ''' Registers this report's title and header and page templates, then applies help ids, button
    ''' permissions, centering, label transparency and ODS visibility.
    ''' </summary>
    Private Sub Form_Load()
        Call funParametrosRelatorio("ORcetil", 643, 126, "I", "Proposta de Programa Social - Ações", "<@                                           @> Proposta de Programa Social - Identificação das Ações Folha: " & ChrW(14) & "#### ", "<@                                                   @>", "")
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        Call subTrataObjetosVisiveis()
    End Sub

    ''' <summary>
    ''' For a PPA the lookup uses 1 January of the PPA start year as the vigência date, so a PPA
    ''' starting in 2022 passes "01/01/2022". For an LDO the lookup takes the LDO year.
    ''' </summary>
    Private Sub mskCdGrupoUG_ButtonClick() Handles mskcdGrupoUG.ButtonClick
        If glbModuloPPA Then
            clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CStr(glfDtInicio)
            clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdGrupoUG, 5, "")
        Else
            Call subConsultaUGVigenciaLDO(mskcdGrupoUG, ocxcdChavePrimaria.Text, 5)
        End If
    End Sub

    ''' <summary>
    ''' When the field fails validation, the full lookup still runs through funProcuraGrupoUG and
    ''' the handler stops. Otherwise the same lookup runs inline. Print also calls this handler to
    ''' refresh the code and description.
    ''' </summary>
    Private Sub mskCdGrupoUG_Leave() Handles mskcdGrupoUG.Leave
        If Not supValidaCampo(mskcdGrupoUG) Then
            funProcuraGrupoUG()
            Exit Sub
        End If
        ' When both module flags are set, the key is a year, so the PPA covering that year is
        ' looked up. For initial or specific positions this uses query type 3 filtered by version
        ' (1, or the typed version). For the reference position it uses type 2, which only sees
        ' approved versions.
        If glbModuloPPA Then
            loccdPPA = ocxcdChavePrimaria.Text
            If glbModuloLDO Then
                loccdPPA = Nothing
                If optPosicaoDados(0).Value OrElse optPosicaoDados(1).Value Then
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 3, If(optPosicaoDados(1).Value, Val(mskNrVersao.Text), 1)), 0, glbDataBasePAODBC, snpLDO) Then Exit Sub
                    If Not snpLDO.EOF Then
                        loccdPPA = snpLDO("cdChavePrimaria").Value
                    End If
                    snpLDO.Close()
                Else
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 2), 0, glbDataBasePAODBC, snpLDO) Then Exit Sub
                    If Not snpLDO.EOF Then
                        loccdPPA = snpLDO("cdChavePrimaria").Value
                    End If
                    snpLDO.Close()
                End If

            End If
            ' Empty group text is sent as 0 both for the vigência lookup and for the code.
            clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
            clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)
            ' A failed read returns focus without a message of its own. A read that finds no
            ' record clears the field and warns.
            If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
                Call supVoltaCampo(mskcdGrupoUG)
                Exit Sub
            End If
            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                mskcdGrupoUG.Description = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
            Else
                mskcdGrupoUG.Clear()
                Call supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                Call supVoltaCampo(mskcdGrupoUG)
                Exit Sub
            End If
            ' The code is padded to four digits, so "12" becomes "0012".
            mskcdGrupoUG.Text = Format6(val(mskcdGrupoUG.Text), "0000", 0, 0)
        Else

            ' LDO branch: a blank or whitespace description means the group is not registered or
            ' has no vigência for that LDO year. The text is normalized through Val, so "0012"
            ' becomes "12".
            mskcdGrupoUG.Description = funBuscaUGVigenciaLDO(ocxcdChavePrimaria.Text, val(mskcdGrupoUG.Text))
            mskcdGrupoUG.Text = val(mskcdGrupoUG.Text)
            If String.IsNullOrWhiteSpace(mskcdGrupoUG.Description) Then
                Call supSMsgBox("Grupo de Unidade Gestora não cadastrado ou sem vigência para esta LDO!", vbExclamation)
                Call supVoltaCampo(mskcdGrupoUG)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub mskcdPrograma_Change() Handles mskcdPrograma.Change
        Dim locPrograma As Short
        If Len6(mskcdPrograma.Text) > 4 Then
            locPrograma = Mid(mskcdPrograma.Text, 5, Len6(mskcdPrograma.Text))
            If val(Mid(mskcdPrograma.Text, 1, 4)) = 9999 AndAlso locPrograma = 9 Then
                mskcdPrograma.Description = "Todos"
            Else
                mskcdPrograma.Text = glfPrograma
            End If
        End If
    End Sub

    ''' <summary>
    ''' glbItemSelect is seeded with the key before the lookup. For PPAs starting before 2010 the
    ''' lookup filter is limited to the chosen version and excludes rows whose idOperacao is 'E'.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick
        glbItemSelect = CStr(ocxcdChavePrimaria.Text)
        glbWhere = ""

        If glbModuloPPA Then
            If glfDtInicio < 2010 Then
                glbWhere = " nrVersao = " & glfVersao
                glbWhere = glbWhere & " And idOperacao <> 'E'"
            End If
        End If
        If glbModuloPPA Then
            If optPosicaoDados(0).Value Then
                ' View choice by position: option 0 uses version 1 (initial), option 1 uses the
                ' typed version (specific, or accumulated when the checkbox is set), and otherwise
                ' version 0 with the reference mode. Lookup views always receive the fixed date
                ' literal; only the print routine passes the typed reference date.
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
            ElseIf optPosicaoDados(1).Value Then
                If chkListarDadosAcumulados.Value = 0 Then
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                Else
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                End If
            Else
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, #12/30/1899#, 0, False)
            End If
        Else
            If optPosicaoDados(0).Value Then
                locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
            ElseIf optPosicaoDados(1).Value Then
                If chkListarDadosAcumulados.Value = 0 Then
                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                Else
                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                End If
            Else
                locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, #12/30/1899#, 0, False)
            End If
        End If

        ' Program lookup over the temporary view, using the start year.
        subConsultaCadastro("PPAPrograma", locnmView, glfDtInicio, False)

        ' The view is dropped right after the lookup returns, whether or not a program was chosen.
        If glbModuloPPA Then
            Call subExcluiViewsPPA(locnmView)
        Else
            Call subExcluiViewsLDO(locnmView)
        End If
        If glbItemSelect <> "" Then
            ' A chosen program fills the field. The selection global is then cleared so later
            ' lookups do not see it, and TAB moves focus on so the field's Leave validation runs.
            mskcdPrograma.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Resolves glfVersao once, while it is 0: 1 for the initial position, the typed version for a
    ''' specific version, or for the reference position the first row of query type 1. The
    ''' classification Enter handler repeats this logic, and print repeats it without the zero
    ''' check.
    ''' </summary>
    Private Sub mskCdPrograma_Enter() Handles mskcdPrograma.Enter
        Dim spVersao As DAORecordset
        If glfVersao = 0 Then
            If optPosicaoDados(0).Value Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                ' Query type 1 groups approved versions and sorts them by their latest change
                ' date, newest first, so the first row is the most recently changed approved
                ' version.
                If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                If Not spVersao.EOF Then
                    glfVersao = spVersao("nrVersao").Value
                End If
                spVersao.Close()
            End If
        End If
    End Sub

    Private Sub mskcdPrograma_KeyPress(ByRef KeyAscii As Short) Handles mskcdPrograma.KeyPress
        Dim locCaracter As String

        locCaracter = ""
        If Len6(mskcdPrograma.Text) >= 4 Then
            locCaracter = Chr6(KeyAscii)
            mskcdPrograma.Mask = "####0"
            If Mid(mskcdPrograma.Text, 1, 4) = "9999" AndAlso locCaracter = "9" Then
                mskcdPrograma.Description = "Todos"
            Else
                glfPrograma = Mid(mskcdPrograma.Text, 1, 4)
            End If
        Else
            mskcdPrograma.Mask = "###0"
        End If
    End Sub

    ''' <summary>
    ''' For the initial and reference positions, glfVersao is written into the version field for the
    ''' duration of validation. funConsistePrograma receives the version control itself, not a
    ''' number. The field is emptied again once validation succeeds.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave
        If optPosicaoDados(0).Value OrElse optPosicaoDados(2).Value Then
            mskNrVersao.Text = glfVersao
        End If

        ' "99999" (all programs) skips creating a view here and also skips dropping one below.
        If mskcdPrograma.Text <> "99999" Then
            If glbModuloPPA Then
                If optPosicaoDados(0).Value Then
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
                ElseIf optPosicaoDados(1).Value Then
                    If chkListarDadosAcumulados.Value = 0 Then
                        locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                    Else
                        locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                    End If
                Else
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, #12/30/1899#, 0, False)
                End If
            Else
                If optPosicaoDados(0).Value Then
                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
                ElseIf optPosicaoDados(1).Value Then
                    If chkListarDadosAcumulados.Value = 0 Then
                        locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                    Else
                        locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                    End If
                Else
                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, #12/30/1899#, 0, False)
                End If
            End If
        End If

        ' On success, the temporary version text is removed and the view created above is dropped.
        If funConsistePrograma(ocxcdChavePrimaria.Text,
                               mskNrVersao,
                               locnmView,
                               mskcdPrograma, Nothing, glfDtInicio) Then

            If optPosicaoDados(0).Value OrElse optPosicaoDados(2).Value Then
                mskNrVersao.Text = ""
            End If

            If mskcdPrograma.Text <> "99999" Then
                If glbModuloPPA Then
                    Call subExcluiViewsPPA(locnmView)
                Else
                    Call subExcluiViewsLDO(locnmView)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the classification lookup window with the key, the resolved version and the first PPA
    ''' year.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_ButtonClick() Handles mskClassificacaoInstitucional.ButtonClick
        funConsultaClassificacaoInstitucional(True, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, glfdtAno1, True)
    End Sub

    Private Sub mskClassificacaoInstitucional_Enter() Handles mskClassificacaoInstitucional.Enter

        ' Dots are removed so the user edits raw digits, for example "01.002.03" becomes
        ' "0100203". The stored length limit is then applied again.
        mskClassificacaoInstitucional.Text = Replace(mskClassificacaoInstitucional.Text, ".", "")

        'Adiciona o valor máximo que é processado pelo relatório
        mskClassificacaoInstitucional.MaxLength = locTamanhoMax

        ' Same lazy version resolution as the program Enter handler. The classification query
        ' needs glfVersao when the PPA starts before 2010.
        If glfVersao = 0 Then

            Dim spVersao As DAORecordset

            If optPosicaoDados(0).Value Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                If Not spVersao.EOF Then
                    glfVersao = spVersao("nrVersao").Value
                End If
                spVersao.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the typed classification against the database without opening the lookup window.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Leave() Handles mskClassificacaoInstitucional.Leave
        funConsultaClassificacaoInstitucional(False, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, glfdtAno1, False)
    End Sub

    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        ' Focus returns to the date field when the calendar does not return a date.
        If Not fugMostraTelaCalendario(Me, mskDtReferencia) Then Call supVoltaCampo(mskDtReferencia)
    End Sub

    Private Sub mskDtReferencia_Enter() Handles mskDtReferencia.Enter
        ' An empty date defaults to today and is parsed into locdtReferencia right away.
        If mskDtReferencia.Text = "" Then
            mskDtReferencia.Text = Today
            Call supValidaData(mskDtReferencia, locdtReferencia)
        End If
    End Sub

    ''' <summary>
    ''' The reference date must not be earlier than the latest approved change of the PPA (query
    ''' type 4). For example, a reference of 10/03 against an approval on 15/03 gives a 5-day
    ''' difference, which is greater than 0, so it is rejected. A null change date means there is no
    ''' approval yet, and any date passes.
    ''' </summary>
    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Dim spAlteracao As DAORecordset

        If supValidaCampo(mskDtReferencia) Then
            If supCampoPreenchido(mskDtReferencia) Then
                If Not supValidaData(mskDtReferencia, locdtReferencia) Then
                    Call supVoltaCampo(mskDtReferencia)
                    Exit Sub
                End If
                If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 4), 0, glbDataBasePAODBC, spAlteracao) Then Exit Sub
                If Not spAlteracao.EOF Then
                    If Not IsNull(spAlteracao("DataAlteracao").Value) Then
                        If DateDiff6("d", locdtReferencia, spAlteracao("DataAlteracao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            supSMsgBox("Data de Referência não poderá ser inferior a data da última alteração aprovada (" & spAlteracao("DataAlteracao").Value & ")!", vbExclamation)
                            ' Closed here because the early exit skips the Close further down.
                            spAlteracao.Close()
                            Call supVoltaCampo(mskDtReferencia)
                            Exit Sub
                        End If
                    End If
                End If
                spAlteracao.Close()
            End If
        End If
    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        ' Pre-2010 data uses the plain version picker. Later data uses the legal-change dialog. A
        ' choice there fills the version and its status, locks the field and tabs onward.
        If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) < 2010) OrElse (glbModuloPPA AndAlso glfDtInicio < 2010) Then
            Call funTrataClickButtonNrVersao(mskNrVersao, ocxcdChavePrimaria.Text)
        Else
            Call frmParametroConsultaAlteracaoLegal.MostraJanela(Me, ocxcdChavePrimaria.Text)
            If glbItemSelect <> "" Then
                mskNrVersao.Text = supRetiraRetorno()
                mskNrVersao.Description = funBuscaStatusPPA(val(ocxcdChavePrimaria.Text), val(mskNrVersao.Text))
                mskNrVersao.Enabled = False
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After funConsisteVersao accepts the version, legal-change mode with a version above 0
    ''' evaluates the data frame in mode 1. If that check fails, the field stays editable. Otherwise
    ''' the version is locked until the position handlers or Limpa enable it again.
    ''' </summary>
    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave
        If funConsisteVersao(Val(ocxcdChavePrimaria.Text), mskNrVersao, Nothing) Then
            If Val(mskNrVersao.Text) > 0 Then
                If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                    If Not funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 1) Then
                        Exit Sub
                    End If
                End If
            End If
            mskNrVersao.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' For an LDO the "LDOAnos" table lookup returns a year, which goes straight into the key
    ''' field.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick
        If glbModuloPPA Then
            Call funTrataClickButtonCdPPA(ocxcdChavePrimaria)
        Else
            Dim evento As String = "LDOAnos"
            Call funConsultaTabela(evento, True)
            If glbItemSelect <> "" Then
                ocxcdChavePrimaria.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Everything that depends on the period is set up here: description, start and end years, the
    ''' exercise list, the legal-change UI, the masks and the defaults. The key field is then
    ''' locked, so a different key requires Limpa.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave
        Dim snpAdo As DAORecordset

        If supValidaCampo(ocxcdChavePrimaria) Then

            If glbModuloPPA Then
                'Valida o cód. do PPA informado
                If funTrataPreLostFocusCdPPA(ocxcdChavePrimaria, Nothing) Then
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 8), 0, glbDataBasePAODBC, snpAdo) Then Exit Sub
                    If Not snpAdo.EOF Then
                        ocxcdChavePrimaria.Description = snpAdo("dsPPA").Value
                        glfDtInicio = snpAdo("dtInicioPPA").Value
                        glfDtFinal = snpAdo("dtFinalPPA").Value
                        glfdtAno1 = snpAdo("dtInicioPPA").Value
                        glfdtAno2 = snpAdo("dtInicioPPA").Value + 1
                        glfdtAno3 = snpAdo("dtFinalPPA").Value - 1
                        glfdtAno4 = snpAdo("dtFinalPPA").Value
                        cboExercicio.List(0) = "Todos"
                        cboExercicio.List(1) = CStr(glfdtAno1)
                        cboExercicio.List(2) = CStr(glfdtAno2)
                        cboExercicio.List(3) = CStr(glfdtAno3)
                        cboExercicio.List(4) = CStr(glfdtAno4)
                        cboExercicio.ListIndex = 0
                        ocxcdChavePrimaria.Enabled = False
                        ' Before 2010 the accumulated checkbox and the "consider data" frame are
                        ' disabled and cleared, and the frame title becomes "Dados da Versão".
                        ' From 2010 the title changes and the frame is evaluated in mode 0. If
                        ' that check fails, the handler stops before loading defaults.
                        If snpAdo("dtInicioPPA").Value < 2010 Then
                            chkListarDadosAcumulados.Enabled = False
                            fraConsiderarDados.Enabled = False
                            optConsiderarDados(0).Value = False
                            optConsiderarDados(1).Value = False
                            fraDadosVersao.Caption = "Dados da Versão"
                        Else
                            If optPosicaoDados(1).Value = True Then
                                chkListarDadosAcumulados.Enabled = True
                            End If
                            fraDadosVersao.Caption = "Dados da Alteração Legal"
                            If Not funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 0) Then
                                snpAdo.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                    snpAdo.Close()

                    ' Only when post-validation succeeds is the version text cleared and the flow
                    ' continued to the mask and default setup.
                    If funTrataPosLostFocusCdPPA(ocxcdChavePrimaria, mskNrVersao) Then
                        mskNrVersao.Text = ""
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                If supCampoPreenchido(ocxcdChavePrimaria) Then
                    ' LDO years before 2010 are refused with a message.
                    If val(ocxcdChavePrimaria.Text) < 2010 Then
                        supSMsgBox("Este relatório não pode ser emitido em ano inferior a 2010!", vbInformation)
                        Call supVoltaCampo(ocxcdChavePrimaria)
                        Exit Sub
                    Else
                        If Not supConsultaSQL(funRetornaSQLLDO(ocxcdChavePrimaria.Text), 0, glbDataBasePAODBC, snpAdo) Then Exit Sub
                        If snpAdo.EOF Then
                            snpAdo.Close()
                            supSMsgBox("LDO não cadastrada!", vbInformation)
                            Call supVoltaCampo(ocxcdChavePrimaria)
                            Exit Sub
                        End If
                        ocxcdChavePrimaria.Description = snpAdo("dsLDO").Value
                        ocxcdChavePrimaria.Enabled = False
                        snpAdo.Close()
                        ' For an LDO the key is a year, so start, end and first year all take it.
                        ' LDO 2024 gives 2024 for all three.
                        glfDtInicio = ocxcdChavePrimaria.Text
                        glfDtFinal = glfDtInicio
                        glfdtAno1 = ocxcdChavePrimaria.Text

                        ' The LDO combo holds only "0" and the year, with the year selected. Print
                        ' therefore sees index 1, which is not "all", and uses the LDO year as the
                        ' exercise.
                        cboExercicio.List(0) = "0"
                        cboExercicio.List(1) = ocxcdChavePrimaria.Text
                        cboExercicio.ListIndex = 1

                        If val(ocxcdChavePrimaria.Text) < 2010 Then
                            chkListarDadosAcumulados.Enabled = False
                            fraConsiderarDados.Enabled = False
                            optConsiderarDados(0).Value = False
                            optConsiderarDados(1).Value = False
                            fraDadosVersao.Caption = "Dados da Versão"
                        Else
                            If optPosicaoDados(1).Value = True Then
                                chkListarDadosAcumulados.Enabled = True
                            End If
                            fraDadosVersao.Caption = "Dados da Alteração Legal"
                            If Not funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 0) Then
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    Exit Sub
                End If
            End If
            ' Masks are reloaded for the chosen PPA before the defaults are rebuilt from them.
            Call subTrataTerceiroNivel()
            Call CarregaInformacaoPadrao()
        End If
    End Sub

    ''' <summary>
    ''' Position 0 (initial) disables the date and version fields. Position 1 (specific version)
    ''' enables the version and pre-fills it. Position 2 (reference date) enables the date. The mode
    ''' passed to funVerificaFrameConsiderarDados follows the same 0/1/2 numbering.
    ''' optPosicaoDados_Leave repeats all of this, so changes must be made in both.
    ''' </summary>
    Private Sub optPosicaoDados_Click(ByRef Index As Short)
        Dim spVersao As DAORecordset

        If optPosicaoDados(0).Value Then
            fraDadosReferencia.Enabled = False
            mskDtReferencia.Enabled = False
            mskDtReferencia.Text = ""
            fraDadosVersao.Enabled = False
            mskNrVersao.Enabled = False
            mskNrVersao.Text = ""
            chkListarDadosAcumulados.Enabled = False
            If (glbModuloLDO AndAlso val(ocxcdChavePrimaria.Text) >= 2010) _
                OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 0)
            End If
        ElseIf optPosicaoDados(1).Value Then
            fraDadosReferencia.Enabled = False
            mskDtReferencia.Enabled = False
            mskDtReferencia.Text = ""
            fraDadosVersao.Enabled = True
            mskNrVersao.Enabled = True
            ' Accumulated data is offered only from 2010 on, in line with the key-field setup.
            If glfDtInicio >= 2010 Then
                chkListarDadosAcumulados.Enabled = True
            End If
            ' Pre-fill: for a PPA, query type 5 gives the highest version of the key. For an LDO
            ' from 2010 on, type 6 gives the highest version for that year. For earlier LDO years,
            ' type 7 takes the top version of a PPA covering the year, and the field is locked
            ' once a version is found.
            If glbModuloPPA Then
                If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 5), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                If Not spVersao.EOF Then
                    mskNrVersao.Text = spVersao("nrVersaoAtualPPA").Value
                End If
                spVersao.Close()
            Else
                If val(ocxcdChavePrimaria.Text) >= 2010 Then
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 6), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                    If Not spVersao.EOF Then
                        mskNrVersao.Text = spVersao("nrVersaoAtualPPA").Value
                    End If
                    spVersao.Close()
                Else
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 7), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                    If Not spVersao.EOF Then
                        mskNrVersao.Text = spVersao("nrVersao").Value
                    End If
                    spVersao.Close()
                    If Val(mskNrVersao.Text) > 0 Then
                        mskNrVersao.Enabled = False
                    End If
                End If
            End If
            ' The data frame is evaluated in mode 1 only when a version above 0 ended up in the
            ' field.
            If Val(mskNrVersao.Text) > 0 Then
                If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                    Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 1)
                End If
            End If
        Else
            fraDadosVersao.Enabled = False
            mskNrVersao.Enabled = False
            mskNrVersao.Text = ""
            chkListarDadosAcumulados.Enabled = False
            fraDadosReferencia.Enabled = True
            mskDtReferencia.Enabled = True

            If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 2)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same branches as optPosicaoDados_Click, run only after the option passes field validation.
    ''' </summary>
    Private Sub optPosicaoDados_Leave(ByRef Index As Short)
        Dim spVersao As DAORecordset

        If supValidaCampo(optPosicaoDados(Index)) Then
            If optPosicaoDados(0).Value Then
                fraDadosReferencia.Enabled = False
                mskDtReferencia.Enabled = False
                mskDtReferencia.Text = ""
                fraDadosVersao.Enabled = False
                mskNrVersao.Enabled = False
                mskNrVersao.Text = ""
                chkListarDadosAcumulados.Enabled = False
                If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                    funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 0)
                End If
            ElseIf optPosicaoDados(1).Value Then
                fraDadosReferencia.Enabled = False
                mskDtReferencia.Enabled = False
                mskDtReferencia.Text = ""
                fraDadosVersao.Enabled = True
                mskNrVersao.Enabled = True
                If glfDtInicio >= 2010 Then
                    chkListarDadosAcumulados.Enabled = True
                End If
                If glbModuloPPA Then
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 5), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                    If Not spVersao.EOF Then
                        mskNrVersao.Text = spVersao("nrVersaoAtualPPA").Value
                    End If
                    spVersao.Close()
                Else
                    If Val(ocxcdChavePrimaria.Text) >= 2010 Then
                        If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 6), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                        If Not spVersao.EOF Then
                            mskNrVersao.Text = spVersao("nrVersaoAtualPPA").Value
                        End If
                        spVersao.Close()
                    Else
                        If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 7), 0, glbDataBasePAODBC, spVersao) Then Exit Sub
                        If Not spVersao.EOF Then
                            mskNrVersao.Text = spVersao("nrVersao").Value
                        End If
                        spVersao.Close()
                        If Val(mskNrVersao.Text) > 0 Then
                            mskNrVersao.Enabled = False
                        End If
                    End If
                End If

                If Val(mskNrVersao.Text) > 0 Then
                    If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                        Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 1)
                    End If
                End If
            Else
                fraDadosVersao.Enabled = False
                mskNrVersao.Enabled = False
                mskNrVersao.Text = ""
                chkListarDadosAcumulados.Enabled = False
                fraDadosReferencia.Enabled = True
                mskDtReferencia.Enabled = True

                If (glbModuloLDO AndAlso Val(ocxcdChavePrimaria.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                    Call funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 2)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Print requires the key, then the version for position 1 or the date for position 2, then a
    ''' classification and a numeric program. When any of these is missing, print stops silently.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim snpAdo As DAORecordset
        Dim spDadosPPA As DAORecordset

        Dim locclassificacao As String = ""
        Dim DescricaoInstitucional As String
        Dim DescricaoUnidade As String
        Dim DescricaoDepartamento As String
        Dim locExercicio As Short
        Dim locVersaoDados As Short
        Dim pos As Short
        Dim locposicaodados As enuPosicaoDados
        Dim locDescPPA As String = ""
        Dim locStatusPPA As String = ""
        Dim locDescPosicao As String = ""
        Dim locDescAlteracao As String = ""
        Dim locnrFundamentoLegal As String = ""
        Dim locFundamentoLegal As String = ""
        Dim locDescExercicio As String = ""

        DescricaoInstitucional = ""
        DescricaoUnidade = ""
        DescricaoDepartamento = ""

        If supCampoPreenchido(ocxcdChavePrimaria) Then
            If optPosicaoDados(1).Value Then
                If Not supCampoPreenchido(mskNrVersao) Then Exit Sub
            ElseIf optPosicaoDados(2).Value Then
                If Not supCampoPreenchido(mskDtReferencia) Then Exit Sub
            End If

            If supCampoPreenchido(mskClassificacaoInstitucional) Then
                If supNumericoPreenchido(mskcdPrograma, True) Then
                    ' Runs the group lookup again so the code is padded and the description is
                    ' current before printing. Print does not stop when this lookup fails.
                    Call mskCdGrupoUG_Leave()

                    glfTodosExercicios = (cboExercicio.ListIndex = 0)

                    loccdPPA = ocxcdChavePrimaria.Text
                    ' In the LDO module the covering PPA is found with query type 3 and -1, so
                    ' there is no version filter, unlike the group Leave handler, which filters by
                    ' version.
                    If glbModuloLDO Then
                        loccdPPA = Nothing
                        If optPosicaoDados(0).Value OrElse optPosicaoDados(1).Value Then
                            Dim Sql As AutoStringBuilder
                            Sql = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 3, -1)
                            If Not supConsultaSQL(Sql, 0, glbDataBasePAODBC, snpLDO) Then Exit Sub
                            If Not snpLDO.EOF Then
                                loccdPPA = snpLDO("cdChavePrimaria").Value
                            End If
                            snpLDO.Close()
                        Else
                            Dim Sql As AutoStringBuilder
                            Sql = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 2)
                            If Not supConsultaSQL(Sql, 0, glbDataBasePAODBC, snpLDO) Then Exit Sub
                            If Not snpLDO.EOF Then
                                loccdPPA = snpLDO("cdChavePrimaria").Value
                            End If
                            snpLDO.Close()
                        End If
                    End If
                    clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
                    clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdGrupoUG.Text)
                    If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
                        Call supVoltaCampo(mskcdGrupoUG)
                        Exit Sub
                    End If

                    If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                        ' The version is resolved again here for every print, regardless of any
                        ' value cached when a field got focus. Print therefore always reflects the
                        ' current position options.
                        If optPosicaoDados(0).Value Then
                            glfVersao = 1
                        ElseIf optPosicaoDados(1).Value Then
                            glfVersao = Val(mskNrVersao.Text)
                        Else
                            Dim Sql As AutoStringBuilder
                            Sql = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1)
                            If Not supConsultaSQL(Sql, 0, glbDataBasePAODBC, snpAdo) Then Exit Sub
                            If Not snpAdo.EOF Then
                                glfVersao = snpAdo("nrVersao").Value
                            End If
                            snpAdo.Close()
                        End If

                        ' Legal-change details: PPA uses query type 9 by key and glfVersao; LDO
                        ' uses type 10 by year and locVersao. The change date is formatted as
                        ' dd/mm/yyyy. The legal-basis fields stay empty when no row is found or
                        ' the start year is before 2010.
                        If glfDtInicio >= 2010 Then

                            Dim Sql As AutoStringBuilder
                            If glbModuloPPA Then
                                locStatusPPA = funBuscaStatusPPA(ocxcdChavePrimaria.Text, glfVersao)
                                Sql = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 9, glfVersao)
                            Else
                                locStatusPPA = funBuscaStatusPPA(ocxcdChavePrimaria.Text, locVersao)
                                Sql = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 10, locVersao)
                            End If

                            If Not supConsultaSQL(Sql, 0, glbDataBasePAODBC, spDadosPPA) Then Exit Sub
                            If Not spDadosPPA.EOF Then
                                locDescAlteracao = Format6(spDadosPPA("dtAlteracao").Value, "dd/mm/yyyy", 0, 0)
                                ' Status values 1, 3 or 1300 take the basis from the "Lei"
                                ' columns. Any other status uses the alteration columns, with
                                ' separate PPA and LDO column sets.
                                If spDadosPPA("idStatusPPA").Value = 1 OrElse spDadosPPA("idStatusPPA").Value = 3 OrElse spDadosPPA("idStatusPPA").Value = 1300 Then
                                    If glbModuloPPA Then
                                        locnrFundamentoLegal = spDadosPPA("nrFundamentoLegalLeiPPA").Value
                                        locFundamentoLegal = funRetornaTipoFundamentoLegal(spDadosPPA("idFundamentoLegalLeiPPA").Value)
                                    Else
                                        locnrFundamentoLegal = spDadosPPA("nrFundamentoLegalLeiLDO").Value
                                        locFundamentoLegal = funRetornaTipoFundamentoLegal(spDadosPPA("idFundamentoLegalLeiLDO").Value)
                                    End If
                                Else
                                    If glbModuloPPA Then
                                        locnrFundamentoLegal = spDadosPPA("nrFundamentoLegal").Value
                                        locFundamentoLegal = funRetornaTipoFundamentoLegal(spDadosPPA("idFundamentoLegal").Value)
                                    Else
                                        locnrFundamentoLegal = spDadosPPA("nrFundamentoLegalLDO").Value
                                        locFundamentoLegal = funRetornaTipoFundamentoLegal(spDadosPPA("idFundamentoLegalLDO").Value)
                                    End If
                                End If
                            End If
                            spDadosPPA.Close()
                        End If

                        ' Header text, for example "desc - 2022/2025 - Alteração Legal 3" for a
                        ' PPA, or "desc - 2024 - Versão 2" for an LDO before 2010.
                        If glbModuloPPA Then
                            If glfDtInicio < 2010 Then
                                locDescPPA = funDescricaoPPA() & glfDtInicio & "/" & CStr(glfdtAno4) & " - Versão " & glfVersao
                            Else
                                locDescPPA = funDescricaoPPA() & glfDtInicio & "/" & CStr(glfdtAno4) & " - Alteração Legal " & glfVersao
                            End If

                        Else
                            If glfDtInicio < 2010 Then
                                locDescPPA = funDescricaoLDO() & glfDtInicio & " - Versão " & glfVersao
                            Else
                                locDescPPA = funDescricaoLDO() & glfDtInicio & " - Alteração Legal " & glfVersao
                            End If
                        End If


                        ' Same position-to-enum mapping as the view creation below. The service
                        ' receives this value together with the view name.
                        If optPosicaoDados(0).Value Then
                            locposicaodados = enuPosicaoDados.cagInicial
                        ElseIf optPosicaoDados(1).Value Then
                            If chkListarDadosAcumulados.Value = 0 Then
                                locposicaodados = enuPosicaoDados.cagEspecifica
                            Else
                                locposicaodados = enuPosicaoDados.cagEspecificaAcumulada
                            End If
                        Else
                            locposicaodados = enuPosicaoDados.cagReferencia
                        End If

                        ' The all-classifications pattern is rebuilt. When the field still equals
                        ' it, the three parts stay empty. Otherwise the text is split on dots:
                        ' "01.002.03" gives "01", "002", "03"; "01.002" gives "01", "002", "";
                        ' "01" gives "01", "", "".
                        If glfUsaTerceiroNivel Then
                            locclassificacao = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
                        Else
                            locclassificacao = "99." & Replace(glfMascaraUnidade, "0", "9")
                        End If

                        If locclassificacao <> mskClassificacaoInstitucional.Text Then
                            locclassificacao = mskClassificacaoInstitucional.Text
                            If InStr(locclassificacao, ".") > 0 Then
                                DescricaoInstitucional = Mid(locclassificacao, 1, InStr(locclassificacao, ".") - 1)
                                pos = InStr(locclassificacao, ".")
                                locclassificacao = Mid(locclassificacao, pos + 1, Len6(locclassificacao))
                            Else
                                DescricaoInstitucional = locclassificacao
                            End If
                            ' pos is left over from the first split. When the text had no dot,
                            ' unit and department are forced empty.
                            If pos > 0 Then
                                pos = InStr(locclassificacao, ".")
                                If pos > 0 Then
                                    DescricaoUnidade = Mid(locclassificacao, 1, InStr(locclassificacao, ".") - 1)
                                    locclassificacao = Mid(locclassificacao, pos + 1, Len6(locclassificacao))
                                Else
                                    DescricaoUnidade = locclassificacao
                                End If
                            Else
                                locclassificacao = ""
                                DescricaoUnidade = ""
                            End If
                            If pos > 0 Then
                                DescricaoDepartamento = locclassificacao
                            End If
                        End If

                        ' All exercises sends 9999 and no label. Otherwise the year comes from the
                        ' selected item, or from the typed text when nothing is selected, for
                        ' example "Exercício: 2023".
                        If glfTodosExercicios Then
                            locExercicio = 9999
                            locDescExercicio = ""
                        Else
                            locExercicio = CShort(If(cboExercicio.ListIndex < 0, cboExercicio.Text, cboExercicio.List(cboExercicio.ListIndex)))
                            locDescExercicio = "Exercício: " & locExercicio
                        End If


                        ' The first option sends 0 and "Dados Enviados ao Legislativo". The second
                        ' sends 5 and "Dados Aprovados pelo Legislativo". With neither selected, 0
                        ' is sent and the label stays blank.
                        If optConsiderarDados(0).Value Then
                            locVersaoDados = 0
                            locDescPosicao = "Dados Enviados ao Legislativo"
                        ElseIf optConsiderarDados(1).Value Then
                            locVersaoDados = 5
                            locDescPosicao = "Dados Aprovados pelo Legislativo"
                        Else
                            locVersaoDados = 0
                        End If

                        Dim locOrdenacao As Short

                        ' Order 1 goes with the base template and order 2 with the "_2" template.
                        ' If neither option is set, 0 is sent and the "_2" template is used.
                        If optClassificacaoPrograma_1.Value = True Then
                            locOrdenacao = 1
                        ElseIf optProgramaClassificacao.Value = True Then
                            locOrdenacao = 2
                        End If

                        Dim dlgProgresso As New clsProgresso
                        Dim relatorio As New clsRelatorioDesenvolvimento

                        ' The views are created again for printing. In reference mode the typed
                        ' reference date is passed instead of the fixed date literal.
                        If glbModuloPPA Then
                            If optPosicaoDados(0).Value Then
                                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
                            ElseIf optPosicaoDados(1).Value Then
                                If chkListarDadosAcumulados.Value = 0 Then
                                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                                Else
                                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                                End If
                            Else
                                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, mskDtReferencia.Text, 0, False)
                            End If
                        Else
                            If optPosicaoDados(0).Value Then
                                locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.cagInicial, #12/30/1899#, 0, False)
                            ElseIf optPosicaoDados(1).Value Then
                                If chkListarDadosAcumulados.Value = 0 Then
                                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecifica, #12/30/1899#, 0, False)
                                Else
                                    locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.cagEspecificaAcumulada, #12/30/1899#, 0, False)
                                End If
                            Else
                                locnmView = funCriaViewsLDO(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.cagReferencia, mskDtReferencia.Text, 0, False)
                            End If
                        End If

                        ' The service receives every filter and the view name. The analytic
                        ' checkbox is inverted: checked sends "N", unchecked sends "S", the same
                        ' value later given to ListaSintetico.
                        Dim spr As New clsPPARelPropostaProgramaSetAcoesSRV(
                    clsPPAGrupoUnidadeGestora.Consolidado,
                    clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora,
                    locposicaodados,
                    ocxcdChavePrimaria.Text,
                    DescricaoInstitucional,
                    DescricaoUnidade,
                    DescricaoDepartamento,
                    locExercicio,
                    locVersaoDados,
                    mskcdPrograma.Text,
                    glbModuloPPA,
                    glbPortaria42,
                    locOrdenacao,
                    locnmView, If(chkListarAnalitico.Value = 1, "N", "S"))

                        ' The progress window has no cancel button and stays up while the
                        ' containers load.
                        dlgProgresso.BotaoCancela = False
                        dlgProgresso.TipoImagem = cagImagemInformacao
                        dlgProgresso.Titulo = "Aguarde"
                        dlgProgresso.Mensagem(1) = "Carregando Dados..."
                        dlgProgresso.MostraJanela()

                        ' Each container's name matches the key later used in AdicionaContainer.
                        ' The main container first goes through the órgão/unidade break
                        ' adjustment.
                        Dim containerPrincipal As clsContainer = spr.obterContainer
                        containerPrincipal = spr.ajustaQuebraOrgaoUnidade(containerPrincipal)
                        containerPrincipal.Name = "Detalhe"

                        Dim containerAno As clsContainer = spr.obterContainerAno
                        containerAno.Name = "DetalheAno"

                        Dim containerMetaFisica As clsContainer = spr.obterContainerAnoMetaFisica
                        containerMetaFisica.Name = "DetalheAnoMetaFisica"

                        Dim containerEstagios As clsContainer = spr.obterContainerAnoMetaFisicaEstagios
                        containerEstagios.Name = "DetalheAnoMetaFisicaEstagios"

                        Dim containerIndicadores As clsContainer = spr.obterContainerIndicadores
                        containerIndicadores.Name = "DetalheIndicadores"

                        Dim containerLocalizadorGasto As clsContainer = spr.obterContainerLocalizadorGasto
                        containerLocalizadorGasto.Name = "DetalheLocalizadorGasto"

                        'Tratamento para exibir no RA6 -- início --------------------------------
                        Dim containerLocalizadorGastoBairro As clsContainer = spr.obterContainerLocalizadorGastoBairro
                        containerLocalizadorGastoBairro.Name = "DetalheLocalizadorGastoBairro"

                        ' Bairro names are merged into each spending-locator row. For every
                        ' locator row, all bairro rows are scanned and compared on ID, cdPrograma,
                        ' cdDestino and cdprojetoatividade. The cost is locator rows times bairro
                        ' rows. The bairro container itself is not added to the report.
                        If containerLocalizadorGasto.Count > 0 Then
                            'Inclui o campo para armazenar a concatenação dos locais inseridos
                            containerLocalizadorGasto.AddField("nmBairro", enuContainerDataType.cgString)

                            'Concatena o bairro para cada ocorrência no Localizador do Gasto
                            containerLocalizadorGasto.MoveFirst()
                            While Not containerLocalizadorGasto.EOF

                                If containerLocalizadorGastoBairro.Count > 0 Then
                                    containerLocalizadorGastoBairro.MoveFirst()

                                    While Not containerLocalizadorGastoBairro.EOF

                                        If containerLocalizadorGastoBairro.FieldByName("ID").AsInteger = containerLocalizadorGasto.FieldByName("ID").AsInteger AndAlso containerLocalizadorGastoBairro.FieldByName("cdPrograma").AsInteger = containerLocalizadorGasto.FieldByName("cdPrograma").AsInteger AndAlso containerLocalizadorGastoBairro.FieldByName("cdDestino").AsInteger = containerLocalizadorGasto.FieldByName("cdDestino").AsInteger AndAlso containerLocalizadorGastoBairro.FieldByName("cdprojetoatividade").AsInteger = containerLocalizadorGasto.FieldByName("cdprojetoatividade").AsInteger Then
                                            ' The first match finds the field empty and adds no
                                            ' separator, so "Centro" then "Vila Nova" gives
                                            ' "Centro / Vila Nova".
                                            containerLocalizadorGasto.FieldByName("nmBairro").AsString += If(containerLocalizadorGasto.FieldByName("nmBairro").AsString = "", "", " / ") + containerLocalizadorGastoBairro.FieldByName("nmBairro").AsString
                                        End If

                                        containerLocalizadorGastoBairro.MoveNext()

                                    End While

                                End If

                                containerLocalizadorGasto.MoveNext()

                            End While

                        End If
                        'Tratamento para exibir no RA6 -- fim ------------------------------------------


                        Dim containerODS As clsContainer = spr.obterContainerODS
                        containerODS.Name = "DetalheODS"

                        ' The views are dropped only after the last container has been loaded. Any
                        ' new container read from the service must be placed above this.
                        If glbModuloPPA Then
                            Call subExcluiViewsPPA(locnmView)
                        Else
                            Call subExcluiViewsLDO(locnmView)
                        End If

                        ' Only the main container is checked for data. An empty result warns,
                        ' closes the progress window and stops. The views are already gone at this
                        ' point.
                        If containerPrincipal.Count <= 0 Then
                            Call supSMsgBox("Não existem dados a serem impressos com os filtros solicitados.", vbInformation)
                            dlgProgresso.EscondeJanela()
                            Exit Sub
                        End If

                        dlgProgresso.EscondeJanela()

                        If optClassificacaoPrograma_1.Value = True Then
                            ' The period sent is the whole of glbExercicio, so 2024 gives
                            ' 01/01/2024 to 31/12/2024.
                            relatorio = fugCreateDevReport(loccdRelatorio, "PPARelPropostaProgramaSetAcoes.mrt", mskcdGrupoUG.Text, "01/01/" & glbExercicio, "31/12/" & glbExercicio, "", 1, False, 0, 0, #12/30/1899#)
                        Else
                            relatorio = fugCreateDevReport(loccdRelatorio, "PPARelPropostaProgramaSetAcoes_2.mrt", mskcdGrupoUG.Text, "01/01/" & glbExercicio, "31/12/" & glbExercicio, "", 1, False, 0, 0, #12/30/1899#)
                        End If
                        ' Variables and containers are set, and the report shown, only when
                        ' publishing the signatories succeeds. Otherwise nothing is displayed and
                        ' the form is not cleared.
                        If FugPublicarAssinantesRelatorio(relatorio, loccdRelatorio, mskcdGrupoUG, "") Then

                            relatorio.ConfiguraVariavel("nrPaginaInicial", "1")
                            relatorio.ConfiguraVariavel("dsPPA", locDescPPA)
                            relatorio.ConfiguraVariavel("dsUnidadeGestora", mskcdGrupoUG.Description)
                            ' Municipality text is the trimmed client name, a hyphen, then the
                            ' state code.
                            relatorio.ConfiguraVariavel("dsMunicipio", Trim(glbGenericas.NomeCliente) & "-" & glbUFPrefeitura)
                            relatorio.ConfiguraVariavel("dsSituacaoDados", locDescPosicao)
                            relatorio.ConfiguraVariavel("dsSituacaoPPA", locStatusPPA)
                            relatorio.ConfiguraVariavel("nrFundamentoLegal", locnrFundamentoLegal)
                            relatorio.ConfiguraVariavel("dtFundamentoLegal", locDescAlteracao)
                            relatorio.ConfiguraVariavel("dsTipo", locFundamentoLegal)
                            relatorio.ConfiguraVariavel("dsExercicio", locDescExercicio)
                            relatorio.ConfiguraVariavel("ListaIndicadores", If(chkIndicadoresPrograma.Value = 1, "S", "N"))
                            relatorio.ConfiguraVariavel("ListaODS", If(chkObjetivoODS.Value = 1, "S", "N"))
                            relatorio.ConfiguraVariavel("ListaDetalhamentoAcoes", If(chkDetalhamentoAcoes.Value = 1, "S", "N"))
                            relatorio.ConfiguraVariavel("ListaLocalizadorGasto", If(chkLocalizadorGasto.Value = 1, "S", "N"))
                            relatorio.ConfiguraVariavel("ListaInformacoesAdicPrograma", If(chkInformacoesAdicPrograma.Value = 1, "S", "N"))
                            relatorio.ConfiguraVariavel("ListaSintetico", If(chkListarAnalitico.Value = 1, "N", "S"))
                            relatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                            ' All exercises: four year headers come from the service. Single
                            ' exercise: one year (the combo item for a PPA, the key for an LDO)
                            ' and zeros for the other three.
                            If glfTodosExercicios Then
                                relatorio.ConfiguraVariavel("dsAno1", spr.getAnoPPA(1))
                                relatorio.ConfiguraVariavel("dsAno2", spr.getAnoPPA(2))
                                relatorio.ConfiguraVariavel("dsAno3", spr.getAnoPPA(3))
                                relatorio.ConfiguraVariavel("dsAno4", spr.getAnoPPA(4))
                            Else
                                relatorio.ConfiguraVariavel("dsAno1", If(glbModuloPPA, cboExercicio.List(cboExercicio.ListIndex), ocxcdChavePrimaria.Text))
                                relatorio.ConfiguraVariavel("dsAno2", 0)
                                relatorio.ConfiguraVariavel("dsAno3", 0)
                                relatorio.ConfiguraVariavel("dsAno4", 0)
                            End If

                            'Adiciona container no relatório
                            relatorio.AdicionaContainer("Detalhe", containerPrincipal)
                            relatorio.AdicionaContainer("DetalheAno", containerAno)
                            relatorio.AdicionaContainer("DetalheAnoMetaFisica", containerMetaFisica)
                            relatorio.AdicionaContainer("DetalheAnoMetaFisicaEstagios", containerEstagios)
                            relatorio.AdicionaContainer("DetalheIndicadores", containerIndicadores)
                            relatorio.AdicionaContainer("DetalheLocalizadorGasto", containerLocalizadorGasto)
                            relatorio.AdicionaContainer("DetalheODS", containerODS)

                            Call relatorio.MostraRelatorio()
                            ' After the report is shown, the form is reset for the next selection.
                            Call sbbButtonBar_Limpa()
                        End If

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ODS checkbox is shown only when the state code is "SP".
    ''' </summary>
    Private Sub subTrataObjetosVisiveis()
        'Não há legislação obrigando a coleta das ODS em outro estado, deixando em aberto a implementação.
        chkObjetivoODS.Visible = (glbUFPrefeitura = "SP")
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Nothing is reset while focus is on the version field.
        If ActiveControl6 IsNot mskNrVersao Then
            Screen6.MousePointer = vbDefault

            ' In the LDO module the exercise label and combo are hidden, and only their two items
            ' are blanked. In the PPA module all five items are blanked.
            If glbModuloLDO Then
                lblExercicio.Visible = False
                cboExercicio.Visible = False
                cboExercicio.List(0) = ""
                cboExercicio.List(1) = ""
            Else
                For vbl As Short = 0 To 4
                    cboExercicio.List(vbl) = ""
                Next vbl
            End If

            ' Setting a Short to Nothing stores 0. glfVersao is reset the same way, so it is
            ' resolved again on the next Enter.
            glfdtAno1 = Nothing
            glfdtAno2 = Nothing
            glfdtAno3 = Nothing
            glfdtAno4 = Nothing
            glfDtFinal = Nothing

            ocxcdChavePrimaria.Enabled = True
            ocxcdChavePrimaria.Text = ""
            mskNrVersao.Text = ""
            mskcdGrupoUG.Text = ""
            mskcdPrograma.Clear()
            mskcdPrograma.Description = ""
            glfVersao = Nothing
            mskNrVersao.Text = ""
            mskDtReferencia.Text = ""
            locdtReferencia = ""

            ' Pre-2010 data disables the "consider data" frame and clears both of its options. For
            ' an LDO the accumulated checkbox is disabled as well.
            If glbModuloLDO AndAlso glbDadosLDO.DtAnoReferencia < 2010 Then
                chkListarDadosAcumulados.Enabled = False
                fraConsiderarDados.Enabled = False
                optConsiderarDados(0).Value = False
                optConsiderarDados(1).Value = False
            ElseIf glbModuloPPA AndAlso glbDadosPPA.DataInicial < 2010 Then
                fraConsiderarDados.Enabled = False
                optConsiderarDados(0).Value = False
                optConsiderarDados(1).Value = False
            End If

            If glbModuloLDO AndAlso glbDadosLDO.DtAnoReferencia >= 2010 Then
                fraDadosVersao.Caption = "Dados da Alteração Legal"
            ElseIf glbModuloPPA And glbDadosPPA.DataInicial >= 2010 Then
                fraDadosVersao.Caption = "Dados da Alteração Legal"
            End If

            If glbModuloLDO Then
                fraSelecaoPPA.Caption = "Seleção da LDO"
                ocxcdChavePrimaria.Caption = "LDO:"

                ' The key is reloaded from the current global LDO year or PPA code. Its Leave
                ' handler is not run here.
                ocxcdChavePrimaria.Text = CStr(glbDadosLDO.DtAnoReferencia)
            Else
                ocxcdChavePrimaria.Text = CStr(glbDadosPPA.cdPPA)
            End If

            ' The initial position is selected before the data frame check, which runs in mode 0
            ' to match.
            optPosicaoDados(0).Value = True

            If (glbModuloLDO AndAlso glbDadosLDO.DtAnoReferencia >= 2010) OrElse (glbModuloPPA AndAlso glbDadosPPA.DataInicial >= 2010) Then
                ' In legal-change mode the defaults, focus, list options and the print button are
                ' applied only when the frame check succeeds. Before 2010 they are always applied.
                If funVerificaFrameConsiderarDados(Me, ocxcdChavePrimaria.Text, locVersao, 0) Then
                    optClassificacaoPrograma_1.Value = False
                    optProgramaClassificacao.Value = True
                    CarregaInformacaoPadrao()
                    supVoltaCampo(ocxcdChavePrimaria)
                    subTrataOpcoesListar()
                    sbbButtonBar.ButtonEnabled("Imprime") = True
                End If
            Else
                optClassificacaoPrograma_1.Value = False
                optProgramaClassificacao.Value = True
                CarregaInformacaoPadrao()
                supVoltaCampo(ocxcdChavePrimaria)
                subTrataOpcoesListar()
                sbbButtonBar.ButtonEnabled("Imprime") = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only "Configura" is handled. Any error is shown as a translated critical message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select

        Catch objException As Exception
            'Caso ocorram erros, exibimos uma janela padrão
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try
    End Sub

    Function funConsultaClassificacaoInstitucional(ByVal parAbreJanelaConsulta As Boolean, _
                                                  parCdClassificacaoInstitucional As SUMask, _
                                                  ByVal parcdChavePrimaria As Short, _
                                                  ByVal parnrVersao As Integer, _
                                                  ByVal parExercicio As Short, _
                                                   ByVal parClickButton As Boolean, _
                                                   Optional ByVal parLabelClassificacaoInstitucional As VBLibrary.VB6Label = Nothing) As Boolean
        Dim snpClassificacao As DAORecordset
        Dim Sql As String = ""
        Dim locMascaraVigenciaAlteracao As String = ""
        Dim locClassificacaoInstitucional As String = ""
        Dim locOrgaoUnidadeDepartamento As String = ""

        Try
            ' Masks are reloaded on every call because both the all-classifications pattern and
            ' the SQL widths depend on them.
            subTrataTerceiroNivel()

            If parAbreJanelaConsulta Then
                If parCdClassificacaoInstitucional.Text <> "" Then
                    parCdClassificacaoInstitucional.Text = ""
                End If
            Else

                'Verifica se o objeto é válido
                If Not supValidaCampo(parCdClassificacaoInstitucional) Then
                    ' Validation failures return False without a message from this function.
                    Return False
                End If

                'Verifica se o objeto foi preenchido
                If Not supCampoPreenchido(parCdClassificacaoInstitucional) Then
                    Return False
                End If

                'Cria o padrão correto indicando o terceiro nível
                If glfUsaTerceiroNivel Then
                    ' The all pattern is built without dots because the field text is stripped
                    ' below. Masks "000" and "00" give "9999999".
                    locMascaraVigenciaAlteracao = "99" & Replace(glfMascaraUnidade, "0", "9") & Replace(glfMascaraTerceiroNivel, "0", "9")
                Else
                    locMascaraVigenciaAlteracao = "99" & Replace(glfMascaraUnidade, "0", "9")
                End If

                'Retira o ponto para fazer a pesquisa no banco de dados, pois para o banco não houve máscara
                parCdClassificacaoInstitucional.Text = Replace(parCdClassificacaoInstitucional.Text, ".", "")

                'Verifica se foi informado o código que representa todas as classificações
                If parCdClassificacaoInstitucional.Text = locMascaraVigenciaAlteracao Then
                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = "Todos"
                    Else
                        parLabelClassificacaoInstitucional.Caption = "Todos"
                    End If
                    If glfUsaTerceiroNivel Then
                        parCdClassificacaoInstitucional.MaxLength = 0
                        parCdClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
                    Else
                        parCdClassificacaoInstitucional.MaxLength = 0
                        parCdClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9")
                    End If
                    ' The limit becomes the length of the dotted pattern, for example 9 for
                    ' "99.999.99".
                    parCdClassificacaoInstitucional.MaxLength = Len6(parCdClassificacaoInstitucional.Text)
                    Return True
                End If

            End If

            ' Builds the dotted code: órgão as 2 digits, then the unit and department padded to
            ' their mask widths. A part equal to its zero mask becomes spaces, and the result is
            ' cut to 15 characters. Órgão 1, unit 2, department 3 with masks "000" and "00" give
            ' "01.002.03". The undotted form, cut to 30, is "0100203".
            Sql = "SELECT nrClassificacaoInstitucional , ClassificacaoInstitucional,dsOrgaoUnidade FROM ("
            Sql = Sql & " SELECT left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
            Sql = Sql & "   FROM ("
            Sql = Sql & "     SELECT left("
            Sql = Sql & "                      right('000' +cast(cdOrgao   as varchar) ,2)+ "
            Sql = Sql & "        replace('.' + right('000' +cast(cdUnidade  as varchar) ," & Len6(glfMascaraUnidade) & " ) ,'." & glfMascaraUnidade & "' , '    ') +"
            Sql = Sql & "        replace('.' + right('000' +cast(cdDepartamento   as varchar) ," & Len6(glfMascaraTerceiroNivel) & " ) ,'." & glfMascaraTerceiroNivel & "', '   ') "
            Sql = Sql & "        ,15) as ClassificacaoInstitucional"
            Sql = Sql & "        ,dsOrgaoUnidade "
            Sql = Sql & "       FROM PPAORGAOUNIDADE A"

            ' Before 2010 the rows come from the key, version and first exercise. From 2010 they
            ' are rows with key 0 and version 0, taking for each órgão/unidade/departamento the
            ' latest change strictly before 31 December of glfDtFinal.
            If glfDtInicio < 2010 Then
                Sql = Sql & "  WHERE A.cdChavePrimaria = " & parcdChavePrimaria
                Sql = Sql & "    AND A.nrVersao = " & parnrVersao
                Sql = Sql & "    AND A.dtExercicio = " & parExercicio
            Else
                Sql = Sql & "  WHERE A.cdChavePrimaria = 0"
                Sql = Sql & "    AND A.nrVersao = 0"
                Sql = Sql & "    AND  A.dtAlteracao = (SELECT Max (dtAlteracao)"
                Sql = Sql & "                            FROM " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade"
                Sql = Sql & "                           WHERE cdChavePrimaria = 0"
                Sql = Sql & "                             AND cdOrgao = A.cdOrgao"
                Sql = Sql & "                             AND cdUnidade = A.cdUnidade"
                Sql = Sql & "                             AND cdDepartamento = a.cdDepartamento"
                Sql = Sql & "                             AND dtAlteracao < " & supRetornaDataSQL(DateSerial(glfDtFinal, 12, 31)) & ")"
            End If

            Sql = Sql & " )preInstitucional"
            Sql = Sql & " )Institucional"
            ' Prefix filter: dots are removed, zeros become spaces for the right trim and then
            ' turn back into zeros, quotes are doubled, and '%' is appended. "0100200" gives
            ' "01002%". Empty text gives "%", which matches every row, so the lookup window lists
            ' all classifications.
            Sql = Sql & " WHERE nrClassificacaoInstitucional LIKE '" & Replace(Replace(RTrim(Replace(Replace(parCdClassificacaoInstitucional.Text, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'"

            If parAbreJanelaConsulta Then

                ' Elimina a view
                Call supExecutaSQL("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0), 128, glbDataBasePAODBC)

                ' Constrói a Consulta
                If Not supExecutaSQL("CREATE VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0) & " AS " & Sql, 0, glbDataBasePAODBC) Then
                    Return False
                End If

                ' Limpa a informação na descrição
                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = ""
                Else
                    parLabelClassificacaoInstitucional.Caption = ""
                End If

                ' Abre janela de consulta
                glbConnect = glbDataBasePAODBC.Connect

                glbTituloConsulta = "Classificação Institucional"
                glbNomeTabela = "Institucional"
                glbNomeTabela = "Agencia"
                glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                glbRetorno = "ClassificacaoInstitucional dsOrgaoUnidade"
                glbMensagemConsulta = "Classificação Institucional não cadastrada!"
                ' The lookup returns the dotted code followed by the description. The two
                ' supRetiraRetorno calls below read them in that order.
                Call sugConsultaTabela("SELECT nrClassificacaoInstitucional, ClassificacaoInstitucional, dsOrgaoUnidade" & _
                   " FROM funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0))
                If glbItemSelect <> "" Then
                    locClassificacaoInstitucional = supRetiraRetorno()
                    parCdClassificacaoInstitucional.MaxLength = Len6(locClassificacaoInstitucional)
                    parCdClassificacaoInstitucional.Text = locClassificacaoInstitucional
                    locOrgaoUnidadeDepartamento = supRetiraRetorno()
                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = locOrgaoUnidadeDepartamento
                    Else
                        parLabelClassificacaoInstitucional.Caption = locOrgaoUnidadeDepartamento
                    End If

                    glbItemSelect = Null6

                    ' Retira a view
                    Call supExecutaSQL("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0), 128, glbDataBasePAODBC)

                    Return True
                End If

                Return False
            End If

            'Se não foi duplo-clique ou enter, encontrando um registro na tabela de apoio
            'ou não encontrando, a rotina terminará aqui
            If Not supConsultaSQL(Sql, 0, glbDataBasePAODBC, snpClassificacao) Then
                Return False
            End If

            ' The first matching row supplies the dotted code, trimmed, and its description. The
            ' field limit is set to the code's length so the full dotted code fits.
            If Not snpClassificacao.EOF Then
                parCdClassificacaoInstitucional.MaxLength = Len6(Trim(snpClassificacao("ClassificacaoInstitucional").Value))
                parCdClassificacaoInstitucional.Text = Trim(snpClassificacao("ClassificacaoInstitucional").Value)
                parCdClassificacaoInstitucional.Text = Trim(snpClassificacao("ClassificacaoInstitucional").Value)
                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = snpClassificacao("dsOrgaoUnidade").Value
                Else
                    parLabelClassificacaoInstitucional.Caption = snpClassificacao("dsOrgaoUnidade").Value
                End If
                snpClassificacao.Close()
                Return True
            Else
                snpClassificacao.Close()
                ' With no match the field and description are cleared, a message is shown and
                ' focus returns to the field.
                parCdClassificacaoInstitucional.Clear()
                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = ""
                Else
                    parLabelClassificacaoInstitucional.Caption = ""
                End If

                'Gera mensagem de erro
                Call supSMsgBox("Classificação Institucional não cadastrada!", vbExclamation)
                'Volta o foco
                Call supVoltaCampo(parCdClassificacaoInstitucional)
                Return False
            End If
        Catch objException As Exception
            'Caso ocorram erros, exibimos uma janela padrão
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ' Exit Function inside the Catch returns the default False.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The same group lookup as mskCdGrupoUG_Leave, returned as True or False. In the LDO branch
    ''' the code is normalized through Val before the description lookup, so the lookup receives the
    ''' same number either way.
    ''' </summary>
    Public Function funProcuraGrupoUG() As Boolean
        If glbModuloPPA Then
            loccdPPA = ocxcdChavePrimaria.Text
            If glbModuloLDO Then
                loccdPPA = Nothing
                If optPosicaoDados(0).Value OrElse optPosicaoDados(1).Value Then
                    ' Version filter: the typed version for position 1, version 1 otherwise.
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 3, If(optPosicaoDados(1).Value, Val(mskNrVersao.Text), 1)), 0, glbDataBasePAODBC, snpLDO) Then Return False
                    If Not snpLDO.EOF Then
                        loccdPPA = snpLDO("cdChavePrimaria").Value
                    End If
                    snpLDO.Close()
                Else
                    If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 2), 0, glbDataBasePAODBC, snpLDO) Then Return False
                    If Not snpLDO.EOF Then
                        loccdPPA = snpLDO("cdChavePrimaria").Value
                    End If
                    snpLDO.Close()
                End If

            End If
            clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
            clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)
            If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
                Call supVoltaCampo(mskcdGrupoUG)
                Return False
            End If
            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                mskcdGrupoUG.Description = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
            Else
                mskcdGrupoUG.Clear()
                Call supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                Call supVoltaCampo(mskcdGrupoUG)
                Return False
            End If
            ' The code is padded to four digits only after the group record has been found.
            mskcdGrupoUG.Text = Format6(val(mskcdGrupoUG.Text), "0000", 0, 0)
        Else
            mskcdGrupoUG.Text = Val(mskcdGrupoUG.Text)
            mskcdGrupoUG.Description = funBuscaUGVigenciaLDO(ocxcdChavePrimaria.Text, val(mskcdGrupoUG.Text))
            If String.IsNullOrWhiteSpace(mskcdGrupoUG.Description) Then
                Call supSMsgBox("Grupo de Unidade Gestora não cadastrado ou sem vigência para esta LDO!", vbExclamation)
                Call supVoltaCampo(mskcdGrupoUG)
                Return False
            End If
        End If
        Return True
    End Function


#End Region


    ''' <summary>
    ''' Clears the form and turns on KeyPreview so key events reach the form before its controls.
    ''' </summary>
    Private Sub frmPPARelPropostaProgramaSetAcoes_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        Call supLimpaForm(Me)
        KeyPreview = True
    End Sub

#Region "MÉTODOS DE CONSTRUÇÃO"

    'Purpose.........: Retorna o SQL usado para extração das informações.
    Private Function funRetornaSQLPPAVersao(ByVal parcdChavePrimaria As Short, _
                                            ByVal parTipo As Short, _
                                            Optional ByVal parVersao As Short = 0) As String

        ' Query selector for parTipo. Types 1, 2 and 4 only see versions with idStatusPPA = 1.
        ' Types 5 and 6 return the highest version, by PPA key or by LDO year. Types 9 and 10
        ' return the same version columns, filtered by key or by year. Year-based types match the
        ' year against the PPA start and end years.
        Dim Sql As AutoStringBuilder


        ' Groups by version and sorts by the latest change date, newest first, so callers only
        ' read the first row.
        If parTipo = 1 Then 'Última versão
            Sql = " SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao"
            Sql &= "  FROM PPAVersao"
            Sql &= " WHERE idStatusPPA = 1"
            Sql &= "   AND cdChaveprimaria = " & parcdChavePrimaria
            Sql &= " GROUP BY nrVersao"
            Sql &= " ORDER BY dtAlteracao DESC"
        ElseIf parTipo = 2 Then 'Última versão
            Sql = " SELECT PPA.cdChavePrimaria, MAX(PPAVersao.nrVersao) AS Versao"
            Sql &= "  FROM PPA INNER JOIN PPAVersao"
            Sql &= "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            ' The key is compared as a year, so 2024 matches a PPA running from 2022 to 2025. Only
            ' PPAs with an approved version are returned.
            Sql &= " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA AND idStatusPPA = 1"
            Sql &= " GROUP BY PPA.cdChavePrimaria"
        ElseIf parTipo = 3 Then 'Última versão
            Sql = " SELECT PPA.cdChavePrimaria"
            Sql &= "  FROM PPA INNER JOIN PPAVersao"
            Sql &= "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            Sql &= " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
            ' -1 removes the version filter, so any PPA covering the year is returned.
            If parVersao <> -1 Then
                Sql &= " AND PPAVersao.nrVersao = " & parVersao
            End If
        ElseIf parTipo = 4 Then 'Ultima data de alteração aprovada
            Sql = " SELECT MAX(dtAlteracao) as DataAlteracao"
            Sql &= "  FROM PPAVersao"
            Sql &= " WHERE idStatusPPA = 1"
            Sql &= "   AND cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 5 Or parTipo = 6 Then 'Atualizada
            Sql = " SELECT MAX(nrVersao) AS nrVersaoAtualPPA"
            Sql &= "  FROM PPAVersao"
            If parTipo = 5 Then
                Sql &= " WHERE cdChavePrimaria = " & parcdChavePrimaria
            Else
                Sql &= " WHERE dtAnoReferencia = " & parcdChavePrimaria
            End If
        ElseIf parTipo = 7 Then 'Ultima versao
            ' Sorting by key and then version descending makes TOP 1 the highest version of the
            ' first covering PPA.
            Sql = " SELECT TOP 1 PPAVersao.cdChavePrimaria, nrVersao"
            Sql &= "  FROM PPA INNER JOIN PPAVersao"
            Sql &= "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            Sql &= " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
            Sql &= " ORDER BY PPAVersao.cdChavePrimaria, nrVersao DESC"
        ElseIf parTipo = 8 Then 'Descrição do PPA e do LDO
            ' Gives the PPA description and its start and end years, the source of every year
            ' field on the form.
            Sql = " SELECT dsPPA, dtInicioPPA, dtFinalPPA"
            Sql &= "  FROM PPA"
            Sql &= " WHERE cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 9 Or parTipo = 10 Then 'Trata os dados da versão informada
            '10 = LDO; 9 - PPA
            Sql = "SELECT dtAlteracao, nrFundamentoLegal, nrFundamentoLegalLDO, idFundamentoLegal, idFundamentoLegalLeiPPA"
            ' parVersao defaults to 0 when the caller does not pass one.
            Sql &= "    , idFundamentoLegalLeiLDO, idFundamentoLegalLDO, idStatusPPA, nrFundamentoLegalLeiPPA, nrFundamentoLegalLeiLDO"
            Sql &= " FROM PPAVERSAO"
            If parTipo = 10 Then
                Sql &= " WHERE dtAnoReferencia = " & parcdChavePrimaria
            Else
                Sql &= " WHERE cdChaveprimaria = " & parcdChavePrimaria
            End If
            Sql &= "   AND NRVERSAO = " & parVersao
        End If

        funRetornaSQLPPAVersao = Sql
    End Function

    ''' <summary>
    ''' LDO description by reference year. No row means the LDO is not registered.
    ''' </summary>
    Private Function funRetornaSQLLDO(ByVal parcdChavePrimaria As Short) As String
        funRetornaSQLLDO = "SELECT dsLDO FROM LDO WHERE dtAnoReferencia = " & parcdChavePrimaria
    End Function

    ''' <summary>
    ''' Unchecks every list option and the analytic flag. Limpa calls it after loading the defaults.
    ''' </summary>
    Private Sub subTrataOpcoesListar()
        chkIndicadoresPrograma.Value = 0
        chkObjetivoODS.Value = 0
        chkDetalhamentoAcoes.Value = 0
        chkLocalizadorGasto.Value = 0
        chkInformacoesAdicPrograma.Value = 0
        chkListarAnalitico.Value = 0
    End Sub

#End Region

End Class
