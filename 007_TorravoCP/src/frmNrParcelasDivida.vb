' Shows a debt-movement screen with the management unit, the debt, the supplier, and the debit and
' credit accounts with their balances, and then asks for a number of installments. Form_Load
' creates the movement and debt-record objects. Form_Activate uses the debt code set through
' codigoDivida and the unit already held in DadosMovimento to load the debt and fill the fields.
' Grava copies the debt record into the movement, stamps the movement codes and the installment
' count, sets Status and closes the form. The caller then reads Status, nrParcelas and
' DadosMovimento.
Imports SULibrary

Public Class frmNrParcelasDivida

    Dim glfCadastroDivida As clsCadDividaFundada
    Dim glfMovimentoDividaFundada As clsMovtoDivFundada
    ''' <summary>
    ''' Holds the count saved by Grava. It stays 0 until Grava runs.
    ''' </summary>
    Dim glfNrParcelas As Integer
    ''' <summary>
    ''' Set only through codigoDivida. It must be set before the form activates, because
    ''' subConfiguraCamposDivida loads the debt with it.
    ''' </summary>
    Dim glfCdDivida As Integer
    ''' <summary>
    ''' 0 means nothing was saved. Grava sets it to 1 only when a nonzero installment count is
    ''' saved.
    ''' </summary>
    Dim glfStatus As Int16

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Status() As Int16
        Get
            Status = glfStatus
        End Get

    End Property

    Public WriteOnly Property codigoDivida() As Integer
        Set(ByVal Value As Integer)
            glfCdDivida = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the movement container itself, so the caller can fill fields such as
    ''' cdUnidadeGestora and read the stamped values afterwards. It works only after Form_Load has
    ''' created the object.
    ''' </summary>
    Public ReadOnly Property DadosMovimento() As SULibrary.clsContainer
        Get
            DadosMovimento = glfMovimentoDividaFundada.DadosMovimento

        End Get
    End Property

    Public ReadOnly Property nrParcelas() As Integer
        Get
            nrParcelas = glfNrParcelas
        End Get
    End Property


    ''' <summary>
    ''' Refills every field on each Activate event, so the values always reflect the current
    ''' movement data.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate

        subConfiguraCamposDivida()

        '-- Moldando ponteiro do mouse: Default
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        'Atribui as permissões dos botões
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        ' Both objects are created here, so the properties and Form_Activate depend on Load having
        ' run first.
        glfMovimentoDividaFundada = New clsMovtoDivFundada
        glfCadastroDivida = New clsCadDividaFundada

        glfStatus = 0


    End Sub

    Private Sub subConfiguraCamposDivida()
        Dim ldcSaldoContabil As Decimal

        ' Loads the debt for the stored code within the movement's unit into
        ' glfCadastroDivida.Dados. That record is later copied by Grava.
        glfCadastroDivida.carregaDivida(glfCdDivida, glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger, "", #12/30/1899#)

        mskCdUnidadeGestora.Text = glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger
        mskCdUnidadeGestora.Description = fugBuscaDsUG(glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger)

        mskcdDivida.Text = glfCadastroDivida.Dados.FieldByName("cdDividaFundada").AsInteger

        mskCdFornecedor.Text = glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdFornecedor").AsInteger
        mskCdFornecedor.Description = funBuscaNomeCredor(glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdFornecedor").AsInteger, glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger)

        mskCdContaDebito.Text = glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdContaContabil").AsInteger
        mskCdContaDebito.Description = funRetornaDescricaoConta(Val(mskCdContaDebito.Text), glfMovimentoDividaFundada.DadosMovimento.FieldByName("dtmovimento").AsDate, glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger)
        ' Computes the account balance at the movement date. The sign of the result decides the
        ' nature label below.
        ldcSaldoContabil = fugCalculaSaldoContabil(glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger, Val(mskCdContaDebito.Text), glfMovimentoDividaFundada.DadosMovimento.FieldByName("dtmovimento").AsDate, 0, False)
        ' Shows the magnitude only. For example, a balance of -150 shows 150 with label "C", a
        ' balance of 150 shows "D", and a balance of 0 hides the label.
        mskVlSaldoContaDebito.Text = VBLibrary.VB6Methods.Abs6(ldcSaldoContabil)
        lblNaturezaSaldoDebito.Visible = (ldcSaldoContabil <> 0)
        lblNaturezaSaldoDebito.Caption = If(ldcSaldoContabil > 0, "D", "C")

        mskCdContaCredito.Text = glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdContrapartida").AsInteger
        mskCdContaCredito.Description = funRetornaDescricaoConta(Val(mskCdContaCredito.Text), glfMovimentoDividaFundada.DadosMovimento.FieldByName("dtmovimento").AsDate, glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger)
        ldcSaldoContabil = fugCalculaSaldoContabil(glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdUnidadeGestora").AsInteger, Val(mskCdContaCredito.Text), glfMovimentoDividaFundada.DadosMovimento.FieldByName("dtmovimento").AsDate, 0, False)
        mskvlSaldoContaCredito.Text = VBLibrary.VB6Methods.Abs6(ldcSaldoContabil)
        lblNaturezaSaldoCredito.Visible = (ldcSaldoContabil <> 0)
        lblNaturezaSaldoCredito.Caption = If(ldcSaldoContabil > 0, "D", "C")
        ' Leaves focus on the installment field once the read-only fields are filled.
        subVoltaCampo(mskNrParcelas)

    End Sub

    Private Function funRetornaDescricaoConta(ByVal parConta As Integer, ByVal parData As Date, ByVal parUG As Integer) As String

        Dim clsContainer1 As New SULibrary.clsContainer

        ' Fetches DsConta for the given account at the given date into a local container.
        Call sugCarregaCamposPlano("DsConta", parData, "PC.CdContaContabil = " & parConta, clsContainer1, False, False, False)


        funRetornaDescricaoConta = clsContainer1.FieldByName("DsConta").AsString



    End Function

    Private Function funBuscaNomeCredor(ByVal parCredor As Integer,
                                        ByVal parUG As Integer) As String

        Dim strSQL As String

        ' Looks up the supplier name within the given unit.
        strSQL = "Select nmFornecedor From Fornecedor Where cdUnidadeGestora = " & parUG & " And cdFornecedor = " & parCredor
        If (Not supCreateRecordset(strSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbrOpenSnapshot, glbPlataforma)) = 0 Then
            ' When no row is found, the result is never assigned and stays Nothing.
            If Not glbSnapShot.EOF Then
                funBuscaNomeCredor = glbSnapShot("nmFornecedor").Value
            End If
        End If

    End Function

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' The hourglass set here is cleared by the next form's Activate, as this form does.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        '-- Moldando o ponteiro do mouse: Ampulheta
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Try

            ' Copies the loaded debt record into the movement before the movement fields are
            ' stamped.
            glfMovimentoDividaFundada.DadosDivida.LoadFromContainer(glfCadastroDivida.Dados, "", False)

            ' The same code, 846, is written to the movement type, the system history and the
            ' standard history.
            glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdTipoMovimento").AsInteger = 846
            glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdHistoricoSistema").AsInteger = 846
            glfMovimentoDividaFundada.DadosMovimento.FieldByName("cdHistoricoPadrao").AsInteger = 846
            ' Val of an empty field gives 0.
            glfMovimentoDividaFundada.DadosMovimentoDivida.FieldByName("nrParcelas").AsInteger = Val(mskNrParcelas.Text)
            glfMovimentoDividaFundada.DadosMovimentoDivida.FieldByName("nrParcelasRefinanciamento").AsInteger = 0
            glfNrParcelas = Val(mskNrParcelas.Text)

            ' For example, entering 12 gives Status 1 and nrParcelas 12. Leaving the field blank
            ' gives Status 0, and the form still closes.
            sbbButtonBar.ButtonEnabled("Grava") = False
            glfStatus = 1

            If glfNrParcelas = 0 Then
                glfStatus = 0
            End If
            VBLibrary.VB6Methods.Unload6(Me)

        Catch e As Exception
            '-- Moldando o ponteiro do mouse: Default
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Ends any open transaction before showing the message.
            If glbInTransacao Then
                Call sugFinalizaEngrenagem(Nothing)
            End If

            supSMsgBox("Não foi possível gravar a movimentação da Dívida Fundada." &
                                  "Processo Cancelado.", vbInformation)

            ' The form stays open with focus on the installment field so the user can retry.
            subVoltaCampo(mskNrParcelas)
            Exit Sub

        End Try


    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Clears only the input field. Status and nrParcelas keep their values.
        mskNrParcelas.Clear()

    End Sub

End Class
