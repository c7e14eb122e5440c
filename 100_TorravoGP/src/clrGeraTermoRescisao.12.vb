' Holds per-instance state for a partial controller class derived from SULibrary.SUControlador: a
' Seleciona object, many string fields, and several VB6FixedString fields of set widths. No logic
' appears here. Because the class is partial, these fields are visible to every part of it, so
' they serve as state shared across its methods. The constructor only passes the form on to the
' base controller.
Imports VBLibrary
Imports VBLibrary.ConstantesGPES
Imports GP.Controles

Partial Public Class clrGeraTermoRescisao
    Inherits SULibrary.SUControlador

#Region " Variables "

    ''' <summary>
    ''' Created along with the instance, so it is never Nothing when first read.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona
    ''' <summary>
    ''' String fields start as "" rather than Nothing, so a read before assignment sees an empty
    ''' string.
    ''' </summary>
    Private locMascara As String = ""
    Private locdtRescisao As String = ""
    Private LocDtAdmissao As String = ""
    Private LoccdMatricula As String = ""
    Private LocNmCidade As String = ""
    Private locUF As String = ""
    Private locNmBairroFilial As String = ""
    Private locDsEnderecoFilial As String = ""
    Private locCdCepFilial As String = ""
    Private locdtFichaRescisao As String = ""
    Private LocNmEmpresa As String = ""
    Private locTeste As String = ""
    Private locNrContaFgts As String = ""
    ''' <summary>
    ''' Each VB6FixedString is given its width at construction: 150 here, 29 and 30 below.
    ''' </summary>
    Private locobs As New VB6FixedString(150)
    Private LocnmBanco As New VB6FixedString(29)
    Private locNmAgencia As New VB6FixedString(30)
    Private locMensagem As String = ""
    Private locCdSindicato As String = ""
    Private locSgEstadoCarteira As String = ""
    Private locTpPagto As String = ""
    Private locDsMotivo As String = ""
    Private locCdMotivo As String = ""
    Private LocCdSaqueFgts As String = ""
    Private LocCGC As New VB6FixedString(36)
    Private locDgAgencia As String = ""
    Private locComplemento As New VB6FixedString(8)
    Private locValor As New VB6FixedString(14)
    Private locCabecalho As New VB6FixedString(200)
    Private locdsverba As New VB6FixedString(36)
    Private locnmImpressoraPadrao As String = ""
    Private locLinha As String = ""
    Private LocDsEnderecoPessoa As String = ""
    Private LocSgUfPessoa As String = ""
    Private LocDsCidadePessoa As String = ""
    Private LocDsBairroPessoa As String = ""
    Private LocCdMovimentacaoFgts As String = ""
    Private LocInRetificacao As New VB6FixedString(1)
    Private LocDtEmissaoTermo As String = ""
    Private locNomeTabela As String = ""
    Private glfValorLiquido As String = ""
    Private GlfVerbaHNAnt As String = ""

#End Region

    ''' <summary>
    ''' Only forwards parForm to SUControlador. The field initialisers above run right after the
    ''' base constructor returns.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
