' Keeps a running tally of amounts received against the accumulated total, shows whether a balance
' is still due or change is owed, and prints subtotal, received and change lines through
' frmAutenticacao. Several callers can share one window: AbreFormulario increments
' glfNumeroAberturas and lays out and clears the form only on the first open, and FechaFormulario
' decrements it and closes the form only at zero. While the count is positive, closing the window
' minimizes it instead. Form_Load reads ParametrosTesouraria to decide whether printing is
' enabled, and the first Paint clears the fields once.
#Region " Option Explicit "
Option Explicit On
#End Region

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class frmAcumulaSaldoFornecedor
    Inherits SUControls.SUForm
#Region "Atributos"

    ''' <summary>
    ''' Opened and closed inside Form_Load only, to read idAutenticacao.
    ''' </summary>
    Private snpParametrosTesouraria As VBLibrary.DAORecordset

    ''' <summary>
    ''' Filled from a CBool result, so True is stored as -1; code tests it with &lt;&gt; 0.
    ''' </summary>
    Private locUsaAutenticadora As Short
    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs once after loading.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Balance after receipts: positive means an amount is still due, zero or negative is listed as
    ''' change. Reset to 0 by the Limpa button.
    ''' </summary>
    Private locSaldo As Decimal
    ''' <summary>
    ''' Partial sum used by txtVlRecebido_Leave; set to 0 in Form_Load and after each subtotal is
    ''' listed.
    ''' </summary>
    Private locTotalizador As Decimal

    ''' <summary>
    ''' Open count shared by AbreFormulario, FechaFormulario and Form_Unload.
    ''' </summary>
    Private glfNumeroAberturas As Integer

#End Region

#Region "Construtor"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
#End Region

#Region "Metodos"
#Region "Publicos"
    ''' <summary>
    ''' The counter is incremented before the minimized check, so an early exit still counts as an
    ''' open that FechaFormulario must balance.
    ''' </summary>
    Public Sub AbreFormulario(ByVal parTop As Integer, ByVal parHeight As Integer)

        glfNumeroAberturas += 1

        If glfNumeroAberturas <= 1 Then

            ' Tests the shared instance in CPGeral rather than Me.
            If CPGeral.frmAcumulaSaldoFornecedor.WindowState = FormWindowState.Minimized Then
                Exit Sub
            End If

            chkImprimeTroco.Visible = True

            Show(0, Nothing)
            Height = parHeight
            ' Height is capped at 582, and parHeight is re-read so the list below is sized from
            ' the capped height, not the requested one.
            If Size.Height > 582 Then
                Size = New System.Drawing.Size(Size.Width, 582)
                parHeight = Height

            End If

            ' The list gets what remains after 3050 units of fixed controls; for example,
            ' parHeight 4000 gives a list height of 950.
            lstValoresArrecadados.Height = parHeight - 3050

            ' Each control is placed at a fixed offset below the one above it, so they all follow
            ' the list's new height.
            txtTotalAcumulado.Top = lstValoresArrecadados.Height + lstValoresArrecadados.Top
            lblRecebimento.Top = txtTotalAcumulado.Top + 400
            txtVlRecebido.Top = lblRecebimento.Top + 200
            chkImprimeTroco.Top = txtVlRecebido.Top + 420
            cmdImprime.Top = chkImprimeTroco.Top + 400
            lstValoresArrecadados.Clear()
            txtTotalAcumulado.Caption = "0,00"
            Call sbbButtonBar.MoveToRightUpperEdge()
        End If
    End Sub

    ''' <summary>
    ''' Earlier closes leave the window in place for the remaining openers; supFechaForm2 runs only
    ''' when the count drops to zero or below.
    ''' </summary>
    Public Sub FechaFormulario()

        glfNumeroAberturas -= 1
        If glfNumeroAberturas <= 0 Then
            Call supFechaForm2(Me)
        End If

    End Sub
#End Region

#Region "Privados"

    ''----------------------------------------------------------------------------------------
    ''cmdImprime_Click - procedimento click do botao imprime. procedimento executado sempre
    ''que o usuario clicar no cmdImprime. este procedimento imprime as informacoes do form
    ''----------------------------------------------------------------------------------------
    Private Sub cmdImprime_Click() Handles cmdImprime.Click

        ' Pending messages are processed first so the focus test sees the current focus; printing
        ' goes ahead only when the button really holds focus.
        VB6.DoEvents6()

        If GetFocus() <> cmdImprime.hWnd Then
            Exit Sub
        End If

        ' When report 333 has no parameter row, funParametrosRelatorio is called to supply one;
        ' the empty If means its result does not change the flow.
        glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = 333"

        ' Only the STCETIL and CPCETIL entry systems select a database for this query.
        If UCase(VB.Trim(SISTEMA_ENTRADA)) = "STCETIL" Then
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseST, glbDataBaseSTODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        ElseIf UCase(VB.Trim(SISTEMA_ENTRADA)) = "CPCETIL" Then
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
        End If

        If glbSnapShot.EOF Then

            glbSnapShot.Close()

            If Not funParametrosRelatorio(VB.Trim(SISTEMA_ENTRADA), 333, 141, "I", "Autenticação", " ", " ", " ") Then
            End If
        Else
            glbSnapShot.Close()
        End If

        ' The line is reset to spaces of its own length so text from the previous print cannot
        ' remain before the new label and value are placed.
        glbLinhaAutenticacao.Value = VB6.String6(VB6.Len6(glbLinhaAutenticacao.Value), " ")

        Call supMontaLinha(glbLinhaAutenticacao, "  Subtotal  --------------->", 28, "E", 1)

        Call supMontaLinha(glbLinhaAutenticacao, VB6.Format6(txtTotalAcumulado.Caption, "###,###,###,##0.00"), 18, "D", 30)

        ' A printer setup failure clears the form and stops printing; any lines already printed
        ' stay printed.
        If Not funConfiguraImpressora(1) Then
            Call supLimpaForm(Me)
            Exit Sub
        End If

        ' Set to -1 before each printed line and back to 0 before the final
        ' funConfiguraImpressora(2) call.
        glbSaltaLinha = -1

        frmAutenticacao.LoadUnloadModal()

        ' Change is printed as total minus received: a total of 100,00 with 150,00 received prints
        ' -50,00.
        If chkImprimeTroco.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

            glbLinhaAutenticacao.Value = VB6.String6(VB6.Len6(glbLinhaAutenticacao.Value), " ")

            Call supMontaLinha(glbLinhaAutenticacao, "  Valor Recebido  --------->", 28, "E", 1)

            Call supMontaLinha(glbLinhaAutenticacao, VB6.Format6(txtVlRecebido.Text, "###,###,###,##0.00"), 18, "D", 30)

            If Not funConfiguraImpressora(1) Then
                Call supLimpaForm(Me)
                Exit Sub
            End If

            glbSaltaLinha = -1

            frmAutenticacao.LoadUnloadModal()

            glbLinhaAutenticacao.Value = VB6.String6(VB6.Len6(glbLinhaAutenticacao.Value), " ")

            Call supMontaLinha(glbLinhaAutenticacao, "  Troco  ------------------>", 28, "E", 1)

            Call supMontaLinha(glbLinhaAutenticacao, VB6.Format6(CDbl(txtTotalAcumulado.Caption) - CDbl(txtVlRecebido.Text), "###,###,###,##0.00"), 18, "D", 30)

            If Not funConfiguraImpressora(1) Then
                Call supLimpaForm(Me)
                Exit Sub
            End If

            glbSaltaLinha = -1

            frmAutenticacao.LoadUnloadModal()

        End If

        glbSaltaLinha = 0

        If Not funConfiguraImpressora(2) Then
            Call supLimpaForm(Me)
            Exit Sub
        End If

        VB6.DoEvents6()

        ' After a full print, the form is cleared and glbLinhaAutenticacao1 is emptied.
        Call supLimpaForm(Me)

        glbLinhaAutenticacao1.Value = ""

    End Sub


    ''------------------------------------------------------------------------------------
    ''sbbButtonBar_Limpa - apaga da tela todos os dados inseridos.
    ''------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' locTotalizador is not touched here; only the list, the two amounts and locSaldo are
        ' reset.
        lstValoresArrecadados.Clear()
        txtTotalAcumulado.Caption = "0,00"
        txtVlRecebido.Text = "0,00"
        locSaldo = 0

    End Sub

    ''----------------------------------------------------------------------------------------
    ''Form_Load
    ''----------------------------------------------------------------------------------------
    Private Sub Form_Load() Handles Me.Load

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        glbSQL = "Select * from ParametrosTesouraria"

        ' If the query fails, Load stops here, cmdImprime keeps its designer state and the
        ' remaining setup is skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametrosTesouraria) Then Exit Sub

        If Not snpParametrosTesouraria.EOF Then
            ' Values 2 and 4 of idAutenticacao turn printing on; any other value, or an empty
            ' table, leaves it at 0.
            locUsaAutenticadora = CBool(snpParametrosTesouraria("idAutenticacao").Value = 2 Or snpParametrosTesouraria("idAutenticacao").Value = 4)
        End If

        snpParametrosTesouraria.Close()

        locPrimeiraVez = True

        If locUsaAutenticadora <> 0 Then
            cmdImprime.Enabled = True
        End If

        If txtTotalAcumulado.Caption = "" Then
            txtTotalAcumulado.Caption = "0,00"
        End If

        locTotalizador = 0

    End Sub

    ''----------------------------------------------------------------------------------------
    ''Form_Paint
    ''----------------------------------------------------------------------------------------
    Private Sub Form_Paint() Handles Me.Paint

        If locPrimeiraVez = True Then

            locPrimeiraVez = False

            Call supLimpaForm(Me)

        End If

    End Sub
    ''------------------------------------------------------------------------------------
    ''Form_Unload
    ''------------------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        ' While any opener still holds the form, unloading is cancelled and the window is
        ' minimized; AbreFormulario then returns early for a minimized form.
        If glfNumeroAberturas <= 0 Then
            Call VB6.Unload6(Me)
        Else
            Cancel = True
            WindowState = FormWindowState.Minimized
        End If

    End Sub

    ''------------------------------------------------------------------------------------
    ''txtTotalAcumulado_KeyPress - nao permite a entrada pelo teclado
    ''------------------------------------------------------------------------------------
    Private Sub txtTotalAcumulado_KeyPress(ByRef KeyAscii As Short)

        KeyAscii = 0

    End Sub

    ''----------------------------------------------------------------------------------------
    ''txtVlRecebido_Click - seleciona o conteudo do controle
    ''----------------------------------------------------------------------------------------
    Private Sub txtVlRecebido_Click() Handles txtVlRecebido.Click

        ' Selecting the whole value lets the next keystroke replace it.
        Call supSelecionaCampo(txtVlRecebido)

    End Sub


    ''----------------------------------------------------------------------------------------
    ''txtVlRecebido_Enter - seleciona o conteudo do controle
    ''----------------------------------------------------------------------------------------
    Private Sub txtVlRecebido_Enter() Handles txtVlRecebido.Enter

        Call supSelecionaCampo(txtVlRecebido)

    End Sub

    ''----------------------------------------------------------------------------------------
    ''txtVlRecebido_KeyDown - verificacao das teclas especiais
    ''----------------------------------------------------------------------------------------
    Private Sub txtVlRecebido_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlRecebido.KeyDown

        Call supVerificaTeclasEspeciais(txtVlRecebido, KeyCode)

    End Sub

    ''----------------------------------------------------------------------------------------
    ''txtVlRecebido_KeyPress - nao permite a entrada de letras
    ''----------------------------------------------------------------------------------------
    Private Sub txtVlRecebido_KeyPress(ByRef KeyAscii As Short) Handles txtVlRecebido.KeyPress

        Call supInputNumerico(txtVlRecebido, KeyAscii)

    End Sub


    ''------------------------------------------------------------------------------------
    ''txtVlRecebido_Leave
    ''------------------------------------------------------------------------------------
    Private Sub txtVlRecebido_Leave() Handles txtVlRecebido.Leave


        ' An empty box is treated as 0 so the CDec conversions below do not fail.
        If Trim(txtVlRecebido.Text) = "" Then
            txtVlRecebido.Text = "0"
        End If


        ' With a partial sum pending, the typed value is added to it, the subtotal is listed, the
        ' balance is recomputed from the total and the sum is cleared.
        If locTotalizador <> 0 Then
            If CDec(txtVlRecebido.Text) <> 0 Then

                lstValoresArrecadados.AddItem((VB6.Format6(CDec(txtVlRecebido.Text), "###,###,###,##0.00")) + " +", True)

            End If

            locTotalizador = locTotalizador + CDec(txtVlRecebido.Text)

            lstValoresArrecadados.AddItem("---------------------------------------------", True)

            lstValoresArrecadados.AddItem((VB6.Format6(locTotalizador, "###,###,###,##0.00")) + " Sub", True)

            locSaldo = CDec(Val(txtTotalAcumulado.Caption) - locTotalizador)

            locTotalizador = 0

        ElseIf CDec(txtVlRecebido.Text) > 0 Then

            ' A receipt with no partial sum lists the total, starts the balance from the total
            ' when it is 0, then subtracts. For example, with a total of 100, receiving 30 leaves
            ' 70 "A Rec", and a further 80 leaves -10 "Troco".
            lstValoresArrecadados.AddItem("---------------------------------------------", True)

            lstValoresArrecadados.AddItem((VB6.Format6(CDec(txtTotalAcumulado.Caption), "###,###,###,##0.00")) + " Tot", True)

            ' A balance of exactly 0 restarts from the total: after receiving the full 100, a
            ' further 20 gives 80, not -20.
            If locSaldo = 0 Then
                locSaldo = CDec(txtTotalAcumulado.Caption)
            End If

            locSaldo = locSaldo - CDec(txtVlRecebido.Text)

            lstValoresArrecadados.AddItem((VB6.Format6(CDec(txtVlRecebido.Text), "###,###,###,##0.00")) + " Rec", True)

        End If

        If CDec(txtVlRecebido.Text) > 0 Then

            ' Only a positive balance is shown as still due; zero and negative balances are both
            ' labelled as change.
            lstValoresArrecadados.AddItem((VB6.Format6(locSaldo, "###,###,###,##0.00")) + (If(locSaldo > 0, " A Rec", " Troco")), True)

            ' The typed value is rewritten in the list's number format after it has been used.
            txtVlRecebido.Text = VB6.Format6(CDec(txtVlRecebido.Text), "###,###,###,##0.00")

        End If

    End Sub

#End Region

#End Region


End Class
