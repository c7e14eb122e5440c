' Records one suspension entry for a process: its indicator, suspension id, decision date, deposit
' id, change date, situation and a status value. Unlike its siblings it adds no EhValido override,
' and its DataMember names match the property names.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ProcessoReinfSuspensao
    Inherits EntidadeBase(Of ProcessoReinfSuspensao)

    <DataMember(Name:="IdProcesso")>
    Public Property IdProcesso As Integer

    <DataMember(Name:="cdIndicativo")>
    Public Property cdIndicativo As Double

    <DataMember(Name:="IdSuspensao")>
    Public Property IdSuspensao As String

    <DataMember(Name:="DataDecisao")>
    Public Property DataDecisao As DateTime

    <DataMember(Name:="IdDeposito")>
    Public Property IdDeposito As String

    <DataMember(Name:="DataAlteracao")>
    Public Property DataAlteracao As DateTime

    <DataMember(Name:="IdSituacao")>
    Public Property IdSituacao As String

    ''' <summary>
    ''' Status is typed with StatusProcessoReinfSuspensao rather than a string.
    ''' </summary>
    <DataMember(Name:="IdStatus")>
    Public Property IdStatus As StatusProcessoReinfSuspensao

End Class
