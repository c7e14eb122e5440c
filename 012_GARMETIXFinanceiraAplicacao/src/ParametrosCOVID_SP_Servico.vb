' Flags commitments and revenue collections as COVID from their application code, using the shared
' application-code service and the movement database. Both calculations apply the same rule from
' 2020 on: the code is padded to seven digits and must start with "312". The commitment typing
' field and revenue-nature typing are disabled in every year. The consultation fields depend only
' on the year.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosCOVID_SP_Servico : Implements IParametrosCOVIDServico

#Region "Protected methods"
    ''' <summary>
    ''' Shared: the last constructor's service is used by every instance, and disposing any instance
    ''' disposes it and its Shared DAO.
    ''' </summary>
    Private Shared codigoAplicacaoServico As ICodigoAplicacaoServico

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        codigoAplicacaoServico.Dispose()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(parExercicio As Integer, parDataBaseMovto As DAODatabase, parDataProviderMock As Boolean)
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
    ''' <summary>
    ''' Hidden for every year and either restos value.
    ''' </summary>
    Public Function CampoVisivelDigitacaoEmpenho(parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        Return False
    End Function

    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorEmpenho(parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        '- cálculo de COVID = Cod Aplicação É 31A, 314, 315... = sub matriz especifica (as cods aplic são somente valores numericos)
        If glfExercicio >= 2020 Then
            ' Obter looks the record up by ID; when nothing is found the result is "N".
            Dim lCodigoAplicacao As CodigoAplicacaoViewModel = codigoAplicacaoServico.Obter(parEmpenho.cdAplicacao, glfDataBaseMovto)
            If lCodigoAplicacao IsNot Nothing Then
                ' Codigo is padded to at least seven digits before the first three characters are
                ' compared. For example, 3120001 gives "3120001", so the result is "S". 312 gives
                ' "0000312", which starts "000", so the result is "N". 31200 gives "0031200",
                ' which starts "003", so the result is also "N". A code longer than seven digits
                ' is not padded and is compared from its own first digit.
                If lCodigoAplicacao.Codigo.ToString("0000000").Substring(0, 3) = "312" Then
                    Return "S"
                End If
            End If
        End If

        Return "N"
    End Function

    ''' <summary>
    ''' Revenue-nature typing stays disabled for every nature and year.
    ''' </summary>
    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        Return False
    End Function

    Public Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaArrecadacaoReceita
        Return glfExercicio >= 2020
    End Function

    Public Function CalcularValorArrecadacaoReceita(parMovimento As MovimentoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorArrecadacaoReceita
        '- cálculo de COVID = Cod Aplicação É 31A, 314, 315... = sub matriz especifica (as cods aplic são somente valores numericos)
        If glfExercicio >= 2020 Then
            ' Same rule as for commitments, but reads the movement's CdAplicacao; a year before
            ' 2020, a missing record, or a prefix other than "312" gives "N".
            Dim lCodigoAplicacao As CodigoAplicacaoViewModel = codigoAplicacaoServico.Obter(parMovimento.CdAplicacao, glfDataBaseMovto)
            If lCodigoAplicacao IsNot Nothing Then
                If lCodigoAplicacao.Codigo.ToString("0000000").Substring(0, 3) = "312" Then
                    Return "S"
                End If
            End If
        End If

        Return "N"
    End Function

    Public Function HabilitarCampo(parEmpenho As EmpenhoViewModel) As Boolean Implements IParametrosCOVIDServico.HabilitarCampo
        Return False
    End Function

#End Region
End Class
