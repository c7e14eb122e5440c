' Holds an application-code group: its code, the fiscal year it belongs to and its description,
' each serialized under the name in its DataMember attribute.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
''' <summary>
''' Modelo referente ao conceito Grupo Código de Aplicação do domínio do negócio
''' </summary>
Public Class GrupoCodigoAplicacao
    Inherits EntidadeBase(Of GrupoCodigoAplicacao)

#Region "ATRIBUTOS"
    Private _Codigo As Integer
    ''' <summary>
    ''' The year is a Short, serialized as dtAnoExercicioGrupo even though it is a number and not a
    ''' Date.
    ''' </summary>
    Private _Ano As Short
    Private _Descricao As String
#End Region

#Region "PROPRIEDADES"
    <DataMember(Name:="cdGrupoCodigoAplicacao")>
    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get

        Set(value As Integer)
            _Codigo = value
        End Set
    End Property

    <DataMember(Name:="dtAnoExercicioGrupo")>
    Public Property Ano As Short
        Get
            Return _Ano
        End Get
        Set(value As Short)
            _Ano = value
        End Set
    End Property

    <DataMember(Name:="dsGrupoCodigoAplicacao")>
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
