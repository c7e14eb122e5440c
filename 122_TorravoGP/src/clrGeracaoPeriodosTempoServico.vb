' Runs the screen that generates, deletes and regenerates time-service period movements ("faixas
' de tempo") for one employee or a selected group. The form handlers fill shared state:
' dadosSelecaoFuncionario holds the group chosen in the selection dialog, and
' glbCdMatricula/glbSqContrato hold a single loaded employee. Leaving the range field loads the
' range row and fills the dates, then enables Gera and Exclui. cmdGera_Click then works out a
' start date per employee and hands it to clsHistoricoTSApuracao. Exclui and the Lei 173/20 button
' both go through ExcluiMesmo, which deletes the history tables in one transaction per history
' period. The Lei 173/20 path keeps the deleted movements, writes them to a CSV file and passes
' them to Regera to rebuild them.
Option Explicit On

Imports System.IO
Imports System.Text

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports Torravo.Comum
Imports Torravo.GP.FormsComum

''' <summary>
''' Keeps screen state between handlers: the employee selection, whether the dialog was used
''' (locSeleciona), whether the range uses per-employee start dates (LocDataEspecifica), and the
''' last range row read.
''' </summary>
Public Class clrGeracaoPeriodosTempoServico
    Inherits SUControlador

    'DEFINIÇÃO DE VARIÁVEIS
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Holds the FaixaTempo row from the most recent range lookup. mskCdFaixaTempo_Leave and
    ''' mskcdFaixaTempoFechado_Leave both overwrite it. cmdGera_Click reads inCriterioInicio from
    ''' whichever of them ran last.
    ''' </summary>
    Private snpFaixaTempo As DAORecordset
    Private snpMovimentoFaixaTempo As DAORecordset
    ''' <summary>
    ''' Reopened for each employee in cmdGera_Click to test whether the employee already has history
    ''' rows for the chosen range; it is closed at the end of each iteration.
    ''' </summary>
    Private snpHistoricoFaixaTempo As DAORecordset

    ''' <summary>
    ''' Set True when the range's start criterion is "E" and no single employee is loaded.
    ''' cmdGera_Click then builds a work table of per-employee start dates instead of using the
    ''' screen date.
    ''' </summary>
    Private LocDataEspecifica As Boolean
    ''' <summary>
    ''' Result of VerificaCalculoFechado for calculation type 9; when True, Gera and Exclui stay
    ''' disabled.
    ''' </summary>
    Private LocInCalculoFechado As Boolean
    ''' <summary>
    ''' Line buffer for the report of skipped employees printed at the end of cmdGera_Click.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' True once the selection dialog has been confirmed. While False, cmdGera_Click and Exclui
    ''' narrow the selection to the employee held in glbCdMatricula and glbSqContrato.
    ''' </summary>
    Private locSeleciona As Boolean

    'DEFINIÇÃO DE PROPRIEDADES ESPECÍFICAS
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Control wrappers supplied by the form; the handlers below read their Text and switch Enabled
    ''' and Visible to lead the user through the fields in order.
    ''' </summary>
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents mskCdFaixaTempo As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    ''' <summary>
    ''' Code of the range whose closed periods give the start date; shown only when the chosen
    ''' range's start criterion is "M".
    ''' </summary>
    Public WithEvents mskcdFaixaTempoFechado As SUControls.ISUMask
    ''' <summary>
    ''' Shown only in the per-employee date mode; when checked, an employee's admission date
    ''' replaces an earlier screen start date.
    ''' </summary>
    Public WithEvents chkConsideraAdmissao As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents LblDsFaixa As SUControls.ISULabel
    Public WithEvents mskDtInicioMovto As SUControls.ISUMask
    Public WithEvents mskDtFimApuracao As SUControls.ISUMask
    Public WithEvents mskdtFimMovto As SUControls.ISUMask
    ''' <summary>
    ''' Number of earlier periods sent to the history generator; Val turns a non-numeric text into
    ''' 0.
    ''' </summary>
    Public WithEvents mskPeriodosAnterioresNoGP As SUControls.ISUMask
    ''' <summary>
    ''' Two progress panels: the first shows the stage, the second the current employee or batch.
    ''' They change only in the desktop environment, through the helper methods at the end of the
    ''' class.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents pnlAviso1 As SUControls.SUSSPanel

#Region "Header Events"
    ''' <summary>
    ''' Prepares the screen: builds the employee helper, generates the calendar for glbDtRef and
    ''' limits the selection to glbDtRef. Gera, Exclui and the Lei 173/20 button stay disabled or
    ''' hidden until a range code has been validated.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ' The helper is created here and released in the unload handler, so the unload handler
            ' must not run without Form_Load.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = vbHourglass

            'GERA CALENDÁRIO
            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, False)

            ' The selection's end date starts at glbDtRef. cmdGera_Click compares its month with
            ' glbDtRef's to decide whether a work copy of the employee table is needed.
            dadosSelecaoFuncionario.dtAte = glbDtRef
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

            ' These controls appear only for certain range criteria, which mskCdFaixaTempo_Leave
            ' checks.
            mskcdFaixaTempoFechado.Visible = False
            chkConsideraAdmissao.Visible = False
            sbbButtonBar.Buttons("Gera").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Exclui Lei 173/20").Visible = False

            ' No group selection yet, so a single loaded employee takes precedence.
            locSeleciona = False

            Screen6.MousePointer = vbDefault

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the helper created in Form_Load.
    ''' </summary>
    Public Sub frmGeracaoPeriodosTempoServico_Unload(ByRef Value As Short)
        SelecaoFuncionario.Finalize()
    End Sub
#End Region
#Region "ButtonBar Events"

    ''' <summary>
    ''' Generates period movements for every selected employee. It validates the range and dates,
    ''' asks for confirmation and runs the employee query. For each employee it either logs the
    ''' employee as already having history or works out a start date, an end date and an
    ''' end-of-apuração date and passes them to AtualizaHistoricoFaixaTempo. Employees it skipped
    ''' are printed as a report read back from criticas.txt.
    ''' </summary>
    Private Sub cmdGera_Click()
        Dim locNomeTabelaWorkFuncionario As String
        Dim locDtInicioMovto As String
        Dim locCdFaixa As Short
        Dim locDtFim As String
        Dim locDtFimApuracao As String

        ' Replaced with a fresh instance for each generated employee inside the loop.
        Dim loHistoricoTSApuracao As New clsHistoricoTSApuracao
        Dim loFaixaTempo As New clsFaixaTempo

        ' Empty strings mean "no date". The generation step runs only when locDtInicioMovto has
        ' been filled.
        locDtInicioMovto = ""
        locDtFim = ""
        locDtFimApuracao = ""


        Try

            'VERIFICA SE É CAMPO OBRIGATORIO
            If Not supCampoPreenchido(mskCdFaixaTempo) Then Exit Sub

            ' For criterion "E" the start date comes from each employee's record, so the screen
            ' date is not required; any other criterion needs a valid screen start date.
            If BuscaDescricao("FaixaTempo", CStr(mskCdFaixaTempo.Text), "cdFaixa", "inCriterioInicio", "") = "E" Then
            Else

                If Not IsDate6(mskDtInicioMovto.Text) Then
                    Call supSMsgBox("Falta informar a Data de Início do Movimento.", 48)
                    Call supVoltaCampo(mskDtInicioMovto)
                    Exit Sub

                End If

            End If

            ' Without a dialog selection, a loaded employee becomes a one-entry filter. ReDim to
            ' upper bound 1 leaves index 0 unused, and the code uses index 1.
            If Not locSeleciona AndAlso Val(glbCdMatricula) > 0 Then
                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
                ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
                dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glbCdMatricula
                dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = glbSqContrato
            End If

            ' Verifica se ira considerar o sobre período
            If mskcdFaixaTempoFechado.Visible Then
                If Val(mskcdFaixaTempoFechado.Text) = 0 Then
                    Call supSMsgBox("Falta Informar a Faixa de Tempo para o Período Fechado.", 48)
                    Call supVoltaCampo(mskcdFaixaTempoFechado)
                    Exit Sub
                End If
            End If

            'DADOS PARA MOVIMENTO MENSAL
            Dim messageBoxResult As Integer = supFMsgBox("Gera para funcionários com Ficha Mensal?", vbQuestion + vbYesNo, 0)

            ' Only "No" cancels; "Yes" does not change any later branch.
            If messageBoxResult = vbNo Then
                Exit Sub
            End If

            Screen6.MousePointer = vbHourglass

            'TESTE LICE CONCESSÃO

            loFaixaTempo.VerificaItensRepetidosFaixaTempoOuGrupo(Val(mskCdFaixaTempo.Text), 0)

            'GERA CALENDÁRIO
            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, False)

            ' Per-employee start dates need a work table named "WorkMatr" plus the timer formatted
            ' to six digits. If CriaTabelaWork returns False, control jumps to Finaliza, which
            ' clears the form.
            If LocDataEspecifica Then
                locNomeTabelaWorkFuncionario = "WorkMatr" & Format6(Timer6(), "000000", 0, 0)
                If Not CriaTabelaWork(locNomeTabelaWorkFuncionario) Then
                    GoTo Finaliza
                End If
            End If

            '----------------------------------------------------------------------------------------------------------------------

            'Seleciona os Funcionários
            Dim locNomeTabelaWorkFuncionings As Object = "Funcionario"
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao Then
                locNomeTabelaWorkFuncionings = "Work" & Format6(Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario, False, False, False)
            End If

            ' With an organograma code above 100, the lotação comes from the cdLotacaoQuebra
            ' column of TMPSELECAOMATRICULAQUEBRA instead of the employee's cdLocal.
            glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.cdPessoa,"
            glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdVinculoEmpregaticio, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", cdLotacaoQuebra "
            glbSQL = glbSQL & " FROM Funcionario , Pessoa , Lotacao"

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WITH (NOLOCK) WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
            End If
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The break table is filled before the query that joins it runs; rows are matched
                ' on the current glbCdUsuario and glbNrUsuario.
                Call GERATMPSELECAOMATRICULAQUEBRA(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " AND cdUsuario =" & CStr(glbCdUsuario)
                glbSQL = glbSQL & " AND nrUsuario =" & CStr(glbNrUsuario)
            End If

            ' With both employee fields empty the generic selection clause applies; otherwise only
            ' the loaded matrícula and contract are read.
            If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
                glbSQL = glbSQL & funSQLSelecao(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario)
            Else
                glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & glbCdMatricula
                glbSQL = glbSQL & " AND Funcionario.sqContrato = " & CStr(glbSqContrato) & ")"
            End If
            ' In the per-employee date mode with the 01/01/9999 placeholder still in place, only
            ' employees present in the work table are read.
            If LocDataEspecifica And mskDtInicioMovto.FormattedText = "01/01/9999" Then
                glbSQL = glbSQL & " AND exists (Select * from " & locNomeTabelaWorkFuncionario & " WITH (NOLOCK)"
                glbSQL = glbSQL & " WHERE " & locNomeTabelaWorkFuncionario & ".cdMatricula = Funcionario.cdMatricula"
                glbSQL = glbSQL & " AND " & locNomeTabelaWorkFuncionario & ".sqContrato = Funcionario.sqContrato)"
            End If

            glbSQL = glbSQL & " ORDER BY Pessoa.nmFuncionario"

            ' When a work copy exists, references to Funcionario in the built SQL are redirected
            ' to it.
            If locNomeTabelaWorkFuncionings <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabelaWorkFuncionings, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, sncFuncionario) Then Exit Sub

            ' An empty result shows a message; the loop below simply does not run, and the report
            ' and reset steps still execute.
            If sncFuncionario.EOF Then
                Call supSMsgBox("Não foram selecionados registros.", 48)
            End If

            'PARA PERIODOS FECHADOS
            If (snpFaixaTempo("inCriterioInicio").Value = "I") AndAlso (Not IsDate6(mskDtInicioMovto.Text)) Then
                Call supSMsgBox("Falta informar a Data de Início do Movimento.", 48)
                Call supVoltaCampo(mskDtInicioMovto)
                Call supVoltaCampo(mskDtInicioMovto)
                Exit Sub
            End If

            'PARA PERIODOS DE CONCESSÃO
            glcDataCalculo = glbDtRef


            SetPanelsColors(Color.Black, Color.LightBlue)
            SetPanelCaption(pnlAviso, "Aguarde... Gerando Faixas de Tempo")

            ' File number 1 is opened for output in the current directory. Each skipped employee
            ' adds one line "matrícula-contrato nome", which is printed after the loop.
            FileOpen6(1, "criticas.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            While Not sncFuncionario.EOF


                SetPanelCaption(pnlAviso, Format6(sncFuncionario("cdMatricula").Value, "########-#", 0, 0) & " " & sncFuncionario("nmFuncionario").Value)

                'BUSCA ÚLTIMO PERIODO FECHADO
                glbSQL = "SELECT * FROM HistoricoFaixaTempo WITH (NOLOCK)"
                glbSQL = glbSQL & " WHERE CdMatricula = " & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & " AND CdFaixa = " & CStr(Val(mskCdFaixaTempo.Text))

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

                locDtInicioMovto = ""
                ' Resetting the code to 0 makes the skip branch fail the generation test below.
                locCdFaixa = Nothing


                If Not snpHistoricoFaixaTempo.EOF Then
                    ' O Funcionário já possui movimento de Faixa de Tempo
                    FilePrintLine6(1, sncFuncionario("cdMatricula").Value & "-" & sncFuncionario("Sqcontrato").Value & " " & sncFuncionario("nmFuncionario").Value)
                Else
                    ' Closed-range mode: the start comes from the newest period of the closed
                    ' range. Situation "A" or "S" restarts at that period's start. "P" starts the
                    ' day after DtFechamento, and any other situation starts the day after
                    ' dtFimPeriodo. Example: dtFimPeriodo 31/12/2019 with situation "C" gives
                    ' 01/01/2020. With no closed period, the admission date is used.
                    If Val(mskcdFaixaTempoFechado.Text) > 0 Then
                        glbSQL = "SELECT * FROM HistoricoFaixaTempo WITH (NOLOCK)"
                        glbSQL = glbSQL & " WHERE cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & "   AND sqContrato =" & sncFuncionario("Sqcontrato").Value
                        glbSQL = glbSQL & "   AND cdFaixa =" & CStr(Val(mskcdFaixaTempoFechado.Text))
                        glbSQL = glbSQL & "  ORDER BY dtInicioPeriodo DESC"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma) Then Exit Sub
                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("INSITUACAO").Value = "A" Or
                               glbSnapShot("INSITUACAO").Value = "S" Then
                                locDtInicioMovto = glbSnapShot("dtInicioPeriodo").Value
                            ElseIf glbSnapShot("INSITUACAO").Value = "P" Then
                                locDtInicioMovto = DateAdd6("d", 1, glbSnapShot("DtFechamento").Value)
                            Else
                                locDtInicioMovto = DateAdd6("d", 1, glbSnapShot("dtFimPeriodo").Value)
                            End If
                        Else
                            locDtInicioMovto = sncFuncionario("dtAdmissao").Value
                        End If

                        glbSnapShot.Close()
                        locCdFaixa = (mskCdFaixaTempo.Text)
                        locDtFim = (mskdtFimMovto.Text)

                        ' A rescinded employee's apuração ends on the rescission date; otherwise
                        ' the screen end date is used.
                        If IsNull(sncFuncionario("dtRescisao").Value) Then
                            locDtFimApuracao = (mskDtFimApuracao.Text)
                        Else
                            locDtFimApuracao = sncFuncionario("dtRescisao").Value
                        End If

                    Else
                        ' Per-employee date mode: a row in the work table supplies the start date
                        ' and the earlier-period count. Otherwise the start falls back to the
                        ' screen date or the admission date.
                        If LocDataEspecifica Then

                            glbSQL = "SELECT * FROM " & locNomeTabelaWorkFuncionario & " WITH (NOLOCK)"
                            glbSQL = glbSQL & " WHERE cdMatricula =" & sncFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & "   AND sqContrato =" & sncFuncionario("Sqcontrato").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma) Then Exit Sub
                            If Not glbSnapShot.EOF Then
                                locDtInicioMovto = glbSnapShot("dtInicioMovto").Value
                                ' A single space is not a date, so the generator receives "" as
                                ' the movement end.
                                locDtFim = " "

                                If IsNull(sncFuncionario("dtRescisao").Value) Then
                                    locDtFimApuracao = (mskDtFimApuracao.Text)
                                Else
                                    locDtFimApuracao = sncFuncionario("dtRescisao").Value
                                End If

                                ' The count is written into the screen field, and the field keeps
                                ' that value for the following iterations.
                                mskPeriodosAnterioresNoGP.Text = glbSnapShot("NR_PERIODOS_ANTERIORES").Value
                            Else

                                ' The dates are compared as yyyy/mm/dd strings so that text order
                                ' matches date order. Example: screen 01/03/2010 and admission
                                ' 15/06/2012 give "2010/03/01" < "2012/06/15", so the admission
                                ' date is used.
                                If IsDate6(mskDtInicioMovto.Text) = False Then
                                    locDtInicioMovto = sncFuncionario("dtAdmissao").Value
                                ElseIf chkConsideraAdmissao.Value = 1 Then
                                    If Format6(mskDtInicioMovto.Text, "yyyy/mm/dd", 0, 0) < Format6(sncFuncionario("dtAdmissao").Value, "yyyy/mm/dd", 0, 0) Then
                                        locDtInicioMovto = sncFuncionario("dtAdmissao").Value
                                    Else
                                        locDtInicioMovto = (mskDtInicioMovto.Text)
                                    End If
                                Else
                                    locDtInicioMovto = (mskDtInicioMovto.Text)
                                End If

                                locDtFim = (mskdtFimMovto.Text)

                                If IsNull(sncFuncionario("dtRescisao").Value) Then
                                    locDtFimApuracao = (mskDtFimApuracao.Text)
                                Else
                                    locDtFimApuracao = sncFuncionario("dtRescisao").Value
                                End If

                            End If


                            glbSnapShot.Close()
                            locCdFaixa = (mskCdFaixaTempo.Text)
                        Else
                            locCdFaixa = mskCdFaixaTempo.Text
                            locDtInicioMovto = (mskDtInicioMovto.Text)
                            locDtFim = (mskdtFimMovto.Text)

                            If IsNull(sncFuncionario("dtRescisao").Value) Then
                                locDtFimApuracao = (mskDtFimApuracao.Text)
                            Else
                                locDtFimApuracao = sncFuncionario("dtRescisao").Value
                            End If

                        End If
                    End If
                End If

                ' Generation needs a positive range code and a start date; skipped employees fall
                ' through to closing their recordset.
                If (locCdFaixa > 0) And (locDtInicioMovto <> "") Then

                    loHistoricoTSApuracao = New clsHistoricoTSApuracao
                    With loHistoricoTSApuracao
                        ' Dates that fail IsDate6 are sent as "", and the earlier-period text is
                        ' converted through Val to Short, so "abc" becomes 0.
                        .AtualizaHistoricoFaixaTempo(locCdFaixa, locDtInicioMovto, If(IsDate6(locDtFimApuracao), locDtFimApuracao, ""), If(IsDate6(locDtFim), locDtFim, ""), False, CShort(Val(mskPeriodosAnterioresNoGP.Text)))

                        ' The employee record is updated only when the generator reports the
                        ' employee ready for calculation.
                        If .FaixaTempoVerificaProntaParaCalculo(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value) Then
                            .FaixaTempoAtualizaFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value)
                        End If

                    End With
                    loHistoricoTSApuracao = Nothing


                    ' Once generated, the employee's filtered HistoricoFaixaTempo results and
                    ' calculations of type 9 from glbDtRef are removed so they are recalculated.
                    Call DeletaFiltroResultado(CInt(sncFuncionario("cdMatricula").Value), CShort(sncFuncionario("Sqcontrato").Value), "HistoricoFaixaTempo", 0)
                    'Apaga todos os cálculos a partir do primeiro movimento de faixa de tempo
                    Call DeletaCalculoMatricula(BuscaInformacaoFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "cdPessoa"), sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)

                End If
                ' Both per-employee objects are released before the cursor moves, because the next
                ' iteration reopens snpHistoricoFaixaTempo.
                snpHistoricoFaixaTempo.Close()
                sncFuncionario.MoveNext()
            End While

            'DESTROI TABELA WORK
            sncFuncionario.Close()
            ' The selection work copy is dropped only when one was created at the start.
            If locNomeTabelaWorkFuncionings <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(locNomeTabelaWorkFuncionings)
            End If


            ' The output file is closed and reopened for reading; a report with a heading built in
            ' an 80-character buffer is printed only when at least one line was written.
            FileClose6(1)
            FileOpen6(1, "criticas.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If FileLen("criticas.txt") > 0 Then
                If Not supInicializaRelatorio(169, "<@" & glbNomeEmpresa & "@><@" & Format6(Now, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    GoTo Finaliza
                End If

                locLinha = String6(80, " ")
                supMontaLinha(locLinha, "Funcionário já Possui Movimento de Faixa de Tempo", 50, "E", 1)

                'Imprime a linha
                supImprimeLinha(locLinha, "")

                'Imprime a linha
                supImprimeLinha(locLinha, "")

                While Not EOF6(1)
                    locLinha = FileLineInput6(1)
                    supImprimeLinha(locLinha, "")

                End While

                'controle da finalização do relatório
                supFinalizaRelatorio(Nothing)


            End If

            ' The selection is reset to all employees ("T") with an empty two-slot array, so the
            ' next run does not reuse this single-employee filter.
            dadosSelecaoFuncionario.SelecaoMatricula = New typMatricula(1) {}
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"

' Reached after a normal run or by GoTo when the work table cannot be built; it clears the form
' and restores the cursor and panels.
Finaliza:
            'LIMPA OS CAMPOS E REFRESH NOS FRAMES
            Call supLimpaForm(Form)

            'FECHA ARQUIVOS TEMPORÁRIOS
            FileClose6(1)

            Screen6.MousePointer = vbDefault
            If supAmbienteDesktop() Then
                HidePanels()
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Regenerates the periods of every range listed in the Lei 173/20 parametrisation for the
    ''' current selection. After confirmation, ExcluiMesmo deletes the movements but keeps their
    ''' rows and keeps payment history. The rows are saved to a CSV file and grouped by matrícula
    ''' and contract. Reversal rows of type 4 are deleted in batches, and Regera rebuilds the
    ''' movements from the saved rows.
    ''' </summary>
    Private Sub cmdRegera173_Click()
        Dim lista = FaixaTempo.GetFaixasLei173_20()
        ' Ranges are joined with newline plus tab; the {0} placeholder puts a tab before the first
        ' one, so every line is indented alike.
        Dim lstrFaixas = String.Join(vbNewLine & vbTab, lista.Select(Function(ft) String.Format("{0}: {1}", ft.cdFaixa, ft.dsFaixa)))
        ' The confirmation defaults to the second button (No) because the deletion cannot be
        ' undone.
        If supFMsgBox(String.Format("Serão regerados os Períodos de Faixas de Tempo DESCONSIDERANDO a Lei 173/20 para as Faixas de Tempo abaixo:" & vbNewLine & vbNewLine & "{0}{1}" & vbNewLine & vbNewLine & "Seleção de funcionários por {2}" & vbNewLine & vbNewLine & "Esta ação NÃO PODERÁ SER REVERTIDA." & vbNewLine & vbNewLine & "Confirma?", vbTab, lstrFaixas, dadosSelecaoFuncionario.inOpcaoFiltragemExtenso().ToUpper()), vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then Exit Sub

        ' The third argument makes ExcluiMesmo capture each movement before deleting it; an empty
        ' list means nothing was deleted, so nothing needs saving or regenerating.
        Dim movimentosFaixaTempo As List(Of MovimentoFaixaTempo) = ExcluiMesmo(lista, False, True)
        If Not movimentosFaixaTempo.Any() Then Return
        Dim movsFaixaTempoPorMatriculaContrato As New Dictionary(Of (Integer, Short), List(Of MovimentoFaixaTempo))
        ' The CSV backup goes to the company folder under glbPathDatabase; for example, company 7
        ' gives the folder "0007". The file name carries the current day, month, year, hour and
        ' minute.
        Dim sw As New StreamWriter(Path.Combine(glbPathDatabase, Format6(glbCdEmpresa, "0000", 0, 0), $"Regeração de faixas de tempo {DateTime.Now:dd-MM-yy hh-mm}.txt"))
        sw.WriteLine(MovimentoFaixaTempo.ToCSVHeader())
        For Each mft In movimentosFaixaTempo
            sw.WriteLine(mft.ToCSV)
            ' Groups the saved movements by the (matrícula, contract) key so that Regera can find
            ' all of an employee's ranges with one lookup.
            If movsFaixaTempoPorMatriculaContrato.ContainsKey(mft.MatriculaContrato) Then
                movsFaixaTempoPorMatriculaContrato(mft.MatriculaContrato).Add(mft)
            Else
                movsFaixaTempoPorMatriculaContrato.Add(mft.MatriculaContrato, New List(Of MovimentoFaixaTempo) From {mft})
            End If
        Next
        sw.Close()
        SetPanelsColors(Color.Black, Color.White)
        SetPanelCaption(pnlAviso, "Aguarde... Excluindo Tempo de Serviço Adicional e Redução referente à Lei 173/20")
        ' Number of batches of 50, rounded up. Example: 120 movements give floor(169 / 50) = 3
        ' batches of 50, 50 and 20, and the progress shows 50, 100 and 120.
        For i As Integer = 1 To CInt(Math.Floor((movimentosFaixaTempo.Count + 50 - 1) / 50))
            SetPanelCaption(pnlAviso1, $"Excluindo {Math.Min(i * 50, movimentosFaixaTempo.Count)} de {movimentosFaixaTempo.Count}")
            Dim locals = movimentosFaixaTempo.Skip((i - 1) * 50).Take(50)
            ' A contract of 0 omits the contract test, so every contract of that matrícula
            ' matches; Distinct keeps one clause when an employee has several ranges.
            Dim whereMatriculas = locals.Select(Function(m) $"CD_MATRICULA = {m.cdMatricula}" & If(m.sqContrato = 0, "", $" And SQ_CONTRATO = {m.sqContrato}")).Distinct()
            ' Each employee clause is wrapped in parentheses and the clauses are joined with Or,
            ' all under the type-4 movement filter.
            Dim str = "DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO WHERE CD_TIPO_MOVIMENTO = 4 And ((" & String.Join(") Or (", whereMatriculas) & "))"
            ExecuteNonQuery(str)
        Next
        ' Regeneration uses the saved rows and the total count, which is used for the progress
        ' caption.
        Regera(movsFaixaTempoPorMatriculaContrato, movimentosFaixaTempo.Count)
        sbbButtonBar.Buttons("Exclui Lei 173/20").Visible = False
    End Sub

    ''' <summary>
    ''' Deletion needs authorisation, a range code and a valid start date before the user is asked
    ''' to confirm.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
        If Not supCampoPreenchido(mskCdFaixaTempo) Then Exit Sub
        If Not IsDate6(mskDtInicioMovto.Text) Then
            Call supSMsgBox("Falta informar a Data de Início do Movimento.", 48)
            Call supVoltaCampo(mskDtInicioMovto)
            Exit Sub
        End If
        If supFMsgBox("Será excluído todo o Movimento da Faixa de Tempo. Confirma a Exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then
            Exclui()
        End If
    End Sub

    ''' <summary>
    ''' Returns the screen to its initial state. Clearing glbCdMatricula makes the later
    ''' Val(glbCdMatricula) &gt; 0 checks false, so no single employee is assumed.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Me.sbbButtonBar.Buttons("Gera").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui Lei 173/20").Visible = False
            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True

            'LIMPA, LIBERA, FIXA
            Me.mskPeriodosAnterioresNoGP.Clear()

            Me.txtNmFuncionario.Clear()
            Me.txtNmFuncionario.Enabled = True

            Me.txtCdMatricula.Clear()
            Me.txtCdMatricula.Enabled = True

            Me.mskSqContrato.Clear()

            Me.mskCdFaixaTempo.Clear()
            Me.mskCdFaixaTempo.Enabled = True

            Me.mskcdFaixaTempoFechado.Enabled = True
            Me.mskcdFaixaTempoFechado.Clear()
            Me.mskcdFaixaTempoFechado.Visible = False

            Me.mskDtInicioMovto.Clear()
            Me.mskDtInicioMovto.Enabled = True

            Me.mskDtFimApuracao.Clear()
            Me.mskDtFimApuracao.Enabled = True

            Me.mskdtFimMovto.Clear()
            Me.mskdtFimMovto.Enabled = True

            Me.mskcdFaixaTempoFechado.Visible = False
            Me.CmdBotaoConsultaEspecifica.Enabled = True

            Call supVoltaCampo(Me.txtNmFuncionario)

            Me.LblDsFaixa.Caption = ""

            locSeleciona = False
            glbSqContrato = "0"
            glbCdMatricula = ""
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the button-bar captions that have no dedicated handler.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona()

                Case "Gera"
                    Call cmdGera_Click()

                Case "Exclui Lei 173/20"
                    Call cmdRegera173_Click()

            End Select
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region
#Region "Control Events"

    ''' <summary>
    ''' Switches to group mode: the single-employee fields are cleared and locked, and the dialog is
    ''' configured to show cedência, função and the dismissed-employee choice. Dismissed employees
    ''' are excluded by default. A GlbFechaSeleciona of 0 after the dialog counts as confirmation.
    ''' </summary>
    Private Sub cmdSeleciona()
        Me.txtNmFuncionario.Clear()
        Me.txtCdMatricula.Clear()
        Me.mskSqContrato.Text = "0"

        Me.mskCdFaixaTempo.Clear()
        Me.mskCdFaixaTempo.Enabled = True

        Me.mskDtInicioMovto.Clear()

        Me.mskDtFimApuracao.Clear()

        Me.mskdtFimMovto.Clear()

        Me.LblDsFaixa.Caption = ""


        Me.txtNmFuncionario.Enabled = False
        Me.txtCdMatricula.Enabled = False
        Me.mskSqContrato.Enabled = False


        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inDemitidosMes = 0
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        If GlbFechaSeleciona = 0 Then
            ' Gera and Exclui are enabled only when the payroll movement date is valid and the
            ' type-9 calculation is not closed.
            If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
                Me.LocInCalculoFechado = VerificaCalculoFechado(True, 9)
                sbbButtonBar.Buttons("Gera").Enabled = Not Me.LocInCalculoFechado
                sbbButtonBar.Buttons("Exclui").Enabled = Not Me.LocInCalculoFechado
            End If
            ' The Lei 173/20 button appears only for a filtered selection, not for all employees
            ' ("T").
            sbbButtonBar.Buttons("Exclui Lei 173/20").Visible = dadosSelecaoFuncionario.inOpcaoFiltragem <> "T"
            locSeleciona = True

            Call supVoltaCampo(Me.mskCdFaixaTempo)

        End If

    End Sub
    ''' <summary>
    ''' Once an employee is loaded, the lookup of existing movements is no longer needed, so it is
    ''' locked and focus moves to the range.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        CmdBotaoConsultaEspecifica.Enabled = False
        supVoltaCampo(mskCdFaixaTempo)
    End Sub
    ''' <summary>
    ''' Lists employees that already have history rows, with their range. After a pick, the first
    ''' two values are taken with supRetiraRetorno as matrícula and contract, and what remains in
    ''' glbItemSelect is used as the range code.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento Tempo de Serviço"
            glbNomeTabela = "Funcionario"
            glbCampo = "[CdMatricula] [sqContrato] @[nmFuncionario] [dtadmissao] [cdfaixa]"
            glbNomeColunas = "[Matrícula] [Contrato] [Nome] [Admissão] [Faixa]"
            ' One width per column, in the same order as glbNomeColunas.
            glbTamanhoColunas = "10 7 35 14 8"
            glbRetorno = "cdMatricula sqContrato cdfaixa"
            glbMensagemConsulta = "Não há dados a serem consultados."
            ' DISTINCT together with GROUP BY gives one row per employee and range.
            glbSQL = "SELECT Distinct funcionario.cdMatricula as cdMatricula, funcionario.sqContrato as sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, HistoricoFaixaTempo.cdfaixa"
            glbSQL = glbSQL & "  FROM Funcionario, Pessoa, HistoricoFaixaTempo WITH (NOLOCK)"
            glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   AND Funcionario.cdMatricula = HistoricoFaixaTempo.cdMatricula"
            glbSQL = glbSQL & "   AND Funcionario.sqContrato = HistoricoFaixaTempo.sqContrato"
            glbSQL = glbSQL & " GROUP BY funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Funcionario.dtAdmissao, HistoricoFaixaTempo.cdfaixa "
            glbParametro = "0"
            glbParametro1 = "0"

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(supRetiraRetorno())
                mskCdFaixaTempo.Text = CStr(CShort(glbItemSelect))
                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
            End If

            Screen6.MousePointer = vbDefault

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With an employee loaded and no range code, the field is prefilled with the lowest range code
    ''' in the employee's history; the Seleciona button is then disabled.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Enter()
        Dim locFuncPeriod As DAORecordset

        Try

            If ((txtCdMatricula.Text <> "") AndAlso
                (Val(mskCdFaixaTempo.Text) = 0)) Then
                'Busca primeira faixa de tempo do funcionario
                If glbCdMatricula = "" Then Exit Sub
                Dim locSQL As String = "SELECT TOP 1 cdFaixa FROM HistoricoFaixaTempo WITH (NOLOCK)"
                locSQL = locSQL & " WHERE cdMatricula = " & glbCdMatricula & " And sqContrato = " & CStr(glbSqContrato)
                locSQL = locSQL & " ORDER BY cdFaixa"
                If ExecuteQuery(locSQL, locFuncPeriod) = False Then Exit Sub
                If locFuncPeriod.EOF = False Then
                    mskCdFaixaTempo.Text = locFuncPeriod("cdFaixa").Value
                End If
            End If

            sbbButtonBar.Buttons("Seleciona").Enabled = False
            Call supVoltaCampo(mskCdFaixaTempo)

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the range code and fills the screen from the range row. For criterion "E" with no
    ''' employee it switches to the per-employee date mode. For a loaded employee it overwrites the
    ''' dates with the employee's stored movement, whose values take precedence because that query
    ''' runs last.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Leave()

        Dim SQL As New Text.StringBuilder
        Dim RS As DAORecordset
        Try
            ' The admission checkbox is reset on every exit from the field; only the "E" branch
            ' below shows it again.
            chkConsideraAdmissao.Visible = False
            chkConsideraAdmissao.Value = 0
            If supValidaCampo(Me.mskCdFaixaTempo) = False Then Exit Sub

            ' The Lei 173/20 button is shown only while the code is empty or 0 and the selection
            ' is filtered.
            sbbButtonBar.Buttons("Exclui Lei 173/20").Visible = Val(mskCdFaixaTempo.Text) = 0 AndAlso dadosSelecaoFuncionario.inOpcaoFiltragem <> "T"


            'VERIFICA O TIPO DE DADO
            If Val(Me.mskCdFaixaTempo.Text) = 0 Then Exit Sub

            SQL.Clear()
            SQL.AppendLine("SELECT cdVerbaFaixa, dsFaixa, InRetorno, InCriterioConcessao, nrCiclosAbonar,")
            SQL.AppendLine(" CdAfastamento, InCriterioInicio, dtInicioFaixa, ")
            SQL.AppendLine(" dtFimFaixa FROM FaixaTempo WITH (NOLOCK)")
            SQL.AppendLine(" WHERE CdFaixa = " & CStr(Val(Me.mskCdFaixaTempo.Text)))

            ' Loads snpFaixaTempo, which cmdGera_Click later reads for inCriterioInicio.
            If ExecuteQuery(SQL.ToString(), snpFaixaTempo) = False Then Exit Sub
            Dim locFaixaTempo As FaixaTempo = FaixaTempo.GetByFaixa(Me.mskCdFaixaTempo.Text)
            If locFaixaTempo Is Nothing Then
                supSMsgBox($"Faixa de Tempo {Me.mskCdFaixaTempo.Text} não cadastrada.", 48)
                Call supVoltaCampo(mskCdFaixaTempo)
                Exit Sub
            End If


            'PREENCHE OS CAMPOS NA TELA
            Me.LblDsFaixa.Caption = locFaixaTempo.FaixaRetorno
            Me.mskDtInicioMovto.Text = locFaixaTempo.dtInicioFaixa
            Me.mskDtFimApuracao.Text = locFaixaTempo.dtFimFaixa

            If supAmbienteDesktop() Then
                CObj(Me.LblDsFaixa).FontBold = False
            End If
            Me.LblDsFaixa.Enabled = False
            ' Only criterion "M" needs a closed range to start from.
            Me.mskcdFaixaTempoFechado.Visible = locFaixaTempo.InCriterioInicio = "M"
            ' The 01/01/9999 placeholder marks the per-employee date mode; cmdGera_Click and
            ' BuscaMatriculaArquivo test for this exact text.
            If locFaixaTempo.InCriterioInicio = "E" AndAlso txtCdMatricula.Text = "" Then
                Me.mskDtInicioMovto.Text = "01/01/9999"
                LocDataEspecifica = True
                chkConsideraAdmissao.Visible = True
            End If
            Me.mskCdFaixaTempo.Enabled = False
            Me.CmdBotaoConsultaEspecifica.Enabled = False

            ' After a dialog selection the buttons were already set in cmdSeleciona; here they
            ' depend only on the closed-calculation check.
            If Not locSeleciona Then
                If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) Then
                    Me.LocInCalculoFechado = VerificaCalculoFechado(True, 9)
                    sbbButtonBar.Buttons("Gera").Enabled = Not Me.LocInCalculoFechado
                    sbbButtonBar.Buttons("Exclui").Enabled = Not Me.LocInCalculoFechado
                End If
            End If

            ' No employee: for criteria other than "E", the dates come from the range, and an
            ' invalid end date clears the field.
            If Val(Me.txtCdMatricula.Text) = 0 Then
                If locFaixaTempo.InCriterioInicio <> "E" Then
                    'BUSCA PRIMEIRA FAIXA DE TEMPO DO FUNCIONARIO

                    Me.mskDtInicioMovto.Text = locFaixaTempo.dtInicioFaixa
                    If IsDate6(locFaixaTempo.dtFimFaixa) Then
                        Me.mskDtFimApuracao.Text = locFaixaTempo.dtFimFaixa
                    Else
                        Me.mskDtFimApuracao.Clear()
                    End If
                End If
                Call supVoltaCampo(Me.mskDtInicioMovto)
            Else
                ' For criterion "E", the benefit-generation movement supplies the start date and
                ' earlier-period count, when it has a row for this employee and range.
                If locFaixaTempo.InCriterioInicio = "E" Then
                    SQL.Clear()
                    SQL.AppendLine("SELECT DT_INICIO_BENEFICIO, NR_PERIODOS_ANTERIORES FROM MOVIMENTO_GERACAO_BENEFICIO WITH (NOLOCK)")
                    SQL.AppendLine(" WHERE CD_MATRICULA = " & glbCdMatricula & " AND SQ_CONTRATO = " & CStr(glbSqContrato))
                    SQL.AppendLine(" And CD_FAIXA_TEMPO = " & CStr(locFaixaTempo.cdFaixa))
                    If ExecuteQuery(SQL.ToString(), RS) = False Then Exit Sub
                    If RS.EOF = False Then
                        Me.mskDtInicioMovto.Text = RS("DT_INICIO_BENEFICIO").Value
                        Me.mskPeriodosAnterioresNoGP.Text = RS("NR_PERIODOS_ANTERIORES").Value
                    End If
                    RS.Close()
                End If

                ' Tem matrícula. Assume como primeiro período a faixa do funcionário.
                SQL.Clear()
                SQL.AppendLine("SELECT dtInicioMovto, dtFimMovto, dtFimApuracao, nrPeriodosAnteriorGP FROM MovimentoFaixaTempo WITH (NOLOCK)")
                SQL.AppendLine(" WHERE CdMatricula = " & glbCdMatricula & " AND SqContrato = " & CStr(glbSqContrato))
                SQL.AppendLine(" AND CdFaixa = " & CStr(locFaixaTempo.cdFaixa))
                If ExecuteQuery(SQL.ToString(), RS) = False Then Exit Sub
                ' An existing MovimentoFaixaTempo row replaces any dates filled above; end dates
                ' that are not valid become empty text.
                If RS.EOF = False Then
                    Me.mskDtInicioMovto.Text = RS("dtInicioMovto").Value
                    Me.mskdtFimMovto.Text = If(IsDate6(RS("dtFimMovto").Value), RS("dtFimMovto").Value, "")
                    Me.mskDtFimApuracao.Text = If(IsDate6(RS("dtFimApuracao").Value), RS("dtFimApuracao").Value, "")
                    Me.mskPeriodosAnterioresNoGP.Text = RS("nrPeriodosAnteriorGP").Value
                End If

                RS.Close()
                Call supVoltaCampo(Me.mskDtInicioMovto)
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Range lookup sorted by description. After a pick, a Tab keystroke is sent to move focus on,
    ''' as a user would.
    ''' </summary>
    Public Sub mskCdFaixaTempo_ButtonClick()

        Try

            glbTituloConsulta = "Faixa de Tempo"
            glbNomeTabela = "FaixaTempo"
            glbCampo = "[CdFaixa] @[DsFaixa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFaixa"
            glbSQL = "SELECT * FROM FaixaTempo WITH (NOLOCK) ORDER BY DsFaixa "
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Me.mskCdFaixaTempo.Text = glbItemSelect
                Call supVoltaCampo(mskCdFaixaTempo)
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskCdFaixaTempo)
            End If

            Screen6.MousePointer = vbDefault

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup for the closed range, without an ORDER BY.
    ''' </summary>
    Public Sub mskcdFaixaTempoFechado_ButtonClick()
        Try
            glbTituloConsulta = "Faixa de Tempo de Mov. Fechado"
            glbNomeTabela = "FaixaTempo"
            glbCampo = "[CdFaixa] @[DsFaixa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFaixa"
            glbSQL = "SELECT * FROM FaixaTempo WITH (NOLOCK)"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                Me.mskcdFaixaTempoFechado.Text = glbItemSelect
                Call supVoltaCampo(mskcdFaixaTempoFechado)
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdFaixaTempoFechado)
            End If

            Screen6.MousePointer = vbDefault
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the closed range code. This also reloads snpFaixaTempo, so the row read later in
    ''' cmdGera_Click is the closed range's row. A valid code locks the field.
    ''' </summary>
    Public Sub mskcdFaixaTempoFechado_Leave()
        Dim locSQL As String
        Try

            If supValidaCampo(Me.mskcdFaixaTempoFechado) = False Then Exit Sub

            'VERIFICA O TIPO DE DADO
            If Val(mskcdFaixaTempoFechado.Text) = 0 Then
                Exit Sub
            Else
                If mskcdFaixaTempoFechado.Text = "" Then
                    Call supSMsgBox("Informe a Faixa de Tempo.", 48)
                    Call supVoltaCampo(mskcdFaixaTempoFechado)
                    Exit Sub
                Else
                    locSQL = "SELECT * FROM FaixaTempo WITH (NOLOCK) WHERE CdFaixa = " & CStr(Val(mskcdFaixaTempoFechado.Text))
                    If ExecuteQuery(locSQL, snpFaixaTempo) = False Then Exit Sub
                    If FaixaTempo.GetByFaixa(mskcdFaixaTempoFechado.Text) Is Nothing Then
                        supSMsgBox($"Faixa de Tempo {mskcdFaixaTempoFechado.Text} não cadastrada.", 48)
                        Call supVoltaCampo(mskcdFaixaTempoFechado)
                        Exit Sub
                    End If
                    mskcdFaixaTempoFechado.Enabled = False
                End If
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only validates the field's format.
    ''' </summary>
    Public Sub mskPeriodosAnterioresNoGP_Leave()

        Try

            If Not supValidaCampo(Me.mskPeriodosAnterioresNoGP) Then Exit Sub

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the calendar seeded with the field's text and positioned under the field on the
    ''' desktop; only a valid returned date is written back as dd/mm/yyyy.
    ''' </summary>
    Public Sub mskDtInicioMovto_ButtonClick()
        Try

            'REFORMADO
            glbdtCalendario = mskDtInicioMovto.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDtInicioMovto).Top + 1610
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtInicioMovto).Left + 10
            End If
            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                Me.mskDtInicioMovto.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar flow for the movement end date.
    ''' </summary>
    Public Sub mskdtFimMovto_ButtonClick()
        Try
            'REFORMADO
            glbdtCalendario = mskdtFimMovto.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskdtFimMovto).Top + 1610
                glbLeftCalendario = CObj(Form).Left + CObj(mskdtFimMovto).Left + 10
            End If
            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                Me.mskdtFimMovto.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar flow for the end-of-apuração date.
    ''' </summary>
    Public Sub mskDtFimApuracao_ButtonClick()
        Try
            'REFORMADO
            glbdtCalendario = mskDtFimApuracao.Text
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskDtFimApuracao).Top + 1610
                glbLeftCalendario = CObj(Form).Left + CObj(mskDtFimApuracao).Left + 10
            End If
            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            If IsDate6(glbdtCalendario) Then
                Me.mskDtFimApuracao.Text = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
#Region "Rotinas Criadas"

    ''' <summary>
    ''' Creates the per-employee date table and fills it from the FxaTempo.txt file or, as a
    ''' fallback, from the benefit-generation movement. It returns True only when one of those
    ''' sources was loaded. Declining both sources, or a failed load from the movement table, leaves
    ''' it False or 0, and cmdGera_Click then stops.
    ''' </summary>
    Private Function CriaTabelaWork(ByVal locNomeTabelaWorkMatric As String) As Short
        glbSQL = "CREATE TABLE " & locNomeTabelaWorkMatric & " ("
        glbSQL = glbSQL & "cdMatricula INT,"
        glbSQL = glbSQL & "sqContrato INT,"
        glbSQL = glbSQL & "dtInicioMovto DATETIME,"
        glbSQL = glbSQL & "dtFimMovto DATETIME,"
        glbSQL = glbSQL & "NR_PERIODOS_ANTERIORES INT)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then Exit Function

        ' On Error Resume Next stays active for the rest of the function, so errors from the
        ' prompts and the loaders do not stop it.
        On Error Resume Next
        ' The file is offered first; the movement table is offered when the file cannot be loaded
        ' or the user declines the file.
        If supFMsgBox("Considerar as matrículas no arquivo FxaTempo.txt?", vbQuestion + vbYesNo, 0) = vbYes Then
            If BuscaMatriculaArquivo(locNomeTabelaWorkMatric) = False Then
                Call supFMsgBox("Arquivo FxaTempo.txt não encontrado.", vbExclamation, 0)
                If supFMsgBox("Considerar as matrículas informadas no Movimento para Geração?", vbQuestion + vbYesNo, 0) = vbYes Then
                    If BuscaMatriculaMovimentoGeracao(locNomeTabelaWorkMatric) = False Then
                        Call supFMsgBox("Não existem matrículas informadas no Movimento para Geração.", vbExclamation, 0)
                    Else
                        CriaTabelaWork = True
                    End If
                Else
                    CriaTabelaWork = False
                End If
            Else
                CriaTabelaWork = True
            End If
        Else
            If supFMsgBox("Considerar as matrículas informadas no Movimento para Geração?", vbQuestion + vbYesNo, 0) = vbYes Then
                If BuscaMatriculaMovimentoGeracao(locNomeTabelaWorkMatric) = False Then
                    Call supFMsgBox("Não existem matrículas informadas no Movimento para Geração.", vbExclamation, 0)
                Else
                    CriaTabelaWork = True
                End If
            Else
                CriaTabelaWork = False
            End If
        End If

        Exit Function

    End Function


    ''' <summary>
    ''' Reads fixed-width lines from FxaTempo.txt in the company folder. The fields are matrícula in
    ''' columns 1–7, contract in 8–9, start date in 10–17 and an optional end date in 18–25. Valid
    ''' lines are inserted into the work table with 0 earlier periods; invalid ones are written to
    ''' CriticFX.txt with the reason.
    ''' </summary>
    Private Function BuscaMatriculaArquivo(ByVal locNomeTabelaWorkMatric As String) As Boolean
        Dim locLinha As String = ""


        BuscaMatriculaArquivo = True

        FileOpen6(1, glbPathDatabase & "/" & Format6(glbCdEmpresa, "0000", 0, 0) & "/FxaTempo.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' Verifica se o arquivo FxaTempo.txt foi encontrado.
        If Err.Number = 53 Then 'Se o arquivo não existir, assume a data desta tela.
            If Me.mskDtInicioMovto.Text = "01/01/9999" Then
                Call supSMsgBox("Arquivo " & glbPathDatabase & "/" & Format6(glbCdEmpresa, "0000", 0, 0) & "/FxaTempo.txt não encontrado.", 48)
                BuscaMatriculaArquivo = False
            Else
                BuscaMatriculaArquivo = False
            End If
        Else
            FileOpen6(2, glbPathDatabase & "/" & Format6(glbCdEmpresa, "0000", 0, 0) & "/CriticFX.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            While Not EOF6(1)
                locLinha = FileLineInput6(1)

                'Testa se a matrícula é um número válido. 
                If Not IsNumeric6(Mid(locLinha, 1, 7)) Then
                    FilePrintLine6(2, "Matrícula não numérica " & Mid(locLinha, 1, 7))
                ElseIf Not IsNumeric6(Mid(locLinha, 8, 2)) Then
                    FilePrintLine6(2, "Contrato não numérico " & Mid(locLinha, 8, 2))
                ElseIf Trim(Mid(locLinha, 10, 8)) = "" Then
                    FilePrintLine6(2, "Data Início inválida " & Mid(locLinha, 10, 8))
                ElseIf Not IsDate6(Format6(Mid(locLinha, 10, 8), "00/00/0000", 0, 0)) Then
                    FilePrintLine6(2, "Data Início inválida " & Mid(locLinha, 10, 8))
                ElseIf Trim(Mid(locLinha, 18, 8)) <> "" AndAlso
                    Not IsDate6(Format6(Mid(locLinha, 18, 8), "00/00/0000", 0, 0)) Then
                    ' Contempla o caso em que o usuário deixe data fim em branco.

                    FilePrintLine6(2, "Data Fim inválida " & Mid(locLinha, 18, 8))
                Else
                    glbSQL = "INSERT INTO " & locNomeTabelaWorkMatric
                    glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicioMovto,dtFimMovto,NR_PERIODOS_ANTERIORES) values ("
                    glbSQL = glbSQL & Mid(locLinha, 1, 7) & ","
                    glbSQL = glbSQL & Mid(locLinha, 8, 2) & ","
                    ' The date is rewritten month-first between # delimiters; for example
                    ' "01032020" gives #03/01/2020#.
                    glbSQL = glbSQL & "#" & Format6(Format6(Mid(locLinha, 10, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#,"

                    ' A blank end field is stored as NULL, so that employee has no movement end.
                    If Trim(Mid(locLinha, 18, 8)) <> "" Then
                        glbSQL = glbSQL & "#" & Format6(Format6(Mid(locLinha, 18, 8), "00/00/0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & "NULL"
                    End If
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ")"
                    ' A failed insert stops the import and returns False.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                        BuscaMatriculaArquivo = False
                        Exit Function
                    End If
                End If
            End While
            FileClose6(1)
            FileClose6(2)
        End If

    End Function

    ''' <summary>
    ''' Copies every row of MOVIMENTO_GERACAO_BENEFICIO into the work table with a NULL end date and
    ''' the stored earlier-period count. An empty source table still returns True.
    ''' </summary>
    Private Function BuscaMatriculaMovimentoGeracao(ByVal locNomeTabelaWorkMatric As String) As Boolean
        Dim RS As DAORecordset
        glbSQL = "SELECT * FROM MOVIMENTO_GERACAO_BENEFICIO WITH (NOLOCK)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, RS) Then Return False
        Do While Not RS.EOF

            glbSQL = "INSERT INTO " & locNomeTabelaWorkMatric
            glbSQL = glbSQL & " (cdMatricula,sqContrato,dtInicioMovto,dtFimMovto,NR_PERIODOS_ANTERIORES) values ("
            glbSQL = glbSQL & RS("CD_MATRICULA").Value & ","
            glbSQL = glbSQL & RS("SQ_CONTRATO").Value & ","
            glbSQL = glbSQL & "#" & Format6(RS("DT_INICIO_BENEFICIO").Value, "mm/dd/yyyy", 0, 0) & "#,"
            glbSQL = glbSQL & "NULL,"
            glbSQL = glbSQL & RS("NR_PERIODOS_ANTERIORES").Value
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                Return False
            End If

            RS.MoveNext()

        Loop
        RS.Close()
        Return True
    End Function

    ''' <summary>
    ''' Deletes the chosen range's movements for the loaded employee or the current selection. It
    ''' asks about payment history only when concession rows exist, and otherwise passes True. The
    ''' actual deletion is done by ExcluiMesmo.
    ''' </summary>
    Private Sub Exclui()

        Dim snpMovimentoLinFixo As DAORecordset
        Dim incluirHistoricosPagto As Boolean = True

        Dim sql As New Text.StringBuilder

        On Error GoTo Erro

        Dim locFaixaTempo As FaixaTempo = FaixaTempo.GetByFaixa(mskCdFaixaTempo.Text)

        ' An empty or "0" matrícula means no single employee, and 0 is stored in the globals.
        If Not String.IsNullOrEmpty(txtCdMatricula.Text) AndAlso txtCdMatricula.Text <> "0" Then
            ' Hyphens are removed before conversion; for example "1234-5" becomes 12345.
            glbCdMatricula = CLng(txtCdMatricula.Text.Trim().Replace("-", ""))
            glbSqContrato = CShort(mskSqContrato.Text)
            If Not locSeleciona Then
                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
                ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
                dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glbCdMatricula
                dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = glbSqContrato
            End If
        Else
            glbCdMatricula = 0
            glbSqContrato = 0
        End If

        ' TOP 1 1 only tests whether any concession exists for the range, and for the employee
        ' when one is loaded.
        sql.AppendLine("SELECT TOP 1 1 FROM HistoricoFaixaTempoConcessao WITH (NOLOCK) WHERE ")
        If CDbl(glbCdMatricula) > 0 Then
            sql.AppendLine($" cdMatricula = {glbCdMatricula} AND sqContrato = {glbSqContrato} AND ")
        End If
        sql.AppendLine($" cdFaixa = {locFaixaTempo.cdFaixa}")

        If ExecuteQuery(sql.ToString, snpMovimentoLinFixo) = False Then Exit Sub

        If Not snpMovimentoLinFixo.EOF Then
            ' Default No: payment history is kept unless the user explicitly agrees to delete it.
            incluirHistoricosPagto = supFMsgBox("Exclui o Histórico de Pagamento?", vbQuestion + vbDefaultButton2 + vbYesNo, vbNo) = vbYes
        End If
        snpMovimentoLinFixo.Close()

        If CDbl(glbCdMatricula) > 0 Then
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
            ' An upper bound of 0 means no single-employee entry was set yet, so one is added at
            ' index 1.
            If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) = 0 Then
                ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)
                dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glbCdMatricula
                dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = glbSqContrato
            End If
        End If

        ExcluiMesmo(New List(Of FaixaTempo) From {locFaixaTempo}, incluirHistoricosPagto, False)

        Exit Sub

' supVerificaErro decides: 1 retries the failing statement with Resume, and 2 clears the form.
Erro:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Deletes movements and their history for the listed ranges across the selection. Each
    ''' employee and range row first optionally captures its movement, then deletes calculations.
    ''' Each history period is then removed inside its own transaction: concessions, payments,
    ''' reversal links and the history rows. The movement itself is deleted at the end. It returns
    ''' the captured movements, which are empty unless parGuardaMovFaixaTempo is set.
    ''' </summary>
    Private Function ExcluiMesmo(faixasTempo As List(Of FaixaTempo), parExcluirHistoricoPagto As Boolean, Optional parGuardaMovFaixaTempo As Boolean = False) As List(Of MovimentoFaixaTempo)
        Dim listaMovimentoFaixaTempoExcluidos As New List(Of MovimentoFaixaTempo)
        Dim sql As New StringBuilder
        Dim snpMovimento As DAORecordset
        Dim snpConcesao As DAORecordset

        ' Range codes joined for the IN clause; for example ranges 5 and 12 give "5, 12".
        Dim lstrFaixas = String.Join(", ", faixasTempo.Select(Function(ft) ft.cdFaixa))

        Screen6.MousePointer = vbHourglass
        Dim locNomeTabelaWorkFuncionarios = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao Then
            ' Same snapshot rule as in cmdGera_Click, using a generated temporary name.
            locNomeTabelaWorkFuncionarios = GeraNomeTabelaTemporaria("", "")
            Call subTabWorkFuncionarioCriacao(locNomeTabelaWorkFuncionarios, dadosSelecaoFuncionario, False, False, False)
        End If

        sql.Clear()
        sql.AppendLine("SELECT P.cdPessoa, P.nmFuncionario")
        sql.AppendLine(", F.cdMatricula, F.sqContrato, F.dtAdmissao, F.dtRescisao, F.cdVinculoEmpregaticio")
        sql.AppendLine(", MFT.cdFaixa, MFT.dtInicioMovto, MFT.dtFimApuracao, MFT.dtFimMovto, MFT.nrPeriodosAnteriorGP")
        sql.AppendLine(", FT.cdVerbaFaixa, coalesce(FT.inCriterioInicio, ' ') AS inCriterioInicio")
        sql.AppendLine($"FROM {locNomeTabelaWorkFuncionarios} F WITH (NOLOCK) ")
        sql.AppendLine("LEFT JOIN Pessoa P WITH (NOLOCK) ON P.CdPessoa = F.cdPessoa")
        sql.AppendLine("LEFT JOIN Lotacao L WITH (NOLOCK) ON L.CdLocal = F.cdLocal")
        sql.AppendLine("LEFT JOIN MovimentoFaixaTempo MFT WITH (NOLOCK) ON F.cdMatricula = MFT.cdMatricula AND F.SqContrato = MFT.sqContrato")
        sql.AppendLine("LEFT JOIN FaixaTempo FT WITH (NOLOCK) ON MFT.cdFaixa = FT.cdFaixa")
        sql.AppendLine($"WHERE L.cdOrganograma = {dadosSelecaoFuncionario.cdOrganograma}")
        sql.AppendLine($"AND MFT.cdFaixa IN ({lstrFaixas})")
        ' The selection clause refers to the table by name, and the prefix is rewritten to the
        ' alias F; for example "Work123.cdMatricula" becomes "F.cdMatricula".
        sql.AppendLine(funSQLSelecao(locNomeTabelaWorkFuncionarios, dadosSelecaoFuncionario).Replace($"{locNomeTabelaWorkFuncionarios}.", "F."))
        sql.AppendLine("ORDER BY P.nmFuncionario")


        If ExecuteQuery(sql.ToString, snpMovimento) = False Then Return Nothing


        If supAmbienteDesktop() Then
            SetPanelsColors(Color.Black, Color.LightYellow)
        End If

        Dim locCriticas As New Criticas("E")

        ' A single employee with no matching rows has all of its MovimentoFaixaTempo rows deleted,
        ' whatever the range, in a transaction; a failure rolls back and returns Nothing.
        If snpMovimento.EOF And Val(glbCdMatricula) > 0 Then
            'Se for um único funcionário com faixa e múltiplo período, 
            'apaga o período do funcionário com a faixa escolhida, se houver.
            Dim sqlDelete As String
            sqlDelete = "DELETE FROM MovimentoFaixaTempo WHERE cdMatricula = " & glbCdMatricula & " AND sqContrato = " & CStr(glbSqContrato)
            supBeginTrans()
            If ExecuteNonQuery(sqlDelete) = False Then supRollback() : Exit Function
            supCommitTrans()
        End If

        While Not snpMovimento.EOF
            ' A copy of the current row; dtAdmissao is turned into a quoted SQL date here because
            ' the later updates embed it directly.
            Dim reg = New With { _
                .cdPessoa = snpMovimento("cdPessoa").Value _
                , .nmFuncionario = snpMovimento("nmFuncionario").Value _
                , .cdMatricula = snpMovimento("cdMatricula").Value _
                , .sqContrato = snpMovimento("sqContrato").Value _
                , .dtAdmissao = CDate(snpMovimento("dtAdmissao").Value).ToSqlComAspas _
                , .dtRescisao = snpMovimento("dtRescisao").Value _
                , .cdVinculoEmpregaticio = snpMovimento("cdVinculoEmpregaticio").Value _
                , .cdFaixa = snpMovimento("cdFaixa").Value _
                , .dtInicioMovto = snpMovimento("dtInicioMovto").Value _
                , .dtFimApuracao = snpMovimento("dtFimApuracao").Value _
                , .dtFimMovto = snpMovimento("dtFimMovto").Value _
                , .nrPeriodosAnteriorGP = snpMovimento("nrPeriodosAnteriorGP").Value _
                , .cdVerbaFaixa = snpMovimento("cdVerbaFaixa").Value _
                , .inCriterioInicio = snpMovimento("inCriterioInicio").Value _
                }
            SetPanelCaption(pnlAviso, $"Aguarde... Excluindo Faixas de Tempo {snpMovimento.AbsolutePosition + 1} de {snpMovimento.RecordCount}")
            SetPanelCaption(pnlAviso1, reg.cdMatricula & " " & reg.nmFuncionario & " - Faixa:" & reg.cdFaixa)


            Dim whereMatricContrFaixaTempo As String
            whereMatricContrFaixaTempo = $" WHERE cdMatricula = {reg.cdMatricula} AND sqContrato = {reg.sqContrato}"
            Dim whereMatricContrFaixaTempoCdFaixa = $"{whereMatricContrFaixaTempo} AND cdFaixa = {reg.cdFaixa}"

            ' The movement is read before the deletion near the end of this iteration, because
            ' afterwards it no longer exists.
            If parGuardaMovFaixaTempo Then
                listaMovimentoFaixaTempoExcluidos.Add(MovimentoFaixaTempo.GetFromFuncionario(whereMatricContrFaixaTempoCdFaixa))
            End If

            ' Calculations of type 9 from glbDtRef are removed before the history they depend on.
            Call DeletaCalculoMatricula(reg.cdPessoa, reg.cdMatricula, reg.sqContrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)

            Dim retirar30DiasPorPeriodoCompleto As Boolean = False

            sql.Clear()
            sql.AppendLine("Select dtInicioPeriodo, dtFimPeriodo FROM HistoricoFaixaTempo WITH (NOLOCK)")
            sql.AppendLine(whereMatricContrFaixaTempoCdFaixa)
            ' For criterion "P" every period of the range is removed; otherwise only periods
            ' starting on or after the movement start.
            If reg.inCriterioInicio <> "P" Then sql.AppendLine(" And DtInicioPeriodo >= " & reg.dtInicioMovto)

            Dim snpHistFaixa As DAORecordset
            If ExecuteQuery(sql.ToString, snpHistFaixa) = False Then Return Nothing
            Do While Not snpHistFaixa.EOF

                Dim dtInicioPeriodo As String = CDate(snpHistFaixa("dtInicioPeriodo").Value).ToSqlComAspas
                Dim dtFimPeriodo As String = CDate(snpHistFaixa("dtFimPeriodo").Value).ToSqlComAspas

                'Guardar os períodos da faixa para não excluir a mais após
                sql.Clear()
                sql.AppendLine("SELECT dtInicioConcessao, dtInicioPeriodo, inFormaConcessao FROM HistoricoFaixaTempoConcessao WITH (NOLOCK)")
                sql.AppendLine($"{whereMatricContrFaixaTempoCdFaixa} AND DtInicioPeriodo >= {dtInicioPeriodo}")

                If ExecuteQuery(sql.ToString, snpConcesao) = False Then
                    Return Nothing
                End If


                ' One transaction per history period. Every failing statement rolls back and jumps
                ' to Trata_Erro; success commits before moving to the next period.
                supBeginTrans()
                sql.Clear()
                ' The cycle work table is cleared only if it exists.
                sql.AppendLine("IF OBJECT_ID('HistoricoFaixaTempoCicloWork', 'U') IS NOT NULL DELETE FROM HistoricoFaixaTempoCicloWork")
                sql.AppendLine($"{whereMatricContrFaixaTempoCdFaixa} AND DtInicioPeriodo >= {dtInicioPeriodo}")
                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                Do While Not snpConcesao.EOF
                    Dim dtInicioConcessao As Date = snpConcesao("dtInicioConcessao").Value
                    Dim dtInicioPeriodoDate As Date = snpConcesao("dtInicioPeriodo").Value

                    'Faixa de Tempo com alerta por Defeso, seta aviso para usuário e continua
                    If retirar30DiasPorPeriodoCompleto AndAlso
                       BuscaValorFicha("B", "VM", reg.cdMatricula, reg.sqContrato, $"01/{dtInicioConcessao:MM/yyyy}", 9, 1, reg.cdVerbaFaixa, " ") > 0 Then
                        locCriticas.Add($"{reg.cdMatricula} - {reg.sqContrato} {reg.nmFuncionario}")

                        GoTo Segue_Proximo_Funcionario
                    End If

                    ' Concessions of form "F" remove the matching afastamento and its intervals
                    ' only when payment history is being deleted. They then skip the
                    ' variable-movement deletion.
                    If snpConcesao("inFormaConcessao").Value = "F" Then
                        If parExcluirHistoricoPagto Then
                            sql.Clear()
                            sql.AppendLine("DELETE FROM HistoricoAfastamento")
                            sql.AppendLine(whereMatricContrFaixaTempo)
                            sql.AppendLine($" AND DtInicioAfastamento = {dtInicioConcessao.ToSqlComAspas}")
                            If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                            ' The same WHERE text is reused by swapping the table name.
                            sql.Replace("HistoricoAfastamento", "HistoricoAfastamentoIntervalo")
                            If ExecuteNonQuery(sql.ToString) = False Then GoTo Trata_Erro

                        End If

                        GoTo Proximo
                    End If

                    'Exclui movimento fixo da verba da faixa
                    sql.Clear()
                    sql.AppendLine("DELETE FROM MovimentoVariavel")
                    sql.AppendLine(whereMatricContrFaixaTempo)
                    sql.AppendLine(" AND TpCalculo = 9")
                    sql.AppendLine(" AND sqHabilitacao = 1")
                    sql.AppendLine(" AND SqIntegracao = 0")
                    sql.AppendLine($" AND CdVerba = {reg.cdVerbaFaixa}")
                    sql.AppendLine(" AND InRetificacao = 'B'")
                    sql.AppendLine(" AND SqMovimento = 0")
                    'A exclusão do MovimentoVariavel considera o 1o. dia do mês do períodos que será excluido.
                    'Exemplo: No calculo que tiver o DT_INICIO_PERIODO menor que 01/11/2007 será buscado o movimento 
                    'entre o primeiro dia do primeiro período excluído até o último pagto feito numa data menor que 30/11/2007.
                    sql.AppendLine($" AND dtCompetencia = {dtInicioConcessao.PrimeiroDiaDoMes.ToSqlComAspas}")
                    If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

' Shared continuation for every concession form.
Proximo:
                    'Exclui o historico de concessao
                    If parExcluirHistoricoPagto Then
                        sql.Clear()
                        sql.AppendLine("DELETE FROM HistoricoFaixaTempoConcessao")
                        sql.AppendLine(whereMatricContrFaixaTempoCdFaixa)
                        sql.AppendLine($" AND DtInicioPeriodo = {dtInicioPeriodoDate.ToSqlComAspas}")
                        sql.AppendLine($" AND DtInicioConcessao >= {dtInicioConcessao.ToSqlComAspas}")
                        If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                    End If

                    ' verificacao do criterio de concessao por "T"
                    If snpConcesao("inFormaConcessao").Value = "T" Then
                        ' deleta historico de reversao da faixa a partir da data de inicio da concessao 
                        sql.Clear()
                        sql.AppendLine("DELETE FROM HISTORICO_TEMPO_SERVICO_REVERSAO")
                        sql.AppendLine($" WHERE CD_MATRICULA = {reg.cdMatricula}")
                        sql.AppendLine($" AND SQ_CONTRATO = {reg.sqContrato}")
                        sql.AppendLine(" AND CD_TIPO_MOVIMENTO = 1")
                        sql.AppendLine($" AND DT_DE = {dtInicioConcessao.ToSqlComAspas}")
                        If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro
                    End If

                    ' proximos ciclos devem ser excluidos tambem
                    If snpConcesao("inFormaConcessao").Value = "P" Then
                        sql.Clear()
                        sql.AppendLine("DELETE FROM HIST_TEMPO_SERVICO_PARCELA")
                        sql.AppendLine($" WHERE CD_MATRICULA = {reg.cdMatricula}")
                        sql.AppendLine($" AND SQ_CONTRATO = {reg.sqContrato}")
                        sql.AppendLine($" AND CD_FAIXA = {reg.cdFaixa}")
                        sql.AppendLine($" AND DT_INICIO_PERIODO = {dtInicioPeriodoDate.ToSqlComAspas}")
                        sql.AppendLine($" AND DT_INICIO_CONCESSAO = {dtInicioConcessao.ToSqlComAspas}")
                        If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro
                    End If

                    DeletaFiltroResultado(reg.cdMatricula, reg.sqContrato, "HistoricoFaixaTempoConcessao", 0)

                    ' Payment rows from this concession onward are removed only when payment
                    ' history is included.
                    If parExcluirHistoricoPagto Then
                        sql.Clear()
                        sql.AppendLine("DELETE FROM HistoricoFaixaTempoPagto")
                        sql.AppendLine(whereMatricContrFaixaTempoCdFaixa)
                        sql.AppendLine($" AND dtInicioPeriodo = {dtInicioPeriodoDate.ToSqlComAspas}")
                        sql.AppendLine($" AND dtInicioConcessao >= {dtInicioConcessao.ToSqlComAspas}")
                        If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                    End If

                    snpConcesao.MoveNext()
                Loop
                snpConcesao.Close()

                'Apaga o Histórico Faixa Tempo
                sql.Clear()
                ' Removes the history periods from this one onward; the same condition is then
                ' applied to the absence table by swapping the name.
                sql.AppendLine("DELETE FROM HistoricoFaixaTempo")
                sql.AppendLine(whereMatricContrFaixaTempoCdFaixa)
                sql.AppendLine($" AND dtInicioPeriodo >= {dtInicioPeriodo}")
                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                sql.Replace("HistoricoFaixaTempo", "HistoricoFaixaTempoFaltaAfast")
                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                sql.Clear()
                ' Sets in_Situacao to 0 on contract-range links for range 0 or this range. This
                ' applies where the contract period ended before admission and is flagged
                ' InFaixaTempo -1. For criterion "T", the period must also contain the movement
                ' start, start after it, or carry the 01/01/1900 date.
                sql.AppendLine("UPDATE HTSCF")
                sql.AppendLine(" set in_Situacao = 0")
                sql.AppendLine(" FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA HTSCF")
                sql.AppendLine($" WHERE Cd_Matricula = {reg.cdMatricula} AND sq_Contrato = {reg.sqContrato} AND CD_FAIXA In (0, {reg.cdFaixa})")
                sql.AppendLine(" And exists (Select CdMatricula from HistoricoTempoServicoContr HTSContr WITH (NOLOCK)")
                sql.AppendLine(" where HTSContr.cdMatricula = HTSCF.CD_MATRICULA")
                sql.AppendLine(" And HTSContr.sqContrato = HTSCF.SQ_CONTRATO")
                sql.AppendLine(" And HTSContr.tpMovimento = HTSCF.CD_TIPO_MOVIMENTO")
                sql.AppendLine(" And HTSContr.dtDe = HTSCF.DT_DE")
                sql.AppendLine($" And HTSContr.dtAte < {reg.dtAdmissao}")
                If reg.inCriterioInicio = "T" Then
                    sql.AppendLine(" AND (" & reg.dtInicioMovto)
                    sql.AppendLine(" between dtDe and dtAte")
                    sql.AppendLine(" or HTSContr.dtDe >= " & reg.dtInicioMovto)
                    sql.AppendLine(" or HTSContr.dtDe = '01/01/1900')")
                End If
                sql.AppendLine(" AND InFaixaTempo = -1)")
                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                sql.Clear()
                ' Sets in_Situacao to 0 on range links of reversals that overlap the period, using
                ' four overlap tests. Example: for period 01/01/2020–31/12/2020, an open reversal
                ' starting 01/06/2019 matches through "Dt_ATE is null and Dt_DE <= fim".
                sql.AppendLine("Update HTSrevFaixa ")
                sql.AppendLine(" set in_Situacao = 0")
                sql.AppendLine(" FROM HISTORICO_TEMPO_SERVICO_REV_FAIXA HTSrevFaixa")
                sql.AppendLine(" WHERE FK_HISTORICO_TEMPO_SERVICO_REVERSAO in ")
                sql.AppendLine(" (Select PKID from HISTORICO_TEMPO_SERVICO_REVERSAO WITH (NOLOCK)")
                sql.AppendLine($" where Cd_Matricula = {reg.cdMatricula} and sq_Contrato = {reg.sqContrato}")
                sql.AppendLine($"    and CD_FAIXA IN (0, {reg.cdFaixa})")
                sql.AppendLine($" and (Dt_DE Between {dtInicioPeriodo} and {dtFimPeriodo}")
                sql.AppendLine($"   or Dt_ATE Between {dtInicioPeriodo} and {dtFimPeriodo}")
                sql.AppendLine($"   or (Dt_ATE is null and Dt_DE <= {dtFimPeriodo})")
                sql.AppendLine($"   or (Dt_ATE >= {dtInicioPeriodo} and Dt_DE <= {dtFimPeriodo})))")
                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                sql.Clear()
                ' The same overlap test applied to the reversal rows themselves, for every range
                ' of the employee.
                sql.AppendLine("Update HISTORICO_TEMPO_SERVICO_REVERSAO")
                sql.AppendLine(" set in_Situacao = 0")
                sql.AppendLine($" WHERE Cd_Matricula={reg.cdMatricula}")
                sql.AppendLine($"    And sq_Contrato={reg.sqContrato}")
                sql.AppendLine($" And (Dt_DE Between {dtInicioPeriodo} And {dtFimPeriodo}")
                sql.AppendLine($"   Or Dt_ATE Between {dtInicioPeriodo} And {dtFimPeriodo}")
                sql.AppendLine($"   Or (Dt_ATE Is null And Dt_DE <= {dtFimPeriodo})")
                sql.AppendLine($"   Or (Dt_ATE >= {dtInicioPeriodo} AND Dt_DE <= {dtFimPeriodo}))")

                If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

                supCommitTrans()

                snpHistFaixa.MoveNext()
            Loop
            snpHistFaixa.Close()

            'Exclui o Movimento da Faixa de Tempo
            sql.Clear()
            ' The movement is deleted only after all its periods are gone; criterion "P" removes
            ' it regardless of start date.
            sql.AppendLine("DELETE FROM MovimentoFaixaTempo")
            sql.AppendLine(whereMatricContrFaixaTempoCdFaixa)
            If reg.inCriterioInicio <> "P" Then sql.AppendLine(" AND DtInicioMovto >= " & reg.dtInicioMovto)
            If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

            ' Same situation reset as at the contract-range links, applied to the contracts.
            sql.Clear()
            sql.AppendLine("Update HistoricoTempoServicoContr")
            sql.AppendLine(" set inSituacao = 0")
            sql.AppendLine(whereMatricContrFaixaTempo)
            sql.AppendLine($" AND dtAte < {reg.dtAdmissao}")
            If reg.inCriterioInicio = "T" Then
                sql.AppendLine(" AND (" & reg.dtInicioMovto)
                sql.AppendLine(" between dtDe and dtAte")
                sql.AppendLine(" or dtDe >= " & reg.dtInicioMovto)
                sql.AppendLine(" or dtDe = '01/01/1900')")
            End If
            sql.AppendLine(" AND InFaixaTempo = -1")
            If ExecuteNonQuery(sql.ToString) = False Then supRollback() : GoTo Trata_Erro

            DeletaFiltroResultadoCod(reg.cdMatricula, reg.sqContrato, 40)

' Target of the jump used when a concession is flagged.
Segue_Proximo_Funcionario:
            snpMovimento.MoveNext()
        End While

        snpMovimento.Close()

        ' The temporary snapshot is dropped only when one was created.
        If locNomeTabelaWorkFuncionarios <> "Funcionario" Then
            ExecuteNonQuery("DROP TABLE " & locNomeTabelaWorkFuncionarios)
        End If


        'RELATORIO DE CRÍTICAS
        locCriticas.RelataCriticas()

        Screen6.MousePointer = vbDefault
        If supAmbienteDesktop() Then
            HidePanels()
        End If
        supLimpaForm(Form)
        Screen6.MousePointer = vbDefault
        Return listaMovimentoFaixaTempoExcluidos

' Retries on 1. On 2 it clears the form and returns Nothing; any other result also leaves the
' function returning Nothing.
Trata_Erro:

        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)

                Exit Function
        End Select


    End Function

    ''' <summary>
    ''' Rebuilds movements from the rows saved by cmdRegera173_Click. Each selected employee that
    ''' has saved rows goes through them one range at a time. An employee who still has history for
    ''' a range is reported; otherwise the saved dates and period count are regenerated exactly as
    ''' cmdGera_Click does.
    ''' </summary>
    Private Sub Regera(movimentosFaixaTempo As Dictionary(Of (Integer, Short), List(Of MovimentoFaixaTempo)), Registros As Integer)
        Dim loFaixaTempo As New clsFaixaTempo
        Dim sql As New StringBuilder

        Try
            Screen6.MousePointer = vbHourglass
            Dim locNomeTabelaWorkFuncionings As String = "Funcionario"

            ' Same snapshot rule and query shape as cmdGera_Click, using the alias F.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao Then
                locNomeTabelaWorkFuncionings = GeraNomeTabelaTemporaria("", "")
                Call subTabWorkFuncionarioCriacao(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario, False, False, False)
            End If

            sql.Clear()
            sql.AppendLine("SELECT P.cdPessoa, P.nmFuncionario, ")
            sql.AppendLine("F.cdMatricula, F.sqContrato, F.dtAdmissao, F.dtRescisao, F.cdVinculoEmpregaticio, F.cdFilial, F.cdEscalaTrabalho")
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then sql.AppendLine(", cdLotacaoQuebra ")
            sql.AppendLine($" FROM Pessoa P, {locNomeTabelaWorkFuncionings} F, Lotacao L")
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql.AppendLine(", TMPSELECAOMATRICULAQUEBRA ")
            End If
            sql.AppendLine(" WHERE P.cdPessoa = F.cdPessoa")
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                sql.AppendLine(" AND L.CdLotacao = cdLotacaoQuebra ")
            Else
                sql.AppendLine(" AND F.CdLocal = L.cdLocal")
            End If
            sql.AppendLine(" AND L.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma))

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                Call GERATMPSELECAOMATRICULAQUEBRA(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                sql.AppendLine(" AND cdMatriculaTMP = F.cdMatricula")
                sql.AppendLine(" AND sqContratoTMP = F.sqContrato")
                sql.AppendLine(" AND cdUsuario =" & CStr(glbCdUsuario))
                sql.AppendLine(" AND nrUsuario =" & CStr(glbNrUsuario))
            End If

            sql.AppendLine(funSQLSelecao(locNomeTabelaWorkFuncionings, dadosSelecaoFuncionario).Replace($"{locNomeTabelaWorkFuncionings}.", "F."))
            sql.AppendLine(" ORDER BY P.nmFuncionario")

            If ExecuteQuery(sql.ToString, sncFuncionario) = False Then Exit Sub
            If sncFuncionario.EOF Then
                Call supSMsgBox("Não foram selecionados registros.", 48)
                Exit Sub
            End If

            glcDataCalculo = glbDtRef

            If supAmbienteDesktop() Then
                SetPanelsColors(Color.Black, Color.LightBlue)
            End If

            ' Employees that already have history are listed under the "Movimento de Faixa de
            ' Tempo" heading.
            Dim locCriticas As New Criticas("G")

            Dim registroAtual As Integer = 1
            ' The doubled braces survive interpolation as {0}, which String.Format fills later.
            ' With 120 records the text becomes "... {0} de 120", and record 5 shows "... 5 de
            ' 120".
            Dim lstrAvisoAProcessar As String = $"Aguarde... Gerando Faixas de Tempo {{0}} de {Registros}"

            While Not sncFuncionario.EOF
                Dim cdMatricula = sncFuncionario("cdMatricula").Value
                Dim sqContrato = sncFuncionario("sqContrato").Value
                ' Built in the same (matrícula, contract) form as
                ' MovimentoFaixaTempo.MatriculaContrato, so the saved groups can be found.
                Dim matrContr = (cdMatricula, sqContrato)
                If movimentosFaixaTempo.ContainsKey(matrContr) Then
                    For Each registro In movimentosFaixaTempo(matrContr)
                        SetPanelCaption(pnlAviso, String.Format(lstrAvisoAProcessar, registroAtual))
                        registroAtual += 1
                        SetPanelCaption(pnlAviso1, cdMatricula & "  " & sncFuncionario("nmFuncionario").Value & "  Faixa: " & registro.cdFaixa)

                        loFaixaTempo.VerificaItensRepetidosFaixaTempoOuGrupo(registro.cdFaixa, 0)
                        'GERA CALENDÁRIO
                        Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, False)
                        Dim snpHistFaix As DAORecordset
                        sql.Clear()
                        sql.AppendLine("SELECT TOP 1 1 FROM HistoricoFaixaTempo WITH (NOLOCK)")
                        sql.AppendLine($"WHERE cdMatricula = {cdMatricula} AND sqContrato = {sqContrato}")
                        sql.AppendLine($"AND cdFaixa = {registro.cdFaixa}")

                        If ExecuteQuery(sql.ToString, snpHistFaix) = False Then Exit Sub

                        If Not snpHistFaix.EOF Then
                            'O Funcionário já possui movimento de Faixa de Tempo
                            locCriticas.Add(cdMatricula & "-" & sqContrato & " " & sncFuncionario("nmFuncionario").Value)
                        Else
                            'GERA MOVIMENTOS DE FAIXAS DE TEMPO
                            Dim loHistoricoTSApuracao As New clsHistoricoTSApuracao
                            With loHistoricoTSApuracao
                                ' The saved dates replace the screen inputs; a movement end that
                                ' is not a date is sent as "".
                                .AtualizaHistoricoFaixaTempo(registro.cdFaixa, registro.dtInicioMovto, If(IsDate6(registro.dtFimApuracao), registro.dtFimApuracao, ""), If(IsDate6(registro.dtFimMovto), registro.dtFimMovto, ""), False, registro.nrPeriodosAnteriorGP)

                                If .FaixaTempoVerificaProntaParaCalculo(cdMatricula, sqContrato) Then
                                    .FaixaTempoAtualizaFuncionario(cdMatricula, sqContrato)
                                End If
                            End With
                            loHistoricoTSApuracao = Nothing

                            ' Same cleanup after generation as in cmdGera_Click.
                            Call DeletaFiltroResultado(cdMatricula, sqContrato, "HistoricoFaixaTempo", 0)
                            'Apaga todos os cálculos a partir do primeiro movimento de faixa de tempo
                            Call DeletaCalculoMatricula(sncFuncionario("cdPessoa").Value, cdMatricula, sqContrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                        End If

                        snpHistFaix.Close()
                    Next

                End If

                sncFuncionario.MoveNext()

            End While

            sncFuncionario.Close()

            If locNomeTabelaWorkFuncionings <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(locNomeTabelaWorkFuncionings)
            End If

            locCriticas.RelataCriticas()

            ' Resets the selection to all employees, as cmdGera_Click does.
            dadosSelecaoFuncionario.SelecaoMatricula = New typMatricula(1) {}
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"

            Call supLimpaForm(Form)

            Screen6.MousePointer = vbDefault
            If supAmbienteDesktop() Then
                HidePanels()
            End If

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region
#Region "Métodos de acesso ao banco de dados"
    ''' <summary>
    ''' Runs a statement with no result set; nonzero from supCreateRecordset means success.
    ''' </summary>
    Private Function ExecuteNonQuery(sql As String) As Boolean
        Return supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) <> 0
    End Function
    ''' <summary>
    ''' Opens a recordset into rs; nonzero means success.
    ''' </summary>
    Private Function ExecuteQuery(sql As String, ByRef rs As DAORecordset) As Boolean
        Return supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, rs) <> 0
    End Function
#End Region

    ''' <summary>
    ''' The panel helpers act only in the desktop environment, so the batch routines can call them
    ''' anywhere.
    ''' </summary>
    Private Sub SetPanelsColors(forecolor As Color, backcolor As Color)
        If supAmbienteDesktop() Then
            pnlAviso.ForeColor = forecolor
            pnlAviso.BackColor = backcolor
            pnlAviso.Visible = True
            pnlAviso1.ForeColor = forecolor
            pnlAviso1.BackColor = backcolor
            pnlAviso1.Visible = True
        End If
    End Sub
    Private Sub SetPanelCaption(panel As SUControls.SUSSPanel, text As String)
        If supAmbienteDesktop() Then
            panel.Caption = text
            panel.Refresh()
        End If
    End Sub
    Private Sub HidePanels()
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso1.Visible = False
        End If
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Collects one line per employee flagged during a batch. RelataCriticas prints report 169 only
    ''' when the list is not empty, with a heading in singular or plural. For example, one entry
    ''' gives "Funcionário já possui …".
    ''' </summary>
    Private Class Criticas
        Private listaCriticas As New List(Of String)
        Private mensagem As String

        Public Sub Add(critica As String)
            listaCriticas.Add(critica)
        End Sub

        Public Sub RelataCriticas()

            If listaCriticas.Any AndAlso
               supInicializaRelatorio(169, $"<@{glbNomeEmpresa}@><@{DateAndTime.Now:MM/yyyy}@>", Nothing) Then
                Dim locLinha = New String(" "c, 80)
                supMontaLinha(locLinha, "Funcionário " & If(listaCriticas.Count = 1, "já possui ", "já possuem ") & mensagem, 48, "E", 1)
                'Imprime a linha
                supImprimeLinha(locLinha, "")
                'Imprime a linha
                supImprimeLinha(locLinha, "")
                For Each critica In listaCriticas
                    supImprimeLinha(critica, "")
                Next

                'controle da finalização do relatório
                supFinalizaRelatorio(Nothing)
            End If
        End Sub

        ''' <summary>
        ''' "G" (any case) selects the movement heading; any other code selects the financial-record
        ''' heading.
        ''' </summary>
        Public Sub New(operacao As String)
            mensagem = If(operacao.ToUpper() = "G", "Movimento de Faixa de Tempo", "Ficha Financeira")
        End Sub
    End Class

    ''' <summary>
    ''' One FaixaTempo row, mapped column by column from a recordset.
    ''' </summary>
    Private Class FaixaTempo
        Public cdFaixa As Integer ' Primary Key
        Public cdVerbaFaixa As Integer
        Public dsFaixa As String
        Public InRetorno As String
        Public InCriterioConcessao As String
        Public nrCiclosAbonar As Integer
        Public CdAfastamento As Integer
        Public InCriterioInicio As String
        Public dtInicioFaixa As Date
        Public dtFimFaixa As Date

        Public Overrides Function ToString() As String
            Return $"cdFaixa:{cdFaixa} cdVerbaFaixa:{cdVerbaFaixa} dsFaixa:{dsFaixa} InRetorno:{InRetorno} InCriterioConcessao:{InCriterioConcessao} InCriterioInicio:{InCriterioInicio} dtInicioFaixa:{dtInicioFaixa:dd/MM/yyyy} dtFimFaixa:{dtFimFaixa:dd/MM/yyyy}"
        End Function

        ''' <summary>
        ''' Appends a label for InRetorno; a code not listed returns Nothing.
        ''' </summary>
        Public Function FaixaRetorno() As String
            Select Case InRetorno
                Case "D"
                    Return $"{dsFaixa} (Dias Licença/Abono)"
                Case "P"
                    Return $"{dsFaixa} (Número de Períodos)"
                Case "F"
                    Return $"{dsFaixa} (Progressão Fxa Função)"
                Case "C"
                    Return $"{dsFaixa} (Progressão Fxa Cargo)"
                Case "V"
                    Return $"{dsFaixa} (Progressão Verba)"
                Case Else
                    Return Nothing

            End Select
        End Function

        Public Sub New(snp As DAORecordset)
            Me.cdFaixa = snp("cdFaixa").Value
            Me.cdVerbaFaixa = snp("cdVerbaFaixa").Value
            Me.dsFaixa = snp("dsFaixa").Value
            Me.InRetorno = snp("InRetorno").Value
            Me.InCriterioConcessao = snp("InCriterioConcessao").Value
            Me.nrCiclosAbonar = snp("nrCiclosAbonar").Value
            Me.CdAfastamento = snp("CdAfastamento").Value
            Me.InCriterioInicio = snp("InCriterioInicio").Value
            Me.dtInicioFaixa = snp("dtInicioFaixa").Value
            Me.dtFimFaixa = snp("dtFimFaixa").Value
        End Sub

        Private Const sql As String = "SELECT cdFaixa, cdVerbaFaixa, dsFaixa, InRetorno, InCriterioConcessao, nrCiclosAbonar, CdAfastamento, InCriterioInicio, dtInicioFaixa, dtFimFaixa FROM FaixaTempo WITH (NOLOCK)"

        ''' <summary>
        ''' Returns Nothing when the query fails or the code has no row.
        ''' </summary>
        Public Shared Function GetByFaixa(faixa As Integer) As FaixaTempo
            Dim locRS As DAORecordset

            If Not supCreateRecordset(sql & " WHERE cdFaixa = " & CStr(faixa), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, locRS) Then Return Nothing
            If locRS.EOF Then Return Nothing

            Return New FaixaTempo(locRS)
        End Function

        ''' <summary>
        ''' Only ranges present in the Lei 173/20 parametrisation table; Nothing when the query
        ''' fails or returns no rows.
        ''' </summary>
        Public Shared Function GetFaixasLei173_20() As List(Of FaixaTempo)
            Dim locRS As DAORecordset

            If Not supCreateRecordset(sql & " INNER JOIN PARAMETRIZACAO_LEI_173_20_ATS on cdFaixa = cd_Faixa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, locRS) Then Return Nothing
            If locRS.EOF Then Return Nothing
            Dim lista = New List(Of FaixaTempo)()

            Do While Not locRS.EOF
                lista.Add(New FaixaTempo(locRS))
                locRS.MoveNext()
            Loop

            Return lista
        End Function

    End Class

    ''' <summary>
    ''' Snapshot of a MovimentoFaixaTempo row, kept so a deleted movement can be written to CSV and
    ''' regenerated.
    ''' </summary>
    Private Class MovimentoFaixaTempo
        Public cdMatricula As Integer
        Public sqContrato As Short
        Public cdFaixa As Short
        Public dtInicioMovto As Date
        Public dtFimApuracao As Date
        Public dtFimMovto As Date?
        Public nrPeriodosAnteriorGP As Short

        ''' <summary>
        ''' Dictionary key in cmdRegera173_Click and Regera, set once in the constructor.
        ''' </summary>
        Public ReadOnly Property MatriculaContrato As (Integer, Short)

        Public Overrides Function ToString() As String
            Return $"Matr:{cdMatricula} Contr:{sqContrato} Faixa:{cdFaixa} InicioMvto:{dtInicioMovto:dd/MM/yyyy} FimApuração{dtFimApuracao:dd/MM/yyyy} FimMvto:{dtFimMovto:dd/MM/yyyy} PeriodosAnterior:{nrPeriodosAnteriorGP}"
        End Function

        Public Shared Function ToCSVHeader() As String
            Return "cdMatricula,sqContrato,cdFaixa,dtInicioMovto,dtFimApuracao,dtFimMovto,nrPeriodosAnteriorGP"
        End Function
        Public Function ToCSV() As String
            ' Dates use dd/MM/yyyy; a null movement end produces an empty field.
            Return $"{cdMatricula},{sqContrato},{cdFaixa},{dtInicioMovto:dd/MM/yyyy},{dtFimApuracao:dd/MM/yyyy},{dtFimMovto:dd/MM/yyyy},{nrPeriodosAnteriorGP}"
        End Function
        Public Sub New(snp As DAORecordset)
            cdMatricula = snp("cdMatricula").Value
            sqContrato = snp("sqContrato").Value
            cdFaixa = snp("cdFaixa").Value
            dtInicioMovto = snp("dtInicioMovto").Value
            dtFimApuracao = snp("dtFimApuracao").Value
            ' The movement end is assigned only when the column has a value; otherwise it stays
            ' null.
            If snp("dtFimMovto").Value <> Nothing Then
                dtFimMovto = snp("dtFimMovto").Value
            End If

            nrPeriodosAnteriorGP = snp("nrPeriodosAnteriorGP").Value
            MatriculaContrato = (cdMatricula, sqContrato)
        End Sub

        ''' <summary>
        ''' Takes a ready-made WHERE clause and returns the first matching movement, or Nothing when
        ''' the query fails or finds no row.
        ''' </summary>
        Public Shared Function GetFromFuncionario(whereMatriculaContratoFaixa) As MovimentoFaixaTempo
            Dim locRS As DAORecordset

            If Not supCreateRecordset("SELECT cdMatricula, sqContrato, cdFaixa, dtInicioMovto, dtFimMovto, dtFimApuracao, nrPeriodosAnteriorGP FROM MovimentoFaixaTempo WITH (NOLOCK) " & whereMatriculaContratoFaixa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSicronize, glbPlataforma, locRS) Then Return Nothing
            If locRS.EOF Then Return Nothing

            Return New MovimentoFaixaTempo(locRS)
        End Function

    End Class

End Class
