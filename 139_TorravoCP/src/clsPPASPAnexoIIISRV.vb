' Service for PPA anexo III report data. The constructor passes the data position, version, key,
' operation and record type, Portaria 42 flag, view name and synthetic-listing option into a new
' clsPPASPAnexoIIIDAO. Every other method returns that DAO's result unchanged, so the filters are
' fixed for the life of the instance.
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio


Public Class clsPPASPAnexoIIISRV
#Region " Atributos "
    Private glfPPASPAnexoIIIDAO As clsPPASPAnexoIIIDAO
#End Region

#Region " Métodos de Implementação IPPASPAnexoIIISRV "

    ''' <summary>
    ''' The eight arguments reach the DAO in the order received.
    ''' </summary>
    Public Sub New(ByVal parPosicaoDados As enuPosicaoDados, ByVal parVersao As Integer, ByVal parChave As Integer, ByVal parTipoOperacao As String, ByVal parTipoRegistro As Short, ByVal parPortaria42 As Short, ByVal parNmView As String, ByVal parListarSintetico As String)
        glfPPASPAnexoIIIDAO = New clsPPASPAnexoIIIDAO(parPosicaoDados, parVersao, parChave, parTipoOperacao, parTipoRegistro, parPortaria42, parNmView, parListarSintetico)
    End Sub

    Public Function obterContainer() As clsContainer
        Return glfPPASPAnexoIIIDAO.obterContainer
    End Function

    Public Function obterContainerAno() As clsContainer
        Return glfPPASPAnexoIIIDAO.obterContainerAno()
    End Function

    Public Function obterContainerAnoMetaFisica() As clsContainer
        Return glfPPASPAnexoIIIDAO.obterContainerAnoMetaFisica()
    End Function

    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer
        Return glfPPASPAnexoIIIDAO.obterContainerAnoMetaFisicaEstagios()
    End Function

    ''' <summary>
    ''' The position is handed straight to the DAO, which alone turns it into a PPA year string.
    ''' </summary>
    Function getAnoPPA(pos As Integer) As String
        Return glfPPASPAnexoIIIDAO.getAnoPPA(pos)
    End Function

#End Region

End Class
