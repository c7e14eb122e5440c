' Holds the version constants and builds two release numbers: one for the running system and one
' stored in the database. In development mode, the system release is VERSAO_ATUAL followed by a
' three-digit count of days since 1 January of the version's year. Otherwise it is the fixed
' VERSAO_RELEASE_SISTEMA. Both functions can apply the same display mask.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Public Module modControleVersao

    ''' <remarks>Quando alterar alguma coisa na "subStatementSql" do método "UpgradeSchema.vb" (CPUpgradeVersao) precisa subir a versão aqui.</remarks>
    Public Const VERSAO_AUDESP As Int32 = 5050400
    Public Const VERSAO_PCASP As Int32 = 5130100
    Public Const VERSAO_PRIMEIRA_VIRADA_ANUAL_PCASP As Int32 = 5140100
    Public Const VERSAO_ATUAL As Int32 = 5220100
    Public Const VERSAO_RELEASE_DLL As String = "5220100103"
    Private Const VERSAO_RELEASE_SISTEMA As String = "5220100104"
    Public Const VERSAO_MINIMA_TORRAVO_AR As String = "5210126" 'Adicionado Obrigatoriedade Nota Prevista Execucao Antecipação de Receita
    Public Const VERSAO_MINIMA_TORRAVO_LC As String = "5210129" 'CP.Link com Identificação de Carteira Minima ao adicionar Link

    ''' <summary>
    ''' Shortcut that returns the unformatted release number.
    ''' </summary>
    Public Function fugRetornaNumeroRelease() As String

        Return fugRetornaNumeroRelease(False)

    End Function

    Public Function fugRetornaNumeroRelease(ByVal parRetornaValorFormatado As Boolean) As String

        Dim stgNumeroRelease As String
        Dim dtmDataInicio As Date
        Dim dtmDataCorrente As Date
        Dim intQtdDiasVersao As Integer

        ' Digits 2 and 3 of VERSAO_ATUAL give the year: 5220100 yields "22", so the start date is
        ' 01/01/2022.
        dtmDataInicio = CDate("01/01/" & 2000 + Mid(VERSAO_ATUAL, 2, 2))

        If fugModoDesenvolvimento() Then
            dtmDataCorrente = fugRetornaDataCorrente()

            intQtdDiasVersao = VB6VariantMethods.DateDiff6("d", dtmDataInicio, dtmDataCorrente, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

            ' The day count is capped at 999 so that the suffix always stays three digits; for
            ' example, 10/02/2022 gives 40 days and the release "5220100040".
            If intQtdDiasVersao > 999 Then
                intQtdDiasVersao = 999
            End If
            stgNumeroRelease = VERSAO_ATUAL & VB6Methods.Format6(intQtdDiasVersao, "000", 0, 0)
        Else
            stgNumeroRelease = VERSAO_RELEASE_SISTEMA
        End If

        If parRetornaValorFormatado Then
            ' The mask splits the ten digits into groups, so "5220100104" becomes "522.01.00-104".
            fugRetornaNumeroRelease = VB6Methods.Format6(stgNumeroRelease, "000\.00\.00-000", 0, 0)
        Else
            fugRetornaNumeroRelease = stgNumeroRelease
        End If

    End Function

    Public Function fugRetornaNumeroReleaseBancoDados(ByVal parRetornaValorFormatado As Boolean) As String

        'O release atual do banco de dados, que é inserido no schema da carga, é diferente da versão do sistema.

        Dim stgNumeroRelease As String

        ' The value comes from the Parametros table rather than from the constants, so it reflects
        ' what the database load recorded.
        stgNumeroRelease = supValorSQL("SELECT nrVersaoRelease FROM Parametros WITH (NOLOCK)", _
                                       512, _
                                       glbDataBaseCPODBC, _
                                       "nrVersaoRelease", _
                                       0)

        If parRetornaValorFormatado Then
            fugRetornaNumeroReleaseBancoDados = VB6Methods.Format6(stgNumeroRelease, "000\.00\.00-000", 0, 0)
        Else
            fugRetornaNumeroReleaseBancoDados = stgNumeroRelease
        End If

    End Function

End Module
