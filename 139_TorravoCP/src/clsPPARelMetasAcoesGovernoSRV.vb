' Thin service in front of clsPPARelMetasAcoesGovernoDAO. The constructor passes all ten report
' filters, from consolidation and unidade gestora to reference date, into a new DAO, and every
' other method returns that DAO's result unchanged. The filters stay fixed for each instance.
Option Explicit On


Imports SULibrary
Imports GARMETIX.Financeira.Dominio


Public Class clsPPARelMetasAcoesGovernoSRV
#Region " Atributos "
    Private glfPPARelMetasAcoesGovernoDAO As clsPPARelMetasAcoesGovernoDAO
#End Region

#Region " Métodos de Implementação IPPARelMetasAcoesGovernoSRV "

    Public Sub New(ByVal parConsolidado As Boolean, ByVal parUnidadeGestora As String, ByVal parPosicaoDados As enuPosicaoDados, ByVal parVersao As Integer, ByVal parChave As Integer,
                   ByVal parOrgao As String, ByVal parUnidade As String, ByVal parDepartamento As String, ByVal parPrograma As String, ByVal parDtReferencia As String)
        glfPPARelMetasAcoesGovernoDAO = New clsPPARelMetasAcoesGovernoDAO(parConsolidado, parUnidadeGestora, parPosicaoDados, parVersao, parChave, parOrgao, parUnidade, parDepartamento, parPrograma, parDtReferencia)
    End Sub

    Public Function obterContainer() As clsContainer
        Return glfPPARelMetasAcoesGovernoDAO.obterContainer
    End Function

    Public Function obterContainerAno() As clsContainer
        Return glfPPARelMetasAcoesGovernoDAO.obterContainerAno
    End Function

    ''' <summary>
    ''' The position goes straight to the DAO, which alone turns it into a PPA year string.
    ''' </summary>
    Function getAnoPPA(ByVal pos As Integer) As String
        Return glfPPARelMetasAcoesGovernoDAO.getAnoPPA(pos)
    End Function

#End Region

End Class
