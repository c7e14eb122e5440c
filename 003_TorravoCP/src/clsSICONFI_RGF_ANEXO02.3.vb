' Builds the WHEN ... THEN branches of a SQL CASE expression that sorts ledger rows into numbered
' lines. Each branch matches the account code A.cdNivelContabil against LIKE prefix patterns. Each
' function returns one branch as a string ending in a fixed code (22, 25, 26, 27, 29, 30, 32, 33,
' 34 or 35), with no CASE, ELSE or END keyword, so the caller must splice the fragments into a
' larger query that defines the alias A. The fiscal year passed in switches pattern sets at the
' 2018/2019, 2019/2020 and 2020/2021 boundaries, so the same account can land on different lines,
' or on none, depending on the year. Within one CASE, SQL takes the first WHEN that matches, so
' the order in which a caller joins these branches decides the code of any account that matches
' more than one.
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Partial Public Class clsSICONFI_RGF_ANEXO02

    Private Function obterCase_DividaMobiliaria_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        ' The fragment starts with a plain assignment rather than an append, so each call returns
        ' only its own branch, beginning with WHEN.
        mComando = "           WHEN  A.cdNivelContabil Like '2.1.2.1.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.4.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.5.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.2.1.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.8.4.1%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.1.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.3.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.4.01%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.5.01%'"
        ' Every appended piece starts with spaces, so the tokens stay separated even where the
        ' previous piece ends right at a closing quote, as this one does.
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.2.1.01%'"

        ' The test is inclusive: 2018 and earlier take the first set, and 2019 onward take the
        ' second. The two sets are alternatives, not cumulative.
        If parExercicio <= 2018 Then
            mComando &= "          OR A.cdNivelContabil LIKE '2.1.2.1.2.01%' "
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.2.1.2.01%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.8.3%' "
        Else
            mComando &= "          OR A.cdNivelContabil LIKE '2.1.8.4.3%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.1.8.4.4%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.1.8.4.5%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.8.3.1%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.8.3.3%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.8.3.4%'"
            mComando &= "          OR A.cdNivelContabil LIKE '2.2.8.3.5%'"
        End If
        ' THEN closes the branch; the surrounding CASE keyword and any ELSE come from the caller.
        mComando &= "          THEN 22"


        Return mComando

    End Function
    ' 24 - DÍVIDA CONTRATUAL
    ' 25 - Empréstimos
    Private Function obterCase_Emprestimos_Internos_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN  A.cdNivelContabil LIKE '2.1.2.1.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.99%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.4.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.5.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.3.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.3.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.4.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.4.02%' "

        ' From 2020 only the .01.00 and .02.00 children of 2.1.2.5.5 count here; earlier the whole
        ' subgroup does. Example: '2.1.2.5.5.03.01' yields 25 in 2019 through '2.1.2.5.5%'. In
        ' 2020 it misses this branch and is picked up instead by '2.1.2.5.5.03%' in the branch for
        ' 29.
        If parExercicio >= 2020 Then
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.5.01.00%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.5.02.00%' "
        Else
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.5%' "
        End If

        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.3.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.4.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.3.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.3.99%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.4.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.4.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.5.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.5.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.3%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.4%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.5%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.8.1.01%' "

        If parExercicio <= 2018 Then
            ' Up to 2018, each 02 subaccount of 2.1.2.1.1, .3, .4 and .5 is taken except its .05
            ' children; the parentheses keep each NOT LIKE tied to its own LIKE. Example:
            ' '2.1.2.1.3.02.05.01' passes the LIKE but fails the NOT LIKE, so that pair does not
            ' match it.
            mComando &= "              OR (A.cdNivelContabil    LIKE '2.1.2.1.1.02%' "
            mComando &= "             AND A.cdNivelContabil NOT LIKE '2.1.2.1.1.02.05%') "
            mComando &= "              OR A.cdNivelContabil     LIKE '2.1.2.1.2.02%' "
            mComando &= "              OR (A.cdNivelContabil    LIKE '2.1.2.1.3.02%' "
            mComando &= "             AND A.cdNivelContabil NOT LIKE '2.1.2.1.3.02.05%') "
            mComando &= "              OR (A.cdNivelContabil    LIKE '2.1.2.1.5.02%' "
            mComando &= "             AND A.cdNivelContabil NOT LIKE '2.1.2.1.5.02.05%') "
            mComando &= "              OR (A.cdNivelContabil    LIKE '2.1.2.1.4.02%' "
            mComando &= "             AND A.cdNivelContabil NOT LIKE '2.1.2.1.4.02.05%') "
            mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.2.02%' "
        Else

            ' From 2019 the 02 subaccounts count only through their .01 and .98 children, so
            ' '2.1.2.1.1.02.03' matches in 2018 but not in 2019. Some prefixes here repeat ones
            ' added above; a repeated OR term does not change which rows match.
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.1.02.01%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.1.02.98%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.1.03%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.02.01%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.02.98%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.99%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.4.02.01%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.4.02.98%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.4.03%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.5.02.01%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.5.02.98%'"

        End If

        ' The leading space separates THEN from the closing quote of the last pattern.
        mComando &= " THEN 25"

        Return mComando

    End Function

    ''' <summary>
    ''' Yields 26 from a fixed list of prefixes at the 2.1.2 and 2.2.2 levels; the list is the same
    ''' for every year.
    ''' </summary>
    Private Function obterCase_Emprestimos_Externos_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "             WHEN A.cdNivelContabil LIKE '2.1.2.2.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.2.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.6.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.6.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.9.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.2.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.2.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.6.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.6.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.9.1.01%' "
        mComando &= "            THEN 26"

        Return mComando

    End Function

    ''' <summary>
    ''' Yields 27 for the .04 and .05 children of 2.1.2.1.3 and 2.2.2.1.3, the same for every year.
    ''' </summary>
    Private Function obterCase_ReestruturacaoDividaEstadosMunicipios_PorExercicio(ByVal parExercicio As Integer) As String
        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil LIKE '2.1.2.1.3.04%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.1.3.05%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.3.04%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.1.3.05%' "
        mComando &= "           THEN 27"

        Return mComando

    End Function


    ''' <summary>
    ''' Builds the branch yielding 29. Most prefixes apply in every year. From 2020 four more are
    ''' added, and the 2018/2019 switch changes how subgroups 2.1.2.3.1, .3 and .4 are matched.
    ''' </summary>
    Private Function obterCase_Financiamentos_Internos_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN  A.cdNivelContabil LIKE '2.1.2.3.5%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.1.04%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.3.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.3.04%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.4.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.4.04%' "

        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.3.02%' "


        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.4.02%'"

        ' From 2020 this adds the 03 and 04 children of 2.1.2.5.5. Before 2020 those accounts
        ' already fall under '2.1.2.5.5%' in the branch for 25, so the two branches switch
        ' together at the same year.
        If parExercicio >= 2020 Then
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.5.03%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.5.5.04%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.8.5.00%'"
            mComando &= "              OR A.cdNivelContabil LIKE '2.2.3.2.1.02.02%'"
        End If


        mComando &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.01.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.03.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.01.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.02.02%' "

        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.3.1%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.3.3%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.3.4%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.3.5%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.5.1.04%' "


        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.8.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.8.3%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.8.4%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.8.5%' "


        mComando &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.01.02%' "
        mComando &= "              Or A.cdNivelContabil Like '2.2.3.2.1.01.02%' "

        ' Up to 2018, subgroups 2.1.2.3.1, .3 and .4 match whole. From 2019 only their .01 and .02
        ' children match, plus '2.2.3.1.1.10.02%'. Example: '2.1.2.3.4.03' yields 29 in 2018 but
        ' not in 2019, while any '2.1.2.3.5' account matches in every year through the first
        ' pattern.
        If parExercicio <= 2018 Then
            mComando &= "              Or A.cdNivelContabil Like '2.1.2.3.1%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.3%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.4%' "
        Else

            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.1.01%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.1.02%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.3.01%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.3.02%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.4.01%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.3.4.02%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.10.02%' "
        End If

        ' The leading spaces keep THEN apart from the last pattern, whichever year branch appended
        ' it.
        mComando &= "            THEN 29"

        Return mComando

    End Function


    ''' <summary>
    ''' Yields 30 from a fixed list that is the same for every year. The last pattern and THEN share
    ''' one string, and the leading spaces of that piece separate it from the previous pattern,
    ''' which has no trailing space.
    ''' </summary>
    Private Function obterCase_Financiamentos_Externos_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil LIKE '2.1.2.4.1%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.6.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.6.1.04%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.2.9.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.4.1%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.6.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.6.1.04%'"

        mComando &= "              OR A.cdNivelContabil LIKE '2.2.2.9.1.02%' THEN 30 "


        Return mComando

    End Function


    ' 31 - Parcelamento e Renegociação de Dívidas
    Private Function obterCase_ParcelamentoRenegociacaoDividas_DeTributos_PorExercicio(ByVal parExercicio As Integer) As String

        ' Builds the branch yielding 32. Twelve prefixes apply in every year. Up to 2018, six more
        ' with a .2 fifth segment (such as 2.1.4.1.2.12) are added; from 2019 those accounts do
        ' not match this branch.
        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil LIKE  '2.1.4.1.1.12%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.1.3.12%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.2.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.2.4.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.3.1.03%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.3.5.03%' "

        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.1.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.1.3.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.2.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.2.4.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.3.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.3.5.01%' "

        ' Only an upper bound exists here, with no alternative set for later years, so from 2019
        ' the branch holds just the twelve common prefixes.
        If parExercicio <= 2018 Then

            mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.1.2.12%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.2.2.03%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.4.3.2.03%' "

            mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.1.2.02%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.2.2.01%' "
            mComando &= "              OR A.cdNivelContabil LIKE '2.2.4.3.2.01%' "

        End If

        mComando &= "            THEN 32"


        Return mComando

    End Function

    ''' <summary>
    ''' Builds the branch yielding 33. Eight prefixes always apply. The two year checks that follow
    ''' are independent and cumulative: up to 2018 the branch has 8 patterns, 2019 and 2020 give 10,
    ''' and 2021 onward gives 11.
    ''' </summary>
    Private Function obterCase_ParcelamentoRenegociacaoDividas_DeContribuicoesPrevidenciarias_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil LIKE  '2.1.1.4.1.01.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.1.06%'"
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.3.01.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.3.06%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.4.06%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.5.06%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.1.4.1.01%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.1.4.3.01.01%' "

        ' Inclusive lower bound: 2019 itself already adds these two prefixes.
        If parExercicio >= 2019 Then
            mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.2.02%' "
            mComando &= "              Or A.cdNivelContabil Like '2.2.1.4.2.02%' "
        End If

        ' This is a separate If, not an Else of the one above, so for 2021 and later both blocks
        ' run.
        If parExercicio >= 2021 Then
            mComando &= "              Or A.cdNivelContabil Like '2.2.1.4.2.01%' "
        End If

        ' The leading spaces keep THEN apart from whichever pattern was appended last.
        mComando &= "           THEN 33"


        Return mComando

    End Function


    ''' <summary>
    ''' Yields 34 from four fixed prefixes. THEN is appended in the same string as the last pattern.
    ''' </summary>
    Private Function obterCase_ParcelamentoRenegociacaoDividas_DeDemaisContrubuicoesPrevidenciarias_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil Like '2.1.1.4.1.07%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.1.1.4.3.07%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.1.4.1.02%' "
        mComando &= "              OR A.cdNivelContabil LIKE '2.2.1.4.3.02%' THEN 34"


        Return mComando

    End Function


    ''' <summary>
    ''' Builds the branch yielding 35. Before 2021 the branch holds the single prefix
    ''' '2.2.1.4.1.03%'.
    ''' </summary>
    Private Function obterCase_ParcelamentoRenegociacaoDividas_DoFGTS_PorExercicio(ByVal parExercicio As Integer) As String

        Dim mComando As New AutoStringBuilder

        mComando = "            WHEN A.cdNivelContabil LIKE '2.2.1.4.1.03%' "
        ' From 2021 a second prefix is ORed in. Its piece starts with a space, which together with
        ' the trailing space of the first piece keeps the tokens apart.
        If parExercicio >= 2021 Then
            mComando &= " Or A.cdNivelContabil Like '2.1.1.4.1.09%' "
        End If
        ' THEN follows whichever piece came last, so the branch is complete in both year cases.
        mComando &= "           THEN 35"

        Return mComando

    End Function

End Class
