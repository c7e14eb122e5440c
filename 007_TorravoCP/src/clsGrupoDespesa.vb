' Holds one expense's link to an education subgroup and a teaching type.
' clsGrupoDespesaDAO.GravarGrupo reads all three properties to find the matching
' teaching-type/subgroup row and save GRUPO_DESPESA, while ExcluirGrupoDespesa uses only
' cdDespesa.
Option Strict Off
Option Explicit On


Public Class clsGrupoDespesa

    Private glfCdDespesa As Integer
    Private glfSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao
    Private glfTipoEnsino As clsTipoEnsino

    Property cdDespesa As Integer
        Set(value As Integer)
            glfCdDespesa = value
        End Set
        Get
            Return glfCdDespesa
        End Get
    End Property

    Property subGrupoDespesaEducacao As clsSubGrupoDespesaEducacao
        Set(value As clsSubGrupoDespesaEducacao)
            glfSubGrupoDespesaEducacao = value
        End Set
        Get
            Return glfSubGrupoDespesaEducacao
        End Get
    End Property

    Property tipoEnsino As clsTipoEnsino
        Set(value As clsTipoEnsino)
            glfTipoEnsino = value
        End Set
        Get
            Return glfTipoEnsino
        End Get
    End Property

End Class
