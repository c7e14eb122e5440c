' Drives the event handlers of a bank credit file generation screen: toolbar dispatch, lookup and
' calendar buttons that fill masked fields, a layout report, and a reset of every field. Lookups
' share global state. Each one sets glb* parameters (title, table, columns, SQL, connection),
' calls ConsultaTabela or supConsultaTabela, then reads the chosen value from glbItemSelect.
' Calendar buttons seed glbdtCalendario, show frmCalendario modally only on desktop, and format
' the result as dd/mm/yyyy. Cancellation is signalled through locCancela, which cmdCancela_Click
' sets to -1 and sbbButtonBar_Limpa resets to 0.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Validates the option first; if supValidaCampo rejects it, the caption is left as it was.
    ''' Otherwise the caption asks only for the agreement code when SICOV is selected, and for code,
    ''' commitment type and number when it is not.
    ''' </summary>
    Public Sub optSICOV_Leave()

        On Error GoTo Tratar

        If Not supValidaCampo(optSICOV) Then Exit Sub

        If optSICOV.Value Then
            txtnrConvenio.Caption = "Código Convênio:"
        Else
            txtnrConvenio.Caption = "Código Convênio/Tipo Compromisso/Nr. Compromisso:"
        End If

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Maps toolbar event names to their handlers, and unknown names do nothing. Errors here are
    ''' shown in a translated message box with style 16 (critical) instead of going through
    ''' supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        On Error GoTo Tratar

        Select Case parEvento
            Case "Cancela"
                cmdCancela_Click()
            Case "Layout"
                CmdLayout_Click()
            Case "Gera"
                GeraGeral()
            Case "Seleciona"
                cmdSeleciona_Click()
        End Select

        Exit Sub
Tratar:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub
    Public Sub cmdCancela_Click()
        On Error GoTo Tratar

        ' Marks cancellation; sbbButtonBar_Limpa puts it back to 0.
        locCancela = -1

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskcdAgencia_ButtonClick()
        On Error GoTo Tratar

        VB6Methods.DoEvents6()

        ' Passes the current bank code through glbParametro before the agency lookup runs.
        glbParametro = mskcdBanco.Text
        ConsultaTabela("Agência", "")
        If glbItemSelect <> "" Then
            mskcdAgencia.Text = glbItemSelect
            ' Clears the shared selection so a later lookup cannot pick up this value, then TAB
            ' moves focus on.
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
        supVoltaCampo(mskcdAgencia)
        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskcdBanco_ButtonClick()

        On Error GoTo Tratar

        VB6Methods.DoEvents6()

        ConsultaTabela("Banco", "")
        If glbItemSelect <> "" Then
            mskcdBanco.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
        supVoltaCampo(mskcdBanco)

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDtCredito_ButtonClick()
        On Error GoTo Tratar

        ' Starts the calendar on the field's date if it parses, otherwise on the current date and
        ' time.
        glbdtCalendario = If(VB6Methods.IsDate6(mskDtCredito.Text), mskDtCredito.Text, CObj(Now))
        If supAmbienteDesktop() Then
            glbTopCalendario = MyBase.Form.Top + MyBase.Form.Top + mskDtCredito.Top
            glbLeftCalendario = MyBase.Form.Left + MyBase.Form.Left + mskDtCredito.Left

            GPForms.frmCalendario.Show(1, Nothing)
        End If

        ' Writes back only if the calendar left a non-empty value.
        If glbdtCalendario <> "" Then
            mskDtCredito.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
        End If

        supVoltaCampo(mskDtCredito)
        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskCdNivel_ButtonClick()

        On Error GoTo Tratar

        ' Lists only the levels of the organograma held in dadosSelecaoFuncionario; the column
        ' spec pairs code and description in brackets.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbTituloConsulta = "Nível do Código da UG"
        glbNomeTabela = "Nivel"
        glbCampo = "[cdNivel][dsNivel]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdNivel"
        glbSQL = "Select * from Nivel where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        Call supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskCdNivel.Text = glbItemSelect

            ' Fetches the description with the same organograma and the chosen code, so the two
            ' stay consistent.
            mskCdNivel.Description = ProcuraNivel(dadosSelecaoFuncionario.cdOrganograma, mskCdNivel.Text)

            mskCdNivel.Enabled = True
            supVoltaCampo(mskCdNivel)
        Else
            ' With no selection the cursor is restored here, because the method exits before the
            ' common restore at the end.
            supVoltaCampo(mskCdNivel)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If mskCdNivel.Text = "" Then
            supVoltaCampo(mskCdNivel)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub cmdDataLiquido_Click()
        On Error GoTo Tratar

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Data de Pagamento"
        glbNomeTabela = "Liquido"
        glbCampo = "dtPagamento"
        glbNomeColunas = "Data Pagamento"
        glbTamanhoColunas = "15"
        glbRetorno = "dtPagamento"
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        ' Builds the competence date as the first of the month: a movement value "mm/yyyy" becomes
        ' "01/mm/yyyy" and is reformatted month-first inside # delimiters for the date literal.
        glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        ' Calculation types 8, 9 and 10 also filter by the habilitation sequence from
        ' cboSqCalculo; Val turns non-numeric text into 0.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        ' Ascending order lists the earliest payment date first for the "from" field; the "to"
        ' lookup below sorts Desc so the latest comes first.
        glbSQL = glbSQL & " order by dtPagamento"
        Call supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskDataPagamentoDe.Text = glbItemSelect
        End If

        supVoltaCampo(mskDataPagamentoDe)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub cmdDataLiquidoAte_Click()
        On Error GoTo Tratar

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Data de Pagamento"
        glbNomeTabela = "Liquido"
        glbCampo = "dtPagamento"
        glbTamanhoColunas = "15"
        glbNomeColunas = "[Data Pagamento]"
        glbRetorno = "dtPagamento"
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        glbSQL = glbSQL & " order by dtPagamento Desc"
        Call supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskDataPagamentoAte.Text = glbItemSelect
        End If

        supVoltaCampo(mskDataPagamentoAte)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDataPagamentoDe_ButtonClick()

        On Error GoTo Tratar

        ' Falls back to the reference date glbDtRef when the field holds no valid date. The
        ' calendar is placed at the lower-right corner of the field (Top+Height, Left+Width).
        glbdtCalendario = If(VB6Methods.IsDate6(mskDataPagamentoDe.Text), mskDataPagamentoDe.Text, CObj(VB6Methods.CDate6(glbDtRef)))
        If supAmbienteDesktop() Then
            glbTopCalendario = MyBase.Form.Top + mskDataPagamentoDe.Top + mskDataPagamentoDe.Height
            glbLeftCalendario = MyBase.Form.Left + mskDataPagamentoDe.Left + mskDataPagamentoDe.Width

            GPForms.frmCalendario.Show(1, Nothing)
        End If
        VB6Methods.DoEvents6()
        ' Unlike mskDtCredito, writes the calendar value back without checking for empty.
        mskDataPagamentoDe.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
        supVoltaCampo(mskDataPagamentoDe)
        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub mskDataPagamentoAte_ButtonClick()

        On Error GoTo Tratar

        glbdtCalendario = If(VB6Methods.IsDate6(mskDataPagamentoAte.Text), mskDataPagamentoAte.Text, CObj(VB6Methods.CDate6(glbDtRef)))
        If supAmbienteDesktop() Then
            glbTopCalendario = MyBase.Form.Top + mskDataPagamentoAte.Top + mskDataPagamentoAte.Height
            glbLeftCalendario = MyBase.Form.Left + mskDataPagamentoAte.Left + mskDataPagamentoAte.Width

            GPForms.frmCalendario.Show(1, Nothing)
        End If

        ' Same write-back as the "from" field, but without the DoEvents6 call before it.
        mskDataPagamentoAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
        supVoltaCampo(mskDataPagamentoAte)
        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
    Private Sub CmdLayout_Click()

        ' Opens report 179 with a header string of <@...@> segments: company name, an empty
        ' segment, the reference month as mm/yyyy, and a blank. A False result aborts before
        ' anything is printed.
        If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & " " & "@>", Nothing) = False Then
            Exit Sub
        End If

        Cabecalho()
        ' Returns without finalizing if the report was cancelled after the header.
        If glbRelatorioCancelado Then Exit Sub

        ' Picks the layout by list position: 0, 1, 2 and 6 each call their own routine. Any other
        ' index, including -1, yields a report with only the header.
        If cboInBanco.ListIndex = 0 Then 'Banco Banestes
            LayoutBabestado()
        ElseIf cboInBanco.ListIndex = 2 Then 'Banco CEF
            LayoutCEF()
        ElseIf cboInBanco.ListIndex = 6 Then 'banco do Brasil BANCOOB
            LayoutBANCOOB()
        ElseIf cboInBanco.ListIndex = 1 Then 'Banco BASA
            LayoutBBOBN600()
        End If
        Call supFinalizaRelatorio(Nothing)

        ' The method has no error label, so any error raised before this point goes to the caller;
        ' sbbButtonBar_OutrosEventos then shows it in its message box. From here on, errors are
        ' ignored.
        On Error Resume Next
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(MyBase.Form)
    End Sub
    ''' <summary>
    ''' Restores every control and counter to its starting state and re-enables the toolbar and
    ''' tabs.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Tratar

        sbbButtonBar.Enabled = True
        picTabs.Enabled = True
        TrocaTab(picTabs, 0)

        mskDtCredito.Clear()
        mskcdBanco.Clear()
        mskcdAgencia.Clear()
        txtNmArquivo_001.Clear()
        txtNmArquivo_002.Clear()
        txtNmArquivo_003.Clear()
        locNmArquivo = ""
        lbldsBanco.Caption = ""
        cboInBanco.ListIndex = -1
        cboEmissao.ListIndex = -1
        cboEmissaoBloq.ListIndex = -1
        chkIgnoraBloqueado.Value = 1
        mskDataPagamentoDe.Clear()
        mskDataPagamentoAte.Clear()

        chkAtualiza.Value = 0
        chkAtualiza.Enabled = False
        chkAtualizaBloq.Value = 1
        chkAtualizaBloq.Enabled = False

        txtNrRemessa.Clear()
        txtNrAgenciadebito.Clear()
        txtNrBancoDestino.Clear()
        txtNrContaDebito.Clear()
        txtNrSetor.Clear()

        optLiquido.Value = True
        optNormal.Value = True
        txtVlFaixaDe.Clear()
        txtVlFaixaAte.Clear()
        chkContaCorrente.Value = 0
        chkContaPoupanca.Value = 0
        chkCartao.Value = 0
        chkOrdem.Value = 0
        chkcheque.Value = 0
        txtNmChaveAtual.Clear()
        txtNmChaveFutura.Clear()
        locQtde1 = 0
        locQtde2 = 0
        locTotalModalidade1 = 0
        locTotalModalidade2 = 0
        locTotalModalidade3 = 0
        locTotalModalidade4 = 0
        locTotalModalidade5 = 0
        locTotalModalidade6 = 0
        locTotalModalidade7 = 0
        cboTpBeneficiario.ListIndex = -1
        cbocdOperacao.ListIndex = -1
        cboTpFavorecido.ListIndex = -1
        locQtdeRegistro = 0
        If cboInBanco.ListIndex <> -1 Then LeInstalacaoCredito()

        TrocaTab(picTabs, 0)
        mskDtCredito.Enabled = True

        ' Clears the cancel flag set by cmdCancela_Click and hides the progress panels.
        locCancela = 0
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
        cmdCancela.Visible = False

        ' Credit date defaults to today.
        mskDtCredito.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

        mskcdEmpresa.Clear()
        msknrContaCorrBanestes.Clear()
        mskCNPJBanestes.Clear()
        chkEmitirPorFilial.Value = 0

        OptCI.Value = False
        optCTPS.Value = False
        OpAbCad.Value = False
        OpPagEmp.Value = False

        ' Defaults the level to the first row of Nivel, with no organograma filter, only while the
        ' field is empty; with no rows the field stays blank.
        glbSQL = "Select * from Nivel"
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork)
        If snpWork.EOF = False Then
            If mskCdNivel.Text = "" Then
                mskCdNivel.Text = snpWork("cdNivel").Value
                mskCdNivel.Description = snpWork("dsNivel").Value
            End If
        End If

        cboAmbienteCliente.ListIndex = 1
        cboAmbienteCaixa.ListIndex = 1
        cbocdMovimento.ListIndex = 0
        txtcdOperacaoCCFilial.Clear()

        txtnrConvenio.Clear()
        txtnrArquivo.Clear()
        optSIACC.Value = True
        optSICOV.Value = False
        mskcdEmpresaBancoob.Clear()
        mskdsIdentBancoob.Clear()
        mskcdMovBancoob.Clear()
        ' Bank, agency and branch codes start at "0" rather than empty.
        mskcdBanco.Text = "0"
        mskcdAgencia.Text = "0"
        txtMotivoPagamento.Clear()
        MskCdFilial.Text = "0"

        ''Define uma formatação padrão para CNPJ do Banestes
        mskCNPJBanestes.ThousandDelimiter = False
        mskCNPJBanestes.Mask = "00.000.000/0000-00"

        ' The blocked-credit frame starts disabled, and its dependent controls follow its Enabled
        ' state.
        fraCreditoBloqueado.Enabled = False
        lblSelecao.Enabled = fraCreditoBloqueado.Enabled
        chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
        chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled

        ' The top 1 query only checks whether any blocked-credit history exists; if it does, the
        ' frame and its controls are enabled. If the query fails the method exits here, before
        ' focus returns to mskDtCredito.
        glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            fraCreditoBloqueado.Enabled = True
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
        End If
        glbSnapShot.Close()

        supVoltaCampo(mskDtCredito)

        Exit Sub
Tratar:
        supTrataErro(Err, Nothing)
    End Sub
End Class
