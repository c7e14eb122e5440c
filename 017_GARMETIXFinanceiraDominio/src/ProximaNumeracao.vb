' Records the next number to issue for a field of a table, within a unidade gestora and exercicio.
' The constructor takes the number as Int32 and widens it into the Int64 property. EhValido
' returns True without checking any field.
Imports GARMETIX.Financeira.Dominio.Core

Public Class ProximaNumeracao
    Inherits EntidadeBase(Of ProximaNumeracao)

    Public Sub New(codigoUnidadeGestora As Int16, nomeTabela As String, nomeCampo As String, exercicio As Int16, proximoNumero As Int32)
        Me.CodigoUnidadeGestora = codigoUnidadeGestora
        Me.NomeTabela = nomeTabela
        Me.NomeCampo = nomeCampo
        Me.Exercicio = exercicio
        Me.ProximoNumero = proximoNumero

    End Sub


    Public Property CodigoUnidadeGestora As Int16
    Public Property NomeTabela As String
    Public Property NomeCampo As String
    Public Property Exercicio As Int16
    Public Property ProximoNumero As Int64

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
