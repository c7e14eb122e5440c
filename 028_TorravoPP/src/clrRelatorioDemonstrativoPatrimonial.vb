' Drives a form that prints a patrimonial statement to a spreadsheet report for one management
' unit over a date range that stays inside one year. Field handlers check the dates and the unit
' as focus leaves them. The three option buttons choose whether report rows are accounting
' accounts, classifications or locations. Printing loads the statement rows into
' glfMtzDemonstrativo and then takes one of two paths: it builds a summary sheet with fixed
' columns, or it hands off to subImprimeDetalhamento. That routine splits entries and exits by
' type and can compare each row with balances read from a separate accounting database. Both
' layouts share the class-level totals and loop counter, which are reset at the start of every
' print. The temporary table named in glfNmTabelaTMP is dropped after printing, when the form is
' cleared and when it unloads.
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

''' <summary>
''' Controller behind the statement form. It inherits SUControlador and works on the form handed to
''' its constructor, through the public control fields declared below.
''' </summary>
Public Class clrRelatorioDemonstrativoPatrimonial
    Inherits SUControlador

    Private Const XL_THICK As Integer = 4

    ''' <summary>
    ''' Set to True in Form_Load and cleared by the first Form_Paint, so the clearing block in
    ''' Form_Paint runs once after each load and not on later repaints.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean

    ''' <summary>
    ''' Index into glfMtzDemonstrativo. It is kept at class level and used as the For variable by
    ''' both print loops. After a print it holds the index where the last loop stopped: one past
    ''' UBound when the loop completes, or the cancelled row when glbRelatorioCancelado ends it.
    ''' </summary>
    Private glfContador As Integer
    ''' <summary>
    ''' Set from optListar2 at each print, before either layout runs. When True, the transfer
    ''' columns, their titles and their sums use location entries and exits. When False, both the
    ''' account and classification options show classification transfers.
    ''' </summary>
    Private EhLocalizacao As Boolean
    ''' <summary>
    ''' Grand totals for both layouts. Each print resets them, and only rows whose InNatureza is "A"
    ''' add to them. The add happens before the no-movement filter decides whether to hide the row,
    ''' so hidden rows are still counted.
    ''' </summary>
    Private glfTotalVlSaldoAnterior As Decimal
    Private glfTotalVlIngresso As Decimal
    Private glfTotalVlAvaliacao As Decimal
    Private glfTotalVlDepreciacao As Decimal
    Private glfTotalVlBaixa As Decimal
    Private glfTotalVlSaidaClassificacao As Decimal
    Private glfTotalVlEntradaClassificacao As Decimal
    Private glfTotalVlSaidaLocalizacao As Decimal
    Private glfTotalVlEntradaLocalizacao As Decimal
    Private glfTotalVlProcessoAquisicao As Decimal
    Private glfTotalVlSaldoAtual As Decimal
    ''' <summary>
    ''' Used only by the detailed sheet, where valuation has separate entry and exit values
    ''' (vlAvaliacaoEntrada and vlAvaliacaoSaida). The summary sheet reads the single VlAvaliacao
    ''' field instead.
    ''' </summary>
    Private glfTotalVlAvaliacaoSaida As Decimal

    ''' <summary>
    ''' Controls of the bound form. WithEvents lets the Handles clauses below attach the click
    ''' handlers of the two checkboxes. The other handler methods in this class carry no Handles
    ''' clause.
    ''' </summary>
    Public WithEvents chkContaSemMovto As SUControls.ISUCheckBox
    Public WithEvents chkDetalhamento As SUControls.ISUCheckBox
    Public WithEvents mskDtFim As SUControls.ISUMask
    Public WithEvents mskDtInicio As SUControls.ISUMask
    Public WithEvents mskUnidadeGestora As SUControls.ISUMask
    Public WithEvents optListar0 As SUControls.ISUOptionButton
    Public WithEvents optListar1 As SUControls.ISUOptionButton
    Public WithEvents optListar2 As SUControls.ISUOptionButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Lets a caller show the detailed option even when the UF is not PR. In this class it is read
    ''' only through ExibeDetalhamentoIngressoBaixas, which Form_Load calls, so it has to be set
    ''' before the form loads.
    ''' </summary>
    Public Property ExibirDetalhamentoIngressoBaixas As Boolean = False

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Shows its warning only when the box is cleared. Hiding rows without movement does not change
    ''' the statement total: both print loops add a row to the totals first and only then test
    ''' whether to skip it.
    ''' </summary>
    Sub chkContaSemMovto_Click() Handles chkContaSemMovto.Click

        If chkContaSemMovto.Value = 0 Then
            supSMsgBox("Desmarcar esta opção, faz com que o sistema não apresente as contas contábeis sem movimento no período selecionado, porém o valor total do demonstrativo considerará os saldos de todas as contas contábeis (inclusive as contas contábeis sem movimento no período).", vbInformation)
        End If

    End Sub

    ''' <summary>
    ''' Runs only the shared field validation. The checkbox value itself is read later, inside the
    ''' print loops.
    ''' </summary>
    Sub chkContaSemMovto_Leave()

        supValidaCampo(chkContaSemMovto)

    End Sub

    ''' <summary>
    ''' Ticking detail forces rows without movement to be listed and locks the box, because the
    ''' detailed sheet is meant to list every row. Unticking detail only unlocks the box. It stays
    ''' ticked, so the user must clear it again to hide those rows.
    ''' </summary>
    Sub chkDetalhamento_Click() Handles chkDetalhamento.Click

        If chkDetalhamento.Value = 1 Then
            If chkContaSemMovto.Value = 0 Then
                chkContaSemMovto.Value = 1
            End If

            If chkContaSemMovto.Enabled = True Then
                chkContaSemMovto.Enabled = False
            End If
        Else
            If chkContaSemMovto.Enabled = False Then
                chkContaSemMovto.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps in order: set up the form, centre it, arm glfInPrimeiraVez for the first paint, hide
    ''' the detail option where it is not allowed, and start with rows without movement listed. Any
    ''' exception is shown as a translated critical message.
    ''' </summary>
    Sub Form_Load()

        Try

            'Inicializações do Módulo de Excel
            subInicializaForm(Form)

            Call supCentralizaForm(Form)

            glfInPrimeiraVez = True

            ' When the detail box is hidden the user cannot tick it. The print routine then always
            ' takes the summary path, unless something else sets the box.
            If Not ExibeDetalhamentoIngressoBaixas() Then
                chkDetalhamento.Visible = False
            End If

            chkContaSemMovto.Value = 1

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' True when the entity's UF is PR or when ExibirDetalhamentoIngressoBaixas was set. For
    ''' example, any other UF with the property left False gives False, and Form_Load hides the
    ''' detail checkbox.
    ''' </summary>
    Function ExibeDetalhamentoIngressoBaixas() As Boolean

        ExibeDetalhamentoIngressoBaixas = (glbPrefeitura.UF = enuUF.PR) OrElse ExibirDetalhamentoIngressoBaixas

    End Function

    ''' <summary>
    ''' Opens the calendar form next to the end-date field and copies back its choice. The
    ''' calendar's position is taken from the calling form's left edge and the field's top, left and
    ''' width.
    ''' </summary>
    Sub mskDtFim_ButtonClick()

        Dim objFormSource As SUForm
        Dim objUCSource As SUMask
        Dim objForm As New frmCalendario

        Try

            objFormSource = TryCast(Form, SUForm)

            objUCSource = TryCast(mskDtFim, SUMask)

            ' Position data is copied only when Form is an SUForm. Otherwise the calendar keeps
            ' its own placement.
            If objFormSource IsNot Nothing Then
                objForm.LeftFormularioOrigem = objFormSource.Left
                objForm.TopCampoOrigem = objUCSource.Top
                objForm.LeftCampoOrigem = objUCSource.Left
                objForm.WidthCampoOrigem = objUCSource.Width
            End If

            ' The calendar always opens on today's date, whatever the field currently holds.
            objForm.Controlador.DtReferencia = Today

            ' A first argument of 1 shows the calendar modally, so the DtRetorno check below runs
            ' only after the calendar closes.
            Call objForm.Show(1, Nothing)

            ' The field is overwritten only when DtRetorno holds text. Otherwise the end date
            ' keeps its previous value.
            If objForm.Controlador.DtRetorno <> "" Then

                mskDtFim.Text = objForm.Controlador.DtRetorno

            End If

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: generic validation, field filled, valid date, then cross-checks
    ''' against the start date, then against today. If the field is empty or not a date, the handler
    ''' just exits without pulling focus back, unlike the start-date handler. The print routine
    ''' still refuses to run without it.
    ''' </summary>
    Sub mskDtFim_Leave()


        Try

            If Not supValidaCampo(mskDtFim) Then
                Exit Sub
            End If


            If Not supCampoPreenchido(mskDtFim) Then
                Exit Sub
            End If

            If Not supValidaData(mskDtFim) Then
                Exit Sub
            End If

            ' The cross-checks run only once a start date exists. An end before the start fails
            ' the first test. A range that starts in one year and ends in the next fails the
            ' second. The report later resolves the account mask and the accounting database from
            ' the start year alone, so the end date must fall in that same year.
            If Trim(mskDtInicio.Text) <> "" Then

                If DateValue(mskDtFim.FormattedText) < DateValue(mskDtInicio.FormattedText) Then
                    Call supSMsgBox("Data final menor que a data inicial!", vbExclamation)
                    Call supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                If Year(CDate(mskDtInicio.Text)) <> Year(CDate(mskDtFim.Text)) Then
                    Call supSMsgBox("Ano do período inicial diferente do ano do período final!", vbExclamation)
                    Call supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

            End If

            ' A future end date is rejected and focus returns to the field. Together with the
            ' checks above, a valid pair never ends after today.
            If CDate(mskDtFim.Text) > Today Then
                Call supSMsgBox("A data final não pode ser maior que a data atual do sistema!", vbExclamation)
                Call supVoltaCampo(mskDtFim)
            End If

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Same calendar flow as mskDtFim_ButtonClick, but positioned next to the start-date field and
    ''' writing back into it.
    ''' </summary>
    Sub mskDtInicio_ButtonClick()

        Dim objFormSource As SUForm
        Dim objUCSource As SUMask
        Dim objForm As New frmCalendario

        Try

            objFormSource = TryCast(Form, SUForm)

            objUCSource = TryCast(mskDtInicio, SUMask)

            If objFormSource IsNot Nothing Then
                objForm.LeftFormularioOrigem = objFormSource.Left
                objForm.TopCampoOrigem = objUCSource.Top
                objForm.LeftCampoOrigem = objUCSource.Left
                objForm.WidthCampoOrigem = objUCSource.Width
            End If

            objForm.Controlador.DtReferencia = Today

            Call objForm.Show(1, Nothing)

            If objForm.Controlador.DtRetorno <> "" Then

                mskDtInicio.Text = objForm.Controlador.DtRetorno

            End If

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the end-date handler, a start date that is empty or not a valid date sends focus back
    ''' to the field. The unit lookup and unit validation both pass this date along, so they need
    ''' it.
    ''' </summary>
    Sub mskDtInicio_Leave()

        Try

            If Not supValidaCampo(mskDtInicio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtInicio) Then
                Call supVoltaCampo(mskDtInicio)
                Exit Sub
            End If

            If Not supValidaData(mskDtInicio) Then
                Call supVoltaCampo(mskDtInicio)
                Exit Sub
            End If

            ' Cross-checks against the end date only when one was typed, so the two dates can be
            ' entered in either order. The rules match mskDtFim_Leave (end not before start, same
            ' year), but here focus returns to the start field.
            If Trim(mskDtFim.Text) <> "" Then

                If DateValue(mskDtFim.FormattedText) < DateValue(mskDtInicio.FormattedText) Then
                    Call supSMsgBox("Data final menor que a data inicial!", vbExclamation)
                    Call supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If

                If Year(CDate(mskDtInicio.Text)) <> Year(CDate(mskDtFim.Text)) Then
                    Call supSMsgBox("Ano do período inicial diferente do ano do período final!", vbExclamation)
                    Call supVoltaCampo(mskDtInicio)
                    Exit Sub
                End If

            End If

            ' Rejects a start date after today. With the end-date rules this keeps the whole
            ' period at or before today.
            If CDate(mskDtInicio.Text) > Today Then
                Call supSMsgBox("A data inicial não pode ser maior que a data atual do sistema!", vbExclamation)
                Call supVoltaCampo(mskDtInicio)
            End If
        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Its body runs only on the first paint after Form_Load. It resets glfNmTabelaTMP to an empty
    ''' name and clears the form's controls through supLimpaForm. Later repaints do nothing.
    ''' </summary>
    Sub Form_Paint()

        If glfInPrimeiraVez Then

            glfInPrimeiraVez = False

            'Limpando objetos específicos
            glfNmTabelaTMP = ""

            'Limpando os objetos do form
            Call supLimpaForm(Form)
        End If
    End Sub

    ''' <summary>
    ''' Drops the temporary table if its name is set. Errors go to supTrataErro instead of a message
    ''' box. Cancel is never assigned here, so the handler does not block the form from closing.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        Try

            If glfNmTabelaTMP <> "" Then
                Call subEliminaTabelaTmp(glfNmTabelaTMP)
            End If

        Catch Ex As System.Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The unit lookup takes the start date, so it will not open until that date is filled and
    ''' focus is sent back to it. When the lookup leaves a code in glbItemSelect, that code goes
    ''' into the field. A TAB keystroke is then sent so mskUnidadeGestora_Leave validates the code
    ''' as if it had been typed.
    ''' </summary>
    Sub mskUnidadeGestora_ButtonClick()

        Try

            If Not supCampoPreenchido(mskDtInicio) Then
                supVoltaCampo(mskDtInicio)
                Exit Sub
            End If

            Call funConsultaUnidadeGestora(True, True, mskDtInicio.Text)

            If glbItemSelect <> "" Then
                mskUnidadeGestora.Text = glbItemSelect

                'Simulando um TAB para rodar o SaidaCampo
                Call SendKeys("{TAB}", False)
            End If

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' After the shared validation, funTrataSaidaCampoUG checks the unit code against the start
    ''' date. A False result sends focus back to the unit field.
    ''' </summary>
    Sub mskUnidadeGestora_Leave()

        Try

            If Not supValidaCampo(mskUnidadeGestora) Then
                Exit Sub
            End If

            If Not funTrataSaidaCampoUG(mskUnidadeGestora, True, mskDtInicio.Text) Then
                Call supVoltaCampo(mskUnidadeGestora)
            End If

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Each option only rewords the no-movement checkbox to match the chosen row kind: accounts,
    ''' classifications or locations. The ampersand marks an access key and is added only in the
    ''' desktop environment.
    ''' </summary>
    Sub optListar0_Click()

        If supAmbienteDesktop Then
            chkContaSemMovto.Text = "List&ar as contas contábeis sem movimento."
        Else
            chkContaSemMovto.Text = "Listar as contas contábeis sem movimento."
        End If

    End Sub

    Sub optListar1_Click()

        If supAmbienteDesktop Then
            chkContaSemMovto.Text = "List&ar as classificações sem movimento."
        Else
            chkContaSemMovto.Text = "Listar as classificações sem movimento."
        End If

    End Sub

    Sub optListar2_Click()

        If supAmbienteDesktop Then
            chkContaSemMovto.Text = "List&ar as localizações sem movimento."
        Else
            chkContaSemMovto.Text = "Listar as localizações sem movimento."
        End If

    End Sub

    ''' <summary>
    ''' Like the other two option handlers, this runs only the shared validation. The chosen option
    ''' is read when printing.
    ''' </summary>
    Sub optListar0_Leave()

        Call supValidaCampo(optListar0)

    End Sub

    Sub optListar1_Leave()

        Call supValidaCampo(optListar1)

    End Sub

    Sub optListar2_Leave()

        Call supValidaCampo(optListar2)

    End Sub

    ''' <summary>
    ''' Print entry point. It requires both dates and the unit, sets EhLocalizacao and the account
    ''' mask, and loads the statement rows. When detail is ticked it delegates to
    ''' subImprimeDetalhamento; otherwise it builds the summary sheet here. The inner Finally drops
    ''' the temp table and restores the mouse pointer on every exit, including each early Exit Sub.
    ''' The outer Catch sends any exception to ExibeException.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        Dim strMsg As String
        Dim strImprimeContabil As String
        Dim strProximaDivisao As String
        Dim rs As DAORecordset

        'PONTEIRO DAS COLUNAS
        Const posColunaConta As Short = 1
        Const posColunaVigencia As Short = 2
        Const posColunaTipo As Short = 2
        Const posColunaVlSaldoAnterior As Short = 3
        Const posColunaVlProcessoAquisicao As Short = 4
        Const posColunaVlIngresso As Short = 4
        Const posColunaVlAvaliacao As Short = 5
        Const posColunaVlDepreciacao As Short = 6
        Const posColunaVlBaixa As Short = 7
        Const posColunaVlEntrada As Short = 8
        Const posColunaVlSaida As Short = 9
        Const posColunaVlSaldoAtual As Short = 10

        Try
            Try

                ' The unit is checked with funCampoUGPreenchido, unlike the dates. A missing field
                ' ends the print before the pointer changes, and the Finally still runs.
                If Not supCampoPreenchido(mskDtInicio) Then
                    Exit Sub
                End If

                If Not supCampoPreenchido(mskDtFim) Then
                    Exit Sub
                End If

                If Not funCampoUGPreenchido(mskUnidadeGestora) Then
                    Exit Sub
                End If

                'Alterando o MousePointer para Hourglass
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Only the location option switches the transfer columns to location values.
                ' Accounts and classifications both show classification transfers.
                If optListar2.Value = True Then
                    EhLocalizacao = True
                Else
                    EhLocalizacao = False
                End If

                ' The account mask is resolved from the start year. The date handlers have already
                ' kept the end date in that same year.
                glfMascara = FunRetornaMascaraContaContabil(Year(CDate(mskDtInicio.FormattedText)))

                'Rodando o relatório
                Call TrataBoolEx(FunPesquisaDadosDemonstrativoPatrimonial(mskUnidadeGestora.Text, CDate(mskDtInicio.FormattedText), CDate(mskDtFim.FormattedText), _
                                                         optListar0.Value, optListar1.Value, optListar2.Value, chkDetalhamento.Value = 1, False, False, True, False))

                ' The search call just above receives the unit, both dates, the three options,
                ' whether detail is ticked and four fixed flags. Both layouts then read its rows
                ' from glfMtzDemonstrativo, starting at index 1.
                glfInPrimeiraImpressao = True

                'Zerando os Totalizadores
                glfTotalVlSaldoAnterior = 0
                glfTotalVlIngresso = 0
                glfTotalVlAvaliacao = 0
                glfTotalVlDepreciacao = 0
                glfTotalVlBaixa = 0
                glfTotalVlSaldoAtual = 0
                glfTotalVlEntradaClassificacao = 0
                glfTotalVlSaidaClassificacao = 0
                glfTotalVlEntradaLocalizacao = 0
                glfTotalVlSaidaLocalizacao = 0
                glfTotalVlProcessoAquisicao = 0


                'Imprimir os saldos contábeis somente se o parâmetro IMPRIMECONTABIL for -1
                strImprimeContabil = ""
                ' strMsg first carries the accounting database name for the detail path. The
                ' summary path later clears it and reuses it for the report's header and footer
                ' text.
                strMsg = ""
                ' Detail path. It decides whether the accounting comparison columns are wanted and
                ' which database holds them, prints through subImprimeDetalhamento and leaves.
                ' None of the summary layout below runs in this case.
                If chkDetalhamento.Value = 1 Then

                    ' When IMPRIMECONTABIL reads back empty it is stored as "-1", so the
                    ' comparison starts switched on. Any stored value other than "-1" turns the
                    ' comparison off without touching the database name.
                    strImprimeContabil = funLeParametro("IMPRIMECONTABIL")
                    If strImprimeContabil = "" Then
                        Call funGravaParametro("IMPRIMECONTABIL", "-1")
                        strImprimeContabil = "-1"
                    End If

                    If strImprimeContabil = "-1" Then

                        ' The integration row for the start year decides where the database name
                        ' comes from. When that year is integrated, the name is derived from its
                        ' NmDataBaseCP. Otherwise it comes from a saved BANCOCPE parameter or,
                        ' failing that, from a prompt.
                        If glbMtzIntegracaoPPCP(funRetornaLinhaMtzPPCPPorAno(Val(Year(CDate(mskDtInicio.FormattedText))))).InIntegrado Then

                            strProximaDivisao = glbMtzIntegracaoPPCP(funRetornaLinhaMtzPPCPPorAno(Val(Year(CDate(mskDtInicio.FormattedText))))).NmDataBaseCP

                            ' Keeps the name up to and including the underscore of "_CPC"; the
                            ' next line appends "CPE" and the year. For example, "XYZ_CPC" with
                            ' start year Y gives "XYZ_CPE" followed by Y. If "_CPC" is absent,
                            ' InStr returns 0 and Left keeps nothing, so the result is just "CPE"
                            ' and the year.
                            strMsg = Left(strProximaDivisao, InStr(strProximaDivisao, "_CPC", CompareMethod.Binary))

                            ' Str puts a leading space before a positive number, and Trim removes
                            ' it, so the suffix is the bare year digits.
                            strMsg = strMsg & "CPE" & Trim(Str(Year(CDate(mskDtInicio.FormattedText))))

                        Else

                            ' The saved name is keyed by year, so each year can point to its own
                            ' database. The save further down concatenates the year directly,
                            ' which adds no space either, so both lines use the same parameter
                            ' key.
                            strMsg = funLeParametro("BANCOCPE" & Trim(Str(Year(CDate(mskDtInicio.FormattedText)))))
                            If strMsg = "" Then
                                strMsg = VB6Methods.InputBox6("Informe o Banco de dados do GARMETIX CP (CPE " & Trim(Str(Year(CDate(mskDtInicio.FormattedText)))) & "): ", "Conexão", "", -1, -1)
                            End If

                            ' If the name is still empty after the parameter and the prompt, a
                            ' message is shown and strImprimeContabil becomes "0". That turns the
                            ' comparison off, but the detailed sheet still prints. A typed name is
                            ' saved so later prints skip the prompt.
                            If strMsg = "" Then
                                Call supSMsgBox("Banco de Dados não informado.", vbExclamation)
                                strImprimeContabil = "0"
                            Else
                                Call funGravaParametro("BANCOCPE" & Year(CDate(mskDtInicio.FormattedText)), strMsg)
                            End If

                        End If

                    End If

                    ' The Boolean passed in is computed at the call, so the callee's changes to
                    ' its ByRef parameter do not come back here. Exit Sub inside the Try still
                    ' runs the Finally, which drops the temp table and restores the pointer.
                    Call subImprimeDetalhamento(strImprimeContabil = "-1", strMsg)
                    Exit Sub
                End If

                Dim strSql As String
                Dim strNmFantasia As String

                ' Reads the 'Entidade' general parameter into strNmFantasia before the summary
                ' layout starts.
                strSql = " SELECT dsValor " & _
            " FROM PARAMETROSGERAIS where dsChave = 'Entidade' "

                Dim strTamanhoFonte As String
                Dim strTamanhoSeparador As String
                Dim strTamanhoLinha As String
                Dim strAlturaLinha As String

                strMsg = ""
                strTamanhoFonte = ""
                strTamanhoSeparador = ""
                strTamanhoLinha = ""
                strAlturaLinha = ""


                Call clsSQL.Consulta(strSql, rs, 0)

                strNmFantasia = rs("DsValor").Value

                'Zerando os Totalizadores
                glfTotalVlSaldoAnterior = 0
                glfTotalVlIngresso = 0
                glfTotalVlAvaliacao = 0
                glfTotalVlDepreciacao = 0
                glfTotalVlBaixa = 0
                glfTotalVlSaldoAtual = 0

                ' intIn adds the PR-only column for assets in acquisition or construction. It
                ' shifts Ingresso and every later column right by one.
                Dim intIn As Short

                'Definições iniciais
                If glbUF.Value = "PR" Then
                    intIn = 1
                Else
                    intIn = 0
                End If

                ' intInRaspagem is 1 for the classification option. It makes room for Vigência at
                ' column 2 and shifts Tipo and everything after it right by one.
                Dim intInRaspagem As Short

                If optListar1.Value = True Then
                    intInRaspagem = 1
                Else
                    intInRaspagem = 0
                End If

                'Tamanho da Fonte do Excel
                strTamanhoFonte = "6"
                'Tamanho do Separador do Excel
                strTamanhoSeparador = "0"
                'Tamanho da Linha do Excel
                strTamanhoLinha = "3"
                ' These size strings are converted where used. Column widths get the separator "0"
                ' added, row heights become 12 + 3 = 15, and Val turns "0.5" into the amount added
                ' to the left margin.
                strAlturaLinha = "0.5" 'Altura da Linha

                '*** INICIALIZAÇÃO DO RELATÓRIO ***
                strMsg = "<ME:00,50><MD:00,50><MS:01,50><MI:01,00><CS:00,00><CI:00,00>"
                ' Header and footer go to the report as tagged text. The left header holds the
                ' client name, the report title and the period, each ending with Chr(13). The
                ' footer keeps the page, date and time markers as literal placeholders rather than
                ' values.
                strMsg = strMsg & "<CABECALHOESQUERDO=&" & strTamanhoFonte & _
                  glbNomeCliente & Chr(13)
                strMsg = strMsg & "Relatório Demonstrativo Patrimonial" & Chr(13)
                strMsg = strMsg & "Período: " & mskDtInicio.Text & " a " & mskDtFim.Text & Chr(13) & ">"

                strMsg = strMsg & "<RODAPEESQUERDO=&" & _
                  strTamanhoFonte & "Página: <@PaginaAtual@> de <@PaginaFinal@> - " & _
                  "Data/Hora Impressão: <@Data@> <@Hora@>>"

                ' Every later supXLS call writes into the report opened here, and
                ' supXLSFinalizaRelatorio finishes it at the end of the layout.
                Call TrataBoolEx(supXLSInicializaRelatorio(700, strMsg, False) <> 0)

                'Ajustando as margens
                Call supXLSAjustaPagina(glbnrMargemEsquerda + Val(strAlturaLinha), glbnrMargemDireita, _
                    glbnrMargemSuperior, glbnrMargemInferior, _
                    glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
                    2, 0)

                ' Top and bottom borders frame header rows 1 and 2 from the first column through
                ' Saldo Atualizado. The last column's number already includes both offsets.
                Call supXLSPoeBordas(1, posColunaConta, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaCima, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(1, posColunaConta, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaBaixo, xlBordaExternaEstiloContinuo, 0, 0, 0, 0, 0, 0)

                ' Each header column follows the same pattern: set its width, merge rows 1 and 2
                ' so one title spans both, draw a left border, then print the bold title in row 1.
                ' The first column is the widest, 29, because it holds code and description
                ' together.
                Call supXLSAjustaColuna(posColunaConta, 29 + CDbl(strTamanhoSeparador))

                Call supXLSAgrupaCelulas(1, posColunaConta, 2, posColunaConta, 0, True)

                Call supXLSPoeBordas(1, posColunaConta, 2, posColunaConta, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

                ' The first column's title names the row kind chosen by the options.
                If optListar0.Value = True Then
                    Call supXLSImprimeCelula("Conta Contábil", 1, posColunaConta, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                ElseIf optListar1.Value = True Then
                    Call supXLSImprimeCelula("Classificação", 1, posColunaConta, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                Else
                    Call supXLSImprimeCelula("Localização", 1, posColunaConta, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                End If

                ' Vigência exists only for classifications. It sits at column 2, the slot Tipo
                ' gives up when intInRaspagem moves Tipo to 3.
                If optListar1.Value = True Then
                    Call supXLSAjustaColuna(posColunaVigencia, 5 + CDbl(strTamanhoSeparador))

                    Call supXLSAgrupaCelulas(1, posColunaVigencia, 2, posColunaVigencia, 0, True)

                    Call supXLSPoeBordas(1, posColunaVigencia, 2, posColunaVigencia, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                    Call supXLSImprimeCelula("Vigência", 1, posColunaVigencia, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                End If

                Call supXLSAjustaColuna(posColunaTipo + intInRaspagem, 4 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaTipo + intInRaspagem, 2, posColunaTipo + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaTipo + intInRaspagem, 2, posColunaTipo + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Tipo", 1, posColunaTipo + intInRaspagem, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlSaldoAnterior + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlSaldoAnterior + intInRaspagem, 2, posColunaVlSaldoAnterior + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlSaldoAnterior + intInRaspagem, 2, posColunaVlSaldoAnterior + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saldo Anterior", 1, posColunaVlSaldoAnterior + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                ' The PR-only column is not merged. Its title is split across rows 1 and 2, and
                ' its asterisk refers to the footnote printed under the totals.
                If intIn = 1 Then

                    Call supXLSAjustaColuna(posColunaVlProcessoAquisicao + intInRaspagem, 11 + CDbl(strTamanhoSeparador))

                    Call supXLSPoeBordas(1, posColunaVlProcessoAquisicao + intInRaspagem, 1, posColunaVlProcessoAquisicao + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

                    Call supXLSImprimeCelula("Em Processo de ", 1, posColunaVlProcessoAquisicao + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                    Call supXLSPoeBordas(2, posColunaVlProcessoAquisicao + intInRaspagem, 2, posColunaVlProcessoAquisicao + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                    Call supXLSImprimeCelula("Aquisição/Construção*", 2, posColunaVlProcessoAquisicao + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                End If

                Call supXLSAjustaColuna(posColunaVlIngresso + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlIngresso + intIn + intInRaspagem, 2, posColunaVlIngresso + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlIngresso + intIn + intInRaspagem, 2, posColunaVlIngresso + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Ingresso", 1, posColunaVlIngresso + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlAvaliacao + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlAvaliacao + intIn + intInRaspagem, 2, posColunaVlAvaliacao + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlAvaliacao + intIn + intInRaspagem, 2, posColunaVlAvaliacao + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Avaliação", 1, posColunaVlAvaliacao + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlDepreciacao + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlDepreciacao + intIn + intInRaspagem, 2, posColunaVlDepreciacao + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlDepreciacao + intIn + intInRaspagem, 2, posColunaVlDepreciacao + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Depreciação", 1, posColunaVlDepreciacao + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlBaixa + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlBaixa + intIn + intInRaspagem, 2, posColunaVlBaixa + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlBaixa + intIn + intInRaspagem, 2, posColunaVlBaixa + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Baixa", 1, posColunaVlBaixa + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                ' The two transfer columns share one merged title in row 1, with Entrada and Saída
                ' labels below in row 2. The title names location or classification transfers
                ' according to EhLocalizacao.
                Call supXLSAjustaColuna(posColunaVlEntrada + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAjustaColuna(posColunaVlSaida + intIn + intInRaspagem, 10 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlEntrada + intIn + intInRaspagem, 1, posColunaVlSaida + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlEntrada + intIn + intInRaspagem, 1, posColunaVlSaida + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSPoeBordas(1, posColunaVlEntrada + intIn + intInRaspagem, 1, posColunaVlSaida + intIn + intInRaspagem, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSPoeBordas(1, posColunaVlEntrada + intIn + intInRaspagem, 1, posColunaVlSaida + intIn + intInRaspagem, xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                If EhLocalizacao Then
                    Call supXLSImprimeCelula("Transferência de Localização", 1, posColunaVlEntrada + intIn + intInRaspagem, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                Else
                    Call supXLSImprimeCelula("Alteração de Classificação", 1, posColunaVlEntrada + intIn + intInRaspagem, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
                End If

                Call supXLSPoeBordas(2, posColunaVlEntrada + intIn + intInRaspagem, 2, posColunaVlSaida + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Entrada", 2, posColunaVlEntrada + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSPoeBordas(2, posColunaVlSaida + intIn + intInRaspagem, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saída", 2, posColunaVlSaida + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlSaldoAtual + intIn + intInRaspagem, 12 + CDbl(strTamanhoSeparador))
                Call supXLSAgrupaCelulas(1, posColunaVlSaldoAtual + intIn + intInRaspagem, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, 0, True)
                Call supXLSPoeBordas(1, posColunaVlSaldoAtual + intIn + intInRaspagem, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSPoeBordas(1, posColunaVlSaldoAtual + intIn + intInRaspagem, 2, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saldo Atualizado", 1, posColunaVlSaldoAtual + intIn + intInRaspagem, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                'Contador de Linhas.
                Dim LinhaGeral As Short

                Dim intDentro As enuIndiceCores

                ' LinhaGeral holds the last row written. It starts at 2, the second header row,
                ' and is incremented before each data row, so the first data row is 3.
                LinhaGeral = 2

                ' Rows are visited from 1 to UBound. A cancel request stops the loop, but the
                ' totals row and the report finishing below still run, so the sheet comes out with
                ' the rows printed so far.
                For glfContador = 1 To UBound(glfMtzDemonstrativo)

                    If glbRelatorioCancelado Then
                        Exit For
                    End If

                    ' With the account option, rows without a classification link are skipped
                    ' before any totalling. They appear in neither the rows nor the totals.
                    If optListar0.Value = True Then
                        If glfMtzDemonstrativo(glfContador).InPossuiVinculoClassificacao = False Then
                            GoTo ProximoDemonstrativo
                        End If
                    End If

                    ' Only rows of nature "A" add to the grand totals. Rows of any other nature
                    ' are printed but never summed.
                    If glfMtzDemonstrativo(glfContador).InNatureza = "A" Then

                        glfTotalVlSaldoAnterior = CDec(glfTotalVlSaldoAnterior + glfMtzDemonstrativo(glfContador).VlSaldoAnterior)
                        glfTotalVlIngresso = CDec(glfTotalVlIngresso + glfMtzDemonstrativo(glfContador).VlIngresso)
                        glfTotalVlAvaliacao = CDec(glfTotalVlAvaliacao + glfMtzDemonstrativo(glfContador).VlAvaliacao)
                        glfTotalVlDepreciacao = CDec(glfTotalVlDepreciacao + glfMtzDemonstrativo(glfContador).VlDepreciacao)
                        glfTotalVlBaixa = CDec(glfTotalVlBaixa + glfMtzDemonstrativo(glfContador).VlBaixa)
                        glfTotalVlEntradaClassificacao = CDec(glfTotalVlEntradaClassificacao + glfMtzDemonstrativo(glfContador).VlEntradaClassificacao)
                        glfTotalVlSaidaClassificacao = CDec(glfTotalVlSaidaClassificacao + glfMtzDemonstrativo(glfContador).VlSaidaClassificacao)
                        glfTotalVlEntradaLocalizacao = CDec(glfTotalVlEntradaLocalizacao + glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao)
                        glfTotalVlSaidaLocalizacao = CDec(glfTotalVlSaidaLocalizacao + glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao)
                        glfTotalVlProcessoAquisicao = CDec(glfTotalVlProcessoAquisicao + glfMtzDemonstrativo(glfContador).VlProcessoAquisicao)
                        glfTotalVlSaldoAtual = CDec(glfTotalVlSaldoAtual + glfMtzDemonstrativo(glfContador).VlSaldoAtual)
                    End If

                    ' Hiding rows without movement happens after the totals were updated, so the
                    ' totals still include those rows, as the checkbox warning says. A row is
                    ' hidden only when all nine movement values are zero; its opening and current
                    ' balances are not looked at. For example, a row with Saldo Anterior 500 and
                    ' no movement is hidden.
                    If chkContaSemMovto.Value = 0 Then
                        If glfMtzDemonstrativo(glfContador).VlIngresso = 0 And glfMtzDemonstrativo(glfContador).VlAvaliacao = 0 And _
                            glfMtzDemonstrativo(glfContador).VlDepreciacao = 0 And glfMtzDemonstrativo(glfContador).VlBaixa = 0 And _
                            glfMtzDemonstrativo(glfContador).VlProcessoAquisicao = 0 And _
                            glfMtzDemonstrativo(glfContador).VlEntradaClassificacao = 0 And _
                            glfMtzDemonstrativo(glfContador).VlSaidaClassificacao = 0 And _
                            glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao = 0 And _
                            glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao = 0 Then
                            GoTo ProximoDemonstrativo
                        End If
                    End If

                    'Contador de linha
                    LinhaGeral = LinhaGeral + 1

                    'Selecionando altura da Linha
                    Call supXLSAjustaLinha(LinhaGeral, 12 + CDbl(strTamanhoLinha))

                    ' Mod 2 is read as a Boolean, so odd rows use the inside-grid colour and even
                    ' rows the outside one. The first data row, 3, gets the inside colour.
                    If LinhaGeral Mod 2 Then
                        intDentro = IndiceCorDentroDasLinhasGrid
                    Else
                        intDentro = IndiceCorForaDasLinhasGrid
                    End If

                    ' Each data row gets only a left border on the first column and a right border
                    ' on the last, forming the table's side edges.
                    Call supXLSPoeBordas(LinhaGeral, posColunaConta, LinhaGeral, posColunaConta, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                    Call supXLSPoeBordas(LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

                    'Imprime a própria linha detalhe de uma ESTRUTURA ANALÍTICA
                    If optListar1.Value Then
                        ' The label is the formatted code padded to the mask width, then a space,
                        ' then the trimmed description cut to 60 minus that width. For example,
                        ' with a mask width of 10 and code "1.2.3" this gives five pad spaces and
                        ' up to 50 description characters. Classifications use each row's own
                        ' TmMascara; the other kinds use glfTamanhoMascara.
                        Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).CdNivelFormatado & Space(glfMtzDemonstrativo(glfContador).TmMascara - Len(glfMtzDemonstrativo(glfContador).CdNivelFormatado)) & " " & Left(Trim(glfMtzDemonstrativo(glfContador).DsNivel), 60 - glfMtzDemonstrativo(glfContador).TmMascara), LinhaGeral, posColunaConta, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Else
                        Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).CdNivelFormatado & Space(glfTamanhoMascara - Len(glfMtzDemonstrativo(glfContador).CdNivelFormatado)) & " " & Left(Trim(glfMtzDemonstrativo(glfContador).DsNivel), 60 - glfTamanhoMascara), LinhaGeral, posColunaConta, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    End If

                    If optListar1.Value Then
                        Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).AnoInicioVigenciaMascaraClassificacao, LinhaGeral, posColunaVigencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    End If

                    ' From Tipo onward, values use the same offsets as the header, so each value
                    ' lands under its title. Amounts are formatted with thousands groups and two
                    ' decimals.
                    Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).InNatureza, LinhaGeral, posColunaTipo + intInRaspagem, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaldoAnterior, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaldoAnterior + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                    If intIn = 1 Then
                        Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlProcessoAquisicao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlProcessoAquisicao + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    End If

                    Call supXLSAjustaLinha(LinhaGeral, 12 + CDbl(strTamanhoLinha))

                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlIngresso + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlAvaliacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlAvaliacao + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlDepreciacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlDepreciacao + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlBaixa + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    ' The transfer pair follows EhLocalizacao, matching the title printed in the
                    ' header.
                    If EhLocalizacao Then
                        Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlEntrada + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                        Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaida + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Else
                        Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlEntradaClassificacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlEntrada + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                        Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaidaClassificacao, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaida + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    End If
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaldoAtual, "###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

ProximoDemonstrativo:

                Next

                ' Two more rows follow: a bordered spacer row, then the TOTAL GERAL row, which
                ' also carries the table's bottom border across every column.
                LinhaGeral = LinhaGeral + 1

                Call supXLSPoeBordas(LinhaGeral, posColunaConta, LinhaGeral, posColunaConta, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSPoeBordas(LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

                LinhaGeral = LinhaGeral + 1

                Call supXLSPoeBordas(LinhaGeral, posColunaConta, LinhaGeral, posColunaConta, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(LinhaGeral, posColunaConta, LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

                ' The totals row always uses the inside-grid colour, whatever the parity of its
                ' row number.
                intDentro = IndiceCorDentroDasLinhasGrid

                'Selecionando altura da Linha
                Call supXLSAjustaLinha(LinhaGeral, 12 + CDbl(strTamanhoLinha))

                'Imprime o final (total geral)
                Call supXLSImprimeCelula("TOTAL GERAL", LinhaGeral, posColunaConta, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                If optListar1.Value = True Then
                    Call supXLSImprimeCelula("", LinhaGeral, posColunaVigencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                End If
                Call supXLSImprimeCelula("", LinhaGeral, posColunaTipo + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                ' Totals use a format pattern with one more thousands group than the detail rows.
                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaldoAnterior, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaldoAnterior + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                If intIn = 1 Then
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlProcessoAquisicao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlProcessoAquisicao + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                End If

                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlIngresso, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlIngresso + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlAvaliacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlAvaliacao + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlDepreciacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlDepreciacao + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlBaixa, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlBaixa + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                If EhLocalizacao Then
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlEntradaLocalizacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlEntrada + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaidaLocalizacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaida + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Else
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlEntradaClassificacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlEntrada + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaidaClassificacao, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaida + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                End If
                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaldoAtual, "###,###,###,##0.00", 0, 0), LinhaGeral, posColunaVlSaldoAtual + intIn + intInRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                ' PR only. Two rows below the totals, columns 1 to 7 are merged to hold the
                ' footnote that explains the asterisk on the acquisition column's title.
                If intIn = 1 Then

                    LinhaGeral = LinhaGeral + 2

                    Call supXLSAjustaLinha(LinhaGeral, 12 + CDbl(strTamanhoLinha))

                    Call supXLSAgrupaCelulas(LinhaGeral, 1, LinhaGeral, 7, 0, False)
                    Call supXLSImprimeCelula("*: Essa informação não faz parte dos cálculos de Saldo Anterior " & _
                        "e Saldo Atual. Ela está figurando no relatório apenas para dar transparência em " & _
                        "relação aos controles específicos do TCE-PR ", LinhaGeral, 1, "E", 0, 0, "", 0, IndiceCorForaDasLinhasGrid, "", 0, "", False, 0)

                End If

                '*** ROTINAS DO TÉRMINO DO RELATÓRIO E APRESENTAÇÃO DO MESMO ***
                Call supXLSFinalizaRelatorio("", "", "", False, True)

            Finally

                'Eliminando as tabelas temporárias
                If glfNmTabelaTMP <> "" Then
                    ' Runs on every exit from the inner Try, including the detail path and each
                    ' early Exit Sub, so the temp table is dropped whichever way printing ends.
                    Call subEliminaTabelaTmp(glfNmTabelaTMP)
                End If

                'Alterando o MousePointer para Default
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End Try

        Catch
            ' Any exception from the layout or from the Finally block ends up here and is shown
            ' through ExibeException.
            Call ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Detailed layout: one column per entry type and per exit type, each group with a total. When
    ''' parImprimeContabil holds, five more columns compare each row with balances read from the
    ''' database named in parNomeBaseCP. Column numbers are first set for the classification case
    ''' and shifted left by one otherwise. Then the headers, rows and the TOTAL GERAL row are
    ''' printed.
    ''' </summary>
    Private Sub subImprimeDetalhamento(ByRef parImprimeContabil As Boolean, ByVal parNomeBaseCP As String)

        Dim PosColunaCodigoReduzido As Short
        Dim PosColunaVigencia As Short
        Dim PosColunaRaspagem As Short
        Dim PosColunaTipo As Short
        Dim posColunaVlSaldoAnterior As Short

        ' Index 0 is not used. Slots 1 to 14 hold the entry types, 15 valuation and 16 transfers
        ' in. arrVlIngresso uses the same slots for the running totals.
        Dim arrCabVlIngresso(16) As Short
        Dim posColunaVlTotalEntrada As Short
        ' Slots 1 to 11 hold the exit types, 12 depreciation, 13 valuation out and 14 transfers
        ' out. arrVlBaixa follows the same slots.
        Dim arrCabVlBaixa(14) As Short

        Dim posColunaVlTotalSaida As Short
        Dim posColunaVlSaldoAtual As Short
        Dim posColunaVlSaldoImobilizado As Short
        Dim posColunaVlMovimentacaoDebito As Short
        Dim posColunaVlMovimentacaoCredito As Short
        Dim posColunaVlImobilizadoSaldoAtual As Short
        Dim posColunaVlDivergencia As Short

        Dim arrVlIngresso(16) As Decimal
        Dim arrVlBaixa(14) As Decimal

        Dim cont As Short
        Dim rsQuery As DAORecordset

        ' In-memory copy of the accounting query. Its extra temRelacionConta field is set to "S"
        ' on analytical accounts that a printed synthetic row summed.
        Dim rar As New clsContainer
        Dim VlSaldoAnterior As Decimal
        Dim vlDebito As Decimal
        Dim vlCredito As Decimal
        Dim VlSaldoAtual As Decimal

        Dim vlImprimeImobilizado_SaldoAnterior As Decimal
        Dim vlImprimeImobilizado_Debito As Decimal
        Dim vlImprimeImobilizado_Credito As Decimal
        Dim vlImprimeImobilizado_Saldo As Decimal

        Dim nrQtdNiveis As Short
        Dim cdNivelAnterior As String = ""

        Dim rsContabil As DAORecordset

        Dim strSql As String = " SELECT dsValor " & _
      " FROM PARAMETROSGERAIS where dsChave = 'Entidade' "

        Dim strMsg As String = ""
        Dim intPonteiro As Short

        Dim intDentro As enuIndiceCores

        Dim strTamanhoFonte As String = ""
        Dim strTamanhoSeparador As String = ""
        Dim strTamanhoLinha As String = ""
        Dim strAlturaLinha As String = ""

        ' Resets the shared totals, including the valuation-out total that only this layout uses.
        ' The per-type arrays start at zero because they are local.
        glfInPrimeiraImpressao = True
        glfTotalVlSaldoAnterior = 0
        glfTotalVlIngresso = 0
        glfTotalVlAvaliacao = 0
        glfTotalVlDepreciacao = 0
        glfTotalVlBaixa = 0
        glfTotalVlSaldoAtual = 0
        glfTotalVlEntradaClassificacao = 0
        glfTotalVlSaidaClassificacao = 0
        glfTotalVlEntradaLocalizacao = 0
        glfTotalVlSaidaLocalizacao = 0
        glfTotalVlProcessoAquisicao = 0

        glfTotalVlAvaliacaoSaida = 0


        Try

            ' The 'Entidade' parameter is read first. If that recordset cannot be created, the
            ' routine returns before opening the report.
            If Not supCreateRecordset(strSql, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, rsContabil) Then
                Exit Sub
            End If

            Dim strNmFantasia As String
            strNmFantasia = rsContabil("DsValor").Value

            strTamanhoFonte = "6"
            strTamanhoSeparador = "0"
            strTamanhoLinha = "3"
            strAlturaLinha = "0.5" 'Altura da Linha

            strMsg = "<ME:00,50><MD:00,50><MS:01,50><MI:01,00><CS:00,00><CI:00,00>"
            strMsg = strMsg & "<CABECALHOESQUERDO=&" & strTamanhoFonte & _
              glbNomeCliente & Chr(13)
            strMsg = strMsg & "Relatório Demonstrativo Patrimonial" & Chr(13)
            strMsg = strMsg & "Período: " & mskDtInicio.Text & " a " & mskDtFim.Text & Chr(13) & ">"

            strMsg = strMsg & "<RODAPEESQUERDO=&" & _
              strTamanhoFonte & "Página: <@PaginaAtual@> de <@PaginaFinal@> - " & _
              "Data/Hora Impressão: <@Data@> <@Hora@>>"

            Dim VlSaida As Decimal

            ' An empty database name turns the comparison off before any query runs, so none of
            ' its columns are laid out.
            If parImprimeContabil Then
                If parNomeBaseCP = "" Then
                    parImprimeContabil = False
                Else

                    'Buscando os saldos contábeis
                    Try

                        Dim strSqlContabil As String = ""
                        ' Wraps the database name in brackets and doubles any closing bracket, so
                        ' the name stays one bracket-quoted identifier in the SQL text. For
                        ' example, a]b becomes [a]]b].
                        Dim strBaseCP As String = "[" & Replace(parNomeBaseCP, "]", "]]") & "]"

                        ' For each account, the query sums four values. Opening balance: movements
                        ' dated before the start, or with dtMesMovimento 0. Debits and credits:
                        ' movements inside the period with dtMesMovimento above 0. Current
                        ' balance: opening plus debits minus credits, for example 1000 + 300 − 100
                        ' = 1200.
                        strSqlContabil = "SELECT dv2.cdcontacontabil"
                        strSqlContabil = strSqlContabil & "  ,dv2.cdNivelContabil, dv2.idTipoConta "
                        strSqlContabil = strSqlContabil & "  ,SUM(CASE WHEN dtMovimento < " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " OR dtMesMovimento = 0 "
                        strSqlContabil = strSqlContabil & "                 THEN (vlSaldoMenosEstorno)"
                        strSqlContabil = strSqlContabil & "            ELSE 0"
                        strSqlContabil = strSqlContabil & "       END) AS vlSaldoAnterior"
                        strSqlContabil = strSqlContabil & "  ,SUM(CASE WHEN dtMovimento BETWEEN " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " AND " & supRetornaDataSQL(CDate(mskDtFim.FormattedText)) & " AND dtMesMovimento > 0 "
                        strSqlContabil = strSqlContabil & "            THEN vlDebitoBruto "
                        strSqlContabil = strSqlContabil & "            ELSE 0 "
                        strSqlContabil = strSqlContabil & "       END) AS vlDebito "
                        strSqlContabil = strSqlContabil & "  ,SUM(CASE WHEN dtMovimento BETWEEN " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " AND " & supRetornaDataSQL(CDate(mskDtFim.FormattedText)) & " AND dtMesMovimento > 0 "
                        strSqlContabil = strSqlContabil & "            THEN vlCreditoBruto "
                        strSqlContabil = strSqlContabil & "            ELSE 0 "
                        strSqlContabil = strSqlContabil & "       END) AS vlCredito "
                        strSqlContabil = strSqlContabil & "  ,( "
                        strSqlContabil = strSqlContabil & "    SUM(CASE WHEN dtMovimento < " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " OR dtMesMovimento = 0 "
                        strSqlContabil = strSqlContabil & "                 THEN (vlSaldoMenosEstorno)"
                        strSqlContabil = strSqlContabil & "            ELSE 0"
                        strSqlContabil = strSqlContabil & "       END) + "
                        strSqlContabil = strSqlContabil & "    ( "
                        strSqlContabil = strSqlContabil & "     SUM(CASE WHEN dtMovimento BETWEEN " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " AND " & supRetornaDataSQL(CDate(mskDtFim.FormattedText)) & " AND dtMesMovimento > 0 "
                        strSqlContabil = strSqlContabil & "              THEN vlDebitoBruto "
                        strSqlContabil = strSqlContabil & "              ELSE 0 "
                        strSqlContabil = strSqlContabil & "         END) - "
                        strSqlContabil = strSqlContabil & "     SUM(CASE WHEN dtMovimento BETWEEN " & supRetornaDataSQL(CDate(mskDtInicio.FormattedText)) & " AND " & supRetornaDataSQL(CDate(mskDtFim.FormattedText)) & " AND dtMesMovimento > 0 "
                        strSqlContabil = strSqlContabil & "              THEN vlCreditoBruto "
                        strSqlContabil = strSqlContabil & "              ELSE 0 "
                        strSqlContabil = strSqlContabil & "         END) "
                        strSqlContabil = strSqlContabil & "    ) "
                        strSqlContabil = strSqlContabil & "   ) AS vlSaldoAtual "
                        strSqlContabil = strSqlContabil & "FROM " & strBaseCP & ".dbo.DATAVIEW_CONTA_CONTABIL DV2 "
                        ' The left join keeps accounts that have no balance rows. Their CASE
                        ' expressions fall to ELSE 0, so they come back with zero sums. Because
                        ' the unit filter is part of the join condition rather than WHERE,
                        ' accounts with no rows for that unit still appear.
                        strSqlContabil = strSqlContabil & "LEFT JOIN " & strBaseCP & ".dbo.DATAVIEW_SALDO_CONTA_CONTABIL Dv1 ON dv1.cdContaContabil = dv2.cdContaContabil "
                        ' The unit filter is added only when the field has text and its value is
                        ' below 9990. Otherwise balances of every unit are summed.
                        If Trim(mskUnidadeGestora.Text) <> "" And Val(mskUnidadeGestora.Text) < 9990 Then
                            strSqlContabil = strSqlContabil & " AND (dv1.cdUnidadeGestora = " & CLng(Val(mskUnidadeGestora.Text)) & ")"
                        End If
                        ' Only accounts whose level code starts with 1 are read.
                        strSqlContabil = strSqlContabil & "WHERE LEFT(dv2.cdNivelContabil,1) = '1' /*Somente Ativos do plano de contas */ "
                        strSqlContabil = strSqlContabil & "GROUP BY dv2.cdcontacontabil, dv2.cdNivelContabil, dv2.idTipoConta "

                        ' A failed open shows a message and turns the comparison off. The
                        ' container is filled only while the comparison is still on. Exceptions in
                        ' this block go to supTrataErro, and the report is still printed.
                        If Not supCreateRecordset(strSqlContabil, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, rsQuery) Then
                            Call supSMsgBox("Não Foi possível abrir o banco de dados do GARMETIX CP.", vbExclamation)
                            parImprimeContabil = False
                        End If

                        If parImprimeContabil Then
                            ' The result is copied into rar with the extra temRelacionConta field,
                            ' and the recordset is closed, so later lookups use only rar.
                            rar.LoadFromRecordset(rsQuery, False)
                            rar.AddField("temRelacionConta", enuContainerDataType.cdtString)
                            rsQuery.Close()
                        End If

                    Catch Ex As System.Exception
                        Call supTrataErro(Err, Nothing)
                    End Try

                End If

            End If

            ' If the report cannot be opened, the routine returns without printing anything.
            If Not supXLSInicializaRelatorio(700, strMsg, False) Then
                Exit Sub
            End If

            Call supXLSAjustaPagina(glbnrMargemEsquerda + Val(strAlturaLinha), glbnrMargemDireita, _
              glbnrMargemSuperior, glbnrMargemInferior, _
              glbnrMargemCabecSuperior, glbnrMargemCabecInferior, _
              2, 0)

            'PONTEIRO DAS COLUNAS DINAMICAS
            PosColunaCodigoReduzido = 1
            ' These positions assume the classification layout, with Vigência at column 2. The
            ' block below moves every column from Tipo onward left by one for accounts and
            ' locations. For example, the first entry column goes from 6 to 5 and Divergência from
            ' 43 to 42.
            PosColunaVigencia = 2
            PosColunaTipo = 3
            PosColunaRaspagem = 4
            posColunaVlSaldoAnterior = 5

            arrCabVlIngresso(1) = 6 ' Ingresso1
            arrCabVlIngresso(2) = 7 ' Ingresso2
            arrCabVlIngresso(3) = 8 ' Ingresso3
            arrCabVlIngresso(4) = 9 ' Ingresso4
            ' Entry type 6 is placed at column 10, before type 5 at 11. The subtitles, row values
            ' and totals all follow the same array, so each value stays under its own title.
            arrCabVlIngresso(6) = 10 ' Ingresso6
            arrCabVlIngresso(5) = 11 ' Ingresso5
            arrCabVlIngresso(7) = 12 ' Ingresso7
            arrCabVlIngresso(8) = 13 ' Ingresso8
            arrCabVlIngresso(9) = 14 ' Ingresso9
            arrCabVlIngresso(10) = 15 ' Ingresso10
            arrCabVlIngresso(11) = 16 ' Ingresso11
            arrCabVlIngresso(12) = 17 ' Ingresso12
            arrCabVlIngresso(13) = 18 ' Ingresso13
            arrCabVlIngresso(14) = 19 ' Ingresso14
            arrCabVlIngresso(15) = 20 ' Avaliação
            arrCabVlIngresso(16) = 21 ' Alteração de classificação

            posColunaVlTotalEntrada = 22

            arrCabVlBaixa(1) = 23 ' Baixa1
            arrCabVlBaixa(2) = 24 ' Baixa2
            arrCabVlBaixa(3) = 25 ' Baixa3
            arrCabVlBaixa(4) = 26 ' Baixa4
            arrCabVlBaixa(5) = 27 ' Baixa5
            arrCabVlBaixa(6) = 28 ' Baixa6
            arrCabVlBaixa(7) = 29 ' Baixa7
            arrCabVlBaixa(8) = 30 ' Baixa8
            arrCabVlBaixa(9) = 31 ' Baixa9
            arrCabVlBaixa(10) = 32 ' Baixa10
            arrCabVlBaixa(11) = 33 ' Baixa11
            ' Slots 12 to 14 hold depreciation, valuation and transfers. They get fixed titles
            ' instead of names from the exit type table.
            arrCabVlBaixa(12) = 34 ' Depreciação
            arrCabVlBaixa(13) = 35 ' Avaliação
            arrCabVlBaixa(14) = 36 ' Alteração de classificação

            posColunaVlTotalSaida = 37
            posColunaVlSaldoAtual = 38

            ' The five comparison columns follow Saldo Atualizado directly. They exist only when
            ' the comparison is on; otherwise their positions stay at zero and are never used.
            If parImprimeContabil Then
                posColunaVlSaldoImobilizado = 39
                posColunaVlMovimentacaoDebito = 40
                posColunaVlMovimentacaoCredito = 41
                posColunaVlImobilizadoSaldoAtual = 42
                posColunaVlDivergencia = 43
            End If

            ' Accounts and locations have no Vigência column, so every later column moves left by
            ' one. The loops shift all 16 entry slots and 14 exit slots, leaving the unused index
            ' 0 alone.
            If optListar1.Value = False Then

                PosColunaCodigoReduzido = 1
                PosColunaTipo = 2
                PosColunaRaspagem = 3
                posColunaVlSaldoAnterior = 4

                For cont = 1 To UBound(arrCabVlIngresso)
                    arrCabVlIngresso(cont) = arrCabVlIngresso(cont) - 1
                Next cont

                posColunaVlTotalEntrada = 21

                For cont = 1 To UBound(arrCabVlBaixa)
                    arrCabVlBaixa(cont) = arrCabVlBaixa(cont) - 1
                Next cont

                posColunaVlTotalSaida = 36
                posColunaVlSaldoAtual = 37

                If parImprimeContabil Then
                    posColunaVlSaldoImobilizado = 38
                    posColunaVlMovimentacaoDebito = 39
                    posColunaVlMovimentacaoCredito = 40
                    posColunaVlImobilizadoSaldoAtual = 41
                    posColunaVlDivergencia = 42
                End If
            End If

            ' The top and bottom header borders run from the code column to Saldo Atualizado only.
            ' The comparison block draws its own top border further down.
            Call supXLSPoeBordas(1, PosColunaCodigoReduzido, 2, posColunaVlSaldoAtual, xlBordaExternaCima, 0, 0, 0, 0, 0, 0, 0)

            Call supXLSPoeBordas(1, PosColunaCodigoReduzido, 2, posColunaVlSaldoAtual, xlBordaExternaBaixo, xlBordaExternaEstiloContinuo, 0, 0, 0, 0, 0, 0)

            ' Column 1 holds CdContaContabil on every data row. Its header is merged across rows 1
            ' and 2 and bordered on both sides.
            Call supXLSAjustaColuna(PosColunaCodigoReduzido, 5 + CDbl(strTamanhoSeparador))

            Call supXLSAgrupaCelulas(1, PosColunaCodigoReduzido, 2, PosColunaCodigoReduzido, 0, True)

            Call supXLSPoeBordas(1, PosColunaCodigoReduzido, 2, PosColunaCodigoReduzido, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSPoeBordas(1, PosColunaCodigoReduzido, 2, PosColunaCodigoReduzido, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

            Call supXLSImprimeCelula("Código Reduzido", 1, PosColunaCodigoReduzido, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            If optListar1.Value = True Then
                Call supXLSAjustaColuna(PosColunaVigencia, 5 + CDbl(strTamanhoSeparador))

                Call supXLSAgrupaCelulas(1, PosColunaVigencia, 2, PosColunaVigencia, 0, True)

                Call supXLSPoeBordas(1, PosColunaVigencia, 2, PosColunaVigencia, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSImprimeCelula("Vigência", 1, PosColunaVigencia, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            End If


            ' The wide column, 29, holds the code and description and is titled by row kind. In
            ' this layout it is called PosColunaTipo, and the "Tipo" title goes to
            ' PosColunaRaspagem instead.
            Call supXLSAjustaColuna(PosColunaTipo, 29 + CDbl(strTamanhoSeparador))
            Call supXLSAgrupaCelulas(1, PosColunaTipo, 2, PosColunaTipo, 0, True)
            Call supXLSPoeBordas(1, PosColunaTipo, 2, PosColunaTipo, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

            If optListar0.Value = True Then
                Call supXLSImprimeCelula("Conta Contábil", 1, PosColunaTipo, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            ElseIf optListar1.Value = True Then
                Call supXLSImprimeCelula("Classificação", 1, PosColunaTipo, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            Else
                Call supXLSImprimeCelula("Localização", 1, PosColunaTipo, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            End If


            Call supXLSAjustaColuna(PosColunaRaspagem, 4 + CDbl(strTamanhoSeparador))

            Call supXLSAgrupaCelulas(1, PosColunaRaspagem, 2, PosColunaRaspagem, 0, True)

            Call supXLSPoeBordas(1, PosColunaRaspagem, 2, PosColunaRaspagem, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Tipo", 1, PosColunaRaspagem, "E", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)


            Call supXLSAjustaColuna(posColunaVlSaldoAnterior, 10 + CDbl(strTamanhoSeparador))

            Call supXLSAgrupaCelulas(1, posColunaVlSaldoAnterior, 2, posColunaVlSaldoAnterior, 0, True)

            Call supXLSPoeBordas(1, posColunaVlSaldoAnterior, 2, posColunaVlSaldoAnterior, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Saldo Anterior", 1, posColunaVlSaldoAnterior, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            'ENTRADAS
            Call supXLSAgrupaCelulas(1, arrCabVlIngresso(1), 1, posColunaVlTotalEntrada, 0, True)
            ' Row 1 gets one merged ENTRADAS title spanning the first entry column to the entry
            ' total. The border argument is the sum of several side constants, so one call draws
            ' left, right and bottom edges.
            Call supXLSPoeBordas(1, arrCabVlIngresso(1), 1, posColunaVlTotalEntrada, xlBordaExternaEsquerda + xlBordaExternaDireita + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)

            Call supXLSImprimeCelula("ENTRADAS", 1, arrCabVlIngresso(1), "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            'SAÍDAS
            Call supXLSAgrupaCelulas(1, arrCabVlBaixa(1), 1, posColunaVlTotalSaida, 0, True)
            ' SAIDAS spans the first exit column to the exit total in the same way, with right and
            ' bottom edges only.
            Call supXLSPoeBordas(1, arrCabVlBaixa(1), 1, posColunaVlTotalSaida, xlBordaExternaDireita + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("SAIDAS", 1, arrCabVlBaixa(1), "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(posColunaVlSaldoAtual, 14 + CDbl(strTamanhoSeparador))

            Call supXLSAgrupaCelulas(1, posColunaVlSaldoAtual, 2, posColunaVlSaldoAtual, 0, True)

            Call supXLSPoeBordas(1, posColunaVlSaldoAtual, 2, posColunaVlSaldoAtual, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

            ' With the comparison on, the balance title gains "(A)", matching the "(B)" and
            ' "(A-B)" titles of the comparison columns.
            Call supXLSImprimeCelula("Saldo Atualizado" & If(parImprimeContabil, " (A)", ""), 1, posColunaVlSaldoAtual, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            ' A merged row-1 title covers the five comparison columns, with top, right and bottom
            ' edges.
            If parImprimeContabil Then
                Call supXLSAjustaColuna(posColunaVlSaldoImobilizado, 12 + CDbl(strTamanhoSeparador))

                Call supXLSAgrupaCelulas(1, posColunaVlSaldoImobilizado, 1, posColunaVlDivergencia, 0, True)

                Call supXLSPoeBordas(1, posColunaVlSaldoImobilizado, 1, posColunaVlDivergencia, xlBordaExternaDireita + xlBordaExternaCima + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saldo GARMETIX CP", 1, posColunaVlSaldoImobilizado, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            End If

            ' intPonteiro is the current row. It is 2 for the subtitle row and is incremented
            ' before each data row, so data starts at row 3.
            intPonteiro = 2

            Call supXLSAjustaColuna(arrCabVlIngresso(1), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(1), intPonteiro, arrCabVlIngresso(1), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            ' Entry subtitles come from funRetornoDescricao, which is given the type code and the
            ' TipoIngresso table with its code and description column names. Only slots 15 and 16
            ' have fixed titles.
            Call supXLSImprimeCelula(funRetornoDescricao(1, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(1), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(2), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(2), intPonteiro, arrCabVlIngresso(2), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(2, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(2), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(3), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(3), intPonteiro, arrCabVlIngresso(3), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(3, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(3), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(4), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(4), intPonteiro, arrCabVlIngresso(4), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(4, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(4), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(5), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(5), intPonteiro, arrCabVlIngresso(5), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(5, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(5), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(6), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(6), intPonteiro, arrCabVlIngresso(6), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(6, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(6), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(7), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(7), intPonteiro, arrCabVlIngresso(7), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(7, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(7), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(8), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(8), intPonteiro, arrCabVlIngresso(8), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(8, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(8), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(9), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(9), intPonteiro, arrCabVlIngresso(9), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(9, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(9), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(10), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(10), intPonteiro, arrCabVlIngresso(10), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(10, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(10), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(11), 10 + CDbl(strTamanhoSeparador))
            Call supXLSAgrupaCelulas(intPonteiro, arrCabVlIngresso(11), intPonteiro, arrCabVlIngresso(11), 0, True)
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(11), intPonteiro, arrCabVlIngresso(11), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(11, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(11), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(12), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(12), intPonteiro, arrCabVlIngresso(12), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(12, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(12), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(13), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(13), intPonteiro, arrCabVlIngresso(13), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(13, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(13), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(14), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(14), intPonteiro, arrCabVlIngresso(14), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(14, "TipoIngresso", "cdTpIngresso", "dsTpIngresso"), intPonteiro, arrCabVlIngresso(14), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(15), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(15), intPonteiro, arrCabVlIngresso(15), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Avaliação", intPonteiro, arrCabVlIngresso(15), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlIngresso(16), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlIngresso(16), intPonteiro, arrCabVlIngresso(16), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Alteração de classificação", intPonteiro, arrCabVlIngresso(16), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)


            Call supXLSAjustaColuna(posColunaVlTotalEntrada, 12 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, posColunaVlTotalEntrada, intPonteiro, posColunaVlTotalEntrada, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Total", intPonteiro, posColunaVlTotalEntrada, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(1), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(1), intPonteiro, arrCabVlBaixa(1), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            ' Exit subtitles for codes 1 to 11 are looked up the same way, in the TipoBaixa table.
            Call supXLSImprimeCelula(funRetornoDescricao(1, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(1), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(2), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(2), intPonteiro, arrCabVlBaixa(2), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(2, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(2), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(3), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(3), intPonteiro, arrCabVlBaixa(3), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(3, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(3), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(4), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(4), intPonteiro, arrCabVlBaixa(4), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(4, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(4), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(5), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(5), intPonteiro, arrCabVlBaixa(5), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(5, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(5), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(6), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(6), intPonteiro, arrCabVlBaixa(6), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(6, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(6), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(7), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(7), intPonteiro, arrCabVlBaixa(7), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(7, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(7), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(8), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(8), intPonteiro, arrCabVlBaixa(8), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(8, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(8), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(9), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(9), intPonteiro, arrCabVlBaixa(9), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(9, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(9), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(10), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(10), intPonteiro, arrCabVlBaixa(10), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(10, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(10), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(11), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(11), intPonteiro, arrCabVlBaixa(11), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula(funRetornoDescricao(11, "TipoBaixa", "CdTpBaixa", "dsTpBaixa"), intPonteiro, arrCabVlBaixa(11), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(12), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(12), intPonteiro, arrCabVlBaixa(12), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Depreciação", intPonteiro, arrCabVlBaixa(12), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(13), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(13), intPonteiro, arrCabVlBaixa(13), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Avaliação", intPonteiro, arrCabVlBaixa(13), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(arrCabVlBaixa(14), 10 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, arrCabVlBaixa(14), intPonteiro, arrCabVlBaixa(14), xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Alteração de Classificação", intPonteiro, arrCabVlBaixa(14), "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            Call supXLSAjustaColuna(posColunaVlTotalSaida, 12 + CDbl(strTamanhoSeparador))
            Call supXLSPoeBordas(intPonteiro, posColunaVlTotalSaida, intPonteiro, posColunaVlTotalSaida, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)
            Call supXLSImprimeCelula("Total", intPonteiro, posColunaVlTotalSaida, "D", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

            ' Subtitles of the comparison block: opening balance, debits, credits, current balance
            ' (B) and the divergence A−B. Only the last column has a right edge.
            If parImprimeContabil Then
                Call supXLSAjustaColuna(posColunaVlSaldoImobilizado, 10 + CDbl(strTamanhoSeparador))
                Call supXLSPoeBordas(intPonteiro, posColunaVlSaldoImobilizado, intPonteiro, posColunaVlSaldoImobilizado, xlBordaExternaEsquerda + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saldo Anterior", intPonteiro, posColunaVlSaldoImobilizado, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlMovimentacaoDebito, 10 + CDbl(strTamanhoSeparador))
                Call supXLSPoeBordas(intPonteiro, posColunaVlMovimentacaoDebito, intPonteiro, posColunaVlMovimentacaoDebito, xlBordaExternaEsquerda + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Débitos", intPonteiro, posColunaVlMovimentacaoDebito, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlMovimentacaoCredito, 10 + CDbl(strTamanhoSeparador))
                Call supXLSPoeBordas(intPonteiro, posColunaVlMovimentacaoCredito, intPonteiro, posColunaVlMovimentacaoCredito, xlBordaExternaEsquerda + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Créditos", intPonteiro, posColunaVlMovimentacaoCredito, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlImobilizadoSaldoAtual, 10 + CDbl(strTamanhoSeparador))
                Call supXLSPoeBordas(intPonteiro, posColunaVlImobilizadoSaldoAtual, intPonteiro, posColunaVlImobilizadoSaldoAtual, xlBordaExternaEsquerda + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Saldo Atual (B)", intPonteiro, posColunaVlImobilizadoSaldoAtual, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)

                Call supXLSAjustaColuna(posColunaVlDivergencia, 14 + CDbl(strTamanhoSeparador))
                Call supXLSPoeBordas(intPonteiro, posColunaVlDivergencia, intPonteiro, posColunaVlDivergencia, xlBordaExternaEsquerda + xlBordaExternaDireita + xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)
                Call supXLSImprimeCelula("Divergência (A-B)", intPonteiro, posColunaVlDivergencia, "C", strTamanhoFonte, xlEstiloBold, "", 0, 0, "C", 0, "", False, 0)
            End If

            ' This loop applies the same skip and total rules as the summary loop. It also keeps
            ' per-type sums in arrVlIngresso and arrVlBaixa, again only for rows of nature "A" and
            ' before the no-movement filter runs.
            For glfContador = 1 To UBound(glfMtzDemonstrativo)

                If glbRelatorioCancelado Then
                    Exit For
                End If

                If optListar0.Value = True Then
                    If glfMtzDemonstrativo(glfContador).InPossuiVinculoClassificacao = False Then
                        GoTo ProximoDemonstrativo
                    End If
                End If

                If glfMtzDemonstrativo(glfContador).InNatureza = "A" Then

                    glfTotalVlSaldoAnterior = CDec(glfTotalVlSaldoAnterior + glfMtzDemonstrativo(glfContador).VlSaldoAnterior)
                    glfTotalVlIngresso = CDec(glfTotalVlIngresso + glfMtzDemonstrativo(glfContador).VlIngresso)
                    ' Here the valuation total adds vlAvaliacaoEntrada. Valuation out is summed
                    ' separately into glfTotalVlAvaliacaoSaida below.
                    glfTotalVlAvaliacao = CDec(glfTotalVlAvaliacao + glfMtzDemonstrativo(glfContador).vlAvaliacaoEntrada)
                    glfTotalVlDepreciacao = CDec(glfTotalVlDepreciacao + glfMtzDemonstrativo(glfContador).VlDepreciacao)
                    glfTotalVlBaixa = CDec(glfTotalVlBaixa + glfMtzDemonstrativo(glfContador).VlBaixa)
                    glfTotalVlEntradaClassificacao = CDec(glfTotalVlEntradaClassificacao + glfMtzDemonstrativo(glfContador).VlEntradaClassificacao)
                    glfTotalVlSaidaClassificacao = CDec(glfTotalVlSaidaClassificacao + glfMtzDemonstrativo(glfContador).VlSaidaClassificacao)

                    glfTotalVlEntradaLocalizacao = CDec(glfTotalVlEntradaLocalizacao + glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao)
                    glfTotalVlSaidaLocalizacao = CDec(glfTotalVlSaidaLocalizacao + glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao)

                    glfTotalVlProcessoAquisicao = CDec(glfTotalVlProcessoAquisicao + glfMtzDemonstrativo(glfContador).VlProcessoAquisicao)
                    glfTotalVlSaldoAtual = CDec(glfTotalVlSaldoAtual + glfMtzDemonstrativo(glfContador).VlSaldoAtual)

                    glfTotalVlAvaliacaoSaida = CDec(glfTotalVlAvaliacaoSaida + glfMtzDemonstrativo(glfContador).vlAvaliacaoSaida)

                    'Acumulando os Ingressos
                    arrVlIngresso(1) = CDec(arrVlIngresso(1) + glfMtzDemonstrativo(glfContador).VlIngresso1)
                    arrVlIngresso(2) = CDec(arrVlIngresso(2) + glfMtzDemonstrativo(glfContador).VlIngresso2)
                    arrVlIngresso(3) = CDec(arrVlIngresso(3) + glfMtzDemonstrativo(glfContador).VlIngresso3)
                    arrVlIngresso(4) = CDec(arrVlIngresso(4) + glfMtzDemonstrativo(glfContador).VlIngresso4)
                    arrVlIngresso(5) = CDec(arrVlIngresso(5) + glfMtzDemonstrativo(glfContador).VlIngresso5)
                    arrVlIngresso(6) = CDec(arrVlIngresso(6) + glfMtzDemonstrativo(glfContador).VlIngresso6)
                    arrVlIngresso(7) = CDec(arrVlIngresso(7) + glfMtzDemonstrativo(glfContador).VlIngresso7)
                    arrVlIngresso(8) = CDec(arrVlIngresso(8) + glfMtzDemonstrativo(glfContador).VlIngresso8)
                    arrVlIngresso(9) = CDec(arrVlIngresso(9) + glfMtzDemonstrativo(glfContador).VlIngresso9)
                    arrVlIngresso(10) = CDec(arrVlIngresso(10) + glfMtzDemonstrativo(glfContador).VlIngresso10)
                    arrVlIngresso(11) = CDec(arrVlIngresso(11) + glfMtzDemonstrativo(glfContador).VlIngresso11)
                    arrVlIngresso(12) = CDec(arrVlIngresso(12) + glfMtzDemonstrativo(glfContador).VlIngresso12)
                    arrVlIngresso(13) = CDec(arrVlIngresso(13) + glfMtzDemonstrativo(glfContador).VlIngresso13)
                    arrVlIngresso(14) = CDec(arrVlIngresso(14) + glfMtzDemonstrativo(glfContador).VlIngresso14)
                    arrVlIngresso(15) = CDec(arrVlIngresso(15) + glfMtzDemonstrativo(glfContador).vlAvaliacaoEntrada)

                    ' Slot 16 adds transfers in, and slot 14 of the exits adds transfers out, each
                    ' taking location or classification values according to EhLocalizacao.
                    If EhLocalizacao Then
                        arrVlIngresso(16) = CDec(arrVlIngresso(16) + glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao)
                    Else
                        arrVlIngresso(16) = CDec(arrVlIngresso(16) + glfMtzDemonstrativo(glfContador).VlEntradaClassificacao)
                    End If

                    arrVlBaixa(1) = CDec(arrVlBaixa(1) + glfMtzDemonstrativo(glfContador).VlBaixa1)
                    arrVlBaixa(2) = CDec(arrVlBaixa(2) + glfMtzDemonstrativo(glfContador).VlBaixa2)
                    arrVlBaixa(3) = CDec(arrVlBaixa(3) + glfMtzDemonstrativo(glfContador).VlBaixa3)
                    arrVlBaixa(4) = CDec(arrVlBaixa(4) + glfMtzDemonstrativo(glfContador).VlBaixa4)
                    arrVlBaixa(5) = CDec(arrVlBaixa(5) + glfMtzDemonstrativo(glfContador).VlBaixa5)
                    arrVlBaixa(6) = CDec(arrVlBaixa(6) + glfMtzDemonstrativo(glfContador).VlBaixa6)
                    arrVlBaixa(7) = CDec(arrVlBaixa(7) + glfMtzDemonstrativo(glfContador).VlBaixa7)
                    arrVlBaixa(8) = CDec(arrVlBaixa(8) + glfMtzDemonstrativo(glfContador).VlBaixa8)
                    arrVlBaixa(9) = CDec(arrVlBaixa(9) + glfMtzDemonstrativo(glfContador).VlBaixa9)
                    arrVlBaixa(10) = CDec(arrVlBaixa(10) + glfMtzDemonstrativo(glfContador).VlBaixa10)
                    arrVlBaixa(11) = CDec(arrVlBaixa(11) + glfMtzDemonstrativo(glfContador).VlBaixa11)
                    ' Slot 12 of arrVlBaixa gets nothing in this loop. After the loop, the
                    ' depreciation total is written into that column directly.
                    arrVlBaixa(13) = CDec(arrVlBaixa(13) + glfMtzDemonstrativo(glfContador).vlAvaliacaoSaida)

                    If EhLocalizacao Then
                        arrVlBaixa(14) = CDec(arrVlBaixa(14) + glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao)
                    Else
                        arrVlBaixa(14) = CDec(arrVlBaixa(14) + glfMtzDemonstrativo(glfContador).VlSaidaClassificacao)
                    End If

                End If


                ' In this layout the no-movement test looks at the split valuation values. A row
                ' is hidden only when every one of them is zero.
                If chkContaSemMovto.Value = 0 Then
                    If glfMtzDemonstrativo(glfContador).VlIngresso = 0 And glfMtzDemonstrativo(glfContador).vlAvaliacaoEntrada = 0 And _
                        glfMtzDemonstrativo(glfContador).vlAvaliacaoSaida = 0 And glfMtzDemonstrativo(glfContador).VlDepreciacao = 0 And _
                        glfMtzDemonstrativo(glfContador).VlBaixa = 0 And _
                        glfMtzDemonstrativo(glfContador).VlEntradaClassificacao = 0 And _
                        glfMtzDemonstrativo(glfContador).VlSaidaClassificacao = 0 And _
                        glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao = 0 And _
                        glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao = 0 Then
                        GoTo ProximoDemonstrativo
                    End If
                End If

                intPonteiro = intPonteiro + 1

                Call supXLSAjustaLinha(intPonteiro, 12 + CDbl(strTamanhoLinha))

                If intPonteiro Mod 2 Then
                    intDentro = IndiceCorDentroDasLinhasGrid
                Else
                    intDentro = IndiceCorForaDasLinhasGrid
                End If

                Call supXLSPoeBordas(intPonteiro, PosColunaCodigoReduzido, intPonteiro, PosColunaCodigoReduzido, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(intPonteiro, posColunaVlSaldoAtual, intPonteiro, posColunaVlSaldoAtual, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

                'Imprime a própria linha detalhe de uma ESTRUTURA ANALÍTICA
                Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).CdContaContabil, intPonteiro, PosColunaCodigoReduzido, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                ' Classification rows also show their Vigência and cut descriptions to 60 minus
                ' their own mask width. Other kinds allow 250 minus the shared mask width.
                If optListar1.Value = True Then
                    Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).CdNivelFormatado & Space(glfMtzDemonstrativo(glfContador).TmMascara - Len(glfMtzDemonstrativo(glfContador).CdNivelFormatado)) & " " & Left(Trim(glfMtzDemonstrativo(glfContador).DsNivel), 60 - glfMtzDemonstrativo(glfContador).TmMascara), intPonteiro, PosColunaTipo, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).AnoInicioVigenciaMascaraClassificacao, intPonteiro, PosColunaVigencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Else
                    Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).CdNivelFormatado & Space(glfTamanhoMascara - Len(glfMtzDemonstrativo(glfContador).CdNivelFormatado)) & " " & Left(Trim(glfMtzDemonstrativo(glfContador).DsNivel), 250 - glfTamanhoMascara), intPonteiro, PosColunaTipo, "E", 0, 0, "", 0, intDentro, "", 0, "", True, 0)
                End If

                Call supXLSImprimeCelula(glfMtzDemonstrativo(glfContador).InNatureza, intPonteiro, PosColunaRaspagem, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaldoAnterior, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoAnterior, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso1, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(1), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso2, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(2), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso3, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(3), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso4, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(4), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso5, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(5), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso6, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(6), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso7, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(7), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso8, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(8), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso9, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(9), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso10, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(10), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso11, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(11), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso12, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(12), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso13, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(13), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso14, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(14), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).vlAvaliacaoEntrada, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(15), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                ' VlSaida first holds the transfer-in value for the entry total. It is reused
                ' below for the transfer-out value of the exit total.
                If EhLocalizacao Then
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(16), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    VlSaida = glfMtzDemonstrativo(glfContador).VlEntradaLocalizacao
                Else
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlEntradaClassificacao, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(16), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    VlSaida = glfMtzDemonstrativo(glfContador).VlEntradaClassificacao
                End If

                ' The row's entry total is Ingresso plus valuation in plus transfer in. For
                ' example, 100 + 20 + 5 = 125.
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlIngresso + glfMtzDemonstrativo(glfContador).vlAvaliacaoEntrada + VlSaida, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlTotalEntrada, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa1, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(1), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa2, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(2), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa3, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(3), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa4, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(4), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa5, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(5), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa6, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(6), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa7, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(7), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa8, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(8), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa9, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(9), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa10, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(10), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa11, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(11), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlDepreciacao, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(12), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).vlAvaliacaoSaida, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(13), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                If EhLocalizacao Then
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(14), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    VlSaida = glfMtzDemonstrativo(glfContador).VlSaidaLocalizacao
                Else
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaidaClassificacao, "###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(14), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    VlSaida = glfMtzDemonstrativo(glfContador).VlSaidaClassificacao
                End If

                ' The row's exit total is Baixa plus depreciation plus valuation out plus transfer
                ' out. For example, 40 + 10 + 0 + 5 = 55.
                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlBaixa + glfMtzDemonstrativo(glfContador).VlDepreciacao + glfMtzDemonstrativo(glfContador).vlAvaliacaoSaida + VlSaida, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlTotalSaida, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaldoAtual, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoAtual, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                If parImprimeContabil Then
                    Call supXLSPoeBordas(intPonteiro, posColunaVlDivergencia, intPonteiro, posColunaVlDivergencia, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

                    ' The four comparison values restart at zero for every row. A row whose
                    ' account is not found in rar prints zeros, and its whole Saldo Atualizado
                    ' shows as divergence.
                    vlImprimeImobilizado_SaldoAnterior = 0
                    vlImprimeImobilizado_Debito = 0
                    vlImprimeImobilizado_Credito = 0
                    vlImprimeImobilizado_Saldo = 0

                    ' Locate moves rar to the row's account. A synthetic account ("S") is matched
                    ' by prefix: its significant levels are counted, and every analytical ("A")
                    ' row whose code, cut to that many levels and zero-filled, equals the
                    ' synthetic's is summed and marked. For example, "1.2.3.00.00" has 3 levels
                    ' and matches "1.2.3.04.05".
                    If rar.Locate("cdContaContabil", glfMtzDemonstrativo(glfContador).CdContaContabil) Then
                        If rar.FieldByName("idTipoConta").AsString = "S" Then
                            nrQtdNiveis = funRetornaQtdNiveis(rar.FieldByName("CdNivelContabil").AsString)
                            cdNivelAnterior = rar.FieldByName("CdNivelContabil").AsString

                            ' The scan restarts from the first row and leaves rar at EOF. The next
                            ' printed row calls Locate again, so no row depends on the cursor
                            ' position left here.
                            rar.MoveFirst()
                            While Not rar.EOF
                                If funRetornaCdNivelContabil(cdNivelAnterior, nrQtdNiveis, True) = funRetornaCdNivelContabil(rar.FieldByName("CdNivelContabil").AsString, nrQtdNiveis, True) And rar.FieldByName("idTipoConta").AsString = "A" Then
                                    vlImprimeImobilizado_SaldoAnterior = vlImprimeImobilizado_SaldoAnterior + rar.FieldByName("vlSaldoAnterior").AsCurrency
                                    vlImprimeImobilizado_Debito = vlImprimeImobilizado_Debito + rar.FieldByName("vlDebito").AsCurrency
                                    vlImprimeImobilizado_Credito = vlImprimeImobilizado_Credito + rar.FieldByName("vlCredito").AsCurrency
                                    vlImprimeImobilizado_Saldo = vlImprimeImobilizado_Saldo + rar.FieldByName("vlSaldoAtual").AsCurrency

                                    rar.FieldByName("temRelacionConta").AsString = "S"
                                End If
                                rar.MoveNext()
                            End While
                        Else
                            ' Any account type other than "S" takes its own four values directly.
                            ' It is not marked, so it is left out of the comparison grand total.
                            vlImprimeImobilizado_SaldoAnterior = rar.FieldByName("vlSaldoAnterior").AsCurrency
                            vlImprimeImobilizado_Debito = rar.FieldByName("vlDebito").AsCurrency
                            vlImprimeImobilizado_Credito = rar.FieldByName("vlCredito").AsCurrency
                            vlImprimeImobilizado_Saldo = rar.FieldByName("vlSaldoAtual").AsCurrency
                        End If
                    End If

                    Call supXLSImprimeCelula(VB6Methods.Format6(vlImprimeImobilizado_SaldoAnterior, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoImobilizado, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(vlImprimeImobilizado_Debito, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlMovimentacaoDebito, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(vlImprimeImobilizado_Credito, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlMovimentacaoCredito, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                    Call supXLSImprimeCelula(VB6Methods.Format6(vlImprimeImobilizado_Saldo, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlImobilizadoSaldoAtual, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                    ' Divergência is the report's Saldo Atualizado minus the accounting current
                    ' balance. For example, 1200 − 1150 = 50.
                    Call supXLSImprimeCelula(VB6Methods.Format6(glfMtzDemonstrativo(glfContador).VlSaldoAtual - vlImprimeImobilizado_Saldo, "###,###,##0.00", 0, 0), intPonteiro, posColunaVlDivergencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                End If

ProximoDemonstrativo:

            Next glfContador

            'CRIANDO A ÚLTIMA LINHA PARA PODER COLOCAR A BORDA NA LINHA DE TOTAIS
            intPonteiro = intPonteiro + 1
            ' The row after the last data row becomes the totals row. Its bottom border runs to
            ' Divergência when the comparison is on, or to Saldo Atualizado otherwise.
            Call supXLSPoeBordas(intPonteiro, 1, intPonteiro, 1, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

            Call supXLSPoeBordas(intPonteiro, posColunaVlSaldoAtual, intPonteiro, posColunaVlSaldoAtual, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)

            Call supXLSPoeBordas(intPonteiro, PosColunaCodigoReduzido, intPonteiro, PosColunaCodigoReduzido, xlBordaExternaEsquerda, 0, 0, 0, 0, 0, 0, 0)

            If parImprimeContabil Then
                Call supXLSPoeBordas(intPonteiro, PosColunaCodigoReduzido, intPonteiro, posColunaVlDivergencia, xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(intPonteiro, posColunaVlImobilizadoSaldoAtual, intPonteiro, posColunaVlDivergencia, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)
            Else
                Call supXLSPoeBordas(intPonteiro, PosColunaCodigoReduzido, intPonteiro, posColunaVlSaldoAtual, xlBordaExternaBaixo, 0, 0, 0, 0, 0, 0, 0)

                Call supXLSPoeBordas(intPonteiro, posColunaVlSaldoAtual, intPonteiro, posColunaVlSaldoAtual, xlBordaExternaDireita, 0, 0, 0, 0, 0, 0, 0)
            End If


            ' The totals row always uses the inside-grid colour, whatever the parity of its row
            ' number.
            intDentro = IndiceCorDentroDasLinhasGrid

            'Selecionando altura da Linha
            Call supXLSAjustaLinha(intPonteiro, 12 + CDbl(strTamanhoLinha))

            'Imprime o final (total geral)

            Call supXLSImprimeCelula("TOTAL GERAL", intPonteiro, PosColunaTipo, "E", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            If optListar1.Value = True Then
                Call supXLSImprimeCelula("", intPonteiro, PosColunaVigencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            End If
            Call supXLSImprimeCelula("", intPonteiro, PosColunaCodigoReduzido, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            Call supXLSImprimeCelula("", intPonteiro, PosColunaRaspagem, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaldoAnterior, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoAnterior, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            ' The per-type sums fill all 16 entry slots and, further down, all 14 exit slots in
            ' array order.
            For cont = 1 To 16
                Call supXLSImprimeCelula(VB6Methods.Format6(arrVlIngresso(cont), "###,###,###,##0.00", 0, 0), intPonteiro, arrCabVlIngresso(cont), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            Next cont

            ' The entry grand total is built from the class totals, not from the array. It adds
            ' Ingresso, valuation in and the accumulated transfer-in totals.
            Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlIngresso + glfTotalVlAvaliacao + glfTotalVlEntradaLocalizacao + glfTotalVlEntradaClassificacao, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlTotalEntrada, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            For cont = 1 To 14
                Call supXLSImprimeCelula(VB6Methods.Format6(arrVlBaixa(cont), "###,###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(cont), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
            Next cont

            ' Rewrites the Depreciação total cell, which the loop above filled from the empty slot
            ' 12, with glfTotalVlDepreciacao.
            Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlDepreciacao, "###,###,###,##0.00", 0, 0), intPonteiro, arrCabVlBaixa(12), "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlBaixa + glfTotalVlDepreciacao + _
                glfTotalVlAvaliacaoSaida + _
                glfTotalVlSaidaLocalizacao + glfTotalVlSaidaClassificacao, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlTotalSaida, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaldoAtual, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoAtual, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            ' The comparison grand totals add only analytical rows marked while printing. Accounts
            ' matched directly, or reached only by hidden rows, are left out. The divergence total
            ' is the report's current-balance total minus that sum.
            If parImprimeContabil Then
                rar.MoveFirst()
                While Not rar.EOF
                    If rar.FieldByName("idTipoConta").AsString = "A" And rar.FieldByName("temRelacionConta").AsString = "S" Then
                        VlSaldoAnterior = VlSaldoAnterior + rar.FieldByName("vlSaldoAnterior").AsCurrency
                        vlDebito = vlDebito + rar.FieldByName("vlDebito").AsCurrency
                        vlCredito = vlCredito + rar.FieldByName("vlCredito").AsCurrency
                        VlSaldoAtual = VlSaldoAtual + rar.FieldByName("vlSaldoAtual").AsCurrency
                    End If
                    rar.MoveNext()
                End While

                Call supXLSImprimeCelula(VB6Methods.Format6(VlSaldoAnterior, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlSaldoImobilizado, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(vlDebito, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlMovimentacaoDebito, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(vlCredito, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlMovimentacaoCredito, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)
                Call supXLSImprimeCelula(VB6Methods.Format6(VlSaldoAtual, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlImobilizadoSaldoAtual, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

                Call supXLSImprimeCelula(VB6Methods.Format6(glfTotalVlSaldoAtual - VlSaldoAtual, "###,###,###,##0.00", 0, 0), intPonteiro, posColunaVlDivergencia, "D", 0, 0, "", 0, intDentro, "", 0, "", False, 0)

            End If

            Call supXLSFinalizaRelatorio("", "", "", False, True)

        Catch Ex As System.Exception

            ' Any exception in this routine is shown as a translated critical message, and the
            ' report is left as far as it got.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


    ''' <summary>
    ''' Keeps parNivel segments of a dotted level code. With parCompletaComZero, each later segment
    ''' becomes zeros of the same length and all dots are kept; without it, the result stops after
    ''' parNivel segments. For example, "1.2.3.04.05" with parNivel 3 gives "1.2.3.00.00", or
    ''' "1.2.3" without zero fill.
    ''' </summary>
    Private Function funRetornaCdNivelContabil(ByVal parCdNivel As String, ByVal parNivel As Short, Optional ByVal parCompletaComZero As Boolean = True) As String
        ' Esta função recebe o código do Nível com o 0 (zero) a esquerda
        Dim i As Short

        Dim mtzNiveis As Object
        mtzNiveis = VB6Methods.Split6(parCdNivel, ".", -1, CompareMethod.Binary)

        funRetornaCdNivelContabil = ""

        For i = 0 To UBound(mtzNiveis) Step 1

            If ((i + 1 > parNivel) And (Not parCompletaComZero)) Then
                Exit For
            ElseIf (i + 1 <= parNivel) Then
                funRetornaCdNivelContabil = funRetornaCdNivelContabil & mtzNiveis(i)
            Else
                funRetornaCdNivelContabil = funRetornaCdNivelContabil & VB6Methods.String6(Len(mtzNiveis(i)), "0")
            End If

            ' With zero fill, a dot follows every segment except the last. Without it, a dot
            ' follows each segment before parNivel, so the result has no trailing dot.
            If ((Not parCompletaComZero) And (i + 1 < parNivel)) _
                Or _
                (parCompletaComZero And (i < UBound(mtzNiveis))) _
                Then
                funRetornaCdNivelContabil = funRetornaCdNivelContabil & "."
            End If
        Next i

    End Function

    Private Function funRetornaQtdNiveis(ByVal parCdNivel As String) As Short
        Dim cont As Short
        Dim mtzParCdNivel() As String

        funRetornaQtdNiveis = 0
        mtzParCdNivel = VB6Methods.Split6(parCdNivel, ".", -1, CompareMethod.Binary)
        For cont = UBound(mtzParCdNivel) To 0 Step -1
            If Val(mtzParCdNivel(cont)) <> 0 Then
                funRetornaQtdNiveis = cont + 1
                Exit For
            End If
        Next cont

    End Function

    ''' <summary>
    ''' Restores the start state. It enables the print button, clears the dates, selects the account
    ''' option, unticks detail, and unlocks and ticks the no-movement box with its account caption.
    ''' It also drops and forgets the temp table, then re-enables and clears the unit field. Focus
    ''' returns to the start date before subCarregaCampoUG is called for the unit field.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        Try

            'Habilitando o botão de Imprimir
            sbbButtonBar.Buttons("Imprime").Enabled = True

            'Limpando os campos
            mskDtInicio.Clear()
            mskDtFim.Clear()

            'Chave inicial
            optListar0.Value = True
            optListar1.Value = False
            optListar2.Value = False
            chkDetalhamento.Value = 0

            ' Detail may have locked this box, so it is unlocked and ticked here explicitly.
            chkContaSemMovto.Enabled = True
            chkContaSemMovto.Value = 1

            If supAmbienteDesktop() Then
                chkContaSemMovto.Text = "List&ar as contas contábeis sem movimento."
            Else
                chkContaSemMovto.Text = "Listar as contas contábeis sem movimento."
            End If

            'Eliminando tabelas temporárias
            If glfNmTabelaTMP <> "" Then
                Call subEliminaTabelaTmp(glfNmTabelaTMP)
                ' Clearing the name stops Form_Unload from trying to drop the same table again.
                glfNmTabelaTMP = ""
            End If

            'Limpando
            mskUnidadeGestora.Enabled = True
            mskUnidadeGestora.Clear()

            'Retornando o foco ao 1(a) Campo do formulário
            Call supVoltaCampo(mskDtInicio)

            Call subCarregaCampoUG(mskUnidadeGestora)

        Catch Ex As System.Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a header from &lt;@...@&gt; segments: the client name always, and a period segment
    ''' only when both date fields have text, each date passed through Format6 with "DD/MM/YYYY".
    ''' </summary>
    Private Function FunCabecalho() As String

        FunCabecalho = "<@" & glbNomeCliente & "@>"

        If mskDtInicio.Text <> "" And mskDtFim.Text <> "" Then
            FunCabecalho = FunCabecalho & "<@Período : " & VB6Methods.Format6(mskDtInicio.Text, "DD/MM/YYYY", 0, 0) & " a " & VB6Methods.Format6(mskDtFim.Text, "DD/MM/YYYY", 0, 0) & "@>"
        End If
    End Function

End Class
