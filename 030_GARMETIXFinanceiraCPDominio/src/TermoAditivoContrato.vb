' Plain data holder for a contract amendment, with no base class and no validation. It links back
' to its Contrato and to a TermoAditivoContratoSaldo balance object.
Imports System.Runtime.Serialization

''' <summary>
''' Entidade que representa o Termo Aditivo do Contrato
''' </summary>
Public Class TermoAditivoContrato

    <DataMember(Name:="ID")>
    Public Property Id As Integer
    <DataMember(Name:="nrTermoAditivo")>
    Public Property Numero As String
    <DataMember(Name:="DtAnoTermoAditivo")>
    Public Property Ano As Integer
    <DataMember(Name:="dsAlteracao")>
    Public Property Descricao As String
    <DataMember(Name:="dtAssinatura")>
    Public Property DataAssinatura As DateTime
    ''' <summary>
    ''' Unlike the properties around it, idOperacao has no DataMember attribute, and neither do
    ''' Contrato and Saldo, so none of them gets a mapped serialized name.
    ''' </summary>
    Public Property idOperacao As String
    <DataMember(Name:="dtTermino")>
    Public Property DataTermino As DateTime
    <DataMember(Name:="vlTermoAditivo")>
    Public Property Valor As Decimal
    <DataMember(Name:="dtInicioVigencia")>
    Public Property DataInicioVigencia As DateTime
    <DataMember(Name:="dtPublicacao")>
    Public Property DataPublicacao As DateTime
    Public Property Contrato As Contrato
    Public Property Saldo As TermoAditivoContratoSaldo
End Class
