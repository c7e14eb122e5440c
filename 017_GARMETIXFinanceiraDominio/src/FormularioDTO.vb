' Carries only a form identifier, exposed as IdFormulario under key idFormularioGerador.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports FluentValidation
Public Class FormularioDTO
    Inherits EntidadeBase(Of FormularioDTO)

    <DataMember(Name:="idFormularioGerador")>
    Public Property IdFormulario As Integer

End Class
