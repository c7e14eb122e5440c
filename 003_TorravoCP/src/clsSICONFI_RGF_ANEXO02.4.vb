Option Strict Off
Option Explicit On

Imports CP2019.APIEXCEL
Imports CP2019.modMensagens
Imports CP2019.modFuncoes
Imports CP2019.modConstantesGerais
Imports CP2019.DAOGenerico
Imports CP2019
Imports VBLibrary

Partial Public Class clsSICONFI_RGF_ANEXO02

    'TRECHOS DE SCRIPT FIXOS
    Private Function obterCase_ParcelamentoRenegociacaoDividas_ComInstituicaoNaoFinanceira_PorExercicio(ByVal parExercicio As Integer) As String
        ' Returns a single WHEN … THEN 36 branch with no CASE or END, to be spliced inside a CASE
        ' expression. Every appended piece starts with spaces, so SQL tokens stay apart when
        ' joined.
        Dim sb As New VBLibrary.AutoStringBuilder

        sb = "            WHEN "
        If parExercicio <= 2017 Then
            sb &= "             A.cdNivelContabil LIKE '2.1.3.1.1.01.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.03.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.01.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.02.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.01.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.2.1.01.02%' "
        Else
            sb &= "             A.cdNivelContabil LIKE '2.1.3.1.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.03.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.02.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.2.1.01.03%' "
            ' The additions are cumulative: 2018 yields six patterns, 2019 yields seven, and 2020
            ' onward yields eight.
            If parExercicio >= 2019 Then
                sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.10.03%' "
            End If
            If parExercicio >= 2020 Then
                sb &= "              OR A.cdNivelContabil LIKE '2.2.3.2.1.02.03%' "
            End If
        End If
        sb &= "              THEN 36"

        Return sb.ToString
    End Function
    Private Function obterCase_DemaisDividasContratuais_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        sb = "            WHEN "
        If parExercicio <= 2017 Then
            sb &= "            A.cdNivelContabil LIKE '2.1.3.1.1.01.03%'"
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.03.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.2.1.02.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.2.1.01.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.8.1%'"
        Else
            If glbExercicio <= 2018 Then
                sb &= "            A.cdNivelContabil LIKE '2.1.8.1%'"
                sb &= "              OR A.cdNivelContabil LIKE '2.2.8.1%'"
            Else
                sb &= "             A.cdNivelContabil Like '2.1.8.1.1%'"
                sb &= "              OR A.cdNivelContabil Like '2.1.8.1.3%'"
                sb &= "              OR A.cdNivelContabil Like '2.1.8.1.4%'"
                sb &= "              OR A.cdNivelContabil Like '2.1.8.1.5%'"
                sb &= "              OR A.cdNivelContabil LIKE '2.2.8.1.1%'"
                sb &= "              OR A.cdNivelContabil Like '2.2.8.1.3%'"
                sb &= "              OR A.cdNivelContabil LIKE '2.2.8.1.4%'"
                sb &= "              OR A.cdNivelContabil Like '2.2.8.1.5%'"
            End If
        End If
        sb &= "            THEN 37"

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns the WHEN … THEN 38 branch. The base list, used in every year, matches only '.02'
    ''' subaccounts. From 2019 five whole groups are added, with no subaccount suffix.
    ''' </summary>
    Private Function obterCase_PrecatoriosPosteriores05052000_inclusiveVencidosEnaoPagos_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        sb = "            WHEN "
        sb &= "                 A.cdNivelContabil Like '2.1.1.1.1.04.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.1.1.1.05.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.1.2.1.04.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.1.2.1.05.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.1.3.1.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.1.3.1.04.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.05.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.06.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.07.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.08.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.1.1.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.1.1.04.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.2.1.02.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.2.1.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.3.1.02.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.1.3.1.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.04.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.05.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.06.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.07.02%' "
        If parExercicio >= 2019 Then
            sb &= "              OR A.cdNivelContabil LIKE '2.1.1.1.1.07%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.1.2.1.07%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.3.1.1.11%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.1.1.1.07%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.3.1.1.11%' "
        End If
        sb &= "           THEN 38"

        Return sb.ToString
    End Function
    Private Function obterCase_OutrasDividas_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        If parExercicio >= 2022 Then
            sb = "  WHEN A.cdNivelContabil LIKE '8.5.3.7%' "
            sb &= "   OR A.cdNivelContabil LIKE '8.6.3.2.1%' "
            sb &= "   OR A.cdNivelContabil LIKE '8.6.3.2.2%' "
        Else
            sb = "  WHEN A.cdNivelContabil LIKE '8.5.3.7%' "
            If parExercicio >= 2020 Then
                sb &= " OR A.cdNivelContabil LIKE '8.9.4%' "
            End If
        End If
        sb &= " THEN 39 "

        Return sb.ToString
    End Function
    ''' <summary>
    ''' Returns the WHEN … THEN 42 branch. '1.1.1.1.1.06' counts only before 2020, and from 2022
    ''' groups 1.1.1.3.1, .3, .4 and .5 are added. Pattern counts: 2019 has 9, 2020–2021 have 8, and
    ''' 2022 onward has 12.
    ''' </summary>
    Private Function obterCase_DisponibilidadeCaixaBruta_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        If parExercicio >= 2022 Then
            sb = "            WHEN "
            sb &= "                 A.cdNivelContabil LIKE '1.1.1.1.1.01%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.19%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.30%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.50%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.01%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.03%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.3.1%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.3.3%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.3.4%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.3.5%' "
        Else
            sb = "            WHEN "
            sb &= "                 A.cdNivelContabil LIKE '1.1.1.1.1.01%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.02%' "
            If parExercicio < 2020 Then
                sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.06%' "
            End If
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.19%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.30%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.1.1.50%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.01%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.02%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.1.2.1.03%' "
        End If
        sb &= "           THEN 42 "

        Return sb.ToString
    End Function
    Private Function obterCase_DisponibilidadeCaixaBruta__RestosPagarProcessados_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        sb = "            WHEN "
        sb &= "                 A.cdNivelContabil Like '6.3.2.1%' "
        ' This piece ends without a trailing space. The pieces after it rely on their own leading
        ' spaces to keep the OR separate.
        sb &= "              OR A.cdNivelContabil LIKE '6.3.2.7%'"
        If parExercicio >= 2018 Then
            sb &= "          OR A.cdNivelContabil LIKE '6.3.1.3%'"
        End If
        If parExercicio >= 2021 Then
            sb &= "          OR A.cdNivelContabil LIKE '6.2.2.1.3.07%'"
        End If
        sb &= "           THEN 43 "

        Return sb.ToString
    End Function
    Private Function ObterCase_DepositosRestituiveisValoresVinculados(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        If parExercicio >= 2022 Then
            sb = "            WHEN "
            sb &= "                 A.cdNivelContabil LIKE '2.1.8.8.1%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.8.8.3%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.8.8.4%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.1.8.8.5%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.8.8.1%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.8.8.3%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.8.8.4%' "
            sb &= "              OR A.cdNivelContabil LIKE '2.2.8.8.5%' "
            sb &= "           THEN 44 "
        End If

        Return sb.ToString
    End Function

    Private Function ObterCase_DemaisHaveresFinanceiros_PorExercicio(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        If parExercicio >= 2022 Then
            sb = ObterCase_DemaisHaveresFinanceiros_2022()
        Else
            sb = ObterCase_DemaisHaveresFinanceiros(parExercicio)
        End If

        Return sb.ToString
    End Function
    Private Function ObterCase_DemaisHaveresFinanceiros(ByVal parExercicio As Integer) As String
        Dim sb As New VBLibrary.AutoStringBuilder

        sb = "            WHEN "
        sb &= "                 A.cdNivelContabil LIKE '1.1.2.4.1.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.1.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.1.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.3.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.3.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.3.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.4.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.4.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.4.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.5.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.5.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.5.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.9.1.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.9.3.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.9.4.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.2.9.5.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.1.1.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.1.1.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.1.1.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.1.1.15%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.1.1.99%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.2%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.3%' "
        ' This takes the whole 1.1.4.9.1 group. The 2022 list names five of its subaccounts one by
        ' one, so any other subaccount under that group is not counted from 2022.
        sb &= "              OR A.cdNivelContabil LIKE '1.1.4.9.1%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.03.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.99.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.3.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.3.99%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.03.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.03.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.03.04%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.99%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.03.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.03.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.03.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.03.04%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.99%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.01%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.02%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.03%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.04%' "
        sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.99%' "
        If parExercicio <= 2018 Then
            sb &= "              OR A.cdNivelContabil LIKE '1.1.2.9.2.03%' "
        Else
            sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.1.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.3.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.4.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.1.2.4.5.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.03.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.97%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.1.99.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.3.97%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.03.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.4.97%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.03.99%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.1.5.97%' "
            sb &= "              OR A.cdNivelContabil LIKE '1.2.1.3.1.98%' "
        End If
        sb &= "            THEN 44 "

        Return sb.ToString
    End Function
    Private Function ObterCase_DemaisHaveresFinanceiros_2022() As String
        Dim sb As New VBLibrary.AutoStringBuilder

        'Contas Perfis 2023 - SICONFI Atualização 15/03/2023
        Dim cdNiveisContabeisParaIF2022 As New List(Of String) From {
            "'1.1.2.4.1.01%'", '1.1.2.4.1.01.00 - CP e VP – Concedidos ou Alienados a Empresas
            "'1.1.2.4.1.02%'", '1.1.2.4.1.02.00 - CP e VP – Concedidos ou Alienados aos Municípios
            "'1.1.2.4.1.03%'", '1.1.2.4.1.03.00 - CP e VP – Concedidos ou Alienados a Outras Unidades do Governo Federal
            "'1.1.2.4.1.99%'", '1.1.2.4.1.99.00 - (-) Ajuste para Perdas de Créditos a Curto Prazo – Concedidos ou Alienados
            "'1.1.2.4.3.01%'", '1.1.2.4.3.01.00 - Créditos Parceladas a Curto Prazo – Empresas Dependentes
            "'1.1.2.4.3.02%'", '1.1.2.4.3.02.00 - Créditos Parceladas a Curto Prazo – Municípios
            "'1.1.2.4.3.03%'", '1.1.2.4.3.03.00 - Créditos Parceladas a Curto Prazo – Outras Unidades do Governo Federal
            "'1.1.2.4.3.99%'", '1.1.2.4.3.99.00 - (-) Ajuste para Perdas de Créditos Parcelados a Curto Prazo
            "'1.1.2.4.4.01%'", '1.1.2.4.4.01.00 - Créditos a Receber por Danos Causados ao Patrimônio – Empresas
            "'1.1.2.4.4.02%'", '1.1.2.4.4.02.00 - Créditos a Receber por Danos Causados ao Patrimônio – Municípios
            "'1.1.2.4.4.03%'", '1.1.2.4.4.03.00 - Créditos a Receber por Danos Causados ao Patrimônio – Outras Unidades do Governo Federal
            "'1.1.2.4.4.99%'", '1.1.2.4.4.99.00 - (-) Ajuste para Perdas de Créditos a Curto Prazo por Danos Causados ao Patrimônio
            "'1.1.2.4.5.01%'", '1.1.2.4.5.01.00 - Valores Restituíveis de Programas – Empresas Dependentes
            "'1.1.2.4.5.02%'", '1.1.2.4.5.02.00 - Valores Restituíveis de Programas – Municípios Dependentes
            "'1.1.2.4.5.03%'", '1.1.2.4.5.03.00 - Valores Restituíveis de Programas – Outras Unidades do Governo Federal
            "'1.1.2.4.5.99%'", '1.1.2.4.5.99.00 - (-) Ajuste para Perdas de Créditos da Autoridade Orçamentária
            "'1.1.2.9.1.03%'", '1.1.2.9.1.03.00 - Retorno de Créditos – Outras Unidades do Governo Federal
            "'1.1.2.9.3.03%'", '1.1.2.9.3.03.00 - Prestações de Serviços – Outras Unidades do Governo Federal
            "'1.1.2.9.4.03%'", '1.1.2.9.4.03.00 - Indenizações – Outras Unidades do Governo Federal
            "'1.1.2.9.5.03%'", '1.1.2.9.5.03.00 - Multas Administrativas – Outras Unidades do Governo Federal
            "'1.1.3.5.1.08%'", '1.1.3.5.1.08.00 - Créditos a Receber por Danos Causados ao Patrimônio – IFLP – Ajuste para Perdas
            "'1.1.4.1.1.01%'", '1.1.4.1.1.01.00 - Cauções em Dinheiro para Garantia de Operações – Brasil
            "'1.1.4.1.1.02%'", '1.1.4.1.1.02.00 - Impostos – Brasil
            "'1.1.4.1.1.03%'", '1.1.4.1.1.03.00 - FGTS – Brasil
            "'1.1.4.1.1.99%'", '1.1.4.1.1.99.00 - (-) Ajuste para Perdas de Créditos de Valores – Brasil
            "'1.1.4.2%'", '1.1.4.2.00.00 - Títulos e Valores Mobiliários a Curto Prazo
            "'1.1.4.3%'", '1.1.4.3.00.00 - Créditos Administrativos a Curto Prazo
            "'1.1.4.9.1.01%'", '1.1.4.9.1.01.00 - Valores Restituíveis 'Adição 12/12/2023
            "'1.1.4.9.1.02%'", '1.1.4.9.1.02.00 - Valores Restituíveis a Servidores
            "'1.1.4.9.1.03%'", '1.1.4.9.1.03.00 - Depósitos e Cauções em Processo Judicial
            "'1.1.4.9.1.04%'", '1.1.4.9.1.04.00 - Depósitos Judiciais
            "'1.1.4.9.1.99%'", '1.1.4.9.1.99.00 - (-) Ajuste para Perdas de Créditos Diversos
            "'1.2.1.1.1.03.01%'", '1.2.1.1.1.03.01 – Títulos em Circulação – Dólares (US$)
            "'1.2.1.1.1.03.02%'", '1.2.1.1.1.03.02 – Empréstimos – Dólares (US$)
            "'1.2.1.1.1.03.99%'", '1.2.1.1.1.03.99 – (-) Ajuste para Perdas de Créditos de Longo Prazo Internos – Dólares (US$)
            "'1.2.1.1.1.97%'", '1.2.1.1.1.97.00 - (-) Ajuste para Perdas Estimadas de Créditos do Longo Prazo – Internos
            "'1.2.1.1.1.99.03%'", '1.2.1.1.1.99.03 – Créditos da Autoridade Monetária – Dólares (US$)
            "'1.2.1.1.1.99.99%'", '1.2.1.1.1.99.99 – (-) Ajuste para Perdas de Créditos Longo Prazo Internos – Dólares (US$)
            "'1.2.1.1.3.03%'", '1.2.1.1.3.03.00 - Empréstimos a Longo Prazo -Internos  – Dólares (US$)
            "'1.2.1.1.3.97%'", '1.2.1.1.3.97.00 - (-) Ajuste para Perdas Estimadas de Empréstimos a Longo Prazo – Internos
            "'1.2.1.1.3.99.03%'", '1.2.1.1.3.99.03 – (-) Ajuste para Perdas Estimadas de Créd. do Longo Prazo – Internos – Dólares (US$)
            "'1.2.1.1.3.99.99%'", '1.2.1.1.3.99.99 – (-) Ajuste para Perdas Estimadas de Créd. do Longo Prazo – Internos – Dólares (US$)
            "'1.2.1.1.4.03.01%'", '1.2.1.1.4.03.01 – Títulos em Circulação   – Dólares (US$)
            "'1.2.1.1.4.03.02%'", '1.2.1.1.4.03.02 – Empréstimos – Dólares (US$)
            "'1.2.1.1.4.03.03%'", '1.2.1.1.4.03.03 – Moeda  – Dólares (US$)
            "'1.2.1.1.4.03.04%'", '1.2.1.1.4.03.04 – Depósitos - Dólares (US$)
            "'1.2.1.1.4.03.99%'", '1.2.1.1.4.03.99 – (-) Ajuste para Perdas de Créditos de Longo Prazo Internos – Dólares (US$)
            "'1.2.1.1.4.97%'", '1.2.1.1.4.97.00 - (-) Ajuste para Perdas Estimadas de Créditos do Longo Prazo – Internos
            "'1.2.1.1.4.99.03%'", '1.2.1.1.4.99.03 – Créditos da Autoridade Monetária – Dólares (US$)
            "'1.2.1.1.4.99.99%'", '1.2.1.1.4.99.99 – (-) Ajuste para Perdas Estimadas de Créditos Longo Prazo Internos – Dólares (US$)
            "'1.2.1.1.5.03.01%'", '1.2.1.1.5.03.01 – Títulos em Circulação – Não Compromissados – Dólares (US$)
            "'1.2.1.1.5.03.02%'", '1.2.1.1.5.03.02 – Depósitos – Dólares (US$)
            "'1.2.1.1.5.03.03%'", '1.2.1.1.5.03.03 – Empréstimos – Dólares (US$)
            "'1.2.1.1.5.03.04%'", '1.2.1.1.5.03.04 – Depósitos - Dólares (US$)
            "'1.2.1.1.5.03.99%'", '1.2.1.1.5.03.99 – (-) Ajuste para Perdas de Créditos de Longo Prazo Internos – Dólares (US$)
            "'1.2.1.1.5.97%'", '1.2.1.1.5.97.00 - (-) Ajuste para Perdas Estimadas de Créditos do Longo Prazo – Internos
            "'1.2.1.1.5.99.03%'", '1.2.1.1.5.99.03 – Créditos da Autoridade Monetária – Moeda Estrangeira
            "'1.2.1.1.5.99.99%'", '1.2.1.1.5.99.99 – (-) Ajuste para Perdas de Créditos Longo Prazo Internos – Dólares (US$)
            "'1.2.1.3.1.01%'", '1.2.1.3.1.01.00 - Concedidos ou Alienados a Empresas
            "'1.2.1.3.1.02%'", '1.2.1.3.1.02.00 - Concedidos ou Alienados aos Municípios
            "'1.2.1.3.1.03%'", '1.2.1.3.1.03.00 - Concedidos ou Alienados a Outras Unidades do Governo Federal
            "'1.2.1.3.1.04%'", '1.2.1.3.1.04.00 - (-) Ajustes pela Aplicação do Método de Equivalência Patrimonial a Coligada/Controlada
            "'1.2.1.3.1.98%'", '1.2.1.3.1.98.00 - (-) Ajuste para Perdas de Créditos – Interferências Financeiras Concedidos ou Alienados
            "'1.2.1.3.1.99%'"}                                                       '1.2.1.3.1.99.00 - (-) Ajuste para Perdas Estimadas de Créditos por Interferências Financeiras - Concedidos ou Alienados

        sb = " WHEN "
        For Each Perfil In cdNiveisContabeisParaIF2022
            ' IndexOf returns the first position of an equal string, so only the entry at position
            ' 0 gets no leading OR. A later copy of that first entry would also skip its OR and
            ' leave two LIKE tests side by side, so keep the list free of duplicates. For the
            ' first two entries the text reads " WHEN  A.cdNivelContabil Like '1.1.2.4.1.01%' OR
            ' A.cdNivelContabil Like '1.1.2.4.1.02%' …".
            If cdNiveisContabeisParaIF2022.IndexOf(Perfil) > 0 Then sb &= " OR "
            sb &= String.Format(" A.cdNivelContabil Like {0}", Perfil)
        Next
        sb &= " THEN 45 "

        Return sb.ToString
    End Function

End Class
