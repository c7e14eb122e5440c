' Drives a collective termination screen where several employees are dismissed on the same date
' with shared settings. Form_Load loads the InstalacaoRescisao, Instalacao13Salario and
' Instalacao14Salario snapshots and fills in default dates. cmdSeleciona_Click then picks
' employees and loads them into the grid, and locks the header fields. sbbButtonBar_Grava
' validates the header, calls GravaRescisao and then LeituraFuncionario for each grid row. The
' grid rows live in the shared LocMovimento array, which excluilinha keeps in step with
' trgRescisao.Rows. Form_Unload closes the snapshots and clears glcRegistroResc, which Form_Load
' set.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Partial Public Class clrRescisaoColetiva
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs every header check in order and stops at the first failure. Only when all of them pass
    ''' does it call GravaRescisao and then reread each listed employee.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo GeraErro
        If CboTipoCOntrato.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(CboTipoCOntrato)
            Exit Sub
        End If
        If Not funVerificaCalculoFechado() Then Exit Sub

        'TRATAMENTO NOVO TIPO DESLIGAMENTO
        If mskCdDesligamento.Text = "" Then mskCdDesligamento.Text = "0"

        ' An empty code has already been turned into "0". An empty description from
        ' LeituraTipoDesligamento means the code is not registered, so the save stops.
        lblDsMotivo.Caption = LeituraTipoDesligamento(mskCdDesligamento.Text)

        If lblDsMotivo.Caption = "" Then
            supSMsgBox("Tipo desligamento inválido.", vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        If cmbTipoAvisoPrevio.ListIndex = -1 Then
            supSMsgBox("Informe a situação do aviso prévio.", vbExclamation)
            supVoltaCampo(cmbTipoAvisoPrevio)
            Exit Sub
        End If

        ' The payment date must be a valid date, no earlier than the dismissal date and not a
        ' Sunday, because Weekday6 is counted from vbSunday.
        If IsDate6(mskDtPagto.FormattedText) Then
            If CDate6(mskDtPagto.FormattedText) < CDate6(mskDtDesligamento.FormattedText) Then
                supSMsgBox("A Data de Pagamento não pode ser menor do que a Data de Desligamento.", vbExclamation)
                supVoltaCampo(mskDtPagto)
                Exit Sub
            ElseIf Weekday6(CDate(mskDtPagto.FormattedText), vbSunday) = vbSunday Then
                supSMsgBox("A Data de Pagamento não pode ser um domingo.", vbExclamation)
                Exit Sub
            End If
        Else
            supSMsgBox("Informe a Data de pagamento.", vbExclamation)
            supVoltaCampo(mskDtPagto)
            Exit Sub
        End If
        If Not IsDate6(mskdtEmissaoTermo.FormattedText) Then
            supSMsgBox("Informe a Data de Emissão Termo.", vbExclamation)
            supVoltaCampo(mskdtEmissaoTermo)
            Exit Sub
        End If
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The InstalacaoFerias container is built just before GravaRescisao and the employee loop
        ' run, and it is released again at the end of a normal save.
        GLFContainerInstalacaoFerias = New SULibrary.clsContainer()
        GLFContainerInstalacaoFerias.LoadFromSQL("Select cdTipoFerias, inPagtoFeriasDobro from InstalacaoFerias", glbDatabaseEmpresaODBC, 0, False)

        GravaRescisao()
        ' Rows are read from index 1. The first row with an empty registration number ends the
        ' loop, so any rows after it are never processed.
        For locContador = 1 To UBound6(LocMovimento, 1)
            If LocMovimento(locContador).cdMatricula = "" Then Exit For
            ' Rows marked with PintarLinha, blank registration numbers and "0" are skipped.
            If LocMovimento(locContador).PintarLinha = False And Trim(LocMovimento(locContador).cdMatricula) <> "" And LocMovimento(locContador).cdMatricula <> "0" Then
                If InStr(LocMovimento(locContador).cdMatricula, "-") <> 0 Then
                    ' Drops the next-to-last character, which is the hyphen when there is one
                    ' check digit. For example, "12345-6" becomes "12345" plus "6", giving
                    ' "123456".
                    LoccdMatricula = Mid(LocMovimento(locContador).cdMatricula, 1, Len6(LocMovimento(locContador).cdMatricula) - 2) & Mid(LocMovimento(locContador).cdMatricula, Len6(LocMovimento(locContador).cdMatricula), 1)
                Else
                    LoccdMatricula = LocMovimento(locContador).cdMatricula
                End If
                LeituraFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato)

            End If
        Next

        GLFContainerInstalacaoFerias = Nothing
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
GeraErro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Resets the form and puts focus on the disabled-aware target: the button bar when the code
    ''' field is locked, otherwise the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo GerErro
        Limpa_form()
        If Not mskCdDesligamento.Enabled = True Then
            supVoltaCampo(sbbButtonBar)
        Else
            supVoltaCampo(mskCdDesligamento)
        End If
        chkInRecolheGRFP.Value = 0
        chkInPagtoJuntoFolha.Value = 0

        'TRATAMENTO NOVO TIPO DESLIGAMENTO
        If mskCdDesligamento.Text <> "" Then
            lblDsMotivo.Caption = LeituraTipoDesligamento(mskCdDesligamento.Text)
        Else
            lblDsMotivo.Caption = ""
        End If
        Exit Sub
GerErro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Builds the employee list for the chosen dismissal date. It can reuse rescissions already in
    ''' HistoricoRescisao or open the selection form, then checks the payment date and loads the
    ''' rows.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo TrataErro
        ' The selection form is set to exclude dismissed employees and to hide its extra screens
        ' and the from/to date range.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        glbSQL = "Select * from HistoricoRescisao"
        ' The date is written as mm/dd/yyyy between # signs, which is the date literal form
        ' Jet/Access SQL expects.
        glbSQL &= " where dtRescisao =#" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            Exit Sub
        End If
        glbParametro = CStr(glbSnapShot.RecordCount)
        glbSnapShot.Close()

        LocSomenteRescisaoCadastrada = 0

        ' glbParametro holds the number of rescissions already saved for that date.
        If CDbl(glbParametro) > 0 Then
            If supFMsgBox("Seleciona somente as Rescisões já cadastradas para a data informada?", vbQuestion + vbYesNo, 0) = vbYes Then
                LocSomenteRescisaoCadastrada = True
                ' Marking the form as saved lets the code continue below without showing the
                ' selection form.
                dadosSelecaoFuncionario.inSalvouFormulario = True
            Else
                GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            End If
        Else
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
        End If
        If dadosSelecaoFuncionario.inSalvouFormulario = False Then Exit Sub
        ' The flag is reset so that the next selection starts out as not saved.
        dadosSelecaoFuncionario.inSalvouFormulario = False
        mskDtDesligamento.Text = dadosSelecaoFuncionario.dtDe
        If IsDate6(mskDtPagto.FormattedText) Then
            If CDate6(mskDtPagto.FormattedText) < CDate6(mskDtDesligamento.FormattedText) Then
                supSMsgBox("A Data de Pagamento não pode ser menor do que a Data de Desligamento.", vbExclamation)
                supVoltaCampo(mskDtPagto)
                Exit Sub
            ElseIf Weekday6(CDate(mskDtPagto.FormattedText), vbSunday) = vbSunday Then
                supSMsgBox("A Data de Pagamento não pode ser um domingo.", vbExclamation)
                supVoltaCampo(mskDtPagto)
                Exit Sub
            End If
        Else
            ' With no payment date entered, it defaults to seven days after dismissal. For
            ' example, a dismissal on 10/03 gives a payment date of 17/03.
            mskDtPagto.Text = DateAdd6("d", 7, mskDtDesligamento.FormattedText)
        End If

        ' The payment date also may not be earlier than the payroll reference date glbDtRef.
        If CDate6(mskDtPagto.FormattedText) < CDate6(glbDtRef) Then
            supSMsgBox("A Data de Pagamento não pode ser menor do que a Data da Folha.", vbExclamation)
            supVoltaCampo(mskDtPagto)
            Exit Sub
        End If

        If Not funVerificaCalculoFechado() Then Exit Sub


        If GlbFechaSeleciona Then Exit Sub
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Saving and deleting stay disabled while CarregaSelecionados fills the grid.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        CarregaSelecionados()

        If GlbFechaSeleciona Then Exit Sub

        If mskCdDesligamento.Enabled Then supVoltaCampo(mskCdDesligamento)

        ' Once rows are loaded, the dismissal code, notice type, dates and selection button are
        ' locked, so the rows always match these header values.
        mskCdDesligamento.Enabled = False
        lblDsMotivo.Enabled = False
        cmbTipoAvisoPrevio.Enabled = False
        lblTipoAvisoPrevio.Enabled = False
        chkInPagaDiaDesligamento.Enabled = False
        mskDtPagto.Enabled = False
        mskDtDesligamento.Enabled = False
        chkInPagtoJuntoFolha.Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub
    ''' <summary>
    ''' Checks the dismissal code and fills the notice-period options from it.
    ''' </summary>
    Private Sub ConsisteCodigo()
        glbSQL = ""
        'TRATAMENTO NOVO TIPO DESLIGAMENTO
        lblDsMotivo.Caption = LeituraTipoDesligamento(mskCdDesligamento.Text)

        If lblDsMotivo.Caption = "" Then
            supSMsgBox("Tipo de Desligamento não cadastrado.", vbExclamation)
            loccddesligamento = "0"
            ' On an unknown code, "erro" is left in glbSQL as the outcome and the code is reset to
            ' "0".
            glbSQL = "erro"
            supVoltaCampo(mskCdDesligamento)
            Exit Sub
        End If
        ' Val turns a non-numeric code into 0.
        glbSQL = "Select * from TipoDesligamento where CdDesligamento = " & Val(mskCdDesligamento.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTipoDesligamento) Then Exit Sub
        If snpTipoDesligamento.EOF Then Exit Sub
        ' The four notice types are stored with ItemData equal to their list position, 0 through
        ' 3.
        cmbTipoAvisoPrevio.Clear()
        cmbTipoAvisoPrevio.AddItem("Descontado", -1)
        cmbTipoAvisoPrevio.ItemData(0) = 0
        cmbTipoAvisoPrevio.AddItem("Indenizado", -1)
        cmbTipoAvisoPrevio.ItemData(1) = 1
        cmbTipoAvisoPrevio.AddItem("Trabalhado", -1)
        cmbTipoAvisoPrevio.ItemData(2) = 2
        cmbTipoAvisoPrevio.AddItem("Ausente/Dispensado", -1)
        cmbTipoAvisoPrevio.ItemData(3) = 3
        ' When the dismissal type has inAvisoPrevio "S", the default is Indenizado (index 1);
        ' otherwise it is Ausente/Dispensado (index 3).
        If snpTipoDesligamento("inAvisoPrevio").Value = "S" Then
            cmbTipoAvisoPrevio.ListIndex = 1
        Else
            cmbTipoAvisoPrevio.ListIndex = 3
        End If
        ' The pay-with-payroll box follows the InstalacaoRescisao setting, so Form_Load must have
        ' opened SnpInstalacaoRescisao first.
        If SnpInstalacaoRescisao("inPagtoJuntoFolha").Value = "S" Then
            chkInPagtoJuntoFolha.Value = 1
        Else
            chkInPagtoJuntoFolha.Value = 0
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected grid row from LocMovimento. Grid row n maps to array index n.
    ''' </summary>
    Private Sub excluilinha()
        Dim s As Short

        'if para mostrar se a linha que esta selecionado é maior do que zero
        If trgRescisao.RowIndex > 0 Then
            'joga cada linha do vetor locMovimento nela msm após a linha qe foi selecionada
            'apaga a linha que foi selecionada
            'e os dados da linha de baixo subi para a posiçao sobre sua
            'por exemplo voce selecionou a linha 3 e apaga,os dados da linha 4 sobe para a 3 posiçao e linha 4 fica vazio
            For s = trgRescisao.RowIndex + 1 To trgRescisao.Rows
                ' Copies field by field from index s to s-1. This needs LocMovimento to have at
                ' least trgRescisao.Rows entries.
                LocMovimento(s - 1).cdMatricula = LocMovimento(s).cdMatricula
                LocMovimento(s - 1).NmPessoa = LocMovimento(s).NmPessoa
                LocMovimento(s - 1).Sqcontrato = LocMovimento(s).Sqcontrato
                LocMovimento(s - 1).PeriodoServico = LocMovimento(s).PeriodoServico
                LocMovimento(s - 1).NrPeriodoVencidas = LocMovimento(s).NrPeriodoVencidas
                LocMovimento(s - 1).SaldoFeriasVencidas = LocMovimento(s).SaldoFeriasVencidas
                LocMovimento(s - 1).NrPeriodoProporcionais = LocMovimento(s).NrPeriodoProporcionais
                LocMovimento(s - 1).SaldoFeriasProporcionais = LocMovimento(s).SaldoFeriasProporcionais
                LocMovimento(s - 1).Tp13Salario.Value = LocMovimento(s).Tp13Salario.Value
                LocMovimento(s - 1).SaldoDecimo = LocMovimento(s).SaldoDecimo
            Next
            'deleta linha
            RedimPreserve6(LocMovimento, 0, UBound6(LocMovimento, 1) - 1)
            'Se tiver apenas uma linha , ao voltar uma linha ela aparecera zerada
            If UBound6(LocMovimento, 1) = 0 Then
                ' When the array shrinks to upper bound 0, a fresh blank row is added instead, and
                ' the grid resize below is skipped.
                IncluiNovaLinha()
                Exit Sub
            End If
            'atualiza o DBGrid
            trgRescisao.Rows = UBound6(LocMovimento, 1)
            trgRescisao.Refresh(0) 'refresh atulaizar
        End If

    End Sub
    ''' <summary>Closes the screen (Form_Load defers it until Load has returned).</summary>
    Private Sub FechaFormulario()
        Me.Form.Close()
    End Sub

    ''' <summary>
    ''' Refuses to open while frmCalculoRescisao is open. Otherwise it loads the installation
    ''' snapshots, sets up the grid columns and the contract type list, and fills in default dates.
    ''' </summary>
    Public Sub Form_Load() 'subrotina e principal quando abre a tela
        On Error GoTo TrataErro
        If FormularioAberto(Of frmCalculoRescisao)() IsNot Nothing Then
            supSMsgBox("É necessário fechar a funcionalidade Cálculo da Rescisão.", MsgBoxStyle.Exclamation)
            If supAmbienteDesktop() Then
                Me.Form.BeginInvoke(New MethodInvoker(AddressOf FechaFormulario))
            End If
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ajustaPropriedadesPadrao(Me.Form)

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        SetarContainerCAGEDAposentadoria()


        glbSQL = "InstalacaoRescisao"
        ' A failed or empty InstalacaoRescisao read sends Ctrl+F4, which closes the child window.
        ' The 13th and 14th salary reads close it only on failure.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SnpInstalacaoRescisao) Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If
        If SnpInstalacaoRescisao.EOF Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        glbSQL = "Instalacao13Salario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, SnpInstalacao13Salario) Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        glbSQL = "Instalacao14Salario"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpInstalacao14s) Then
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        ' Column 8 is always hidden. Column 9 is hidden when the in14Sal setting in
        ' InstalacaoGeral is "0".
        trgRescisao.ColumnVisible(8) = False
        If BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") = "0" Then
            trgRescisao.ColumnVisible(9) = False
        End If

        Dim c As Short
        For c = 1 To trgRescisao.Columns
            trgRescisao.Column(c).FetchAttributes = True
        Next

        CboTipoCOntrato.Clear()
        CboTipoCOntrato.AddItem("1 - Prazo Indeterminado", 0)
        CboTipoCOntrato.AddItem("2 - Prazo Determinado COM Direito Recíproco de Rescisão Antecipada", 1)
        CboTipoCOntrato.AddItem("3 - Prazo Determinado SEM Direito Recíproco de Rescisão Antecipada", 2)
        Limpa_form()

        ' The default date combines today's day with the month and year of glbDtRef. For example,
        ' day 15 with reference 03/yyyy gives "15/03/yyyy".
        dadosSelecaoFuncionario.dtDe = Format6(Microsoft.VisualBasic.Day(Now), "dd", 0, 0) & "/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
        dadosSelecaoFuncionario.dtAte = Format6(Microsoft.VisualBasic.Day(Now), "dd", 0, 0) & "/" & Format6(glbDtRef, "mm/yyyy", 0, 0)
        mskDtDesligamento.Text = dadosSelecaoFuncionario.dtDe
        ' locPrimeiraData keeps the initial dismissal date, and the term emission date starts
        ' equal to it.
        locPrimeiraData = mskDtDesligamento.Text
        mskdtEmissaoTermo.Text = mskDtDesligamento.Text
        Calendario_A0_GeraEscala(glbDtRef, 0, 0, CStr(0), False, True)
        ' glcRegistroResc stays True while the screen is open and is set back to False in
        ' Form_Unload.
        glcRegistroResc = True
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)


    End Sub
    ''' <summary>
    ''' Closes every snapshot the screen may have opened and clears glcRegistroResc.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' When InstalacaoRescisao is missing, it warns, closes only that snapshot and returns
        ' before the general cleanup.
        If Not (SnpInstalacaoRescisao Is Nothing) Then
            If SnpInstalacaoRescisao.RecordCount = 0 Then
                supSMsgBox("Falta Instalação da Rescisão.", vbExclamation)
                SnpInstalacaoRescisao.Close()
                SendKeys("^{F4}", False)
                Exit Sub
            End If
        End If

        ' Resume Next lets the remaining Close calls run even when a snapshot was never opened or
        ' is already closed.
        On Error Resume Next
        snpRescisao.Close()
        sncFuncionario.Close()
        SnpInstalacaoRescisao.Close()
        SnpInstalacao13Salario.Close()
        snpInstalacao14s.Close()
        snpTipoDesligamento.Close()
        snpPeriodoAquisicao.Close()
        snpPeriodoConcessao.Close()
        snpPeriodo13S.Close()
        snpPeriodo13SParcelas.Close()
        SnpCargo.Close()
        glcRegistroResc = False
    End Sub
End Class
