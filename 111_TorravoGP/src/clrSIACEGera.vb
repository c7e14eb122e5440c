' Exports payroll data for three groups of officeholders (prefeito and vice, secretários, and
' other agents) to semicolon-separated text files in a folder the user picks, two files per group:
' a summary or register file and a detail file. The button bar routes "Gera" to GeraArquivos,
' which calls GeraArqPreVic, GeraArqSec and GeraArqOut in that order for each group whose check
' box pair has a box ticked. Each generator reads its parameterized cargo codes, selects matching
' employees, filters them by functional situation and active status, and sums FICHAFINANCEIRA
' entries per payment month into value buckets. The class-level selection object, recordsets,
' month and value fields and the cancel flag are shared by all three generators, so only one run
' may be in progress at a time.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

''' <summary>
''' Screen controller. Its control fields are bound to the form by the base SUControlador and raise
''' the event handlers named control_event below.
''' </summary>
Public Class clrSIACEGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shown only while GeraArquivos runs. Its click handler sets locCancela, which each employee
    ''' loop checks before processing the next employee.
    ''' </summary>
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    ''' <summary>
    ''' Destination folder. Each output file name is appended to this text after a backslash, so the
    ''' text should not end with a separator.
    ''' </summary>
    Public WithEvents txtnmPasta As SUControls.ISUMask
    ''' <summary>
    ''' Competence range. Its FormattedText is copied into LocDtInicio and LocDtFim, and these bound
    ''' the FICHAFINANCEIRA queries.
    ''' </summary>
    Public WithEvents mskdtCompetenciaDe As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
    ''' <summary>
    ''' Each group has two boxes: the plain one writes the summary file and the Det one writes the
    ''' detail file. A box value of 1 means ticked, and GeraArquivos skips a group only when both of
    ''' its boxes are 0.
    ''' </summary>
    Public WithEvents chkPreVic As SUControls.ISUCheckBox
    Public WithEvents chkPreVicDet As SUControls.ISUCheckBox
    Public WithEvents chkSec As SUControls.ISUCheckBox
    Public WithEvents chkSecDet As SUControls.ISUCheckBox
    Public WithEvents chkOut As SUControls.ISUCheckBox
    Public WithEvents chkOutDet As SUControls.ISUCheckBox
    ''' <summary>
    ''' Raises Limpa and OutrosEventos. The latter carries the strings "Seleciona" or "Gera".
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Progress panel. Its Caption is rewritten per employee with the "i de RecordCount" counter.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.SUSSPanel

    ''' <summary>
    ''' Employee selection criteria kept for the life of the controller. cmdSeleciona_Click fills it
    ''' through frmSeleciona, and the generators read its situations, date range and organogram, and
    ''' pass it to funSQLSelecao.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' snpProcesso first holds the cargo parameter rows and is then reused for the employee list.
    ''' snpLeitura holds verba parameter rows. snpFicha holds financial entries for one employee.
    ''' </summary>
    Dim snpWk As DAORecordset
    Dim snpProcesso As DAORecordset
    Dim snpLeitura As DAORecordset
    Dim snpFicha As DAORecordset
    ''' <summary>
    ''' Cancel request flag. The employee loops jump to their closing label when it is True.
    ''' </summary>
    Dim locCancela As Boolean
    Dim locMascara As String = ""
    ''' <summary>
    ''' Header level and mask length. They are recomputed at the start of each generator from the
    ''' selection's totalization and page-break levels.
    ''' </summary>
    Dim locNivelCabecalho As Short
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Table name passed to funSQLSelecao so that the extra WHERE conditions it returns refer to
    ''' Funcionario.
    ''' </summary>
    Dim locTabelaWork As String = ""
    ''' <summary>
    ''' Competence bounds as typed in the masks. They are refreshed for each employee before
    ''' building the FICHAFINANCEIRA date filter.
    ''' </summary>
    Dim LocDtInicio As String = ""
    Dim LocDtFim As String = ""

    ''' <summary>
    ''' Two-digit month strings ("MM") of the current entry's competence and payment dates. They are
    ''' written to the detail lines after Format "#0" drops the leading zero, so "03" becomes 3.
    ''' </summary>
    Dim MesCpt, MesSub, MesOut As Object
    Dim MesDif As Short
    ''' <summary>
    ''' Running totals for one employee and one payment month. ValSub takes inFuncao 1, ValOut takes
    ''' inFuncao 2 (secretários and other agents only), and ValDif takes every other inFuncao. They
    ''' are reset after each detail line.
    ''' </summary>
    Dim ValSub As Object
    Dim ValOut As Object
    Dim ValDif As Double

    ''' <summary>
    ''' BIF_RETURNONLYFSDIRS limits the folder dialog to file system folders. MAX_PATH sizes the
    ''' buffer that receives the chosen path.
    ''' </summary>
    Private Const BIF_RETURNONLYFSDIRS As Short = &H1s
    Private Const MAX_PATH As Short = 260
    ''' <summary>
    ''' Win32 calls used by GetFolder. SHBrowseForFolder returns an item ID list pointer,
    ''' SHGetPathFromIDList turns it into a path, and CoTaskMemFree releases it.
    ''' </summary>
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As Integer)
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
    ''' <summary>
    ''' Mirrors the shell BROWSEINFO layout with 32-bit Integer fields for handles and pointers. The
    ''' field order must match the native structure passed ByRef to SHBrowseForFolder.
    ''' </summary>
    Friend Structure BrowseInfo
        Dim hwndOwner As Integer
        Dim pIDLRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As Integer
        Dim ulFlags As Integer
        Dim lpfnCallback As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' Passes the form to SUControlador, which wires the WithEvents controls.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Asks for confirmation. Yes sets the flag that stops the running loop at its next employee,
    ''' and No clears it again.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try
            If supFMsgBox("M0001 - Confirma o cancelamento?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the standard form properties, loads the defaults through LimpaForm, and restores the
    ''' default mouse pointer.
    ''' </summary>
    Public Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Form)
            Call LimpaForm()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen to defaults: the company directory as the output folder, a competence
    ''' range built from glbDtRef, and all six files selected.
    ''' </summary>
    Private Sub LimpaForm()
        txtnmPasta.Text = RetornaDiretorioEmpresa()
        ' First day of glbDtRef's month: "01/" plus glbDtRef formatted as mm/yyyy, reformatted as
        ' dd/mm/yyyy.
        mskdtCompetenciaDe.Text = Format6(CStr("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0)
        ' One month after glbDtRef minus one day. When glbDtRef is the first of a month, this is
        ' that month's last day. For a day 15 it is day 14 of the next month.
        mskdtCompetenciaAte.Text = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
        ' A value of 1 ticks each box, so a fresh screen generates all three groups and both files
        ' of each group.
        chkPreVic.Value = 1
        chkPreVicDet.Value = 1
        chkSec.Value = 1
        chkSecDet.Value = 1
        chkOut.Value = 1
        chkOutDet.Value = 1
    End Sub

    ''' <summary>
    ''' Opens the shell folder picker and returns the chosen path, or an empty string when the
    ''' dialog is cancelled, because SHBrowseForFolder then returns 0 and the If block is skipped.
    ''' </summary>
    Public Function GetFolder() As String
        Dim pos As Short
        Dim rtn As Integer
        Dim pathName As String
        Dim bInfo As BrowseInfo
        GetFolder = ""
        With bInfo
            ' lstrcat with an empty second string returns a pointer to its first argument, and
            ' that value is stored as the dialog title pointer.
            .lpszTitle = lstrcat("C:\", "")
            .ulFlags = BIF_RETURNONLYFSDIRS
        End With
        ' rtn is the item ID list pointer. Nonzero means a folder was chosen, and that memory is
        ' released with CoTaskMemFree after the path is copied out.
        rtn = SHBrowseForFolder(bInfo)
        If rtn Then
            '                                Allocate a string buffer.
            pathName = String6(MAX_PATH, 0)
            '                                Get the path name from the IDList.
            SHGetPathFromIDList(rtn, pathName)
            '                                Free the IDList
            CoTaskMemFree(rtn)
            ' The buffer is prefilled with MAX_PATH null characters, so everything from the first
            ' null onward is padding. For a path of 12 characters pos is 13, and Left keeps 12.
            pos = InStr(pathName, vbNullChar)
            If pos Then
                pathName = Left(pathName, pos - 1)
            End If
            GetFolder = pathName
        End If

    End Function

    ''' <summary>
    ''' Button bar "clear" restores the LimpaForm defaults. It does not touch the stored selection
    ''' object.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call LimpaForm()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Routes custom button bar actions. Unknown event names fall through without effect.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona" : cmdSeleciona_Click()
                Case "Gera"
                    GeraArquivos()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the selected generators in the fixed order prefeito/vice, secretários, other agents.
    ''' Each generator opens and closes its own files.
    ''' </summary>
    Private Sub GeraArquivos()
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True

        ' Check box values are 0 or 1, so a sum of 0 means nothing is ticked. For example
        ' 1+0+0+0+0+0 = 1 lets the run continue.
        If chkPreVic.Value + chkPreVicDet.Value + chkSec.Value + chkSecDet.Value + chkOut.Value + chkOutDet.Value = 0 Then
            Call supSMsgBox("Selecione pelo menos um arquivo para geração!", 48)
            Exit Sub
        End If
        ' When Seleciona was never used, the selection's date range is taken from the masks. Later
        ' runs keep whatever dates were stored.
        If dadosSelecaoFuncionario.dtDe = "" Then
            dadosSelecaoFuncionario.dtDe = Format6(mskdtCompetenciaDe.Text, "dd/mm/yyyy", 0, 0)
        End If
        If dadosSelecaoFuncionario.dtAte = "" Then
            dadosSelecaoFuncionario.dtAte = Format6(mskdtCompetenciaAte.Text, "dd/mm/yyyy", 0, 0)
        End If

        ' A group runs when either of its two boxes is ticked. Inside the generator each box
        ' independently decides whether its file is opened and written.
        If chkPreVic.Value = 1 Or chkPreVicDet.Value = 1 Then
            Call GeraArqPreVic()
        End If

        If chkSec.Value = 1 Or chkSecDet.Value = 1 Then
            Call GeraArqSec()
        End If

        If chkOut.Value = 1 Or chkOutDet.Value = 1 Then
            Call GeraArqOut()
        End If

        ' The message appears after all selected groups, including after a cancelled loop, because
        ' generators return normally in that case.
        Call supSMsgBox("Geração dos Arquivos Finalizada!", 48)
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
    End Sub

    ''' <summary>
    ''' Builds remPrefeitoVice.txt, one line per employee with the latest legal act for their cargo,
    ''' and demRemPrefeitoVice.txt, one line per payment month with summed verbas. The two cargo
    ''' codes come from the first SIACECargos row, and the prefeito code decides whether a line is
    ''' tagged 1 or 2.
    ''' </summary>
    Private Sub GeraArqPreVic()
        Dim tfOut As Object
        Dim txt1 As String = ""
        Dim i As Short = 0
        Dim lnCargos As Object
        Dim snpVerbas As String = ""
        Dim tfDetOut As Short
        Dim cdCargoPV As Short
        pnlAviso.Caption = "Aguarde... Gerando Arquivos de Prefeito e Vice... "

        'TRAZ OS CARGOS PARAMETRIZADOS
        glbSQL = "SELECT * FROM SIACECargos"

        ' Not is applied to the call's result and compared with 0, so the block runs when
        ' supCreateRecordset returns True. Otherwise the method ends without a message.
        If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then

            ' Only the first SIACECargos row is read. An empty table, a null code or a blank code
            ' in either column stops the group with the same message.
            If snpProcesso.EOF Then
                Call supSMsgBox("Não foram parametrizados os cargos para geração dos Arquivos do Prefeito e Vice-Prefeito.", 48)
                Exit Sub
            End If
            If IsNull(snpProcesso("cdCargoPrefeito").Value) _
                Or IsNull(snpProcesso("cdCargoVicePrefeito").Value) Then
                Call supSMsgBox("Não foram parametrizados os cargos para geração dos Arquivos do Prefeito e Vice-Prefeito.", 48)
                Exit Sub
            End If
            If Trim(snpProcesso("cdCargoPrefeito").Value) = "" _
                Or Trim(snpProcesso("cdCargoVicePrefeito").Value) = "" Then
                Call supSMsgBox("Não foram parametrizados os cargos para geração dos Arquivos do Prefeito e Vice-Prefeito.", 48)
                Exit Sub
            End If
            ' Builds a literal list for the SQL IN clause, for example codes 10 and 11 give "(10,
            ' 11)".
            lnCargos = "(" & snpProcesso("cdCargoPrefeito").Value & ", " & snpProcesso("cdCargoVicePrefeito").Value & ")"
            ' Prefeito cargo code. Employees with this cargo get tag 1 in both files and read
            ' SIACEVerbasPrefeito, and every other selected cargo gets tag 2 and reads
            ' SIACEVerbasVicePrefeito.
            cdCargoPV = snpProcesso("cdCargoPrefeito").Value
            snpProcesso.Close()

            ' An unset organogram (0) is replaced by the main one and stays stored in the
            ' selection for the later groups and runs.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            'LOCNIVELCABECALHO = VAIVEM
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            ' LocTamanhoMascara stays 0 unless a header level above 0 was chosen, in which case it
            ' is the length of the lotação code built for that level.
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            ' Employee query: joins Funcionario, Pessoa, Lotacao and Cargo, limited to the
            ' selection's organogram and the two parameterized cargos, plus the extra conditions
            ' from funSQLSelecao.
            locTabelaWork = "Funcionario"

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
            glbSQL = glbSQL & " AND Cargo.cdCargo in " & lnCargos
            ' funSQLSelecao appends the selection's extra WHERE text, so its result must start
            ' with an operator such as AND or be empty.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Ordered by CPF, then matricula and contract sequence, so multiple contracts of one
            ' person come out next to each other.
            glbSQL = glbSQL & " order by Pessoa.NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

            If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then

                ' No matching employees ends the group before any file is opened, so nothing is
                ' overwritten.
                If snpProcesso.EOF Then
                    Call supSMsgBox("Não existe dados para geração!", 48)
                    Exit Sub
                End If

                ' OpenMode.Output creates or truncates the file. A box that is unticked leaves its
                ' handle unset, and every write and close below is guarded by the same box.
                If chkPreVic.Value = 1 Then
                    tfOut = FreeFile6(0)
                    FileOpen6(tfOut, txtnmPasta.Text & "\remPrefeitoVice.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                If chkPreVicDet.Value = 1 Then
                    tfDetOut = FreeFile6(0)
                    FileOpen6(tfDetOut, txtnmPasta.Text & "\demRemPrefeitoVice.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                ' One pass per employee. Skipped employees still advance through proximoFunc, so
                ' the i counter counts every row, not only the rows written.
                While Not snpProcesso.EOF
                    ' Cancellation is checked before DoEvents6. A click handled during this
                    ' iteration stops the loop at the start of the next one.
                    If locCancela = True Then GoTo TerminaPreVicDet
                    DoEvents6()
                    i = i + 1
                    ' RecordCount on a snapshot may reflect only the rows visited so far, so the
                    ' "de" total can grow as the loop advances.
                    pnlAviso.Caption = "Aguarde...Gerando Arquivo de Prefeito e Vice " & i & " de " & snpProcesso.RecordCount

                    ' The four situation codes 1 to 4 are skipped when their flag in the selection
                    ' is False. cmdSeleciona_Click sets 1 to 3 True and 4 False before showing the
                    ' dialog.
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                        If snpProcesso("inSituacaoFuncional").Value = 1 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                        If snpProcesso("inSituacaoFuncional").Value = 2 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                        If snpProcesso("inSituacaoFuncional").Value = 3 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                        If snpProcesso("inSituacaoFuncional").Value = 4 Then
                            GoTo proximoFunc
                        End If
                    End If

                    ''VERIFICA SE E ATIVO
                    If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                        ' Admission is compared as yyyy/mm/dd strings, where text order equals
                        ' date order because the year comes first and the fields are zero-padded.
                        ' An employee admitted after the selection's end date is skipped.
                        GoTo proximoFunc
                    End If
                    ' Any value readable as a date in dtRescisao, regardless of when it falls,
                    ' excludes the employee. Null or empty values keep them.
                    If IsDate6(snpProcesso("dtRescisao").Value) Then
                        'NAO E ATIVO
                        GoTo proximoFunc
                    End If

                    ' FormattedText includes the mask literals, so these values can be reformatted
                    ' as dates in the queries below.
                    LocDtInicio = mskdtCompetenciaDe.FormattedText
                    LocDtFim = mskdtCompetenciaAte.FormattedText

                    ' Summary line source: the legal-act rows for this cargo (cdTabela 1) whose
                    ' validity starts on or before the period end, newest first, so the first row
                    ' is the act in force at the end of the period.
                    If chkPreVic.Value = 1 Then
                        'SELECIONA A REMUNERACAO DO PREFEITO OU VICE-PREFEITO
                        glbSQL = "SELECT DtAnoDocumentoLegal, nrDocumentoLegal, DtInicioValidade FROM MOVIMENTOATOLEGALTABELA WHERE cdTabela = 1 AND cdChave = " & snpProcesso("cdCargo").Value & " "
                        glbSQL = glbSQL & " AND DtInicioValidade <= '" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "' ORDER BY DtInicioValidade DESC"
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                            'NÃO PODE LER REGISTROS PREFEITO E VICE
                            GoTo TerminaPreVicDet
                        End If

                        ' A cargo with no act valid by the period end gets no summary line, and
                        ' the detail step for this employee is skipped too, because the jump goes
                        ' straight to proximoFunc.
                        If snpLeitura.EOF Then GoTo proximoFunc

                        ' Summary line format: year/number of the act; validity start as DDMMYYYY;
                        ' 1 for the prefeito cargo or 2 otherwise.
                        txt1 = snpLeitura("DtAnoDocumentoLegal").Value & "/" & snpLeitura("NrDocumentoLegal").Value
                        txt1 = txt1 & ";"
                        txt1 = txt1 & Format6(snpLeitura("DtInicioValidade").Value, "DDMMYYYY", 0, 0)
                        txt1 = txt1 & ";"
                        txt1 = txt1 & If(cdCargoPV = snpProcesso("cdCargo").Value, "1", "2")
                        Call FilePrintLine6(tfOut, txt1)
                    End If
                    ' Detail file: collects the parameterized verbas for this cargo, then sums
                    ' this employee's financial entries in the period, one output line per payment
                    ' month.
                    If chkPreVicDet.Value = 1 Then
                        'selecionando Verbas do Fixas que a Prefeitura Paga
                        If cdCargoPV = snpProcesso("cdCargo").Value Then
                            ' Each table name also serves for the per-entry lookup further down,
                            ' so both queries must name the same table for a given cargo.
                            glbSQL = "SELECT cdVerba FROM SIACEVerbasPrefeito"
                        Else
                            glbSQL = "SELECT cdVerba FROM SIACEVerbasVicePrefeito"
                        End If
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                            'NÃO PODE LER REGISTROS PREFEITO E VICE
                            GoTo TerminaPreVicDet
                        End If
                        ' Missing verba parameters end the whole group, not just this employee,
                        ' because the jump closes both files.
                        If snpLeitura.EOF Then
                            Call supSMsgBox("Faltou parametrizar as verbas para o Prefeito e/ou Vice-Prefeito!", 48)
                            'NAO PODE LER REGISTROS PREFEITO E VICE
                            GoTo TerminaPreVicDet
                        End If
                        ' Comma-separated verba codes for the IN clause, for example rows 101, 102
                        ' and 205 give "101, 102, 205". The separator is added only after the
                        ' first code.
                        snpVerbas = ""
                        While snpLeitura.EOF = False
                            If snpVerbas <> "" Then
                                snpVerbas = snpVerbas & ", "
                            End If
                            snpVerbas = snpVerbas & snpLeitura("cdverba").Value
                            snpLeitura.MoveNext()
                        End While

                        ' Financial entries for this matricula and the parameterized verbas whose
                        ' competence falls within the masks' range, using #MM/DD/YYYY# date
                        ' literals. Ordering by payment date lets the loop below group consecutive
                        ' rows by payment month.
                        glbSQL = "SELECT cdVerba, tpCalculo, dtCompetencia, dtPagamento, vlIntegral, vlMensal FROM FICHAFINANCEIRA "
                        glbSQL = glbSQL & "WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & " AND cdVerba in (" & snpVerbas & ") "
                        glbSQL = glbSQL & " AND dtCompetencia >= #" & Format6(LocDtInicio, "MM/DD/YYYY", 0, 0) & "# AND dtCompetencia <= #" & Format6(LocDtFim, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " ORDER BY dtPagamento, cdVerba"
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFicha) Then
                            'NÃO PODE LER REGISTROS PREFEITO E VICE
                            GoTo TerminaPreVicDet
                        End If

                        ' An employee with no entries in the period produces no detail lines.
                        If snpFicha.EOF Then GoTo ProximoCadAsse

                        'DEFININDO VARIAVEIS PARA VALORES
                        MesCpt = 0 : MesSub = 0 : MesDif = 0
                        ' Totals start at zero for each employee. They are also reset after every
                        ' line written in the loop below.
                        ValSub = 0
                        ValDif = 0

                        ' Each iteration adds one entry to the totals, then looks one row ahead.
                        ' When the next row is past the end or has a different payment month, it
                        ' steps back to write the line for the month just finished and steps
                        ' forward again.
                        While snpFicha.EOF = False
                            ' These months are taken from the current row, so the line written for
                            ' a group uses the competence and payment month of the group's last
                            ' row.
                            MesCpt = Format6(snpFicha("DtCompetencia").Value, "MM", 0, 0)
                            MesSub = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            MesDif = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            ' Looks up this entry's verba to learn how it counts. A verba missing
                            ' from the table contributes nothing but still takes part in the month
                            ' grouping.
                            If cdCargoPV = snpProcesso("cdCargo").Value Then
                                glbSQL = "SELECT * FROM SIACEVerbasPrefeito WHERE cdVerba = " & snpFicha("cdverba").Value
                            Else
                                glbSQL = "SELECT * FROM SIACEVerbasVicePrefeito WHERE cdVerba = " & snpFicha("cdverba").Value
                            End If

                            If Not supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                                'NÃO PODE LER REGISTROS PREFEITO E VICE
                                GoTo TerminaPreVicDet
                            End If
                            ' inOperacao "+" adds and anything else subtracts. inTipoValor "M"
                            ' takes VlMensal and anything else VlIntegral. inFuncao 1 goes to
                            ' ValSub and any other value goes to ValDif.
                            If snpLeitura.EOF = False Then
                                'carregando valores...
                                If snpLeitura("inOperacao").Value = "+" Then
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlMensal").Value
                                        Else
                                            ValDif += snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlIntegral").Value
                                        Else
                                            ValDif += snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                Else
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlMensal").Value
                                        Else
                                            ValDif -= snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlIntegral").Value
                                        Else
                                            ValDif -= snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                End If
                            End If
                            ' Example with payment months 03, 03, 04: row 1 is added and the next
                            ' row is still 03, so nothing is written. Row 2 is added, the next row
                            ' is 04, so it steps back to row 2, writes the sum of rows 1 and 2,
                            ' and returns to row 3. Row 3 is added, the next move hits EOF, and it
                            ' writes row 3 alone.
                            snpFicha.MoveNext()
                            ' After the last row it steps back to read that row's tpCalculo,
                            ' writes the line, and moves forward again so EOF ends the While.
                            If snpFicha.EOF Then
                                'gerando arquivo Prefeito
                                snpFicha.MovePrevious()
                                ' Detail line: tag 1 or 2; competence month or 14; payment month
                                ' or 0; ValSub in cents; payment month or 0; ValDif in cents.
                                txt1 = If(cdCargoPV = snpProcesso("cdCargo").Value, "1", "2")
                                txt1 = txt1 & ";"
                                ' tpCalculo 5, 6 or 7 replace the competence month with 14. Any
                                ' other value writes the month without a leading zero, so "03"
                                ' gives 3.
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                ' The payment month is written only when the total is positive. A
                                ' zero or negative ValSub writes month 0 next to its value.
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                ' The value is written in cents with at least three digits, for
                                ' example 1234.5 gives 123450 and 0.5 gives 050.
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                ' Returns to the row that ended the group, or to EOF after the
                                ' last row, so the next iteration starts the new month from that
                                ' row.
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                            ElseIf Format6(MesSub, "00", 0, 0) <> Format6(snpFicha("DtPagamento").Value, "MM", 0, 0) Then
                                snpFicha.MovePrevious()
                                txt1 = If(cdCargoPV = snpProcesso("cdCargo").Value, "1", "2")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                            End If
                        End While
                    End If
' Both labels continue with the next employee. Every skip and every finished employee passes
' through this MoveNext.
ProximoCadAsse:
proximoFunc:
                    snpProcesso.MoveNext()
                End While
' Reached on cancellation, on a failed query, on missing verba parameters, or when the employees
' run out. Only files opened under a ticked box are closed.
TerminaPreVicDet:
                If chkPreVic.Value = 1 Then
                    Call FileClose6(tfOut)
                End If
                If chkPreVicDet.Value = 1 Then
                    Call FileClose6(tfDetOut)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds cadSecretarios.txt (name; cargo; sequence) and detlhamentosecretario.txt (sequence
    ''' plus three value buckets per payment month) for every cargo listed in
    ''' SIACECargosSecretarios. The sequence is what ties detail lines to register lines.
    ''' </summary>
    Private Sub GeraArqSec()
        Dim tfOut As Object
        Dim txt1 As String = ""
        Dim i As Short = 0
        Dim lnCargos As Object
        Dim snpVerbas As String = ""
        Dim tfDetOut As Short
        pnlAviso.Caption = "Aguarde... Gerando Arquivos dos Secretários... "

        'TRAZ OS CARGOS PARAMETRIZADOS
        glbSQL = "SELECT * FROM SIACECargosSecretarios"

        If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then
            ' At least one cargo row is required. Unlike the prefeito group, every row is used,
            ' and the values are not checked for null or blank.
            If snpProcesso.EOF Then
                Call supSMsgBox("Não foram parametrizados os cargos para geração dos Arquivos dos Secretários.", 48)
                Exit Sub
            End If
            ' Comma-separated cargo codes, wrapped in parentheses when the employee query is
            ' built.
            lnCargos = ""
            While snpProcesso.EOF = False
                If lnCargos <> "" Then
                    lnCargos = lnCargos & ", "
                End If
                lnCargos = lnCargos & snpProcesso("cdCargoSecretario").Value
                snpProcesso.MoveNext()
            End While
            snpProcesso.Close()

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            'LOCNIVELCABECALHO = VAIVEM
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            locTabelaWork = "Funcionario"

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
            ' The cargo filter comes only from the parameter table. Ordering is by matricula and
            ' contract, not by CPF.
            glbSQL = glbSQL & " AND Cargo.cdCargo in (" & lnCargos & ")"
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " order by Funcionario.cdMatricula, Funcionario.sqcontrato "

            If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then

                If snpProcesso.EOF Then
                    Call supSMsgBox("Não existe dados para geração!", 48)
                    Exit Sub
                End If

                If chkSec.Value = 1 Then
                    tfOut = FreeFile6(0)
                    FileOpen6(tfOut, txtnmPasta.Text & "\cadSecretarios.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                If chkSecDet.Value = 1 Then
                    tfDetOut = FreeFile6(0)
                    FileOpen6(tfDetOut, txtnmPasta.Text & "\detlhamentosecretario.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                ' Same per-employee flow as the prefeito group: cancellation check, situation
                ' filters, active check, then the register and detail outputs.
                While Not snpProcesso.EOF
                    If locCancela = True Then GoTo TerminaSECDet
                    DoEvents6()
                    i = i + 1
                    pnlAviso.Caption = "Aguarde...Gerando Arquivo dos Secretários " & i & " de " & snpProcesso.RecordCount

                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                        If snpProcesso("inSituacaoFuncional").Value = 1 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                        If snpProcesso("inSituacaoFuncional").Value = 2 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                        If snpProcesso("inSituacaoFuncional").Value = 3 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                        If snpProcesso("inSituacaoFuncional").Value = 4 Then
                            GoTo proximoFunc
                        End If
                    End If

                    ''VERIFICA SE E ATIVO
                    If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                        GoTo proximoFunc
                    End If
                    If IsDate6(snpProcesso("dtRescisao").Value) Then
                        'NAO E ATIVO
                        GoTo proximoFunc
                    End If

                    LocDtInicio = mskdtCompetenciaDe.FormattedText
                    LocDtFim = mskdtCompetenciaAte.FormattedText

                    If chkSec.Value = 1 Then
                        ' Register line: person name; cargo name; AbsolutePosition + 1. The
                        ' position is zero-based in snpProcesso, so the first employee row is 1,
                        ' and skipped employees leave gaps in the sequence.
                        txt1 = snpProcesso("nmPessoa").Value
                        txt1 = txt1 & ";"
                        txt1 = txt1 + snpProcesso("nmCargo").Value
                        txt1 = txt1 & ";"
                        txt1 = txt1 & snpProcesso.AbsolutePosition + 1
                        Call FilePrintLine6(tfOut, txt1)
                    End If

                    If chkSecDet.Value = 1 Then
                        'selecionando Verbas do Fixas que a Prefeitura Paga
                        glbSQL = "SELECT cdVerba FROM SIACEVerbasSecretarios"
                        ' A failed read of the verba table ends the group without a message.
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                            GoTo TerminaSECDet
                        End If
                        'verificando se tem verbas parametrizadas
                        If snpLeitura.EOF Then
                            Call supSMsgBox("Faltou parametrizar as verbas para os Secretários!", 48)
                            'NAO PODE LER REGISTROS DE SECRETARIOS
                            GoTo TerminaSECDet
                        End If
                        ' Same code-list build as for the other groups. The list is rebuilt for
                        ' every employee, even though the table does not depend on the employee.
                        snpVerbas = ""
                        While snpLeitura.EOF = False
                            If snpVerbas <> "" Then
                                snpVerbas = snpVerbas & ", "
                            End If
                            snpVerbas = snpVerbas & snpLeitura("cdverba").Value
                            snpLeitura.MoveNext()
                        End While

                        ' Same period and verba filter as the other groups, ordered by payment
                        ' date for the month grouping below.
                        glbSQL = "SELECT cdVerba, tpCalculo, dtCompetencia, dtPagamento, vlIntegral, vlMensal FROM FICHAFINANCEIRA "
                        glbSQL = glbSQL & "WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & " AND cdVerba in (" & snpVerbas & ") "
                        glbSQL = glbSQL & " AND dtCompetencia >= #" & Format6(LocDtInicio, "MM/DD/YYYY", 0, 0) & "# AND dtCompetencia <= #" & Format6(LocDtFim, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " ORDER BY dtPagamento, cdVerba"
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFicha) Then
                            GoTo TerminaSECDet
                        End If

                        ' An employee with no entries still has their register line written above.
                        If snpFicha.EOF Then GoTo ProximoCadAsse

                        'DEFININDO VARIAVEIS PARA VALORES
                        MesCpt = 0 : MesSub = 0 : ValSub = 0 : MesOut = 0 : ValOut = 0 : MesDif = 0
                        ValDif = 0

                        ' Same look-ahead grouping by payment month as in GeraArqPreVic, with a
                        ' third bucket. MesOut is set from the payment date exactly like MesSub
                        ' and MesDif.
                        While snpFicha.EOF = False
                            MesCpt = Format6(snpFicha("DtCompetencia").Value, "MM", 0, 0)
                            MesSub = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            MesOut = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            MesDif = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            ' A single verba table serves every secretário cargo, so the same rule
                            ' applies to all of them.
                            glbSQL = "SELECT * FROM SIACEVerbasSecretarios WHERE cdVerba = " & snpFicha("cdverba").Value
                            If Not supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                                GoTo TerminaSECDet
                            End If
                            If snpLeitura.EOF = False Then
                                'carregando valores...
                                If snpLeitura("inOperacao").Value = "+" Then
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        ' Three buckets here: inFuncao 1 goes to ValSub, 2 goes to
                                        ' ValOut, and any other value goes to ValDif. The + or −
                                        ' operation and the M versus integral choice work as in
                                        ' the prefeito group.
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlMensal").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut += snpFicha("VlMensal").Value
                                        Else
                                            ValDif += snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlIntegral").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut += snpFicha("VlIntegral").Value
                                        Else
                                            ValDif += snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                Else
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlMensal").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut -= snpFicha("VlMensal").Value
                                        Else
                                            ValDif -= snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlIntegral").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut -= snpFicha("VlIntegral").Value
                                        Else
                                            ValDif -= snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                End If
                            End If
                            ' The line is written when the next row is past the end or falls in
                            ' another payment month. The cursor then returns to where the group
                            ' ended.
                            snpFicha.MoveNext()
                            If snpFicha.EOF Then
                                snpFicha.MovePrevious()
                                ' Detail line: register sequence; competence month or 14; then
                                ' month and cents for ValSub, ValOut and ValDif, where each month
                                ' becomes 0 when its total is not positive.
                                txt1 = snpProcesso.AbsolutePosition + 1
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                ' ValOut gets its own month field: the payment month when ValOut
                                ' is above 0, otherwise 0.
                                txt1 = txt1 & If(ValOut > 0, Format6(MesOut, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValOut * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                                ' All three buckets start from zero for the next payment month.
                                ValOut = 0
                            ElseIf Format6(MesSub, "00", 0, 0) <> Format6(snpFicha("DtPagamento").Value, "MM", 0, 0) Then
                                snpFicha.MovePrevious()
                                txt1 = snpProcesso.AbsolutePosition + 1
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValOut > 0, Format6(MesOut, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValOut * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                                ValOut = 0
                            End If
                        End While
                    End If
ProximoCadAsse:
proximoFunc:
                    snpProcesso.MoveNext()
                End While
' Closing point for cancellation, failed reads, missing verbas or normal end. Each file is closed
' only if its box is ticked.
TerminaSECDet:
                If chkSec.Value = 1 Then
                    Call FileClose6(tfOut)
                End If
                If chkSecDet.Value = 1 Then
                    Call FileClose6(tfDetOut)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds cadOutAgentes.txt (cargo; sequence) and detlhamentoOutAgentes.txt for every cargo in
    ''' SIACECargosOutrosAgentes. The logic matches GeraArqSec, apart from the table names and the
    ''' register line having no person name.
    ''' </summary>
    Private Sub GeraArqOut()
        Dim tfOut As Object
        Dim txt1 As String = ""
        Dim i As Short = 0
        Dim lnCargos As Object
        Dim snpVerbas As String = ""
        Dim tfDetOut As Short
        pnlAviso.Caption = "Aguarde... Gerando Arquivos dos Outros Agentes... "

        'TRAZ OS CARGOS PARAMETRIZADOS
        glbSQL = "SELECT * FROM SIACECargosOutrosAgentes"

        If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then
            ' An empty parameter table stops only this group, after the other groups have already
            ' run.
            If snpProcesso.EOF Then
                Call supSMsgBox("Não foram parametrizados os cargos para geração dos Arquivos dos Outros Agentes.", 48)
                Exit Sub
            End If
            ' Codes come from the cdCargoOutros column, joined with ", ".
            lnCargos = ""
            While snpProcesso.EOF = False
                If lnCargos <> "" Then
                    lnCargos = lnCargos & ", "
                End If
                ' A null code in this column adds nothing to the list, but the separator for the
                ' next code is still added.
                lnCargos = lnCargos & snpProcesso("cdCargoOutros").Value
                snpProcesso.MoveNext()
            End While
            snpProcesso.Close()

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            'LOCNIVELCABECALHO = VAIVEM
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            locTabelaWork = "Funcionario"

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, Cargo.nmCargo, Cargo.nrLeiCargo, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND Funcionario.cdCargo = Cargo.cdCargo "
            ' Employees are limited to the listed cargos and to whatever funSQLSelecao appends for
            ' the current selection.
            glbSQL = glbSQL & " AND Cargo.cdCargo in (" & lnCargos & ")"
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " order by Funcionario.cdMatricula, Funcionario.sqcontrato "

            If (Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpProcesso)) = 0 Then

                If snpProcesso.EOF Then
                    Call supSMsgBox("Não existe dados para geração!", 48)
                    Exit Sub
                End If

                If chkOut.Value = 1 Then
                    tfOut = FreeFile6(0)
                    ' Output mode replaces any file left by a previous run in the same folder.
                    FileOpen6(tfOut, txtnmPasta.Text & "\cadOutAgentes.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                If chkOutDet.Value = 1 Then
                    tfDetOut = FreeFile6(0)
                    FileOpen6(tfDetOut, txtnmPasta.Text & "\detlhamentoOutAgentes.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
                While Not snpProcesso.EOF
                    ' The cancel flag is not cleared here, so its current value is checked before
                    ' each employee.
                    If locCancela = True Then GoTo TerminaOutDet
                    DoEvents6()
                    i = i + 1
                    pnlAviso.Caption = "Aguarde...Gerando Arquivo dos Outros Agentes " & i & " de " & snpProcesso.RecordCount

                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                        If snpProcesso("inSituacaoFuncional").Value = 1 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                        If snpProcesso("inSituacaoFuncional").Value = 2 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                        If snpProcesso("inSituacaoFuncional").Value = 3 Then
                            GoTo proximoFunc
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                        If snpProcesso("inSituacaoFuncional").Value = 4 Then
                            GoTo proximoFunc
                        End If
                    End If

                    ''VERIFICA SE E ATIVO
                    If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                        GoTo proximoFunc
                    End If
                    If IsDate6(snpProcesso("dtRescisao").Value) Then
                        'NAO E ATIVO
                        GoTo proximoFunc
                    End If

                    LocDtInicio = mskdtCompetenciaDe.FormattedText
                    LocDtFim = mskdtCompetenciaAte.FormattedText

                    If chkOut.Value = 1 Then
                        ' Register line: cargo name; AbsolutePosition + 1. The same number starts
                        ' every detail line for this employee.
                        txt1 = snpProcesso("nmCargo").Value
                        txt1 = txt1 & ";"
                        txt1 = txt1 & snpProcesso.AbsolutePosition + 1
                        Call FilePrintLine6(tfOut, txt1)
                    End If

                    If chkOutDet.Value = 1 Then
                        'selecionando Verbas do Fixas que a Prefeitura Paga
                        glbSQL = "SELECT cdVerba FROM SIACEVerbasOutrosAgentes"
                        ' The verba table is read per employee. A failure ends the group and
                        ' closes its files.
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                            GoTo TerminaOutDet
                        End If
                        'verificando se tem verbas parametrizadas
                        If snpLeitura.EOF Then
                            ' With no verba rows the group stops at its first employee that
                            ' reaches this step. The register line for that employee was already
                            ' written.
                            Call supSMsgBox("Faltou parametrizar as verbas para os Outros Agentes!", 48)
                            GoTo TerminaOutDet
                        End If
                        snpVerbas = ""
                        While snpLeitura.EOF = False
                            If snpVerbas <> "" Then
                                snpVerbas = snpVerbas & ", "
                            End If
                            snpVerbas = snpVerbas & snpLeitura("cdverba").Value
                            snpLeitura.MoveNext()
                        End While

                        ' Per-employee entries in the competence range, ordered by payment date,
                        ' then verba.
                        glbSQL = "SELECT cdVerba, tpCalculo, dtCompetencia, dtPagamento, vlIntegral, vlMensal FROM FICHAFINANCEIRA "
                        glbSQL = glbSQL & "WHERE cdMatricula = " & snpProcesso("cdMatricula").Value & " AND cdVerba in (" & snpVerbas & ") "
                        glbSQL = glbSQL & " AND dtCompetencia >= #" & Format6(LocDtInicio, "MM/DD/YYYY", 0, 0) & "# AND dtCompetencia <= #" & Format6(LocDtFim, "MM/DD/YYYY", 0, 0) & "#"
                        glbSQL = glbSQL & " ORDER BY dtPagamento, cdVerba"
                        If Not supCreateRecordset(glbSQL, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFicha) Then
                            GoTo TerminaOutDet
                        End If

                        ' No entries means no detail lines. Processing goes straight to the next
                        ' employee.
                        If snpFicha.EOF Then GoTo ProximoCadAsse

                        'DEFININDO VARIAVEIS PARA VALORES
                        MesCpt = 0 : MesSub = 0 : ValSub = 0 : MesOut = 0 : ValOut = 0 : MesDif = 0
                        ValDif = 0

                        ' Per-month grouping identical to the secretário loop. Each output line
                        ' sums consecutive entries that share the payment month.
                        While snpFicha.EOF = False
                            MesCpt = Format6(snpFicha("DtCompetencia").Value, "MM", 0, 0)
                            MesSub = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            MesOut = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            MesDif = Format6(snpFicha("DtPagamento").Value, "MM", 0, 0)
                            ' The lookup decides the sign, the value column and the bucket of this
                            ' entry's verba.
                            glbSQL = "SELECT * FROM SIACEVerbasOutrosAgentes WHERE cdVerba = " & snpFicha("cdverba").Value
                            If Not supCreateRecordset(glbSQL, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma, snpLeitura) Then
                                GoTo TerminaOutDet
                            End If
                            If snpLeitura.EOF = False Then
                                'carregando valores...
                                If snpLeitura("inOperacao").Value = "+" Then
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        ' inFuncao 1 goes to ValSub, 2 to ValOut, and any other
                                        ' value, including null, to ValDif.
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlMensal").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut += snpFicha("VlMensal").Value
                                        Else
                                            ValDif += snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub += snpFicha("VlIntegral").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut += snpFicha("VlIntegral").Value
                                        Else
                                            ValDif += snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                Else
                                    If snpLeitura("inTipoValor").Value = "M" Then
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlMensal").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut -= snpFicha("VlMensal").Value
                                        Else
                                            ValDif -= snpFicha("VlMensal").Value
                                        End If
                                    Else
                                        If snpLeitura("inFuncao").Value = 1 Then
                                            ValSub -= snpFicha("VlIntegral").Value
                                        ElseIf snpLeitura("inFuncao").Value = 2 Then
                                            ValOut -= snpFicha("VlIntegral").Value
                                        Else
                                            ValDif -= snpFicha("VlIntegral").Value
                                        End If
                                    End If
                                End If
                            End If
                            ' Look-ahead step: EOF or a change in payment month closes the current
                            ' group.
                            snpFicha.MoveNext()
                            If snpFicha.EOF Then
                                snpFicha.MovePrevious()
                                ' The line layout matches the secretário detail file: sequence;
                                ' competence month or 14; then month and cents for each of the
                                ' three buckets.
                                txt1 = snpProcesso.AbsolutePosition + 1
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                ' The ValOut month is printed only for a positive total, otherwise
                                ' 0.
                                txt1 = txt1 & If(ValOut > 0, Format6(MesOut, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValOut * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                                ValOut = 0
                            ElseIf Format6(MesSub, "00", 0, 0) <> Format6(snpFicha("DtPagamento").Value, "MM", 0, 0) Then
                                snpFicha.MovePrevious()
                                txt1 = snpProcesso.AbsolutePosition + 1
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(snpFicha("tpCalculo").Value = 5 Or snpFicha("tpCalculo").Value = 6 Or snpFicha("tpCalculo").Value = 7, "14", Format6(MesCpt, "#0", 0, 0))
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValSub > 0, Format6(MesSub, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValSub * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValOut > 0, Format6(MesOut, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValOut * 100, "############000", 0, 0)
                                txt1 = txt1 & ";"
                                txt1 = txt1 & If(ValDif > 0, Format6(MesDif, "#0", 0, 0), "0")
                                txt1 = txt1 & ";"
                                txt1 = txt1 & Format6(ValDif * 100, "############000", 0, 0)
                                FilePrintLine6(tfDetOut, txt1)
                                snpFicha.MoveNext()
                                ValSub = 0
                                ValDif = 0
                                ValOut = 0
                            End If
                        End While
                    End If
ProximoCadAsse:
proximoFunc:
                    snpProcesso.MoveNext()
                End While
' Closing label for this group. After it GeraArquivos shows the completion message.
TerminaOutDet:
                If chkOut.Value = 1 Then
                    Call FileClose6(tfOut)
                End If
                If chkOutDet.Value = 1 Then
                    Call FileClose6(tfDetOut)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prepares the shared selection object, shows the selection dialog, and copies the chosen date
    ''' range back into the competence masks.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            ' These flags set what frmSeleciona shows. Dismissed employees are included in the
            ' selection, and the date range fields are shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            ' Situations 1 to 3 are preselected and 4 is not. The dialog may change them, and the
            ' generators skip rows whose situation flag is False.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            ' A missing or invalid date is replaced by the glbDtRef month range, computed as in
            ' LimpaForm. A valid stored date is kept between openings.
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6(CStr("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            ' The dialog edits dadosSelecaoFuncionario in place. The next lines read its dates
            ' once Show returns.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            ' CDate6 parses the stored dates before reformatting, so a dialog value that is not a
            ' valid date raises an error and is handled by supTrataErro.
            mskdtCompetenciaDe.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "dd/mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy", 0, 0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Button on the folder field: opens the folder picker.
    ''' </summary>
    Public Sub txtnmPasta_ButtonClick()
        Try
            Dim psLocal As String
            psLocal = GetFolder()
            ' A cancelled picker returns an empty string, which leaves the current folder
            ' unchanged.
            If psLocal <> "" Then
                txtnmPasta.Text = psLocal
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
