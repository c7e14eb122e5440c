' Builds the spreadsheet for the fiscal management annex of guarantees and counter-guarantees,
' with one column per four-month or six-month period up to the reporting month. The run first
' picks the value scale and builds the report header string. When a generated report is requested
' it opens the workbook and writes the title rows. It then writes the guarantees table from the
' totals stored in glfTotaisRelatorio, computes the net current revenue and delegates its rows to
' helper routines, then writes the counter-guarantees table, a corrective-measures line and an
' optional note read from the database. Every write advances the shared row cursor locLinhaXLS, so
' the order of the blocks is the row order of the sheet.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.CP.Aplicacao.ApiServices


Partial Public Class clsSICONFI_RGF_ANEXO03

    'Última modificação 30/03/2023 - SYS-14028
    'Sempre que executar o relatório, gerar relatório com R$1,00

    'Última modificação 15/02/2023 - SYS-12119
    'Ajuste para geração do relatório no XLS para o exercício de 2023

    'Última modificação 05/01/2023 - SYS-12120
    'Ajuste para geração do relatório no XLS para o exercício de 2023

    'Última modificação 15/08/2022 - SYS-11758
    'Alterada forma de cálculo da célula "Receita corrente líquida"

    'Última modificação 30/05/2022 - SYS-11608
    'Novo comportamento quanto a possibilidade de gerar no XLS ou JASPER

    'Última modificação 17/02/2022 - SYS-11369 
    'Adequação na geração em XLS para o exercício de 2022 conforme leiaute SICONFI

    'Última modificação 28/10/2021 - SYS-9987 
    'Ajuste na fórmula de cálculo da Receita Corrente Líquida. Passamos a não considerar o lançamento da conta 9217.00.00.51

    'SYS-7313 em 29/09/2020
    'Incluida regra para que na configuração da empresa, caso haja mais de um macroorçamento, que contabiliza em pontos seja considerado apenas o macroorçamento de código 02.2 e 02.3
    'Esta regra se aplica somente no exercício de 2020
    'Todas as sugestões documentadas neste ticket foram acatadas, ou por decTimentação nossa do entendimento de que eram melhorias. Fica assim pré-estabelecida a regra

    'SYS-7313 em 14/10/2020
    'Ajustada a regra da comparação string da macro ao invés de usar Substring, usar Contains

    'SYS-7313 em 02/06/2021
    'Aplicada regra de excessões para cálculos de macroorçamento, nas quais são feitos ajustes mediante a pontuação dada (já validada pela CEG e CGU), nas linhas de RCL
    'As regras de ajustes de pontuação estão na rotina de cálculo de RCL da clsSICONFI_RGF_ANEXO.CalculaReceitaCorrenteLiquida
    'Adicionada anualidade padrão, para que sejam consideradas todas políticas para todos exercícios como sempre foram até então, salvo as excessões pré-mencionadas

    'SYS-4787 07/08/2019
    'Ajuste na forma como é realizada a totalização das Contragarantias.

    'SYS-4630
    'Incluida verificacao para nao permitir total de contragarantia positivo quando contem linhas negativas

    'SYS-4492 19/08/2019
    'Ajuste no total de contrapartidas

    'SYS-3172 - 29/01/2019
    'Layout 2019, de acordo com a STN

    'Optei por migrar o cálculo da RCL para o anexo 1. Assim, evitamos este ticket que envolve replacis, clsSicon_RGF e demais correlatos
    Public Sub ImprimeXLS_2018()

        Dim locRel As String

        Dim locTRSICONFI As Short
        Dim locDivisorRelatorio As Short

        Dim locDtInicial As Date
        Dim locDtFinal As Date

        Dim locvaTotaisExteriores As glfValoresRelatorio
        Dim locvaTotaisInteriores As glfValoresRelatorio

        Dim locvaContExterior As glfValoresRelatorio
        Dim locvaContInterior As glfValoresRelatorio

        Dim loci As Short

        ' This value goes to fugPublicaTB, to the signer publishing call and, outside unit-based
        ' accounting, to the additional-information call at the end, so all three receive the same
        ' divisor.
        locDivisorRelatorio = 9999
        ' Passed as the last argument of every value cell written below. It is 3 by default and
        ' becomes 1 when the thousands option is on.
        locTRSICONFI = 3

        locRel = ""

        ' glfValor is reset to 1 on every run, so a previous run in thousands does not carry its
        ' 1000 into this one.
        glfValor = 1

        If glfMilhares Then
            glfValor = 1000
            locTRSICONFI = 1
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Try

            ' The start date is built as text "01/month/exercise" and parsed by CDate, which uses
            ' the current culture. The text therefore assumes a day-first date order.
            locDtInicial = CDate("01/" & glfDtMesInicial & "/" & glbExercicio)
            ' The end date is the last day of the final month, so months 1 to 4 give a range from
            ' the first day of month 1 to the last day of month 4.
            locDtFinal = fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio))

            ' The header is built as one string of layout tags: page and margin settings first,
            ' then the right header with current-page, total-page, date and time placeholders,
            ' then the left footer text.
            locRel = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:11>"
            locRel = locRel & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>> <IMPRESSAOPORPAGINA>"
            locRel = locRel & "<RODAPEESQUERDO=" & modImpressaoRelatorios.ObterInformacoesRodape & ">>"
            ' fugPublicaTB receives the tag string along with the exercise, the date range and the
            ' divisor, and returns the string that the workbook initialization below uses.
            locRel = modImpressaoRelatorios.fugPublicaTB(locRel, CShort(glbExercicio), 4, 4, 3, locDtInicial, locDtFinal, locDivisorRelatorio)

            ' Without glfGeracaoRelatorio, the workbook setup and the title rows are skipped, but
            ' the table body below is still written. Labels then start in column 1 instead of 2.
            If glfGeracaoRelatorio Then
                ' If publishing the signers or initializing the workbook fails, the routine leaves
                ' here. The Finally block still restores the mouse pointer.
                If FugPublicarAssinantesRelatorio(glfCdRelatorio, locDivisorRelatorio, enuTipoSaidaRelatorio.enuPlanilha, locRel) = False Then Exit Sub
                If Not supXLSInicializaRelatorio(glfCdRelatorio, locRel) Then Exit Sub

                ' The event handler object is registered before any cell is written.
                supXLSTratadorEventos(New clsXLSTrataEventos())

                ' Titles start at row 2. Each title cell is merged across all value columns: 1 to
                ' 5 in semester mode, 1 to 6 in four-month mode.
                locLinhaXLS = 2
                subXLSImprimeCelula(VB.UCase(glbGenericas.NomeCliente & " - " & glbUFPrefeitura), locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("RELATÓRIO DE GESTÃO FISCAL", locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("DEMONSTRATIVO DAS GARANTIAS E CONTRAGARANTIAS DE VALORES", locLinhaXLS, 1, "E", , XL_ESTILO.XL_Bold)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("ORÇAMENTOS FISCAL E DA SEGURIDADE SOCIAL", locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
                subXLSPulaLinha(1, locLinhaXLS)
                ' The period label always starts at month 1 and ends at the month in
                ' glfDtMesFinal. Its year comes from glbDtMovimento, not from glbExercicio.
                subXLSImprimeCelula(VB.UCase(VB.Trim(modCalendario.funMesExtenso(1)) & " a " & VB.Trim(funMesExtenso(Val(glfDtMesFinal))) & " de " & VB.Year(glbDtMovimento)), locLinhaXLS, 1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
                subXLSPulaLinha(2, locLinhaXLS)
                subXLSImprimeCelula("RGF - ANEXO 3 (LRF,art. 55, inciso I, alínea 'c' e art. 40, § 1º)", locLinhaXLS, 1)
                ' The annex label is merged across one column fewer than the titles. This leaves
                ' the last column free for the currency unit.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 4, 5))
                'Adicionando a informação abaixo do Anexo para aqueles que usam reais normal. Quem coloca em milhares, este conceito vai dentro da planilha, para isto temos que editar e saber qual é a célula
                If glfMilhares Then
                    subXLSImprimeCelula("R$ Milhares", locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula("R$ 1,00", locLinhaXLS, If(glfImprimeSemestral, 5, 6), "D")
                End If
                subXLSPulaLinha(1, locLinhaXLS)
            End If

            ' glfQuadroXLS marks which table is being written: 1 here for guarantees, 2 further
            ' down for counter-guarantees.
            glfQuadroXLS = 1

            ' The table caption cell is merged over three header rows and the two label columns.
            ' The "SALDO DO EXERCÍCIO" heading spans every period column.
            subXLSImprimeCelula("GARANTIAS CONCEDIDAS", locLinhaXLS, 1, "C", 8, XL_ESTILO.XL_Bold, , , enuIndiceCores.Cor_Branco, "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2)
            subXLSImprimeCelula("SALDO DO", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & VB.Year(glbDtMovimento), locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
            subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaEsquerda + XL_BORDAEXTERNA.XL_BordaInferior + XL_BORDAEXTERNA.XL_BordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("Até o 1º", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("Até o 2º", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
            ' The third period column is written only in four-month mode. Semester mode has two
            ' period columns, 4 and 5.
            If Not glfImprimeSemestral Then subXLSImprimeCelula("Até o 3º", locLinhaXLS, 6, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, "C", 8, , , , enuIndiceCores.Cor_Branco)
            Else
                subXLSImprimeCelula("Semestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Semestre", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            ' After the skip, the three header rows just written are rows locLinhaXLS-3 to
            ' locLinhaXLS-1. They all receive full outer and inner borders.
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaTodos, , , XL_BORDAINTERNA.XL_BordaTodos)
            subXLSImprimeCelula("AOS ESTADOS(I)", locLinhaXLS, 1, "E", 8, XL_ESTILO.XL_normal)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            ' Each data row gets its borders on the row just finished, locLinhaXLS-1, from column
            ' 2 to the last column.
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The trailing string argument is a per-row code. The codes "30" and "40" used further
            ' down are the same keys that are read from glfTotaisRelatorio.
            subXLSImprimeCelula("Em Operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "10")
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "20")
            subXLSPulaLinha(1, locLinhaXLS)

            ' Only codes 30 and 40 (municipal external and internal credit operations) are read
            ' from the totals dictionary. If a key is missing, its variable keeps its default
            ' value.
            If glfTotaisRelatorio.ContainsKey(30) Then locvaTotaisExteriores = glfTotaisRelatorio(30)
            If glfTotaisRelatorio.ContainsKey(40) Then locvaTotaisInteriores = glfTotaisRelatorio(40)

            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("AOS MUNICÍPIOS (II)", locLinhaXLS, 1, , 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            ' The municipalities row (II) is the column-by-column sum of its two sub-rows. For
            ' example, a previous balance of 500 external plus 300 internal gives 800.
            subXLSImprimeCelula(locvaTotaisExteriores.VlSaldoAnterior + locvaTotaisInteriores.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)
            ' Four-month mode fills three period columns, and semester mode fills two. The same
            ' split is repeated for every value row below.
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre1 + locvaTotaisInteriores.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre2 + locvaTotaisInteriores.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre3 + locvaTotaisInteriores.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre1 + locvaTotaisInteriores.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre2 + locvaTotaisInteriores.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "30")

            ' The external sub-row (code 30) shows the values of key 30 unchanged.
            subXLSImprimeCelula(locvaTotaisExteriores.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)

            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)

            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "40")

            ' The internal sub-row (code 40) shows the values of key 40 unchanged.
            subXLSImprimeCelula(locvaTotaisInteriores.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)

            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaTotaisInteriores.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisInteriores.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisInteriores.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaTotaisInteriores.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisInteriores.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("ÀS ENTIDADES CONTROLADAS (III)", locLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "50")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "60")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The funds-and-programs row carries code "70" in column 1 and receives no values
            ' here.
            subXLSImprimeCelula("POR MEIO DE FUNDOS E PROGRAMAS (IV)", locLinhaXLS, 1, "E", 8, , , , , , , , , , "70")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' Total V is written with the same sums as row II, because rows I, III and IV receive
            ' no values in this routine. With 800 in row II, total V also shows 800.
            subXLSImprimeCelula("TOTAL GARANTIAS CONCEDIDAS(V)=(I+II+III+IV)", locLinhaXLS, 1, "E", 8, , , , enuIndiceCores.Cor_Branco, , , , , , cLinhaTotalV)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSImprimeCelula(locvaTotaisExteriores.VlSaldoAnterior + locvaTotaisInteriores.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre1 + locvaTotaisInteriores.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre2 + locvaTotaisInteriores.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlQuadrimestre3 + locvaTotaisInteriores.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre1 + locvaTotaisInteriores.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaTotaisExteriores.vlSemestre2 + locvaTotaisInteriores.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            ' The total row gets a full outer border and inner border lines on the row just
            ' written.
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaTodos, , , XL_BORDAINTERNA.XL_BordaJanelinhas)

            ' ReDim discards any previous contents, so each run fills indexes 1 to 4 afresh. Index
            ' 0 is not filled here.
            ReDim locvlRCL(4)

            ' The revenue figures are computed after the guarantee totals are known and before the
            ' helper rows are written. If the calculation returns False, the run stops here with
            ' the sheet unfinished, and only the mouse pointer is restored.
            If Not CalculaReceitaCorrenteLiquida(locvlRCL(1), locvlRCL(2), locvlRCL(3), locvlRCL(4)) Then Exit Sub

            subMontaLinhasRCL()

            ' The guarantee totals are passed so that the helper can relate them to the net
            ' current revenue rows.
            subMontaLinhasTotalGarantiasRCL(locvaTotaisExteriores, locvaTotaisInteriores)

            subMontaLinhasLimites()

            ' Switching to 2 marks that the rows from here on belong to the counter-guarantees
            ' table.
            glfQuadroXLS = 2

            subXLSImprimeCelula("CONTRAGARANTIAS RECEBIDAS", locLinhaXLS, 1, "C", 8, XL_ESTILO.XL_Bold, , , enuIndiceCores.Cor_Branco, "C")
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 2)
            subXLSImprimeCelula("SALDO DO", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("SALDO DO EXERCÍCIO DE " & VB.Year(glbDtMovimento), locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, If(glfImprimeSemestral, 5, 6))
            subXLSPoeBordas(locLinhaXLS, 4, locLinhaXLS, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaEsquerda + XL_BORDAEXTERNA.XL_BordaInferior + XL_BORDAEXTERNA.XL_BordaSuperior)

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("EXERCÍCIO", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("Até o 1º", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula("Até o 2º", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
            If Not glfImprimeSemestral Then subXLSImprimeCelula("Até o 3º", locLinhaXLS, 6, "C", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula("ANTERIOR", locLinhaXLS, 3, "C", 8, , , , enuIndiceCores.Cor_Branco)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Quadrimestre", locLinhaXLS, 6, "C", 8, , , , enuIndiceCores.Cor_Branco)
            Else
                subXLSImprimeCelula("Semestre", locLinhaXLS, 4, "C", 8, , , , enuIndiceCores.Cor_Branco)
                subXLSImprimeCelula("Semestre", locLinhaXLS, 5, "C", 8, , , , enuIndiceCores.Cor_Branco)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaTodos, , , XL_BORDAINTERNA.XL_BordaTodos)
            ' Roman numerals of the counter-guarantee rows depend on the exercise. From 2021 on
            ' the rows are IX to XIII, before that VII to XI.
            subXLSImprimeCelula(If(glbExercicio >= 2021, "DOS ESTADOS (IX)", "DOS ESTADOS (VII)"), locLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Garantia às operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "200")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Garantia às operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "210")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)

            ' Codes 220 and 230 are the municipal counter-guarantee rows written below. Missing
            ' keys again leave the default value.
            If glfTotaisRelatorio.ContainsKey(220) Then locvaContExterior = glfTotaisRelatorio(220)
            If glfTotaisRelatorio.ContainsKey(230) Then locvaContInterior = glfTotaisRelatorio(230)

            subXLSImprimeCelula(If(glbExercicio >= 2021, "DOS MUNICÍPIOS (X)", "DOS MUNICÍPIOS (VIII)"), locLinhaXLS, 1, "E", 8)
            ' The municipalities row is the sum of keys 220 and 230 in each column, written before
            ' the row's label cells are merged.
            subXLSImprimeCelula(locvaContExterior.VlSaldoAnterior + locvaContInterior.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre1 + locvaContInterior.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre2 + locvaContInterior.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre3 + locvaContInterior.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaContExterior.vlSemestre1 + locvaContInterior.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlSemestre2 + locvaContInterior.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' Each sub-row repeats the values of its own key: 220 for external here, 230 for
            ' internal below.
            subXLSImprimeCelula("Em Garantia às operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "220")
            subXLSImprimeCelula(locvaContExterior.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaContExterior.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Garantia às operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "230")
            subXLSImprimeCelula(locvaContInterior.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , , , locTRSICONFI)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaContInterior.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContInterior.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContInterior.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , , , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaContInterior.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , , , locTRSICONFI)
                subXLSImprimeCelula(locvaContInterior.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , , , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The controlled-entities row and its two sub-rows (codes 240 and 250) receive labels
            ' only.
            subXLSImprimeCelula(If(glbExercicio >= 2021, "DAS ENTIDADES CONTROLADAS (XI)", "DAS ENTIDADES CONTROLADAS (IX)"), locLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Garantia às operações de Crédito Externas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "240")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            subXLSImprimeCelula("Em Garantia às operações de Crédito Internas", locLinhaXLS, If(glfGeracaoRelatorio, 2, 1), , 8, , , , , , , , , , "250")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The funds-and-programs row receives code "260" and no values.
            subXLSImprimeCelula(If(glbExercicio >= 2021, "EM GARANTIAS POR MEIO DE FUNDOS E PROGRAMAS (XII)", "EM GARANTIAS POR MEIO DE FUNDOS E PROGRAMAS (X)"), locLinhaXLS, 1, "E", 8, , , , , , , , , , "260")
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 2, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), , , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The total counter-guarantees row repeats the municipal sums, because it is the only
            ' group that receives values here. Its label follows the same exercise-based
            ' numbering.
            subXLSImprimeCelula(If(glbExercicio >= 2021, "TOTAL CONTRAGARANTIAS RECEBIDAS(XIII)=(IX+X+XI+XII)", "TOTAL CONTRAGARANTIAS RECEBIDAS(XI)=(VII+VIII+IX+X)"), locLinhaXLS, 1, "E", 8, , , , enuIndiceCores.Cor_Branco)
            subXLSImprimeCelula(locvaContExterior.VlSaldoAnterior + locvaContInterior.VlSaldoAnterior, locLinhaXLS, 3, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            If Not glfImprimeSemestral Then
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre1 + locvaContInterior.vlQuadrimestre1, locLinhaXLS, 4, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre2 + locvaContInterior.vlQuadrimestre2, locLinhaXLS, 5, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlQuadrimestre3 + locvaContInterior.vlQuadrimestre3, locLinhaXLS, 6, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            Else
                subXLSImprimeCelula(locvaContExterior.vlSemestre1 + locvaContInterior.vlSemestre1, locLinhaXLS, 4, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
                subXLSImprimeCelula(locvaContExterior.vlSemestre2 + locvaContInterior.vlSemestre2, locLinhaXLS, 5, "D", 8, , , , enuIndiceCores.Cor_Branco, , locTRSICONFI)
            End If

            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaTodos, , , XL_BORDAINTERNA.XL_BordaJanelinhas)
            ' The corrective-measures line is a single merged label row with a full outer border
            ' and no inner lines.
            subXLSImprimeCelula("MEDIDAS CORRETIVAS:", locLinhaXLS, 1, "E", 8)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, If(glfImprimeSemestral, 5, 6), XL_BORDAEXTERNA.XL_BordaTodos, , , XL_BORDAINTERNA.XL_BordaSemBordas)

            ' Column widths: column 1 gets width 1 and column 2 gets 33. The period columns get 15
            ' in semester mode and 12 in four-month mode, whether or not thousands are on.
            For loci = 1 To If(glfImprimeSemestral, 5, 6)
                If loci = 1 Then
                    supXLSAjustaColuna(loci, 1)
                ElseIf loci = 2 Then
                    supXLSAjustaColuna(loci, 33)
                Else
                    If glfImprimeSemestral Then
                        supXLSAjustaColuna(loci, 15)
                    Else
                        If Not glfImprimeSemestral And glfMilhares Then
                            supXLSAjustaColuna(loci, 12)
                        Else
                            supXLSAjustaColuna(loci, 12)
                        End If
                    End If
                End If
            Next

            subXLSPulaLinha(1, locLinhaXLS)

            ' The note comes from RelLRFGestaoFiscalExcesso and is filtered by the month in
            ' glfQuadrimestre. The power code is chosen by institution type: 3 for PREFEITURA, 1
            ' otherwise.
            glbSQL = "SELECT cdConta, dsExcesso FROM RelLRFGestaoFiscalExcesso "
            glbSQL = glbSQL & "WHERE dtMes = " & glfQuadrimestre
            If glbTipoInstituicao = PREFEITURA Then
                glbSQL = glbSQL & " AND idPoder = 3 "
            Else
                glbSQL = glbSQL & " AND idPoder = 1"
            End If

            glbSQL = glbSQL & " AND cdConta = 13"

            ' The query runs forward-only on the movement database. If it cannot be opened, the
            ' routine stops before the note and the final steps.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, vbOpenForwardOnly, glbPlataforma) Then Exit Sub

            ' Only the first matching row is read. The "Nota:" heading is printed whenever a row
            ' exists, but the text is printed only when it is not null and not blank after
            ' trimming.
            If glbSnapShot.EOF = False Then
                subXLSImprimeCelula("Nota:", locLinhaXLS, 1, "E", 8)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
                subXLSPulaLinha(1, locLinhaXLS)
                If IsNull(glbSnapShot("dsExcesso").Value) = False AndAlso Len(VB.Trim(glbSnapShot("dsExcesso").Value)) > 0 Then
                    subXLSImprimeCelula(VB.Trim(glbSnapShot("dsExcesso").Value), locLinhaXLS, 1, "E", 8)
                    'Quebra de linha
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(glfImprimeSemestral, 5, 6), , True)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
            End If

            ' The shared recordset is closed after its single read. This path is reached only when
            ' the query opened, so Close always has an open recordset here.
            glbSnapShot.Close()

            If glfGeracaoRelatorio Then
                ' The first argument is glbCdUgCriacao when accounting is by management unit or
                ' unit fund, and the divisor otherwise. The dates are rebuilt exactly as at the
                ' start, and the final comment is printed only when this call returns True.
                If fugImprimeInformacaoAdicionalRelatorio(If(glbFormaContabilizacao = TipoUnidadeGestora Or glbFormaContabilizacao = TipoUnidadeGestoraFundo, glbCdUgCriacao, locDivisorRelatorio), glfCdRelatorio, enuTipoSaidaRelatorio.enuPlanilha, CDate("01/" & glfDtMesInicial & "/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & glfDtMesFinal & "/" & glbExercicio)), locLinhaXLS, If(glfImprimeSemestral, 5, 6)) = True Then
                    Call ImprimeComentarioFinal()
                End If
            End If

            If glfGeracaoRelatorio Then
                ' Page setup uses the global margins, with one added to the left margin, and runs
                ' just before the workbook is finished. Both steps run only for a generated
                ' report.
                supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
                supXLSFinalizaRelatorio(glbQuebraPagina)
            End If

        Finally
            ' The Finally block also runs on every Exit Sub inside the Try, so the hourglass is
            ' always reset whichever branch ends the run.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class
