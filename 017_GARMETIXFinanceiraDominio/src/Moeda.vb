' Validates a record with a name, a symbol and a one-character flag using FluentValidation.
' Validar first registers rules through the four helpers and then runs the base Validate.
Option Strict On
Option Explicit On

Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class Moeda
   Inherits EntidadeBase(Of Moeda)

   <DataMember(Name:="NOME")>
   Public Property Nome As String

   <DataMember(Name:="SIMBOLO")>
   Public Property Simbolo As String

   <DataMember(Name:="UTILIZA_COTACAO")>
   Public Property UtilizaCotacao As Char

   Private Sub Validar()

      ValidarCodigo()
      ValidarNome()
      ValidarSimbolo()
      ValidarUtilizaCotacao()

      ' This must come after the helper calls, because Validate checks only rules that are already
      ' registered.
      Me.ValidationResult = MyBase.Validate(Me)

   End Sub

   Public Overrides Function EhValido() As Boolean

      Validar()

      Return Me.ValidationResult.IsValid

   End Function

   Private Sub ValidarCodigo()

      ' Id comes from the base class. Zero or any negative value fails, so Id = 0 yields the
      ' 'Código' message.
      RuleFor(Function(x) x.Id).GreaterThan(0).WithMessage("O 'Código' deve ser informado.")

   End Sub

   Private Sub ValidarNome()

      RuleFor(Function(x) x.Nome).NotNull().WithMessage("O 'Nome' deve ser informado.")

      RuleFor(Function(x) x.Nome).NotEmpty().WithMessage("O 'Nome' deve ser informado.")

      ' A 101-character Nome fails only here. An empty Nome fails both NotEmpty and this rule,
      ' giving two messages.
      RuleFor(Function(x) x.Nome).Length(1, 100).WithMessage("O 'Nome' precisa ter entre 1 e 100 caracteres.")

   End Sub

   Private Sub ValidarSimbolo()

      RuleFor(Function(x) x.Simbolo).NotNull().WithMessage("O 'Símbolo' deve ser informado.")

      RuleFor(Function(x) x.Simbolo).NotEmpty().WithMessage("O 'Símbolo' deve ser informado.")

   End Sub

   Private Sub ValidarUtilizaCotacao()

      RuleFor(Function(x) x.UtilizaCotacao).NotNull().WithMessage("A opção 'Utiliza Cotação' deve ser informada.")

      ' For a Char, NotEmpty rejects the default Chr(0) that an unset property holds.
      RuleFor(Function(x) x.UtilizaCotacao).NotEmpty().WithMessage("A opção 'Utiliza Cotação' deve ser informada.")

   End Sub

End Class
