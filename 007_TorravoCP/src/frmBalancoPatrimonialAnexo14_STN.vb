' Windows form that collects the parameters for the Balanço Patrimonial (Anexo 14) report and
' builds the report: period, gestora unit, account-level depth, previous-year column mode and the
' auxiliary tables to include. Load and the Limpa handler set defaults from global session values,
' and the Leave handlers and option clicks keep the inputs consistent. Imprime turns the inputs
' into report variables and data containers. It queries the current exercise, can merge balances
' from the previous exercise's database into the same container, computes Ativo and Passivo
' totals, attaches the compensation, superávit/déficit and totals containers, then shows the
' report and clears the form. Form fields carry state between these steps: the unit group loaded
' by Limpa, the closing flag and period code computed per print, and the previous-year
' availability and deepest account level read once at load.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.CP.Dominio.Anexo14
Imports Torravo.CP.PPAConfiguracao
Imports Torravo.CP.PPAComum
Imports Torravo.CP.MSGERAL
Imports Torravo.CP.PL_VARIAVEIS

Public Class frmBalancoPatrimonialAnexo14_STN
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Gestora-unit group helper shared by the whole form. Limpa loads the record for the chosen
    ''' unit, the UG field's button and Leave handlers query and validate through it, Imprime reads
    ''' its unit list, and Form_Unload releases it.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Closing indicator for the current print. Imprime resets it to 0 at the start of every run
    ''' and fills it only when the initial month is December; any non-zero value makes the report
    ''' use period code 14.
    ''' </summary>
    Private locidEncerramento As Short
    ''' <summary>
    ''' Report code assigned by Limpa and passed both to the configuration screen and to report
    ''' creation, so both address the same report definition.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' True only when funInicializa_AnoAnterior found the previous exercise registered and
    ''' reachable; Limpa uses it to decide whether the Exercício Anterior column can be offered.
    ''' </summary>
    Private glfUsaPCASP_AnoAnterior As Boolean
    Private glfMes As Short                                 'Última data informada pelo usuário, porém se for dezembro com encerramento, adiconar 1. Feito para evitar alterar a procedure de consulta.
    Private glfGrupoUg       As String = ""                 'Grupo de unidades gestoras a ser utilizada.
    Private glfDescricaoMes  As String = "" 'BD-4480
    Private glfDescricaoTotalizador  As String = "" 'BD-1668
    Private glfDescricaoTitulo       As String = "" 'BD-1668
    ''' <summary>
    ''' Deepest chart-of-accounts level, cached at load; the spin-up handler compares it with a
    ''' fresh query before letting the depth grow.
    ''' </summary>
    Private glfnrUltimoNivel As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Turning the superávit/déficit table on enables its grouping options and preselects fonte de
    ''' recursos, so funTipoAgrupamento returns 1 unless the user changes it. The aplicação options
    ''' follow glbidUtilizaAplicacao converted to Boolean. Turning the table off disables and clears
    ''' all four options, which leaves funTipoAgrupamento at 0.
    ''' </summary>
    Private Sub chkSuperavitDeficitFinanceiro_Click() Handles chkSuperavitDeficitFinanceiro.Click

        Try
            If chkSuperavitDeficitFinanceiro.Value = vbChecked Then
                optAplicacao.Enabled = glbidUtilizaAplicacao
                optAplicacaoGrupo.Enabled = glbidUtilizaAplicacao
                optFonteRecurso.Enabled = True
                optFonteRecursoGrupo.Enabled = True
                optFonteRecurso.Value = True
            Else
                optAplicacao.Enabled = False
                optAplicacaoGrupo.Enabled = False
                optFonteRecurso.Enabled = False
                optFonteRecursoGrupo.Enabled = False

                optFonteRecurso.Value = False
                optFonteRecursoGrupo.Value = False
                optAplicacao.Value = False
                optAplicacaoGrupo.Value = False
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the shared calendar popup through global variables. The starting date and screen
    ''' position are written to glb globals, the modal Show(1) blocks until the popup closes, and
    ''' the chosen date is read back from glbDtCalendario. The date is copied into the field only
    ''' when it is valid.
    ''' </summary>
    Private Sub mskdtMesFinal_ButtonClick() Handles mskdtMesFinal.ButtonClick

        glbDtCalendario = glbDtMovimento
        glbTopCalendario = mskdtMesFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskdtMesFinal.Left + mskdtMesFinal.Width + Me.Left + 270
        If glbLeftCalendario > Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        frmCalendario.Show(1)
        If IsDate6(glbDtCalendario) Then
            mskdtMesFinal.Text = CStr(glbDtCalendario)
        End If

    End Sub

    ''' <summary>
    ''' Rejects a final date outside the year of the movement date. For dates after 1/1/1900 it also
    ''' rejects a final date earlier than the initial one. Both failures show a message and return
    ''' focus to the field.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If supValidaCampo(mskdtMesFinal) AndAlso supCampoPreenchido(mskdtMesFinal) Then

            If Year(CDate(mskdtMesFinal.Text)) <> Year(glbDtMovimento) Then
                supSMsgBox("Ano Inválido!", vbInformation)
                supVoltaCampo(mskdtMesFinal)
                Exit Sub
            End If

            'BD1362 - Validar data final maior que data inicial
            If CDate6(mskdtMesFinal.Text) > #1/1/1900# Then
                ' A negative day difference means the final date precedes the initial one; for
                ' example, initial 10/03 and final 05/03 give -5.
                If DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data Final menor que Data Inicial.", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the chart-of-accounts validity in effect at the start of the exercise, which is the
    ''' latest dtReferencia not after 1 January of glbExercicio. It returns that validity's deepest
    ''' nrNivel by ordering descending and taking the first row. When the recordset cannot be opened
    ''' or has no rows, the function returns its default 0. Every call queries the database again.
    ''' </summary>
    Private Function funRetornaUltimoNivel() As Short

        Dim slcSQL As String

        slcSQL = "SELECT TOP 1 nrNivel" & _
                 "  FROM PPAPlanoContaNivel, PPAPlanoContaVigencia" & _
                 " WHERE PPAPlanoContaNivel.idPlanoContaVigencia = PPAPlanoContaVigencia.idPlanoContaVigencia" & _
                 "   AND PPAPlanoContaVigencia.dtReferencia = (SELECT MAX(dtReferencia) FROM PPAPlanoContaVigencia Referencia WHERE Referencia.dtReferencia <= " & funSQLAjustaData("01/01/" & CStr(glbExercicio)) & ")" & _
                 " ORDER BY nrNivel DESC"

        If supCreateRecordset(slcSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.ForwardOnly, glbPlataforma) = True Then

            If glbSnapShot.EOF = False Then funRetornaUltimoNivel = CShort(glbSnapShot![NrNivel].Value)

            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' The group option is kept only if at least one group row exists; otherwise the selection
    ''' falls back to the plain aplicação option, with the message wording chosen by
    ''' glbidUtilizaAplicacao.
    ''' </summary>
    Private Sub optAplicacaoGrupo_Click() Handles optAplicacaoGrupo.Click

        If funExisteGrupoCodigoAplicacao() = False Then
            supSMsgBox(If(glbidUtilizaAplicacao = enuidAplicacao.CodigoAplicacao, "Grupo de Código de Aplicação", "Grupo do Detalhamento da Fonte de Recursos") & " não cadastrado." & vbCrLf & "Opção não permitida. ", vbExclamation)
            optAplicacao.Value = True
        End If

    End Sub

    ''' <summary>
    ''' Same fallback for fonte de recursos groups: without any group row, the plain fonte de
    ''' recursos option is reselected.
    ''' </summary>
    Private Sub optFonteRecursoGrupo_Click() Handles optFonteRecursoGrupo.Click

        If funExisteGrupoFonteRecurso() = False Then
            supSMsgBox("Grupo da Fonte de Recursos não cadastrado. " & vbCrLf & "Opção não permitida. ", vbExclamation)
            optFonteRecurso.Value = True
        End If

    End Sub

    ''' <summary>
    ''' Button-bar events arrive as their caption strings, so each Case must match the button text
    ''' exactly; any other event is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()

                Case "Relatório de Ativos/Passivos Financeiros e Permanentes"
                    ' The ativos/passivos listing opens modeless, so this form stays usable while
                    ' it is shown.
                    With frmRelRazaoContas
                        .Show(vbModeless)
                    End With

            End Select

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the shared report globals before setting the report code and the two title numbers,
    ''' so values left by another report do not reach the configuration screen. The screen opens
    ''' modally with a monthly period fixed to start in January, and focus returns to the final-date
    ''' field afterwards.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbnrTitulo1 = 80
        glbnrTitulo2 = 88

        Dim objControlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        objControlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalInicioFixoJaneiro
        supAbreFormModal(CType(objControlador, SUControlador), "", True)

        Call supVoltaCampo(mskdtMesFinal)
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Builds and shows the report. It runs only when the initial date, final date and starting
    ''' page are filled, and it needs the monthly-closing check and the query log to succeed before
    ''' any report work. Inside the Try it creates the report and sets its variables. It then fills
    ''' the Patrimonial container, merging the previous exercise when a list option is chosen, and
    ''' computes the Ativo and Passivo totals. Next it adds the optional compensation and superávit
    ''' tables and the totals container, shows the report, and empties the containers and the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim objRelatorio                As clsRelatorioDesenvolvimento
        Dim dtMesIni                    As Date
        Dim dtMesFim                    As Date
        Dim Texto                       As String
        Dim conContasME                 As New clsContainer
        Dim conAtosPotenciais           As New clsContainer
        Dim conSuperavitDeficitFinain   As clsContainer
        Dim conSaldos                   As New clsContainer
        Dim sbApoio                     As New AutoStringBuilder
        Dim vdFonteTesouro              As Double
        Dim vdFonteTesouroGrupo         As Double
        Dim conTotais                   As New clsContainer

        If supCampoPreenchido(mskdtMesInicial) And supCampoPreenchido(mskdtMesFinal) And supCampoPreenchido(mskNrPaginaInicial) Then

            ' The closing check receives the unit and the month of the final date, along with
            ' imprimeAssinante and msgRetorno; a False result aborts before any report work.
            Dim cdUGPodeImprimir As Short = Val(mskcdUG.Text)
            Dim mesPodeImprimir As Short = Month(mskdtMesFinal.Text)
            Dim imprimeAssinante As Boolean = False
            Dim msgRetorno As String = ""

            If Not fugEncerramentoMensalPodeEmitirRelatorio(cdUGPodeImprimir, mesPodeImprimir, imprimeAssinante, msgRetorno, False, False) Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            glbFuncao = Me.Caption
            glbServico = "Relatório: mês " & Month(mskdtMesInicial.Text)

            ' Each print is logged with the form caption and the initial month; if logging fails,
            ' the hourglass is reset and nothing is printed.
            If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            locidEncerramento = 0
            '######################################################################
            '
            '              M O N T A   O   R E L A T O R I O
            '
            '######################################################################

            If Val(Month(mskdtMesInicial.Text)) = 12 Then
                ' Closing status is looked up only for a December start, so locidEncerramento
                ' stays 0 for every other month.
                locidEncerramento = CShort(Val(fugExercicioEncerradoUG(Val(mskcdUG.Text), "")))
            End If

            ' Disabled for the rest of this print; Limpa sets it back to enabled.
            sbbButtonBar.ButtonEnabled("Imprime") = False

            Try

                Texto = fugPublicaTB(Texto, glbExercicio, glbmdULTIMO + 1 _
                                     , glbsmMovimento, glbpmContasContabeis, CStr(dtMesIni), CStr(dtMesFim), mskcdUG.Text)

                objRelatorio = fugCreateDevReport(loccdRelatorio, "BalancoPatrimonialAnexo14.mrt", mskcdUG.Text, mskdtMesInicial.Text, mskdtMesFinal.Text, , enuOrientacao.Landscape)

                ' Signers are published only when the CPE table for the exercise is absent on the
                ' report's connection; a failed publication ends the print.
                If fugTableExists(id:=objRelatorio.DataBase.connection, nmTable:="CPE" & glbExercicio) = False Then

                    If FugPublicarAssinantesRelatorio(objRelatorio, loccdRelatorio, Val(mskcdUG.Text), Texto) = False Then
                        Exit Sub
                    End If

                End If

                objRelatorio.ConfiguraVariavel("dsCaminhoLogo", funCaminhoLogotipo())
                objRelatorio.ConfiguraVariavel("cdUG", mskcdUG.Text)
                objRelatorio.ConfiguraVariavel("dsUG", Format(mskcdUG.Text, "#0000") & " - " & mskcdUG.Description)
                glfGrupoUg = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                ' Makes sure the unit list is parenthesised: a value such as 1,2 becomes (1,2),
                ' while a value already containing "(" is kept as is. The same string is passed to
                ' every query builder below.
                glfGrupoUg = If(InStr(1, glfGrupoUg, "("), glfGrupoUg, "(" & glfGrupoUg & ")")
                objRelatorio.ConfiguraVariavel("inUG", glfGrupoUg)
                objRelatorio.ConfiguraVariavel("dtExercicio", glbExercicio)
                ' se existir encerramento usa o último dia do mês

                If locidEncerramento <> 0 Then
                    ' Period code shared by the report and the later queries through glfMes. It is
                    ' 14 when a December start has a closing, 13 for December without one, and
                    ' otherwise the month number. For example, initial month 12 with
                    ' locidEncerramento non-zero gives 14, and initial month 5 gives 5.
                    objRelatorio.ConfiguraVariavel("dtMes", "14")
                    glfMes = 14
                Else
                    If Val(Month(mskdtMesInicial.Text)) = 12 Then
                        objRelatorio.ConfiguraVariavel("dtMes", "13")
                        glfMes = 13
                    Else
                        objRelatorio.ConfiguraVariavel("dtMes", Month(mskdtMesInicial.Text))
                        glfMes = CShort(Month(mskdtMesInicial.Text))
                    End If
                End If

                objRelatorio.ConfiguraVariavel("chkMilhar", chkMilhares.Value)
                objRelatorio.ConfiguraVariavel("idEncerramento", Val(locidEncerramento))
                objRelatorio.ConfiguraVariavel("dsPeriodo", mskdtMesInicial.Text & " Até " & mskdtMesFinal.Text)
                objRelatorio.ConfiguraVariavel("nrPaginaInicial", mskNrPaginaInicial.Text)
                objRelatorio.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA & "PPA")
                objRelatorio.ConfiguraVariavel("CdNivelResultado", fugObterNivelResultado_Patrimonial)

                ' The superávit account pattern is a quoted SQL LIKE prefix whose root depends on
                ' whether the current exercise uses PCASP.
                If glbUsaPCASP = True Then
                    objRelatorio.ConfiguraVariavel("CdNivelSuperavits", "'2.3.7.1.1.01.%'")
                Else
                    objRelatorio.ConfiguraVariavel("CdNivelSuperavits", "'2.4.3.1.1.01.%'")
                End If

                ' Intra-OFSS

                If chkConsideraMovIntraOFSS.Value = vbChecked Then
                    ' Check-box states are converted to the "1"/"0" strings the report variables
                    ' expect.
                    objRelatorio.ConfiguraVariavel("ConsideraMovIntraOFSS", "1")
                Else
                    objRelatorio.ConfiguraVariavel("ConsideraMovIntraOFSS", "0")
                End If

                ' Lista a coluna Exercício Anterior
                If optNaoListar.Value = True Then
                    ' optNaoListar maps to 0; either list option maps to 1.
                    objRelatorio.ConfiguraVariavel("ListarExercicioAnterior", "0")
                Else
                    objRelatorio.ConfiguraVariavel("ListarExercicioAnterior", "1")
                End If

                'Exibe o movimento anual independente mana coluna Exercício Anterior; senão, exibe o movimento por período
                If optListarMovAnual.Value = True Then
                    objRelatorio.ConfiguraVariavel("ConsideraMovAnualAnterior", "1")        ' Listar movimento anual
                Else
                    objRelatorio.ConfiguraVariavel("ConsideraMovAnualAnterior", "0")        ' Listar movimento por período
                End If

                objRelatorio.ConfiguraVariavel("ListaAtivoPassivo", chkListaAtivoPassivo.Value)
                objRelatorio.ConfiguraVariavel("ListaContaCompensacao", chkListaContaCompensacao.Value)
                objRelatorio.ConfiguraVariavel("ListaSuperavitDeficitFinanceiro", chkSuperavitDeficitFinanceiro.Value)

                ' Agrupamento
                objRelatorio.ConfiguraVariavel("ListaAtributoSuperavitFinanceiro", chkAtributoSuperavitFinanceiro.Value)
                objRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

                ' Current-exercise table name, built from the SQL prefix and glbExercicio.
                Dim nmTDOSQL As String = glbPrefixoSql & "CPE" & glbExercicio
                Dim bAno As Boolean = False
                Dim mesInicialLocal As Short = CShort(Month(mskdtMesInicial.Text))
                Dim mesFinalLocal As Short = CShort(Month(mskdtMesInicial.Text))

                ' Current-exercise container for the Patrimonial table; every later step of this
                ' print reads and modifies this same container.
                conContasME = funAnexo14MontaSQL_Patrimonial(nmTDOSQL, bAno,
                                                             mesInicialLocal, mesFinalLocal,
                                                             mskcdUG.Text, optListarMovAnual.Value, (chkConsideraMovIntraOFSS.Value = vbChecked), False,
                                                             Val(msknrNivel.Text), fugObterNivelResultado_Patrimonial, glfGrupoUg, mskdtMesFinal.Text,
                                                             False, chkAtributoSuperavitFinanceiro.Value = vbChecked)

                'Verifica se deve listar o movimento anual ou por período e se utiliza PCASP ano anterior.
                If optListarMovAnual.Value = True OrElse optListarMovPeriodo.Value = True Then

                    ' The previous exercise is merged only when one of the two list options is
                    ' chosen; with optNaoListar the container keeps only current data. To name the
                    ' previous table, the last three prefix characters are replaced by their first
                    ' two digits minus one, then "_CPE" and the previous year are appended. For a
                    ' prefix XY25_ and exercise E, this gives XY24_CPE followed by E-1.
                    glbSQL = Strings.Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & _
                             CInt(Strings.Left(Strings.Right(glbPrefixoSql, 3), 2) - 1) & "_CPE" & CInt(glbExercicio - 1)

                    ' Queries the previous exercise with bAno True, from the initial month up to
                    ' the period code glfMes. It uses the same unit list, options and depth as the
                    ' current query, and the final date is passed through
                    ' CanonicalDateString2PNDateString.
                    conSaldos = funAnexo14MontaSQL_Patrimonial(glbSQL, True,
                                                           Month(mskdtMesInicial.Text), glfMes,
                                                           mskcdUG.Text, optListarMovAnual.Value, (chkConsideraMovIntraOFSS.Value = vbChecked), False,
                                                           CType(msknrNivel.Text, Short), fugObterNivelResultado_Patrimonial, glfGrupoUg,
                                                           CanonicalDateString2PNDateString(mskdtMesFinal.Text),
                                                           False, chkAtributoSuperavitFinanceiro.Value = vbChecked)

                    ' Concatena nessa base os valores do ''' Ano Anterior ''' (Coluna Exercício Anterior)
                    conSaldos.MoveFirst()
                    conContasME.MoveFirst()
                    ' Compara as tabelas
                    While Not conSaldos.EOF

                        ' Each previous-year row is matched to the current container by account
                        ' level. idSuperavitFinanceiro is added to the key when the attribute
                        ' grouping is on, so rows split by attribute are matched one by one.
                        sbApoio = " cdNivelContabil = '" & conSaldos.FieldByName("cdNivelContabil").AsString & "'"
                        If chkAtributoSuperavitFinanceiro.Value = vbChecked Then
                            sbApoio = sbApoio & " AND idSuperavitFinanceiro = '" & conSaldos.FieldByName("idSuperavitFinanceiro").AsString & "'"
                        End If

                        ' A match receives only the two previous-year balances; the current values
                        ' stay as queried.
                        If conContasME.LocateWhere(sbApoio) Then
                            conContasME.FieldByName("vlSaldoAnterior").AsCurrency = conSaldos.FieldByName("vlSaldoAnterior").AsCurrency
                            conContasME.FieldByName("vlSaldoAnteriorExtra").AsCurrency = conSaldos.FieldByName("vlSaldoAnteriorExtra").AsCurrency
                        Else
                            ' Inclui as contas que não possuem movimento no período inicial e final
                            ' para possuirem informação na coluna exercício anterior

                            conContasME.Insert()

                            ' An account with a previous-year balance but no current row is
                            ' inserted with vlSaldoAtual 0 and both previous columns taken from
                            ' vlSaldoAnterior, so it still appears in the Exercício Anterior
                            ' column.
                            conContasME.FieldByName("Linha").AsString = conSaldos.FieldByName("Linha").AsString
                            conContasME.FieldByName("cdNivelContabil").AsString = conSaldos.FieldByName("cdNivelContabil").AsString
                            conContasME.FieldByName("nrNivel").AsString = conSaldos.FieldByName("nrNivel").AsString
                            conContasME.FieldByName("cdNivel1").AsString = conSaldos.FieldByName("cdNivel1").AsString
                            conContasME.FieldByName("cdNivel2").AsString = conSaldos.FieldByName("cdNivel2").AsString
                            conContasME.FieldByName("dsContaContabil").AsString = conSaldos.FieldByName("dsContaContabil").AsString
                            conContasME.FieldByName("vlSaldoAnterior").AsCurrency = conSaldos.FieldByName("vlSaldoAnterior").AsCurrency
                            If chkAtributoSuperavitFinanceiro.Value = vbChecked Then
                                conContasME.FieldByName("idSuperavitFinanceiro").AsString = conSaldos.FieldByName("idSuperavitFinanceiro").AsString
                            End If
                            conContasME.FieldByName("vlSaldoAnteriorExtra").AsCurrency = conContasME.FieldByName("vlSaldoAnterior").AsCurrency

                            conContasME.FieldByName("vlSaldoAtual").AsCurrency = Decimal.Zero
                        End If

                        conSaldos.MoveNext()
                        ' Rewinds the current container after each row, so every search starts
                        ' from the first record.
                        conContasME.MoveFirst()

                    End While

                    'Na análise do resultado da query, feita anteriormente, foi constatado que em alguns cenários o ordenamento do conteiner não ocorria de forma automática

                    conContasME.OrderBy("cdNivelContabil")

                End If

                'Coloca valores nas tabelas dos totais
                'valores ativos e passivos financeiros, permanentes e em bens. Os valores deve ser o ativo menos o passivo financeiro " BD-1403
                If conContasME.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("4").ToSqlComString())) Then
                    ' Captures the level-4 balances before funAjustaLinhasContainer alters the
                    ' rows; they are added to the level-2 balances further down to form the
                    ' Passivo totals.
                    vdFonteTesouro = conContasME.FieldByName("vlSaldoAnterior").AsCurrency
                    vdFonteTesouroGrupo = conContasME.FieldByName("vlSaldoAtual").AsCurrency
                End If

                ' Row adjustment receives the closing status, the chosen depth and the
                ' attribute-grouping flag; the previous-year merge must be complete before it
                ' runs.
                conContasME = funAjustaLinhasContainer(conContasME, fugExercicioEncerradoUG(Val(mskcdUG.Text)), Val(msknrNivel.Text), chkAtributoSuperavitFinanceiro.Value = vbChecked)

                If (chkUtilizaDesdobramento.Value = vbChecked) AndAlso (chkContasSemSaldo.Value = vbUnchecked) Then
                    ' With desdobramento on and zero-balance accounts excluded, levels up to 3 are
                    ' always kept and deeper levels only when either balance is non-zero. For
                    ' example, a level-5 account with both balances 0 is hidden, while a level-3
                    ' account with zeros stays.
                    conContasME.FilterApplyWhere("(nrNivel <= 3) OR (nrNivel >= 4 AND (vlSaldoAnterior <> 0 OR vlSaldoAtual <> 0)) ")
                    conContasME.MoveFirst()
                End If

                'Para o relatório spool para xml, a ordenação do relatório não pode ser feita na procedure porque compromete a
                'estrutura do documento hierárquico, que necessita da sequencia $1...$9 e depois $11.1...11.9
                'O container para mostrar o spool, deve manter a ordenação por linha.
                conContasME.OrderBy("cdNivelContabil")

                'O relatório anterior utilizava um cabeçalho de página e o rodapé ficava na Header. 
                'A alteração do anexo 14 junto com o anexo 1 possuem o nome das unidades gestoras no rodapé. As consultas feitas anteriormente não consideravam esse rodapé
                'existente no fastreport. Foi necessário criar uma linha nas imagens (default de cabeçalho e rodapé) para contemplar as informações necessárias nessas aréas.
                'Isso afetou o spool do relatório, causando duplicidade. Foi necessário que o spool identifica as informações que estão em aréas distintas.
                'Para identificar essas informações, as colunas extras foram identificadas com o prefixo ex

                conContasME.Name = "Patrimonial_xml"
                ' The container name and the key given to AdicionaContainer identify this data
                ' inside the report.
                objRelatorio.AdicionaContainer("Connection_xml", conContasME)


                ' The Ativo totals come from the level-1 row; with chkMilhares they are divided by
                ' 1000, so 1,234,000 becomes 1,234.
                If conContasME.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("1").ToSqlComString())) Then

                    If chkMilhares.Checked Then
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAtualAtivo", conContasME.FieldByName("vlSaldoAtual").AsCurrency / 1000)
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorAtivo", conContasME.FieldByName("vlSaldoAnterior").AsCurrency / 1000)
                    Else
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAtualAtivo", conContasME.FieldByName("vlSaldoAtual").AsCurrency)
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorAtivo", conContasME.FieldByName("vlSaldoAnterior").AsCurrency)
                    End If
                End If

                'BD-1524
                If conContasME.LocateWhere(String.Format("cdNivelContabil = {0}", FugMontarNivelContabilFormatado("2").ToSqlComString())) Then

                    ' The Passivo total is the level-2 value plus the level-4 value captured
                    ' earlier; for example, current 500 and 120 give 620. If level 4 was not
                    ' found, the level-2 value is used alone. If level 2 itself is missing, no
                    ' Passivo variables are set.
                    vdFonteTesouroGrupo = conContasME.FieldByName("vlSaldoAtual").AsCurrency + vdFonteTesouroGrupo
                    vdFonteTesouro = conContasME.FieldByName("vlSaldoAnterior").AsCurrency + vdFonteTesouro

                    If chkMilhares.Checked Then
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAtualPassivo", vdFonteTesouroGrupo / 1000)
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorPassivo", vdFonteTesouro / 1000)
                    Else
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAtualPassivo", vdFonteTesouroGrupo)
                        objRelatorio.ConfiguraVariavel("vlTotalSaldoAnteriorPassivo", vdFonteTesouro)
                    End If
                End If

                '#####################################################################################################
                '# QUADRO DAS CONTAS DE COMPENSAÇÃO (ATOS POTENCIAIS) - MONTA QUERY E RETORNA CONTAINER 
                '# SUS037=>SUS333 / PO78
                '#####################################################################################################
                If chkListaContaCompensacao.Value = vbChecked Then
                    ' Compensation accounts are queried only when that table is requested, using
                    ' the same unit list, period code and final date.
                    conAtosPotenciais = funAnexo14MontaSQL_AtosPotenciais(mskcdUG.Text, glfMes, glfGrupoUg, mskdtMesFinal.Text)
                    conAtosPotenciais.Name = "Atos_XML"
                    objRelatorio.AdicionaContainer("AtosPontencias", conAtosPotenciais)

                End If


                '#####################################################################################################
                '# QUADRO DE SUPERAVIT DEFICIT FINANCEIRO - MONTA QUERY E RETORNA CONTAINER 
                '# SUS037=>SUS333 / PO79
                '#####################################################################################################
                If chkSuperavitDeficitFinanceiro.Value <> vbUnchecked Then

                    ' Built whenever the check box is not unchecked. funTipoAgrupamento picks the
                    ' grouping code and also sets the title and totalizer descriptions.
                    conSuperavitDeficitFinain = funAnexo14MontaSQL_SuperavitDeficitFinanceiro(mskcdUG.Text, mskdtMesFinal.Text, funTipoAgrupamento, glfGrupoUg)
                    conSuperavitDeficitFinain.MoveFirst()
                    ' Each description is rewritten through funConverteDescricaoConta and trimmed,
                    ' then the container is rewound and attached.
                    While Not conSuperavitDeficitFinain.EOF
                        ' faz trim no grupo para tirar os espacos em branco. 
                        conSuperavitDeficitFinain.FieldByName("descricao").AsString = Trim(funConverteDescricaoConta(conSuperavitDeficitFinain.FieldByName("descricao").AsString, 14))
                        conSuperavitDeficitFinain.MoveNext()
                    End While
                    conSuperavitDeficitFinain.Name = "QuadroSuperavitDeficitFinanceiro_XML"
                    conSuperavitDeficitFinain.MoveFirst()
                    objRelatorio.AdicionaContainer("QuadroSuperavitDeficitFinanceiro", conSuperavitDeficitFinain)

                End If


                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' Monta os totais
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                '##################################################################################
                '# Retorna o container com Totais
                '##################################################################################
                conTotais = funAnexo14Monta_Totais(mskcdUG.Text, glfGrupoUg, glfMes, mskdtMesFinal.Text, optListarMovAnual.Value, optListarMovPeriodo.Value, chkConsideraMovIntraOFSS.Value = vbChecked)
                ' The totals container is built on every print, regardless of the check boxes,
                ' with the same movement options as the main query.
                conTotais.Name = "Totais_xml"
                objRelatorio.AdicionaContainer("Totais_xml", conTotais)

                dtMesIni = "01/01/" & glbExercicio
                dtMesFim = mskdtMesFinal.Text

                '######################################################################
                '
                'M O S T R A   O   R E L A T O R I O   D E   C É L U L A S
                '
                '######################################################################

                objRelatorio.Parametros = Texto
                ' Parametros receives the text returned by fugPublicaTB before the report is
                ' shown.
                objRelatorio.MostraRelatorio()
                ' Once the report has been shown, the containers are emptied and the form is
                ' cleared for the next print.
                conContasME.DeleteAll()
                conAtosPotenciais.DeleteAll()
                conTotais.DeleteAll()
                supLimpaForm(Me)

            Catch excecao As Exception
                ' Errors go through the system message handler, and the form is cleared as after a
                ' successful print.
                Call sugTrataMensagensSistema(excecao)
                supLimpaForm(Me)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Restores every input to its default and reloads the unit group for the default unit.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        loccdRelatorio = 179
        mskNrPaginaInicial.Text = "1"
        msknrNivel.Text = "3"
        chkContasSemSaldo.Value = vbUnchecked
        chkUtilizaDesdobramento.Value = vbUnchecked
        chkMilhares.Value = vbUnchecked
        optListarMovAnual.Value = True

        ' The Exercício Anterior column is forced off, with both list options disabled, unless
        ' PCASP is in use and the previous exercise was found at load; the tooltip states the
        ' restriction.
        If glbUsaPCASP Then
            If Not glfUsaPCASP_AnoAnterior Then
                optNaoListar.Value = True
                optNaoListar.ToolTipText = "A coluna Exercício Anterior somente é apresentada se o PCASP foi utilizado no ano anterior."
                optListarMovAnual.Enabled = False
                optListarMovPeriodo.Enabled = False
            Else
                optNaoListar.ToolTipText = "Não lista a coluna Exercício Anterior"
            End If
        Else
            optNaoListar.Value = True
            optNaoListar.ToolTipText = "A coluna Exercício Anterior somente é apresentada se o PCASP foi utilizado no ano anterior."
            optListarMovAnual.Enabled = False
            optListarMovPeriodo.Enabled = False
        End If

        chkConsideraMovIntraOFSS.Value = vbChecked
        chkListaAtivoPassivo.Value = vbChecked
        chkListaContaCompensacao.Value = vbChecked
        mskdtMesFinal.Text = ""
        chkAtributoSuperavitFinanceiro.Value = vbUnchecked
        ' Checking the box and running its click enables the four grouping options and selects
        ' fonte de recursos. The lines below then disable and clear all four. The final click call
        ' at the end enables them again and reselects fonte de recursos, which is the state the
        ' form ends with.
        chkSuperavitDeficitFinanceiro.Value = vbChecked
        chkSuperavitDeficitFinanceiro_Click()
        optAplicacao.Enabled = False
        optAplicacaoGrupo.Enabled = False
        optFonteRecurso.Enabled = False
        optFonteRecursoGrupo.Enabled = False
        optAplicacao.Value = False
        optAplicacaoGrupo.Value = False
        optFonteRecurso.Value = False
        optFonteRecursoGrupo.Value = False
        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' The initial-date field gets the month of the movement date, then its month description
        ' is rebuilt.
        mskdtMesInicial.Text = Month(glbDtMovimento)
        subAjustaDescricaoMes() 'BD-4480
        ' A permission of 9999 gives unrestricted unit access and defaults to the creation unit.
        ' Any other value sets the field to the user's own unit, matching the check in
        ' mskcdUG_Leave.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If
        ' Loading the group record here makes inGrupoUnidadeGestora available when Imprime runs.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora()

        Screen6.MousePointer = vbDefault
        Call supVoltaCampo(mskcdUG)

        chkSuperavitDeficitFinanceiro_Click()
    End Sub

    ''' <summary>
    ''' Runs once at load and applies the common form setup. It then sets the aplicação captions or
    ''' hides those options, determines previous-year availability, locks the initial date to 1
    ''' January, caches the deepest account level and syncs the grouping options.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load

        '--------------------------------------------------------------------------------------------
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' Marker consumed by the first Paint, which clears the form once.
        Me.Tag = "#LIMPAR#"
        '--------------------------------------------------------------------------------------------

        Select Case glbidUtilizaAplicacao
            ' The captions follow the aplicação mode; with SemAplicacao, both options are hidden
            ' instead.
            Case enuidAplicacao.CodigoAplicacao
                optAplicacao.Caption = "Código de &Aplicação"
                optAplicacaoGrupo.Caption = "&Grupo de Código de Aplicação"
            Case enuidAplicacao.Aplicacao
                optAplicacao.Caption = "Det&alhamento da Fonte de Recursos"
                optAplicacaoGrupo.Caption = "&Grupo do Detalhamento da Fonte de Recursos"
            Case enuidAplicacao.SemAplicacao
                optAplicacao.Visible = False
                optAplicacaoGrupo.Visible = False
        End Select

        ' Must run before glfUsaPCASP_AnoAnterior is read, for example by Limpa.
        funInicializa_AnoAnterior()
        DefineDataInicial()
        glfnrUltimoNivel = funRetornaUltimoNivel()
        chkSuperavitDeficitFinanceiro_Click()

    End Sub

    ''' <summary>
    ''' Only the first paint after load sees the marker, so the form is cleared once and later
    ''' repaints leave user input alone; KeyPreview is switched on at the same time.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        If Me.Tag = "#LIMPAR#" Then
            Call supLimpaForm(Me)

            Me.Tag = ""
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()

        ' Releases the unit-group helper; nothing on the form may use it after unloading.
        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' After the unit group passes validation, users without unrestricted access (9999) may keep
    ''' only their own permitted unit; any other code is rejected and focus returns to the field.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            If Not (glbPermissaoUG = 9999) Then
                If Not (Val(mskcdUG.Text) = glbPermissaoUG) Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same year rule as for the final date: the initial date must fall in the movement date's
    ''' year.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        If supValidaCampo(mskdtMesInicial) AndAlso supCampoPreenchido(mskdtMesInicial) Then

            'Validação data periodo inicial - Inicio BD-4480
            If Year(CDate(mskdtMesInicial.Text)) <> Year(glbDtMovimento) Then
                supSMsgBox("Ano Inválido!", vbInformation)
                supVoltaCampo(mskdtMesInicial)
                Exit Sub
            End If

            If Year(CDate(mskdtMesInicial.Text)) = "01/01/" & Year(DoubleToDate6(glbExercicio)) Then
                'Restringir data de encerramento inicial para dia 01/01
                supSMsgBox("Data Inicial Inválida!", vbInformation)
                supVoltaCampo(mskdtMesInicial)
            End If
            'Final BD-4480
        End If

    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        If supValidaCampo(mskNrPaginaInicial) Then
            Call supCampoPreenchido(mskNrPaginaInicial)
        End If

    End Sub
    ''' <summary>
    ''' Builds the month description of the period. A December start is described from month 1 to
    ''' 12; other starts run from the initial month to the numeric value of the field text.
    ''' </summary>
    Private Sub subAjustaDescricaoMes() 'BD-4480

        If Val(Month(mskdtMesInicial.Text)) = 12 Then
            glfDescricaoMes = funPeriodoExtenso(1, Val(Month(mskdtMesInicial.Text)), "de")
        Else
            glfDescricaoMes = funPeriodoExtenso(Val(Month(mskdtMesInicial.Text)), Val(mskdtMesInicial.Text), "de")
        End If

    End Sub

    ''' <summary>
    ''' Fixes the initial date to 1 January of the exercise and disables the field, so printed
    ''' periods always start there.
    ''' </summary>
    Private Sub DefineDataInicial()
        'Inicio BD-4480
        mskdtMesInicial.Text = "01/01/" & glbExercicio
        mskdtMesInicial.Enabled = False
        'Fim BD-4480

    End Sub

    ''' <summary>
    ''' Existence probe: SELECT TOP 1 1 returns a row only when at least one fonte de recursos group
    ''' exists. A failed query is raised through sugRepassaMensagemExcecao. Any exception passes on
    ''' its message and the function returns False.
    ''' </summary>
    Private Function funExisteGrupoFonteRecurso() As Boolean
        Dim rstTeste As VBLibrary.DAORecordset
        Dim slcSQL As String

        Try
            slcSQL = "SELECT TOP 1 1 FROM QueryGrupoFonteRecurso"            '' ## Não revisado

            If supConsultaSQL(slcSQL, CP.CP_clsMain.ODBCDB.Mvto, glbDatabaseMvtoODBC, rstTeste) = False Then _
                TratamentoExcecoes.sugRepassaMensagemExcecao(New ArgumentException("Erro ao consultar os dados."))

            Return Not rstTeste.EOF

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funExisteGrupoFonteRecurso = False
        End Try

    End Function

    ''' <summary>
    ''' Same probe for aplicação groups, used by optAplicacaoGrupo_Click to refuse the option when
    ''' the table is empty.
    ''' </summary>
    Private Function funExisteGrupoCodigoAplicacao() As Boolean
        Dim rstTeste As VBLibrary.DAORecordset
        Dim slcSQL As String

        Try
            slcSQL = "SELECT TOP 1 1 FROM GrupoCodigoAplicacao"              ' ## Não revisado

            If supConsultaSQL(slcSQL, CP.CP_clsMain.ODBCDB.Mvto, glbDatabaseMvtoODBC, rstTeste) = False Then _
                TratamentoExcecoes.sugRepassaMensagemExcecao(New ArgumentException("Erro ao consultar os dados."))

            Return Not rstTeste.EOF

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            funExisteGrupoCodigoAplicacao = False
        End Try

    End Function

    ''' <summary>
    ''' Maps the selected grouping option to a code in order of precedence: 1 fonte, 2 fonte group,
    ''' 3 aplicação, 4 aplicação group, and 0 when none is selected. It also stores the title and
    ''' totalizer texts; for codes 3 and 4 their wording depends on glbidUtilizaAplicacao. With code
    ''' 0, the previous texts are left unchanged.
    ''' </summary>
    Private Function funTipoAgrupamento() As Short
        funTipoAgrupamento = 0
        If optFonteRecurso.Value Then
            glfDescricaoTotalizador = "Total das Fontes de Recursos:"
            glfDescricaoTitulo = "Fontes de Recursos"
            funTipoAgrupamento = 1

        ElseIf optFonteRecursoGrupo.Value Then
            glfDescricaoTotalizador = "Total dos Grupos de Fontes de Recursos:"
            glfDescricaoTitulo = "Grupos de Fontes de Recursos"
            funTipoAgrupamento = 2

        ElseIf optAplicacao.Value Then
            glfDescricaoTotalizador = "Total dos Códigos de Aplicações:" 'BD-1611
            glfDescricaoTitulo = "Códigos de Aplicações"
            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                glfDescricaoTotalizador = "Total dos Detalhamentos das Fontes de Recursos:"
                glfDescricaoTitulo = "Detalhamento das Fontes de Recursos" 'BD-1668
            End If
            funTipoAgrupamento = 3

        ElseIf optAplicacaoGrupo.Value Then
            glfDescricaoTotalizador = "Total dos Grupos de Códigos de Aplicações:" 'BD-1611
            glfDescricaoTitulo = "Grupos de Códigos de Aplicações"
            If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                glfDescricaoTotalizador = "Total dos Grupos de Detalhamentos das Fontes de Recursos"
                glfDescricaoTitulo = "Grupos de Detalhamentos das Fontes de Recursos" 'BD-1668
            End If
            funTipoAgrupamento = 4
        Else
            funTipoAgrupamento = 0
        End If
    End Function

    Private Function funExisteContaReduzida() As Boolean
        ' True when at least one account in DATAVIEW_CONTA_CONTABIL has a reduced code above zero.
        funExisteContaReduzida = supExisteSQL("SELECT TOP 1 1 FROM DATAVIEW_CONTA_CONTABIL WHERE cdContaReduzida > 0", enuTabelaMovimento.Relacionamento, glbDatabaseMvtoODBC) ' ## Não revisada
    End Function

    ''' <summary>
    ''' Keeps the depth between 3 and the deepest chart level. For example, 2 is reset to 3, and 9
    ''' against a deepest level of 7 is reset to 7. An empty field is left alone.
    ''' </summary>
    Private Sub msknrNivel_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles msknrNivel.Leave

        Try
            If supValidaCampo(Me.msknrNivel) Then

                If Not supCampoPreenchido(Me.msknrNivel) Then
                    Exit Sub
                End If

                If Val(Me.msknrNivel.Text) < 3 Then
                    supSMsgBox("O relatório deve ser desdobrado até pelo menos o 3º nível.", vbExclamation)
                    Me.msknrNivel.Text = "3"
                    supVoltaCampo(Me.msknrNivel)

                ElseIf Val(Me.msknrNivel.Text) > funRetornaUltimoNivel() Then
                    supSMsgBox("O nível de desdobramento informado é maior que o último nível da máscara da conta contábil.", vbExclamation)
                    Me.msknrNivel.Text = funRetornaUltimoNivel()
                    supVoltaCampo(Me.msknrNivel)
                End If
            End If

            Exit Sub
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The spin never goes below level 3.
    ''' </summary>
    Private Sub spnNrNivel_DownClick() Handles spnNrNivel.DownClick

        If Val(Me.msknrNivel.Text) > 3 Then
            Me.msknrNivel.Text = Val(Me.msknrNivel.Text) - 1
        End If

    End Sub

    ''' <summary>
    ''' Raises the depth only while it is below both the cached and the current deepest level. If
    ''' the current level is lower than the cached one and has already been reached, the user is
    ''' told the limit and the field is set to it. For example, cached 7, current 5 and field 5 give
    ''' the message and a value of 5.
    ''' </summary>
    Private Sub spnNrNivel_UpClick() Handles spnNrNivel.UpClick

        If Val(Me.msknrNivel.Text) < glfnrUltimoNivel AndAlso Val(Me.msknrNivel.Text) < funRetornaUltimoNivel() Then
            Me.msknrNivel.Text = Val(Me.msknrNivel.Text) + 1
        End If

        If Val(Me.msknrNivel.Text) < glfnrUltimoNivel AndAlso Val(Me.msknrNivel.Text) >= funRetornaUltimoNivel() Then
            supSMsgBox("Permitido desdobrar até o " & funRetornaUltimoNivel() & "º nível contábil, obedecendo o nível da conta reduzida.", vbInformation)
            Me.msknrNivel.Text = funRetornaUltimoNivel()
        End If
    End Sub

    ''' <summary>
    ''' With desdobramento on, the depth and spin become editable and zero-balance accounts can be
    ''' chosen, starting unchecked. With it off, the depth returns to 3 and these controls are
    ''' disabled.
    ''' </summary>
    Private Sub chkUtilizaDesdobramento_Click() Handles chkUtilizaDesdobramento.Click

        Try
            If chkUtilizaDesdobramento.Value = vbChecked Then
                Me.msknrNivel.Enabled = True
                Me.spnNrNivel.Enabled = True
                chkContasSemSaldo.Enabled = True
                chkContasSemSaldo.Value = vbUnchecked
            Else
                Me.msknrNivel.Text = "3"
                Me.msknrNivel.Enabled = False
                Me.spnNrNivel.Enabled = False
                chkContasSemSaldo.Enabled = False
            End If

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the flag to True only when the previous exercise appears in DIRETORIOBASES and its
    ''' database can be reached. If it is registered but unreachable, a message is shown and the
    ''' flag becomes False. If it is not registered, the flag is left untouched.
    ''' </summary>
    Private Sub funInicializa_AnoAnterior()
        ' Verifica se existe próxima base para abrir
        If supExisteSQL("SELECT dtExercicio FROM DIRETORIOBASES" & _
                             " WHERE DTEXERCICIO = " & (glbExercicio - 1), 0, glbDataBasePAODBC) = True Then

            If fugExisteBancoDadosExercicioInformado(glbExercicio - 1) = False Then
                supSMsgBox("Não foi possível efetuar a conexão com as bases do exercício de " & (glbExercicio - 1) & ".", vbExclamation)

                glfUsaPCASP_AnoAnterior = False
                Exit Sub
            End If

            glfUsaPCASP_AnoAnterior = True

        End If

    End Sub


End Class
