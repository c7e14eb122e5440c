' Assigns a pension-fund history to a filtered set of employees, or ends or removes it, and prints
' a listing line for each one handled. The user picks a fund code in mskcdFundoPrevidencia, either
' typed and checked on Leave or chosen through the lookup button; only the Leave check enables
' Grava. The Seleciona button shows a selection form for the filter object
' dadosSelecaoFuncionario. Grava and Exclui each open a transaction and call ProcessaFuncionarios,
' which walks the matching employees, calls clsHistorico.Servico per contract, and itself commits
' or rolls back. Class fields carry state through that walk, notably the latest start month
' touched, which goes to a final service call.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Controller bound to an ISUForm through SUControlador. The WithEvents fields hold the form's
''' button bar, fund-code mask and admission-date option, and the Public Subs are named
''' control_event after them.
''' </summary>
Public Class clrHistoricofundoPrevidencia
    Inherits SUControlador
    ''' <summary>
    ''' Filter settings shared across the class: cmdSeleciona_Click passes this object to the
    ''' selection form, Form_Load sets its date range, Grava describes it in the confirmation, and
    ''' ProcessaFuncionarios builds its SQL from it.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private locContador As Short
    Private glfHistorico As clsHistorico
    ''' <summary>
    ''' Holds the pipe-delimited argument text passed to clsHistorico.Servico.
    ''' </summary>
    Private locString As String = ""
    ''' <summary>
    ''' Latest first-of-month start date touched in the current run, kept as text and compared
    ''' through YYYYMMDD formatting. It is reset at the start of each run and sent to the final
    ''' "99|4|" service call.
    ''' </summary>
    Private locdtCompetencia_Maior As String = ""
    ''' <summary>
    ''' Date read from clsHistorico.NBCASPData_Leitura, used as the lower bound of the
    ''' FichaFinanceira check in the employee loop.
    ''' </summary>
    Private locdtNBCASP As String = ""
    ''' <summary>
    ''' Once set, the per-employee FichaFinanceira check is skipped, so the warning is asked at most
    ''' once per run.
    ''' </summary>
    Private locTemFichaAposNBCASP As Boolean
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskcdFundoPrevidencia As ISUMask
    Public WithEvents optDataAdm As ISUOptionButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Acts only on the "Seleciona" event name, and any other name falls through. Errors here show
    ''' as a critical message rather than going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the generic table lookup on TipoFundoPrevidencia, sorted by description, configured
    ''' wholly through glb* globals that supConsultaTabela reads. Platform 1 uses the database name
    ''' with a blank connect string, and any other platform uses the ODBC connect string.
    ''' </summary>
    Public Sub mskcdFundoPrevidencia_ButtonClick()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Fundo de Previdência"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFundoPrevidencia"
            glbSQL = "Select * from TipoFundoPrevidencia "
            glbSQL = glbSQL & " order by dsFundoPrevidencia"
            supConsultaTabela("", Nothing)

            ' glbItemSelect carries the chosen code back, and empty means nothing was picked. A
            ' pick fills the code and description but does not enable Grava, which only
            ' mskcdFundoPrevidencia_Leave does.
            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = glbItemSelect
                mskcdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
            Else
                supVoltaCampo(mskcdFundoPrevidencia)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removal path. It needs a nonzero fund code and the user's "Exclui" authorization. Val turns
    ''' non-numeric text into zero, so such text is rejected too. It then wraps
    ''' ProcessaFuncionarios(True) in a transaction and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        On Error GoTo TrataErro

        If Val(mskcdFundoPrevidencia.Text) = 0 Then
            supSMsgBox("Informe Tipo Fundo de Previdência!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskcdFundoPrevidencia)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If


        supBeginTrans()
        ProcessaFuncionarios(True)
        supCommitTrans()
        supLimpaForm(Me.Form)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro picks the recovery: 1 retries the failing statement through Resume, 2
        ' clears the form, and any other result just leaves the Sub.
        Select Case supVerificaErro(Err)
            Case 1

                Resume

            Case 2

                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Assignment path. It summarizes the employee filter for confirmation, checks authorization,
    ''' opens a transaction and runs ProcessaFuncionarios(False), which ends the transaction itself.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        On Error GoTo TrataErro

        If Val(mskcdFundoPrevidencia.Text) = 0 Then
            supSMsgBox("Informe Tipo Fundo de Previdência!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskcdFundoPrevidencia)
            Exit Sub
        End If


        glbParametro = ""

        ' Maps the filter option letter to a label, and any other letter leaves the label empty.
        Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            Case "T"
                glbParametro = "Todos"
            Case "O"
                glbParametro = "Lotação"
            Case "I"
                glbParametro = "Indicador Funcional"
            Case "M"
                glbParametro = "Matrícula"
        End Select

        glbParametro1 = ""
        ' A selection list counts as used when UBound6 reports an upper bound above zero.
        If UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
            glbParametro1 = glbParametro1 & " + Vínculo"
        End If
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            glbParametro1 = glbParametro1 & " + Cargo"
        End If
        If UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
            glbParametro1 = glbParametro1 & " + Grupo Cargo"
        End If

        ' With no main option, Mid from position 4 drops the leading " + " (three characters), so
        ' " + Vínculo + Cargo" becomes "Vínculo + Cargo".
        If glbParametro = "" Then
            glbParametro1 = Mid(glbParametro1, 4)
        End If
        glbParametro = glbParametro & glbParametro1

        ' Only an explicit Yes goes on, and declining happens before any transaction is opened.
        If supFMsgBox(("Selecionado (" & glbParametro & ") Confirma ? "), vbQuestion + vbYesNo, 0) <> vbYes Then
            Exit Sub
        End If

        DoEvents6()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        supBeginTrans()
        ProcessaFuncionarios(False)
        supLimpaForm(Me.Form)
        supVoltaCampo(mskcdFundoPrevidencia)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Exit Sub

TrataErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1

                Resume

            Case 2

                supLimpaForm(Me.Form)
        End Select

    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()
            supVoltaCampo(mskcdFundoPrevidencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets fixed options on the shared filter before showing the selection form. Dismissed
    ''' employees are neither shown nor included, the cedência and função options are shown, and the
    ''' date range and other screens are hidden. The same object is later read by Grava and
    ''' ProcessaFuncionarios.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the default filter range from glbDtRef. dtAte is one month later minus one day, so when
    ''' glbDtRef is a month's first day, dtAte is that month's last day.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call Limpa_form()
            dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy")
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns to the entry state: Grava is disabled until a valid code passes
    ''' mskcdFundoPrevidencia_Leave, and the code field is enabled and emptied.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            mskcdFundoPrevidencia.Enabled = True
            mskcdFundoPrevidencia.Clear()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs supValidaCampo first, then requires the code to resolve to a TipoFundoPrevidencia
    ''' description. Only a code that passes both enables Grava, and an unknown code returns focus
    ''' to the field.
    ''' </summary>
    Public Sub mskcdFundoPrevidencia_Leave()

        Try

            If Not supValidaCampo(mskcdFundoPrevidencia) Then
                Exit Sub
            End If
            mskcdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
            If mskcdFundoPrevidencia.Description = "" Then
                supSMsgBox("Tipo Fundo de Previdência Inválido!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdFundoPrevidencia)
                Exit Sub
            End If
            sbbButtonBar.Buttons("Grava").Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Core loop for both buttons. It expects the caller to have opened a transaction and ends it
    ''' with a commit or rollback on the paths through its labels. PExclui is untyped and is tested
    ''' for truth.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal PExclui)

        Dim locStrWork As String = ""
        Dim locNomeTabela As String = ""
        Dim locExclui As Short = 0
        Dim locDtOptanteDZ As String = ""

        ' In removal mode, Yes to the first question sets locExclui to 1, the branch that sends
        ' the day before glbDtRef as an end date. Otherwise Yes to the second sets 2, which calls
        ' the service for every existing history row. No to both rolls back and returns.
        If PExclui Then
            If supFMsgBox("Finaliza Histórico no Fundo de Previdência pela Data " & DateAdd6("d", -1, glbDtRef) & " ?", vbQuestion + vbYesNo, 0) = vbYes Then
                locExclui = 1
            End If
        End If
        If PExclui Then
            If locExclui = 0 Then
                If supFMsgBox("Confirma Exclusão do Histórico no Fundo de Previdência ?", vbQuestion + vbYesNo, 0) = vbYes Then
                    locExclui = 2
                Else
                    supRollback()
                    Exit Sub
                End If
            End If
        End If

        ' The report header must initialize, and failure rolls back. Listing lines are then built
        ' in a 132-character buffer.
        If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Listagem dos Funcionários @><@" & Format6(glbDtRef, "mm/yyyy") & "@><@Matrícula            Vínculo Empresa@>", Nothing) Then
            supRollback()
            Exit Sub
        End If

        locdtNBCASP = ""
        locdtCompetencia_Maior = ""

        glfHistorico = New clsHistorico

        locdtNBCASP = glfHistorico.NBCASPData_Leitura()

        locTemFichaAposNBCASP = False

        locStrWork = Space(132)

        locNomeTabela = "Funcionario"

        ' Builds a work table named from Timer6 when the filter's end month differs from the
        ' reference month or cedência or função filtering is on. Otherwise Funcionario is queried
        ' directly. For the work table, the substitution call rewrites the finished SQL to use it.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao Then
            locNomeTabela = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locNomeTabela, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Joins each employee to its employment link so that TpINSS, the link code and the link
        ' description are on every row. funSQLSelecao appends the filter conditions.
        glbSQL = "Select cdMatricula,sqContrato, dtAdmissao, VinculoEmpregaticio.TpINSS, DsVinculoEmpregaticio,Funcionario.cdVinculoEmpregaticio " & _
                " from Funcionario, VinculoEmpregaticio"
        glbSQL = glbSQL & " Where VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "

        glbSQL = glbSQL & _
            funSQLSelecao(locNomeTabela, dadosSelecaoFuncionario)


        glbSQL = glbSQL & " order by cdMatricula"

        If locNomeTabela <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabela, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSQLRecordSet, glbPlataforma, snpWork) Then
            supRollback()
            Exit Sub
        End If

        Do While Not snpWork.EOF
            DoEvents6()
            locDtOptanteDZ = ""
            ' Looks for any tpCalculo 9 FichaFinanceira row for this contract dated from admission
            ' to the filter end and on or after the NBCASP date. The first hit sets the flag and
            ' asks the user, and No jumps to TerminarProcesso, which rolls back everything done so
            ' far.
            If Not locTemFichaAposNBCASP Then
                glbSQL = "Select top 1 *" & _
                                    " from FichaFinanceira"
                glbSQL = glbSQL & " INNER JOIN " & locNomeTabela
                glbSQL = glbSQL & " ON ( FichaFinanceira.cdMatricula = " & _
                            snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & _
                            snpWork("sqContrato").Value & " )"

                glbSQL = glbSQL & " WHERE FichaFinanceira.dtCompetencia between #" & _
                                    Format6(snpWork("dtAdmissao").Value, "mm/dd/yyyy") & "# and #" & _
                                    Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia >= #" & Format6(locdtNBCASP, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = 9"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSQLRecordSet, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then
                    locTemFichaAposNBCASP = True
                    If supFMsgBox("Existe Ficha Financeira com Data maior ou igual à data NBCASP, e nesta situação ao final do processo a data de Bloqueio de Manutenção e Data de referência à NBCASP serão atualizadas com a data de referência da folha. Deseja continuar?", vbYesNo, 0) = vbNo Then
                        GoTo TerminarProcesso
                    End If
                End If
            End If

            ' A report cancel leaves the loop through TerminaProcesso, which still makes the final
            ' service call and commits the work done so far.
            If glbRelatorioCancelado Then
                GoTo TerminaProcesso
            End If

            ' Only contracts whose link TpInss is E, T or 2 are processed or listed; others are
            ' skipped with no line printed.
            If snpWork("TpInss").Value = "E" Or snpWork("TpInss").Value = "T" Or snpWork("TpInss").Value = "2" Then
                If PExclui Then
                    '////// Processo de Exclusão Opção 1 ///////////////
                    glbSQL = "Select *" & _
                            " from HistoricoFundoPrevidencia"

                    glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato =" & snpWork("sqContrato").Value
                    glbSQL = glbSQL & "   and cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text)

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSQLRecordSet, glbPlataforma)

                    ' glbParametro holds the first history row's dtInicio for the listing line, or
                    ' stays empty when the contract has no history for this fund.
                    glbParametro = ""
                    If Not glbSnapShot.EOF Then
                        glbParametro = glbSnapShot("dtInicio").Value
                    End If
                    ' Mode 2 calls the "17|2|" service once per existing history row, passing each
                    ' row's start month moved to day 01 in mm/dd/yyyy, and keeps the latest such
                    ' month.
                    If locExclui = 2 Then
                        Do While Not glbSnapShot.EOF
                            glfHistorico.matricula = snpWork("cdMatricula").Value
                            glfHistorico.Seq_Contrato = snpWork("sqContrato").Value
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "mm/dd/yyyy")
                            If Not glfHistorico.Servico("17|2|" & Val(mskcdFundoPrevidencia.Text), Nothing) Then
                                GoTo TerminaErro
                            End If
                            ' YYYYMMDD text compares in date order, so a later month yields a
                            ' larger string and replaces the stored maximum.
                            If Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "YYYYMMDD") > Format6(locdtCompetencia_Maior, "YYYYMMDD") Then
                                locdtCompetencia_Maior = Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "dd/mm/yyyy")
                            End If
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    Else
                        ' Mode 1 acts only on the first row's start date, and only when it falls
                        ' before the day before glbDtRef. The service then gets that day as the
                        ' end date, the fund code and "NULO".
                        If IsDate6(glbParametro) Then
                            If Format6(glbParametro, "yyyy/mm/dd") < Format6(DateAdd6("d", -1, glbDtRef), "yyyy/mm/dd") Then
                                glfHistorico.matricula = snpWork("cdMatricula").Value
                                glfHistorico.Seq_Contrato = snpWork("sqContrato").Value
                                glfHistorico.DataInicioHistorico = Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "mm/dd/yyyy")
                                locString = ""
                                locString = Format6(DateAdd6("d", -1, glbDtRef), "dd/mm/yyyy") & "|" & _
                                    Val(mskcdFundoPrevidencia.Text) & "|" & _
                                    "NULO"
                                If Not glfHistorico.Servico("17|3|" & locString, Nothing) Then
                                    GoTo TerminaErro
                                End If
                                If Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "YYYYMMDD") > Format6(locdtCompetencia_Maior, "YYYYMMDD") Then
                                    locdtCompetencia_Maior = Format6("01/" & Format6(glbSnapShot("dtInicio").Value, "mm/yyyy"), "dd/mm/yyyy")
                                End If
                            End If
                        End If
                    End If

                    ' Listing line: the matricula split as six characters, a dash and one, then
                    ' the contract sequence, the link code, the link description, and the "Já
                    ' Possui" text with whatever glbParametro holds.
                    supMontaLinha(locStrWork, Format6(snpWork("cdMatricula").Value, "@@@@@@-@") & "/" & snpWork("sqContrato").Value, 11, "D", 1)
                    supMontaLinha(locStrWork, snpWork("cdVinculoEmpregaticio").Value, 10, "D", 13)
                    supMontaLinha(locStrWork, Format6(snpWork("DsVinculoEmpregaticio").Value, "0.00"), 30, "E", 35)
                    supMontaLinha(locStrWork, "Já Possui com Início = " & glbParametro, 40, "E", 66)
                    supImprimeLinha(locStrWork, "")

                Else
                    ' Assignment mode calls the "17|1|" service only for a contract with no
                    ' history row for this fund. A contract that has one keeps it and is listed
                    ' with its start date.
                    glbSQL = "Select cdFundoPrevidencia,nrInscricaoFundoPrev,dtInicio from HistoricoFundoPrevidencia"

                    glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato =" & snpWork("sqContrato").Value
                    glbSQL = glbSQL & "   and cdFundoPrevidencia = " & Val(mskcdFundoPrevidencia.Text)

                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbSQLRecordSet, glbPlataforma, snpWork1)

                    glbParametro = ""

                    If snpWork1.EOF Then
                        glfHistorico.matricula = snpWork("cdMatricula").Value
                        glfHistorico.Seq_Contrato = snpWork("sqContrato").Value
                        ' The start month comes from admission when optDataAdm is set and from
                        ' glbDtRef otherwise, moved to day 01 in dd/mm/yyyy. The same value feeds
                        ' the latest-month tracking below.
                        If optDataAdm.Value Then
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "dd/mm/yyyy")
                            locDtOptanteDZ = Format6("01/" & Format6(snpWork("dtAdmissao").Value, "mm/yyyy"), "dd/mm/yyyy")
                        Else
                            glfHistorico.DataInicioHistorico = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
                            locDtOptanteDZ = Format6("01/" & Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
                        End If
                        locString = ""
                        locString = "NULO" & "|" & _
                            Val(mskcdFundoPrevidencia.Text) & "|" & _
                            "0"
                        If Not glfHistorico.Servico("17|1|" & locString, Nothing) Then
                            GoTo TerminaErro
                        End If


                        If Format6(locDtOptanteDZ, "YYYYMMDD") > Format6(locdtCompetencia_Maior, "YYYYMMDD") Then
                            locdtCompetencia_Maior = locDtOptanteDZ
                        End If

                    Else
                        glbParametro = snpWork1("dtInicio").Value

                    End If
                    snpWork1.Close()

                    supMontaLinha(locStrWork, Format6(snpWork("cdMatricula").Value, "@@@@@@-@") & "/" & snpWork("sqContrato").Value, 11, "D", 1)
                    supMontaLinha(locStrWork, snpWork("cdVinculoEmpregaticio").Value, 10, "D", 13)
                    supMontaLinha(locStrWork, Format6(snpWork("DsVinculoEmpregaticio").Value, "0.00"), 30, "E", 35)
                    ' Only a valid existing start date adds the "Já Possui" text, so new
                    ' assignments print without it.
                    If IsDate6(glbParametro) Then
                        supMontaLinha(locStrWork, "Já Possui com Início = " & glbParametro, 40, "E", 66)
                    End If
                    supImprimeLinha(locStrWork, "")
                End If
            End If

            snpWork.MoveNext()
        Loop

' Normal end and report cancel: closes the employee set and sends the latest collected start month
' to "99|4|". Success commits and finalizes the report, and failure goes to TerminaErro.
TerminaProcesso:
        snpWork.Close()

        If Not glfHistorico.Servico("99|4|" & locdtCompetencia_Maior, Nothing) Then
            GoTo TerminaErro
        End If
        glfHistorico = Nothing

        supCommitTrans()

        supSMsgBox("Fim do Processo.", vbExclamation)

        supFinalizaRelatorio(Nothing)
        Exit Sub

' Reached only when the user declines after the FichaFinanceira warning. It rolls back and flags
' the report as cancelled before finalizing it.
TerminarProcesso:
        glfHistorico = Nothing

        snpWork.Close()
        supRollback()

        glbRelatorioCancelado = True

        supFinalizaRelatorio(Nothing)
        Exit Sub

' Any failed Servico call lands here. The transaction is rolled back, an error notice is shown,
' and the report is still finalized.
TerminaErro:
        glfHistorico = Nothing

        snpWork.Close()
        supRollback()

        supSMsgBox("Ocorreram erros no Processo.", vbExclamation)

        supFinalizaRelatorio(Nothing)

    End Sub


End Class
