' Screen controller that creates and deletes the per-employee paycheck passwords kept in
' SenhaContraCheque. The user picks one employee by matricula and contract, or a group, through
' the selection form; cmdSeleciona_click fills the shared dadosSelecaoFuncionario object for that.
' GeraSenhaContraCheque and ExcluiSeleciona then build the same employee query from that object
' and loop over its rows. A password is built by joining substrings of the columns listed in
' SenhaContraChequeCriterio and passing the result through SenhaCalcula; it is stored with an
' intranet logon whose form depends on RetornaTipoLogon. UtilizaLogonIntranet decides which
' buttons are shown and whether deletion covers only the loaded employee in
' glbCdMatricula/glbSqContrato or the whole selection.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SUSQL = SULibrary.modSUSQL
Imports SULib = SULibrary.modSULIB
Imports GPSUControls = SUControls
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' Controller bound to an ISUForm through SUControlador; Form_Load and the handlers use the
''' WithEvents controls below, so those must be set before Form_Load runs.
''' </summary>
Public Class clrContraChequeIntranetInicializaSenha
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared across calls: cmdSeleciona_click fills it and shows the selection
    ''' form, and GeraSenhaContraCheque and ExcluiSeleciona read its organogram, date, ordering and
    ''' filter settings to build the employee query.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' True while a matricula is being typed; cmdSeleciona_click then sends a TAB so focus leaves
    ''' the field before its text is read. Form_Load, Limpa_form and the post-selection handler
    ''' reset it.
    ''' </summary>
    Dim locLendoMatricula As Boolean
    ''' <summary>
    ''' True only while the selection form is being shown by cmdSeleciona_click.
    ''' </summary>
    Dim locSeleciona As Boolean

    ''' <summary>
    ''' Helper bound to the name, matricula and contract fields in Form_Load; its
    ''' AposSelecaoCompleta event reloads the employee's logon and e-mail.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents txtCdMatricula As ISUMask

    Public WithEvents txtNmFuncionario As ISUMask

    Public WithEvents mskSqContrato As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents txtLogonIntranet As ISUMask

    Public WithEvents txtEmail As ISUMask

    ''' <summary>
    ''' When unchecked (0), GeraSenhaContraCheque keeps an existing Pessoa.dsLogonIntranet instead
    ''' of the newly computed logon; HabilitaCampos hides it and forces it to 0 in intranet-logon
    ''' mode.
    ''' </summary>
    Public WithEvents chkAtualizaLogonIntranet As ISUCheckBox


    ''' <summary>
    ''' Sets the selection options, seeds the selection with a typed matricula/contract after
    ''' checking that it exists, and shows the selection form. Afterwards it copies a single chosen
    ''' employee back into the fields, or clears them for a group, then sets button access and
    ''' reloads the logon data.
    ''' </summary>
    Sub cmdSeleciona_click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            ' The TAB is sent and waited for, so any pending edit of the matricula field has
            ' finished before the checks below read it.
            If locLendoMatricula Then
                SendKeys("{TAB}", True)
            End If


            'Se estiver em edição de uma matricula não pode selecionar funcionarios
            'Veriica se existe matricula escrita mas perdeu o foco
            'Sair da rotina
            If txtNmFuncionario.Text = "" And txtCdMatricula.Text <> "" Then Exit Sub
            'Se tiver matrícula e não tiver contrato
            If txtCdMatricula.Text <> "" And mskSqContrato.Text = "" Then
                ' 48 is the exclamation icon style; focus is returned to the contract field so the
                ' user can fill it in.
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskSqContrato)
                Exit Sub
            End If

            If txtCdMatricula.Text <> "" Then
                ' Resets the array to a single slot 0 and then grows it to index 1, so the typed
                ' employee lands in SelecaoMatricula(1), the slot read back after the form closes.
                ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
                ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
                dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = txtCdMatricula.Text
                dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).Sqcontrato = mskSqContrato.Text
                dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).nmFuncionario = txtNmFuncionario.Text

                ' "M" marks the selection as matricula-based; the code after the form relies on
                ' "M" to copy slot 1 back into the fields.
                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
            End If

            ' Applies to the last slot, whether it came from the typing above or from an earlier
            ' selection; a bare number is reformatted to ######-#, e.g. 1234567 becomes 123456-7.
            If dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula <> "" Then
                If InStr(dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula, "-") = 0 Then
                    dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = _
                        Format6(dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula, "######-#", 0, 0)
                End If
            End If

            ' The typed pair is checked against Funcionario before the selection form opens.
            If txtCdMatricula.Text <> "" And mskSqContrato.Text <> "" Then
                If InStr(txtCdMatricula.Text, "-") Then
                    ' Removes the dash by keeping everything before the last two characters plus
                    ' the final character: for 123456-7 (length 8) this gives Mid(1,6)="123456"
                    ' plus "7", so 1234567.
                    glbCdMatricula = Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1)
                Else
                    glbCdMatricula = txtCdMatricula.Text
                End If

                glbSqContrato = mskSqContrato.Text

                Dim locNrMatricula As Long
                ' Accepts only an integer with optional surrounding spaces under the invariant
                ' culture, so a non-numeric matricula skips the query and takes the not-registered
                ' path below.
                Dim locMatriculaNumerica As Boolean = Long.TryParse(glbCdMatricula, _
                    System.Globalization.NumberStyles.AllowLeadingWhite Or System.Globalization.NumberStyles.AllowTrailingWhite, _
                    System.Globalization.CultureInfo.InvariantCulture, locNrMatricula)

                If locMatriculaNumerica Then
                    glbSQL = "SELECT * FROM Funcionario "
                    glbSQL = glbSQL & " WHERE cdMatricula = " & glbCdMatricula
                    glbSQL = glbSQL & " AND   SqContrato = " & glbSqContrato

                    If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, GlbSnpFuncionario) Then Exit Sub
                End If

                ' Not-found path: it clears the globals and slot 1 so the selection falls back to
                ' filter "T" and sets GlbDarExitSub. It closes the recordset only when a query was
                ' actually opened.
                If Not locMatriculaNumerica OrElse GlbSnpFuncionario.EOF Then
                    glbCdMatricula = ""
                    glbSqContrato = 0

                    supSMsgBox("Matrícula/Contrato não cadastrado.", 48)
                    supVoltaCampo(mskSqContrato)

                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = ""
                    dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = ""
                    dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario = ""

                    dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
                    GlbDarExitSub = "S"
                    If locMatriculaNumerica Then
                        GlbSnpFuncionario.Close()
                    End If
                    Exit Sub
                End If

            End If

            'Seleciona o (s) Funcionario (s)

            locSeleciona = True
            ' The lines after this read inSalvouFormulario and the selection array straight away,
            ' so they depend on the form having closed by then.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            locSeleciona = False

            ' A cancelled selection with no matricula typed leaves Inicializa and Exclui off,
            ' keeps the key fields editable, and skips the access check below.
            If dadosSelecaoFuncionario.inSalvouFormulario = False And mskSqContrato.Enabled Then
                If txtCdMatricula.Text = "" Then
                    sbbButtonBar.Buttons.Item("Inicializa").Enabled = False
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = False

                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    mskSqContrato.Enabled = True
                    Exit Sub
                End If
            End If
            'Começa a verificar as mudancas que ocorreram na matricula
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                'Se mudar de opcao de uma matricula para mais de uma matricula
                '(entre na opcao MATRICULA  e escolha mais de um funcionario)
                If UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 1 Then
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    txtNmFuncionario.Clear()
                    txtLogonIntranet.Clear()
                    txtEmail.Clear()
                    GoTo VERIFICA_SE_HABILITA_BOTAO_DO_MENU_DEPENDENDO_DO_ACESSO
                End If
                'agora verifica as mudancas da primeira matriculas
                'campo rotulo matricula
                glbCdMatricula = dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula

                glbSqContrato = dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato

                If InStr(dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula, "-") = 0 Then
                    'as matriculas com quebra no fim tem que ser acertado
                    txtCdMatricula.Text = _
                        Format6(dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula, "######-#", 0, 0)
                Else
                    txtCdMatricula.Text = dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula
                End If


                mskSqContrato.Text = dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato
                txtNmFuncionario.Text = dadosSelecaoFuncionario.SelecaoMatricula(1).nmFuncionario
            Else
                ' Any filter other than "M", such as "T" after a not-found matricula, leaves the
                ' fields empty because the selection covers a group.
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Clear()
                txtLogonIntranet.Clear()
                txtEmail.Clear()
            End If

' Common exit: button rights come from the form's write and delete permissions, and the key fields
' stay locked until Limpa_form. Logon and e-mail are reloaded only when one employee is shown.
VERIFICA_SE_HABILITA_BOTAO_DO_MENU_DEPENDENDO_DO_ACESSO:
            sbbButtonBar.Buttons.Item("Inicializa").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

            If txtCdMatricula.Text <> "" And mskSqContrato.Text <> "" Then
                ReabreArquivo()
            End If

        Catch ex As Exception
            ' Errors are reported through the shared handler, so they do not propagate to
            ' sbbButtonBar_OutrosEventos.
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the SenhaContraCheque rows of each employee in the current selection inside one
    ''' transaction, behind a cancellable progress bar. It builds the same employee query as
    ''' GeraSenhaContraCheque, without the criteria columns.
    ''' </summary>
    Public Sub ExcluiSeleciona()
        Dim snpFuncionario As DAORecordset
        Dim nmTabelaWork As Object
        Dim nrCount As Double
        On Error GoTo ExcluiSenhaContraChequeSubErro

        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        InstanciaProgressoAtualiza("Aguarde...", "Excluindo Senhas...", "", "", Nothing)
        DoEvents6()
        nrCount = 0
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The transaction is opened before the loop so that a cancel can roll back all deletions
        ' made so far.
        supBeginTrans()

        nmTabelaWork = "Funcionario"
        ' A work table is used when the selection's end month differs from the glbDtRef month or
        ' cedencia/function filtering is on. Its name is "Work" plus Timer6 formatted as six
        ' digits, and it later replaces Funcionario in the finished SQL.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
            (dadosSelecaoFuncionario.inCedencia Or _
             dadosSelecaoFuncionario.inFuncao) Then

            'Gerando excecao para disparar a criação da tabela temporaria com os dados da selcao selecionada
            nmTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(nmTabelaWork, _
                                         dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmPessoa, Pessoa.cdPessoa, Pessoa.nrCpf, Pessoa.dsLogonIntranet, "
        glbSQL += " Lotacao.cdLotacao, nrCpf, "
        glbSQL += " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio"

        ' Organogram codes above 100 join TMPSELECAOMATRICULAQUEBRA, filled for the current
        ' cdUsuario/nrUsuario, to tie each contract to its lotacao through cdLotacaoQuebra. Other
        ' codes join Lotacao by cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += ", cdLotacaoQuebra "
        End If

        glbSQL += " FROM Funcionario, Pessoa, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += " , TMPSELECAOMATRICULAQUEBRA "
        End If

        glbSQL += " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"

        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Fills the temporary rows for this user before the query runs, since the query
            ' filters on them.
            GERATMPSELECAOMATRICULAQUEBRA(nmTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

            glbSQL += " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL += " AND sqContratoTMP = Funcionario.sqContrato"

            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL += " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If

        ' Appends the selection's filter conditions, which depend on the work table name.
        glbSQL = glbSQL & funSQLSelecao(nmTabelaWork, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL += "Funcionario.CdCargo,"
        End If

        glbSQL += " order by "
        ' inOrdemClass "A" sorts by name first; any other value sorts by matricula and contract
        ' only.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL += "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato "
        Else
            glbSQL += "Funcionario.cdMatricula,Funcionario.sqContrato "
        End If

        ' Rewrites the finished SQL to read from the work table instead of Funcionario.
        If nmTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(nmTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpFuncionario) Then Exit Sub

        Do While Not snpFuncionario.EOF

            ' Checked once per row; the cancel path closes the recordset and rolls back every
            ' deletion made in this run.
            If glbInstanciaProgresso.Cancelado Then
                GoTo ExcluiSenhaContraChequeSubCancelamento
            End If

            nrCount = nrCount + 1

            InstanciaProgressoAtualiza(CStr(nrCount) & " de " & CStr(snpFuncionario.RecordCount), "", "", "", Nothing)
            DoEvents6()

            glbSQL = "Delete FROM SenhaContraCheque"
            glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " And cdMatricula = " & snpFuncionario!cdMatricula.Value
            glbSQL = glbSQL & " And sqContrato = " & snpFuncionario!Sqcontrato.Value

            ' The delete runs on the system database (glbDatabase), not the company database the
            ' employees were read from; if it fails, the loop just continues.
            If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.Exclusao, glbPlataforma, snpWork) Then
                'erro de sql
            End If

            snpFuncionario.MoveNext()
        Loop

        snpFuncionario.Close()

        Call InstanciaProgressoDestroi()

        supCommitTrans()

        supSMsgBox("Exclusão concluída.", vbInformation)

        Exit Sub
ExcluiSenhaContraChequeSubCancelamento:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpFuncionario.Close()
        supRollback()
        Call InstanciaProgressoDestroi()

        supSMsgBox("Exclusão Cancelada por solicitação do usuário.", vbInformation)

        Exit Sub

        '=========================================================================

ExcluiSenhaContraChequeSubErro:
        ' supVerificaErro picks the recovery: 1 retries the failing statement, 2 clears the form
        ' and restores the cursor, and any other result just leaves the sub.
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub
    ''' <summary>
    ''' For each selected employee that has no SenhaContraCheque row but is listed in
    ''' empresaMatricula, builds a raw password from the configured criteria and picks the intranet
    ''' logon by logon type. Both are then written through SenhaContraChequeGrava and
    ''' GravaLogonPessoa in that employee's own transaction.
    ''' </summary>
    Private Sub GeraSenhaContraCheque()

        Dim snpFuncionario, snpPessoa, snpChave, rsCampoBaseDadosGerador As DAORecordset
        Dim locValorAlfaNumerico As String = ""
        Dim locParametroAtual As String = ""
        Dim locDsSenhaContraCheque As String = ""
        Dim locDsContraChequeLogonIntranet As String = ""
        Dim locDsLogonIntranet As String = ""
        Dim locDsLastro As String = ""
        Dim tipoLogonNum As Short
        Dim nrCount As Double
        Dim locAnoNascimento As String = ""
        Dim locTpCampo As String = ""
        Dim locSqlClone As String = ""
        ' Cleared when any employee already has a password; this switches the final message to
        ' warn that those passwords must be deleted first.
        Dim locGravouSenhaContraChequeFlag As Boolean = True
        Dim nmTabelaWork As Object

        On Error GoTo InicializaSenhaContraChequeError

        'verifica o modelo de logon intranet
        tipoLogonNum = RetornaTipoLogon()

        If tipoLogonNum = 0 Then
            supSMsgBox("Tipo de Logon não parametrizado.", vbCritical)
            Exit Sub
        End If

        'Valida Parametros
        If Not validaParametros() Then
            Limpa_form()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


        'confirmação
        If supFMsgBox("Confirma a inicialização da senha do Contracheque?", vbYesNo + vbQuestion, 0) <> vbYes Then
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' All buttons are off during the run; Limpa_form at the end turns Seleciona and Limpa back
        ' on.
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Inicializa").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False

        InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
        InstanciaProgressoAtualiza("Aguarde...", "Inicializando Senhas...", "", "", Nothing)

        nrCount = 0
        DoEvents6()

        'pega as informacoes que o gestor do sistema
        'configounas telas SenhaContraChequeCriterio
        'estas informacoes serao usadas para formar a senha
        locParametroAtual = geraSqlCriterio()

        locDsSenhaContraCheque = ""
        locDsLastro = ""

        ' Each row is one criterion: the column (nmCampo), a 1-based start position (nrInicio) and
        ' a length (nrBytes). The same recordset is reused for every employee and rewound with
        ' MoveFirst.
        glbSQL = "SELECT SenhaContraChequeCriterio.cdCampo, campoBaseDadosGerador.nmCampo,"
        glbSQL = glbSQL & " SenhaContraChequeCriterio.nrInicio, SenhaContraChequeCriterio.nrBytes "
        glbSQL = glbSQL & " FROM SenhaContraChequeCriterio, campoBaseDadosGerador "
        glbSQL = glbSQL & " Where SenhaContraChequeCriterio.cdCampo = campoBaseDadosGerador.cdCampo"
        If Not supCreateRecordset(glbSQL, , glbDataBase, glbDataBaseODBC, , glbPlataforma, rsCampoBaseDadosGerador) Then
            'erro de sql
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        nmTabelaWork = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
            (dadosSelecaoFuncionario.inCedencia Or _
             dadosSelecaoFuncionario.inFuncao) Then

            'Gerando excecao para disparar a criação da tabela temporaria com os dados da selcao selecionada
            nmTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(nmTabelaWork, _
                                         dadosSelecaoFuncionario, False, False, False)
        End If

        ' Same employee query as ExcluiSeleciona, plus cdClone and the criteria columns used to
        ' build passwords.
        glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmPessoa, Pessoa.cdPessoa, Pessoa.nrCpf, Pessoa.cdClone, Pessoa.dsLogonIntranet, "
        glbSQL = glbSQL & locParametroAtual
        glbSQL = glbSQL & " Lotacao.cdLotacao, nrCpf, "
        glbSQL = glbSQL & " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += ", cdLotacaoQuebra "
        End If

        glbSQL += " FROM Funcionario, Pessoa, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += " , TMPSELECAOMATRICULAQUEBRA "
        End If

        glbSQL += " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"

        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            GERATMPSELECAOMATRICULAQUEBRA(nmTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

            glbSQL += " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL += " AND sqContratoTMP = Funcionario.sqContrato"

            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL += " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL += " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If

        glbSQL = glbSQL & funSQLSelecao(nmTabelaWork, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL += "Funcionario.CdCargo,"
        End If

        glbSQL += " order by "
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL += "Pessoa.nmFuncionario, Funcionario.cdMatricula,Funcionario.sqContrato "
        Else
            glbSQL += "Funcionario.cdMatricula,Funcionario.sqContrato "
        End If
        If nmTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(nmTabelaWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpFuncionario) Then Exit Sub

        Do While Not snpFuncionario.EOF

            If glbInstanciaProgresso.Cancelado Then
                GoTo InicializaSenhaContraChequeSubCancelamento
            End If

            nrCount = nrCount + 1
            locDsSenhaContraCheque = ""

            'verifica se ja foi inicializado
            'se tiver inicializado entao pula
            InstanciaProgressoAtualiza(CStr(nrCount) & " de " & CStr(snpFuncionario.RecordCount), "", "", "", Nothing)
            DoEvents6()

            ' An existing SenhaContraCheque row makes the employee be skipped; this method creates
            ' passwords but does not overwrite them.
            glbSQL = "SELECT * FROM SenhaContraCheque"
            glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " And cdMatricula = " & snpFuncionario!cdMatricula.Value
            glbSQL = glbSQL & " And sqContrato = " & snpFuncionario!Sqcontrato.Value

            ' If this lookup fails, the employee is skipped without a message.
            If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpChave) Then
                'erro de sql 
            ElseIf Not snpChave.EOF Then
                'já foi inicializado o logon devere ser excluido antes
                snpChave.Close()
                locGravouSenhaContraChequeFlag = False
            Else
                'caso não exista faz a inicializacao
                snpChave.Close()

                'verifica se pertence ao sistema
                'pode ser que exista a matricula mas não pertença ao sistema
                glbSQL = "SELECT * FROM empresaMatricula"
                glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
                glbSQL = glbSQL & " And cdMatricula = " & snpFuncionario!cdMatricula.Value
                glbSQL = glbSQL & " And sqContrato = " & snpFuncionario!Sqcontrato.Value

                If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpChave) Then
                    'erro de sql 
                    GoTo ProximaMatricula
                End If

                'verificando se ja tem matricula cadastrada
                If snpChave.EOF Then
                    snpChave.Close()
                Else
                    snpChave.Close()

                    'como a matricula existe no sistema comeca a montar a senha do contra cheque
                    'usando os dados dos lotados nas telas SenhaContraChequeCriterio

                    ' loop para cada coluna com informação para senha
                    Do While Not rsCampoBaseDadosGerador.EOF

                        'verifica que tipo de dados
                        glbSQL = "Select tpCampo from CampoBaseDadosGerador"
                        glbSQL = glbSQL & " Where cdCampo = " & rsCampoBaseDadosGerador!cdCampo.Value

                        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpPessoa) Then
                            'erro de sql 
                            GoTo ProximaMatricula
                        End If

                        If Not snpPessoa.EOF Then
                            locTpCampo = snpPessoa!tpCampo.Value
                        End If

                        snpPessoa.Close()

                        ' Checked in this order: a table-qualified nmCampo (e.g. Pessoa.nrCpf) is
                        ' read by the part after the dot with CStr; type Y or M dates add the year
                        ' or month as text; cdCampo 13 is zero-padded to 11 digits; anything else
                        ' uses CStr. Each piece is Mid(value, nrInicio, nrBytes); e.g. start 1,
                        ' length 4 on a 1985 date adds "1985", while month 3 gives "3", not "03".
                        If InStr(rsCampoBaseDadosGerador!nmCampo.Value, ".") > 0 Then
                            locDsSenhaContraCheque = locDsSenhaContraCheque & _
                            Mid(CStr(snpFuncionario(Mid(rsCampoBaseDadosGerador!nmCampo.Value, InStr(rsCampoBaseDadosGerador!nmCampo.Value, ".") + 1, Len6(rsCampoBaseDadosGerador!nmCampo.Value))).Value), _
                            CInt(rsCampoBaseDadosGerador!nrInicio.Value), _
                            CInt(rsCampoBaseDadosGerador!nrBytes.Value))
                        ElseIf UCase(locTpCampo) = "Y" And _
                            IsDate6(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value) Then
                            'ano
                            locAnoNascimento = Year(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value)
                            locDsSenhaContraCheque = locDsSenhaContraCheque & _
                            Mid(locAnoNascimento, _
                                 CInt(rsCampoBaseDadosGerador!nrInicio.Value), _
                                 CInt(rsCampoBaseDadosGerador!nrBytes.Value))
                        ElseIf UCase(locTpCampo) = "M" And _
                            IsDate6(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value) Then
                            'mes
                            locAnoNascimento = Month(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value)
                            locDsSenhaContraCheque = locDsSenhaContraCheque & _
                            Mid(locAnoNascimento, _
                                 CInt(rsCampoBaseDadosGerador!nrInicio.Value), _
                                 CInt(rsCampoBaseDadosGerador!nrBytes.Value))
                        ElseIf rsCampoBaseDadosGerador!cdCampo.Value = 13 Then
                            'formata o cpf formatado para diminuir o tamanho se necessário
                            locDsSenhaContraCheque = locDsSenhaContraCheque & _
                            Mid(Format6(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value, "00000000000", 0, 0), _
                            CInt(rsCampoBaseDadosGerador!nrInicio.Value), _
                            CInt(rsCampoBaseDadosGerador!nrBytes.Value))

                        Else

                            locDsSenhaContraCheque = locDsSenhaContraCheque & _
                            Mid(CStr(snpFuncionario(rsCampoBaseDadosGerador!nmCampo.Value).Value), _
                            CInt(rsCampoBaseDadosGerador!nrInicio.Value), _
                            CInt(rsCampoBaseDadosGerador!nrBytes.Value))
                        End If
                        rsCampoBaseDadosGerador.MoveNext()

                    Loop

                    ' Rewinds the criteria so the next employee starts from the first criterion.
                    rsCampoBaseDadosGerador.MoveFirst()

                    ' TiraEnter works on glbParametro, so the text is passed in and read back
                    ' through that global.
                    glbParametro = locDsSenhaContraCheque
                    TiraEnter()
                    locDsSenhaContraCheque = glbParametro

                    ' If nothing is left after LimpaString, the employee is skipped and no
                    ' password is written.
                    locDsLastro = LimpaString(locDsSenhaContraCheque)
                    If locDsLastro = "" Then GoTo ProximaMatricula

                    'depois de pegar as informacoes das colunas na tabela pessoa
                    'faz o login da intranet
                    Select Case tipoLogonNum
                        Case 1
                            '1 - logon personalizado na tela de manutencao de logon
                            'atualiza a senha e logon se as informacoes foram atualizadas
                            'se mudar no cadastro de pessoa tem que mudar aqui tambem
                            locDsContraChequeLogonIntranet = montaLogonIntranet(CStr(snpFuncionario!nmPessoa.Value))
                            ' A null dsLogonIntranet counts as empty, which leads to the same-name
                            ' check below.
                            locDsLogonIntranet = CStr(If(IsNull(snpFuncionario!dsLogonIntranet.Value), "", snpFuncionario!dsLogonIntranet.Value))

                            If Trim(locDsLogonIntranet) <> "" Then
                                'se não tiver marcado atualizar permanece
                                'o mesmo logon da intranet
                                If chkAtualizaLogonIntranet.Value = 0 Then
                                    If locDsContraChequeLogonIntranet <> locDsLogonIntranet Then
                                        locDsContraChequeLogonIntranet = locDsLogonIntranet
                                    End If
                                End If
                            Else
                                'caso não tenha gravado ainda o logon pela alguma razao
                                'verifica se nao tem outro logon pelo mesmo nome nao homonimo (nome diferente na pessoa)
                                locSqlClone = "SELECT cdPessoa FROM PESSOA"
                                locSqlClone = locSqlClone & " WHERE nmPessoa = " & Chr(34) & supDuplicaAspas(CStr(snpFuncionario!nmPessoa.Value)) & Chr(34)
                                locSqlClone = locSqlClone & " and cdClone <> " & Chr(34) & supDuplicaAspas(CStr(snpFuncionario!cdClone.Value)) & Chr(34)
                                locSqlClone = locSqlClone & " and CdPessoa <> " & snpFuncionario!cdPessoa.Value

                                If Not supCreateRecordset(locSqlClone, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpChave) Then GoTo ProximaMatricula
                                If Not snpChave.EOF Then
                                    'problema
                                    snpChave.Close()
                                    GoTo ProximaMatricula
                                End If
                                snpChave.Close()
                            End If
                        Case 2
                            '2 - logon definido pela Matricula da tela de manutencao de logon
                            locDsLogonIntranet = CStr(If(IsNull(snpFuncionario!dsLogonIntranet.Value), "", snpFuncionario!dsLogonIntranet.Value))
                            locDsContraChequeLogonIntranet = CStr(snpFuncionario!cdMatricula.Value)

                            If Trim(locDsLogonIntranet) <> "" Then
                                'se não tiver marcado atualizar permanece
                                'o mesmo logon da intranet
                                If chkAtualizaLogonIntranet.Value = 0 Then
                                    If locDsContraChequeLogonIntranet <> locDsLogonIntranet Then
                                        locDsContraChequeLogonIntranet = locDsLogonIntranet
                                    End If
                                End If
                            Else
                                locDsContraChequeLogonIntranet = CStr(snpFuncionario!cdMatricula.Value)
                            End If

                        Case 3
                            '3 - logon com o CPF dele
                            'definido pela tela de manutencao
                            locDsLogonIntranet = CStr(If(IsNull(snpFuncionario!dsLogonIntranet.Value), "", snpFuncionario!dsLogonIntranet.Value))
                            locDsContraChequeLogonIntranet = Format6(snpFuncionario!nrCPF.Value, "00000000000", 0, 0)

                            If Trim(locDsLogonIntranet) <> "" Then
                                'se não tiver marcado atualizar permanece
                                'o mesmo logon da intranet
                                If chkAtualizaLogonIntranet.Value = 0 Then
                                    If locDsContraChequeLogonIntranet <> locDsLogonIntranet Then
                                        locDsContraChequeLogonIntranet = locDsLogonIntranet
                                    End If
                                End If
                            Else
                                locDsContraChequeLogonIntranet = Format6(snpFuncionario!nrCPF.Value, "00000000000", 0, 0)
                            End If

                    End Select

                    'criptografa a senha gerada no banco para que seja alterado de tempos em tempos
                    locValorAlfaNumerico = CStr(SenhaCalcula(locDsLastro))

                    ' Each employee is committed on its own, so employees already processed keep
                    ' their passwords if the run is cancelled later.
                    supBeginTrans()

                    SenhaContraChequeGrava(CStr(glbCdEmpresa), _
                                CStr(snpFuncionario!cdPessoa.Value), _
                                CStr(snpFuncionario!cdMatricula.Value), _
                                CStr(snpFuncionario!Sqcontrato.Value), _
                                locValorAlfaNumerico, _
                                locDsContraChequeLogonIntranet, _
                                "")

                    'se tiver activa grava o login na tabela de pessoa
                    GravaLogonPessoa(snpFuncionario!cdPessoa.Value, locDsContraChequeLogonIntranet)

                    supCommitTrans()
                End If
            End If
' Every skip path lands here and moves on to the next employee.
ProximaMatricula:
            snpFuncionario.MoveNext()
        Loop

        snpFuncionario.Close()
        rsCampoBaseDadosGerador.Close()

        Call InstanciaProgressoDestroi()

        If locGravouSenhaContraChequeFlag Then
            supSMsgBox("Inicialização concluída.", vbInformation)
        Else
            supSMsgBox("Inicialização concluída." & Chr(13) & _
                    "Porém, algumas senhas não foram inicializadas, devem ser excluídas previamente.", vbInformation)
        End If

        Limpa_form()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
InicializaSenhaContraChequeSubCancelamento:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpFuncionario.Close()
        rsCampoBaseDadosGerador.Close()
        supRollback()
        Call InstanciaProgressoDestroi()

        supSMsgBox("Inicialização cancelada por solicitação do usuário.", vbInformation)
        Limpa_form()

        '=========================================================================

        Exit Sub
InicializaSenhaContraChequeError:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' In intranet-logon mode, only Exclui is offered (a delete for the loaded matricula), and the
    ''' update box is hidden and unchecked. Otherwise selection, initialization and group deletion
    ''' are all shown.
    ''' </summary>
    Sub HabilitaCampos()

        'Verifica o tipo de logon utilizado
        If UtilizaLogonIntranet() Then
            sbbButtonBar.Buttons.Item("Exclui").Visible = True
            sbbButtonBar.Buttons.Item("Seleciona").Visible = False
            sbbButtonBar.Buttons.Item("Inicializa").Visible = False
            Me.chkAtualizaLogonIntranet.Visible = False
            Me.chkAtualizaLogonIntranet.Value = 0
        Else
            sbbButtonBar.Buttons.Item("Exclui").Visible = True
            sbbButtonBar.Buttons.Item("Seleciona").Visible = True
            sbbButtonBar.Buttons.Item("Inicializa").Visible = True
            Me.chkAtualizaLogonIntranet.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Runs each time the form is activated, so coming back to it resets button visibility and
    ''' clears any loaded employee.
    ''' </summary>
    Sub Form_Activate()

        Try

            HabilitaCampos()

            Limpa_form()

        Catch ex As Exception
            'VERIFICACAO DE ERRO COM O ACESSO AO BANCO DE DADOS
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the bar's extra buttons by name; names other than Seleciona and Inicializa are
    ''' ignored.
    ''' </summary>
    Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            'verifica o outro evento da barra de botoes
            Select Case parEvento
                Case "Seleciona" 'Seleciona
                    cmdSeleciona_click()
                Case "Inicializa" 'Inicializa
                    GeraSenhaContraCheque()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The buttons are disabled before the authorization and confirmation checks; answering No
    ''' turns all four back on and keeps the key fields locked.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        'verificando a confirmacao com o usuario
        If Not supConfirmaExclusao() Then Exit Sub

        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Inicializa").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False

        'ativa o error
        On Error GoTo sbbButtonBar_Exclui_erro

        'verifica as autorizacoes do menu dos botoes
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        'verifica se exclui
        If supFMsgBox("Confirma a exclusão da senha do Contracheque?", vbYesNo + vbQuestion, 0) <> vbYes Then
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            sbbButtonBar.Buttons.Item("Inicializa").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            Exit Sub
        End If

        ' In intranet-logon mode, this deletes only the row for glbCdMatricula/glbSqContrato from
        ' the last selection; otherwise ExcluiSeleciona deletes for the whole selection.
        If UtilizaLogonIntranet() Then

            supBeginTrans()

            glbSQL = "Delete from SenhaContraCheque"
            glbSQL = glbSQL & " WHERE cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " AND cdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & glbSqContrato

            ' A failed delete takes the same recovery path as a runtime error.
            If Not supCreateRecordset(glbSQL, , glbDataBase, glbDataBaseODBC, TipoRecordset.Exclusao, glbPlataforma) Then

                'ESTA ROTINA SO TRATA DE ERRO PARA A O ARQUIVO MATRICULA, CODIGO TOTALMENTE APROVEITADO
                GoTo sbbButtonBar_Exclui_erro
            End If

            supCommitTrans()

        Else
            ExcluiSeleciona()

        End If

        ' After a delete, Inicializa and Exclui stay off until a new selection turns them on.
        sbbButtonBar.Buttons.Item("Inicializa").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True

        'limpa o form
        supLimpaForm(Form)

        Exit Sub


        'VERIFICACAO DE ERRO COM O ACESSO AO BANCO DE DADOS
sbbButtonBar_Exclui_erro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        'trata erro ao excluir
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    ''' <summary>
    ''' Returns True only when a ContraChequeIntranetParametro row with inLogonIntranet = 0 exists
    ''' and SenhaContraChequeCriterio has rows. A failed query returns the default False.
    ''' </summary>
    Function validaParametros() As Boolean

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM ContraChequeIntranetParametro where inLogonIntranet = 0"

        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If snpWork.EOF Then

            supSMsgBox("Sistema não parametrizado para gerar senha à partir de critérios.", vbExclamation)

            validaParametros = False
            snpWork.Close()
            Exit Function
        End If

        snpWork.Close()

        glbSQL = "SELECT * FROM SenhaContraChequeCriterio"

        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpWork) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If snpWork.EOF Then
            supSMsgBox("Critérios para geração da senha não cadastrados.", vbExclamation)

            validaParametros = False
            snpWork.Close()
            Exit Function
        End If
        snpWork.Close()

        validaParametros = True


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Function
    Sub sbbButtonBar_Limpa()

        Try

            'verifica o outro evento da barra de botoes
            Limpa_form()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the selection helper to the three key fields, hides Grava and sets button visibility
    ''' for the logon mode.
    ''' </summary>
    Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            'tira o botao grava
            sbbButtonBar.Buttons.Item("Grava").Visible = False

            'Ajusta as propriedades do formulario
            ajustaPropriedadesPadrao(Form)

            locLendoMatricula = False

            HabilitaCampos()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' True when SenhaContraCheque has any row, for any company; a failed query returns False.
    ''' </summary>
    Private Function ExisteSenhaContraCheque() As Boolean
        ExisteSenhaContraCheque = False

        glbSQL = "SELECT * from SenhaContraCheque"

        Dim snpSenha As DAORecordset

        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, snpSenha) Then
            Exit Function
        End If

        If Not snpSenha.EOF Then
            ExisteSenhaContraCheque = True
        End If
        snpSenha.Close()
    End Function

    ''' <summary>
    ''' Calls Finalize on the selection helper created in Form_Load.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        Try

            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Private Sub Limpa_form()

        ' O formulário realmente contem os dados do registro durante execuções dos eventos
        ' para as funções que fazem a atualização. É aqui neste procedimento que os
        ' controles de interface do formulario serão limpos e todas as variáveis globais
        ' associadas com o arquivos serão limpas também.

        Try

            locSeleciona = False

            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            txtNmFuncionario.Clear()
            txtLogonIntranet.Clear()
            txtEmail.Clear()

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            sbbButtonBar.Buttons.Item("Inicializa").Enabled = False


            txtNmFuncionario.Visible = True
            txtCdMatricula.Visible = True
            mskSqContrato.Visible = True

            ' Name and matricula become editable; the contract field keeps whatever enabled state
            ' it already had.
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True

            Me.chkAtualizaLogonIntranet.Value = 0

            supVoltaCampo(txtNmFuncionario)

            locLendoMatricula = False

            'Limpar Variáveis Globais Associadas com o Arquivo MATRICULA
            glbCdMatricula = "0"

        Catch ex As Exception
            'VERIFICACAO DE ERRO COM O ACESSO AO BANCO DE DADOS
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the logon and e-mail for glbCdMatricula/glbSqContrato into the display fields. Exclui
    ''' is enabled only in intranet-logon mode when a SenhaContraCheque row exists for that logon,
    ''' and Limpa is off during the lookup.
    ''' </summary>
    Private Sub ReabreArquivo()

        Dim snpPessoa As DAORecordset
        Dim snpChave2 As DAORecordset

        'Desabilita o botão Limpa
        sbbButtonBar.Buttons.Item("Limpa").Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        DoEvents6()

        glbSQL = "Select Pessoa.cdPessoa, Pessoa.dsLogonIntranet, Pessoa.Email, Funcionario.cdMatricula, Funcionario.sqContrato from Pessoa, Funcionario "
        glbSQL = glbSQL & " Where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " AND (cdMatricula = " & glbCdMatricula & " AND sqContrato = " & glbSqContrato & ")"

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, snpPessoa) Then Exit Sub
        If Not snpPessoa.EOF Then
            txtLogonIntranet.Text = snpPessoa!dsLogonIntranet.Value
            txtEmail.Text = snpPessoa!email.Value

            glbSQL = "Select * from SenhaContraCheque"
            ' Password rows are matched by logon text, not by matricula; quotes are doubled, and &
            ' "" turns a null logon into an empty string.
            glbSQL = glbSQL & " Where dsLogonIntranet = '" & Replace(snpPessoa!dsLogonIntranet.Value & "", "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, , glbDataBase, glbDataBaseODBC, , glbPlataforma, snpChave2) Then
                Exit Sub
            End If

            If Not snpChave2.EOF Then
                'Verifica o tipo de logon utilizado
                If UtilizaLogonIntranet() Then
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                End If
            End If
            snpChave2.Close()
        End If
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        snpPessoa.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Raised by the selection helper after a pick made through its fields; it refreshes the logon
    ''' data and re-enables Seleciona, and Finally restores the cursor even on error.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Carrega informações do Funcionário
            ReabreArquivo()

            txtLogonIntranet.Enabled = False

            locLendoMatricula = False

            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Passes the hosting form to SUControlador; the controls and state are prepared later in
    ''' Form_Load.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
