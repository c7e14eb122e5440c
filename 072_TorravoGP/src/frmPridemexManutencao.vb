' Maintains one PRIDEMEXCadastro row per employee contract, holding only the own-pension start
' date. Picking an employee through the selection helper raises AposSelecaoCompleta, which fills
' the read-only admission, rescission, branch, site and allocation fields and then calls
' LeCadastro to load any existing row. LeCadastro sets locExiste, which Grava uses to choose
' INSERT or UPDATE and which decides whether delete is offered. Grava and Exclui each run in a
' transaction keyed by glbCdMatricula and glbSqContrato, log the change before committing, and
' clear the form afterwards. Clearing resets locExiste and disables both save and delete until the
' next load.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

''' <summary>
''' Maintenance screen for the PRIDEMEX record of one employee contract, keyed by CdMatricula plus
''' SqContrato, holding only the own-pension start date.
''' </summary>
Friend Class frmPridemexManutencao
Inherits frmBase

    ''' <summary>
    ''' Short flag holding -1 (True) after LeCadastro finds a row and 0 otherwise; Grava,
    ''' MostraDados and the selection event all branch on it.
    ''' </summary>
    Private locExiste As Short
    Private locPessoaIndicada As Short
    Private locLen As Short
    Private snpPessoa As DAORecordset
    Private snpEmpresa As DAORecordset
    Private snpCadastro As DAORecordset
    Private snpProximo As DAORecordset 'utilizada para leitura do proximo funcionario
    Private snpWork As DAORecordset ' Utilizada apenas como SnapShot
    Private snpRelatorio As DAORecordset ' Utilizada apenas como SnapShot
    Private locErroAcesso As Short '... Indica erros no acesso de tabelas
    Private LocCdMatricula As Double '... Guarda o numero de Matrícula
    Private locCdMatriculaAnt As Double
    Private locSqContratoAnt As Short
    Private LocMascara As String ' ...Guarda como vai ser preenchido o código
    Private locTamanhoMascara As Short ' ...Guarda o Tamanho da Mempresa.dsMascara
    Private locNivelCabecalho As Short ' ...Guarda o nivel que o funcionario foi cadastrado
    Private locCdPessoaAnt As Short '... Controla o codigo do bene atrual para ver se muda de bene.
    Private locLinha As String '... String que vai acumulando uma linha do detalhamento no relatorio
    Private locConteudo As String '... Vai acumulando as consistencias tanto do header como do detalhamento
    ''' <summary>
    ''' Scratch value reused in the selection event, first for the contract's CdFilial and then for
    ''' its CdLocal.
    ''' </summary>
    Private locCdAux As String
    ''' <summary>
    ''' Selection helper bound to the name, registration and contract controls; its
    ''' AposSelecaoCompleta event drives loading of the screen.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    ''' <summary>
    ''' Deletes the row for the current contract after confirmation and an authorization check, logs
    ''' it and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' If the user declines, execution falls through to ProximoRegistro, so the form is cleared
        ' even though nothing is deleted.
        If supConfirmaExclusao() Then
            On Error GoTo TrataErro

            ' Testa se o Usuario está autorizado pelo gestor do sistema
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            '... Inicia uma transação para poder ter controle sobre a concorrência
            supBeginTrans()

            ' The numeric keys are concatenated unquoted; the pair CdMatricula and SqContrato
            ' identifies the row, as in the load and update statements.
            glbSQL = "DELETE FROM PRIDEMEXCadastro "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato

            ' On failure the transaction is rolled back and no log entry is written, but the form
            ' is still cleared.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrir, glbPlataforma) Then
                supRollback()
                GoTo ProximoRegistro
            End If

            '.. Log de Atualização
            glbSQL = " EXC PRIDEMEXCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
            glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
            supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

            ' The commit follows the log call, so the log is issued while the transaction is still
            ' open.
            supCommitTrans()
        End If
ProximoRegistro:
        supLimpaForm(Me)
        Exit Sub

TrataErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' supVerificaErro decides recovery: 1 re-executes the failing statement through Resume, 2
        ' clears the form, and any other result leaves the sub with the screen unchanged.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select
    End Sub
    ''' <summary>
    ''' Saves the own-pension start date for the selected contract, inserting or updating depending
    ''' on whether LeCadastro found a row.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Consistencia de Obrigatoriedades

        If Not supCampoPreenchido(txtNmFuncionario) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtCdMatricula) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskSqContrato) Then
            Exit Sub
        End If


        ' Error trapping starts only after the required-field checks, which simply exit when a key
        ' field is empty.
        On Error GoTo TrataErro

        ' Testa se o Usuario está autorizado pelo gestor do sistema
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        '... Inicia uma transação para poder ter controle sobre a concorrência
        supBeginTrans()

        ' Only -1 from LeCadastro selects UPDATE; the 0 left by clearing, or by a lookup that
        ' found nothing, selects INSERT.
        If locExiste <> -1 Then
            glbSQL = "INSERT INTO PRIDEMEXCadastro ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "CdPessoa, "
            glbSQL = glbSQL & "DtIniPrevPropria) VALUES ("
            glbSQL = glbSQL & glbCdMatricula & ", "
            glbSQL = glbSQL & glbSqContrato & ", "
            ' CdPessoa comes from glbCdPessoa and is written only on insert.
            glbSQL = glbSQL & glbCdPessoa & ", "
            ' A valid date is rewritten from the screen's day-first form to month-first inside #
            ' delimiters, e.g. day 05 month 03 becomes #03/05/yyyy#; otherwise Null6 is used in
            ' its place.
            glbSQL = glbSQL & (If(IsDate6(mskDtIniPrevPropria.FormattedText), "#" & Format6(mskDtIniPrevPropria.FormattedText, "mm/dd/yyyy", 0, 0) & "#", VB6VariantMethods.Null6) & ")")
        Else
            glbSQL = "UPDATE PRIDEMEXCadastro SET "
            ' Only the date column changes; the key columns and CdPessoa stay as stored.
            glbSQL = glbSQL & ("DtIniPrevPropria = " & If(IsDate6(mskDtIniPrevPropria.FormattedText), "#" & Format6(mskDtIniPrevPropria.FormattedText, "mm/dd/yyyy", 0, 0) & "#", VB6VariantMethods.Null6))
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glbCdMatricula
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrir, glbPlataforma) Then
            supRollback()
            GoTo ProximoRegistro
        End If

        '.. Log de Atualização
        If locExiste <> -1 Then
            glbSQL = "INC "
        Else
            glbSQL = "ALT "
        End If
        glbSQL = glbSQL & " PRIDEMEXCadastro FUNCIONARIO - Matricula:" & glbCdMatricula
        glbSQL = glbSQL & " ;Contrato:" & glbSqContrato
        supLogAtualizacao(sbbButtonBar.Menu, glbSQL)

        supCommitTrans()
ProximoRegistro:
        supLimpaForm(Me)
        Exit Sub

TrataErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            ' Same recovery rules as in Exclui.
            Case 1 : Resume
            Case 2 : supLimpaForm(Me)
        End Select
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clearing is staged by Inicializacao_de_Campos according to how far the selection has
            ' progressed.
            Inicializacao_de_Campos()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' The selection helper is created before default properties are applied and the form is
    ''' cleared; the contract field starts disabled.
    ''' </summary>
    Private Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Me, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Call ajustaPropriedadesPadrao(Me)
            LimpaFormNovo(Me)

            mskSqContrato.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Any error while closing is swallowed so unloading is not interrupted.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            '... Fecha o banco de dados da Empresa quando a tela de transferencia é fechada.
            If snpEmpresa IsNot Nothing Then
                snpEmpresa.Close()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Resets the screen in stages: a loaded contract is unlocked but keeps its key values, a
    ''' partly entered selection is wiped, and the date and buttons are always reset through
    ''' LimpaCampo.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        DoEvents6()

        mskDtAdmissao.Text = ""
        mskDtRescisao.Text = ""
        lblFilial.Caption = ""
        lblLocal.Caption = ""
        lblLota.Caption = ""
        mskDtRescisao.Visible = False

        ' Disabled registration means LeCadastro has loaded a contract: reset the helper and
        ' unlock the keys, focusing the name when no registration is present and the registration
        ' otherwise.
        If Not txtCdMatricula.Enabled Then

            SelecaoFuncionario.LimparObjetos(True)

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            locExiste = 0
            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If

        ElseIf txtCdMatricula.Text <> "" Or Val(txtCdMatricula.Text) > 0 Then
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            txtNmFuncionario.Enabled = True
            locExiste = 0
            supVoltaCampo(txtNmFuncionario)
        ElseIf Not txtNmFuncionario.Enabled Then
            txtNmFuncionario.Text = ""
            txtNmFuncionario.Enabled = True
            supVoltaCampo(txtNmFuncionario)
        Else
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            locExiste = 0
            supVoltaCampo(txtNmFuncionario)
        End If

        ' Runs in every branch, so both buttons end disabled and locExiste ends at 0 even where
        ' the branch did not touch it.
        LimpaCampo()
    End Sub
    ''' <summary>
    ''' Loads any existing row for the selected contract, locks the key fields and enables the
    ''' buttons allowed by permissions.
    ''' </summary>
    Private Sub LeCadastro()

        DoEvents6()

        '.. Carrega as informações PRIDEMEX
        glbSQL = "Select * from PRIDEMEXCadastro where CdMatricula = " & Val(glbCdMatricula) & " And SqContrato = " & glbSqContrato
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrirReadOnly, glbPlataforma, snpCadastro) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' True stored in a Short becomes -1, the exact value Grava tests for.
        If Not snpCadastro.EOF Then
            locExiste = True
        Else
            locExiste = False
        End If

        ' MostraDados reads from snpCadastro, so it must run before the recordset is closed.
        MostraDados()
        snpCadastro.Close()

        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False

        ' Save depends only on permission in both cases; delete is enabled only when a row exists,
        ' since LimpaCampo left it disabled otherwise.
        If locExiste Then
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        End If

        supVoltaCampo(mskDtIniPrevPropria)
    End Sub
    ''' <summary>
    ''' Returns the allocation of a site in the main organogram as masked code plus name, or an
    ''' empty string when the query fails or finds no row.
    ''' </summary>
    Private Function LeituraLotacao(PLocal) As String

        DoEvents6()
        LeituraLotacao = ""

        glbSQL = "Select * from Lotacao, Organograma "
        glbSQL = glbSQL & " where Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & (" and cdLocal = " & PLocal)
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrirReadOnly, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ' cdLotacao is formatted with the organogram's dsMascara, giving "<masked code> -
            ' <name>".
            LeituraLotacao = supEditaMascara(glbSnapShot("cdLotacao").Value, glbSnapShot("dsMascara").Value) & " - " & glbSnapShot("nmLotacao").Value
        End If
        glbSnapShot.Close()
    End Function
    Private Sub Ler_Pessoa(ByVal parTela As VB6Form)
        Try
            glbSQL = "SELECT * FROM Pessoa WHERE cdPessoa = " & glbCdPessoa

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrirReadOnly, glbPlataforma, GlbSnpPessoa) Then
                Exit Sub
            End If

            If GlbSnpPessoa.EOF Then
                glbCdPessoa = Nothing
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
                Exit Sub
            End If

            glbnmFuncionario = GlbSnpPessoa("nmFuncionario").Value
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the per-contract state: no row loaded, both buttons off and the date blank.
    ''' </summary>
    Private Sub LimpaCampo()
        locExiste = False
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskDtIniPrevPropria.Text = ""
    End Sub
    Private Sub MostraDados()
        DoEvents6()
        ' Only a loaded row fills the date; otherwise the field keeps the blank set by LimpaCampo.
        If locExiste = True Then
            mskDtIniPrevPropria.Text = Format6(snpCadastro("DtIniPrevPropria").Value, "dd/mm/yyyy", 0, 0)
        End If
    End Sub
    Private Function ProcuraFilial(ByVal PIndex, ByVal PMatricula, ByVal PContrato) As Short
        ProcuraFilial = 0
        glbSQL = glbSQL & " AND TpTransferencia = " & Chr(34) & supDuplicaAspas("F") & Chr(34)
        glbSQL = glbSQL & " ORDER BY DtTransferencia DESC"
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrirReadOnly, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            ProcuraFilial = glbSnapShot("cdFilialTransf").Value
        End If
    End Function
    ''' <summary>
    ''' Returns the site description for a code, or an empty string when the query fails or finds no
    ''' row.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal) As String
        ProcuraLocal = ""
        glbSQL = "SELECT dsLocal FROM Local where cdLocal =" & PLocal
        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CriaAbrirReadOnly, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            ProcuraLocal = glbSnapShot("dsLocal").Value
        End If
    End Function
    ''' <summary>
    ''' Clears the form once it is shown, so it opens with no employee loaded.
    ''' </summary>
    Private Sub frmPridemexManutencao_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call supLimpaForm(Me)
    End Sub
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' glbCdMatricula e SQContrato já estarão preenchidos

            If locExiste Then
                ' A nonzero locExiste means a contract is already loaded, so a repeated selection
                ' event does not reload the screen.
                Exit Sub
            End If

            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtAdmissao")
            mskDtAdmissao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)

            glbSQL = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "DtRescisao")
            ' An empty rescission value hides the field, so a date appears only for contracts that
            ' have one.
            If glbSQL <> "" Then
                mskDtRescisao.Visible = True
                mskDtRescisao.Text = Format6(glbSQL, "dd/mm/yyyy", 0, 0)
            Else
                mskDtRescisao.Visible = False
            End If

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdFilial")
            ' The branch code is zero-padded to three digits, e.g. 7 gives "007 - " followed by
            ' the branch name.
            lblFilial.Caption = Format6(locCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial", locCdAux, "cdFilial", "nmFilial", "")

            locCdAux = BuscaInformacaoFuncionario(glbCdMatricula, glbSqContrato, "CdLocal")
            lblLocal.Caption = Format6(locCdAux, "000", 0, 0) & " - " & ProcuraLocal(locCdAux)

            ' locCdAux still holds CdLocal here, so the allocation is looked up by the contract's
            ' site.
            lblLota.Caption = LeituraLotacao(locCdAux)

            ' LeCadastro runs last because it locks the key fields and sets locExiste, which the
            ' guard above relies on.
            LeCadastro()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Frame3D1 = New VB6ControlArray(Of SUControls.SUFrame)(New SUControls.SUFrame() {Frame3D1_000})
        Label3 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_000})
        Label1 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_003})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
