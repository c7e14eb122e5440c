' Form controller for transferring employees to another branch (filial) and work location. It has
' three modes, chosen by option buttons: by individual registration (matrícula), by origin
' branch/location pairs, or by organogram lotação code. Each mode has a grid backed by a 1-based
' array of typQualquer rows. Grava validates the rescission and admission codes and the selection,
' opens a report, and runs the selected mode's routine. For each employee, that routine sets the
' shared origin/destination fields and runs Consistencia; if the employee passes, it calls
' GravaFuncionario (history service plus HistoricoLotacao, inside a transaction) and prints a
' detail line. Rejected employees are collected in LocOcorrencia and printed after the total.
Imports SULibrary
Imports SUControls
Imports VBLibrary

''' <summary>
''' Controller class; the constructor hands the owning form to SUControlador, and the public
''' WithEvents members are the form controls these handlers drive.
''' </summary>
Public Class clrTransferenciaFilial
    Inherits SUControlador

    ''' <summary>
    ''' Shared employee recordset, reopened by LeFuncionario and by each transfer routine.
    ''' Consistencia and the matrícula grid validation read dtAdmissao and cdFilial from its current
    ''' row, so it must be positioned on the employee being checked before they run. Form_Unload
    ''' closes it.
    ''' </summary>
    Dim snpFuncionario                          As DAORecordset
    ''' <summary>
    ''' Recordset used only inside TemTransferencia, which opens it and closes it in the same call.
    ''' </summary>
    Dim snpHistoricoLotacao                     As DAORecordset
    ''' <summary>
    ''' Current employee registration, held without the dash. Grid text such as "12345-6" becomes
    ''' "123456" before being stored here. Queries wrap it in Val, and FuncionarioDemitido,
    ''' TemTransferencia, GravaFuncionario and the print routines all read it.
    ''' </summary>
    Dim LoccdMatricula                          As String = ""
    ''' <summary>
    ''' Current contract sequence as text. In the matrícula grid validation it can briefly hold the
    ''' "F" or "S" results of ProcuraNumeroSequencia before being tested.
    ''' </summary>
    Dim locSqcontrato                           As String = ""
    Dim locRetorno                              As Short
    ''' <summary>
    ''' Loop counter shared by many methods. Because it is a field, a method looping on it must not
    ''' call another method that also loops on it, or the outer loop's position is lost.
    ''' VerificaNivel, for example, is called only after trgLotacao_CellValidate's own loop has
    ''' finished.
    ''' </summary>
    Dim locContador                             As Short
    Dim locContador2                            As Short
    ''' <summary>
    ''' Rows of the matrícula grid, index 0 unused, so UBound equals the grid row count. Fields:
    ''' campo1 is the matrícula formatted "######-#" and campo2 the contract. campo3 and campo4 are
    ''' the origin branch and local as "code-description". campo5 and campo6 are the destination
    ''' branch code and description; campo7 and campo8 are the destination local code and
    ''' description.
    ''' </summary>
    Dim LocMatricula()                          As typQualquer
    ''' <summary>
    ''' Rows of the branch grid, 1-based like LocMatricula. campo1 to campo4 are the origin branch
    ''' code, its description, the origin local code and its description. campo5 to campo8 hold the
    ''' same four values for the destination.
    ''' </summary>
    Dim LocFilial()                             As typQualquer
    ''' <summary>
    ''' Rows of the lotação grid, 1-based. campo1 is the masked lotação code and campo2 its
    ''' description. campo3 to campo6 are the destination branch code and description and the
    ''' destination local code and description. campo7 holds the level value that VerificaNivel
    ''' compares.
    ''' </summary>
    Dim LocLotacao()                            As typQualquer
    ''' <summary>
    ''' Rejection list shaped (3, n). Row 1 holds the matrícula, row 2 the contract and row 3 the
    ''' message; column 0 stays unused. Only the last dimension can grow under ReDim Preserve, which
    ''' is why entries are appended as columns.
    ''' </summary>
    Dim LocOcorrencia(,)                        As Object
    ''' <summary>
    ''' Message attached to the next CarregaOcorrencia call; trgLotacao_CellValidate also reuses it
    ''' for VerificaNivel's result.
    ''' </summary>
    Dim locMsg                                  As String = ""
    ''' <summary>
    ''' Set when at least one rejection has been recorded, so Grava prints the rejection section
    ''' only when there is something to list.
    ''' </summary>
    Dim LocListarOcorrencia
    ''' <summary>
    ''' Count of transferred employees for the current mode; ImprimeTotal prints it and resets it to
    ''' zero.
    ''' </summary>
    Dim locTotal                                As Short
    ''' <summary>
    ''' Result of Consistencia. Despite the name, True means the employee passed every check and may
    ''' be transferred, and False means a rejection was recorded.
    ''' </summary>
    Dim LocTeveErro
    ''' <summary>
    ''' Number of levels in the principal organogram's mask. It bounds the level loop in
    ''' TransferenciaLotacao.
    ''' </summary>
    Dim LocnrNiveisMascara                      As Short
    Dim locClasseTrabalho                       As String = ""
    ''' <summary>
    ''' First-pass flag for LimpaForm. While it is True and no grid has more than one row, LimpaForm
    ''' also clears the code fields and all three grids; LimpaForm sets it back to True at the end
    ''' of every call.
    ''' </summary>
    Dim locprivez                               As Short
    Dim LoccdLocal                              As Short
    ''' <summary>
    ''' Origin and destination codes of the employee being processed. The transfer routines set
    ''' them, and so do the grid CellValidate handlers. Consistencia, GravaFuncionario,
    ''' GravaHistorico and ImprimeTransferidos read them, so they must be set before those calls.
    ''' </summary>
    Dim LoccdLocalOrigem                        As Short
    Dim LocCdFilialOrigem                       As Short
    Dim LocCdLocalDestino                       As Short
    Dim LocCdFilialDestino                      As Short
    ''' <summary>
    ''' Mask text (dsMascara) of the principal organogram, loaded in Form_Load and used to re-mask
    ''' lotação codes read from the database.
    ''' </summary>
    Dim LocMascara                              As String = ""
    ''' <summary>
    ''' Per-row print gate in TransferenciaEspecifica: set True before each employee and set False
    ''' by GravaFuncionario when it rolls back, so a failed write is neither printed nor counted
    ''' there.
    ''' </summary>
    Dim locImprimeTransferidos                  As Boolean

    ''' <summary>
    ''' History service object. Grava creates it fresh for each run and releases it afterwards;
    ''' GravaFuncionario and GravaHistorico assume it exists.
    ''' </summary>
    Dim glfHistorico                            As clsHistorico
    ''' <summary>
    ''' Scratch text passed to the history service: the third segment of the command key in
    ''' GravaFuncionario, and the pipe-delimited record in GravaHistorico.
    ''' </summary>
    Dim locString                               As String = ""

    ''' <summary>
    ''' Appends one rejection as a new column. After Grava's ReDim (3, 0), the first call makes the
    ''' upper bound 1 and the second makes it 2, so entries occupy columns 1..n and
    ''' ImprimeOcorrencia loops from 1.
    ''' </summary>
    Private Sub CarregaOcorrencia(PMatricula As String, PSequencia As String)

        ReDim Preserve LocOcorrencia(3, UBound(LocOcorrencia, 2) + 1)
        LocOcorrencia(1, UBound(LocOcorrencia, 2)) = PMatricula
        LocOcorrencia(2, UBound(LocOcorrencia, 2)) = PSequencia
        LocOcorrencia(3, UBound(LocOcorrencia, 2)) = locMsg
        LocListarOcorrencia = True

    End Sub

    ''' <summary>
    ''' Routes custom button-bar events; "Transfere" runs exactly the same path as the Grava button,
    ''' including its validations.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        On Error GoTo L1

        Select Case parEvento
            Case "Transfere"
                sbbButtonBar_Grava()
        End Select

        Exit Sub
L1:
        ' Any error is translated and shown with style 16 (vbCritical); the routed call is not
        ' retried.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Sub


    ''' <summary>
    ''' Lookup for the rescission code. It fills the global parameters that supConsultaTabela reads
    ''' (table, bracketed field list, column captions and widths, return field), and the chosen code
    ''' comes back in glbItemSelect.
    ''' </summary>
    Public Sub MskCdRescisao_ButtonClick()
        On Error GoTo L_Default

        Screen.MousePointer = vbHourglass

        glbTituloConsulta = "Códigos da Saída"
        glbNomeTabela = "TipoDesligamento"
        glbCampo = "[cdDesligamento][dsDesligamento][cdRais][cdCaged]"
        glbNomeColunas = "[Código] [Descrição][Cód. Rais][Cód. Caged]"
        glbRetorno = "cdDesligamento"
        glbTamanhoColunas = "6 35 9 10"
        glbSQL = ""

        ' Access uses the database name and other platforms the ODBC connect string; the unused
        ' one is set to empty.
        If glbPlataforma = ePlatAccess Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        Call supConsultaTabela()
        ' The text is replaced only when a row was picked, so cancelling the lookup keeps what the
        ' user had typed.
        If glbItemSelect <> "" Then MskCdRescisao.Text = glbItemSelect
        ' With a code present, the description label is reloaded and focus moves on to the
        ' admission code; otherwise focus stays on the rescission field.
        If MskCdRescisao.Text <> "" Then
            Call LeituraMotivoRescisao()
            Call supVoltaCampo(MskCdAdmissao)
        Else
            Call supVoltaCampo(MskCdRescisao)
        End If

        Screen.MousePointer = vbDefault
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
        Screen.MousePointer = vbDefault
    End Sub

    ''' <summary>
    ''' Same lookup pattern as MskCdRescisao_ButtonClick, over TipoAdmissao with cdAdmissao as the
    ''' returned value.
    ''' </summary>
    Public Sub MskCdAdmissao_ButtonClick()
        On Error GoTo L_Default

        Screen.MousePointer = vbHourglass

        glbTituloConsulta = "Código da Entrada"
        glbNomeTabela = "TipoAdmissao"
        glbCampo = "[cdAdmissao][dsAdmissao][cdAdmissaoRais][cdAdmissaoCaged]"
        glbNomeColunas = "[Código] [Descrição] [Cód. Rais] [Cód. Caged] "
        glbRetorno = "cdAdmissao"
        glbTamanhoColunas = "6 35 9 10"
        glbSQL = ""

        If glbPlataforma = ePlatAccess Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        Call supConsultaTabela()
        If glbItemSelect <> "" Then MskCdAdmissao.Text = glbItemSelect
        If MskCdAdmissao.Text <> "" Then
            Call LeituraTipoAdmissao()
            ' After a valid code, focus goes to the branch option when it is selected; any other
            ' mode sends focus to the matrícula option.
            If optFilial.Value = True Then
                Call supVoltaCampo(optFilial)
            Else
                Call supVoltaCampo(OptMatricula)
            End If
        Else
            Call supVoltaCampo(MskCdAdmissao)
        End If

        Screen.MousePointer = vbDefault
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
        Screen.MousePointer = vbDefault
    End Sub

    ''' <summary>
    ''' Runs the transfer. The checks run in order: rescission code non-zero and registered,
    ''' admission code non-zero and registered, a selection in the active grid, then user
    ''' authorization, then report start-up. Any failed check exits before the report is opened and
    ''' before any data is written.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo L1

        ' Val of a blank or non-numeric text is 0, so an empty field and a literal "0" are both
        ' rejected here.
        If Val(MskCdRescisao.Text) = 0 Then
            Call supSMsgBox("Informe o código do motivo da rescisão para a RAIS.", vbExclamation)
            Call supVoltaCampo(MskCdRescisao)
            Exit Sub
        Else
            ' Reloading the description is how the code is checked for existence:
            ' LeituraMotivoRescisao clears the caption first and fills it only when the row is
            ' found.
            Call LeituraMotivoRescisao()
            If LblDsRescisao.Caption = "" Then
                Call supSMsgBox("Motivo da rescisão não cadastrado.", vbExclamation)
                Call supVoltaCampo(MskCdRescisao)
                Exit Sub
            End If
        End If
        If Val(MskCdAdmissao.Text) = 0 Then
            Call supSMsgBox("Informe o código de admissão.", vbExclamation)
            Call supVoltaCampo(MskCdAdmissao)
            Exit Sub
        Else
            Call LeituraTipoAdmissao()
            If LblDsAdmissao.Caption = "" Then
                Call supSMsgBox("Tipo de admissão não cadastrado.", vbExclamation)
                Call supVoltaCampo(MskCdAdmissao)
                Exit Sub
            End If
        End If

        ' Rejects only a grid that has a single row whose first cell is blank. A grid with several
        ' rows passes even if some are blank, because the transfer routines skip blank rows
        ' themselves.
        If OptMatricula.Value = True Then
            If TrgMatricula.Rows = 1 And Trim(LocMatricula(TrgMatricula.Rows).campo1) = "" Then
                Call supSMsgBox("Faltou selecionar a Matrícula.", vbExclamation)
                Call supVoltaCampo(TrgMatricula)
                Exit Sub
            End If
        ElseIf optFilial.Value = True Then
            If TrgFilial.Rows = 1 And Trim(LocFilial(TrgFilial.Rows).campo1) = "" Then
                Call supSMsgBox("Faltou selecionar a Filial.", vbExclamation)
                Call supVoltaCampo(TrgFilial)
                Exit Sub
            End If
        ElseIf optLotacao.Value = True Then
            If trgLotacao.Rows = 1 And Trim(LocLotacao(TrgFilial.Rows).campo1) = "" Then
                Call supSMsgBox("Faltou selecionar a Lotação.", vbExclamation)
                Call supVoltaCampo(trgLotacao)
                Exit Sub
            End If
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        Screen.MousePointer = vbHourglass

        ' Starts the report with a header carrying the company name and the reference month
        ' formatted "mm/yyyy"; if start-up fails, nothing is transferred.
        If Not supInicializaRelatorio(56, "<@" & glbNomeEmpresa & "@><@" & VBA.Format(glbDtRef, "mm/yyyy") & "@>", Nothing) Then Exit Sub

        ' Resets the rejection list so that the first CarregaOcorrencia of this run writes column
        ' 1.
        Erase LocOcorrencia
        ReDim LocOcorrencia(3, 0)
        LocListarOcorrencia = False

        glfHistorico = New clsHistorico

        ' Each routine is gated by its own option button, and each one prints its transferred
        ' lines followed by its own total.
        If OptMatricula.Value = True Then Call TransferenciaEspecifica()
        If optFilial.Value = True Then Call TransferenciaFilial()
        If optLotacao.Value = True Then Call TransferenciaLotacao()

        ' Rejections are printed after the transfer lines and total, in the same report, before it
        ' is finalised.
        If LocListarOcorrencia = True Then Call ImprimeOcorrencia()

        Call supFinalizaRelatorio(Nothing)

        Screen.MousePointer = vbDefault

        glfHistorico = Nothing

        ' The form is cleared only after a complete run; the error path clears it only when
        ' supVerificaErro asks for an unload.
        Call supLimpaForm(Form)
        Exit Sub
' The history object is released before the error is evaluated. On eRetryAction, Resume
' re-executes the statement that raised the error.
L1:
        glfHistorico = Nothing

        Screen.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case eRetryAction
                Resume
            Case eUnloadForm
                Call supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Clears the grids through LimpaForm, places focus, and resets the four "assume" check boxes
    ''' so the next run starts with them off.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo L_Default

        Call LimpaForm()

        ' With no rescission code, focus goes there first; otherwise it goes to the option of
        ' whichever grid is enabled, matrícula before branch before lotação.
        If MskCdRescisao.Text = "" Then
            Call supVoltaCampo(MskCdRescisao)
        Else
            If TrgMatricula.Enabled = True Then
                Call supVoltaCampo(OptMatricula)
            ElseIf TrgFilial.Enabled = True Then
                Call supVoltaCampo(optFilial)
            Else
                Call supVoltaCampo(optLotacao)
            End If
        End If
        chkAssumirTranferenciaCargo.Value = 0
        chkAssumirTranferenciaNivel.Value = 0
        chkAssumirTranferenciaFaixa.Value = 0
        chkAssumirTranferenciaSalario.Value = 0

' This block is reached by falling through as well as on error; the Err.Number test keeps the
' normal path from reporting anything.
L_Default:
        If Err.Number <> 0 Then
            Call supTrataErro(Err, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Checks one employee before transfer. It starts by assuming success, and the first failing
    ''' rule records a rejection and stops. The order is: rescinded, admitted in the reference
    ''' month, already transferred in the month, already in the destination branch. It requires
    ''' LoccdMatricula, locSqcontrato and LocCdFilialDestino to be set, and snpFuncionario to sit on
    ''' that employee's row.
    ''' </summary>
    Private Sub Consistencia(Optional pardtReintegracao As String = "")

        LocTeveErro = True

        ' FuncionarioDemitido returns -1 when a rescission exists. When a reintegration date is
        ' passed, only rescissions on or after that date count, so a reintegrated employee is not
        ' rejected for an earlier rescission.
        If FuncionarioDemitido(pardtReintegracao) = -1 Then
            LocTeveErro = False
            locMsg = "Funcionário demitido"
            Call CarregaOcorrencia(LoccdMatricula, locSqcontrato)
        ElseIf Year(glbDtRef) = Year(snpFuncionario("dtAdmissao").Value) And Month(glbDtRef) = Month(snpFuncionario("dtAdmissao").Value) Then
            LocTeveErro = False
            locMsg = "Funcionário admitido"
            Call CarregaOcorrencia(LoccdMatricula, locSqcontrato)
        ElseIf TemTransferencia() = -1 Then
            LocTeveErro = False
            locMsg = "Funcionário já transferido no mês"
            Call CarregaOcorrencia(LoccdMatricula, locSqcontrato)
        ElseIf snpFuncionario("cdFilial").Value = LocCdFilialDestino Then
            LocTeveErro = False
            locMsg = "Funcionário já esta na Filial Destino"
            Call CarregaOcorrencia(LoccdMatricula, locSqcontrato)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the grid's current row by copying every later row one position up and trimming the
    ''' last element. With rows 1..3 and row 2 selected, row 3 is copied into 2 and the array
    ''' shrinks to 2. RowIndex 0 means no row is selected, so nothing happens.
    ''' </summary>
    Private Sub ExcluiLinhaFilial()

        If TrgFilial.RowIndex > 0 Then
            ' The upper bound is the grid row count, which equals UBound; deleting the last row
            ' runs zero iterations and only trims.
            For locContador = TrgFilial.RowIndex + 1 To TrgFilial.Rows
                LocFilial(locContador - 1).campo1 = LocFilial(locContador).campo1
                LocFilial(locContador - 1).campo2 = LocFilial(locContador).campo2
                LocFilial(locContador - 1).campo3 = LocFilial(locContador).campo3
                LocFilial(locContador - 1).campo4 = LocFilial(locContador).campo4
                LocFilial(locContador - 1).campo5 = LocFilial(locContador).campo5
                LocFilial(locContador - 1).campo6 = LocFilial(locContador).campo6
                LocFilial(locContador - 1).campo7 = LocFilial(locContador).campo7
                LocFilial(locContador - 1).campo8 = LocFilial(locContador).campo8
            Next locContador
            ReDim Preserve LocFilial(UBound(LocFilial, 1) - 1)
            
            ' When the last remaining row is deleted, a blank row is added back, so the grid
            ' always shows at least one row.
            If UBound(LocFilial, 1) = 0 Then
                Call IncluiNovaLinhaFilial()
            Else
                TrgFilial.Rows = UBound(LocFilial, 1)
                TrgFilial.Refresh(0)
            End If



        End If

    End Sub
    ''' <summary>
    ''' Same shift-and-trim deletion as ExcluiLinhaFilial, for the lotação grid; the loop copies
    ''' fields campo1 through campo6.
    ''' </summary>
    Private Sub ExcluiLinhaLotacao()

        If trgLotacao.RowIndex > 0 Then
            For locContador = trgLotacao.RowIndex + 1 To trgLotacao.Rows
                LocLotacao(locContador - 1).campo1 = LocLotacao(locContador).campo1
                LocLotacao(locContador - 1).campo2 = LocLotacao(locContador).campo2
                LocLotacao(locContador - 1).campo3 = LocLotacao(locContador).campo3
                LocLotacao(locContador - 1).campo4 = LocLotacao(locContador).campo4
                LocLotacao(locContador - 1).campo5 = LocLotacao(locContador).campo5
                LocLotacao(locContador - 1).campo6 = LocLotacao(locContador).campo6

            Next locContador

                ReDim Preserve LocLotacao(UBound(LocLotacao, 1) - 1)
                If UBound(LocLotacao, 1) = 0 Then
                    Call IncluiNovaLinhaLotacao()
                Else
                    trgLotacao.Rows = UBound(LocLotacao, 1)
                    trgLotacao.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same shift-and-trim deletion for the matrícula grid, copying all eight fields and keeping at
    ''' least one row.
    ''' </summary>
    Private Sub ExcluiLinhaMatricula()

        If TrgMatricula.RowIndex > 0 Then
            For locContador = TrgMatricula.RowIndex + 1 To TrgMatricula.Rows
                LocMatricula(locContador - 1).campo1 = LocMatricula(locContador).campo1
                LocMatricula(locContador - 1).campo2 = LocMatricula(locContador).campo2
                LocMatricula(locContador - 1).campo3 = LocMatricula(locContador).campo3
                LocMatricula(locContador - 1).campo4 = LocMatricula(locContador).campo4
                LocMatricula(locContador - 1).campo5 = LocMatricula(locContador).campo5
                LocMatricula(locContador - 1).campo6 = LocMatricula(locContador).campo6
                LocMatricula(locContador - 1).campo7 = LocMatricula(locContador).campo7
                LocMatricula(locContador - 1).campo8 = LocMatricula(locContador).campo8
            Next locContador
            ReDim Preserve LocMatricula(UBound(LocMatricula, 1) - 1)
            
            If UBound(LocMatricula, 1) = 0 Then
                Call IncluiNovaLinhaMatricula()
            Else
                TrgMatricula.Rows = UBound(LocMatricula, 1)
                TrgMatricula.Refresh(0)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Form start-up: applies default control properties, checks the reference date, enables lookup
    ''' buttons on the grid columns that have lookups, performs the first full clear, and loads the
    ''' principal organogram's mask.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo L_Default

        Dim snpLocal As DAORecordset

        Call ajustaPropriedadesPadrao(Form)

        Screen.MousePointer = vbHourglass

        glbContextIDFuncao = 113000

        ' Without a valid reference date, it sends the Ctrl+F4 keystroke to close the window; the
        ' rest of the load still runs.
        If Not IsDate(glbDtRef) Then
            Call SendKeys("^{F4}")
        End If

        TrgFilial.Column(1).HelpButton = True
        TrgFilial.Column(3).HelpButton = True
        TrgFilial.Column(5).HelpButton = True
        TrgFilial.Column(7).HelpButton = True
        TrgMatricula.Column(1).HelpButton = True
        TrgMatricula.Column(2).HelpButton = True
        TrgMatricula.Column(5).HelpButton = True
        TrgMatricula.Column(7).HelpButton = True
        trgLotacao.Column(1).HelpButton = True
        trgLotacao.Column(3).HelpButton = True
        trgLotacao.Column(5).HelpButton = True

        ' Forces LimpaForm to do the full reset (code fields plus all three grids) on this first
        ' call.
        locprivez = True
        Call LimpaForm()

        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal
        ' Reads the mask of the principal organogram; an empty result leaves LocMascara blank.
        If supCreateRecordset("select dsMascara from Organograma where cdOrganograma = " & glbcdOrganogramaPrincipal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpLocal) <> -1 Then Exit Sub
        If snpLocal.EOF = False Then LocMascara = snpLocal("dsMascara").Value
        snpLocal.Close()
        ' LocnrNiveisMascara is passed here with the mask and later bounds the level loop in
        ' TransferenciaLotacao.
        Call supTiraMascara(LocMascara, LocnrNiveisMascara)


        Screen.MousePointer = vbDefault

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the close go through silently when snpFuncionario was never
    ''' opened. Without a reference date, it warns and sends Ctrl+F4 instead of closing the
    ''' recordset.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If Not IsDate(glbDtRef) Then
            Call supSMsgBox("Falta a Data de Referência da Folha.", vbExclamation)
            Call SendKeys("^{F4}")
        Else
            snpFuncionario.Close()

        End If
    End Sub

    ''' <summary>
    ''' Returns -1 (True) when HistoricoRescisao has a row for the current matrícula and contract,
    ''' otherwise 0. It also returns 0 when the query cannot be opened.
    ''' </summary>
    Private Function FuncionarioDemitido(Optional pardtReintegracao As String = "") As Short
        Dim locsql As String

        locsql = "SELECT CdMAtricula FROM HistoricoRescisao WHERE CdMatricula = " & Val(LoccdMatricula) & " AND SqContrato = " & Val(locSqcontrato)
        FuncionarioDemitido = False
        ' The optional date restriction uses a #MM/DD/YYYY# literal, so only rescissions dated on
        ' or after the reintegration date are considered.
        If IsDate(pardtReintegracao) Then
            locsql = locsql & " and dtrescisao >= #" & Format(pardtReintegracao, "MM/DD/YYYY") & "#"
        End If

        ' Throughout this class, supCreateRecordset returning -1 means success. Called without a
        ' recordset argument, it puts the rows in glbSnapShot, which is then read and closed here.
        If supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma) = -1 Then
            If glbSnapShot.EOF = False Then
                FuncionarioDemitido = True
            End If
            glbSnapShot.Close()
        End If

    End Function
    ''' <summary>
    ''' Writes one transfer inside a transaction. It first runs the history service's transfer-order
    ''' creation with a property dictionary, then GravaHistorico. Either failure rolls back and
    ''' clears locImprimeTransferidos; success commits and removes the employee's filter result
    ''' entry.
    ''' </summary>
    Private Sub GravaFuncionario()
        Dim scpHistorico As Object

        Call supBeginTrans()

        ' Identifies the employee and the history start date (glbDtRef) on the shared history
        ' object before the service call uses them.
        glfHistorico.matricula = LoccdMatricula
        glfHistorico.Seq_Contrato = locSqcontrato
        glfHistorico.DataInicioHistorico = glbDtRef

        ' A late-bound Scripting.Dictionary. CompareMode 1 is text comparison, so the property
        ' keys are matched case-insensitively.
        scpHistorico = CreateObject("Scripting.Dictionary")

        scpHistorico.CompareMode = 1
        ' "propriedades" becomes the third pipe-separated segment of the service command built
        ' below.
        locString = "propriedades"

        scpHistorico("nrServico") = enuTipoHistorico.eH_Transf_Filial_Pedido
        scpHistorico("Acao") = enuH_ServicoClasseHistorico.eHS_Criar
        scpHistorico("tpRegistro") = 0
        scpHistorico("cdCargo") = 0
        scpHistorico("cdFuncaoCargo") = ""
        scpHistorico("nrNivelCargo") = 0
        scpHistorico("cdMotivoCargo") = 0
        ' The only substantive values sent are the destination branch and the destination local,
        ' which is used for both cdLocalTrabalho and cdLocalContracheque; the other keys carry
        ' fixed zeros, blanks, -1 or "NULL".
        scpHistorico("cdFilial") = LocCdFilialDestino
        scpHistorico("cdLocalTrabalho") = LocCdLocalDestino
        scpHistorico("cdLocalContracheque") = LocCdLocalDestino
        scpHistorico("cdEstruturaSalarial") = 0
        scpHistorico("cdGrupoFaixaSalarial") = 0
        scpHistorico("nrSequenciaFaixa") = 0
        scpHistorico("tpPagamento") = " "

        ' These sentinel values go to the service unchanged; dtInicioFaixa set here is overwritten
        ' below by the Faixa check box.
        scpHistorico("vlSalarioFaixa") = -1
        scpHistorico("vlCotacaoIndicadorFaixa") = -1
        scpHistorico("dtInicioFaixa") = "NULL"
        scpHistorico("dtFinalFaixa") = "NULL"

        scpHistorico("vlSalarioFixo") = -1
        scpHistorico("vlCotacaoIndicadorFixo") = -1
        scpHistorico("dtInicioFixo") = "NULL"
        scpHistorico("dtFinalFixo") = "NULL"
        scpHistorico("cdMotivoSalario") = 0
        scpHistorico("cdVinculoEmpregaticio") = -1
        scpHistorico("cdGrupoFuncional") = -1
        scpHistorico("nrBancoCC") = -1
        scpHistorico("nrAgenciaCC") = -1
        scpHistorico("nrContaCC") = -1
        scpHistorico("dgContaCC") = -1
        scpHistorico("tpContaCC") = -1
        scpHistorico("cdAgenteNocivo") = -1

        scpHistorico("Origem") = Form.Name

        ' A checked box (value 1) sends the field's own name as the value; an unchecked box sends
        ' "NULO". The same pattern is repeated for level and salary band.
        If chkAssumirTranferenciaCargo.Value = 1 Then
            scpHistorico("dtInicioCargo") = "dtInicioCargo"
        Else
            scpHistorico("dtInicioCargo") = "NULO"
        End If

        If chkAssumirTranferenciaNivel.Value = 1 Then
            scpHistorico("dtInicioNivel") = "dtInicioNivel"
        Else
            scpHistorico("dtInicioNivel") = "NULO"
        End If


        If chkAssumirTranferenciaFaixa.Value = 1 Then
            scpHistorico("dtInicioFaixa") = "dtInicioFaixa"
        Else
            scpHistorico("dtInicioFaixa") = "NULO"
        End If


        ' The command key is "<transfer-order type>|<create action>|propriedades" built from the
        ' enum values. A False result releases the dictionary and rolls back before anything else
        ' is written.
        If glfHistorico.Servico(enuTipoHistorico.eH_Transf_Filial_Pedido & "|" & enuH_ServicoClasseHistorico.eHS_Criar & "|" & locString, scpHistorico) = False Then

            scpHistorico = Nothing

            Call supRollback()
            locImprimeTransferidos = False
            Exit Sub
        End If

        scpHistorico = Nothing

        ' GravaHistorico returns 0 on failure and -1 on success, so any non-zero result commits.
        If GravaHistorico() = 0 Then
            Call supRollback()
            locImprimeTransferidos = False
            Exit Sub
        Else
            Call supCommitTrans()
            Call DeletaFiltroResultadoCod(LoccdMatricula, locSqcontrato, 0)
        End If



    End Sub
    ''' <summary>
    ''' Records the HistoricoLotacao entry through the history service. It then reads that row back
    ''' to log it, writes the audit line, and optionally generates salary history. Returns 0 on any
    ''' failure and -1 on success.
    ''' </summary>
    Private Function GravaHistorico() As Short
        GravaHistorico = 0

        ' Pipe-delimited record. For matrícula 123456, contract 1, admission 10, rescission 20,
        ' origin branch 2 and local 5, it begins "F|123456|1|10|20|0|2|5|", followed by
        ' supDuplicaAspas("O") and "|0".
        locString = "F|" & LoccdMatricula & "|" & locSqcontrato & "|"
        locString = locString & Val(MskCdAdmissao.Text) & "|" & Val(MskCdRescisao.Text) & "|" & "0" & "|" & Val(LocCdFilialOrigem)
        locString = locString & "|" & Val(LoccdLocalOrigem) & "|" & supDuplicaAspas("O") & "|0"


        If glfHistorico.Servico(enuTipoHistorico.eH_Historico_Funcionario & "|" & enuH_ServicoClasseHistorico.eHS_Incluir & "|" & locString) = False Then
            GravaHistorico = 0
            Exit Function
        End If

        ' The filter mirrors the values just sent (type 'F', indicator 'O', reference date, codes
        ' and origin). If the query cannot be opened, the result stays 0 and GravaFuncionario
        ' rolls back.
        If supCreateRecordset("Select * from HistoricoLotacao" & _
                       " where cdMatricula =" & Val(LoccdMatricula) & " and sqContrato =" & Val(locSqcontrato) & _
                       " and DtTransferencia = #" & VBA.Format(glbDtRef, "mm/dd/yyyy") & "#" & _
                       " and TpTransferencia = 'F' " & _
                       " and CdTipoAdmissao =  " & Val(MskCdAdmissao.Text) & _
                       " and CdTipoDesligamento = " & Val(MskCdRescisao.Text) & _
                       " and cdFilialTransf =  " & LocCdFilialOrigem & _
                       " and cdLocalTransf = " & LoccdLocalOrigem & _
                       " and inTransferencia = 'O' ", _
                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                       TipoRecordset.eTipoSomenteLeitura, glbPlataforma) = -1 Then

            ' The lotação log is written only when the row is found, but the audit line below is
            ' written either way.
            If glbSnapShot.EOF = False Then
                Call GravaHistoricoLotacaoLOG(glbSnapShot, eTipoLotacao.eTLt_Inclusao)
            End If

            Call supLogAtualizacao(sbbButtonBar.Menu, "INC TRANSFERENCIAFILIAL" & "-cdMatricula:" & LoccdMatricula & _
                                   ";sqContrato:" & locSqcontrato & _
                                   ";cdFilialDestino:" & LocCdFilialDestino)

            ' Salary history is generated only when the "assume salary" box is checked. The
            ' employee's current cargo, level, band and structure are read into snpWork for that
            ' call.
            If chkAssumirTranferenciaSalario.Value = 1 Then
                If supCreateRecordset("Select * from Funcionario" & _
                                      " where cdMatricula =" & Val(LoccdMatricula) & " and sqContrato =" & Val(locSqcontrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpWork) <> -1 Then
                    GravaHistorico = 0
                    Exit Function
                End If

                ' GeraHistoricoSalarial must return -1. It receives glbDtRef as the effective date
                ' and today's date formatted mm/dd/yyyy.
                If GeraHistoricoSalarial(snpWork("cdMatricula").Value, snpWork("sqContrato").Value, glbDtRef, snpWork("cdCargo").Value, snpWork("nrNivelCargo").Value, snpWork("cdFuncaoCargo").Value, eCIID_RH_Funcionario, 0, snpWork("nrSequenciaFaixa").Value, snpWork("cdGrupoFaixaSalarial").Value, snpWork("cdEstruturaSalarial").Value, Format(Now(), "mm/dd/yyyy")) <> -1 Then
                    GravaHistorico = 0
                    Exit Function
                End If

                snpWork.Close()

            End If

            GravaHistorico = True
        End If

    End Function

    ''' <summary>
    ''' Prints the rejection section: switches the report layout with the same header, starts a new
    ''' page, and prints one line per column of LocOcorrencia with name, registration, contract and
    ''' message.
    ''' </summary>
    Private Sub ImprimeOcorrencia()
        Dim locLinha

        If supAlteraLayOutRelatorio(56, "<@" & glbNomeEmpresa & "@><@" & VBA.Format(glbDtRef, "mm/yyyy") & "@>") = False Then Exit Sub

        Call supNovaPagina()

        For locLinha = 1 To UBound(LocOcorrencia, 2)
            glbColunas(1).dsTexto = ProcuraPessoa(CInt(LocOcorrencia(1, locLinha)))

            glbColunas(2).dsTexto = " "
            ' "@@@@@@@" right-aligns the number in seven characters and "0000000" zero-pads it.
            ' For 123456 this gives " 12345" plus "/" plus "6", and with contract 1 the text is "
            ' 12345/6 1".
            glbColunas(3).dsTexto = VBA.Mid(VBA.Format(CInt(LocOcorrencia(1, locLinha)), "@@@@@@@"), 1, 6) & "/" & VBA.Mid(VBA.Format(CInt(LocOcorrencia(1, locLinha)), "0000000"), 7, 1) & _
                                    " " & VBA.Format(CShort(LocOcorrencia(2, locLinha)), "#0")
            glbColunas(4).dsTexto = " "
            glbColunas(5).dsTexto = LocOcorrencia(3, locLinha)
            Call supMontaImprimeLinhaDetalhe()
        Next
    End Sub

    ''' <summary>
    ''' Prints two blank lines, an indented label, and the total right-formatted with "###,##0"
    ''' (1234 prints as "1,234"). It then resets the counter so the next mode starts from zero.
    ''' glbSQL is reused here only as a text buffer.
    ''' </summary>
    Private Sub ImprimeTotal()
        Call supImprimeLinha("", "")
        Call supImprimeLinha("", "")

        glbSQL = VBA.String(12, " ")
        glbSQL = glbSQL & "Total Funcionários Transferidos .........."
        Call supImprimeLinha(glbSQL, "<N><CR>")

        glbSQL = VBA.String(56, " ")
        glbSQL = glbSQL & VBA.Format(locTotal, "###,##0")
        Call supImprimeLinha(glbSQL, "<N>")

        locTotal = 0
    End Sub

    ''' <summary>
    ''' Prints one detail line for the current employee from the shared fields: name,
    ''' registration/contract in the same format as the rejection list, and origin and destination
    ''' branch and local as "code-description".
    ''' </summary>
    Private Sub ImprimeTransferidos()

        glbColunas(1).dsTexto = ProcuraPessoa(LoccdMatricula)

        glbColunas(2).dsTexto = " "
        glbColunas(3).dsTexto = VBA.Mid(VBA.Format(LoccdMatricula, "@@@@@@@"), 1, 6) & "/" & VBA.Mid(VBA.Format(LoccdMatricula, "0000000"), 7, 1) & _
                                " " & VBA.Format(locSqcontrato, "#0")

        glbColunas(4).dsTexto = " "
        glbColunas(5).dsTexto = LocCdFilialOrigem & "-" & LeituraFilial(LocCdFilialOrigem)
        glbColunas(6).dsTexto = " "
        glbColunas(7).dsTexto = LoccdLocalOrigem & "-" & ProcuraLocal(LoccdLocalOrigem)
        glbColunas(8).dsTexto = " "
        glbColunas(9).dsTexto = LocCdFilialDestino & "-" & LeituraFilial(LocCdFilialDestino)
        glbColunas(10).dsTexto = " "
        glbColunas(11).dsTexto = LocCdLocalDestino & "-" & ProcuraLocal(LocCdLocalDestino)

        Call supMontaImprimeLinhaDetalhe()

    End Sub

    ''' <summary>
    ''' Grows the array by one blank element and sets the grid row count to UBound, keeping rows
    ''' equal to UBound. From ReDim (0), this yields one row.
    ''' </summary>
    Private Sub IncluiNovaLinhaFilial()
        ReDim Preserve LocFilial(UBound(LocFilial, 1) + 1)

        TrgFilial.Rows = UBound(LocFilial, 1)
        TrgFilial.Refresh(0)

    End Sub
    Private Sub IncluiNovaLinhaLotacao()
        ReDim Preserve LocLotacao(UBound(LocLotacao, 1) + 1)

        trgLotacao.Rows = UBound(LocLotacao, 1)
        trgLotacao.Refresh(0)

    End Sub
    Private Sub IncluiNovaLinhaMatricula()
        ReDim Preserve LocMatricula(UBound(LocMatricula, 1) + 1)

        TrgMatricula.Rows = UBound(LocMatricula, 1)
        TrgMatricula.Refresh(0)

    End Sub

    ''' <summary>
    ''' Opens snpFuncionario for the current matrícula and contract and copies its local and branch
    ''' into the origin fields. When no row exists, the origin fields keep their previous values.
    ''' </summary>
    Private Sub LeFuncionario()

        If supCreateRecordset("SELECT CdLocal, CdFilial, DtAdmissao" & _
                                   " FROM Funcionario" & _
                                   " WHERE CdMatricula = " & Val(LoccdMatricula) & " AND SqContrato = " & Val(locSqcontrato), _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpFuncionario) = -1 Then

            If snpFuncionario.EOF = False Then
                LoccdLocalOrigem = snpFuncionario("cdlocal").Value
                LocCdFilialOrigem = snpFuncionario("cdFilial").Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the caption first, so an empty caption afterwards means the code was not found or the
    ''' query failed; Grava and the Leave handler rely on that. It reads glbDatabase rather than the
    ''' company database.
    ''' </summary>
    Private Sub LeituraMotivoRescisao()

        LblDsRescisao.Caption = ""

        If supCreateRecordset("SELECT DsDesligamento" & _
                              " FROM TipoDesligamento" & _
                              " WHERE CdDesligamento = " & Val(MskCdRescisao.Text), _
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma) = -1 Then
            If glbSnapShot.EOF = False Then
                LblDsRescisao.Caption = glbSnapShot("DsDesligamento").Value
            End If

            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as LeituraMotivoRescisao: an empty LblDsAdmissao after the call means the
    ''' admission type is not registered.
    ''' </summary>
    Private Sub LeituraTipoAdmissao()

        LblDsAdmissao.Caption = ""
        If supCreateRecordset("SELECT dsAdmissao" & _
                              " FROM TipoAdmissao" & _
                              " WHERE CdAdmissao = " & Val(MskCdAdmissao.Text), _
                              0, glbDatabase, glbDataBaseODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma) = -1 Then
            If glbSnapShot.EOF = False Then
                LblDsAdmissao.Caption = glbSnapShot("DsAdmissao").Value
            End If
            
            glbSnapShot.Close()
        End If


    End Sub
    ''' <summary>
    ''' Disables Grava and zeroes the shared origin/destination codes. It does the full reset only
    ''' when locprivez is still True and no grid has more than one row. It then resets the grid of
    ''' the selected mode and re-enables all three options.
    ''' </summary>
    Private Sub LimpaForm()

        sbbButtonBar.Buttons("Grava").Enabled = False

            LocCdFilialOrigem = 0
            LocCdFilialDestino = 0
            LocCdLocalDestino = 0
            LoccdLocalOrigem = 0

        ' Any grid with more than one row skips the full reset, so the code fields and the other
        ' modes' grids keep their contents.
        If TrgMatricula.Rows > 1 Then locprivez = False
        If TrgFilial.Rows > 1 Then locprivez = False
        If trgLotacao.Rows > 1 Then locprivez = False

        If locprivez <> False Then
            MskCdAdmissao.Clear()
            LblDsAdmissao.Caption = ""
            MskCdRescisao.Clear()
            LblDsRescisao.Caption = ""

            ReDim LocMatricula(0)
            TrgMatricula.Rows = 0
            TrgMatricula.Refresh(0)
            Call IncluiNovaLinhaMatricula()

            ReDim LocFilial(0)
            TrgFilial.Rows = 0
            TrgFilial.Refresh(0)
            Call IncluiNovaLinhaFilial()

            ReDim LocLotacao(0)
            trgLotacao.Rows = 0
            trgLotacao.Refresh(0)
            Call IncluiNovaLinhaLotacao()
        End If

        locprivez = True

        ' The grid of the currently selected mode is always reduced to a single blank row, even
        ' when the full reset was skipped.
        If OptMatricula.Enabled = True Then
            If OptMatricula.Value = True Then
                ReDim LocMatricula(0)
                TrgMatricula.Rows = 0
                TrgMatricula.Refresh(0)
                Call IncluiNovaLinhaMatricula()
            End If
        End If
        If optFilial.Enabled = True Then
            If optFilial.Value = True Then
                ReDim LocFilial(0)
                TrgFilial.Rows = 0
                TrgFilial.Refresh(0)
                Call IncluiNovaLinhaFilial()
            End If
        End If
        If optLotacao.Enabled = True Then
            If optLotacao.Value = True Then
                ReDim LocLotacao(0)
                trgLotacao.Rows = 0
                trgLotacao.Refresh(0)
                Call IncluiNovaLinhaLotacao()
            End If
        End If

        If optFilial.Enabled = False Then
            optFilial.Enabled = True
        End If
        If OptMatricula.Enabled = False Then
            OptMatricula.Enabled = True
        End If
        If optLotacao.Enabled = False Then
            optLotacao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A blank admission code becomes "0", which Grava still rejects. A non-blank code must exist,
    ''' or focus returns to the field.
    ''' </summary>
    Public Sub MskCdAdmissao_Leave()
        On Error GoTo L_Default

        If supValidaCampo(MskCdAdmissao) = False Then Exit Sub

        If MskCdAdmissao.Text = "" Then
            MskCdAdmissao.Text = "0"
        Else
            Call LeituraTipoAdmissao()
            If LblDsAdmissao.Caption = "" Then
                Call supSMsgBox("Tipo de admissão para o CAGED não cadastrado.", vbExclamation)
                Call supVoltaCampo(MskCdAdmissao)
            End If
        End If
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validation is skipped while focus moves to the grids or the branch/matrícula options, so the
    ''' user can leave the field without being blocked there.
    ''' </summary>
    Public Sub MskCdRescisao_Leave()
        On Error GoTo L_Default

        If Form.ActiveControl6 Is TrgFilial Then Exit Sub
        If Form.ActiveControl6 Is TrgMatricula Then Exit Sub
        If Form.ActiveControl6 Is optFilial Then Exit Sub
        If Form.ActiveControl6 Is OptMatricula Then Exit Sub

        If supValidaCampo(MskCdRescisao) = False Then Exit Sub

        ' Same rule as the admission field: blank becomes "0", and an unknown code returns focus
        ' with a warning.
        If MskCdRescisao.Text = "" Then
            MskCdRescisao.Text = "0"
        Else
            Call LeituraMotivoRescisao()
            If LblDsRescisao.Caption = "" Then
                Call supSMsgBox("Motivo da rescisão para o CAGED não cadastrado.", vbExclamation)
                Call supVoltaCampo(MskCdRescisao)
            End If
        End If
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Selecting branch mode resets all three arrays to one blank row each and shows only the
    ''' branch grid, discarding anything entered in the other modes.
    ''' </summary>
    Public Sub optFilial_Click()

        On Error GoTo L_Default

        ReDim LocMatricula(0)
        TrgMatricula.Rows = 0
        TrgMatricula.Refresh(0)
        Call IncluiNovaLinhaMatricula()
        TrgMatricula.Refresh(0)
        TrgMatricula.Enabled = False
        TrgMatricula.Visible = False

        ReDim LocFilial(0)
        TrgFilial.Rows = 0
        TrgFilial.Refresh(0)
        Call IncluiNovaLinhaFilial()
        TrgFilial.Refresh(0)
        TrgFilial.Enabled = True
        TrgFilial.Visible = True

        ReDim LocLotacao(0)
        trgLotacao.Rows = 0
        trgLotacao.Refresh(0)
        Call IncluiNovaLinhaLotacao()
        trgLotacao.Refresh(0)
        trgLotacao.Enabled = False
        trgLotacao.Visible = False

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Skips when focus is going to another option. Otherwise it re-applies the branch-mode
    ''' visibility when branch mode is selected; the lotação grid is left as it is.
    ''' </summary>
    Public Sub optFilial_Leave()
        On Error GoTo L_Default

        If Form.ActiveControl6 Is OptMatricula Then Exit Sub
        If Form.ActiveControl6 Is optLotacao Then Exit Sub

        If supValidaCampo(optFilial) = False Then Exit Sub

        If optFilial.Value = True Then
            TrgMatricula.Enabled = False
            TrgMatricula.Visible = False
            TrgFilial.Enabled = True
            TrgFilial.Visible = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Selecting lotação mode resets all three arrays and shows only the lotação grid.
    ''' </summary>
    Public Sub OptLotacao_Click()
        On Error GoTo L_Default

        ReDim LocMatricula(0)
        TrgMatricula.Rows = 0
        TrgMatricula.Refresh(0)
        Call IncluiNovaLinhaMatricula()
        TrgMatricula.Refresh(0)
        TrgMatricula.Enabled = False
        TrgMatricula.Visible = False

        ReDim LocFilial(0)
        TrgFilial.Rows = 0
        TrgFilial.Refresh(0)
        Call IncluiNovaLinhaFilial()
        TrgFilial.Refresh(0)
        TrgFilial.Enabled = False
        TrgFilial.Visible = False

        ReDim LocLotacao(0)
        trgLotacao.Rows = 0
        trgLotacao.Refresh(0)
        Call IncluiNovaLinhaLotacao()
        trgLotacao.Refresh(0)
        trgLotacao.Enabled = True
        trgLotacao.Visible = True

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Re-applies lotação-mode visibility unless focus is moving to another option.
    ''' </summary>
    Public Sub OptLotacao_Leave()
        On Error GoTo L_Default

        If Form.ActiveControl6 Is OptMatricula Then Exit Sub
        If Form.ActiveControl6 Is optFilial Then Exit Sub

        If supValidaCampo(optLotacao) = False Then Exit Sub

        If optLotacao.Value = True Then
            TrgMatricula.Enabled = False
            TrgMatricula.Visible = False
            TrgFilial.Enabled = False
            TrgFilial.Visible = False
            trgLotacao.Enabled = True
            trgLotacao.Visible = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Selecting matrícula mode resets all three arrays and shows only the matrícula grid.
    ''' </summary>
    Public Sub OptMatricula_Click()
        On Error GoTo L_Default

        ReDim LocFilial(0)
        TrgFilial.Rows = 0
        TrgFilial.Refresh(0)
        Call IncluiNovaLinhaFilial()
        TrgFilial.Refresh(0)
        TrgFilial.Enabled = False
        TrgFilial.Visible = False

        ReDim LocMatricula(0)
        TrgMatricula.Rows = 0
        TrgMatricula.Refresh(0)
        Call IncluiNovaLinhaMatricula()
        TrgMatricula.Refresh(0)
        TrgMatricula.Enabled = True
        TrgMatricula.Visible = True


        ReDim LocLotacao(0)
        trgLotacao.Rows = 0
        trgLotacao.Refresh(0)
        Call IncluiNovaLinhaLotacao()
        trgLotacao.Refresh(0)
        trgLotacao.Enabled = False
        trgLotacao.Visible = False

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Re-applies matrícula-mode visibility unless focus is moving to another option; the lotação
    ''' grid is not touched here.
    ''' </summary>
    Public Sub OptMatricula_Leave()
        On Error GoTo L_Default

        If Form.ActiveControl6 Is optFilial Then Exit Sub
        If Form.ActiveControl6 Is optLotacao Then Exit Sub

        If supValidaCampo(OptMatricula) = False Then Exit Sub

        If OptMatricula.Value = True Then
            TrgFilial.Enabled = False
            TrgFilial.Visible = False
            TrgMatricula.Enabled = True
            TrgMatricula.Visible = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Returns -1 when HistoricoLotacao has a row for the current employee with TpTransferencia
    ''' 'E', inServico other than 'A', and DtTransferencia equal to glbDtRef. Returns 0 when no row
    ''' exists or the query fails.
    ''' </summary>
    Private Function TemTransferencia() As Short

        TemTransferencia = 0
        If supCreateRecordset("Select CdMAtricula from HistoricoLotacao" & _
                              " where CdMatricula = " & Val(LoccdMatricula) & _
                              " And SqContrato = " & Val(locSqcontrato) & _
                              " and inServico <> 'A'" & _
                              " and TpTransferencia = 'E' " & _
                              " And DtTransferencia = #" & VBA.Format(glbDtRef, "mm/dd/yyyy") & "#", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpHistoricoLotacao) <> -1 Then
            Screen.MousePointer = vbDefault
            Exit Function
        End If

        If snpHistoricoLotacao.EOF = False Then
            TemTransferencia = True
        End If

        snpHistoricoLotacao.Close()

    End Function

    ''' <summary>
    ''' Processes the matrícula grid row by row, skipping blank rows and "0". The origin comes from
    ''' the employee record and the destination from the row. Each employee is checked by
    ''' Consistencia with their reintegration date, written, then printed and counted only if the
    ''' write kept locImprimeTransferidos set.
    ''' </summary>
    Private Sub TransferenciaEspecifica()

        For locContador = 1 To UBound(LocMatricula, 1)
            If Trim(LocMatricula(locContador).campo1) <> "" And LocMatricula(locContador).campo1 <> "0" Then
                locImprimeTransferidos = True
                If InStr(LocMatricula(locContador).campo1, "-") <> 0 Then
                    ' Removes the dash by taking all but the last two characters plus the last
                    ' one, which assumes the dash is second from the end: "12345-6" becomes
                    ' "123456".
                    LoccdMatricula = Mid(LocMatricula(locContador).campo1, 1, Len(LocMatricula(locContador).campo1) - 2) & Mid(LocMatricula(locContador).campo1, Len(LocMatricula(locContador).campo1), 1)
                Else
                    LoccdMatricula = LocMatricula(locContador).campo1
                End If
                locSqcontrato = LocMatricula(locContador).campo2
                ' A query failure leaves the routine at once, without printing the total.
                If supCreateRecordset("SELECT CdLocal, DtAdmissao, CdFilial, CdCargo, CdPessoa, CdEscalaTrabalho, cdVinculoEmpregaticio, dtReintegracao" & _
                                      " FROM Funcionario" & _
                                      " WHERE CdMatricula = " & Val(LoccdMatricula) & " AND SqContrato = " & Val(locSqcontrato), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpFuncionario) <> -1 Then
                    Exit Sub
                End If

                ' An unknown matrícula/contract is listed as a rejection and the loop moves on.
                If snpFuncionario.EOF = True Then
                    locMsg = "Funcionário não cadastrado"
                    Call CarregaOcorrencia(LoccdMatricula, locSqcontrato)
                Else
                    LocCdFilialOrigem = snpFuncionario("cdFilial").Value
                    LoccdLocalOrigem = snpFuncionario("cdlocal").Value
                    LocCdFilialDestino = Val(LocMatricula(locContador).campo5)
                    LocCdLocalDestino = Val(LocMatricula(locContador).campo7)
                   

                    ' If() evaluates only the chosen branch, so a null or non-date reintegration
                    ' value becomes "" and FuncionarioDemitido applies no date filter.
                    Call Consistencia(If(IsDate(snpFuncionario("dtReintegracao").Value), snpFuncionario("dtReintegracao").Value, ""))
                    If LocTeveErro = True Then
                        GravaFuncionario()
                        If locImprimeTransferidos = True Then
                            Call ImprimeTransferidos
                            locTotal += 1
                        End If

                    End If

                End If
            End If
        Next locContador
        Call ImprimeTotal

    End Sub

    ''' <summary>
    ''' Selects every employee whose branch and local match any origin pair in the grid, using one
    ''' OR'd condition per non-blank row. Each employee is then matched back to the first grid row
    ''' with that pair to take the destination from it.
    ''' </summary>
    Private Sub TransferenciaFilial()

        Dim locsql As String

        locsql = "SELECT Funcionario.CdFilial, Funcionario.cdLocal, CdMatricula, SqContrato, DtAdmissao, dtReintegracao "
        locsql = locsql & " FROM Funcionario "
        locsql = locsql & " WHERE "

        For locContador = 1 To UBound(LocFilial, 1)
            If Trim(LocFilial(locContador).campo1) <> "" Then
                locsql = locsql & "(Funcionario.CdFilial = " & Val(LocFilial(locContador).campo1)
                locsql = locsql & " and Funcionario.cdLocal = " & Val(LocFilial(locContador).campo3) & ") or "
            End If
        Next locContador
        ' The Mid statement overwrites the final "or" with two spaces. For example, "...cdLocal =
        ' 5) or " ends as "...cdLocal = 5)    ", leaving valid SQL.
        Mid(locsql, Len(locsql) - 2, 3) = "  "

        If supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpFuncionario) <> -1 Then Exit Sub

        Do Until snpFuncionario.EOF
            LoccdMatricula = snpFuncionario("cdMatricula").Value
            locSqcontrato = snpFuncionario("sqContrato").Value
            For locContador = 1 To UBound(LocFilial, 1)
                ' Only the first grid row with the same branch and local is used, because of Exit
                ' For; the values are compared through VB's implicit conversion of the field value
                ' against the text cell.
                If snpFuncionario("cdFilial").Value = LocFilial(locContador).campo1 And _
                    snpFuncionario("cdlocal").Value = LocFilial(locContador).campo3 Then
                    LocCdFilialOrigem = Val(LocFilial(locContador).campo1)
                    LoccdLocalOrigem = Val(LocFilial(locContador).campo3)
                    LocCdFilialDestino = Val(LocFilial(locContador).campo5)
                    LocCdLocalDestino = Val(LocFilial(locContador).campo7)
                    

                    Call Consistencia(If(IsDate(snpFuncionario("dtReintegracao").Value), snpFuncionario("dtReintegracao").Value, ""))
                    If LocTeveErro = True Then
                        GravaFuncionario()
                        Call ImprimeTransferidos
                        locTotal += 1
                    End If
                    Exit For
                End If
            Next locContador

            snpFuncionario.MoveNext()
        Loop

        Call ImprimeTotal

    End Sub

    ''' <summary>
    ''' Joins Funcionario to Lotacao by local within the principal organogram, filtering on lotação
    ''' codes that start with any grid entry. For each employee, it compares the re-masked code
    ''' level by level with every grid entry, and a match supplies the destination branch and local.
    ''' </summary>
    Private Sub TransferenciaLotacao()

        Dim locNivel As Short
        Dim locsql As String
        Dim locFormataLotacao As String

        locsql = ""
        locsql = "Select Funcionario.CdFilial, Funcionario.cdLocal, CdMatricula, SqContrato, Funcionario.DtAdmissao, "
        locsql = locsql & " Lotacao.CdLotacao FROM Funcionario, Lotacao "
        locsql = locsql & " WHERE Lotacao.cdLocal = Funcionario.CdLocal"
        locsql = locsql & " AND  (Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
        locsql = locsql & " and ("
        For locContador = 1 To UBound(LocLotacao, 1)
            If Trim(LocLotacao(locContador).campo1) <> "" Then
                ' Each entry becomes LIKE "<unmasked code>" plus a wildcard, with embedded double
                ' quotes doubled. The wildcard is * on Access and % elsewhere, so an entry matches
                ' its whole subtree.
                locsql = locsql & " Lotacao.cdLotacao LIKE " & Chr(34) & Replace(supTiraMascara(LocLotacao(locContador).campo1, locNivel), Chr(34), Chr(34) & Chr(34))
                If glbPlataforma = eSGBD.ePlatAccess Then
                    locsql = locsql & "*" & Chr(34) & " OR "
                Else
                    locsql = locsql & "%" & Chr(34) & " OR "
                   
                End If
            End If
        Next locContador
        ' Overwrites the trailing "OR" with "))", closing both the OR list and the organogram
        ' clause: '...LIKE "X*" OR ' ends as '...LIKE "X*" )) '.
        Mid(locsql, Len(locsql) - 2, 3) = "))"

        If supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpFuncionario) <> -1 Then Exit Sub

        Do Until snpFuncionario.EOF
            LoccdMatricula = snpFuncionario("cdMatricula").Value
            locSqcontrato = snpFuncionario("sqContrato").Value
            LocCdFilialOrigem = snpFuncionario("cdFilial").Value
            LoccdLocalOrigem = snpFuncionario("cdlocal").Value

            ' The employee's code is re-masked with LocMascara so its first N levels can be
            ' compared with the masked grid text for N from 1 up to the mask's level count.
            locFormataLotacao = supEditaMascara(snpFuncionario("cdLotacao").Value, LocMascara)
            For locContador = 1 To UBound(LocLotacao, 1)
                For locNivel = 1 To LocnrNiveisMascara
                    ' There is no exit on a match. VerificaNivel rejects grid entries at different
                    ' levels within the same first-level group when they are entered, which keeps
                    ' overlapping entries out of the grid.
                    If supRetornaNNiveisMascara(locFormataLotacao, locNivel) = LocLotacao(locContador).campo1 Then
                        LocCdFilialDestino = Val(LocLotacao(locContador).campo3)
                        LocCdLocalDestino = Val(LocLotacao(locContador).campo5)

                        ' Called without a reintegration date, so any rescission of the employee
                        ' rejects them in this mode.
                        Call Consistencia
                        If LocTeveErro = True Then
                            GravaFuncionario()
                            Call ImprimeTransferidos

                            locTotal += 1
                        End If
                    End If
                Next locNivel
            Next locContador

            snpFuncionario.MoveNext()
        Loop

        Call ImprimeTotal

    End Sub


    Public Sub trgFilial_CellChange()
        On Error GoTo L_Default
        Call supTGCellChange(TrgFilial)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Clicking the origin-description column of an empty row moves the cursor to the origin-code
    ''' column.
    ''' </summary>
    Public Sub TrgFilial_Click()

        On Error GoTo L_Default

        Select Case TrgFilial.ColumnIndex
            Case eTrgFilial.eTgf_dsFilialOrigem
            If LocFilial(TrgFilial.RowIndex).campo1 = "" Then
                TrgFilial.ColumnIndex = eTrgFilial.eTgf_CdFilialOrigem
            End If
        End Select
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the branch or local lookup for the code columns. A pick is pushed into the cell, and
    ''' the Tab keystroke moves to the next cell. glbItemSelect is reset to Null6 so a later handler
    ''' does not reuse the same pick.
    ''' </summary>
    Public Sub trgFilial_ButtonClick()

        On Error GoTo L_Default

        Select Case TrgFilial.ColumnIndex
            Case eTrgFilial.eTgf_CdFilialOrigem, eTrgFilial.eTgf_CdFilialDestino
                Call ConsultaTabela("Filial")
            Case eTrgFilial.eTgf_CdLocalOrigem, eTrgFilial.eTgf_CdLocalDestino
                Call ConsultaTabela("Local")
        End Select

        If glbItemSelect <> "" Then

            Call supTGItemSelect(TrgFilial)
            Call SendKeys("{TAB}")
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps the cursor off column 8 by moving it to column 7.
    ''' </summary>
    Public Sub trgFilial_ColumnChange()
        On Error GoTo L_Default

        If TrgFilial.ColumnIndex = 8 Then
            TrgFilial.ColumnIndex = 7
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Grid data callback: each requested cell is read from LocFilial at the same row index,
    ''' trimmed, so grid row N is array element N.
    ''' </summary>
    Public Sub trgFilial_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgFilial.Fetch

        On Error GoTo L_Default

        Select Case Col
            Case eTrgFilial.eTgf_CdFilialOrigem
                Value = Trim(LocFilial(Row).campo1)
            Case eTrgFilial.eTgf_dsFilialOrigem
                Value = Trim(LocFilial(Row).campo2)
            Case eTrgFilial.eTgf_CdLocalOrigem
                Value = Trim(LocFilial(Row).campo3)
            Case eTrgFilial.eTgf_DsLocalOrigem
                Value = Trim(LocFilial(Row).campo4)
            Case eTrgFilial.eTgf_CdFilialDestino
                Value = Trim(LocFilial(Row).campo5)
            Case eTrgFilial.eTgf_DsFilialDestino
                Value = Trim(LocFilial(Row).campo6)
            Case eTrgFilial.eTgf_CdLocalDestino
                Value = Trim(LocFilial(Row).campo7)
            Case eTrgFilial.eTgf_DslocalDestino
                Value = Trim(LocFilial(Row).campo8)

        End Select

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgFilial_Enter()

        On Error GoTo L_Default

        Call supTGGotFocus(TrgFilial)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a blank row at the end, whatever position the grid reports in Row.
    ''' </summary>
    Public Sub trgFilial_RowInsert(ByVal Row As Integer)

        On Error GoTo L_Default

        Call IncluiNovaLinhaFilial()
        
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletion is allowed only while Grava is enabled, and it removes the grid's current RowIndex
    ''' row rather than the Row argument.
    ''' </summary>
    Public Sub trgFilial_RowDelete(ByVal Row As Integer)

        On Error GoTo L_Default

        If Me.sbbButtonBar.Buttons("Grava").Enabled = False Then
            Exit Sub
        End If

        Call ExcluiLinhaFilial()

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Leaving the grid enables Grava when the first row has an origin branch.
    ''' </summary>
    Public Sub TrgFilial_Leave()
        On Error GoTo L_Default

        If LocFilial(1).campo1 <> "" Then
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates each edited code against its lookup and sets Cancel to keep the cell open on
    ''' failure. The row field is written only after all checks pass, and the shared
    ''' origin/destination fields are updated as a side effect.
    ''' </summary>
    Public Sub trgFilial_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgFilial.CellValidate

        On Error GoTo L_Default

        If supValidaCampo(TrgFilial) = False Then
            Exit Sub
        End If

        Select Case Col
            Case eTrgFilial.eTgf_CdFilialOrigem
                If Value <> "" Then

                    LocCdFilialOrigem = Val(Value)
                    LocFilial(Row).campo2 = LeituraFilial(Value)
                    If LocFilial(Row).campo2 = "" Then
                        Call supSMsgBox("Filial não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf Value = LocFilial(Row).campo5 Then
                        Call supSMsgBox("Filial destino deve ser diferente da Filial origem.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocFilial(Row).campo1 = Value
                    TrgFilial.Refresh(0)

                End If
            Case eTrgFilial.eTgf_CdLocalOrigem

                If Value <> "" Then

                    LoccdLocalOrigem = Val(Value)
                    LocFilial(Row).campo4 = ProcuraLocal(Value)
                    If LocFilial(Row).campo4 = "" Then

                        Call supSMsgBox("Local origem não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Another row with the same origin branch and the same origin local is
                    ' rejected as a duplicate pair.
                    For locContador = 1 To UBound(LocFilial, 1)
                        If LocFilial(TrgFilial.RowIndex).campo1 = LocFilial(locContador).campo1 And _
                        locContador <> TrgFilial.RowIndex Then
                            If Value = LocFilial(locContador).campo3 Then
                                Call supSMsgBox("Filial/Local já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next locContador

                    LocFilial(Row).campo3 = Value
                    TrgFilial.Refresh(0)

                End If
            Case eTrgFilial.eTgf_CdFilialDestino
                If Value <> "" Then
                    LocCdFilialDestino = Val(Value)
                    LocFilial(Row).campo6 = LeituraFilial(Value)
                    If LocFilial(Row).campo6 = "" Then
                        Call supSMsgBox("Filial não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf Value = LocFilial(Row).campo1 Then
                        Call supSMsgBox("Filial destino deve ser diferente da Filial origem.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocFilial(Row).campo5 = Value
                    TrgFilial.Refresh(0)

                End If
            Case eTrgFilial.eTgf_CdLocalDestino
                If Value <> "" Then

                    LocCdLocalDestino = Val(Value)
                    LocFilial(Row).campo8 = ProcuraLocal(Value)
                    If LocFilial(Row).campo8 = "" Then
                        Call supSMsgBox("Local destino não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocFilial(Row).campo7 = Value

                    ' Grava is enabled once a destination local is accepted and the first row has
                    ' an origin branch.
                    If LocFilial(1).campo1 <> "" Then
                        Me.sbbButtonBar.Buttons("Grava").Enabled = True
                    End If

                    TrgFilial.Refresh(0)

                End If

        End Select

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub
    Public Sub trgLotacao_CellChange()
        On Error GoTo L_Default
        Call supTGCellChange(trgLotacao)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lotação lookups receive the principal organogram through glbParametro. The pick is pushed in
    ''' the same way as in the branch grid.
    ''' </summary>
    Public Sub trgLotacao_ButtonClick()

        On Error GoTo L_Default

        Select Case trgLotacao.ColumnIndex
            Case eTrgLotacao.eTgl_CdLotacao
                glbParametro = CStr(glbcdOrganogramaPrincipal)
                Call ConsultaTabela("Lotacao")
            Case eTrgLotacao.eTgl_CdFilialDestino
                Call ConsultaTabela("Filial")
            Case eTrgLotacao.eTgl_CdLocalDestino
                Call ConsultaTabela("Local")
        End Select

        If glbItemSelect <> "" Then

            Call supTGItemSelect(trgLotacao)
            Call SendKeys("{TAB}")
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgLotacao_ColumnChange()
        On Error GoTo L_Default

        ' Keeps the cursor off column 6 by moving it to column 5.
        If trgLotacao.ColumnIndex = 6 Then
            trgLotacao.ColumnIndex = 5
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lotação grid data callback, reading LocLotacao at the same index as the grid row.
    ''' </summary>
    Public Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLotacao.Fetch

        On Error GoTo L_Default

        Select Case Col
            Case eTrgLotacao.eTgl_CdLotacao
                Value = Trim(LocLotacao(Row).campo1)
            Case eTrgLotacao.eTgl_dsLotacao
                Value = Trim(LocLotacao(Row).campo2)
            Case eTrgLotacao.eTgl_CdFilialDestino
                Value = Trim(LocLotacao(Row).campo3)
            Case eTrgLotacao.eTgl_DsFilialDestino
                Value = Trim(LocLotacao(Row).campo4)
            Case eTrgLotacao.eTgl_CdLocalDestino
                Value = Trim(LocLotacao(Row).campo5)
            Case eTrgLotacao.eTgl_DslocalDestino
                Value = Trim(LocLotacao(Row).campo6)
        End Select

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgLotacao_Enter()

        On Error GoTo L_Default

        Call supTGGotFocus(trgLotacao)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgLotacao_RowInsert(ByVal Row As Integer)

        On Error GoTo L_Default

        Call IncluiNovaLinhaLotacao()

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Like the branch grid, deletion requires Grava to be enabled and removes the current RowIndex
    ''' row.
    ''' </summary>
    Public Sub trgLotacao_RowDelete(ByVal Row As Integer)

        On Error GoTo L_Default

        If Me.sbbButtonBar.Buttons("Grava").Enabled = False Then
            Exit Sub
        End If

        Call ExcluiLinhaLotacao()

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub trgLotacao_Leave()
        On Error GoTo L_Default

        If LocLotacao(1).campo1 <> "" Then
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Lotação validation: the code must exist in the principal organogram and not already be in
    ''' another row. VerificaNivel must also accept its level. The accepted value is then stored
    ''' masked, together with its level value.
    ''' </summary>
    Public Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate

        On Error GoTo L_Default

        If supValidaCampo(trgLotacao) = False Then
            Exit Sub
        End If

        Select Case Col

            Case eTrgLotacao.eTgl_CdLotacao

                If Value <> "" Then

                    LocLotacao(Row).campo2 = LeituraLotacao(Value, CStr(glbcdOrganogramaPrincipal))
                    If LocLotacao(Row).campo2 = "" Then
                        Call supSMsgBox("Lotação não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Value is ByRef, so the masked form goes back into the grid cell and is the
                    ' form used by the duplicate check and by campo1.
                    Value = supEditaMascara(Value, ProcuraMascaraLotacao(CStr(glbcdOrganogramaPrincipal)))
                    For locContador = 1 To UBound(LocLotacao, 1)
                        If LocLotacao(locContador).campo1 <> "" Then
                            If LocLotacao(locContador).campo1 = Value And locContador <> Row Then
                                Call supSMsgBox("Lotação já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next locContador

                    locMsg = VerificaNivel(Value)

                    If locMsg <> "" Then
                        Call supSMsgBox(locMsg, vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    ' Clearing the code clears its description and, below, stores the empty code.
                    LocLotacao(Row).campo2 = ""
                End If
                LocLotacao(Row).campo1 = Value
                ' The second argument receives the level value that VerificaNivel later compares
                ' between grid entries.
                Call supTiraMascara(Value, LocLotacao(Row).campo7)
                trgLotacao.Refresh(0)
            Case eTrgLotacao.eTgl_CdFilialDestino

                ' The destination branch must exist; its code and description are stored in the
                ' row and the shared destination field.
                If Value <> "" Then
                    LocLotacao(Row).campo4 = LeituraFilial(Value)
                    If LocLotacao(Row).campo4 = "" Then
                        Call supSMsgBox("Filial não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocLotacao(Row).campo3 = Value
                    LocCdFilialDestino = Val(Value)


                Else

                End If
            Case eTrgLotacao.eTgl_CdLocalDestino
                ' Accepting a destination local enables Grava when the first row already has a
                ' lotação code.
                If Value <> "" Then
                    LocLotacao(Row).campo6 = ProcuraLocal(Value)
                    If LocLotacao(Row).campo6 = "" Then
                        Call supSMsgBox("Local destino não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    LocLotacao(Row).campo5 = Value
                    LocCdLocalDestino = Val(Value)

                    If LocLotacao(1).campo1 <> "" Then
                        Me.sbbButtonBar.Buttons("Grava").Enabled = True
                    End If

                End If

        End Select
        trgLotacao.Refresh(0)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub


    Public Sub trgMatricula_CellChange()

        On Error GoTo L_Default
        Call supTGCellChange(TrgMatricula)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The contract column redirects to the matrícula column while the matrícula is empty; the
    ''' origin-description column always redirects there.
    ''' </summary>
    Public Sub trgmatricula_Click()

        On Error GoTo L_Default

        Select Case TrgMatricula.ColumnIndex
            Case eTrgMatricula.eTgm_SqMatricula
                If LocMatricula(TrgMatricula.RowIndex).campo1 = "" Then
                    TrgMatricula.ColumnIndex = eTrgMatricula.eTgm_CdMatricula
                End If
            Case eTrgMatricula.eTgm_dsFilialOrigem
                TrgMatricula.ColumnIndex = eTrgMatricula.eTgm_CdMatricula
        End Select
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Matrícula lookup. The globals are cleared first, so an empty glbCdMatricula or a non-empty
    ''' GlbDarExitSub after the call means nothing usable was picked. The row receives the
    ''' registration formatted "######-#" (123456 becomes "12345-6") and the current locSqcontrato.
    ''' </summary>
    Public Sub trgMatricula_ButtonClick()

        On Error GoTo L_Default

        Select Case TrgMatricula.ColumnIndex
            Case eTrgMatricula.eTgm_CdMatricula
                glbCdMatricula = ""
                glbSqContrato = 0
                GlbDarExitSub = ""
                glbnmFuncionario = ""
                Call Objeto_cmdBotaoConsultaMatricula(Form, 0, "Grid")
                glbItemSelect = glbCdMatricula
                LoccdMatricula = Val(glbCdMatricula)

                If glbCdMatricula <> "" And GlbDarExitSub = "" Then
                    LocMatricula(TrgMatricula.RowIndex).campo1 = Format(glbCdMatricula, "######-#")
                    LocMatricula(TrgMatricula.RowIndex).campo2 = locSqcontrato
                End If

            ' Contract lookup: lists the contracts of the row's registration, with the query
            ' extended by LIB_FuncionarioPermissao for the current user.
            Case eTrgMatricula.eTgm_SqMatricula

                glbTituloConsulta = "Consulta de Funcionários "
                glbNomeTabela = "Funcionario"
                glbCampo = "cdMatricula sqContrato DtAdmissao"
                glbNomeColunas = "[Matrícula] [sqContrato] [Dt.Admissão]"
                glbRetorno = "SqContrato"

                If InStr(LocMatricula(TrgMatricula.RowIndex).campo1, "-") <> 0 Then
                    LoccdMatricula = Mid(LocMatricula(TrgMatricula.RowIndex).campo1, 1, Len(LocMatricula(TrgMatricula.RowIndex).campo1) - 2) & Mid(LocMatricula(TrgMatricula.RowIndex).campo1, Len(LocMatricula(TrgMatricula.RowIndex).campo1), 1)
                Else
                    LoccdMatricula = LocMatricula(TrgMatricula.RowIndex).campo1
                End If

                glbSQL = "SELECT F.*" & _
                                 "   FROM Funcionario F" & LIB_FuncionarioPermissao(glbCdUsuario, "F") & _
                                 " WHERE F.cdMatricula = " & Val(LoccdMatricula)

                If glbPlataforma = eSGBD.ePlatAccess Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                Call supConsultaTabela()

            Case eTrgMatricula.eTgm_FilialDestino
                Call ConsultaTabela("Filial")
            Case eTrgMatricula.eTgm_LocalDestino
                Call ConsultaTabela("Local")
        End Select

        If glbItemSelect <> "" Then

            Call supTGItemSelect(TrgMatricula)
            Call SendKeys("{TAB}")
            glbItemSelect = VB6VariantMethods.Null6
        End If
        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Matrícula grid data callback. The registration column is returned untrimmed, while the
    ''' others are trimmed.
    ''' </summary>
    Public Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgMatricula.Fetch

        On Error GoTo L_Default

        Select Case Col
            Case eTrgMatricula.eTgm_CdMatricula
                Value = LocMatricula(Row).campo1
            Case eTrgMatricula.eTgm_SqMatricula
                Value = Trim(LocMatricula(Row).campo2)
            Case eTrgMatricula.eTgm_dsFilialOrigem
                Value = Trim(LocMatricula(Row).campo3)
            Case eTrgMatricula.eTgm_DsLocalOrigem
                Value = Trim(LocMatricula(Row).campo4)
            Case eTrgMatricula.eTgm_FilialDestino
                Value = Trim(LocMatricula(Row).campo5)
            Case eTrgMatricula.eTgm_DsFilialDestino
                Value = Trim(LocMatricula(Row).campo6)
            Case eTrgMatricula.eTgm_LocalDestino
                Value = Trim(LocMatricula(Row).campo7)
            Case eTrgMatricula.eTgm_DslocalDestino
                Value = Trim(LocMatricula(Row).campo8)

        End Select

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub


    Public Sub trgMatricula_Enter()

        On Error GoTo L_Default

        Call supTGGotFocus(TrgMatricula)

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgMatricula_RowInsert(ByVal Row As Integer)

        On Error GoTo L_Default

        Call IncluiNovaLinhaMatricula()

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgMatricula_RowDelete(ByVal Row As Integer)

        On Error GoTo L_Default

        If Me.sbbButtonBar.Buttons("Grava").Enabled = False Then
            Exit Sub
        End If

        Call ExcluiLinhaMatricula()

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgMatricula_Leave()
        On Error GoTo L_Default

        If LocMatricula(1).campo1 <> "" Then
            Me.sbbButtonBar.Buttons("Grava").Enabled = True
        End If

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the matrícula, contract and destination cells. The registration must match a
    ''' person, and the contract must be resolvable. The employee must not be rescinded, admitted in
    ''' the reference month or already transferred in the month, and the pair must not be
    ''' duplicated. Accepted rows receive origin descriptions read through LeFuncionario.
    ''' </summary>
    Public Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgMatricula.CellValidate

        Dim locValue As String = ""
        On Error GoTo L_Default

        locValue = ""

        If supValidaCampo(TrgMatricula) = False Then
            Exit Sub
        End If

        Select Case Col
            Case eTrgMatricula.eTgm_CdMatricula
                ' Leaving the cell with the value it already has skips all checks.
                If LocMatricula(Row).campo1 = Value Then
                    Exit Sub
                End If
                If Value <> "" Then
                    If InStr(Value, "-") <> 0 Then
                        LoccdMatricula = Mid(Value, 1, Len(Value) - 2) & Mid(Value, Len(Value), 1)
                    Else
                        LoccdMatricula = Value
                    End If
                    If ProcuraPessoa(LoccdMatricula) <> "" Then

                        ' "F" means no contract was found, which rejects the entry. "S" stores the
                        ' formatted registration, sends F2 and exits without filling a contract.
                        ' Any other result is the contract number itself.
                        locSqcontrato = ProcuraNumeroSequencia(LoccdMatricula)
                        If locSqcontrato = "F" Then
                            Call supSMsgBox("Funcionário não encontrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        ElseIf locSqcontrato = "S" Then
                            LocMatricula(Row).campo1 = Format(Value, "######-#")
                            Call SendKeys("{F2}")
                            Exit Sub
                        End If

                        ' LeFuncionario must run before the admission-month test, because that
                        ' test reads dtAdmissao from snpFuncionario.
                        Call LeFuncionario()
                        For locContador = 1 To UBound(LocMatricula, 1)
                            If LocMatricula(locContador).campo1 = Format(Value, "######-#") And _
                            LocMatricula(locContador).campo2 = locSqcontrato And _
                            locContador <> Row Then
                                Call supSMsgBox("Matrícula já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next locContador

                            ' The reintegration date narrows the rescission check exactly as in
                            ' Consistencia.
                            locValue = BuscaInformacaoFuncionario(LoccdMatricula, Val(locSqcontrato), "dtReintegracao")
                            If FuncionarioDemitido(If(IsDate(locValue), locValue, "")) = True Then
                                Call supSMsgBox("Funcionário demitido.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            ElseIf Year(glbDtRef) = Year(snpFuncionario("dtAdmissao").Value) And Month(glbDtRef) = Month(snpFuncionario("dtAdmissao").Value) Then
                                Call supSMsgBox("Funcionário admitido no mês.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            ElseIf TemTransferencia() = True Then
                                Call supSMsgBox("Funcionário já transferido no mês.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            LocMatricula(Row).campo1 = Format(LoccdMatricula, "######-#")
                            LocMatricula(Row).campo2 = locSqcontrato
                            ' Origin texts are "code-description"; for branch 2 with description
                            ' D, the cell shows "2-D".
                            LocMatricula(Row).campo3 = LocCdFilialOrigem & "-" & LeituraFilial(LocCdFilialOrigem)
                            LocMatricula(Row).campo4 = LoccdLocalOrigem & "-" & ProcuraLocal(LoccdLocalOrigem)

                            TrgMatricula.Refresh(TrgMatricula.RowIndex)
                            Me.sbbButtonBar.Buttons("GRAVA").Enabled = True

                            Call SendKeys("{TAB}")
                    Else
                        Call supSMsgBox("Matrícula inválida.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                End If

            ' Relies on LoccdMatricula set by the last matrícula validation or lookup. CShort
            ' raises on non-numeric text, which sends control to the error handler.
            Case eTrgMatricula.eTgm_SqMatricula

                If Value <> "" Then
                    If ProcuraFuncionario(LoccdMatricula, CShort(Value)) <> "" Then
                        For locContador = 1 To UBound(LocMatricula, 1)
                            ' Str adds a leading space for positive numbers, which Trim removes,
                            ' so a typed "01" is compared as "1".
                            If LocMatricula(locContador).campo1 = Format(LoccdMatricula, "######-#") And _
                                LocMatricula(locContador).campo2 = Trim(Str(CShort(Value))) And _
                                locContador <> Row Then

                                Call supSMsgBox("Matrícula já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next locContador
                    Else
                        Call supSMsgBox("Sequência inválida.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' locSqcontrato must hold the typed contract before FuncionarioDemitido,
                    ' LeFuncionario and TemTransferencia, since they all read it.
                    locSqcontrato = Value
                    locValue = BuscaInformacaoFuncionario(LoccdMatricula, CShort(Value), "dtReintegracao")
                    If FuncionarioDemitido(If(IsDate(locValue), locValue, "")) = True Then
                        Call supSMsgBox("Funcionário demitido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    locSqcontrato = Value
                    Call LeFuncionario()
                    If Year(glbDtRef) = Year(snpFuncionario("dtAdmissao").Value) And Month(glbDtRef) = Month(snpFuncionario("dtAdmissao").Value) Then
                        Call supSMsgBox("Funcionário admitido no mês.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If TemTransferencia() = True Then
                        Call supSMsgBox("Funcionário transferido no mês.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMatricula(Row).campo2 = Value
                    LocMatricula(Row).campo3 = LocCdFilialOrigem & "-" & LeituraFilial(LocCdFilialOrigem)
                    LocMatricula(Row).campo4 = LoccdLocalOrigem & "-" & ProcuraLocal(LoccdLocalOrigem)

                End If

            ' The destination branch is compared with LocCdFilialOrigem, the origin loaded by the
            ' most recent LeFuncionario call.
            Case eTrgMatricula.eTgm_FilialDestino

                If Value <> "" Then

                    LocCdFilialDestino = Val(Value)
                    LocMatricula(Row).campo6 = LeituraFilial(Value)
                    If LocMatricula(Row).campo6 = "" Then
                        Call supSMsgBox("Filial destino não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If LocCdFilialDestino = LocCdFilialOrigem Then
                        Call supSMsgBox("Filial destino deve ser diferente da Filial origem.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMatricula(Row).campo5 = Value
                    TrgMatricula.Refresh(TrgMatricula.RowIndex)


                End If
            ' Accepting a destination local enables Grava when the first row has a registration.
            Case eTrgMatricula.eTgm_LocalDestino

                If Value <> "" Then

                    LocCdLocalDestino = Val(Value)
                    LocMatricula(Row).campo8 = ProcuraLocal(Value)
                    If LocMatricula(Row).campo8 = "" Then
                        Call supSMsgBox("Local destino não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    LocMatricula(Row).campo7 = Value

                    If LocMatricula(1).campo1 <> "" Then
                        Me.sbbButtonBar.Buttons("Grava").Enabled = True
                    End If

                End If

        End Select

        Exit Sub
L_Default:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Returns a message when another grid row in the same first-level group has a different level
    ''' value. A higher new level gives "Nível Superior já Informado" and a lower one gives "Nível
    ''' Inferior já Informado". Equal levels, no match, or a failed query return "".
    ''' </summary>
    Private Function VerificaNivel(PLotacao As String) As String

        Dim snpLotacao                  As DAORecordset
        Dim LocnivelInicial             As String
        Dim LocValor                    As Short

        ' The first level of the masked code selects the group; the query loads every lotação of
        ' the principal organogram whose code starts with that text.
        LocnivelInicial = supRetornaNNiveisMascara(PLotacao, 1)
        Call supTiraMascara(PLotacao, LocValor)
        VerificaNivel = ""

        If supCreateRecordset("Select *  from Lotacao " & _
                              "where cdOrganograma = " & glbcdOrganogramaPrincipal & _
                              " and mid(cdLotacao,1," & Len(LocnivelInicial) & ") ='" & supDuplicaAspas(LocnivelInicial) & "'", _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTipoSomenteLeitura, glbPlataforma, snpLotacao) = -1 Then

            Do Until snpLotacao.EOF
                ' Grid entries are compared on the same first-level prefix after re-masking the
                ' database code. The row being edited is excluded through trgLotacao.RowIndex.
                For locContador = 1 To UBound(LocLotacao, 1)
                    If Mid(LocLotacao(locContador).campo1, 1, Len(LocnivelInicial)) = _
                        Mid(supEditaMascara(snpLotacao("cdLotacao").Value, ProcuraMascaraLotacao(CStr(glbcdOrganogramaPrincipal))), 1, Len(LocnivelInicial)) Then

                        If locContador <> trgLotacao.RowIndex Then
                            ' Example: an existing entry "01" with level 1 and a new "01.02" with
                            ' level 2 gives "Nível Superior já Informado".
                            If LocValor > Val(LocLotacao(locContador).campo7) Then
                                VerificaNivel = "Nível Superior já Informado"
                                Exit Function
                            ElseIf LocValor < Val(LocLotacao(locContador).campo7) Then
                                VerificaNivel = "Nível Inferior já Informado"
                                Exit Function
                            End If
                        End If
                    End If
                Next locContador
                snpLotacao.MoveNext()
            Loop
            snpLotacao.Close()
        End If

    End Function

    ''' <summary>
    ''' Passes the owning form to SUControlador.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' WithEvents is what allows the Fetch and CellValidate handlers above to attach to the grids
    ''' through Handles clauses.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents MskCdRescisao As ISUMask
    Public WithEvents MskCdAdmissao As ISUMask
    Public WithEvents optFilial As ISUOptionButton
    Public WithEvents OptMatricula As ISUOptionButton
    Public WithEvents LblDsRescisao As ISULabel
    Public WithEvents LblDsAdmissao As ISULabel
    Public WithEvents TrgMatricula As ISUGrid
    Public WithEvents TrgFilial As ISUGrid
    Public WithEvents optLotacao As ISUOptionButton
    Public WithEvents trgLotacao As ISUGrid
    Public WithEvents chkAssumirTranferenciaCargo As ISUCheckBox
    Public WithEvents chkAssumirTranferenciaNivel As ISUCheckBox
    Public WithEvents chkAssumirTranferenciaFaixa As ISUCheckBox
    Public WithEvents chkAssumirTranferenciaSalario As ISUCheckBox


End Class
