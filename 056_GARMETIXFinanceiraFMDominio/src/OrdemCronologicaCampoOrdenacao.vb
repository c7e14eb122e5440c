' Links a field code to a chronological order id and gives that field a sort position, checked
' with FluentValidation. EhValido calls Validar, which registers the id, field and position rules
' and then runs Validate on the instance. The result is stored in ValidationResult, and IsValid is
' read from it.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class OrdemCronologicaCampoOrdenacao
    Inherits EntidadeBase(Of OrdemCronologicaCampoOrdenacao)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Obtém ou define a "Ordem Cronológica"  
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="ID_ORDEM_CRONOLOGICA")>
    Public Property IdOrdemCronologica As Integer

    ''' <summary>
    ''' Obtém ou define o "Código do Campo"  
    ''' </summary>
    <Runtime.Serialization.DataMember(Name:="CD_CAMPO")>
    Public Property CodigoCampo As Integer

    ''' <summary>
    ''' Obtém ou define a "Ordem" do Campo
    ''' </summary>
    Public Property Ordem As Int16

    Private Sub ValidarOrdemCronologica()
        RuleFor(Function(x) x.IdOrdemCronologica).
            GreaterThan(0).
            WithMessage("A 'Ordem Cronológica' deve ser informado.")
    End Sub

    Private Sub ValidarCodigoCampo()
        RuleFor(Function(x) x.CodigoCampo).
            GreaterThan(0).
            WithMessage("O 'Código do Campo' deve ser informado.")
    End Sub

    Private Sub ValidarOrdem()
        ' Ordem is Int16, so the bound is passed as CShort. A position of 0, the default, fails,
        ' while 1 and above pass.
        RuleFor(Function(x) x.Ordem).
            GreaterThan(CShort(0)).
            WithMessage("A 'Ordem' deve ser informada.")
    End Sub

    Private Sub Validar()
        ValidarOrdemCronologica()
        ValidarCodigoCampo()
        ValidarOrdem()

        ' Runs after the three registrations, so each of those rules is evaluated.
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()

        Return Me.ValidationResult.IsValid
    End Function
End Class
