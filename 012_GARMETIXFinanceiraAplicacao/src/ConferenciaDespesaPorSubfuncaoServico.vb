' Fetches expense-by-subfunction check values for one reference month from its DAO and returns
' them as a SULibrary container, with the check type choosing which code list the query receives.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class ConferenciaDespesaPorSubfuncaoServico
    Implements IConferenciaDespesaPorSubfuncaoServico

    ''' <summary>
    ''' Each service instance creates and owns its DAO, which Dispose releases.
    ''' </summary>
    Dim conferenciaDespesaPorSubfuncaoDAO As New ConferenciaDespesaPorSubfuncaoDAO

#Region "Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose
        conferenciaDespesaPorSubfuncaoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos públicos"

    Public Function ObterValores(parTipoConferenciaEducacao As Short, parMesReferencia As Short, parDatabaseMvto As DAODatabase) As SULibrary.clsContainer Implements IConferenciaDespesaPorSubfuncaoServico.ObterValores

        Dim lstConferenciaDespesaPorSubfuncao As List(Of ConferenciaDespesaPorSubfuncaoDTO)

        If parTipoConferenciaEducacao = 0 Then 'Ensino e Valorização dos Profissionais da Educação
            ' The codes go to the DAO as one comma-separated string, not as separate values.
            lstConferenciaDespesaPorSubfuncao = conferenciaDespesaPorSubfuncaoDAO.ObterValores("1,2,3", parMesReferencia, parDatabaseMvto).ToList
        ElseIf parTipoConferenciaEducacao = 1 Then 'Alimentação e Nutrição
            lstConferenciaDespesaPorSubfuncao = conferenciaDespesaPorSubfuncaoDAO.ObterValores("4,5,6", parMesReferencia, parDatabaseMvto).ToList
        Else
            ' Any type other than 0 or 1 yields Nothing instead of an empty container, so callers
            ' must check for it.
            Return Nothing
        End If

        Return lstConferenciaDespesaPorSubfuncao.ToContainer

    End Function

#End Region

End Class
