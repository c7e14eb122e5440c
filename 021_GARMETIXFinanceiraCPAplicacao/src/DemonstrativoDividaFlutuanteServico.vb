' Serves three separate queries from one DemonstrativoDividaFlutuanteDAO, built in the constructor
' from the management-unit code and database handle; each public method calls its matching DAO
' method and converts the result into an SULibrary container, with no filtering or reshaping of
' its own.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Utils

Public Class DemonstrativoDividaFlutuanteServico

    Private glfPPARelDemonstrativoDividaFlutuanteDAO As DemonstrativoDividaFlutuanteDAO

    Sub New(ByVal parUnidadeGestora As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase)
        glfPPARelDemonstrativoDividaFlutuanteDAO = New DemonstrativoDividaFlutuanteDAO(parUnidadeGestora, parDataBaseMovto)
    End Sub


    Public Function obterRestosAPagarProcessados() As SULibrary.clsContainer

        Return glfPPARelDemonstrativoDividaFlutuanteDAO.restosAPagarProcessados().ToContainer

    End Function

    Public Function obterRestosAPagarNaoProcessados() As SULibrary.clsContainer

        Return glfPPARelDemonstrativoDividaFlutuanteDAO.restosAPagarNaoProcessados().ToContainer

    End Function

    Public Function obterQuadroDepositos() As SULibrary.clsContainer

        Return glfPPARelDemonstrativoDividaFlutuanteDAO.quadroDepositos().ToContainer

    End Function

End Class
