' Builds the WHEN branches of a SQL CASE expression that sorts ledger accounts into numbered
' report lines, matching prefixes of A.cdNivelContabil with LIKE, and joins them into one column
' expression. Each helper takes a fiscal year and picks its line number by year band (before 2020,
' 2020–2021, from 2022), because the numbering shifts between those bands. Some helpers also add
' or drop account patterns by year, or build no branch at all.
' obterCases_DividaConsolidada_PorExercicio calls the helpers with the same year and concatenates
' their fragments in a fixed order, so the query that receives the text must expose a table
' aliased A.
Option Explicit On

Partial Public Class clsSICONFI_RGF_ANEXO02

    Private Const LINHA_ANTECIPACOES_RECEITA_ORCAMENTARIA As String = "58"
    Private Const LINHA_DEPOSITOS As String = "56"
    Private Const LINHA_DEPOSITOS_DEDUCAO As String = "61"
    Private Const LINHA_PASSIVOATUARIAL As String = "54"

    Private Function obterCase_PrecatoriosAnteriores05052000_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = "52"

        ' Tests run from the newest year down, so 2023 stops at the first branch and never reaches
        ' the >= 2020 one.
        If parExercicio >= 2022 Then
            strLinha = "55"
        ElseIf parExercicio >= 2020 Then
            strLinha = LINHA_PASSIVOATUARIAL
        End If

        ' Every literal starts with spaces so the concatenated pieces never glue SQL tokens
        ' together; the result is a bare WHEN ... THEN n branch with no CASE or END of its own.
        strCase = "            WHEN A.cdNivelContabil LIKE '2.1.1.1.1.04.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.1.1.05.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.2.1.04.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.2.1.05.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.3.1.03.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.3.1.04.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.05.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.06.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.07.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.08.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.1.1.03.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.1.1.04.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.2.1.02.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.2.1.03.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.3.1.02.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.3.1.03.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.04.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.05.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.06.01%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.07.01%' THEN " & strLinha

        Return strCase
    End Function


    ''' <summary>
    ''' Same twenty prefixes as the previous helper but ending in .03 instead of .01, so the two
    ''' branches cannot match the same account; the line is 53 before 2020, 55 in 2020–2021 and 56
    ''' from 2022.
    ''' </summary>
    Private Function obterCase_PrecatoriosPosteriores05052000_NaoincluidosDC_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = "53"

        If parExercicio >= 2022 Then
            strLinha = LINHA_DEPOSITOS
        ElseIf parExercicio >= 2020 Then
            strLinha = "55"
        End If

        strCase = "            WHEN A.cdNivelContabil LIKE  '2.1.1.1.1.04.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.1.1.05.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.2.1.04.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.2.1.05.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.3.1.03.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.1.3.1.04.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.05.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.06.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.07.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.3.1.1.08.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.1.1.03.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.1.1.04.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.2.1.02.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.2.1.03.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.3.1.02.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.1.3.1.03.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.04.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.05.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.06.03%' " &
                    "              OR A.cdNivelContabil LIKE '2.2.3.1.1.07.03%' THEN " & strLinha

        Return strCase
    End Function

    Private Function obterCase_PassivoAtuarial_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = LINHA_PASSIVOATUARIAL

        If parExercicio >= 2022 Then
            strLinha = "57"
        ElseIf parExercicio >= 2020 Then
            strLinha = LINHA_DEPOSITOS
        End If

        strCase = "            WHEN A.cdNivelContabil LIKE '2.2.7.2%' THEN " & strLinha

        Return strCase
    End Function

    ''' <summary>
    ''' Builds a deposits branch and a deduction branch only while glbExercicio is before 2022; that
    ''' outer test reads the global year, not parExercicio, so from a global 2022 on no branch is
    ''' built whatever year is passed.
    ''' </summary>
    Private Function obterCase_DepositosEconsignacoesSemContrapartida_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder

        If glbExercicio >= 2022 Then
        Else
            Dim strLinha As String = IIf(parExercicio < 2020, LINHA_DEPOSITOS, LINHA_ANTECIPACOES_RECEITA_ORCAMENTARIA)
            Dim strLinhaDeducao As String = IIf(parExercicio < 2020, LINHA_DEPOSITOS_DEDUCAO, LINHA_DEPOSITOS_DEDUCAO + 2)

            ' Up to 2017 only one account pattern is mapped, to a hard-coded 56, and no deduction
            ' branch is emitted.
            If parExercicio <= 2017 Then
                strCase = "            WHEN A.cdNivelContabil LIKE '2.2.8.8.1.04.03%' THEN 56"
            Else
                strCase = "            WHEN A.cdNivelContabil LIKE '2.1.8.8.1.01%' "
                strCase = strCase & "              OR A.cdNivelContabil LIKE '2.1.8.8.1.04.01%' "
                strCase = strCase & "              OR A.cdNivelContabil LIKE '2.1.8.8.1.04.02%' "
                strCase = strCase & "              OR A.cdNivelContabil LIKE '2.2.8.8.1.04.01%' "

                ' Account 1.1.3.5.1.09 joins the deposits line only from 2020.
                If parExercicio >= 2020 Then
                    strCase = strCase & "              OR A.cdNivelContabil LIKE '1.1.3.5.1.09%' "
                End If

                strCase = strCase & "              OR A.cdNivelContabil LIKE '2.2.8.8.1.04.02%' THEN " & strLinha
                ' The second WHEN sends the 1.1.3.5.1.01 and 1.1.3.5.1.04 accounts to the
                ' deduction line; its leading spaces keep it apart from the number that closes the
                ' first branch.
                strCase = strCase & "            WHEN A.cdNivelContabil LIKE '1.1.3.5.1.01%' "
                strCase = strCase & "              OR A.cdNivelContabil LIKE '1.1.3.5.1.04%' THEN " & strLinhaDeducao

            End If

        End If

        Return strCase
    End Function

    Private Function obterCase_RPnaoProcessado_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = ""

        If parExercicio >= 2022 Then
            strLinha = LINHA_ANTECIPACOES_RECEITA_ORCAMENTARIA
        ElseIf parExercicio >= 2020 Then
            strLinha = "59"
        Else
            strLinha = "57"
        End If

        strCase = "            WHEN A.cdNivelContabil LIKE '6.3.1.1%' "

        strCase = strCase & "             OR A.cdNivelContabil LIKE '6.3.1.2%' "
        If parExercicio <= 2017 Then
            strCase = strCase & "         OR A.cdNivelContabil LIKE '6.3.1.3%' "
        End If

        strCase = strCase & "             OR A.cdNivelContabil LIKE '6.3.1.5%' "
        strCase = strCase & "             OR A.cdNivelContabil LIKE '6.3.1.7.1%' THEN " & strLinha

        Return strCase
    End Function

    Private Function obterCase_AntecipacoesReceitaOrcamentaria_ARO_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = "57"

        If parExercicio >= 2022 Then
            strLinha = "59"
        ElseIf parExercicio >= 2020 Then
            strLinha = "60"
        Else
            strLinha = LINHA_ANTECIPACOES_RECEITA_ORCAMENTARIA
        End If

        strCase = "             WHEN A.cdNivelContabil LIKE '2.1.2.1.1.02.05%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.2.1.3.02.05%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.2.1.4.02.05%' " &
                    "              OR A.cdNivelContabil LIKE '2.1.2.1.5.02.05%' THEN " & strLinha

        Return strCase
    End Function

    Private Function obterCase_DividaContatualPPP_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder
        Dim strLinha = "59"

        If parExercicio >= 2022 Then
            strLinha = "60"
        ElseIf parExercicio >= 2020 Then
            strLinha = LINHA_DEPOSITOS_DEDUCAO
        End If


        If parExercicio >= 2018 Then
            strCase = "            WHEN A.cdNivelContabil LIKE '2.1.8.6.1.01%' "
            strCase = strCase & "              OR A.cdNivelContabil LIKE '2.2.8.6.1.01%' "
            strCase = strCase & "              OR A.cdNivelContabil LIKE '2.2.8.6.1.99%' "
            strCase = strCase & " THEN " & strLinha
        End If

        Return strCase
    End Function

    Private Function obterCase_ApropriacaoDepositosJudiciais_PorExercicio(parExercicio As Integer) As String
        Dim strCase = New AutoStringBuilder

        If glbExercicio >= 2022 Then
            strCase = "            WHEN A.cdNivelContabil LIKE '2.1.8.9.1.01.05%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.3.01.05%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.4.01.05%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.5.01.05%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.1.01.06%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.3.01.06%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.4.01.06%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.1.8.9.5.01.06%' "
            strCase = strCase & " THEN 61"

        ElseIf parExercicio >= 2020 Then
            strCase = "            WHEN A.cdNivelContabil LIKE '2.1.8.8.1.03%' "
            strCase = strCase & "             OR A.cdNivelContabil LIKE '2.2.8.8.1.03%' "
            strCase = strCase & " THEN 62"
        End If

        Return strCase
    End Function

    ''' <summary>
    ''' Wraps all fragments in CASE ... ELSE 999 END aliased nrLinha, with a trailing comma so the
    ''' caller can follow it with more select columns. SQL takes the first WHEN that matches, so the
    ''' call order decides the line whenever patterns overlap, and rows matched by none get 999.
    ''' </summary>
    Private Function obterCases_DividaConsolidada_PorExercicio(parExercicio As Integer) As String
        Dim strCase As New AutoStringBuilder

        strCase = "            CASE " & obterCase_DividaMobiliaria_PorExercicio(parExercicio) & " " &
                obterCase_Emprestimos_Internos_PorExercicio(parExercicio) & " " &
                obterCase_Emprestimos_Externos_PorExercicio(parExercicio) & " " &
                obterCase_ReestruturacaoDividaEstadosMunicipios_PorExercicio(parExercicio) & " " &
                obterCase_Financiamentos_Internos_PorExercicio(parExercicio) & " " &
                obterCase_Financiamentos_Externos_PorExercicio(parExercicio) & " " &
                obterCase_ParcelamentoRenegociacaoDividas_DeTributos_PorExercicio(parExercicio) & " " &
                obterCase_ParcelamentoRenegociacaoDividas_DeContribuicoesPrevidenciarias_PorExercicio(parExercicio) & " " &
                obterCase_ParcelamentoRenegociacaoDividas_DeDemaisContrubuicoesPrevidenciarias_PorExercicio(parExercicio) & " " &
                obterCase_ParcelamentoRenegociacaoDividas_DoFGTS_PorExercicio(parExercicio) & " " &
                obterCase_ParcelamentoRenegociacaoDividas_ComInstituicaoNaoFinanceira_PorExercicio(parExercicio) & " " &
                obterCase_DemaisDividasContratuais_PorExercicio(parExercicio) & " " &
                obterCase_PrecatoriosPosteriores05052000_inclusiveVencidosEnaoPagos_PorExercicio(parExercicio) & " " &
                obterCase_OutrasDividas_PorExercicio(parExercicio) & " " &
                obterCase_DisponibilidadeCaixaBruta_PorExercicio(parExercicio) & " " &
                obterCase_DisponibilidadeCaixaBruta__RestosPagarProcessados_PorExercicio(parExercicio) & " " &
                ObterCase_DepositosRestituiveisValoresVinculados(parExercicio) & " " &
                ObterCase_DemaisHaveresFinanceiros_PorExercicio(parExercicio) & " " &
                obterCase_PrecatoriosAnteriores05052000_PorExercicio(parExercicio) & " " &
                obterCase_PrecatoriosPosteriores05052000_NaoincluidosDC_PorExercicio(parExercicio) & " " &
                obterCase_PassivoAtuarial_PorExercicio(parExercicio) & " " &
                obterCase_DepositosEconsignacoesSemContrapartida_PorExercicio(parExercicio) & " " &
                obterCase_RPnaoProcessado_PorExercicio(parExercicio) & " " &
                obterCase_AntecipacoesReceitaOrcamentaria_ARO_PorExercicio(parExercicio) & " " &
                obterCase_DividaContatualPPP_PorExercicio(parExercicio) & " " &
                "" & " " &
                obterCase_ApropriacaoDepositosJudiciais_PorExercicio(parExercicio) & " " &
                "            ELSE 999" & "            END                                       AS nrLinha,"
        Return strCase
    End Function
End Class
