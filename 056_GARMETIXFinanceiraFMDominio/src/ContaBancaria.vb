Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' EhValido checks only the bank, the branch and the current account. The other properties, such as
''' the check and agreement fields, have no rule here.
''' </summary>
Public Class ContaBancaria
    Inherits EntidadeBase(Of ContaBancaria)

#Region "Propriedades"

    ''' <summary>
    ''' Identificador Banco
    ''' </summary>
    <DataMember(Name:="ID_BANCO")>
    Public Property IdBanco As Integer

    ''' <summary>
    ''' Identificador Agência
    ''' </summary>
    <DataMember(Name:="ID_AGENCIA")>
    Public Property IdAgencia As Integer

    ''' <summary>
    ''' Conta corrente
    ''' </summary>
    <DataMember(Name:="CONTA_CORRENTE")>
    Public Property ContaCorrente As String

    ''' <summary>
    ''' Dígito Conta corrente
    ''' </summary>
    <DataMember(Name:="CONTA_CORRENTE_DIGITO")>
    Public Property ContaCorrenteDigito As String

    ''' <summary>
    ''' Código Agência no TC
    ''' </summary>
    <DataMember(Name:="AGENCIA_TC")>
    Public Property AgenciaTC As String

    ''' <summary>
    ''' Código da conta corrente no TC
    ''' </summary>
    <DataMember(Name:="CONTA_CORRENTE_TC")>
    Public Property ContaCorrenteTC As String

    ''' <summary>
    ''' Identificador Formulário Cheque
    ''' </summary>
    <DataMember(Name:="ID_FORMULARIO_CHEQUE")>
    Public Property FormularioCheque As Integer

    ''' <summary>
    ''' Código da sequência utilizada pelo cheque
    ''' </summary>
    <DataMember(Name:="CODIGO_SEQUENCIA_CHEQUE")>
    Public Property CodigoSequenciaCheque As Short

    ''' <summary>
    ''' Numero sequencial do próximo cheque
    ''' </summary>
    <DataMember(Name:="PROXIMO_CHEQUE")>
    Public Property ProximoCheque As Integer

    ''' <summary>
    ''' Identificação de conta convenio
    ''' </summary>
    <DataMember(Name:="CONTA_CONVENIO")>
    Public Property ContaConvenio As Boolean

    ''' <summary>
    ''' Número do convenio da conta
    ''' </summary>
    <DataMember(Name:="NUMERO_CONVENIO")>
    Public Property NumeroConvenio As String

    ''' <summary>
    ''' Conta utilizada para repasse de recurso da união
    ''' </summary>
    <DataMember(Name:="CONTA_RECURSO_FEDERAL")>
    Public Property ContaRecursoFederal As Boolean

#End Region

#Region "Validações"

    ''' <summary>
    ''' Valida se o banco está preenchido
    ''' </summary>
    Private Sub ValidarBanco()

        ' GreaterThan(0) rejects the default value 0 as "not informed", and it also rejects
        ' negative ids.
        RuleFor(Function(x) x.IdBanco).GreaterThan(0).WithMessage("O 'Banco' deve ser informado.")

    End Sub

    ''' <summary>
    ''' Valida se a agência está preenchida
    ''' </summary>
    Private Sub ValidarAgencia()

        ' The same rule applies as for the bank. Both 0 and negative ids fail.
        RuleFor(Function(x) x.IdAgencia).GreaterThan(0).WithMessage("A 'Agência' deve ser informado.")

    End Sub

    ''' <summary>
    ''' Valida se a conta corrente está preenchida
    ''' </summary>
    Private Sub ValidarContaCorrente()

        ' A null value also fails NotEmpty, so the same message can appear twice.
        RuleFor(Function(x) x.ContaCorrente).NotNull().WithMessage("A 'Conta Corrente' deve ser informada.")
        ' NotEmpty also rejects text made only of white space, such as "   ".
        RuleFor(Function(x) x.ContaCorrente).NotEmpty().WithMessage("A 'Conta Corrente' deve ser informada.")
        ' The limit counts characters of ContaCorrente alone. The check digit is held in
        ' ContaCorrenteDigito and is not counted here.
        RuleFor(Function(x) x.ContaCorrente).Length(1, 12).WithMessage("A 'Conta Corrente' precisa ter entre 1 e 12 caracteres.")

    End Sub

    ''' <summary>
    ''' Validações
    ''' </summary>
    Private Sub Validar()

        ValidarBanco()
        ValidarAgencia()
        ValidarContaCorrente()

        ' The rules are registered by the calls above. Validate must run after them so that it
        ' sees all of them.
        ValidationResult = Validate(Me)

    End Sub

    ''' <summary>
    ''' Each call rebuilds the rules and replaces ValidationResult, so the result reflects the
    ''' current property values.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean

        Validar()
        Return ValidationResult.IsValid

    End Function

#End Region

End Class
