' Holds a service type's code and description in a plain data class whose properties only read and
' write their backing fields, with no validation or logic.
Imports System.Runtime.Serialization

Public Class TipoServicoReinf

#Region "Variáveis Privadas"
    Private _Codigo As Double
    Private _Descricao As String
#End Region

#Region "Propriedades Públicas"

    ''' <summary>
    ''' The DataMember names CD_TIPOSERVICO and DS_TIPOSERVICO are the serialized names for these
    ''' two properties.
    ''' </summary>
    <DataMember(Name:="CD_TIPOSERVICO")>
    Public Property Codigo As Double
        Get
            Return _Codigo
        End Get
        Set(value As Double)
            _Codigo = value
        End Set
    End Property
    <DataMember(Name:="DS_TIPOSERVICO")>
    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property

#End Region


End Class
