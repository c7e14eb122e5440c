' Carries one education expense group as plain data: a GrupoDespesaEducacao enum id, a description
' and a Short display order. Each property only stores and returns its backing field, with no
' checks and no defaults beyond those of the types.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio

Public Class clsGrupoDespesaEducacao

    Private _GrupoId As GrupoDespesaEducacao
    Private _Descricao As String
    Private _OrdemExibicao As Short

    Property GrupoId As GrupoDespesaEducacao
        Get
            Return _GrupoId
        End Get
        Set(value As GrupoDespesaEducacao)
            _GrupoId = value
        End Set
    End Property

    Property Descricao As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
        End Set
    End Property

    Property OrdemExibicao As Short
        Get
            Return _OrdemExibicao
        End Get
        Set(value As Short)
            _OrdemExibicao = value
        End Set
    End Property

End Class
