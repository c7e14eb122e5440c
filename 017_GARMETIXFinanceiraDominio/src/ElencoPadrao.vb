' Carries one record whose five properties map to external names through DataMember, such as
' AnoMovimento to dtAnoMovimento.
Option Strict On
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ElencoPadrao
   Inherits EntidadeBase(Of ElencoPadrao)

   <DataMember(Name:="dtAnoMovimento")>
   Public Property AnoMovimento As Short

   <DataMember(Name:="cdElencoPadraoTC")>
   Public Property Codigo As Short

   <DataMember(Name:="dsElencoPadraoTC")>
   Public Property Descricao As String

   <DataMember(Name:="dsNivelContabil")>
   Public Property NivelContabil As String

   <DataMember(Name:="idUltimoNivel")>
   Public Property UltimoNivel As String

   Public Overrides Function EhValido() As Boolean

      ' No rules are checked, so every instance counts as valid, even with empty or zero fields.
      Return True

   End Function

End Class
