' Target value for an annex 06 line, keyed by managing unit, exercise, line number and type.
' Properties without an access modifier are still Public in a VB class.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class Anexo06Meta
    Inherits EntidadeBase(Of Anexo06Meta)

#Region "Propriedades"

    <DataMember(Name:="UNIDADE_GESTORA")>
    Property UnidadeGestora As Integer
    <DataMember(Name:="EXERCICIO")>
    Property Exercicio As Integer
     <DataMember(Name:="NUM_LINHA")>
    Property NumeroLinha As Integer
    <DataMember(Name:="TIPO")>
    Property Tipo As String
    <DataMember(Name:="VALOR")>
    Property Valor As Decimal

#End Region

#Region "Validações"
    ''' <summary>
    ''' Accepts every instance, since no field is checked.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
#End Region

End Class
