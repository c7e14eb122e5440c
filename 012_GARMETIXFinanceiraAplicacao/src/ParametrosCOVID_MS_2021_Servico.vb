' Holds the COVID parameter rules for state MS from fiscal year 2021 on. Most of its logic is one
' check that marks a resource source as COVID or not. Commitment and revenue calculations return
' "S" or "N" from that check. The query-field switches depend only on the stored fiscal year, and
' every entry-field switch returns False.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ParametrosCOVID_MS_2021_Servico
    Implements IParametrosCOVIDServico


#Region "Variaveis Globais"
    ''' <summary>
    ''' The fiscal year passed to the constructor; it is the only state used by the Habilitar
    ''' methods.
    ''' </summary>
    Private glfExercicio As Integer
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Empty: the class holds no resources to release.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Pads the code to six digits and takes the last three. For example, 1331 becomes "001331",
    ''' giving "331", which is in the list, so the result is True. The list has only comma-separated
    ''' three-digit groups, so a three-digit match is always a whole code. For a code with more than
    ''' six digits, the middle digits are taken instead.
    ''' </summary>
    Private Function FonteRecursoCovid(ByVal parFonteRecurso As Integer) As Boolean
        ' 01/04 - Anexo III
        Return "331,332,333,334,335,336,340,341".IndexOf(parFonteRecurso.ToString("000000").Substring(3, 3)) >= 0
    End Function

    Sub Dispose() Implements IParametrosCOVIDServico.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Construtor"
    ''' <summary>
    ''' Only the fiscal year is kept; the database and mock arguments are not stored.
    ''' </summary>
    Public Sub New(ByVal parExercicio As Integer,
                    ByVal parDataBaseMovto As DAODatabase,
                    ByVal parDataProviderMock As Boolean)

        glfExercicio = parExercicio
    End Sub
#End Region


    ''' <summary>
    ''' The field is never visible during commitment entry, whatever the argument.
    ''' </summary>
    Public Function CampoVisivelDigitacaoEmpenho(ByVal parEmissaoEmpenhoRestos As Boolean) As Boolean Implements IParametrosCOVIDServico.CampoVisivelDigitacaoEmpenho
        Return False
    End Function

    ''' <summary>
    ''' Fiscal year 2021 or later enables the field; 2020 gives False.
    ''' </summary>
    Public Function HabilitarCampoConsultaEmpenho() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaEmpenho
        Return glfExercicio >= 2021
    End Function

    ''' <summary>
    ''' Returns "S" when the commitment's resource source passes FonteRecursoCovid and "N"
    ''' otherwise; for example, source 2340 becomes "002340", whose suffix "340" gives "S".
    ''' </summary>
    Public Function CalcularValorEmpenho(ByVal parEmpenho As EmpenhoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorEmpenho
        ' UC01 Fluxo alternativo: Digitacao
        ' Sub Rotina rspRotinas(10): rspRotinas.pubfunCalculaValoresEmpenho()
        ' Sub Rotina rspRotinas(146): rspRotinas.pubfunValidarAno()
        ' Sub Rotina ( valCalculoValoresPadrao6 ) => If cdFonteRecurso está no intervalo "331,332,333,334,335,336,340,341" Then Value = "S" Else Value = "N"

        If Not FonteRecursoCovid(parEmpenho.cdFonteRecurso) Then
            Return "N"
        End If
        Return "S"
    End Function

    ''' <summary>
    ''' Revenue entry never enables the field, whatever the nature id.
    ''' </summary>
    Public Function HabilitarCampoDigitacaoArrecadacaoReceita(ByVal paridNatureza As Integer) As Boolean Implements IParametrosCOVIDServico.HabilitarCampoDigitacaoArrecadacaoReceita
        Return False
    End Function

    ''' <summary>
    ''' Same year rule as HabilitarCampoConsultaEmpenho.
    ''' </summary>
    Public Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean Implements IParametrosCOVIDServico.HabilitarCampoConsultaArrecadacaoReceita
        Return glfExercicio >= 2021
    End Function

    ''' <summary>
    ''' Applies the same resource-source check as CalcularValorEmpenho, but to the movement's source
    ''' code.
    ''' </summary>
    Public Function CalcularValorArrecadacaoReceita(ByVal parMovimento As MovimentoViewModel) As String Implements IParametrosCOVIDServico.CalcularValorArrecadacaoReceita
        ' rspArrecadacaoReceita.pubfunCalculaValoresArrecadacao
        ' Sub Rotina rspRotinas(146): rspRotinas.pubfunValidarAno()
        ' GoSub achouRegistro : Sub Rotina ( valCalculoValoresPadrao6 ) => If cdFonteRecurso está no intervalo "331,332,333,334,335,336,340,341" Then Value = "S" Else Value = "N"

        If Not FonteRecursoCovid(parMovimento.CdFonteRecurso) Then
            Return "N"
        End If
        Return "S"
    End Function

    ''' <summary>
    ''' Always False, whatever the commitment.
    ''' </summary>
    Public Function HabilitarCampo(ByVal parEmpenho As EmpenhoViewModel) As Boolean Implements IParametrosCOVIDServico.HabilitarCampo
        Return False
    End Function


End Class
