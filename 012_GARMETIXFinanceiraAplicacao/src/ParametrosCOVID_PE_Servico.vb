' Decides COVID visibility, enabling and flags for commitment and revenue-collection entry in one
' fiscal year. A commitment is flagged "S" only from 2020 on, and only when its application
' record, read through the shared application-code service, has Codigo 1. The commitment typing
' field stays hidden in every year. Revenue-nature typing asks the shared group service about the
' COVID19 group. Revenue collections are never flagged.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosCOVID_PE_Servico : Implements IParametrosCOVIDServico
#Region "Protected methods"
    Private Shared grupoNaturezaReceitaServico As IGrupoNaturezaReceitaServico
    ''' <summary>
    ''' Like the group service, this is Shared: the last constructor's instance serves every object,
    ''' and any Dispose call disposes both services.
    ''' </summary>
    Private Shared codigoAplicacaoServico As ICodigoAplicacaoServico

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Disposes both Shared services in sequence; the application-code service in turn disposes
        ' its own Shared DAO.
        grupoNaturezaReceitaServico.Dispose()
        codigoAplicacaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Unlike the sibling classes, the mock flag is optional and defaults to False, so the real
    ''' providers are used when it is omitted.
    ''' </summary>
    Public Sub New(parExercicio As Integer, parDataBaseMovto As DAODatabase, Optional parDataProviderMock As Boolean = False)
        grupoNaturezaReceitaServico = New GrupoNaturezaReceitaServico(parDataProviderMock)
        codigoAplicacaoServico = New CodigoAplicacaoServico(parDataProviderMock)

        glfExercicio = parExercicio
        glfDataBaseMovto = parDataBaseMovto
    End Sub
#End Region

#Region "Private properties"
    Private glfExercicio As Integer

    Private glfDataBaseMovto As VBLibrary.DAODatabase
#End Region

#Region "Métodos"
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        ' Hidden for every year, whatever the restos flag says.
        Return False
    End Function

    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        If glfExercicio >= 2020 Then
            ' Looks the record up by ID through Obter, not by application code. The result is "N"
            ' when the year is before 2020, when no record is found, or when the record's Codigo
            ' is anything other than 1.
            Dim lCodigoAplicacao As CodigoAplicacaoViewModel = codigoAplicacaoServico.Obter(parEmpenho.cdAplicacao, glfDataBaseMovto)
            If lCodigoAplicacao IsNot Nothing Then
                If lCodigoAplicacao.Codigo = 1 Then
                    Return "S"
                End If
            End If
        End If

        Return "N"
    End Function

    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        ' Requires the constructor to have set the shared group service and the movement database.
        Return grupoNaturezaReceitaServico.NaturezaPertenceGrupo(paridNatureza, enuCodigoGruposAssuntoPlano.COVID19, glfDataBaseMovto)
    End Function

    Public Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaArrecadacaoReceita
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorArrecadacaoReceita(parMovimento As MovimentoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorArrecadacaoReceita
        Return "N"
    End Function

    Public Function HabilitarCampo(parEmpenho As EmpenhoViewModel) As Boolean Implements IParametrosCOVIDServico.HabilitarCampo
        Return False
    End Function

#End Region
End Class
