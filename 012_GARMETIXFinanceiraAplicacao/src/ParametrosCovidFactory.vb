' Creates the state-specific COVID parameter service from a state code and fiscal year, passing
' along the databases each service constructor needs.
Imports VBLibrary

Public Class ParametrosCovidFactory

    ''' <summary>
    ''' The mock flag defaults to False and is passed unchanged to whichever service is built.
    ''' </summary>
    Public Function Criar(ByVal parExercicio As Integer,
                          ByVal parEstado As String,
                          ByVal parDataBaseCPC As DAODatabase,
                          ByVal parDataBaseMovto As DAODatabase,
                          ByVal parDataBasePPA As DAODatabase,
                          Optional ByVal parDataProviderMock As Boolean = False
                          ) As IParametrosCOVIDServico

        ' The match on state codes is case-sensitive, so "ms" is not matched and goes to the
        ' exception branch.
        Select Case parEstado
            Case "AP"
                Return New ParametrosCOVID_AP_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "ES"
                Return New ParametrosCOVID_ES_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "MG"
                Return New ParametrosCOVID_MG_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "MS"
                ' MS is the only state split by year: for example, 2021 selects the 2021 service
                ' and 2020 selects the earlier one.
                If parExercicio >= 2021 Then
                    Return New ParametrosCOVID_MS_2021_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
                Else
                    Return New ParametrosCOVID_MS_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
                End If

            Case "PA"
                Return New ParametrosCOVID_PA_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "PE"
                Return New ParametrosCOVID_PE_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "PR"
                ' PR is the only service that takes all three databases.
                Return New ParametrosCOVID_PR_Servico(parExercicio, parDataBaseCPC, parDataBaseMovto, parDataBasePPA, parDataProviderMock)
            Case "RJ"
                Return New ParametrosCOVID_RJ_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "RO"
                Return New ParametrosCOVID_RO_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "RS"
                ' RS takes the movement and PPA databases, but not the CPC one.
                Return New ParametrosCOVID_RS_Servico(parExercicio, parDataBaseMovto, parDataBasePPA, parDataProviderMock)
            Case "SC"
                Return New ParametrosCOVID_SC_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            Case "SP"
                Return New ParametrosCOVID_SP_Servico(parExercicio, parDataBaseMovto, parDataProviderMock)
            ' Any unlisted or Nothing state code throws instead of returning a default service.
            Case Else
                Throw New NotImplementedException("Parâmetros do COVID não definidos para o estado.")
        End Select

    End Function

End Class
