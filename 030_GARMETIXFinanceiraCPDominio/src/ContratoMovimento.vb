' Holds one recorded movement of a contract, with DataMember attributes mapping each property to
' an external field name. Sequence numbers, the movement type and the system history code identify
' the row, and the value fields carry movement, credit, debit and balance amounts as given, with
' no calculation linking them.
Imports System.Runtime.Serialization

Public class ContratoMovimento


    <DataMember(Name:="dtMovimento")>
    Public Property DataMovimento As Date
    <DataMember(Name:="nrSequenciaContabilizacao")>
    Public Property NumeroSequenciaContabilizacao As Integer
    <DataMember(Name:="cdTipoMovimento")>
    Public Property CodigoTipoMovimento As Integer
    <DataMember(Name:="cdHistoricoSistema")>
    Public Property CodigoHistoricoSistema As Integer
    <DataMember(Name:="nrSequencia")>
    Public Property NumeroSequencia As Integer
    <DataMember(Name:="nrSequenciaSistema")>
    Public Property NumeroSequenciaSistema As Integer
    <DataMember(Name:="nrComplHistorico")>
    Public Property NumeroComplementoHistorico As Integer
    ''' <summary>
    ''' Kept as the raw string value, not an enumeration.
    ''' </summary>
    <DataMember(Name:="idTipoValor")>
    Public Property TipoValor As String

    <DataMember(Name:="vlMovimento")>
    Public Property vlMovimento As Decimal

    <DataMember(Name:="vlCredito")>
    Public Property vlCredito As Decimal

    <DataMember(Name:="vlDebito")>
    Public Property vlDebito As Decimal

    <DataMember(Name:="vlSaldo")>
    Public Property vlSaldo As Decimal

End Class
