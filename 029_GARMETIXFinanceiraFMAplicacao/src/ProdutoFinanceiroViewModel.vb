' Describes a financial product with its type, its opening and closing dates, its bank account
' link and several classification codes, plus validation state. Clone builds a field-by-field copy
' of the data.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ProdutoFinanceiroViewModel
    Implements ICloneable
    Public Property Id As Int32
    Public Property Codigo As Int32
    Public Property Descricao As String
    Public Property Tipo As FM.Dominio.TipoProdutoFinanceiro
    Public Property DataAbertura As DateTime
    ''' <summary>
    ''' Not nullable, so a product without a closing date still carries a value, DateTime.MinValue
    ''' unless set.
    ''' </summary>
    Public Property DataEncerramento As DateTime
    Public Property TipoContaCorrente As Int16
    Public Property IdTipoComplementoBancario As Int32
    Public Property IdTipoAplicacaoFinanceiro As Int32
    Public Property CodigoFundoInvestimento As Int32
    ''' <summary>
    ''' Links the account by id only, unlike the reconciliation parameters, which hold a full
    ''' ContaBancariaViewModel.
    ''' </summary>
    Public Property IdContaBancaria As Int32
    Public Property IdTipoContaTCE As Int32
    Public Property CodigoTipoContaTC As Int32
    Public Property SaldoExtratoAplicado As Boolean

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
    ''' <summary>
    ''' Copies the fourteen data properties but leaves ValidationResult and CascadeMode at their
    ''' defaults. Descricao is a string, so reassigning it on the copy leaves the original
    ''' unchanged.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New ProdutoFinanceiroViewModel() With {
        .Id = Id,
        .Codigo = Codigo,
        .Descricao = Descricao,
        .Tipo = Tipo,
        .DataAbertura = DataAbertura,
        .DataEncerramento = DataEncerramento,
        .TipoContaCorrente = TipoContaCorrente,
        .IdTipoComplementoBancario = IdTipoComplementoBancario,
        .IdTipoAplicacaoFinanceiro = IdTipoAplicacaoFinanceiro,
        .CodigoFundoInvestimento = CodigoFundoInvestimento,
        .IdContaBancaria = IdContaBancaria,
        .IdTipoContaTCE = IdTipoContaTCE,
        .CodigoTipoContaTC = CodigoTipoContaTC,
        .SaldoExtratoAplicado = SaldoExtratoAplicado
    }
    End Function
End Class
