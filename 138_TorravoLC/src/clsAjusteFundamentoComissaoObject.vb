''' <summary>
''' Holds one candidate pairing of a commission, identified by its ordinance number and commission
''' type, with one legal basis (year, number, type code, description). Selecionado marks whether the
''' row is picked for saving: the repository builds rows with it False, and its list-saving Grava
''' writes only rows where it is True.
''' </summary>
Public Class clsAjusteFundamentoComissaoObject

    Sub New(pSelecionado As Boolean, pNumeroPortariaComissao As String, pTipoComissao As String, pAnoFundamento As Short, pNumeroFundamento As String, pTipoFundamento As Short, pDescricaoFundamento As String)
        MyClass.Selecionado = pSelecionado
        MyClass.NumeroPortariaComissao = pNumeroPortariaComissao
        MyClass.TipoComissao = pTipoComissao
        MyClass.AnoFundamento = pAnoFundamento
        MyClass.NumeroFundamento = pNumeroFundamento
        MyClass.TipoFundamento = pTipoFundamento
        MyClass.DescricaoFundamento = pDescricaoFundamento
    End Sub

    Public Property Selecionado As Boolean
    Public Property NumeroPortariaComissao As String
    Public Property TipoComissao As String
    Public Property AnoFundamento As Short
    Public Property NumeroFundamento As String
    Public Property TipoFundamento As Short
    Public Property DescricaoFundamento As String

End Class
