' Reports, for one fiscal year, whether COVID fields on commitment and revenue-collection entry
' should show or be enabled, and the flag value to store. Every check except the revenue-nature
' one compares the constructor's year with 2020. The revenue-nature check asks the shared group
' service whether the nature is in the COVID19 group, using the movement database. Flag
' calculations give "N" and HabilitarCampo gives False for any input.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosCOVID_MG_Servico : Implements IParametrosCOVIDServico

#Region "Protected methods"
    ''' <summary>
    ''' One value for the whole type: constructing any instance overwrites it for all, and disposing
    ''' any instance disposes it.
    ''' </summary>
    Private Shared grupoNaturezaReceitaServico As IGrupoNaturezaReceitaServico

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        grupoNaturezaReceitaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(parExercicio As Integer, parDataBaseMovto As DAODatabase, parDataProviderMock As Boolean)
        grupoNaturezaReceitaServico = New GrupoNaturezaReceitaServico(parDataProviderMock)

        glfExercicio = parExercicio
        glfDataBaseMovto = parDataBaseMovto
    End Sub

#End Region

#Region "Private properties"
    Private glfExercicio As Integer

    Private glfDataBaseMovto As VBLibrary.DAODatabase
#End Region

#Region "Métodos"
    ''' <summary>
    ''' The restos argument has no effect; a year of 2019 yields False, and 2020 or later yields
    ''' True.
    ''' </summary>
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        Return "N"
    End Function

    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        ' Depends on the constructor having run, as both the service and the database are set
        ' there.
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
