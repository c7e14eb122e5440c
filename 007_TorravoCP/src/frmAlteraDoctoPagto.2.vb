' Handles editing of a payment document's type and its empenho data. When cboTipoEmpenho loses
' focus, the empenho type is stored in locidTipoEmpenho, which decides whether the year and
' subempenho sequence fields show and what year they default to. When cboTipoDocumento loses
' focus, that same type decides which fields must be filled. The chosen document type is then
' checked against glfContaBanco and the movement date. If the receiving bank is blank, the
' creditor's bank details are fetched and filled in. Form_Load sets locPrimeiraVez, and the first
' Paint reads it to clear the form once.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

#Region "Windows Form Designer generated code "
    Public WithEvents lblTipo As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
#End Region

#Region "Documento Pagamento"
    ''' <summary>
    ''' Copies the supplier account into the receiving bank fields. The agency and account digits
    ''' are joined with a dash only when they are non-blank: agency 1234 with digit 5 becomes
    ''' "1234-5", and with a blank digit it stays "1234".
    ''' </summary>
    Private Sub SubPreencherCamposBancoRecebedor(parContaCorrenteFornecedor As GARMETIX.Financeira.Aplicacao.ContaCorrenteFornecedorViewModel)
        Me.mskcdBancoRecebedor.Text = parContaCorrenteFornecedor.CodigoBanco

        If Trim(parContaCorrenteFornecedor.DigitoAgencia) = "" Then
            Me.txtAgenciaRecebedora.Text = parContaCorrenteFornecedor.CodigoAgencia
        Else
            Me.txtAgenciaRecebedora.Text = parContaCorrenteFornecedor.CodigoAgencia & "-" & parContaCorrenteFornecedor.DigitoAgencia
        End If

        If Trim(parContaCorrenteFornecedor.DigitoContaCorrente) = "" Then
            Me.txtContaRecebedora.Text = parContaCorrenteFornecedor.NumeroContaCorrente
        Else
            Me.txtContaRecebedora.Text = parContaCorrenteFornecedor.NumeroContaCorrente & "-" & parContaCorrenteFornecedor.DigitoContaCorrente
        End If
    End Sub
#End Region

#Region "cboTipoDocumento Eventos"
    Private Sub cboTipoDocumento_Leave() Handles cboTipoDocumento.Leave

        Dim CodigoTipoDocumento As Integer

        If supValidaCampo(cboTipoDocumento) = True Then
            If supCampoPreenchido(txtNrEmpenho) = True Then
                ' The year field is required only for the Extra, Restos and Subempenho de Restos
                ' types. Any other type passes this check whether or not a year was entered.
                If Not (locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoRestos Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskAnoEmpenho) = True Then
                    ' The subempenho sequence is required only for the two subempenho types.
                    If Not (locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos) OrElse supCampoPreenchido(mskNrSequenciaSubempenho) = True Then
                        If cboTipoDocumento.ListIndex = -1 Then
                            Call supSMsgBox("Obrigatório selecionar um tipo de documento.", vbOKOnly + vbInformation)
                            Call supVoltaCampo(cboTipoDocumento)
                        Else
                            ' If the service rejects the type, the combo is moved to
                            ' CodigoTipoDocumento as it stands after the call, and focus goes back
                            ' to the combo.
                            If glfTipoDocumentoPagtoSRV.VerificaTipoDocumentoValidoPagamentoSemContaCorrente(fugRetornaValorCombo(cboTipoDocumento),
                                                                                                             glfContaBanco,
                                                                                                             Me.lbldtMovimento.Caption,
                                                                                                             CodigoTipoDocumento) = False Then
                                Call sugPosicionaCombo(cboTipoDocumento, CodigoTipoDocumento)
                                Call supVoltaCampo(cboTipoDocumento)
                            Else
                                ' Creditor bank data is looked up only when the receiving bank
                                ' code is blank, so a bank code already entered by hand is not
                                ' overwritten.
                                If Trim(mskcdBancoRecebedor.Text) = "" AndAlso String.IsNullOrWhiteSpace(mskcdBancoRecebedor.Text) Then
                                    Dim ContaCorrenteFornecedor = glfTipoDocumentoPagtoSRV.ObterDadosBancariosCredor(loccdCredor, fugRetornaValorCombo(cboTipoDocumento))
                                    ' If the service finds no account, the bank fields are left
                                    ' untouched.
                                    If ContaCorrenteFornecedor IsNot Nothing Then
                                        SubPreencherCamposBancoRecebedor(ContaCorrenteFornecedor)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "cboTipoEmpenho Eventos"
    Private Sub cboTipoEmpenho_Leave() Handles cboTipoEmpenho.Leave

        If supValidaCampo(cboTipoEmpenho) = True Then
            ' ListIndex is zero-based, so adding 1 maps the item order from Form_Load onto
            ' locidTipoEmpenho. For example, index 2 ("3-Empenho Extra") gives 3.
            locidTipoEmpenho = cboTipoEmpenho.ListIndex + 1
            ' For the two orçamentário types, the year is hidden and forced to the movement year.
            If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                mskAnoEmpenho.Visible = False
                mskAnoEmpenho.Text = Year(glbDtMovimento)
            Else
                mskAnoEmpenho.Visible = True
                ' The restos types default to the year before the movement year, so a movement in
                ' year N gives N-1. Empenho Extra keeps whatever year is already typed.
                If locidTipoEmpenho <> enuidTipoEmpenho.enuEmpenhoExtra Then
                    mskAnoEmpenho.Text = Year(glbDtMovimento) - 1
                End If
            End If
            If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                mskNrSequenciaSubempenho.Visible = True
            Else
                mskNrSequenciaSubempenho.Visible = False
            End If
        End If
    End Sub
#End Region

#Region "FORM Eventos"

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        ' The flag makes the first Paint clear the form after loading has finished.
        locPrimeiraVez = True
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        cboTipoEmpenho.AddItem("1-Empenho")
        cboTipoEmpenho.AddItem("2-Subempenho")
        cboTipoEmpenho.AddItem("3-Empenho Extra")
        cboTipoEmpenho.AddItem("4-Empenho de Restos")
        cboTipoEmpenho.AddItem("5-Subempenho de Restos")

        Call glfTipoDocumentoPagtoSRV.PreencheComboTipoDocumento(cboTipoDocumento)

        ' The receiving bank fields are made visible only when glbUFPrefeitura is "PR". Otherwise
        ' their designed visibility is left unchanged.
        If glbUFPrefeitura = "PR" Then
            mskcdBancoRecebedor.Visible = True
            txtAgenciaRecebedora.Visible = True
            txtContaRecebedora.Visible = True
        End If

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' The form is cleared only on the first paint, so later repaints do not wipe data the user
        ' has entered.
        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            Call supLimpaForm(Me)
        End If
    End Sub
#End Region

End Class
