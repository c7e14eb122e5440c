' Pairs a revenue-nature group code with its description, serialized as cdGrupoAssunto and
' dsGrupoAssunto.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
Public Class GrupoNaturezaReceita
    Inherits EntidadeBase(Of GrupoNaturezaReceita)

#Region "ATRIBUTOS"
    ''' <summary>
    ''' Typed as the enuCodigoGruposAssuntoPlano enumeration rather than a number, though values
    ''' outside its named members can still be set through a cast.
    ''' </summary>
    Private _Codigo As enuCodigoGruposAssuntoPlano
    Private _Descricao As String
#End Region

#Region "PROPRIEDADES"
    <DataMember(Name:="cdGrupoAssunto")>
    Public Property Codigo As enuCodigoGruposAssuntoPlano
        Get
            Return _Codigo
        End Get
        Set(value As enuCodigoGruposAssuntoPlano)
            _Codigo = value
        End Set
    End Property

    <DataMember(Name:="dsGrupoAssunto")>
    Public Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property
#End Region

#Region "FUNÇÕES"

#End Region

End Class
