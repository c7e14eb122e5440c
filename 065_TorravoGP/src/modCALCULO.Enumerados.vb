''' <summary>
''' The kinds and options of calculation under the names the calculation's pieces give them. The
''' numbers are those of the calculation types (TipoCalculo: 1 termination, 2 complementary
''' termination, 3 vacation, 5/6/7 thirteenth salary, 8 advance, 9 monthly payroll, 10
''' complementary payroll) and of the calculation screens' options (GlcOpcaoCalculo), as each
''' caller tests them beside the literal numbers.
''' </summary>
Partial Public Module modCALCULO

    Public Enum eCALCULO
        ePrimeira = 1
        eRescisao = 2
        eFeriasAReceber = 3
        eAdiantamento = 6
        eAdiantQuinzena = 9
        eFolhaComplementar = 10
        eComplementarComTransicao = 10
        eRetroativoFolhaMensal = 10
    End Enum

    Public Enum cCALCULO
        cFerias = 3
        cAdiantamento13 = 5
        cFolha13 = 6
        cRescisao13 = 7
        cVerbasFixas = 9
    End Enum

    Public Enum enuTipoCalculo
        enuRescisao = 2
        enuDecimoTerceiro = 6
        AdtoSuplemental = 8
        enuPagamento = 9
        Beneficios = 9
        ComplementarAssistencial = 10
        enuRRA = 10
        ' The vacation and payroll kinds as the vacation screen, the RPPS statement and the
        ' grouped companies' supplementary payroll name them (the RPPS statement's combo holds 9,
        ' 6 and 0 "Ambos"; its FolhaNormal/FeriasNormal test is frmDemonstrativoRPPS.5's 9-or-0).
        enuFerias = 3
        FeriasNormal = 0
        enuFolhaMensal = 9
        FolhaNormal = 9
        FeriasComplementar = 2
        ComplementarRescisao = 10
    End Enum

    Public Enum eTipoCalculo
        Normal = 9
        Bonificado = 8
        Complementar = 10
    End Enum

    Public Enum enuCalculoTipoMovimento
        Rescisao = 1
        Ferias = 3
        Decimo = 6
        Adiantamento = 9
    End Enum

    Public Enum ECompetencias
        ferias = 3
        Mensal = 9
        FolhaComplementar = 10
    End Enum

    Public Const ConstTpCalculoFerias As Short = 3
    Public Const ConstTpCalculoMensal As Short = 9

    ''' <summary>The options of the termination screen (1 salary by indicator, 2 retroactive
    ''' salary, 3 variable movement only, 4 informed movement) and of the vacation screen.</summary>
    Public Enum enuOpcaoCalculo
        enuNormal = 1
        RecisaoTotal = 1
        enuFeriasRetroativas = 2
        RescisaoParcial = 3
        CalculoRescisaoComplementar = 4
    End Enum

    Public Enum ucOpcaoCalculo
        Rescisao = 5
    End Enum

    Public Enum enuCalculoOpcaoDecimoTerceiro
        PrimeiraParcelaDecimoTerceiro = 1
        SegundaParcelaDecimoTerceiro = 2
        AdiantamentoDecimoTerceiro = 3
    End Enum

    ''' <summary>The options of the payroll screens: 1 is the salary (plus the indicator's
    ''' percentage in the complementary payroll).</summary>
    Public Enum TipoOpcaoFolhaMensal
        FolhaIndividualAdmissao = 1
    End Enum

    Public Enum EnuOpcaoCalculoAdtoSuplemental
        Retroativo = 2
    End Enum


    ''' <summary>The calculation type a FichaFinanceira lookup reads (ValorFicha's and
    ''' BuscaVerba13sFicha's PTipoCalculo): the advance of salary, the thirteenth's advance.</summary>
    Public Enum enuTipo_FP
        Flag = 5
        Horas_Sobre = 8
    End Enum

    ''' <summary>ValorFicha's POrigem: True reads the item given, not its destination item.</summary>
    Public Enum enuValorFicha
        Mais = -1
    End Enum

    Public Enum eTipoVerba
        Vantagem = 1
        Decimo_Terceiro = 2
    End Enum

    ''' <summary>GRPMVerbas.cdTipo of the discounts: 2 the legal ones (IRRF, social security...), 5 the
    ''' worker's settlements (transport voucher, medical care...).</summary>
    Public Const TVP_DESCONTO_LEGAL As Short = 2
    Public Const TVP_DESCONTO_ACERTOS_TRABALHADOR As Short = 5

    ''' <summary>GRPMVerbas.cdTipo of the funds.</summary>
    Public Enum eTipoGrpmVerbas
        FundoPrevidencia = 2
        PlanoSaude = 5
    End Enum

    ''' <summary>
    ''' Codes of the pay items (Verba) the calculation names, as the Formula, IncidenciaCalculo and
    ''' PersonalizacaoVerba tables are seeded with them (Verba.3.vb, Verba.5.vb, Verba.6.vb).
    ''' </summary>
    Public Enum Constantes_cdVerba
        cdVerba_1005 = 1005
        cdVerba_1006 = 1006
        cdVerba_1013 = 1013
        cdVerba_1091 = 1091
        cdVerba_1134 = 1134
        cdVerba_1135 = 1135
        cdVerba_1136 = 1136
        cdVerba_1137 = 1137
        cdVerba_1151 = 1151
        cdVerba_1172 = 1172
        cdVerba_1173 = 1173
        cdVerba_1245 = 1245
    End Enum

    Public Enum eVerba
        ''' <summary>Dif.Folha Complementar.</summary>
        DifComplem = 1002
        ''' <summary>14º Salário and its average.</summary>
        Tp14salinsa = 1304
        Tp14salmedia = 1305
        ''' <summary>INSS (Retroativo) p/IRRF.</summary>
        DifRetroInss = 1334
        ''' <summary>The bases of INSS (payroll, 13th, vacation 2nd and 1st month) and of FGTS.</summary>
        BINSSerie = 3123
        BINSS13sal = 3124
        BINSSFe2 = 3190
        BINSSFe1 = 3205
        bFGTS = 3180
        bfgts13s = 3181
    End Enum

    Public Enum VerbasCalculo
        IRFeriasDaniela = 1115
        IR13oSalarioDaniela = 1116
    End Enum

    Public Enum ECodigosEspecificos
        ContribSindical = 1009
    End Enum

    Public Enum enuCodigosVerba
        Adiantamento13 = 5
        ''' <summary>Sub Total Proventos, the first category FormulaVerbaDifComplementar runs.</summary>
        VerbaRRA_Retroativo = 3242
    End Enum

    ''' <summary>Valor Pensão outras Matrículas.</summary>
    Public Const cPensao As Short = 1346
    Public Const vbc1132_DIASCONTRATOEXPIRADO As Short = 1132

End Module
