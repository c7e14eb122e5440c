' Chooses one ITipoDocumentoPagto implementation when it is constructed and forwards every call to
' it. The choice comes from global settings read only in the constructor, so an instance keeps its
' implementation even if those globals change later.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class TipoDocumentoPagtoServico
    ''' <summary>
    ''' This field is set once in New; every other method delegates to it.
    ''' </summary>
    Private glfTipoDocumentoPagto As ITipoDocumentoPagto

    Public Sub New()
        ' The checks run in a fixed order: PR, then MG, then SICOM, then the default. A PR or MG
        ' prefeitura therefore gets its own set even when SICOM is enabled.
        If glbUFPrefeitura = "PR" Then
            glfTipoDocumentoPagto = New TipoDocumentoPagtoPR
        ElseIf glbUFPrefeitura = "MG" Then
            glfTipoDocumentoPagto = New TipoDocumentoPagtoMG
        ElseIf glbUsaSICOM = enuSICOM.Habilitado Then
            glfTipoDocumentoPagto = New TipoDocumentoPagtoSICOM
        Else
            glfTipoDocumentoPagto = New TipoDocumentoPagtoPadrao
        End If
    End Sub

    Public Function ObterDescricaoTipoDocumento(ByVal parTipoDocumento As Integer) As String
        ObterDescricaoTipoDocumento = glfTipoDocumentoPagto.ObterDescricao(parTipoDocumento)
    End Function

    Public Sub PosicionaComboTipoDocumento(ByVal parCombo As VBLibrary.VB6ComboBox, ByRef parItem As Integer)
        ' The implementation may remap the code, and because parItem is ByRef that change reaches
        ' the caller.
        glfTipoDocumentoPagto.PosicionaComboTipoDocumento(parCombo, parItem)
    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox, ByVal parTela As String)
        glfTipoDocumentoPagto.PreencheComboTipoDocumento(parCombobox, parTela)
    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox)
        glfTipoDocumentoPagto.PreencheComboTipoDocumento(parCombobox)
    End Sub
    ''' <summary>
    ''' parValorPadrao is passed ByRef all the way through, so any value the implementation assigns
    ''' reaches the caller.
    ''' </summary>
    Public Function VerificaTipoDocumentoValidoPagamentoSemContaCorrente(ByVal parTipoDocumento As Integer, parContaContabil As Integer, pardtMovimento As Date, ByRef parValorPadrao As Integer) As Boolean
        Return glfTipoDocumentoPagto.TipoDocumentoEhValidoSemContaBancaria(parTipoDocumento, parContaContabil, pardtMovimento, parValorPadrao)
    End Function

    Public Function ObterDadosBancariosCredor(parCredor As Integer, parTipoDocumento As Integer) As ContaCorrenteFornecedorViewModel
        Return glfTipoDocumentoPagto.ObterDadosBancariosCredor(parCredor, parTipoDocumento)
    End Function
    Public Function BancoRecebedorEhObrigatorio(parTipoDocumento As Integer, parEmpenhoConvenio As Boolean) As Boolean
        Return glfTipoDocumentoPagto.BancoRecebedorEhObrigatorio(parTipoDocumento, parEmpenhoConvenio)
    End Function

End Class
