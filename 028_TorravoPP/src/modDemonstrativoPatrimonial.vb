' Exposes a patrimonial statement query to outside callers and keeps the module-level state that
' the statement routines share. The public wrapper runs the full search with some options fixed,
' then returns the name of the temporary table held in module state. Callers must read that table
' name only after a successful call.
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Imports [AS].GridPaginada
Imports MelroNex
Imports VBLibrary

Partial Public Module modDemonstrativoPatrimonial

#Region "Variáveis"

#Region "Parte 1"

    Private Const locConstCdOperacao_SaldoAnterior As Short = 99

    Private SnfTabela As DAORecordset

    Private snfRelatorio As DAORecordset

    Private snfClassificacaoXContaContabil As DAORecordset

    Private glfUltNivelContaContabilInf As Short

    Private glfNrNivel As Short

    Private glfPosicaoNivel As Short

    Private glfPosicao As Short

    Public glfInPrimeiraImpressao As Boolean

    Private glfContador As Integer

    Private glfLinha As String = ""

    Public glfTamanhoMascara As Short

    Private glfIndMtzDemonstrativo As Integer

    Private glfCdContaContabil As Integer

    ''' <summary>
    ''' Two decimals with grouped thousands; for example, 1234567.5 shows as 1,234,567.50 under a
    ''' culture that groups with commas. The total mask allows more integer digits for grand totals.
    ''' </summary>
    Public Const MASCARA As String = "###,###,##0.00"
    Public Const MASCARA_TOTAL_GERAL As String = "###,###,###,##0.00"

    Public glfMascara As String = ""

    ''' <summary>
    ''' The wrapper reads this public field to return the table name, so it must hold the current
    ''' result's table once the search succeeds.
    ''' </summary>
    Public glfNmTabelaTMP As String = ""

#End Region


#Region "Parte 5"

    Private LocMtzContaContabil() As TpContaContabil

    Public glfMtzDemonstrativo() As TpDemonstrativo

#End Region

#Region "Parte 10"

    Private SnpParametrosGerais As DAORecordset

    Private glfAnoMascaraClassificacao As Short

    Private glfDtInicio As Date

    Private glfDtFim As Date

    Private glfCdNivel As String = ""

    Private glfInNatureza As String = ""


    Private glfConsideraDepreciacao As Boolean

#End Region

#End Region


#Region "Parte 1"

    Public Function FunPesquisaDadosDemonstrativoPatrimonialDLL(ByVal parcdUnidadeGestora As Integer,
                                              ByVal parDtInicio As Date,
                                              ByVal parDtFim As Date,
                                              ByVal parListarContaContabil As Boolean,
                                              ByVal parListarClassificacao As Boolean,
                                              ByVal parListarLocalizacao As Boolean,
                                              ByVal parDetalhamentoES As Boolean,
                                              ByRef parNmTabelaDemonsPat As String,
                                              ByVal parConsideraDepreciacao As Boolean) As Boolean

        ' Defaulting to False means any failed search returns False and leaves
        ' parNmTabelaDemonsPat as the caller passed it.
        FunPesquisaDadosDemonstrativoPatrimonialDLL = False

        ' The three extra flags are fixed as False, True and False, so DLL callers cannot change
        ' those options.
        If FunPesquisaDadosDemonstrativoPatrimonial(parcdUnidadeGestora, parDtInicio, parDtFim, parListarContaContabil, parListarClassificacao, parListarLocalizacao, parDetalhamentoES, False, True, parConsideraDepreciacao, False) Then
            ' This is read only after the search returns True, so it reflects the state that
            ' search left.
            parNmTabelaDemonsPat = glfNmTabelaTMP
            FunPesquisaDadosDemonstrativoPatrimonialDLL = True
        End If
    End Function

#End Region

End Module
