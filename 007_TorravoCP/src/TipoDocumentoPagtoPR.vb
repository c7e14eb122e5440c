' Implements ITipoDocumentoPagto for one set of payment document types, kept as a private enum of
' stored codes. The class fills and positions combo boxes and supplies display texts. It also
' decides which types are valid without a bank account, need creditor bank data, or require a
' receiving bank. The combo lists twelve types and leaves out the two CP codes, which
' PosicionaComboTipoDocumento turns into Cheque and OrdemBancaria before selecting. Display labels
' carry their own numbering, separate from the codes: code 6 shows as "1-Cheque".
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class TipoDocumentoPagtoPR
    Implements ITipoDocumentoPagto

    ''' <summary>
    ''' These are the stored codes, and the combo's item data uses them; values 3, 4 and 8 are not
    ''' defined here.
    ''' </summary>
    Private Enum TiposDocumento
        ChequeCP = 1
        OrdemBancariaCP = 2
        AvisoDebito = 5
        Cheque = 6
        OrdemBancaria = 7
        EncontroContas = 9
        DOC = 10
        TED = 11
        OrdemPagto = 12
        DepositoBancario = 13
        DebitoBancario = 14
        PagtoBRDE = 15
        Saque = 16
        DebitoBancarioBoleto = 17
    End Enum

    ''' <summary>
    ''' The CP codes 1 and 2 become 6 and 7, written back through the ByRef argument so the caller
    ''' sees the mapped code. For example, 2 becomes 7 and the combo lands on "3-Ordem Bancária".
    ''' </summary>
    Public Sub PosicionaComboTipoDocumento(parCombo As VB6ComboBox, ByRef parTipoDocumento As Integer) Implements ITipoDocumentoPagto.PosicionaComboTipoDocumento

        If parTipoDocumento = TiposDocumento.ChequeCP Then
            parTipoDocumento = TiposDocumento.Cheque
        ElseIf parTipoDocumento = TiposDocumento.OrdemBancariaCP Then
            parTipoDocumento = TiposDocumento.OrdemBancaria
        End If

        sugPosicionaCombo(parCombo, parTipoDocumento)
    End Sub

    ''' <summary>
    ''' Delegates to the two-argument overload with an empty screen name.
    ''' </summary>
    Public Sub PreencheComboTipoDocumento(parCombobox As VB6ComboBox) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        PreencheComboTipoDocumento(parCombobox, "")
    End Sub

    Public Sub PreencheComboTipoDocumento(parCombobox As VB6ComboBox, parTela As String) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' The combo shows items in the order of these calls, each with its enum code as item data
        ' and its label from ObterDescricao.
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Cheque), TiposDocumento.Cheque)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.AvisoDebito), TiposDocumento.AvisoDebito)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.OrdemBancaria), TiposDocumento.OrdemBancaria)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.EncontroContas), TiposDocumento.EncontroContas)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DOC), TiposDocumento.DOC)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.TED), TiposDocumento.TED)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.OrdemPagto), TiposDocumento.OrdemPagto)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DepositoBancario), TiposDocumento.DepositoBancario)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DebitoBancario), TiposDocumento.DebitoBancario)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.PagtoBRDE), TiposDocumento.PagtoBRDE)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Saque), TiposDocumento.Saque)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DebitoBancarioBoleto), TiposDocumento.DebitoBancarioBoleto)

    End Sub

    ''' <summary>
    ''' Maps a code to its label. The CP codes 1 and 2 and any code not listed return an empty
    ''' string.
    ''' </summary>
    Public Function ObterDescricao(parTipoDocumento As Integer) As String Implements ITipoDocumentoPagto.ObterDescricao

        Select Case parTipoDocumento
            Case TiposDocumento.AvisoDebito
                Return "2-Aviso de débito"
            Case TiposDocumento.Cheque
                Return "1-Cheque"
            Case TiposDocumento.OrdemBancaria
                Return "3-Ordem Bancária"
            Case TiposDocumento.EncontroContas
                Return "5-Encontro de Contas"
            Case TiposDocumento.DOC
                Return "6-DOC"
            Case TiposDocumento.TED
                Return "7-TED"
            Case TiposDocumento.OrdemPagto
                Return "8-Ordem de Pagamento"
            Case TiposDocumento.DepositoBancario
                Return "9-Depósito Bancário"
            Case TiposDocumento.DebitoBancario
                Return "10-Débitos Bancários"
            Case TiposDocumento.PagtoBRDE
                Return "11-Pagamento pelo BRDE"
            Case TiposDocumento.Saque
                Return "14-Saque"
            Case TiposDocumento.DebitoBancarioBoleto
                Return "15-Débito Bancário / Boleto"
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>
    ''' Encontro de contas and débito bancário are always accepted. Any other type is accepted only
    ''' when the account belongs to the AplicacaoDiretaDemaisDespesas or AplicacaoDiretaMSC subject
    ''' group on the movement date. Otherwise a message is shown, parValorPadrao is set to 9
    ''' (EncontroContas) and False is returned. On True, parValorPadrao is not touched.
    ''' </summary>
    Public Function TipoDocumentoEhValidoSemContaBancaria(parTipoDocumento As Integer, _
                                                   parContaContabil As Integer, _
                                                   pardtMovimento As Date, _
                                                   ByRef parValorPadrao As Integer) As Boolean Implements ITipoDocumentoPagto.TipoDocumentoEhValidoSemContaBancaria
        Select Case parTipoDocumento
            Case TiposDocumento.EncontroContas
                Return True
            Case TiposDocumento.DebitoBancario
                Return True
        End Select

        If Not fugVerificaGrupoAssunto(parContaContabil, enuCodigoGruposAssuntoPlano.AplicacaoDiretaDemaisDespesas, pardtMovimento) AndAlso _
           Not fugVerificaGrupoAssunto(parContaContabil, enuCodigoGruposAssuntoPlano.AplicacaoDiretaMSC, pardtMovimento) Then

            Call supSMsgBox("Tipo de Documento inválido para pagamento com conta sem conta corrente.", vbInformation)
            parValorPadrao = TiposDocumento.EncontroContas
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' In a VB Select, a matching empty Case does nothing and leaves the Select, so every listed
    ''' type reaches Return True. Cheque, EncontroContas, the CP codes and unknown codes return
    ''' False.
    ''' </summary>
    Private Function TipoDocumentoPreenchimentoBancoCredor(parTipo As Integer) As Boolean
        Select Case parTipo
            Case TiposDocumento.AvisoDebito
            Case TiposDocumento.OrdemBancaria
            Case TiposDocumento.DOC
            Case TiposDocumento.TED
            Case TiposDocumento.OrdemPagto
            Case TiposDocumento.DepositoBancario
            Case TiposDocumento.DebitoBancario
            Case TiposDocumento.PagtoBRDE
            Case TiposDocumento.Saque
            Case TiposDocumento.DebitoBancarioBoleto
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Only types that need creditor bank data get the creditor's default account from
    ''' ContaCorrenteFornecedorServico; for the rest, such as Cheque or EncontroContas, the result
    ''' is Nothing.
    ''' </summary>
    Public Function ObterDadosBancariosCredor(parCredor As Integer, parTipoDocumento As Integer) As ContaCorrenteFornecedorViewModel Implements ITipoDocumentoPagto.ObterDadosBancariosCredor

        If TipoDocumentoPreenchimentoBancoCredor(parTipoDocumento) Then
            Return CType(New ContaCorrenteFornecedorServico(False), IContaCorrenteFornecedorServico).ObterPadrao(parCredor, glbDataBasePAODBC)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Uses the same empty-Case pattern as TipoDocumentoPreenchimentoBancoCredor with a narrower
    ''' list: DebitoBancario, Saque and DebitoBancarioBoleto need creditor data there but return
    ''' False here.
    ''' </summary>
    Public Function BancoRecebedorEhObrigatorio(parTipoDocumento As Integer, parEmpenhoConvenio As Boolean) As Boolean Implements ITipoDocumentoPagto.BancoRecebedorEhObrigatorio
        Select Case parTipoDocumento
            Case TiposDocumento.AvisoDebito
            Case TiposDocumento.OrdemBancaria
            Case TiposDocumento.DOC
            Case TiposDocumento.TED
            Case TiposDocumento.OrdemPagto
            Case TiposDocumento.DepositoBancario
            Case TiposDocumento.PagtoBRDE
            Case Else
                Return False
        End Select

        Return True

    End Function

End Class
