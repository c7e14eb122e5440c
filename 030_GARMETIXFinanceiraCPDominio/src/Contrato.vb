' Holds one contract's data, with DataMember attributes giving most properties an external field
' name such as "nrContratoInicial". Related objects (management unit, contracting type, supplier)
' sit beside their integer codes, and nothing here keeps the two in step; ContratoBuilder is what
' sets both together. The amendment and movement lists start as empty lists and Saldo as a fresh
' ContratoSaldo, so a new contract can be enumerated and read without null checks. Two contracts
' count as equal only by Id.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio
Imports System.Collections.Generic

Public class Contrato

    <DataMember(Name:="ID")>
    Public Property Id As Integer
    <DataMember(Name:="cdUnidadeGestora")>
    Public Property CodigoUnidadeGestora As Integer
    <DataMember(Name:="dtAnoContratoInicial")>
    Public Property Ano As Integer
    <DataMember(Name:="nrContratoInicial")>
    Public Property Numero As String
    <DataMember(Name:="cdTipoContratacao")>
    Public Property CodigoTipoContratacao As Integer
    <DataMember(Name:="cdFornecedor")>
    Public Property CodigoFornecedor As Integer
    <DataMember(Name:="dtAnoProcesso")>
    Public Property AnoProcesso As Integer
    <DataMember(Name:="nrProcesso")>
    Public Property NumeroProcesso As String
    <DataMember(Name:="dsObjeto")>
    Public Property DescricaoObjeto As String
    Public Property vlGarantia As Decimal
    <DataMember(Name:="dtAssinatura")>
    Public Property DataAssinatura As DateTime
    <DataMember(Name:="dtTermino")>
    Public Property DataTermino As DateTime
    Public Property vlContratoInicial As Decimal
    <DataMember(Name:="dtInicioVigencia")>
    Public Property DataInicioVigencia As DateTime
    <DataMember(Name:="dtRescisao")>
    Public Property DataRescisao As DateTime
    <DataMember(Name:="dtAnoProcessoAdministrativo")>
    Public Property AnoProcessoAdministrativo As Integer
    <DataMember(Name:="nrProcessoAdministrativo")>
    Public Property NumeroProcessoAdministrativo As String
    <DataMember(Name:="dtPublicacao")>
    Public Property DataPublicacao As DateTime
    <DataMember(Name:="cdFonteRecurso")>
    Public Property CodigoFonteRecurso As Integer
    <DataMember(Name:="cdAplicacao")>
    Public Property CodigoAplicacao As Integer
    <DataMember(Name:="VINCULA_ARRECADACAO")>
    Public Property VinculadoArrecadacaoReceita As String
    Public Property UnidadeGestora As UnidadeGestora
    Public Property TipoContratacao As TipoContratacao
    Public Property Fornecedor As PPAFornecedor
    ''' <summary>
    ''' Defaults to an empty list, so a contract that was never loaded still enumerates as zero
    ''' items rather than Nothing.
    ''' </summary>
    Public Property TermosAditivos As IEnumerable(Of TermoAditivoContrato) = New List(Of TermoAditivoContrato)
    Public Property Movimento As IEnumerable(Of ContratoMovimento) = New List(Of ContratoMovimento)
    ''' <summary>
    ''' Starts as a fresh balance with all values at zero, never Nothing, for a new contract.
    ''' </summary>
    Public Property Saldo As ContratoSaldo = New ContratoSaldo
    <DataMember(Name:="SISTEMA_ORIGEM")>
    Public Property SistemaOrigem As enumSistemaOrigem

    ''' <summary>
    ''' Equality ignores every field but Id, so two unsaved contracts whose Id is still the default
    ''' 0 compare equal even if all other data differs.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim contrato = TryCast(obj, Contrato)

        ' Any non-Contrato argument, Nothing included, is unequal.
        If contrato Is Nothing Then
            Return False
        End If

        ' A shortcut; the Id comparison below would give the same result for the same instance.
        If ReferenceEquals(Me, contrato) Then
            Return True
        End If

        Return Id.Equals(contrato.Id)

    End Function

End Class
