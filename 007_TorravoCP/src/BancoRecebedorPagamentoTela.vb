' Keeps the receiving bank of a payment in step with a masked bank-code field and a document-type
' combo. It stores the agency and current-account numbers, each with an optional check digit, that
' belong to the bank code in the field. Callers supply creditor and commitment data through
' PreencherDadosEmpenho first, because every account lookup and the required-field and visibility
' rules read that state. Filling comes either from a view model returned by the creditor
' current-account service or from raw strings, and both paths write the same fields and the
' field's Description. The field's Enter, Leave and button events drive lookup and validation, and
' glfMensagemCampoObrigatorio carries a failed required check over to the next Enter.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary.modSULIB
Imports SUControls

Public Class BancoRecebedorPagamentoTela

#Region "Atributos"


    ''' <summary>
    ''' WithEvents lets the Enter, Leave and ButtonClick handlers below bind to this caller-supplied
    ''' control.
    ''' </summary>
    Private WithEvents glfCampoBancoRecebedor As SUMask
    Private glfComboTipoDocumento As SUComboBox
    ''' <summary>
    ''' The agency and account fields hold the values for the bank code currently in the field, and
    ''' LimparAgenciaConta resets them to 0 and empty digits before each refill.
    ''' </summary>
    Private glfCodigoAgencia As Integer
    Private glfDigitoAgencia As String
    Private glfNumeroContaCorrente As Decimal
    Private glfDigitoContaCorrente As String

    Private glfTipoDocumentoPagtoSRV As TipoDocumentoPagtoServico
    Private glfCodigoCredor As Integer
    Private glfEmpenhoEhConvenio As Boolean
    Private glfCategoriaEmpenho As Integer
    ''' <summary>
    ''' Set when VerificarCampoObrigatorio fails, so that the next Enter on the field skips the
    ''' automatic default-account fill once and clears the flag.
    ''' </summary>
    Private glfMensagemCampoObrigatorio As Boolean

#End Region

#Region "Propriedades"

    Public ReadOnly Property CodigoAgenciaComDigito As String
        Get
            ' Joins the code and the digit with a dash: agency 1234 with digit "5" gives "1234-5",
            ' and with a blank digit it gives just "1234".
            Return glfCodigoAgencia & If(String.IsNullOrWhiteSpace(glfDigitoAgencia), "", "-" & glfDigitoAgencia)
        End Get
    End Property

    Public ReadOnly Property CodigoAgencia As Integer
        Get
            Return glfCodigoAgencia
        End Get
    End Property

    Public ReadOnly Property DigitoAgencia As String
        Get
            Return glfDigitoAgencia
        End Get
    End Property

    Public ReadOnly Property NumeroContaCorrenteComDigito As String
        Get
            Return glfNumeroContaCorrente & If(String.IsNullOrWhiteSpace(glfDigitoContaCorrente), "", "-" & glfDigitoContaCorrente)
        End Get
    End Property

    Public ReadOnly Property NumeroContaCorrente As Decimal
        Get
            Return glfNumeroContaCorrente
        End Get
    End Property

    Public ReadOnly Property DigitoContaCorrente As String
        Get
            Return glfDigitoContaCorrente
        End Get
    End Property

    Public ReadOnly Property CodigoBanco As Integer
        Get
            ' Val reads the leading digits of the text, so "237" gives 237 and an empty field
            ' gives 0.
            Return CInt(Val(glfCampoBancoRecebedor.Text))
        End Get
    End Property

#End Region

#Region "Construtor"

    Sub New(ByVal parCampoBancoRecebedor As SUMask,
            ByVal parTipoDocumento As SUComboBox)

        glfCampoBancoRecebedor = parCampoBancoRecebedor
        ' A missing combo is replaced by an empty one, so CampoObrigatorio can still read its
        ' value and item count.
        glfComboTipoDocumento = If(parTipoDocumento Is Nothing, New SUComboBox(), parTipoDocumento)
        glfTipoDocumentoPagtoSRV = New TipoDocumentoPagtoServico()

    End Sub
#End Region

#Region "Limpar"

    Private Sub LimparAgenciaConta()
        glfCodigoAgencia = 0
        glfNumeroContaCorrente = 0
        glfDigitoAgencia = ""
        glfDigitoContaCorrente = ""
    End Sub

    ''' <summary>
    ''' Resets the field, the creditor and commitment state and the stored account, and re-enables
    ''' the field that the string overload of PreencherCamposBancoRecebedor disables.
    ''' </summary>
    Public Sub Limpar()
        glfCampoBancoRecebedor.Text = ""
        glfCodigoCredor = 0
        glfEmpenhoEhConvenio = False
        glfCategoriaEmpenho = 0
        glfCampoBancoRecebedor.Text = ""
        glfCampoBancoRecebedor.Enabled = True
        glfMensagemCampoObrigatorio = False

        Call LimparAgenciaConta()
    End Sub
#End Region

#Region "PreencherCamposBancoRecebedor"

    ''' <summary>
    ''' Must run before any lookup, because the default, consult and list calls all query by
    ''' glfCodigoCredor, and the required and visibility rules read the convênio flag and the
    ''' category.
    ''' </summary>
    Public Sub PreencherDadosEmpenho(ByVal parCodigoCredor As Integer, ByVal parEmpenhoEhConvenio As Boolean, ByVal parCategoriaEmpenho As Integer)
        glfCodigoCredor = parCodigoCredor
        glfEmpenhoEhConvenio = parEmpenhoEhConvenio
        glfCategoriaEmpenho = parCategoriaEmpenho
    End Sub

    Public Overloads Sub PreencherCamposBancoRecebedorPadrao()
        ' Fetches the creditor's default current account. A Nothing result leaves the field text
        ' as it was and clears only the agency and account.
        Dim vobjContaCorrente As ContaCorrenteFornecedorViewModel = DirectCast(New ContaCorrenteFornecedorServico(False), IContaCorrenteFornecedorServico).ObterPadrao(glfCodigoCredor, glbDataBasePAODBC)
        Call PreencherCamposBancoRecebedor(vobjContaCorrente)
    End Sub

    Private Sub PreencherAgenciaMaisDigito(ByVal parAgenciaComDigito As String)
        Dim agenciaComDigito() As String

        ' Splits on the dash, so "1234-5" sets code 1234 and digit "5". With no dash only the code
        ' is set, and the digit keeps the empty value left by LimparAgenciaConta.
        agenciaComDigito = parAgenciaComDigito.Split("-")
        glfCodigoAgencia = agenciaComDigito(0)
        If agenciaComDigito.Count > 1 Then
            glfDigitoAgencia = agenciaComDigito(1)
        End If
    End Sub

    Private Sub PreencherContaCorrenteMaisDigito(ByVal parContaCorrenteComDigito As String)
        Dim ccComDigito() As String

        ' Works like the agency split, so "98765-X" gives account 98765 and digit "X".
        ccComDigito = parContaCorrenteComDigito.Split("-")
        glfNumeroContaCorrente = ccComDigito(0)
        If ccComDigito.Count > 1 Then
            glfDigitoContaCorrente = ccComDigito(1)
        End If
    End Sub

    ''' <summary>
    ''' Fills from raw agency and account strings, and the Description shows them exactly as passed.
    ''' The field is disabled afterward even when parBanco is 0 and everything stays cleared.
    ''' </summary>
    Public Overloads Sub PreencherCamposBancoRecebedor(ByVal parBanco As Integer, ByVal parAgencia As String, ByVal parContaCorrente As String)
        glfCampoBancoRecebedor.Text = ""
        Call LimparAgenciaConta()
        If parBanco > 0 Then
            glfCampoBancoRecebedor.Text = parBanco.ToString
            glfCampoBancoRecebedor.Description = String.Format("Agência: {0} - C/C: {1}", parAgencia, parContaCorrente)
            Call PreencherAgenciaMaisDigito(parAgencia)
            Call PreencherContaCorrenteMaisDigito(parContaCorrente)
        End If
        glfCampoBancoRecebedor.Enabled = False
    End Sub

    Public Overloads Sub PreencherCamposBancoRecebedor(ByVal parContaCorrenteViewModel As ContaCorrenteFornecedorViewModel)
        Call LimparAgenciaConta()
        If parContaCorrenteViewModel IsNot Nothing Then
            ' The bank code is written first, because the Val check below reads the field text to
            ' decide whether the agency and account are taken.
            glfCampoBancoRecebedor.Text = parContaCorrenteViewModel.CodigoBanco.ToString()

            If Val(glfCampoBancoRecebedor.Text) > 0 Then
                glfCodigoAgencia = parContaCorrenteViewModel.CodigoAgencia
                ' Blank digits are not copied, so the stored digit stays the cleared empty string.
                If Not String.IsNullOrWhiteSpace(parContaCorrenteViewModel.DigitoAgencia) Then
                    glfDigitoAgencia = parContaCorrenteViewModel.DigitoAgencia
                End If

                glfNumeroContaCorrente = parContaCorrenteViewModel.NumeroContaCorrente
                If Not String.IsNullOrWhiteSpace(parContaCorrenteViewModel.DigitoContaCorrente) Then
                    glfDigitoContaCorrente = parContaCorrenteViewModel.DigitoContaCorrente
                End If

                ' Built from the ComDigito properties after the fields are set, e.g. "Agência:
                ' 1234-5 - C/C: 98765".
                glfCampoBancoRecebedor.Description = String.Format("Agência: {0} - C/C: {1}", CodigoAgenciaComDigito, NumeroContaCorrenteComDigito)
            End If

        End If

    End Sub
#End Region

#Region "Validacao"

    ''' <summary>
    ''' Shows the field for PR, for MG, or for RJ with a category above 1, and returns that same
    ''' decision to the caller.
    ''' </summary>
    Public Function MostrarCamposBancoRecebedor() As Boolean
        Dim vboFunMostrarBancoRecebedor As Boolean = FunMostrarBancoRecebedor()

        glfCampoBancoRecebedor.Visible = vboFunMostrarBancoRecebedor
        If glbUFPrefeitura = "PR" Then
            glfCampoBancoRecebedor.Caption = "Banco do Favorecido:"
        End If

        Return vboFunMostrarBancoRecebedor
    End Function

    ''' <summary>
    ''' Fails only when the field is required and not filled. A False result also arms the flag that
    ''' skips the next Enter auto-fill.
    ''' </summary>
    Public Function VerificarCampoObrigatorio() As Boolean
        If CampoObrigatorio() Then
            If Not supCampoPreenchido(glfCampoBancoRecebedor) Then
                glfMensagemCampoObrigatorio = True
                Return False
            End If
        End If
        Return True
    End Function

    Private Function CampoObrigatorio() As Boolean
        Dim vnuTipoDocumento As Integer = fugRetornaValorCombo(glfComboTipoDocumento)

        If glbUFPrefeitura = "PR" Then
            ' For PR, an empty combo is treated as document type 7.
            If glfComboTipoDocumento.Items.Count = 0 Then
                vnuTipoDocumento = 7
            End If
        End If

        ' The field is required only while its value is 0, and then only for RJ with a category
        ' above 1 or when the document-type service requires it for the type and the convênio
        ' flag.
        Return Val(glfCampoBancoRecebedor.Text) = 0 _
                AndAlso ((glbUFPrefeitura = "RJ" AndAlso glfCategoriaEmpenho > 1) _
                        OrElse glfTipoDocumentoPagtoSRV.BancoRecebedorEhObrigatorio(vnuTipoDocumento, glfEmpenhoEhConvenio))
    End Function

    Private Function FunMostrarBancoRecebedor() As Boolean
        Return glbUFPrefeitura = "PR" OrElse glbUFPrefeitura = "MG" OrElse (glbUFPrefeitura = "RJ" AndAlso glfCategoriaEmpenho > 1)
    End Function

    ''' <summary>
    ''' Looks up the creditor's account for the given bank: 0 comes from the button, and a typed
    ''' code comes from Leave.
    ''' </summary>
    Private Sub SubConsultarBancoRecebedor(ByVal parCodigoBanco As Integer)
        Dim vobjContaCorrente As ContaCorrenteFornecedorViewModel = DirectCast(New ContaCorrenteFornecedorServico(False), IContaCorrenteFornecedorServico).Consultar(glfCodigoCredor, parCodigoBanco, glbDataBasePAODBC)

        Call PreencherCamposBancoRecebedor(vobjContaCorrente)
        ' When nothing is found for a typed bank, the field text is cleared along with the agency
        ' and account.
        If vobjContaCorrente Is Nothing Then
            If parCodigoBanco > 0 Then
                glfCampoBancoRecebedor.Text = ""
                Call LimparAgenciaConta()
            End If

        ElseIf parCodigoBanco = 0 Then
            ' After a successful button lookup, a Tab keystroke moves focus off the field, so its
            ' Leave validation runs on the filled code.
            SendKeys("{TAB}", False)
        End If
    End Sub
#End Region

#Region "Campo Banco Recebedor"

    Private Sub glfBancoRecebedor_ButtonClick() Handles glfCampoBancoRecebedor.ButtonClick
        Call SubConsultarBancoRecebedor(0)
    End Sub

    Private Sub glfBancoRecebedor_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles glfCampoBancoRecebedor.Enter
        Dim vobjBancoServico As IContaCorrenteFornecedorServico = New ContaCorrenteFornecedorServico(False)

        ' Entering right after a failed required check only clears the flag, so focus returned for
        ' the message is not overwritten by the default account.
        If glfMensagemCampoObrigatorio Then
            glfMensagemCampoObrigatorio = False
            Exit Sub
        End If

        If String.IsNullOrWhiteSpace(glfCampoBancoRecebedor.Text) Then
            ' An empty field is auto-filled with the creditor's default account when the field is
            ' required, and always for MG.
            If CampoObrigatorio() OrElse glbUFPrefeitura = "MG" Then
                Dim vobjContaCorrente As ContaCorrenteFornecedorViewModel = vobjBancoServico.ObterPadrao(glfCodigoCredor, glbDataBasePAODBC)
                Call PreencherCamposBancoRecebedor(vobjContaCorrente)
            End If
        End If
    End Sub

    Private Sub glfBancoRecebedor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles glfCampoBancoRecebedor.Leave
        Dim vboAchou As Boolean = False

        ' Nothing is looked up unless the field passes supValidaCampo and the required check.
        If supValidaCampo(glfCampoBancoRecebedor) Then
            If VerificarCampoObrigatorio() Then
                ' The stored account is cleared before the lookup, so a changed bank code never
                ' keeps the previous bank's agency and account.
                Call LimparAgenciaConta()
                If Val(glfCampoBancoRecebedor.Text) > 0 Then
                    Dim vcolContaCorrenteFornecedor = DirectCast(New ContaCorrenteFornecedorServico(False), IContaCorrenteFornecedorServico).ObterTodos(glfCodigoCredor, CodigoBanco, glbDataBasePAODBC)
                    ' With no accounts for this creditor and bank, a message is shown and focus
                    ' returns to the field. Exactly one account is accepted only if its agency is
                    ' active.
                    If vcolContaCorrenteFornecedor?.Count = 0 Then
                        supSMsgBox("Banco do Credor não cadastrado.", vbInformation)
                        supVoltaCampo(glfCampoBancoRecebedor)
                    ElseIf vcolContaCorrenteFornecedor.Count = 1 Then
                        If funProcuraAgencia(CShort(vcolContaCorrenteFornecedor(0).CodigoBanco), CShort(vcolContaCorrenteFornecedor(0).CodigoAgencia)) Then
                            Call PreencherCamposBancoRecebedor(vcolContaCorrenteFornecedor(0))
                        Else
                            supSMsgBox("Agência do Banco do Credor inativa ou inexistente.", vbInformation)
                            supVoltaCampo(glfCampoBancoRecebedor)
                        End If
                    Else
                        Dim vcoiteContaCorrenteFornecedor As ContaCorrenteFornecedorViewModel
                        Dim vitemContaCorrenteFornecedorOk As ContaCorrenteFornecedorViewModel

                        ' With several accounts, each entry is compared with the typed bank and
                        ' the stored agency and account. Without a match the single-bank consult
                        ' runs, and focus goes back when the Description is still empty.
                        For Each vcoiteContaCorrenteFornecedor In vcolContaCorrenteFornecedor
                            vitemContaCorrenteFornecedorOk = vcoiteContaCorrenteFornecedor
                            If vitemContaCorrenteFornecedorOk.CodigoBanco = Val(glfCampoBancoRecebedor.Text) AndAlso vitemContaCorrenteFornecedorOk.CodigoAgencia = glfCodigoAgencia _
                                AndAlso vitemContaCorrenteFornecedorOk.NumeroContaCorrente = CInt(glfNumeroContaCorrente) Then

                                vboAchou = True
                            End If
                        Next
                        If Not vboAchou Then
                            supVoltaCampo(glfCampoBancoRecebedor)
                            Call SubConsultarBancoRecebedor(Val(glfCampoBancoRecebedor.Text))

                            If String.IsNullOrWhiteSpace(glfCampoBancoRecebedor.Description) Then
                                supVoltaCampo(glfCampoBancoRecebedor)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the agency exists and is flagged active. The caller narrows both
    ''' codes with CShort, which throws on values above 32767.
    ''' </summary>
    Private Function funProcuraAgencia(ByVal parBanco As Short, ByVal parAgencia As Short) As Boolean
        Dim vobjAgencia As AgenciaViewModel
        Dim vobjAgenciaServico As New AgenciaServico(False)

        vobjAgencia = vobjAgenciaServico.ObterAgencia(parBanco, parAgencia, glbDataBasePAODBC)

        Return vobjAgencia IsNot Nothing AndAlso vobjAgencia.Ativo
    End Function
#End Region

End Class
