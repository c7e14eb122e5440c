' Collects the selection for a PPA (or LDO) goals-and-actions report and prints it. The user picks
' the plan, one of three data positions (initial version, a specific version or legal alteration,
' or a reference date), a managing-unit group, an institutional classification and a program; each
' field's Leave and Enter handlers validate input and fill in derived state. State shared across
' handlers includes the plan's start and final years (a start before 2010 selects the
' version-based path), the resolved version in glfVersao, the third-level mask settings, and
' locnmView, the temporary PPA view created and dropped around program lookups.
' sbbButtonBar_Imprime re-checks everything, splits the classification into its parts, loads the
' data through clsPPARelMetasAcoesGovernoSRV, fills the report template and then resets the form
' with sbbButtonBar_Limpa.
Imports System.Drawing

Partial Public Class frmPPARelMetasAcoesGoverno

#Region " Declaração de constantes "

    ''' <summary>
    ''' Report number passed to funParametrosRelatorio in Form_Load. The same 940 is also written
    ''' literally in cmdConfigura_Click, fugCreateDevReport and FugPublicarAssinantesRelatorio, so
    ''' changing only this constant leaves those calls on the old number.
    ''' </summary>
    Const loccdRelatorio As Short = 940
#End Region

    ''' <summary>
    ''' Group lookup object shared by the group button, the group Leave handler, funProcuraGrupoUG
    ''' and printing. Before each funLeRegistro_GrupoUnidadeGestora call, its dtVigencia and
    ''' cdGrupoUnidadeGestora are set; afterwards ExisteRegistro, the description, Consolidado and
    ''' inGrupoUnidadeGestora are read.
    ''' </summary>
    Private clsPPAGrupoUnidadeGestora As objPPAGrupoUnidadeGestora

#Region " Declaração de variáveis locais "

    ''' <summary>
    ''' Name returned by funCriaViewsPPA for the view that matches the chosen data position. It is
    ''' created right before a program lookup or check and dropped with subExcluiViewsPPA after it.
    ''' funRetornaUnidadeResponsavel appends it to its query name.
    ''' </summary>
    Private locnmView As String

    ''' <summary>
    ''' First year of the selected plan, copied from dtInicioPPA. It is passed as the exercise year
    ''' to funConsultaClassificacaoInstitucional and set to 0 by sbbButtonBar_Limpa.
    ''' </summary>
    Private glfdtAno1 As Short
    ''' <summary>
    ''' Version used by the lookups and the report; 0 means not yet resolved. It resolves to 1 for
    ''' the initial position, to the typed number for a specific version, and otherwise to the
    ''' approved version with the newest alteration date.
    ''' </summary>
    Private glfVersao As Integer
    ''' <summary>
    ''' Date text that supValidaData fills from mskDtReferencia. It is compared against the last
    ''' approved alteration date when the field is left.
    ''' </summary>
    Private locdtReferencia As String
    ''' <summary>
    ''' First four program digits, captured in mskcdPrograma_KeyPress. mskcdPrograma_Change writes
    ''' this value back when a fifth character would not form the all-programs code 99999.
    ''' </summary>
    Private glfPrograma As Short
    ''' <summary>
    ''' MaxLength of the classification field, computed in CarregaInformacaoPadrao and re-applied
    ''' each time the field gets focus.
    ''' </summary>
    Private locTamanhoMax As Short

    'KCS ERROR 70 - relatório 940 não executado
    Private glfExecutou As Boolean

    ''' <summary>
    ''' Start and final years of the plan, read from the PPA table when the key is accepted. Start
    ''' years before 2010 select the version-based filters; the final year sets the 31 December
    ''' cutoff used in the classification query.
    ''' </summary>
    Private glfDtInicio As Short
    Private glfDtFinal As Short

    ''' <summary>
    ''' Third-level settings: whether departments are used, the unit and department masks (strings
    ''' of zeros) and the department title. subTrataTerceiroNivel first loads them from the global
    ''' parameters and then overrides them from the current plan.
    ''' </summary>
    Private glfUsaTerceiroNivel As Boolean
    Private glfMascaraTerceiroNivel As String
    Private glfTituloTerceiroNivel As String
    Private glfMascaraUnidade As String

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optPosicaoDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPosicaoDados_002, optPosicaoDados_001, optPosicaoDados_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Each call starts from the global defaults and then overrides them with the plan's row from
    ''' funBuscaParametrosPPAVigente. If the call fails or finds no row, the defaults stay. A mask
    ''' length of 3 becomes "000" through String6, and later code turns that into the all-nines
    ''' default "999".
    ''' </summary>
    Private Sub subTrataTerceiroNivel()

        'Caso o PPA seja acima de 2010 traz as informações corretas do Terceiro Nível (PPAVersãoExecução), 
        'caso seja anterior traz a informação default com base no Sistema de Parâmetros
        glfUsaTerceiroNivel = glbUsaDepartamento
        glfMascaraUnidade = glbMascaraUnidade
        glfMascaraTerceiroNivel = glbMascaraDepartamento
        glfTituloTerceiroNivel = Trim(glbNomeDepartamento)

        Dim rs As DAORecordset
        If funBuscaParametrosPPAVigente(ocxcdChavePrimaria.Text, rs) Then
            If Not rs.EOF Then
                ' Only the value "S" turns the third level on; any other value turns it off, and
                ' then the department mask and title keep their global defaults.
                glfUsaTerceiroNivel = If(rs("IdUsaDepartamento").Value = "S", True, False)
                glfMascaraUnidade = String6(CInt(rs("nrMascaraUnidade").Value), "0")
                If glfUsaTerceiroNivel Then
                    glfMascaraTerceiroNivel = String6(CInt(rs("nrMascaraDepartamento").Value), "0")
                    ' A null dsDepartamento keeps the title already loaded from the global
                    ' parameters instead of clearing it.
                    glfTituloTerceiroNivel = If(IsNull(rs("dsDepartamento").Value), glfTituloTerceiroNivel, Trim(rs("dsDepartamento").Value))
                End If
            End If
            ' The recordset is closed only on the path where funBuscaParametrosPPAVigente returned
            ' True.
            rs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Opens the report configuration dialog with a year-only period. Afterwards, focus returns to
    ''' the first enabled field in the order plan key, version, group.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        ' Shared report variables are cleared first so that the report number set next is the one
        ' the configuration form sees.
        subLimpaVariaveisRelatorio()

        ' Sets the same report number as loccdRelatorio, written here as a literal.
        glbcdRelatorio = 940

        Dim objConfiguraRelatorio As clrConfiguracaoRelatorio
        ' Creates the configuration form and its controller as a pair, so the period mode can be
        ' set before the dialog opens.
        objConfiguraRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)
        objConfiguraRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.SomenteAno

        supAbreFormModal(objConfiguraRelatorio, "")

        If ocxcdChavePrimaria.Enabled Then
            supVoltaCampo(ocxcdChavePrimaria)
        ElseIf mskNrVersao.Enabled Then
            supVoltaCampo(mskNrVersao)
        Else
            supVoltaCampo(mskcdGrupoUG)
        End If

    End Sub

    ''' <summary>
    ''' Clears the form through supLimpaForm on every activation, not only the first.
    ''' </summary>
    Private Sub Form_Activate()
        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Sets the all-items defaults after the plan's third-level settings are loaded. With unit mask
    ''' "000" and department mask "00", the classification becomes "99.999.99" (or "99.999" without
    ''' the third level), and the program becomes "99999". Called when a plan key is accepted and
    ''' from sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub CarregaInformacaoPadrao()

        Call subTrataTerceiroNivel()

        mskClassificacaoInstitucional.Description = "Todos"

        If glfUsaTerceiroNivel Then
            ' MaxLength is zeroed before the default text is assigned so the full dotted string
            ' fits; the real limit is applied afterwards.
            mskClassificacaoInstitucional.MaxLength = 0
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
        Else
            mskClassificacaoInstitucional.MaxLength = 0
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9")
        End If

        'KCS ERROR 70 - relatório 940 não executado
        If Not glfExecutou Then
            ' Runs only on the first call for this form instance, because glfExecutou is set here
            ' and no method shown clears it. Later calls keep the limit computed the first time.
            locTamanhoMax = Len6(mskClassificacaoInstitucional.Text) - If(glfUsaTerceiroNivel, glfMascaraTerceiroNivel, 1)
            mskClassificacaoInstitucional.MaxLength = locTamanhoMax
            glfExecutou = True
        End If

        ' The six-position mask lets the five-digit all-programs code fit. mskcdPrograma_Leave
        ' skips view creation when the text equals "99999".
        mskcdPrograma.Mask = "#####0"
        mskcdPrograma.Text = "99999"

        mskcdPrograma.Description = "Todos"
    End Sub

    ''' <summary>
    ''' Registers report loccdRelatorio with funParametrosRelatorio, passing a width of 126, its
    ''' title and the header and footer templates. It then applies help ids, button permissions,
    ''' centering and transparent labels.
    ''' </summary>
    Private Sub Form_Load()

        Call funParametrosRelatorio("ORcetil", _
                                          loccdRelatorio, _
                                          126, "I", _
                                          "Proposta de Programa Social - Ações", _
                                          "<@                                           @> Proposta de Programa Social - Identificação das Ações Folha: " & ChrW(14) & "#### ", _
                                          "<@                                                   @>", _
                                          "")

        Call subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
    End Sub
    ''' <summary>
    ''' Group search runs only in the PPA module. The validity date is 1 January of the plan's start
    ''' year; for example, glfDtInicio 2014 gives "01/01/2014". The search is restricted to groups
    ''' by program.
    ''' </summary>
    Private Sub mskCdGrupoUG_ButtonClick() Handles mskcdGrupoUG.ButtonClick

        If glbModuloPPA Then
            clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CStr(glfDtInicio)
            clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdGrupoUG, enuTipoPPAGrupoUnidadeGestora.GrupoPorPrograma)
        End If

    End Sub

    ''' <summary>
    ''' If supValidaCampo fails, the lookup is delegated to funProcuraGrupoUG; otherwise the same
    ''' lookup runs inline. Empty text is looked up as group 0. A found record copies its
    ''' description and code, a missing one clears the field and warns, and on success the code is
    ''' padded to four digits. sbbButtonBar_Imprime calls this handler directly before printing.
    ''' </summary>
    Private Sub mskCdGrupoUG_Leave() Handles mskcdGrupoUG.Leave

        If Not supValidaCampo(mskcdGrupoUG) Then
            Call funProcuraGrupoUG()
        Else
            ' The validity date depends on both the plan and the group code, so it is recomputed
            ' before every read.
            clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(ocxcdChavePrimaria.Text, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
            clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)

            If clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora() Then
                If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                    txtdsGrupoUG.Caption = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                    mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
                Else
                    mskcdGrupoUG.Clear()
                    txtdsGrupoUG.Caption = ""
                    supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdGrupoUG)
                    Exit Sub
                End If
                ' Zero-pads the group code, for example 7 becomes "0007". This point is reached
                ' only when the record exists.
                mskcdGrupoUG.Text = Format6(Val(mskcdGrupoUG.Text), "0000")
            Else
                supVoltaCampo(mskcdGrupoUG)
                Exit Sub
            End If

        End If

    End Sub

    Private Sub mskcdPrograma_Change() Handles mskcdPrograma.Change

        If Len6(mskcdPrograma.Text) > 4 Then
            Dim bytNrPrograma As Short = CShort(Mid(mskcdPrograma.Text, 5, Len6(mskcdPrograma.Text)))
            If Val(Mid(mskcdPrograma.Text, 1, 4)) = 9999 And bytNrPrograma = 9 Then
                mskcdPrograma.Description = "Todos"
            Else
                mskcdPrograma.Text = CStr(glfPrograma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Program search. The plan key is passed through glbItemSelect, and for plans starting before
    ''' 2010 glbWhere restricts rows to the current version and to rows whose idOperacao is not 'E'.
    ''' The view for the chosen data position must exist while subConsultaCadastro runs and is
    ''' dropped right after it.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick

        glbItemSelect = CStr(ocxcdChavePrimaria.Text)
        glbWhere = ""
        If glfDtInicio < 2010 Then
            glbWhere = " nrVersao = " & glfVersao
            glbWhere &= " And idOperacao <> 'E'"
        End If

        ' Array indexes follow InitializeComponents, where index 0 is optPosicaoDados_002 and
        ' index 2 is optPosicaoDados_000. Index 0 is the initial version, 1 is a specific version
        ' (optionally accumulated) and 2 is the reference-date position.
        If optPosicaoDados(0).Value = True Then
            'exibe so versão inicial
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.ApenasPPAVersao)
        ElseIf optPosicaoDados(1).Value = True Then
            If chkListarDadosAcumulados.Value = 0 Then
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.VersaoEspecificaPPAOuAlteracao)
            Else
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.VersaoEspecificaPPAOuAlteracao_Acumula)
            End If
        Else
            'exibe so versão final
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.ApenasPPAVersao_Final)
        End If

        Call subConsultaCadastro("PPAPrograma", locnmView, glfDtInicio)

        Call subExcluiViewsPPA(locnmView)

        ' A non-empty glbItemSelect means a program was picked. It is copied into the field,
        ' reset, and a TAB is sent so the field's Leave validation runs.
        If glbItemSelect <> "" Then
            mskcdPrograma.Text = CStr(glbItemSelect)
            glbItemSelect = Null6
            modRotinas.SendKeys("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Resolves glfVersao only while it is still 0. In reference-date mode, the approved versions
    ''' are sorted by their latest alteration date and the first row wins: versions 2 (last altered
    ''' 2015) and 3 (2016) give 3. If the query fails, the mouse pointer is restored and the version
    ''' stays 0.
    ''' </summary>
    Private Sub mskCdPrograma_Enter() Handles mskcdPrograma.Enter
        Dim rs As DAORecordset

        If glfVersao = 0 Then
            If optPosicaoDados(0).Value Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                glbSQL = "SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                glbSQL = glbSQL & " GROUP BY nrVersao"
                glbSQL = glbSQL & " ORDER BY dtAlteracao DESC"
                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not rs.EOF Then
                    glfVersao = rs("nrVersao").Value
                End If
                rs.Close()
            End If
        End If
    End Sub
    Private Sub mskcdPrograma_KeyPress(ByRef KeyAscii As Short) Handles mskcdPrograma.KeyPress
        Dim strTecla As String

        strTecla = ""
        If Len6(mskcdPrograma.Text) >= 4 Then
            strTecla = Chr6(KeyAscii)
            mskcdPrograma.Mask = "####0"
            If Mid(mskcdPrograma.Text, 1, 4) = "9999" And strTecla = "9" Then
                mskcdPrograma.Description = "Todos"
            Else
                glfPrograma = CShort(Mid(mskcdPrograma.Text, 1, 4))
            End If
        Else
            mskcdPrograma.Mask = "###0"
        End If
    End Sub

    ''' <summary>
    ''' In the initial and reference-date positions, glfVersao is copied into mskNrVersao because
    ''' funConsistePrograma reads the version from that control; the field is emptied again after a
    ''' successful check. A view is built only for a specific program, not for 99999.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave

        If optPosicaoDados(0).Value = True Or optPosicaoDados(2).Value = True Then

            mskNrVersao.Text = CStr(glfVersao)

        End If

        If Not mskcdPrograma.Text = "99999" Then

            If optPosicaoDados(0).Value = True Then
                'exibe so versão inicial
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.ApenasPPAVersao)
            ElseIf optPosicaoDados(1).Value = True Then
                'Exibe versão especifica da ppa ou da alteração na versao selecionada
                If chkListarDadosAcumulados.Value = 0 Then
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.VersaoEspecificaPPAOuAlteracao)
                Else
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.VersaoEspecificaPPAOuAlteracao_Acumula)
                End If
            Else
                'exibe so versão final
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.ApenasPPAVersao_Final)
            End If

        End If

        ' The program is validated against the view just built, with the plan start year deciding
        ' which rules apply; the optional argument is left at its default.
        If funConsistePrograma(ocxcdChavePrimaria.Text, mskNrVersao, locnmView, mskcdPrograma, , glfDtInicio) Then

            If optPosicaoDados(0).Value = True Or optPosicaoDados(2).Value = True Then
                mskNrVersao.Text = ""
            End If

            If Not mskcdPrograma.Text = "99999" Then
                Call subExcluiViewsPPA(locnmView)
            End If

        End If


    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    ''' <summary>
    ''' Opens the classification search window for the current plan, version and first year. The
    ''' search first empties the field so that every classification is listed.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_ButtonClick() Handles mskClassificacaoInstitucional.ButtonClick

        Call funConsultaClassificacaoInstitucional(True, mskClassificacaoInstitucional, CShort(Val(ocxcdChavePrimaria.Text)), glfVersao, glfdtAno1, True)

    End Sub
    ''' <summary>
    ''' Removes the dots so the user edits raw digits ("99.999.99" becomes "9999999") and restores
    ''' the length limit. The version is resolved the same way as in mskCdPrograma_Enter.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Enter() Handles mskClassificacaoInstitucional.Enter
        Dim rs As DAORecordset

        mskClassificacaoInstitucional.Text = Replace(mskClassificacaoInstitucional.Text, ".", "")
        'Esta correção será usada para  não dar erro ao executar o sistema atualizado
        'com alguma versão antiga do BD do PPA. E será utilizado o  Nr. Caracteres do Grupo Despesa
        mskClassificacaoInstitucional.MaxLength = locTamanhoMax

        If glfVersao = 0 Then
            If optPosicaoDados(0).Value Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                glbSQL = "SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                glbSQL = glbSQL & " GROUP BY nrVersao"
                glbSQL = glbSQL & " ORDER BY dtAlteracao DESC"
                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not rs.EOF Then
                    glfVersao = rs("nrVersao").Value
                End If
                rs.Close()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Validates the typed classification without opening a window; this fills in the description
    ''' or clears the field with a warning.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Leave() Handles mskClassificacaoInstitucional.Leave

        Call funConsultaClassificacaoInstitucional(False, mskClassificacaoInstitucional, CShort(Val(ocxcdChavePrimaria.Text)), glfVersao, glfdtAno1, False)

    End Sub
    ''' <summary>
    ''' Places the calendar to the right of and below the field, offset by the form's own position.
    ''' The top is capped at 4140, and the left is pulled back by 2655 when it exceeds
    ''' Screen6.Height. The calendar opens modally, and its result is used only if it is a valid
    ''' date.
    ''' </summary>
    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick

        glbTopCalendario = mskDtReferencia.Top + Me.Top + 1260

        If glbTopCalendario > 4140 Then glbTopCalendario = 4140

        glbLeftCalendario = mskDtReferencia.Left + mskDtReferencia.Width + Me.Left + 270

        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655

        CPGeral.frmCalendario.Show(1)
        If IsDate6(glbDtCalendario) Then
            mskDtReferencia.Text = glbDtCalendario
        End If

    End Sub
    ''' <summary>
    ''' On entry to an empty field, today's date is filled in and validated at once, so
    ''' locdtReferencia is set even if the user only tabs through.
    ''' </summary>
    Private Sub mskDtReferencia_Enter() Handles mskDtReferencia.Enter

        If mskDtReferencia.Text = "" Then
            mskDtReferencia.Text = Today
            Call supValidaData(mskDtReferencia, locdtReferencia)
        End If

    End Sub
    ''' <summary>
    ''' A filled reference date must be a valid date and must not fall before the latest approved
    ''' alteration of the plan. A null maximum, meaning no approved alteration, passes.
    ''' </summary>
    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Dim rs As DAORecordset

        If supValidaCampo(mskDtReferencia) Then
            If supCampoPreenchido(mskDtReferencia) Then
                If Not supValidaData(mskDtReferencia, locdtReferencia) Then
                    supVoltaCampo(mskDtReferencia)
                Else

                    'trava para não permitir data de referência menor que a data da última alteração aprovada
                    glbSQL = "SELECT MAX(dtAlteracao) as DataAlteracao FROM PPAVersao"
                    glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                    glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                    If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not rs.EOF Then
                        If Not IsNull(rs("DataAlteracao").Value) Then
                            ' The difference counts days from the reference date to the last
                            ' alteration. Last 10/05 against reference 01/05 gives 9, which is
                            ' rejected; equal dates give 0, which is accepted.
                            If DateDiff6("d", locdtReferencia, rs("DataAlteracao").Value) > 0 Then
                                supSMsgBox("Data de Referência não poderá ser inferior a data da última alteração aprovada (" & rs("DataAlteracao").Value & ")!", vbExclamation)
                                rs.Close()
                                supVoltaCampo(mskDtReferencia)
                                Exit Sub
                            End If
                        End If
                    End If
                    rs.Close()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Legacy plans (an LDO key before 2010, or a PPA starting before 2010) use the version picker.
    ''' Newer ones use the legal-alteration window, whose selection is read with supRetiraRetorno
    ''' and followed by a TAB to trigger validation.
    ''' </summary>
    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        If (glbModuloLDO And Val(ocxcdChavePrimaria.Text) < 2010) Or _
        (glbModuloPPA And glfDtInicio < 2010) Then
            Call funTrataClickButtonNrVersao(mskNrVersao, ocxcdChavePrimaria.Text)
        Else
            frmParametroConsultaAlteracaoLegal.MostraJanela(Me, ocxcdChavePrimaria.Text)

            If glbItemSelect <> "" Then
                mskNrVersao.Text = supRetiraRetorno()
                glbItemSelect = Null6
                modRotinas.SendKeys("{TAB}")
            End If
        End If
    End Sub

    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        ' A version accepted by funConsistePrograma locks the field, and lblStatus shows its
        ' status. Only sbbButtonBar_Limpa and the position handlers change it afterwards.
        If funConsisteVersao(CShort(Val(ocxcdChavePrimaria.Text)), mskNrVersao, lblStatus) Then
            mskNrVersao.Enabled = False
        End If

    End Sub

    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick

        ' Delegates the plan search to the shared handler for the key field.
        Call funTrataClickButtonCdPPA(ocxcdChavePrimaria)

    End Sub
    ''' <summary>
    ''' After the pre-check, reads the plan's description and start and final years and locks the
    ''' key. After the post-check, clears the version and reloads the third-level settings and
    ''' defaults, so masks always match the newly chosen plan.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave
        Dim rs As DAORecordset

        If supValidaCampo(ocxcdChavePrimaria) Then

            If funTrataPreLostFocusCdPPA(ocxcdChavePrimaria, lblPPA) Then

                glbSQL = "SELECT dsPPA, dtInicioPPA, dtFinalPPA FROM PPA"
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text

                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not rs.EOF Then
                    lblPPA.Caption = rs("dsPPA").Value
                    glfDtInicio = rs("dtInicioPPA").Value
                    glfDtFinal = rs("dtFinalPPA").Value
                    glfdtAno1 = rs("dtInicioPPA").Value
                    ocxcdChavePrimaria.Enabled = False

                    ' Plans starting before 2010 never allow accumulated data and label the frame
                    ' as versions. Newer plans enable accumulation only while the specific-version
                    ' option is selected.
                    If rs("dtInicioPPA").Value < 2010 Then
                        chkListarDadosAcumulados.Enabled = False
                        fraDadosVersao.Caption = "Dados da Versão"
                    Else
                        If optPosicaoDados(1).Value Then
                            chkListarDadosAcumulados.Enabled = True
                        End If
                        fraDadosVersao.Caption = "Dados da Alteração Legal"
                    End If

                End If

                rs.Close()

                If funTrataPosLostFocusCdPPA(ocxcdChavePrimaria, mskNrVersao) Then
                    mskNrVersao.Text = ""
                    subTrataTerceiroNivel()
                    CarregaInformacaoPadrao()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets which fields are enabled for the chosen data position. The specific-version position
    ''' pre-fills the highest version number of the plan, whatever its status. The reference-date
    ''' position enables only the date.
    ''' </summary>
    Private Sub optPosicaoDados_Click(ByRef Index As Short)
        Dim rs As DAORecordset

        If optPosicaoDados(0).Value = True Then
            fraDadosReferencia.Enabled = False
            mskDtReferencia.Enabled = False
            mskDtReferencia.Text = ""
            fraDadosVersao.Enabled = False
            mskNrVersao.Enabled = False
            mskNrVersao.Text = ""
            lblStatus.Caption = ""
            chkListarDadosAcumulados.Enabled = False
        ElseIf optPosicaoDados(1).Value = True Then
            fraDadosReferencia.Enabled = False
            mskDtReferencia.Enabled = False
            mskDtReferencia.Text = ""

            fraDadosVersao.Enabled = True
            mskNrVersao.Enabled = True
            If glfDtInicio >= 2010 Then
                chkListarDadosAcumulados.Enabled = True
            End If

            ' The MAX query returns one row even when no versions exist; in that case the value is
            ' null.
            glbSQL = "SELECT MAX(nrVersao) AS nrVersaoAtualPPA FROM PPAVersao WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text

            If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not rs.EOF Then
                mskNrVersao.Text = rs("nrVersaoAtualPPA").Value
            End If
            rs.Close()
        Else
            fraDadosVersao.Enabled = False
            mskNrVersao.Enabled = False
            mskNrVersao.Text = ""
            lblStatus.Caption = ""
            chkListarDadosAcumulados.Enabled = False
            fraDadosReferencia.Enabled = True
            mskDtReferencia.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Repeats the same field setup as optPosicaoDados_Click, but only when the focused option
    ''' passes supValidaCampo. Any change to one of these handlers must be made to the other too.
    ''' </summary>
    Private Sub optPosicaoDados_Leave(ByRef Index As Short)
        Dim rs As DAORecordset

        If supValidaCampo(optPosicaoDados(Index)) Then
            If optPosicaoDados(0).Value = True Then
                fraDadosReferencia.Enabled = False
                mskDtReferencia.Enabled = False
                mskDtReferencia.Text = ""
                fraDadosVersao.Enabled = False
                mskNrVersao.Enabled = False
                mskNrVersao.Text = ""
                lblStatus.Caption = ""
                chkListarDadosAcumulados.Enabled = False
            ElseIf optPosicaoDados(1).Value = True Then
                fraDadosReferencia.Enabled = False
                mskDtReferencia.Enabled = False
                mskDtReferencia.Text = ""

                fraDadosVersao.Enabled = True
                mskNrVersao.Enabled = True
                If glfDtInicio >= 2010 Then
                    chkListarDadosAcumulados.Enabled = True
                End If
                glbSQL = "SELECT MAX(nrVersao) AS nrVersaoAtualPPA FROM PPAVersao WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text

                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not rs.EOF Then
                    mskNrVersao.Text = rs("nrVersaoAtualPPA").Value
                End If
                rs.Close()
            Else
                fraDadosVersao.Enabled = False
                mskNrVersao.Enabled = False
                mskNrVersao.Text = ""
                lblStatus.Caption = ""
                chkListarDadosAcumulados.Enabled = False
                fraDadosReferencia.Enabled = True
                mskDtReferencia.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Printing follows a chain of guards, and each failure exits without printing. The plan key is
    ''' required, then the version or the date depending on the position, then the classification
    ''' and a numeric program. The group is then re-validated, the version and position resolved,
    ''' the classification split, the data loaded and the report shown.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim lngPosicao As Short
        Dim rs As DAORecordset
        Dim parProgressBar As ClsProgresso
        Dim rpt As clsRelatorioDesenvolvimento
        Dim Institucional As String
        Dim ccusto As String
        Dim enumPosicaoDados As enuPosicaoDados
        Dim tpcClassificacaoInstitucional As String
        Dim Saida As String

        Institucional = ""
        ccusto = ""
        Saida = ""
        If supCampoPreenchido(ocxcdChavePrimaria) Then

            If optPosicaoDados(1).Value Then
                If Not supCampoPreenchido(mskNrVersao) Then
                    Exit Sub
                End If
            ElseIf optPosicaoDados(2).Value Then
                If Not supCampoPreenchido(mskDtReferencia) Then
                    Exit Sub
                End If
            End If

            If supCampoPreenchido(mskClassificacaoInstitucional) Then
                If supNumericoPreenchido(mskcdPrograma, True) Then
                    ' Runs the group Leave handler so the code is validated and zero-padded. The
                    ' record is then read again here, because that handler can exit or clear the
                    ' field without telling this method.
                    Call mskCdGrupoUG_Leave()
                    clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(ocxcdChavePrimaria.Text, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
                    clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdGrupoUG.Text)

                    If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora Then
                        supVoltaCampo(mskcdGrupoUG)
                        Exit Sub
                    End If

                    If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                        ' Unlike the Enter handlers, the version is always recomputed here,
                        ' overwriting any earlier value, so the report matches the current option.
                        If optPosicaoDados(0).Value Then
                            glfVersao = 1
                        ElseIf optPosicaoDados(1).Value Then
                            glfVersao = Val(mskNrVersao.Text)
                        Else
                            glbSQL = "SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao FROM PPAVersao"
                            glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                            glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                            glbSQL = glbSQL & " GROUP BY nrVersao"
                            glbSQL = glbSQL & " ORDER BY dtAlteracao DESC"
                            If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                            If Not rs.EOF Then
                                glfVersao = rs("nrVersao").Value
                            End If
                            rs.Close()
                        End If

                        If optPosicaoDados(0).Value Then
                            enumPosicaoDados = enuPosicaoDados.ApenasPPAVersao
                        ElseIf optPosicaoDados(1).Value Then
                            If chkListarDadosAcumulados.Value = 0 Then
                                enumPosicaoDados = enuPosicaoDados.VersaoEspecificaPPAOuAlteracao
                            Else
                                enumPosicaoDados = enuPosicaoDados.VersaoEspecificaPPAOuAlteracao_Acumula
                            End If
                        Else
                            enumPosicaoDados = enuPosicaoDados.ApenasPPAVersao_Final
                        End If

                        ' Rebuilds the dotted all-nines default to tell whether the user narrowed
                        ' the classification.
                        If glfUsaTerceiroNivel Then
                            tpcClassificacaoInstitucional = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
                        Else
                            tpcClassificacaoInstitucional = "99." & Replace(glfMascaraUnidade, "0", "9")
                        End If

                        ' When the default is still in place, Institucional, ccusto and Saida stay
                        ' empty, meaning no filter. Otherwise the text is split at its dots:
                        ' "02.003.01" gives "02", "003" and "01", and "02.003" gives "02", "003"
                        ' and an empty Saida. Text with no dot goes entirely into Institucional.
                        If tpcClassificacaoInstitucional <> mskClassificacaoInstitucional.Text Then
                            tpcClassificacaoInstitucional = mskClassificacaoInstitucional.Text
                            If InStr(tpcClassificacaoInstitucional, ".") > 0 Then
                                Institucional = Mid$(tpcClassificacaoInstitucional, 1, InStr(tpcClassificacaoInstitucional, ".") - 1)
                                lngPosicao = InStr(tpcClassificacaoInstitucional, ".")
                                tpcClassificacaoInstitucional = Mid$(tpcClassificacaoInstitucional, lngPosicao + 1, Len6(tpcClassificacaoInstitucional))
                            Else
                                Institucional = tpcClassificacaoInstitucional
                            End If
                            If lngPosicao > 0 Then
                                lngPosicao = InStr(tpcClassificacaoInstitucional, ".")
                                If lngPosicao > 0 Then
                                    ccusto = Mid$(tpcClassificacaoInstitucional, 1, InStr(tpcClassificacaoInstitucional, ".") - 1)
                                    tpcClassificacaoInstitucional = Mid$(tpcClassificacaoInstitucional, lngPosicao + 1, Len6(tpcClassificacaoInstitucional))
                                Else
                                    ccusto = tpcClassificacaoInstitucional
                                End If
                            Else
                                tpcClassificacaoInstitucional = ""
                                ccusto = ""
                            End If
                            If lngPosicao > 0 Then
                                Saida = tpcClassificacaoInstitucional
                            End If
                        End If

                        parProgressBar = New clsProgresso
                        rpt = New clsRelatorioDesenvolvimento

                        ' The data service receives the group's consolidated flag and list, the
                        ' position, the version, the plan key, the three classification parts, the
                        ' program code (which can be 99999) and the reference date as text.
                        Dim relCP = New clsPPARelMetasAcoesGovernoSRV(clsPPAGrupoUnidadeGestora.Consolidado, clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora, enumPosicaoDados, _
                                                                          glfVersao, ocxcdChavePrimaria.Text, Institucional, ccusto, Saida, mskcdPrograma.Text, mskDtReferencia.Text)

                        ' The progress window has no cancel button and is hidden on both the empty
                        ' and the non-empty paths below.
                        With parProgressBar
                            .BotaoCancela = False
                            .TipoImagem = enuImagemProgresso.Som
                            .Titulo = "Aguarde"
                            .Mensagem(1) = "Carregando Dados..."
                            .MostraJanela()
                        End With

                        Dim dadosRelatorio = relCP.obterContainer

                        Dim dadosRelatorioAno = relCP.obterContainerAno

                        ' Only the main container is checked for rows; the yearly container is
                        ' passed on as it is.
                        If dadosRelatorio.Count <= 0 Then
                            supSMsgBox("Não existem informações a serem impressas com as informações solicitadas",
                                        vbInformation)
                            parProgressBar.EscondeJanela()
                            Exit Sub
                        End If

                        parProgressBar.EscondeJanela()
                        ' The report is built from its template file, the group code and the
                        ' exercise year bounds, for example 01/01 to 31/12 of glbExercicio.
                        rpt = fugCreateDevReport(940, "TCE-PE-Metas-Acoes-Governo.mrt", mskcdGrupoUG.Text, "01/01/" & glbExercicio, "31/12/" & glbExercicio)

                        ' Variables and containers are set only when publishing the signers
                        ' succeeds. The four year captions come from getAnoPPA(1) to getAnoPPA(4).
                        ' After display, the form is reset for a new selection.
                        If FugPublicarAssinantesRelatorio(rpt, 940, mskcdGrupoUG, "") Then

                            rpt.ConfiguraVariavel("nrPaginaInicial", "1")
                            rpt.ConfiguraVariavel("dsPPA", lblPPA.Text)
                            rpt.ConfiguraVariavel("dsUnidadeGestora", txtdsGrupoUG.Text)
                            rpt.ConfiguraVariavel("dsAno1", relCP.getAnoPPA(1))
                            rpt.ConfiguraVariavel("dsAno2", relCP.getAnoPPA(2))
                            rpt.ConfiguraVariavel("dsAno3", relCP.getAnoPPA(3))
                            rpt.ConfiguraVariavel("dsAno4", relCP.getAnoPPA(4))
                            rpt.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)
                            rpt.AdicionaContainer("Detalhe", dadosRelatorio)
                            rpt.AdicionaContainer("DetalheAno", dadosRelatorioAno)

                            rpt.MostraRelatorio()

                            sbbButtonBar_Limpa()
                        End If
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Looks up a unit description in QueryPPAOrgaoUnidade plus the current view name, with keys
    ''' joined by "@". A department above 0 uses all three codes, a unit above 0 uses organ, unit
    ''' and 0, and otherwise organ@0@0 is used. For example, (2, 3, 0) gives "2@3@0".
    ''' </summary>
    Private Function funRetornaUnidadeResponsavel(ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, ByVal parCdDepartamento As Short) As String
        Dim strStrings As String
        Dim strSelect As String
        Dim strFrom As String
        Dim strOrder As String

        If parCdDepartamento > 0 Then
            strFrom = "QueryPPAOrgaoUnidade" & locnmView
            strStrings = "cdOrgao@cdUnidade@cdDepartamento"
            strSelect = CStr(parCdOrgao) & "@" & CStr(parcdUnidade) & "@" & CStr(parCdDepartamento)
            strOrder = "dsOrgaoUnidade"
            funRetornaUnidadeResponsavel = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, strFrom, strStrings, strSelect, strOrder)
        ElseIf parcdUnidade > 0 Then
            strFrom = "QueryPPAOrgaoUnidade" & locnmView
            strOrder = "cdOrgao@cdUnidade@cdDepartamento"
            strSelect = CStr(parCdOrgao) & "@" & CStr(parcdUnidade) & "@0"
            strStrings = "dsOrgaoUnidade"
            funRetornaUnidadeResponsavel = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, strFrom, strOrder, strSelect, strStrings)
        Else
            strFrom = "QueryPPAOrgaoUnidade" & locnmView
            strStrings = "cdOrgao@cdUnidade@cdDepartamento"
            strSelect = CStr(parCdOrgao) & "@0@0"
            strOrder = "dsOrgaoUnidade"
            funRetornaUnidadeResponsavel = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, strFrom, strStrings, strSelect, strOrder)
        End If
    End Function

    ''' <summary>
    ''' Does nothing while focus is on the version field. Otherwise it resets plan years, version,
    ''' date, group and program, selects the initial position, re-fills the key from the LDO
    ''' reference year or the current PPA, reloads the defaults and re-enables printing.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        If Me.ActiveControl6 IsNot mskNrVersao Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            glfdtAno1 = 0
            glfDtFinal = 0
            ocxcdChavePrimaria.Enabled = True

            lblPPA.Caption = ""
            lblStatus.Caption = ""
            mskNrVersao.Text = ""
            mskcdGrupoUG.Text = ""
            txtdsGrupoUG.Caption = ""
            mskcdPrograma.Clear()
            mskcdPrograma.Description = ""

            glfVersao = 0
            mskNrVersao.Text = ""
            mskDtReferencia.Text = ""
            locdtReferencia = ""

            'KCS ERROR 66: Erro na criação da view V003PPAFuncionalProgramatica
            If glbModuloPPA And glbDadosPPA.DataInicial >= 2010 Then
                ' The caption is changed only in the PPA module when the global plan starts in
                ' 2010 or later; otherwise the frame keeps its current caption.
                fraDadosVersao.Caption = "Dados da Alteração Legal"
            End If


            optPosicaoDados(0).Value = True

            ' In the LDO module, the frame and key captions are relabelled and the key becomes the
            ' LDO reference year instead of a PPA code.
            If glbModuloLDO Then
                fraSelecaoPPA.Caption = "Seleção da LDO"
                ocxcdChavePrimaria.Caption = "LDO:"
                ocxcdChavePrimaria.Text = glbDadosLDO.DtAnoReferencia
            Else
                ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
            End If

            CarregaInformacaoPadrao()
            supVoltaCampo(ocxcdChavePrimaria)

            sbbButtonBar.ButtonEnabled("Imprime") = True
        End If
    End Sub

    ''' <summary>
    ''' Routes extra button-bar events; only "Configura" is handled. Any exception is shown
    ''' translated through supRetornaErroTraduzido instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()

            End Select
        Catch lr_erro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Two modes. With parAbreJanelaConsulta, it lists every classification in a search window.
    ''' Without it, it validates the field's text against the first matching row. It returns True
    ''' only when a value was chosen or confirmed. The description goes to the optional label if one
    ''' is given, or else to the field's Description.
    ''' </summary>
    Public Function funConsultaClassificacaoInstitucional(ByVal parAbreJanelaConsulta As Boolean, _
                                                    ByVal parCdClassificacaoInstitucional As SUControls.SUMask, _
                                                    ByVal parcdChavePrimaria As Short, ByVal parnrVersao As Integer, _
                                                    ByVal parExercicio As Short, _
                                                    ByVal parClickButton As Boolean, _
                                                    Optional ByVal parLabelClassificacaoInstitucional As VBLibrary.VB6Label = Nothing) As Boolean

        Dim strPrograma As String

        ' Tratamento paliativo para corrigir o bug da versão 4.61
        ' a apresentação da descrição da classificação institucional
        ' na janela não aparece parcialmente

        ' Tratamento da descrição que foge do escopo do PPA
        ' Se o cliente conseguir o comportamento desejado, então copiar o tratamento
        ' no frmLDOExecucao e frmLOAExecucao.

        Dim dsClassificacaoInstitucional As String = ""

        Dim OK As Boolean = False

        Try

            ' The masks are reloaded on every call, so the query and the all-nines comparison
            ' always follow the current plan.
            Call subTrataTerceiroNivel()

            If parAbreJanelaConsulta Then

                ' Emptying the field makes the LIKE prefix below empty, so the window lists every
                ' classification.
                If parCdClassificacaoInstitucional.Text <> "" Then
                    parCdClassificacaoInstitucional.Text = ""
                End If

            Else

                If supValidaCampo(parCdClassificacaoInstitucional) Then
                    If supCampoPreenchido(parCdClassificacaoInstitucional) Then
                        If glfUsaTerceiroNivel Then
                            ' Built without dots because the field's dots are removed just below,
                            ' before the comparison.
                            strPrograma = "99" & Replace(glfMascaraUnidade, "0", "9") & Replace(glfMascaraTerceiroNivel, "0", "9")
                        Else
                            strPrograma = "99" & Replace(glfMascaraUnidade, "0", "9")
                        End If
                        parCdClassificacaoInstitucional.Text = Replace(parCdClassificacaoInstitucional.Text, ".", "")
                        If parCdClassificacaoInstitucional.Text = strPrograma Then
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
                            parCdClassificacaoInstitucional.MaxLength = Len6(parCdClassificacaoInstitucional.Text)
                            funConsultaClassificacaoInstitucional = True
                            Exit Function
                        End If
                    Else
                        Exit Function
                    End If
                Else
                    Exit Function
                End If

            End If
            'DMINSPODEXECUTARASCLAUSULASNOSERVIDOR
            glbSQL = "Select nrClassificacaoInstitucional , ClassificacaoInstitucional,dsOrgaoUnidade from ("
            glbSQL &= " select "
            glbSQL &= "  left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
            glbSQL &= "  from("
            glbSQL &= "     select left("
            ' Builds a dotted code: the organ as two digits, the unit and department left-padded
            ' to their mask lengths. A segment equal to "." plus its all-zero mask becomes spaces.
            ' With masks "000" and "00", organ 2, unit 5, department 0 gives "02.005" followed by
            ' three spaces, cut to 15 characters.
            glbSQL &= "                      right('000' +cast(cdOrgao   as varchar) ,2)+ "
            glbSQL &= "        replace('.' + right('000' +cast(cdUnidade  as varchar) ," & Len6(glfMascaraUnidade) & " ) ,'." & glfMascaraUnidade & "' , '    ') +"
            glbSQL &= "        replace('.' + right('000' +cast(cdDepartamento   as varchar) ," & Len6(glfMascaraTerceiroNivel) & " ) ,'." & glfMascaraTerceiroNivel & "', '   ') "
            glbSQL &= "        ,15) as ClassificacaoInstitucional"
            glbSQL &= "        ,dsOrgaoUnidade from PPAORGAOUNIDADE A"
            ' Plans starting before 2010 filter by plan, version and exercise year. Newer plans
            ' read the rows with plan 0 and version 0, taking, for each organ, unit and
            ' department, the latest alteration strictly before 31 December of the final year.
            If glfDtInicio < 2010 Then
                glbSQL &= "        Where A.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL &= "        and A.nrVersao = " & parnrVersao
                glbSQL &= "        and A.dtExercicio = " & parExercicio
            Else
                glbSQL &= "        WHERE A.cdChavePrimaria = 0"
                glbSQL &= "              AND A.nrVersao = 0"
                glbSQL &= "              AND  A.dtAlteracao = (SELECT Max (dtAlteracao)"
                glbSQL &= "                                    FROM " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade"
                glbSQL &= "                                    WHERE cdChavePrimaria = 0"
                glbSQL &= "                                          AND cdOrgao = A.cdOrgao"
                glbSQL &= "                                          AND cdUnidade = A.cdUnidade"
                glbSQL &= "                                          AND cdDepartamento = a.cdDepartamento"
                glbSQL &= "                                          AND dtAlteracao < " & supRetornaDataSQL(DateSerial(glfDtFinal, 12, 31)) & ")"
            End If
            glbSQL &= " )preInstitucional"
            glbSQL &= " )Institucional"
            ' Turns the typed code into a prefix: dots are removed, zeros become spaces and are
            ' right-trimmed, then restored, so only trailing zeros drop out. "02.000" gives LIKE
            ' '02%', and "02.005" keeps "02005". Quotes are doubled before the text is placed in
            ' the SQL.
            glbSQL &= " WHERE nrClassificacaoInstitucional like '" & Replace(Replace(RTrim(Replace(Replace(parCdClassificacaoInstitucional.Text, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'"

            'tratamento para funcionar com o SQL Server 2012 e o Firebird
            If parAbreJanelaConsulta Then

                ' The per-user view name ends in the user code as three digits, for example user 7
                ' gives 007. Any earlier view is dropped first, and a failure here is expected
                ' when none exists. The search then reads from the new view.
                OK = Not supCreateRecordset("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000"), 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ExecuteSQL, glbPlataforma)

                glbSQL = "CREATE VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000") & " AS " & glbSQL


                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                    Exit Function
                End If

                glbSQL = "SELECT nrClassificacaoInstitucional, ClassificacaoInstitucional, dsOrgaoUnidade"
                glbSQL &= " FROM funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000")

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = ""
                Else
                    parLabelClassificacaoInstitucional.Caption = ""
                End If

                ' The search uses the ODBC connect string, except on Firebird, which uses the
                ' database name instead.
                If glbPlataforma <> enuPlataforma.Firebird Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = ""
                    glbNomeDatabase = glbNomeDataBasePA
                End If
                'DMINSPODEXECUTARASCLAUSULASNOSERVIDOR
                glbTituloConsulta = "Classificação Institucional"
                glbNomeTabela = "Institucional"
                glbNomeTabela = "Agencia"
                glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                ' sugConsultaTabela returns these two columns in order, so the first
                ' supRetiraRetorno below yields the code and the second the description.
                glbRetorno = "ClassificacaoInstitucional dsOrgaoUnidade"
                glbMensagemConsulta = "Classificação Institucional não cadastrada!"

                Call sugConsultaTabela(glbSQL)

                If glbItemSelect <> "" Then
                    dsClassificacaoInstitucional = supRetiraRetorno()
                    ' MaxLength is set to the length of the chosen code before the assignment so
                    ' the text is not truncated.
                    parCdClassificacaoInstitucional.MaxLength = Len6(dsClassificacaoInstitucional)
                    parCdClassificacaoInstitucional.Text = dsClassificacaoInstitucional

                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = supRetiraRetorno()
                    Else
                        parLabelClassificacaoInstitucional.Caption = supRetiraRetorno()
                    End If
                    glbItemSelect = Null6
                    funConsultaClassificacaoInstitucional = True

                    ' The per-user view is dropped again only after a selection; when nothing is
                    ' chosen, the next window call drops it before recreating it.
                    OK = Not supCreateRecordset("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000"), 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ExecuteSQL, glbPlataforma)

                End If

                '''''Janela de Pesquisa acima, não de doloro de cabeça

            Else

                ' Validation mode takes the first row matching the prefix, writes its trimmed code
                ' (adjusting MaxLength first) and its description, and returns True. No row clears
                ' the field, warns, returns focus and leaves the result False.
                If Not supCreateRecordset(glbSQL, False, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    Exit Function
                End If


                If Not glbSnapShot.EOF Then
                    parCdClassificacaoInstitucional.MaxLength = Len6(Trim(glbSnapShot("ClassificacaoInstitucional").Value))
                    parCdClassificacaoInstitucional.Text = Trim(glbSnapShot("ClassificacaoInstitucional").Value)

                    '26/09/2016 - Demanda 44851 INICIO
                    parCdClassificacaoInstitucional.Text = Trim(glbSnapShot("ClassificacaoInstitucional").Value)
                    '26/09/2016 - Demanda 44851 FIM

                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = glbSnapShot("dsOrgaoUnidade").Value
                    Else
                        parLabelClassificacaoInstitucional.Caption = glbSnapShot("dsOrgaoUnidade").Value
                    End If

                    funConsultaClassificacaoInstitucional = True
                Else
                    parCdClassificacaoInstitucional.Clear()
                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = ""
                    Else
                        parLabelClassificacaoInstitucional.Caption = ""
                    End If
                    supSMsgBox("Classificação Institucional não cadastrada!", vbExclamation)
                    supVoltaCampo(parCdClassificacaoInstitucional)
                End If

            End If

        Catch lr_erro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try

    End Function
    ''' <summary>
    ''' Performs the same group lookup as mskCdGrupoUG_Leave, but reports the outcome. It returns
    ''' True only when the record exists and the code has been padded to four digits; a failed read
    ''' or a missing group returns False and puts focus back on the field.
    ''' </summary>
    Public Function funProcuraGrupoUG() As Boolean

        funProcuraGrupoUG = False

        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(ocxcdChavePrimaria.Text, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)

        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora() Then
            supVoltaCampo(mskcdGrupoUG)
            Exit Function
        Else
            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                txtdsGrupoUG.Caption = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
            Else
                mskcdGrupoUG.Clear()
                txtdsGrupoUG.Caption = ""
                supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                supVoltaCampo(mskcdGrupoUG)
                Exit Function
            End If
            mskcdGrupoUG.Text = Format6(Val(mskcdGrupoUG.Text), "0000")
        End If

        funProcuraGrupoUG = True

    End Function

#Region " Eventos dos componentes do form "

#End Region

End Class
