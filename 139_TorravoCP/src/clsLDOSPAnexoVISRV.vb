' Report service for LDO anexo VI data. The constructor hands every report filter to a new
' clsLDOSPAnexoVIDAO, and each obterContainer method returns that DAO's matching container
' unchanged. The filters are therefore fixed for the object's life, and a different selection
' needs a new instance.
Option Explicit On
Option Strict On

Imports SULibrary
Imports frameLDO = GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio

Public Class clsLDOSPAnexoVISRV
#Region " Atributos "
    Private glfLDOSPAnexoVIDAO As clsLDOSPAnexoVIDAO
#End Region

#Region " Implementação ILDOSPAnexoVISRV "
    Public Sub New(ByVal parPosicaoDados As enuPosicaoDados, ByVal parTipoOperacao As String,
                   ByVal parTipoRegistro As Short,
                   ByVal parDtAnoReferencia As Short, ByVal parPortaria42 As Short,
                   ByVal parNmView As String, ByVal parListarSintetico As String)

        ' All seven arguments are forwarded in the order they are received.
        glfLDOSPAnexoVIDAO = New clsLDOSPAnexoVIDAO(parPosicaoDados, parTipoOperacao, parTipoRegistro, parDtAnoReferencia, parPortaria42, parNmView, parListarSintetico)
    End Sub
    Public Function obterContainer() As clsContainer
        Return glfLDOSPAnexoVIDAO.obterContainer
    End Function
    Public Function obterContainerAno() As clsContainer
        Return glfLDOSPAnexoVIDAO.obterContainerAno
    End Function
    Public Function obterContainerAnoMetaFisica() As clsContainer
        Return glfLDOSPAnexoVIDAO.obterContainerAnoMetaFisica
    End Function
    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer
        Return glfLDOSPAnexoVIDAO.obterContainerAnoMetaFisicaEstagios
    End Function
#End Region

End Class
