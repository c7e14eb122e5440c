' Holds one bank reconciliation control record: its management unit, sequence and fiscal year
' keys, the sequence and year it originates from, and the dates and text flags for submission and
' regularization. Each property's DataMember attribute sets the name it has when serialized.
' EhValido applies no rules, so any instance counts as valid.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
Public Class ControleConciliacaoBancaria
    Inherits EntidadeBase(Of ControleConciliacaoBancaria)

    Public Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Int16
    <DataMember(Name:="nrSequencia")>
    Public Property NumeroSequencia As Integer
    <DataMember(Name:="dtExercicio")>
    Public Property Exercicio As Int16
    <DataMember(Name:="dtExercicioOrigem")>
    Public Property ExercicioOrigem As Int16
    <DataMember(Name:="nrSequenciaOrigem")>
    Public Property NumeroSequenciaOrigem As Integer
    <DataMember(Name:="idEnviadaTCE")>
    Public Property NumeroSequenciaEnviadaTCE As Integer
    <DataMember(Name:="dtEnviadaTCEData")>
    Public Property DataEnvioTCE As Date
    <DataMember(Name:="idRegularizacaoEnviadaTCE")>
    Public Property RegularizacaoEnviada As String = ""
    <DataMember(Name:="dtRegularizacaoEnviadaTCEData")>
    Public Property DataRegularizacaoTCE As Date
    <DataMember(Name:="idPermiteAlteracaoConcilia")>
    Public Property PermiteAlteracaoConcilia As String = ""
    <DataMember(Name:="idPermiteAlteracaoRegulariza")>
    Public Property PermiteAlteracaoRegulariza As String = ""
#End Region

    ''' <summary>
    ''' Registers no rules and does not call Validate, so ValidationResult is not set by this
    ''' override.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
