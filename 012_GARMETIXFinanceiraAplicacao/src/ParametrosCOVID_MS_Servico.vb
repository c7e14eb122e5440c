' Decides COVID visibility, enabling and flag values for commitment and revenue-collection entry
' in one fiscal year. Only CalcularValorEmpenho reads commitment data: it flags a commitment when
' the year is 2020 or later and its resource source code is in a fixed list. The COVID typing
' field on commitments stays hidden in every year. Consultation fields depend only on the year.
' Revenue-nature typing asks the shared group service about the COVID19 group in the movement
' database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosCOVID_MS_Servico : Implements IParametrosCOVIDServico
#Region "Protected methods"
    ''' <summary>
    ''' Shared, so the last constructor's service is used by all instances and disposed by any of
    ''' them.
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
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        ' Unlike the year-based checks, this returns False for every year and for either restos
        ' value.
        Return False
    End Function

    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        ' The source code is formatted with at least six digits and searched as a substring of
        ' this list. Each entry is six digits between commas, so a six-digit value can match only
        ' a whole entry. For year 2020, source 114331 gives "114331", which is found, so the
        ' result is "S". Source 2340 becomes "002340", which is not found, so the result is "N".
        ' Any year before 2020 gives "N" without searching.
        Dim cd418 As String = "114331,114332,114333,114334,114335,131331,131332,131333,131334,131335"

        '- cálculo de COVID = fonte SICOV 418 - SUS COVID e ISP COVID. No e-mail é: NaturezaMovto = '01' and (cdFonte = '000114331' or cdFonte = '000114332' or cdFonte = '000114333' or cdFonte = '000114334' or cdFonte = '000114335' or cdFonte = '000131331' or cdFonte = '000131332' or cdFonte = '000131333' or cdFonte = '000131334' or cdFonte = '000131335')
        Return If(glfExercicio >= 2020 AndAlso cd418.IndexOf(parEmpenho.cdFonteRecurso.ToString("000000")) >= 0, "S", "N")

    End Function

    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        ' Needs the shared service and movement database assigned by the constructor.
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
