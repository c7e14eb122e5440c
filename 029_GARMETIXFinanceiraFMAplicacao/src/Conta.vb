' Holds bank account data for the application layer. ContaCorrenteFormatada builds a display
' string from the account number and its check digit, and Clone copies the data fields into a new
' instance. The second class groups a financial product, a bank account and accounting and
' management unit codes as one set of bank reconciliation parameters.
Imports System.ComponentModel
Imports FluentValidation
Imports FluentValidation.Results

Public Class ContaBancariaViewModel
    Implements ICloneable
    Public Property Id As Int32
    Public Property IdBanco As Int32
    Public Property IdAgencia As Int32
    Public Property ContaCorrente As String

    ''' <summary>
    ''' Informar somente o dígito sozinho
    ''' </summary>
    Public Property ContaCorrenteDigito As String
    Public Property AgenciaTC As String
    Public Property ContaCorrenteTC As String
    Public Property FormularioCheque As Int16
    Public Property CodigoSequenciaCheque As Int16
    Public Property ProximoCheque As Int32

    Public Property ContaConvenio As Boolean
    Public Property NumeroConvenio As String
    Public Property ContaRecursoFederal As Boolean

    Public ReadOnly Property ContaCorrenteFormatada As String
        Get
            ' A null, empty or whitespace-only digit returns the bare number; otherwise "12345"
            ' and "6" give "12345-6".
            If String.IsNullOrWhiteSpace(ContaCorrenteDigito) Then Return ContaCorrente Else Return ContaCorrente + "-" + ContaCorrenteDigito
        End Get
    End Property

    Public Property ValidationResult As ValidationResult

    Public Property CascadeMode As CascadeMode

    ''' <summary>
    ''' Copies every data property but not ValidationResult or CascadeMode, so a clone starts with
    ''' no validation result and a default CascadeMode.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New ContaBancariaViewModel() With {
        .Id = Id,
        .IdBanco = IdBanco,
        .IdAgencia = IdAgencia,
        .ContaCorrente = ContaCorrente,
        .ContaCorrenteDigito = ContaCorrenteDigito,
        .AgenciaTC = AgenciaTC,
        .ContaCorrenteTC = ContaCorrenteTC,
        .FormularioCheque = FormularioCheque,
        .CodigoSequenciaCheque = CodigoSequenciaCheque,
        .ProximoCheque = ProximoCheque,
        .ContaConvenio = ContaConvenio,
        .NumeroConvenio = NumeroConvenio,
        .ContaRecursoFederal = ContaRecursoFederal
        }
    End Function
End Class

Public Class ConciliacaoBancariaParametroDadoBancarioViewModel
    Public Property ProdutoFinanceiro As ProdutoFinanceiroViewModel
    Public Property ContaBancaria As ContaBancariaViewModel
    Public Property CodigoContaContabil As Int32
    Public Property CodigoUnidadeGestora As Int16
End Class
