' Runs a vacation payroll calculation screen: it checks the chosen date range, builds SQL filters
' over Funcionario and PeriodoConcessao, and hands the work to InicioCalculo. The button bar
' routes "Seleciona" to the employee selection dialog and "Consulta Ficha" to the financial record
' form. "Calcula" goes through the security and interrupted-calculation checks before
' cmdCalcula_Click runs. State passes through shared globals (glcSQL, GlcTipoCalculo,
' glcDtInicioCalculo, glcDtFimCalculo, file number 1 for Critica.txt), so the filter must be built
' and the file opened before InicioCalculo, and the file closed before VerificaCriticas. When the
' range falls in a later month than the payroll and matching periods or month-reference formulas
' exist, the monthly payroll is calculated first and the vacation pass then reruns.
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports GP.Dominio


Public Class clrCalculoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Selection filters shared by frmSeleciona, funSQLSelecao, InicioCalculo and the calculation
    ''' security routines; its dtDe/dtAte fill the date masks.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locDataBaseSegurancaODBC As DAODatabase
    Dim qryTipoCalculo As DAOQueryDef
    Dim snpWork As DAORecordset

    ''' <summary>
    ''' Set True while a calculation runs; it stops a second Calcula or a new selection from
    ''' starting until the run resets it.
    ''' </summary>
    Dim locProcessando As Short
    ''' <summary>
    ''' Holds the calculation type this screen had before a pending calculation record overwrites
    ''' GlcTipoCalculo, so the two can be compared.
    ''' </summary>
    Dim locTipoCalculo As Short
    Dim locSegurancaVerbaAlocada As Short

    Public WithEvents mskDataDe As ISUMask
    Public WithEvents mskDataAte As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdCancela As ISUCommandButton
    Public WithEvents cboTipoCalculo As ISUComboBox
    Friend WithEvents pnlFuncionario As SUSSPanel

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' An empty string from Verifica_Seguranca_Calculo means nothing is pending, and the function
    ''' returns False so the caller starts a new run. Otherwise the pending record is unpacked into
    ''' the globals, and a nonzero result tells the caller to skip cmdCalcula_Click.
    ''' </summary>
    Public Function CalculoInterrompido() As Short
        CalculoInterrompido = False
        locTipoCalculo = GlcTipoCalculo
        glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)

        If glcSQLCalculo <> "" Then
            CalculoInterrompido = True
            ' The string is '@'-separated and read in a fixed order: type, habilitation sequence,
            ' calculation date, selection SQL, start date, end date. Each pair of lines takes the
            ' text before the first '@' and then drops everything through it, so "A@B@C@..."
            ' yields A and leaves "B@C@...". Every field, the last included, is read up to an '@'.
            GlcTipoCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSqHabilitacao = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDataCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcSQL = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtInicioCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
            glcDtFimCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
            ' Shows the pending period in the masks so that the resumed run and the later critique
            ' report use the same dates.
            Me.mskDataDe.Text = glcDtInicioCalculo
            Me.mskDataAte.Text = glcDtFimCalculo
            sbbButtonBar.Buttons("Calcula").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False
            cmdCancela.Enabled = True
            CalculoInterrompido = 0

            ' If the pending run has this screen's type, the user may resume or release it; a
            ' different type blocks the screen until that run is finished elsewhere.
            If locTipoCalculo = GlcTipoCalculo Then
                If supFMsgBox("O último processo de cálculo foi interrompido. Deseja continuá-lo? ", MB_ICONQUESTION + MB_YESNO, 0) = vbYes Then
                    ' Critica.txt, opened as file 1, collects the calculation's critique messages;
                    ' it must be closed before VerificaCriticas reads it.
                    FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    locTabelaWorkCalculo = "Funcionario"
                    ' "I" resumes the run using the globals just restored from the pending record.
                    InicioCalculo("I", Me.Form, GlcOpcaoCalculo, False, dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)
                    glcSQLCalculo = ""
                    locProcessando = False
                    FileClose6(1)
                    VerificaCriticas("Férias", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
                    CalculoInterrompido = vbTrue
                Else
                    ' Declining marks the security record ("S") and the habilitation ("C") so the
                    ' interrupted run is released, then re-enables the buttons.
                    Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
                    AtualizaHabilitacaoCalculo("C", dadosSelecaoFuncionario.inOpcaoFiltragem.Value)
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    sbbButtonBar.Buttons("Calcula").Enabled = True
                    sbbButtonBar.Buttons("Seleciona").Enabled = True
                    cmdCancela.Enabled = True

                    ' The multiuser lock is reopened only for non-"M" filtering outside query
                    ' mode, matching how cmdCalcula_Click takes it.
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                        If InStr(Me.Form.Text, "(Consulta)") = 0 Then
                            CalculoMultiusuarioAbre()
                        End If
                    End If
                    CalculoInterrompido = vbTrue
                End If
            Else
                supSMsgBox("O cálculo (" + BuscaDescricao("TipoCalculo", CStr(GlcTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "") + ") está em andamento. Para liberar, você deve concluí-lo.", vbExclamation)
                CalculoInterrompido = vbTrue

                supFechaForm()
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the employee filter in glcSQL. The base selection has its first four characters
    ''' dropped, and an EXISTS is added for a PeriodoConcessao row of the same matricula and
    ''' contract. Since AND binds tighter than OR, a row matches when its concession starts inside
    ''' Data De..Data Até (unless it already has a payroll payment date before Data De while
    ''' starting in the payroll month), or through the payment-date branch below. In every case the
    ''' row must be unpaid, or paid with a payroll date from the payroll month on, and must not be
    ''' type 'R'.
    ''' </summary>
    Public Sub SqlSelecaoFerias()

        glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glcSQL = Mid(glcSQL, 5)
        glcSQL = glcSQL & " and exists (Select cdMatricula,sqContrato From PeriodoConcessao"
        glcSQL = glcSQL & " Where (PeriodoConcessao.cdMatricula = Funcionario.cdMatricula"
        glcSQL = glcSQL & " and PeriodoConcessao.sqContrato = Funcionario.sqContrato)"
        glcSQL = glcSQL & " and ((PeriodoConcessao.DtInicioConcessao Between #" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

        glcSQL = glcSQL & " And Not(DtPgtoFolha < '" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "' and DtPgtoFolha is not null"
        glcSQL = glcSQL & " and PeriodoConcessao.DtInicioConcessao Between #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(UltimoDiaDoMes(glbDtRef), "mm/dd/yyyy", 0, 0) & "#)"
        If CBool(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inPermiteFeriasRetroativa", "")) = True Then
            glcSQL = glcSQL & " or ((PeriodoConcessao.DtPagamento Between #" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glcSQL = glcSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            glcSQL = glcSQL & " and (inTipoConcessao = 'A' or inTipoConcessao = 'I'))))"
        Else
            glcSQL = glcSQL & " or (PeriodoConcessao.DtPgtoFolha Between #" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glcSQL = glcSQL & " and  PeriodoConcessao.InTipoConcessao = 'I')"
            glcSQL = glcSQL & "))"
        End If
        glcSQL = glcSQL & " and (InPagtoFolha = 'N'"
        glcSQL = glcSQL & "  or (InPagtoFolha = 'S'"
        ' With "M" filtering, rows already marked paid qualify whatever their payroll payment
        ' date.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
            glcSQL = glcSQL & " and PeriodoConcessao.DtPgtoFolha >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        End If
        glcSQL = glcSQL & ")) and PeriodoConcessao.InTipoConcessao <> 'R')"

    End Sub

    ''' <summary>
    ''' Leaving the combo always puts it back on its first item and the type back to vacation.
    ''' </summary>
    Public Sub cboTipoCalculo_Leave()

        Try

            '<UCM parCodigoUCM=U00360> Alterar o evento Leave do objeto cboTipoCalculo, conforme especificação.
            cboTipoCalculo.ListIndex = 0
            '<ECM U00360>
            '<UCM parCodigoUCM=U00361> Incluir o código abaixo no evento Leave do objeto cboTipoCalculo, conforme especificação.
            GlcTipoCalculo = TipoCalculo.Ferias
            '<ECM U00361>

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Routes button bar clicks by caption; unknown captions do nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            '<UCM parCodigoUCM=U00536> Alterar o evento Outros Eventos do objeto sbbButtonBar, conforme especificação.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Calcula"
            '<ECM U00536>
                    '<UCM parCodigoUCM=U00537> Incluir o -código abaixo no evento Outros Eventos do objeto sbbButtonBar, conforme especificação
                    If VerificaSegurancaExecucaoCalculo() Then
                        Exit Sub
                    End If

                    ' A new calculation starts only when nothing was pending; the pending cases
                    ' were already resumed, released or refused inside CalculoInterrompido.
                    If Not CalculoInterrompido() Then
                        cmdCalcula_Click()
                    End If
                    '<ECM U00537>
                Case "Consulta Ficha"
                    ' The form closes before the financial record form opens for vacations with
                    ' the current selection.
                    supFechaForm()
                    GPForms.frmFichaFinanceira.Show(False, True, TipoCalculo.Ferias, dadosSelecaoFuncionario)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONSTOP)

        End Try
    End Sub

    ''' <summary>
    ''' Validates the dates, decides whether a monthly payroll pass must come first, then runs the
    ''' calculation. Labels and GoTo link the vacation pass (Calcula) and the monthly pass
    ''' (Calcula_Folha_Mensal), and both share Inicio_Calculo. Month comparisons use zero-padded
    ''' "yyyy/mm" strings, so string order matches date order.
    ''' </summary>
    Private Sub cmdCalcula_Click()

        Dim locParmAutomatico As Short
        Dim locSQLFerias As String = ""
        Dim locTabelaWork As String

        locTabelaWork = ""


        Try

            sbbButtonBar.Buttons("Consulta Ficha").Enabled = False

            ' Old financial record query data is removed and its button stays disabled until the
            ' new run shows there is something to view.
            Call DeletaTabelaConsultaFichaFinanceira()

            '<UCM parCodigoUCM=U00159> Alterar o evento Click do objeto cmdCalcula, conforme especificação
            If Not IsDate6(mskDataDe.FormattedText) Then

                supSMsgBox("Data (De) inválida.", vbExclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub

            End If

            If Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                supSMsgBox("Data (De) menor que a Data da Folha.", vbExclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            If Not IsDate6(mskDataAte.FormattedText) Then

                supSMsgBox("Data (Até) inválida.", vbExclamation)
                supVoltaCampo(sbbButtonBar)

                Exit Sub

            End If



            If Format6(mskDataAte.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                supSMsgBox("Data (Até) menor que a Data da Folha.", vbExclamation)
                supVoltaCampo(sbbButtonBar)

                Exit Sub

            End If

            If Format6(mskDataAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(mskDataDe.FormattedText, "yyyy/mm/dd", 0, 0) Then

                supSMsgBox("Data (Até) menor do que a Data De.", vbExclamation)
                supVoltaCampo(sbbButtonBar)

                Exit Sub

            End If

            ' Both dates must fall in the same month and year; the earlier checks already put that
            ' month no earlier than the payroll month.
            If Not (Format6(mskDataAte.FormattedText, "yyyy/mm", 0, 0) = Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0)) Then
                supSMsgBox("O mês/ano de ""Data De"" e ""Data Até"" devem ser iguais.", vbExclamation)
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            glcSQL = ""
            FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            ' Only for a month after the payroll month. It counts employees who have a concession
            ' period in the range and whose acquisition period ends in the payroll month or later.
            ' If any exist and the monthly payroll is not closed, the monthly payroll is
            ' calculated first.
            If Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
                glcSQL = Mid(glcSQL, 5)
                glcSQL = glcSQL & " and (exists (Select PeriodoConcessao.cdMatricula,PeriodoConcessao.sqContrato From PeriodoConcessao,PeriodoAquisicao"
                glcSQL = glcSQL & " Where (PeriodoConcessao.cdMatricula = Funcionario.cdMatricula"
                glcSQL = glcSQL & " and PeriodoConcessao.sqContrato = Funcionario.sqContrato)"
                glcSQL = glcSQL & " and (PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
                glcSQL = glcSQL & " and PeriodoAquisicao.sqContrato = Funcionario.sqContrato"
                glcSQL = glcSQL & " and PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
                ' One month after glbDtRef minus one day; when glbDtRef is the first of a month
                ' this is that month's last day.
                glcSQL = glcSQL & " and (dtFimPeriodo between #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                glcSQL = glcSQL & " or  dtFimPeriodo > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#))"
                glcSQL = glcSQL & " and PeriodoConcessao.DtInicioConcessao Between #" & Format6(mskDataDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDataAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glcSQL = glcSQL & " and (InPagtoFolha = 'N'"
                glcSQL = glcSQL & "  or (InPagtoFolha = 'S'"
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                    glcSQL = glcSQL & " and PeriodoConcessao.DtPgtoFolha >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                End If
                glcSQL = glcSQL & ")) and PeriodoConcessao.InTipoConcessao <> 'R'))"
                ' This Funcionario query stays in glbSQL and later becomes locSQLFerias for the
                ' automatic monthly pass.
                glbSQL = "Select * from Funcionario"
                glbSQL = glbSQL & " where cdMatricula > 0"
                glbSQL = glbSQL & " and " & glcSQL
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If
                ' The record count is kept in glbParametro and the snapshot closed before the
                ' count is tested.
                glbParametro = glbSnapShot.RecordCount
                glbSnapShot.Close()
                If CDbl(glbParametro) > 0 Then
                    SqlSelecaoFerias()
                    If Not VerificaCalculoFechado(False, TipoCalculo.FolhaMensal) Then
                        GoTo Calcula_Folha_Mensal
                    End If
                Else
                    ' If no employee matched, the monthly pass still runs first when a BaseFormula
                    ' with inMesReferencia = 1 feeds a Verba below 1000 or from 4000 to 5999. This
                    ' path does not check whether the monthly payroll is closed.
                    If Not supCreateRecordset("SELECT * FROM BaseFormula" &
                                          " Where inMesReferencia = 1" &
                                          " And Exists(SELECT * FROM Verba" &
                                          " Where Verba.cdFormula = BaseFormula.cdFormula" &
                                          " and (cdVerba < 1000 or cdVerba between 4000 and 5999))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        Exit Sub
                    End If
                    glbParametro = glbSnapShot.RecordCount
                    glbSnapShot.Close()

                    If CDbl(glbParametro) > 0 Then
                        SqlSelecaoFerias()
                        GoTo Calcula_Folha_Mensal
                    End If
                End If
            End If
' Reached first by normal flow, then again after an automatic monthly pass to run the vacation
' calculation itself.
Calcula:
            GlcTipoCalculo = TipoCalculo.Ferias
            GlcOpcaoCalculo = enuOpcaoCalculo.enuNormal
            glcDtInicioCalculo = mskDataDe.FormattedText
            glcDtFimCalculo = mskDataAte.FormattedText

            ' List index 0 is vacation; any other index is vacation advance.
            If cboTipoCalculo.ListIndex = 0 Then
                GlcTipoCalculo = TipoCalculo.Ferias
            Else
                GlcTipoCalculo = enuTipoCalculo.enuAdiantamentoFerias
            End If

            ' Outside query mode the multiuser lock must be taken ("M" filtering passes True);
            ' failure means a collective calculation or table maintenance is running.
            If InStr(Me.Form.Text, "(Consulta)") = 0 Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                    If Not CalculoMultiusuarioFecha(True) Then
                        supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção Tabelas de Cálculo.", vbExclamation)
                        Exit Sub
                    End If
                Else
                    If Not CalculoMultiusuarioFecha(False) Then
                        supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção Tabelas de Cálculo.", vbExclamation)
                        Exit Sub
                    End If
                End If
            End If

            If locProcessando Then
                Exit Sub
            End If

            glcSqHabilitacao = 1
            ' Keeps Data De's month and year with the day set to 01.
            glcDataCalculo = "01/" & Format6(mskDataDe.FormattedText, "mm/yyyy", 0, 0)

' Shared start point for the vacation and the automatic monthly passes.
Inicio_Calculo:
            glcSQLCalculo = ""
            locCancelaCalculo = False
            locProcessando = True
            If supAmbienteDesktop() Then
                CType(Me.pnlFuncionario, VB6Label).Caption = "Inicializando"
            End If
            supLogAtualizacao(sbbButtonBar.Menu, "ALT Cálculo-Tipo:" + Trim(cboTipoCalculo.Text) + " ;Datade:" + mskDataDe.FormattedText + " ;DataAté:" + mskDataAte.FormattedText)

            ' A monthly pass keeps the glcSQL already built before the jump; a vacation pass
            ' rebuilds it, and for a future month also keeps a full Funcionario SELECT for the
            ' cleanup below.
            If Not (GlcTipoCalculo = TipoCalculo.FolhaMensal And glcSQL <> "") Then
                SqlSelecaoFerias()
                If Format6(mskDataDe.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    locSQLFerias = "Select * from Funcionario where " & glcSQL
                End If
            End If

            locTabelaWorkCalculo = "Funcionario"

            ' locParmAutomatico is True only after a jump from Calcula_Folha_Mensal; it becomes
            ' the flag InicioCalculo receives.
            If locParmAutomatico Then
                glbParametro = True
            Else
                glbParametro = False
            End If

            If CBool(glbParametro) Then
                supSMsgBox("Será calculado a folha mensal para períodos com data de fechamento Igual ou Maior que a data de competência da folha, para cálculo das médias" & vbCr & "ou Fórmula com ref. = 1 (Folha Mensal da Competência anterior).", vbInformation)
                ' The monthly pass reuses the Funcionario query from the future-month check as its
                ' employee set.
                locSQLFerias = glbSQL
            End If

            ' A vacation pass with a saved employee query runs as retroactive vacation.
            If GlcTipoCalculo = TipoCalculo.Ferias And locSQLFerias <> "" Then
                GlcOpcaoCalculo = enuOpcaoCalculo.enuFeriasRetroativas
            End If

            InicioCalculo("N", Me.Form, GlcOpcaoCalculo, CBool(glbParametro), dadosSelecaoFuncionario, Nothing, False, False, Nothing, Nothing, 0)

            ' After the vacation pass of a future month, while the monthly payroll is still open,
            ' the monthly results for these employees are deleted through a temporary table of
            ' matricula and contract.
            If locSQLFerias <> "" And GlcTipoCalculo = TipoCalculo.Ferias And Not VerificaCalculoFechado(False, TipoCalculo.FolhaMensal) Then

                ' The name gets the Timer6 value formatted to six digits, e.g. 45296 becomes
                ' "Work045296".
                locTabelaWork = "Work" + Format6(Timer6(), "000000", 0, 0)

                ' Mid(..., 9) drops the 8 characters "Select *", so the query's "from Funcionario
                ' where ..." follows the INTO clause.
                glbSQL = "Select cdMatricula, sqContrato, 0 as TemDemitidoNoMes, 0 as TemDecimo into " & locTabelaWork & " " & Mid(locSQLFerias, 9)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then

                End If

                Call DeletaCalculoGeral("", Me.Form, glbDtRef, TipoCalculo.FolhaMensal, 1, 0, False, True, locTabelaWork, False)

                glbSQL = "Drop Table " & locTabelaWork
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then

                End If
            End If

            ' Clears the run guard; for non-"M" filtering outside query mode the multiuser lock is
            ' released again.
            locProcessando = False

            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
                If InStr(Me.Form.Text, "(Consulta)") = 0 Then
                    CalculoMultiusuarioAbre()
                End If
            End If

            If supAmbienteDesktop() Then
                CObj(Me.Form).SetFocus()
            End If
            ' After an automatic monthly pass that was not cancelled, the flag is cleared and flow
            ' returns to Calcula for the vacation pass; Critica.txt stays open across both passes.
            If locParmAutomatico And Not locCancelaCalculo Then
                locParmAutomatico = False
                GoTo Calcula
            End If

            ' Closes the critique file so VerificaCriticas can report it; Consulta Ficha is
            ' enabled only if there is data to view.
            FileClose6(1)
            VerificaCriticas("Férias", 1, mskDataDe.FormattedText, mskDataAte.FormattedText)
            If VerificaConsultaFichaFinanceira() Then
                sbbButtonBar.Buttons("Consulta Ficha").Enabled = True
            End If
            Exit Sub

' Sets the globals for the whole payroll month (glbDtRef to its month end, sequence 1) and marks
' the pass automatic so that it returns to Calcula afterwards.
Calcula_Folha_Mensal:
            locParmAutomatico = True

            GlcTipoCalculo = TipoCalculo.FolhaMensal
            GlcOpcaoCalculo = enuOpcaoCalculo.enuNormal
            glcSqHabilitacao = 1
            glcDtInicioCalculo = glbDtRef
            glcDtFimCalculo = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            glcDataCalculo = glbDtRef

            GoTo Inicio_Calculo

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub cmdCalcula_Enter()
    End Sub

    ''' <summary>
    ''' After confirmation it sets locCancelaCalculo, which the running calculation can check and
    ''' which also stops the automatic return to the vacation pass; DoEvents6 lets pending events
    ''' run.
    ''' </summary>
    Public Sub cmdCancela_Click()
        Try


            '<UCM parCodigoUCM=U00161> Alterar o evento Click do objeto cmdCancela, conforme especificação.
            If supFMsgBox("Confirma Cancelamento ?", MB_ICONQUESTION + MB_YESNO, 0) = vbYes Then
               locCancelaCalculo = True
               DoEvents6()
            End If
            '<ECM U00161>

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Ignored while a calculation runs. It sets the dialog's flags (no dismissed employees, date
    ''' range shown, no function filter), shows frmSeleciona, then copies the chosen dates into the
    ''' masks.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try


            '<UCM parCodigoUCM=U00162> Alterar o evento Click do objeto cmdSeleciona, conforme especificação.
            If locProcessando Then
               Exit Sub
            End If

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            dadosSelecaoFuncionario.inFuncao = False
            dadosSelecaoFuncionario.inDemitidosMes = True
            mskDataDe.Text = dadosSelecaoFuncionario.dtDe
            mskDataAte.Text = dadosSelecaoFuncionario.dtAte
            '<ECM U00162>

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Centers the form in the main MDI window, sets the module for the financial record, and fills
    ''' missing selection dates with the payroll month's first day and month end. The combo gets its
    ''' single vacation item, and the calculation type and option are reset before the verba
    ''' security check.
    ''' </summary>
    Public Sub Form_Load()
        Try


            '<UCM parCodigoUCM=U00357> Alterar o evento Load do objeto Form, conforme especificação.
            ajustaPropriedadesPadrao(Me.Form)
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbFichaFinanceirainModulo = "Ferias"

            If supAmbienteDesktop() Then
                CObj(Me.Form).Top = (mdiPrincipal.ScaleHeight - If(mdiPrincipal.sbbButtonBar.Visible, mdiPrincipal.sbbButtonBar.Height, 0) - If(mdiPrincipal.sbbButtonBar.Visible, mdiPrincipal.sbbButtonBar.Height, 0) - CObj(Me.Form).ScaleHeight) / 2
                CObj(Me.Form).Left = (mdiPrincipal.ScaleWidth - CObj(Me.Form).ScaleWidth) / 2
            End If

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = glbDtRef
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            End If

            mskDataDe.Text = dadosSelecaoFuncionario.dtDe
            mskDataAte.Text = dadosSelecaoFuncionario.dtAte
            cboTipoCalculo.AddItem("Férias", -1)
            cboTipoCalculo.ListIndex = 0
            '<UCM parCodigoUCM=U00358> Incluir o -código abaixo no evento Load do objeto Form, conforme especificação
            GlcTipoCalculo = TipoCalculo.Ferias
            GlcOpcaoCalculo = enuOpcaoCalculo.enuNormal
            Call SegurancaVerbaCalculoVerifica(Me.Form)
            '<ECM U00358>

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Clears the module marker set in Form_Load.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            '<UCM parCodigoUCM=U00505> Alterar o evento Unload do objeto Form, conforme especificação.
            glbFichaFinanceirainModulo = ""
            '<ECM U00505>

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

End Class
