' Drives a form that exports SIAP data files for the TCE-PR into a chosen folder. Inscritos, Folha
' and Histórico Funcional are handed to clsTCPRInterop, each with parameters collected by its own
' clsTCPRGeraArquivosSIAPParBLL. Verba.csv and BasedeCalculoPercentualVerba.csv are written here
' from DAO recordsets. sbbButtonBar_Grava runs the checked exports in a fixed order and keeps the
' form from closing until it reaches one of its exit blocks. glfCancela is a flag shared by every
' step: 0 while running, -1 when the user cancels, -9 when parameterization is missing; those
' messages go to glfLog and are printed by clsRelatorioCriticasSIAP.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.PrestacaoContas.Utils
Imports Torravo.GP.PrestacaoContas.Controller

Public Class clrTCPRGeraArquivosSIAP
    Inherits SULibrary.SUControlador

    'Para impressão Relatorio
    Dim glfRelatorioCriticasSIAP As clsRelatorioCriticasSIAP = Nothing

    ''' <summary>
    ''' Each export delegated to clsTCPRInterop has its own parameter holder, so the Layout set in
    ''' its checkbox click and the Parametros later passed to the interop call stay separate per
    ''' export.
    ''' </summary>
    Private glfInscritosBLL As clsTCPRGeraArquivosSIAPParBLL
    Private glfFolhaBLL As clsTCPRGeraArquivosSIAPParBLL
    Private glfHistFuncBLL As clsTCPRGeraArquivosSIAPParBLL
    ''' <summary>
    ''' Declared WithEvents so its Notifica event reaches glfInterop_Notifica; Grava creates a new
    ''' instance for each interop export and sets it back to Nothing afterwards.
    ''' </summary>
    Private WithEvents glfInterop As clsTCPRInterop
    ''' <summary>
    ''' Short used as a three-state flag: 0 while running, -1 (True) when the user cancels, -9 when
    ''' a generator finds missing parameterization. Tests written as If glfCancela treat both
    ''' non-zero values as a stop.
    ''' </summary>
    Private glfCancela As Short
    ''' <summary>
    ''' Name of the CSV being written, joined to txtNMArquivo.Path by each generator.
    ''' </summary>
    Private glfTxtNomeArq As String = ""
    ''' <summary>
    ''' Set in Form_Load so that the first Form_Paint clears the form once.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean
    ''' <summary>
    ''' Form_Unload refuses to close while this is False; Grava clears it at the start and every
    ''' exit block sets it back.
    ''' </summary>
    Private glfPodeFecharForm As Boolean
    ''' <summary>
    ''' Rows written to the current CSV, shown zero-padded to five digits in the status panel.
    ''' </summary>
    Private glfTotalReg As Short
    ''' <summary>
    ''' Grava sets it to the number of checked CSV options (0 to 2); the generators force it to 1 on
    ''' a validation stop, so Grava's tests for 1 send control to FimErro even when both options
    ''' were checked.
    ''' </summary>
    Private glfContadorArquivos As Short    'SE FOR IGUAL A 0 NENHUM ARQUIVO FOI GERADO SEQUENCIAL
    ''' <summary>
    ''' Collects validation messages per file label; emptied at the start of each CSV run and read
    ''' in FimErro.
    ''' </summary>
    Private glfLog As clsLog

    ''' <summary>
    ''' Label under which the Verba checks file their messages in glfLog.
    ''' </summary>
    Private Const arqVerba As String = "Verba"
    Private Const arqBaseCalculoVerba As String = "Base de Cálculo da Verba"

    ''' <summary>
    ''' Writes one line per verba mapped in TCPR_VERBA, paired with each base content of its
    ''' formula. Returns -1 (True) on success and 0 on a query failure, a cancel or an empty result.
    ''' </summary>
    Private Function GeraBaseCalculoVerbaCSV() As Short
        Try

            Dim rsBaseCalculoVerba As DAORecordset

            pnlAviso.Caption = "Aguarde... Gerando dados da Base de Cálculo Percentual da Verba."
            glfTotalReg = 0
            glfTxtNomeArq = "BasedeCalculoPercentualVerba.csv"

            'SELEÇÃO BASES DE CÁLCULO GP x VERBAS
            If Not supCreateRecordset("SELECT 
                	VERBA.CdVerba
                	,BASEFORMULA.CdConteudo
                FROM VERBA
                INNER JOIN TCPR_VERBA TV
                	ON VERBA.CdVerba = TV.CD_VERBA_GP
                INNER JOIN BASEFORMULA
                	ON VERBA.CdFormula = BASEFORMULA.CdFormula", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsBaseCalculoVerba) Then
                ' Leaves with the default return of 0, which Grava treats as a failure.
                Exit Function
            End If
            With rsBaseCalculoVerba
                Try
                    ' An empty result is reported by message box rather than in glfLog, then
                    ' flagged -9 with the counter at 1 so Grava goes to FimErro, which prints the
                    ' report only if the log holds errors.
                    If .EOF Then
                        supSMsgBox("Não há Base de Cálculo Percentual da Verba a gerar.", vbInformation + vbOKOnly)
                        glfCancela = -9
                        glfContadorArquivos = 1
                        .Close()
                        Exit Function
                    End If
                    ' File number 1 is used by both generators; Output mode replaces any existing
                    ' file of the same name in the chosen folder.
                    VB6FileMethods.FileOpen6(1, txtNMArquivo.Path & "\" & Me.glfTxtNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    Do While Not .EOF
                        ' Lets the cancel button and the Escape key run during the loop, which is
                        ' the only way glfCancela can change here.
                        VB6Methods.DoEvents6()

                        ' Returns 0 as soon as the user cancels; Grava then sees a non-zero
                        ' glfCancela and skips its error message.
                        If glfCancela Then Exit Function

                        ' Fields are joined by ' | ' and codes whose Val is 0 or less become
                        ' empty; for CdVerba 12 and CdConteudo 0 the line is '12 |  \n', where \n
                        ' is two literal characters because VB strings have no escapes.
                        VB6FileMethods.FilePrintLine6(1, If(Val(.Fields("cdverba").Value) > 0, .Fields("cdverba").Value, "") & " | " & If(Val(.Fields("CdConteudo").Value) > 0, .Fields("CdConteudo").Value, "") & " \n")

                        glfTotalReg += 1
                        pnlAviso.Caption = "Aguarde...Gerando BasedeCalculoPercentualVerba.csv " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                        .MoveNext()
                    Loop
                    VB6FileMethods.FileClose6(1)

                    GeraBaseCalculoVerbaCSV = True
                Finally
                    ' Closes the recordset on every way out of the block, including the early Exit
                    ' Function calls.
                    .Close()
                End Try
            End With


        Catch ex As Exception
            supTrataErro(Err, Nothing)
            GeraBaseCalculoVerbaCSV = 0
        End Try
    End Function

    ''' <summary>
    ''' Validates parameterization before writing Verba.csv: each TCPR_VERBA code needs a
    ''' legal-basis row in movimentoatolegaltabela with cdTabela 5, and each document type used by
    ''' those rows needs a TCPR_TIPO_DOCUMENTO_LEGAL mapping. Every problem is logged before
    ''' stopping, so one run lists all missing items. Returns -1 on success and 0 otherwise.
    ''' </summary>
    Private Function GeraVerbaCSV() As Short
        Try
            Dim rsVerba As DAORecordset
            Dim rsFundamentoLegal As DAORecordset
            Dim rsTipoDocLegal As DAORecordset
            Dim rsTipoDocLegalParam As DAORecordset
            Dim msgCritica As String = ""

            pnlAviso.Caption = "Aguarde... Gerando dados da Verba."
            glfTotalReg = 0
            glfTxtNomeArq = "Verba.csv"

            ' -- Verificação de parametrização de fundamento legal.
            If Not supCreateRecordset("SELECT CD_VERBA_GP FROM TCPR_VERBA", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsVerba) Then
                Exit Function
            End If
            With rsVerba
                Try
                    ' With no mapped verbas there is nothing to check or write, so this is treated
                    ' as a validation stop.
                    If .EOF Then
                        msgCritica = "Não há verbas a gerar."
                        glfLog.AddMemError(arqVerba, msgCritica)
                        glfCancela = -9
                        glfContadorArquivos = 1
                        Exit Function
                    End If

                    Do While Not .EOF
                        ' One query per verba, with the code placed into the SQL text by
                        ' String.Format.
                        If Not supCreateRecordset(String.Format("SELECT 
                                cdChave 
                            FROM movimentoatolegaltabela 
                            WHERE cdTabela = 5 
                                AND cdChave = {0}", rsVerba.Fields("cd_verba_gp").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFundamentoLegal) Then
                            Exit Function
                        End If
                        With rsFundamentoLegal
                            Try
                                ' A missing legal basis is logged and flagged, but the loop goes
                                ' on so that later verbas are checked too.
                                If .EOF Then
                                    msgCritica = "Verba " & rsVerba.Fields("cd_verba_gp").Value & " não possui fundamento legal."
                                    glfLog.AddMemError(arqVerba, msgCritica)
                                    glfCancela = -9
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                        .MoveNext()
                    Loop

                    ' Second pass, over the distinct document types reached through the verbas'
                    ' legal-basis rows.
                    If Not supCreateRecordset("SELECT DISTINCT MT.cdtipodocumentolegal
                        FROM Verba VE
                        INNER JOIN tcpr_verba TV
                        	ON VE.cdverba = TV.cd_verba_gp
                        INNER JOIN movimentoatolegaltabela MT
                        	ON TV.cd_verba_gp = MT.cdchave
                        WHERE MT.cdTabela = 5", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTipoDocLegal) Then
                        Exit Function
                    End If
                    With rsTipoDocLegal
                        Try
                            Do While Not .EOF
                                If Not supCreateRecordset(String.Format("SELECT 
                                    CD_TIPO_DOCUMENTO_LEGAL_GP 
                                FROM TCPR_TIPO_DOCUMENTO_LEGAL 
                                WHERE CD_TIPO_DOCUMENTO_LEGAL_GP = {0}", rsTipoDocLegal.Fields("CdTipoDocumentoLegal").Value), _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTipoDocLegalParam) Then
                                    Exit Function
                                End If
                                With rsTipoDocLegalParam
                                    Try
                                        If .EOF Then
                                            msgCritica = "Tipo de Documento " & rsTipoDocLegal.Fields("CdTipoDocumentoLegal").Value & " falta parametrização para Tipo de Documento Legal do TCE-PR."
                                            glfLog.AddMemError(arqVerba, msgCritica)
                                            glfCancela = -9
                                        End If
                                    Finally
                                        .Close()
                                    End Try
                                End With

                                rsTipoDocLegal.MoveNext()
                            Loop
                        Finally
                            .Close()
                        End Try
                    End With

                    ' Only after both passes does a -9 stop the export, with the counter forced to
                    ' 1 for Grava's FimErro test.
                    If glfCancela = -9 Then
                        glfContadorArquivos = 1
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With

            'SELEÇÃO FINAL 
            If Not supCreateRecordset("SELECT 
                	VE.CdVerba
                	,VE.DsVerba
                	,TV.CD_VERBA_TC
                	,TV.IN_PREVIDENCIARIO
                	,TV.IN_NATUREZA_VERBA
                	,TV.IN_FORMA_REMUNERACAO
                	,TV.VL_PERCENTUAL
                	,TV.IN_VERBA_TRANSITORIA
                	,MT.nrDocumentoLegal
                	,MT.DtAnoDocumentoLegal
                	,TL.CD_TIPO_DOCUMENTO_LEGAL_TC
                FROM VERBA VE
                INNER JOIN TCPR_VERBA TV
                	ON VE.CdVerba = TV.CD_VERBA_GP
                INNER JOIN MOVIMENTOATOLEGALTABELA MT
                	ON TV.CD_VERBA_GP = MT.cdChave
                INNER JOIN TCPR_TIPO_DOCUMENTO_LEGAL TL
                	ON TL.CD_TIPO_DOCUMENTO_LEGAL_GP = MT.CdTipoDocumentoLegal
                INNER JOIN TIPODOCUMENTOLEGAL TD
                	ON TD.CdTipoDocumentoLegal = TL.CD_TIPO_DOCUMENTO_LEGAL_GP
                WHERE MT.cdTabela = 5", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsVerba) Then
                Exit Function
            End If
            ' rsVerba is reused for the export query after the validation block closed it. The
            ' inner joins drop any verba lacking a legal basis, a document-type mapping or a
            ' TIPODOCUMENTOLEGAL row, so an empty result means parameterization is missing.
            With rsVerba
                Try
                    If .EOF Then
                        msgCritica = "Falta parametrização."
                        glfLog.AddMemError(arqVerba, msgCritica)
                        glfCancela = -9
                        glfContadorArquivos = 1
                        Exit Function
                    End If

                    ' The file is opened only after validation, so a failed check leaves an
                    ' existing Verba.csv untouched.
                    VB6FileMethods.FileOpen6(1, txtNMArquivo.Path & "\" & Me.glfTxtNomeArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    Do While Not .EOF
                        VB6Methods.DoEvents6()

                        If glfCancela Then Exit Function

                        ' Eleven fields separated by ' | '. The description is cut to 100
                        ' characters, and the percentage gets two decimals (12.5 becomes '12.50')
                        ' or stays blank when 0 or less. The code, document number, year and TCE
                        ' document type are blank when their Val is 0 or less.
                        VB6FileMethods.FilePrintLine6(1, If(Val(.Fields("cdverba").Value) = 0, "", .Fields("cdverba").Value) & " | " & _
                                     Left(.Fields("DsVerba").Value, 100) & " | " & _
                                     .Fields("CD_VERBA_TC").Value & " | " & _
                                     .Fields("IN_PREVIDENCIARIO").Value & " | " & _
                                     .Fields("IN_NATUREZA_VERBA").Value & " | " & _
                                     .Fields("IN_FORMA_REMUNERACAO").Value & " | " & _
                                     If(Val(.Fields("VL_PERCENTUAL").Value) > 0, VB6Methods.Format6(.Fields("VL_PERCENTUAL").Value, "##0.00", 0, 0), "") & " | " & _
                                     .Fields("IN_VERBA_TRANSITORIA").Value & " | " & _
                                     If(Val(.Fields("NrDocumentoLegal").Value) > 0, .Fields("NrDocumentoLegal").Value, "") & " | " & _
                                     If(Val(.Fields("DtAnoDocumentoLegal").Value) > 0, .Fields("DtAnoDocumentoLegal").Value, "") & " | " & _
                                     If(Val(.Fields("CD_TIPO_DOCUMENTO_LEGAL_TC").Value) > 0, .Fields("CD_TIPO_DOCUMENTO_LEGAL_TC").Value, "") & " \n")
                        glfTotalReg += 1
                        pnlAviso.Caption = "Aguarde...Gerando Verba.csv " & VB6Methods.Format6(glfTotalReg, "00000", 0, 0)
                        .MoveNext()
                    Loop
                    VB6FileMethods.FileClose6(1)

                    GeraVerbaCSV = True
                Finally
                    .Close()
                End Try
            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            GeraVerbaCSV = 0
        End Try
    End Function

    ''' <summary>
    ''' Leave handlers pass their control to the form library's field validation.
    ''' </summary>
    Public Sub chkBaseCalculoVerba_Leave()
        Try
            supValidaCampo(chkBaseCalculoVerba)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Folha parameter form only when the box becomes checked; unchecking leaves the
    ''' earlier parameters in place.
    ''' </summary>
    Public Sub chkFolha_Click()
        Try
            If Me.chkFolha.Checked Then
                Me.glfFolhaBLL.Layout = "Folha"
                Me.glfFolhaBLL.MostraFormulario()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkHistFuncional_Click()
        Try
            If Me.chkHistFuncional.Checked Then
                Me.glfHistFuncBLL.Layout = "HistFunc"
                Me.glfHistFuncBLL.MostraFormulario()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInscritos_Click()
        Try
            If Me.chkInscritos.Checked Then
                Me.glfInscritosBLL.Layout = "Inscritos"
                Me.glfInscritosBLL.MostraFormulario()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkVerba_Leave()
        Try
            supValidaCampo(chkVerba)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets glfCancela to -1 on Yes and to 0 on No; loops that poll it through DoEvents stop at
    ''' their next row.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try
            glfCancela = supFMsgBox("Confirma o cancelamento?", vbYesNo Or vbQuestion, 0) = vbYes
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Drive1_Change()
        Try
            txtNMArquivo.Text = Drive1.Drive
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Drive1_Leave()
        Try
            supValidaCampo(Drive1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Escape cancels without confirmation whenever the status panel has a caption and glfCancela
    ''' is not already -1. Not on a Short is bitwise, so any other value, even -9, is replaced by
    ''' -1.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If (KeyCode = Keys.Escape) Then
                If pnlAviso.Caption <> "" Then
                    If Not glfCancela Then
                        glfCancela = True
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the parameter holders, the log and the report before the form is used, and starts
    ''' the output folder at the process's current directory.
    ''' </summary>
    Public Sub Form_Load()
        Try
            glfRelatorioCriticasSIAP = New clsRelatorioCriticasSIAP
            glfInscritosBLL = New clsTCPRGeraArquivosSIAPParBLL
            glfFolhaBLL = New clsTCPRGeraArquivosSIAPParBLL
            glfHistFuncBLL = New clsTCPRGeraArquivosSIAPParBLL
            glfLog = New clsLog
            glfLog.MontaCampos()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me.Form)
            txtNMArquivo.Path = VB6VariantMethods.CurDir6("")
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glfPodeFecharForm = True
            glfInPrimeiraVez = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            If glfInPrimeiraVez Then
                glfInPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks closing while Grava runs; True becomes -1 in the Short Cancel.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        If Not glfPodeFecharForm Then Cancel = True
    End Sub

    ''' <summary>
    ''' Shows the progress text raised by the running interop export.
    ''' </summary>
    Public Sub glfInterop_Notifica(ByVal parStatus As String) Handles glfInterop.Notifica
        Try
            pnlAviso.Caption = parStatus
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the checked exports in the order Inscritos, Folha, Histórico Funcional, Verba, Base de
    ''' Cálculo. An interop failure ends the run at once. CSV outcomes go to one of three exits:
    ''' normal end, FimErro for validation stops, or FimCancelaProcesso for a user cancel or a write
    ''' error.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim caminho As String = ""

        If Not chkVerba.Checked AndAlso Not chkBaseCalculoVerba.Checked AndAlso _
            Not chkInscritos.Checked AndAlso Not chkFolha.Checked AndAlso Not Me.chkHistFuncional.Checked Then
            supSMsgBox("Selecione uma opção de arquivo a ser gerado.", vbOKOnly Or vbExclamation)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Enabled = False
        glfPodeFecharForm = False

        pnlAviso.Caption = "Aguarde... Gerando Arquivos SIAP em CSV."
        pnlAviso.Visible = True

        cmdCancelaProcesso.Visible = True
        cmdCancelaProcesso.Enabled = True
        VB6Methods.DoEvents6()
        ' Resets the shared state for this run before any export reads it.
        glfCancela = False
        glfContadorArquivos = 0

        ' Passes the ODBC connect string, minus its first five characters, to each interop export.
        caminho = Mid(glbDatabaseEmpresaODBC.Connect, 6)

        If Me.chkInscritos.Checked Then
            ' The cancel button is hidden during interop exports, since glfCancela is not polled
            ' there.
            cmdCancelaProcesso.Visible = False
            cmdCancelaProcesso.Enabled = False

            pnlAviso.Caption = "Aguarde... Gerando Arquivos SIAP - Inscritos"

            glfInterop = New clsTCPRInterop
            ' On failure the interop's error text is shown and the run ends here; later checked
            ' exports are not attempted.
            If Not glfInterop.GeraSIAPInscritos(txtNMArquivo.Path, caminho, glfInscritosBLL.Parametros) Then
                supSMsgBox(glfInterop.ObtemErro(), vbOKOnly Or vbExclamation)
                glfInterop = Nothing
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                cmdCancelaProcesso.Enabled = False
                Exit Sub
            End If
            glfInterop = Nothing
        End If

        If Me.chkFolha.Checked Then
            cmdCancelaProcesso.Visible = False
            cmdCancelaProcesso.Enabled = False

            pnlAviso.Caption = "Aguarde... Gerando Arquivos SIAP - Folha"

            glfInterop = New clsTCPRInterop
            If Not glfInterop.GeraSIAPFolha(txtNMArquivo.Path, caminho, Me.glfFolhaBLL.Parametros) Then
                supSMsgBox(glfInterop.ObtemErro(), vbOKOnly Or vbExclamation)
                glfInterop = Nothing
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                cmdCancelaProcesso.Enabled = False
                Exit Sub
            End If
            glfInterop = Nothing
        End If

        If Me.chkHistFuncional.Checked Then
            cmdCancelaProcesso.Visible = False
            cmdCancelaProcesso.Enabled = False

            pnlAviso.Caption = "Aguarde... Gerando Arquivos SIAP - Histórico Funcional"

            glfInterop = New clsTCPRInterop
            If Not glfInterop.GeraSIAPHistoricoFuncional(Me.txtNMArquivo.Path, caminho, Me.glfHistFuncBLL.Parametros) Then
                supSMsgBox(glfInterop.ObtemErro(), vbOKOnly Or vbExclamation)
                glfInterop = Nothing
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                cmdCancelaProcesso.Enabled = False
                Exit Sub
            End If
            glfInterop = Nothing

        End If

        ' The counter becomes 0, 1 or 2 from the checked CSV options.
        If chkVerba.Checked Then
            glfContadorArquivos += 1
        End If
        If chkBaseCalculoVerba.Checked Then
            glfContadorArquivos += 1
        End If

        sbbButtonBar.Buttons.Item("Gera").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False

        ' The log is emptied so the report holds only this run's messages.
        glfLog.LimpaLog()

        If chkVerba.Value Then
            If Not GeraVerbaCSV() Then
                ' Separates a validation stop (-9 with the counter at 1) from a user cancel (-1,
                ' falls through) and from a plain error (0, message and then the cancel exit).
                If Me.glfCancela = -9 And Me.glfContadorArquivos = 1 Then
                    GoTo FimErro
                Else
                    If Not Me.glfCancela Then
                        supSMsgBox("Ocorreu erro na geração do Arquivo Verba.CSV." & Chr(13) & "Processo Cancelado.", vbOKOnly Or vbExclamation)
                        GoTo FimCancelaProcesso
                    End If
                End If
            End If
        End If

        ' Short And Boolean is bitwise: -1 And -1 and -9 And -1 are both non-zero, so any pending
        ' stop with one requested file ends the run. When both CSV options were checked and the
        ' counter is still 2, this test lets the run go on to Base de Cálculo.
        If Me.glfCancela And (Me.glfContadorArquivos = 1) Then
            GoTo FimCancelaProcesso
        End If

        If chkBaseCalculoVerba.Checked Then
            If Not GeraBaseCalculoVerbaCSV() Then
                If Me.glfCancela = -9 And Me.glfContadorArquivos = 1 Then
                    GoTo FimErro
                End If
                If Not Me.glfCancela Then
                    supSMsgBox("Ocorreu erro na geração do Arquivo BaseCalculoVerba.CSV." & Chr(13) & "Processo Cancelado.", vbOKOnly Or vbExclamation)
                    GoTo FimCancelaProcesso
                End If
            End If
        End If

        If Me.glfCancela And (Me.glfContadorArquivos = 1) Then
            GoTo FimCancelaProcesso
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supSMsgBox("Processo concluído.", vbOKOnly Or vbInformation)

        supLimpaForm(Me.Form)
        VB6Methods.DoEvents6()

        chkVerba.Checked = False
        chkBaseCalculoVerba.Checked = False
        glfCancela = False
        glfPodeFecharForm = True

        sbbButtonBar.Buttons.Item("Gera").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        sbbButtonBar.Enabled = True

        Exit Sub
' Reached on a validation stop: prints the critique report when the log holds errors, then
' restores the form.
FimErro:
        If glfLog.PossuiLogErro() Then
            glfRelatorioCriticasSIAP.Imprime(glfLog.GetContainerLog())
        End If

        chkVerba.Checked = False
        chkBaseCalculoVerba.Checked = False
        sbbButtonBar.Enabled = True
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        On Error Resume Next
        glfCancela = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glfPodeFecharForm = True
        sbbButtonBar.Buttons.Item("Gera").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        Exit Sub
' Reached on a user cancel or a generator error; the cancel message and the form clearing happen
' only when glfCancela is non-zero.
FimCancelaProcesso:

        If glfCancela Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Processo de geração cancelado pelo usuário.", vbOKOnly Or vbInformation)
            chkVerba.Checked = False
            chkBaseCalculoVerba.Checked = False
            supLimpaForm(Me.Form)
        End If
        pnlAviso.Visible = False
        glfPodeFecharForm = True

        sbbButtonBar.Buttons.Item("Gera").Enabled = True
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        sbbButtonBar.Enabled = True
        cmdCancelaProcesso.Visible = False

        On Error Resume Next
        glfCancela = False

    End Sub

    ''' <summary>
    ''' Clears the form, the output path and the row counter, and empties the Inscritos and Folha
    ''' parameters.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call LimpaFormNovo(Me.Form)

            glfTxtNomeArq = ""
            txtNMArquivo.Path = ""
            glfTotalReg = 0

            chkVerba.Checked = False
            chkBaseCalculoVerba.Checked = False
            chkInscritos.Checked = False
            glfInscritosBLL.ParametrosLimpa()
            glfFolhaBLL.ParametrosLimpa()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the 'Gera' button event is handled; all others are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    sbbButtonBar_Grava()
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

#Region "Windows Form Designer generated code "

    ''' <summary>
    ''' Status panel; Escape cancels only while its caption is non-empty.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    ''' <summary>
    ''' Its Path is the output folder for both CSV files and for every interop export.
    ''' </summary>
    Public WithEvents txtNMArquivo As SUControls.SUDirListBox
    Public WithEvents chkBaseCalculoVerba As SUControls.ISUCheckBox
    Public WithEvents chkFolha As SUControls.ISUCheckBox
    Public WithEvents chkHistFuncional As SUControls.ISUCheckBox
    Public WithEvents chkInscritos As SUControls.ISUCheckBox
    Public WithEvents chkVerba As SUControls.ISUCheckBox
    ''' <summary>
    ''' Shown and enabled at the start of a run, and hidden again during interop exports.
    ''' </summary>
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
#End Region 
End Class
