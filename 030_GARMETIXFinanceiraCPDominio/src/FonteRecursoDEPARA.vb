' Holds one fiscal-year mapping from a source funding code to a destination funding code, and
' checks it with FluentValidation rules inherited from EntidadeBase. EhValido calls Validar, which
' registers the year rule and both code rules, runs them on this instance and stores the result
' that EhValido returns.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Imports System.Runtime.Serialization

''' <summary>
''' Relaciona as fontes de recurso de/para
''' Fonte de recurso de origem
''' Fonte de recurso de destino
''' </summary>
Public Class FonteRecursoDEPARA
       Inherits EntidadeBase(Of FonteRecursoDEPARA)

#Region "Parâmetros"

       <DataMember(Name:="EXERCICIO")>
       Public Property Exercicio As Int16

       <DataMember(Name:="CDFONTERECURSO_DE")>
       Public Property cdFonteRecursoDE As Integer

       <DataMember(Name:="CDFONTERECURSO_PARA")>
       Public Property cdFonterecursoPARA As Integer
#End Region

#Region "Métodos de Estado"
       Private Sub ValidarExercicio()
           RuleFor(Function(x) x.Exercicio).NotEqual(0).WithMessage("O Exercício é obrigatório.")
       End Sub

       Private Sub ValidarFonteRecurso()
           RuleFor(Function(x) x.cdFonteRecursoDE).NotEqual(0).WithMessage("O Código da Fonte de Recursos da Origem é obrigatório.")
           RuleFor(Function(x) x.cdFonterecursoPARA).NotEqual(0).WithMessage("O Código da Fonte de Recursos do Destino é obrigatório.")
       End Sub


       Private Sub Validar()

           ValidarExercicio()
           ValidarFonteRecurso()

           ' Validate has to come after both rule methods, because it applies only the rules
           ' already registered. A new instance has all three fields at 0, so it gets three error
           ' messages.
           ValidationResult = Validate(Me)
       End Sub

       Public Overrides Function EhValido() As Boolean

           Validar()

           Return ValidationResult.IsValid
       End Function

#End Region


   End Class
