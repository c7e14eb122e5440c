' Describes an Agencia record and checks it with FluentValidation rules. Each Validacao method
' registers one or two rules with RuleFor. Validar registers all of them in a fixed order, runs
' Validate(Me) and stores the outcome in ValidationResult. EhValido triggers Validar and reports
' IsValid, so ValidationResult reflects the current values only after EhValido has run.
Imports System.Runtime.Serialization
Imports FluentValidation


Public Class Agencia 
    Inherits Core.EntidadeBase(Of Agencia)


    <DataMember(Name:="cdBanco")> _
    Public Property CodigoBacen As Short
    <DataMember(Name:="cdAgencia")> _
    Public Property Codigo As Integer
    <DataMember(Name:="dgAgencia")> _
    Public Property Digito As String
    <DataMember(Name:="nmAgencia")> _
    Public Property Nome As String
    <DataMember(Name:="dtAnoCriacao")> _
    Public Property AnoCriacao As Short
    Public Property Ativo As Boolean
    Public Property cdAgenciaTC As String
    Public Property idOperacao As String
    Public Property ID_PPABAIRRO As Integer
    Public Property ID_PPABANCO As Integer
    Public Property IdAgenciaBacen As Integer
    Public Property IdPostoAtendimentoBacen As Integer
    Public Property Tipo As TipoAgenciaBancaria
    Public Property DataInclusao As Date

#Region "Validações"

    Private Sub ValidacaoCodigoBACEN()
        ' Short defaults to 0, so an unset CodigoBacen fails this rule.
        RuleFor(Function(x) x.CodigoBacen). _
            NotEqual(0). _
            WithMessage("O código do BACEN é obrigatório.")
    End Sub

    Private Sub ValidacaoNome()
        RuleFor(Function(x) x.Nome). _
            NotEmpty(). _
            WithMessage("O nome da agência é obrigatório.")

        ' Len(Me.Nome) is evaluated when Validar registers the rule, just before Validate, so the
        ' message shows the current length. Len gives 0 for Nothing, and MaximumLength lets
        ' Nothing pass, which leaves that case to the NotEmpty rule.
        RuleFor(Function(x) x.Nome). _
            MaximumLength(100). _
            WithMessage("O nome da agência tem tamanho máximo de 100 caracteres e foi repassado com o tamanho de " & Len(Me.Nome) & ".")
    End Sub

    Private Sub ValidacaoAgenciaPostoAtendimento()
        ' The check applies only when no posto id is set. IdAgenciaBacen=0 with
        ' IdPostoAtendimentoBacen=0 fails, while IdPostoAtendimentoBacen=7 skips the check.
        RuleFor(Function(x) x.IdAgenciaBacen).GreaterThan(0).When(Function(x) x.IdPostoAtendimentoBacen = 0).WithMessage("A agência não foi vinculada a uma instituição do BACEN.")
    End Sub

    Private Sub ValidacaoAgencia()
        RuleFor(Function(x) x.Codigo). _
            NotEqual(0). _
            WithMessage("O código da agência é obrigatório.")
    End Sub

    Private Sub ValidacaoDigito()

        ' Digito is optional: Nothing and "12" pass, but "123" fails.
        RuleFor(Function(x) x.Digito). _
            MaximumLength(2). _
            WithMessage("O dígito tem tamanho máximo de 2 caracteres e foi repassado com o tamanho de " & Len(Me.Digito) & ".")
    End Sub

    Private Sub ValidacaoAnoCriacao()
        RuleFor(Function(x) x.AnoCriacao). _
            NotEqual(0). _
            WithMessage("O ano de criação é obrigatório.")
    End Sub

    Private Sub ValidacaoOperacao()
        RuleFor(Function(x) x.idOperacao). _
            NotEmpty(). _
            WithMessage("A operação é obrigatória.")
    End Sub

#End Region

    Private Sub Validar()
        ValidacaoCodigoBACEN()
        ValidacaoAgencia()
        ValidacaoDigito()
        ValidacaoNome()
        ValidacaoAgenciaPostoAtendimento()
        ValidacaoAnoCriacao()
        ValidacaoOperacao()
        ' Rules run in the order registered above, so errors in ValidationResult follow that
        ' order.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

  
End Class
