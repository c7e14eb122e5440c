' Links a sequence number from the previous fiscal year to a sequence in the current one. It keeps
' the system sequence, the original sequence, the user code and a date alongside them. EhValido
' applies no rules.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
Public Class MovimentoAnteriorConciliacaoBancaria
    Inherits EntidadeBase(Of MovimentoAnteriorConciliacaoBancaria)

    Public Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Int16
    ''' <summary>
    ''' The property names are shorter than the serialized names: NumeroSequenciaSistemaAnterior is
    ''' exchanged as nrSequenciaSistemaExercicioAnterior.
    ''' </summary>
    <DataMember(Name:="nrSequenciaSistemaExercicioAnterior")>
    Public Property NumeroSequenciaSistemaAnterior As Integer
    <DataMember(Name:="nrSequenciaExercicioAnterior")>
    Public Property NumeroSequenciaAnterior As Integer
    <DataMember(Name:="nrSequenciaExercicioAtual")>
    Public Property NumeroSequencia As Integer
    <DataMember(Name:="nrSequenciaOriginal")>
    Public Property NumeroSequenciaOriginal As Integer
    <DataMember(Name:="cdUsuario")>
    Public Property CodigoUsuario As Integer
    <DataMember(Name:="dtAtual")>
    Public Property DataAtual As Date

#End Region

    ''' <summary>
    ''' Always returns True without running Validate.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
