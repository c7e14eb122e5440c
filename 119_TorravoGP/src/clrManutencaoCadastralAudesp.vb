' Drives a form that keeps one record per employee contract in TCSPManutencaoCadastralAudesp: a
' remuneration situation (1, 2 or 3), an optional start and end month for that situation, whether
' pay above the ceiling is authorised, and the related process number. The employee selector fills
' the name, matrícula and contract fields and raises AposSelecaoCompleta. Its handler shows
' admission, termination, branch and lotação details and then calls LeCadastro, which loads any
' existing row, sets glfExiste and locks the key fields. Grava inserts or updates depending on
' glfExiste, Exclui deletes the row, and each runs inside a transaction with a log entry. Limpa
' unlocks the key fields and resets everything for the next employee.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN


Public Class clrManutencaoCadastralAudesp
    Inherits SUControlador


#Region "Estruturas e Constantes Privadas"

    ''' <summary>
    ''' Record-exists flag: -1 once LeCadastro finds a row, 0 otherwise. Grava tests it with Not,
    ''' and for a Short Not 0 is -1 (True, so insert) while Not -1 is 0 (False, so update), so only
    ''' these two values give the intended branch.
    ''' </summary>
    Private glfExiste As Short
    Private Const glfCaracteres As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
    ''' <summary>
    ''' Characters rejected in the process number by mskNrProcesso_Leave, which checks each typed
    ''' character in upper case against this list; the space at the end makes blanks invalid too.
    ''' </summary>
    Private Const glfCarateresInvalidos As String = "'!#$%¨&*()^`´:\|/,;?=+ "

#End Region

#Region "Variáveis Privadas"

    Dim glfCdMatricula As String = ""
    ''' <summary>
    ''' Scratch holder in the selection handler: it first holds the branch code for the branch
    ''' caption and is then overwritten with the local code for the lotação lookup.
    ''' </summary>
    Dim glfCdAux As String = ""
    ''' <summary>
    ''' Employee picker bound in Form_Load to the name, matrícula and contract fields; its
    ''' AposSelecaoCompleta event starts loading the rest of the screen.
    ''' </summary>
    Private WithEvents glfSelecaoFuncionario As clsSelecionarFuncionario

#End Region

#Region "Controles"

    ''' <summary>
    ''' Item 0 is "Sim" and item 1 is "Não", added in that order in Form_Load; every test in this
    ''' class treats ListIndex 0 as authorised.
    ''' </summary>
    Public WithEvents cbAutorizaAcimaTeto As SUControls.ISUComboBox

    Public WithEvents mskNrProcesso As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskPeriodoFinal As SUControls.ISUMask

    Public WithEvents mskPeriodoInicial As SUControls.ISUMask

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents mskSqContrato As SUControls.ISUMask

    ''' <summary>
    ''' The three options map to inSituacaoRemuneracao values 1, 2 and 3 in both MostraDados and
    ''' Grava.
    ''' </summary>
    Public WithEvents optRemuneracao_001 As SUControls.ISUOptionButton

    Public WithEvents optRemuneracao_002 As SUControls.ISUOptionButton

    Public WithEvents optRemuneracao_003 As SUControls.ISUOptionButton

    Public WithEvents lblFilial As SUControls.ISULabel

    Public WithEvents lblLota As SUControls.ISULabel

    Public WithEvents lblDtAdmissao As SUControls.ISULabel

    Public WithEvents lblDtRescisao As SUControls.ISULabel

    Public WithEvents lblRescisao As SUControls.ISULabel

#End Region

    ''' <summary>
    ''' Passes the form to the base controller; the controls above are assigned from outside before
    ''' Form_Load runs.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Funções Privadas"

    ''' <summary>
    ''' Handles the Limpa button. When the key fields are locked after a load, it only unlocks name
    ''' and matrícula and keeps their text, so the same employee can be picked again. Otherwise it
    ''' clears the key fields. In every case it ends in LimpaCampo, which disables both buttons and
    ''' blanks the data fields.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        lblDtAdmissao.Caption = ""
        lblDtRescisao.Caption = ""
        lblFilial.Caption = ""
        lblLota.Caption = ""
        cbAutorizaAcimaTeto.ListIndex = 1
        mskNrProcesso.Clear()
        mskNrProcesso.Enabled = False
        lblRescisao.Visible = False
        lblDtRescisao.Visible = False
        ' A disabled matrícula field means LeCadastro has already run for the current selection.
        If Not txtCdMatricula.Enabled Then
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            glfExiste = 0
            ' Focus goes to the name when no matrícula is present, and to the matrícula when one
            ' is still shown.
            If txtCdMatricula.Text = "" Then
                supVoltaCampo(txtNmFuncionario)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
        Else
            If (txtCdMatricula.Text <> "") Or (Val(txtCdMatricula.Text) > 0) Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                glfExiste = 0
                supVoltaCampo(txtNmFuncionario)
            Else
                ' Neither field has a matrícula: re-enable a locked name field, or else clear all
                ' three key fields.
                If Not txtNmFuncionario.Enabled Then
                    txtNmFuncionario.Clear()
                    txtNmFuncionario.Enabled = True
                    supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    glfExiste = 0
                    supVoltaCampo(txtNmFuncionario)
                End If
            End If
        End If
        LimpaCampo()
    End Sub

    ''' <summary>
    ''' Reads the row for the global matrícula and contract. Val turns the matrícula text into a
    ''' number for the SQL, so "00123" becomes 123. If the query cannot be created, it returns early
    ''' and leaves the key fields enabled. After a successful read, the key fields are locked so the
    ''' key cannot change between loading and saving.
    ''' </summary>
    Private Sub LeCadastro()
        Dim snpCadastro As DAORecordset = Nothing

        Try
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM TCSPManutencaoCadastralAudesp
                    WHERE CdMatricula = {0}
                        AND SqContrato = {1}", Val(glbCdMatricula), glbSqContrato) _
                                      , 0 _
                                      , glbDataBaseEmpresa _
                                      , glbDatabaseEmpresaODBC _
                                      , TipoRecordset.Snapshot _
                                      , glbPlataforma _
                                      , snpCadastro) Then Exit Sub

            If Not snpCadastro.EOF Then
                glfExiste = -1
                MostraDados(snpCadastro)
            Else
                glfExiste = 0
                optRemuneracao_001.Value = False
                optRemuneracao_002.Value = False
                optRemuneracao_003.Value = True
            End If
            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False

            ' Grava is offered for both new and existing rows, subject to permission. Exclui is
            ' only considered when a row exists, because there is nothing to delete otherwise.
            If glfExiste = -1 Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            End If
        Finally
            ' The recordset is closed in every path, including the early exit.
            If snpCadastro IsNot Nothing Then snpCadastro.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the lotação of a local within the main organogram as "masked code - name", using the
    ''' organogram's dsMascara to format cdLotacao. Returns an empty string when the query fails or
    ''' finds no row.
    ''' </summary>
    Private Function LeituraLotacao(ByVal PLocal As Object) As String
        Dim snpLotacao As DAORecordset = Nothing

        Try
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM Lotacao, Organograma
                    WHERE Lotacao.CdOrganograma = {0}
                        AND cdLocal = {1}
                        AND Organograma.cdOrganograma = Lotacao.cdOrganograma", glbcdOrganogramaPrincipal, PLocal) _
                                      , 0 _
                                      , glbDataBaseEmpresa _
                                      , glbDatabaseEmpresaODBC _
                                      , TipoRecordset.Snapshot _
                                      , glbPlataforma _
                                      , snpLotacao) Then
                LeituraLotacao = ""
                Exit Function
            End If

            If Not snpLotacao.EOF Then
                LeituraLotacao = supEditaMascara(snpLotacao("cdLotacao").Value, snpLotacao("dsMascara").Value) & " - " & snpLotacao("nmLotacao").Value
                Exit Function
            End If
            LeituraLotacao = ""
        Finally
            If snpLotacao IsNot Nothing Then snpLotacao.Close()
        End Try

    End Function

    ''' <summary>
    ''' Loads the person matching glbCdPessoa into the shared GlbSnpPessoa recordset, which stays
    ''' open on success so other code can read it. When no row is found, it resets the global code
    ''' and name and closes the recordset.
    ''' </summary>
    Private Sub Ler_Pessoa(ByVal parTela As SUControls.ISUForm)

        Try
            If Not supCreateRecordset(String.Format("SELECT *
                    FROM Pessoa
                    WHERE cdPessoa = {0}", glbCdPessoa) _
                                      , 0 _
                                      , glbDataBaseEmpresa _
                                      , glbDatabaseEmpresaODBC _
                                      , TipoRecordset.Snapshot _
                                      , glbPlataforma _
                                      , GlbSnpPessoa) Then Exit Sub

            If GlbSnpPessoa.EOF Then
                glbCdPessoa = 0
                glbnmFuncionario = ""
                GlbSnpPessoa.Close()
            Else
                glbnmFuncionario = GlbSnpPessoa.Item("nmFuncionario").Value
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the edit state: the record is marked as not existing, Grava and Exclui are disabled,
    ''' no remuneration option is selected, and both period fields are emptied.
    ''' </summary>
    Private Sub LimpaCampo()
        glfExiste = 0
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        optRemuneracao_001.Value = False
        optRemuneracao_002.Value = False
        optRemuneracao_003.Value = False
        mskPeriodoInicial.Clear()
        mskPeriodoFinal.Clear()
    End Sub

    ''' <summary>
    ''' Copies a loaded row into the controls, only when glfExiste is -1. A situation value other
    ''' than 1, 2 or 3 selects no option.
    ''' </summary>
    Private Sub MostraDados(ByRef snpCadastro As DAORecordset)

        If glfExiste = -1 Then

            If Not IsNull(snpCadastro("inSituacaoRemuneracao").Value) Then
                If snpCadastro("inSituacaoRemuneracao").Value = 1 Then
                    optRemuneracao_001.Value = True
                End If
                If snpCadastro("inSituacaoRemuneracao").Value = 2 Then
                    optRemuneracao_002.Value = True
                End If
                If snpCadastro("inSituacaoRemuneracao").Value = 3 Then
                    optRemuneracao_003.Value = True
                End If
            End If

            If IsNull(snpCadastro("dtInicioValidadeOutraRemuneracao").Value) Then
                mskPeriodoInicial.Clear()
            Else
                ' Periods are stored as full dates but shown only as month and year.
                mskPeriodoInicial.Text = Format6(snpCadastro("dtInicioValidadeOutraRemuneracao").Value, "MM/YYYY", 0, 0)
            End If

            If IsNull(snpCadastro("dtFinalValidadeOutraRemuneracao").Value) Then
                mskPeriodoFinal.Clear()
            Else
                mskPeriodoFinal.Text = Format6(snpCadastro("dtFinalValidadeOutraRemuneracao").Value, "MM/YYYY", 0, 0)
            End If

            ' A stored 1 means authorised ("Sim", index 0); any other value shows "Não". The
            ' process field is enabled only for "Sim".
            If snpCadastro("IN_AUTORIZA_ACIMA_TETO").Value = 1 Then
                cbAutorizaAcimaTeto.ListIndex = 0
            Else
                cbAutorizaAcimaTeto.ListIndex = 1
            End If
            mskNrProcesso.Enabled = cbAutorizaAcimaTeto.ListIndex = 0
            ' A null process number leaves whatever text the field already holds.
            If Not IsNull(snpCadastro("NR_PROCESSO_TETO").Value) Then
                mskNrProcesso.Text = snpCadastro("NR_PROCESSO_TETO").Value
            End If

        End If

    End Sub

    ''' <summary>
    ''' Extends whatever query the caller left in glbSQL with a transfer-type filter and
    ''' newest-first ordering, then returns CdFilialTransf from the most recent transfer, or 0 when
    ''' there is none or the query fails. The parameters are not used in the SQL, so glbSQL must
    ''' already select the employee.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PIndex As Object, ByVal PMatricula As Object, ByVal PContrato As Object) As Short
        Dim snpTransferencia As DAORecordset = Nothing

        Try
            glbSQL = glbSQL & " AND TpTransferencia = """ & supDuplicaAspas("F") & """"
            glbSQL = glbSQL & " ORDER BY DtTransferencia DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpTransferencia) Then
                ProcuraFilial = 0
                Exit Function
            End If

            If Not snpTransferencia.EOF Then
                ProcuraFilial = snpTransferencia("CdFilialTransf").Value
                Exit Function
            End If
            ProcuraFilial = 0
        Finally
            If snpTransferencia IsNot Nothing Then snpTransferencia.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns the description of a local, or an empty string when the query fails or the local is
    ''' not found.
    ''' </summary>
    Private Function ProcuraLocal(ByVal PLocal As Object) As String
        Dim snpLocal As DAORecordset = Nothing

        Try
            If Not supCreateRecordset(String.Format("SELECT dsLocal
                    FROM Local
                    WHERE cdLocal = {0}", PLocal) _
                                      , 0 _
                                      , glbDataBaseEmpresa _
                                      , glbDatabaseEmpresaODBC _
                                      , TipoRecordset.Snapshot _
                                      , glbPlataforma _
                                      , snpLocal) Then
                ProcuraLocal = ""
                Exit Function
            End If

            If Not snpLocal.EOF Then
                ProcuraLocal = snpLocal("dsLocal").Value
                Exit Function
            End If
            ProcuraLocal = ""
        Finally
            If snpLocal IsNot Nothing Then snpLocal.Close()
        End Try

    End Function

#End Region

    '************************************************************************************
    'Subrotinas Genéricas de Formulário
    '
    'Inicialização_de_Campos
    'Form_Load
    '************************************************************************************
#Region "Subrotinas Genéricas"


    '------------------------------------------------------------------------------------
    'Form_Load
    '------------------------------------------------------------------------------------
    Public Sub Form_Load()

        Try
            '
            ' Inicializa controles do Formulário
            '
            glfSelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario,
                                                                 txtCdMatricula,
                                                                 mskSqContrato, "", False)

            ' The labels are set to normal weight only when running in the desktop environment.
            ajustaPropriedadesPadrao(Form)
            If supAmbienteDesktop() Then
                CObj(lblFilial).FontBold = False
                CObj(lblLota).FontBold = False
                CObj(lblDtRescisao).FontBold = False
                CObj(lblDtAdmissao).FontBold = False
            End If

            LimpaFormNovo(Form)

            ' The combo items are added here, so a later ListIndex of 0 or 1 depends on this
            ' order.
            glbCdAtivo = 0
            cbAutorizaAcimaTeto.AddItem("Sim", 0)
            cbAutorizaAcimaTeto.AddItem("Não", 1)
            mskNrProcesso.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form once it is shown, after Form_Load has filled the combo.
    ''' </summary>
    Public Sub frmManutencaoCadastralAudesp_Shown _
        (ByVal sender As System.Object,
         ByVal e As System.EventArgs)
        supLimpaForm(Form)
    End Sub

    ''' <summary>
    ''' Runs after the selector has completed a choice. It reads the termination date, branch,
    ''' admission date and local for the global matrícula and contract, fills the labels, and
    ''' finally calls LeCadastro. LeCadastro must come last because it locks the key fields.
    ''' </summary>
    Public Sub glfSelecaoFuncionario_AposSelecaoCompleta _
        (ByVal sender As System.Object,
         ByVal e As System.EventArgs) _
        Handles glfSelecaoFuncionario.AposSelecaoCompleta

        Dim parDtRescisao As String

        Try

            glfCdMatricula = glbCdMatricula
            parDtRescisao = BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "DtRescisao")

            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "CdFilial")

            ' The termination label and date are shown only for employees with a DtRescisao.
            If CStr(parDtRescisao) <> "" Then
                lblRescisao.Visible = True
                lblDtRescisao.Visible = True
                lblDtRescisao.Caption = Format6(parDtRescisao, "dd/mm/yyyy", 0, 0)
            Else
                lblRescisao.Visible = False
                lblDtRescisao.Visible = False
            End If

            ' parDtRescisao is reused here to hold the admission date.
            parDtRescisao = BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "DtAdmissao")
            lblDtAdmissao.Caption = Format6(parDtRescisao, "dd/mm/yyyy", 0, 0)

            ' The branch code is padded to three digits, so branch 7 shows as "007 - " followed by
            ' nmFilial.
            lblFilial.Caption = Format6(glfCdAux, "000", 0, 0) & " - " & BuscaDescricao("Filial" _
                                                                                         , glfCdAux _
                                                                                         , "cdFilial",
                                                                                         "nmFilial",
                                                                                         "")

            glfCdAux = BuscaInformacaoFuncionario(glbCdMatricula, CStr(glbSqContrato), "CdLocal")
            lblLota.Caption = LeituraLotacao(glfCdAux)

            LeCadastro()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Keeps the process number consistent with the combo: for "Sim" the field is enabled and
    ''' focused, and for "Não" it is cleared, so Grava writes Null.
    ''' </summary>
    Public _
    Sub cbAutorizaAcimaTeto_Leave _
        ()

        Try
            mskNrProcesso.Enabled = cbAutorizaAcimaTeto.ListIndex = 0

            If cbAutorizaAcimaTeto.ListIndex = 0 Then
                supVoltaCampo(mskNrProcesso)
            Else
                mskNrProcesso.Clear()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Disables Grava while the form is being unloaded; Cancel is never set, so unloading goes
    ''' ahead.
    ''' </summary>
    Public _
    Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the process number on leaving the field. When authorisation is "Sim", an empty
    ''' field gets focus back. The character scan runs in every case and stops at the first
    ''' character found in glfCarateresInvalidos.
    ''' </summary>
    Public _
    Sub mskNrProcesso_Leave _
        ()

        Dim itr As Short

        Try
            If Not supValidaCampo(mskNrProcesso) Then Exit Sub

            If cbAutorizaAcimaTeto.ListIndex = 0 Then
                If Not supCampoPreenchido(mskNrProcesso) Then supVoltaCampo(mskNrProcesso)
            End If

            For itr = 1 To Len6(mskNrProcesso.Text)
                If InStr(glfCarateresInvalidos, UCase(Mid(mskNrProcesso.Text, itr, 1))) > 0 Then
                    supSMsgBox("O número do processo possui caractéres inválidos.", 48)
                    supVoltaCampo(mskNrProcesso)
                    Exit Sub
                End If
            Next itr
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both period checks compare "yyyymm" strings. They have equal length, so string order matches
    ''' date order: for example, "202312" &lt; "202401" because the year digits decide before the
    ''' month. Each check is skipped while the other period is empty.
    ''' </summary>
    Public _
    Sub mskPeriodoFinal_Leave _
        ()

        Try
            If mskPeriodoInicial.Text = "" Then Exit Sub

            ' A final month earlier than the start is rejected: the final field is cleared and
            ' focused again.
            If Format6(mskPeriodoFinal.FormattedText, "yyyymm", 0, 0) < Format6(mskPeriodoInicial.FormattedText, "yyyymm", 0, 0) Then
                supSMsgBox("Período final não pode ser menor que o período inicial.", 48)
                mskPeriodoFinal.Clear()
                supVoltaCampo(mskPeriodoFinal)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public _
    Sub mskPeriodoInicial_Leave _
        ()

        Try
            If mskPeriodoFinal.Text = "" Then Exit Sub

            ' The mirror check for the start month: a start later than the end is cleared and
            ' focused again.
            If Format6(mskPeriodoInicial.FormattedText, "yyyymm", 0, 0) > Format6(mskPeriodoFinal.FormattedText, "yyyymm", 0, 0) Then
                supSMsgBox("Período inicial não pode ser maior que o período final.", 48)
                mskPeriodoInicial.Clear()
                supVoltaCampo(mskPeriodoInicial)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the row for the global matrícula and contract after confirmation and an
    ''' authorisation check. The delete and its log entry are written inside one transaction. An
    ''' exception rolls back and is rethrown to the outer handler, and a failed statement rolls back
    ''' and returns without clearing the form. The form is also cleared when the user declines the
    ''' confirmation.
    ''' </summary>
    Public _
    Sub sbbButtonBar_Exclui _
        ()

        Try
            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    ' On an authorisation refusal, the mouse pointer is reset before returning.
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                Try
                    supBeginTrans()

                    If Not supCreateRecordset(String.Format("DELETE FROM TCSPManutencaoCadastralAudesp
                            WHERE CdMatricula = {0}
                                AND SqContrato = {1}", glbCdMatricula, glbSqContrato) _
                                              , 0 _
                                              , glbDataBaseEmpresa _
                                              , glbDatabaseEmpresaODBC _
                                              , TipoRecordset.Dynamic _
                                              , glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' The log text has the form " EXC TCSPManutencaoCadastralAudesp FUNCIONARIO -
                    ' Matricula:<m> ;Contrato:<c>".
                    Dim sLog As String = _
                        String.Format(" EXC TCSPManutencaoCadastralAudesp" _
                                      & " FUNCIONARIO" _
                                      & " - Matricula:{0}", glbCdMatricula)

                    sLog = sLog & String.Format(" ;Contrato:{0}", glbSqContrato)

                    supLogAtualizacao("Exclui", sLog)

                    supCommitTrans()
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try
            End If

            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the screen. The three key fields must be filled, then the authorisation is checked,
    ''' then an INSERT or UPDATE is built from glfExiste and run inside a transaction together with
    ''' its log entry. Any exception rolls back and is rethrown to the outer handler. On success the
    ''' form is cleared.
    ''' </summary>
    Public _
    Sub sbbButtonBar_Grava _
        ()

        Try
            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub
            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub

            ' Stays 0 when no option is selected; if several were set, the last checked option (3
            ' before 2 before 1) wins.
            Dim insituacao As Short

            If optRemuneracao_001.Value = True Then
                insituacao = 1
            End If

            If optRemuneracao_002.Value = True Then
                insituacao = 2
            End If

            If optRemuneracao_003.Value = True Then
                insituacao = 3
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            Try
                supBeginTrans()

                Dim SQL As String
                If Not glfExiste Then
                    ' Empty periods are written as the literal Null, and filled ones as a
                    ' double-quoted date, "mm/dd/yyyy", built from the masked month text.
                    ' Authorisation is stored as 1 for "Sim" and 2 for "Não". The process number
                    ' is quoted with its quotes doubled, and is written only for "Sim".
                    SQL = String.Format("INSERT INTO TCSPManutencaoCadastralAudesp (
                            CdMatricula,
                            SqContrato,
                            inSituacaoRemuneracao,
                            dtInicioValidadeOutraRemuneracao,
                            dtFinalValidadeOutraRemuneracao,
                            IN_AUTORIZA_ACIMA_TETO,
                            NR_PROCESSO_TETO)
                        VALUES (
                            {0},
                            {1},
                            {2},
                            {3},
                            {4},
                            {5},
                            {6})",
                                        glbCdMatricula,
                                        glbSqContrato,
                                        insituacao,
                                        If(mskPeriodoInicial.Text = "", "Null", String.Format("""{0}""", Format6(mskPeriodoInicial.FormattedText, "mm/dd/yyyy", 0, 0))),
                                        If(mskPeriodoFinal.Text = "", "Null", String.Format("""{0}""", Format6(mskPeriodoFinal.FormattedText, "mm/dd/yyyy", 0, 0))),
                                        If(cbAutorizaAcimaTeto.ListIndex = 0, 1, 2),
                                        If(cbAutorizaAcimaTeto.ListIndex = 0, String.Format("""{0}""", supDuplicaAspas(mskNrProcesso.Text)), "Null")
                                        )
                Else
                    ' The same value rules as the insert, applied to the existing row, which is
                    ' selected by matrícula and contract.
                    SQL = String.Format("UPDATE TCSPManutencaoCadastralAudesp
                            SET inSituacaoRemuneracao = {0},
                                dtInicioValidadeOutraRemuneracao = {1},
                                dtFinalValidadeOutraRemuneracao = {2},
                                IN_AUTORIZA_ACIMA_TETO = {3},
                                NR_PROCESSO_TETO = {4}
                            WHERE CdMatricula = {5}
                                AND SqContrato = {6}",
                                        insituacao,
                                        If(mskPeriodoInicial.Text = "", "Null", String.Format("""{0}""", Format6(mskPeriodoInicial.FormattedText, "mm/dd/yyyy", 0, 0))),
                                        If(mskPeriodoFinal.Text = "", "Null", String.Format("""{0}""", Format6(mskPeriodoFinal.FormattedText, "mm/dd/yyyy", 0, 0))),
                                        If(cbAutorizaAcimaTeto.ListIndex = 0, 1, 2),
                                        If(cbAutorizaAcimaTeto.ListIndex = 0, String.Format("""{0}""", supDuplicaAspas(mskNrProcesso.Text)), "Null"),
                                        glbCdMatricula,
                                        glbSqContrato)
                End If

                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                Dim sLog As String

                ' The log entry starts with "INC " for an insert and "ALT " for an update, again
                ' using Not on the -1/0 flag.
                If Not glfExiste Then
                    sLog = "INC "
                Else
                    sLog = "ALT "
                End If

                sLog = sLog & " TCSPManutencaoCadastralAudesp" _
                       & " FUNCIONARIO - Matricula:" & glbCdMatricula

                sLog = sLog & " ;Contrato:" & glbSqContrato
                supLogAtualizacao("Grava", sLog)

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try
            supLimpaForm(Form)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new selection and zeroes glbCdAtivo, as Form_Load does.
    ''' </summary>
    Public _
    Sub sbbButtonBar_Limpa _
        ()

        Try
            Inicializacao_de_Campos()
            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


End Class
