''' <summary>
''' Members use every value from 1 to 82 exactly once, so the next free value is 83. The numbers do
''' not follow group order. They also differ from SubgrupoDespesaEducacao: 3 here is the Exceto25
''' other-expenses line, while subgroup 3 is the 25% pre-school line, so never cast one enum into
''' the other.
''' </summary>
Public Enum ClassificacaoEducacaoRestos

    'Despesas Vinculadas às Receitas de Impostos (25%)
    DespImposto25_EnsinoFundamental = 1 'Buscar ID_Severidade no Form. Formula=1')
    DespImposto25_EduInfantilCreche = 2 'Buscar ID_Severidade no Form. Formula=2')
    ''' <summary>
    ''' Pre-school in the 25% group is 31, not 3; value 3 belongs to the Exceto25 other-expenses
    ''' line below.
    ''' </summary>
    DespImposto25_EduInfantilPreEscola = 31 'Buscar ID_Severidade no Form. Formula=2' - na ID 31 está ID_subgrupo_despesa = 3 e Formula=2

    'Despesas Vinculadas às Receitas de Impostos (Exceto 25%)
    DespImpostoExceto25_OutrasDespesas = 3 'Buscar ID_Severidade no Form. Formula=2'
    DespImpostoExceto25_EnsinoMedio = 4 'Buscar ID_Severidade no Form. Formula=2')
    DespImpostoExceto25_EnsinoSuperior = 5 'Buscar ID_Severidade no Form. Formula=2)
    DespImpostoExceto25_ProfissionalNaoIntegrado = 6 'Buscar ID_Severidade no Form. Formula=2)
    ''' <summary>
    ''' The three early stages of the Exceto25 group sit at 74 to 76 and use Formula 3, unlike the
    ''' Formula 2 members above them.
    ''' </summary>
    DespImpostoExceto25_EnsinoFundamental = 74 'Buscar ID_Severidade no Form. Formula=3)
    DespImpostoExceto25_EduInfantilCreche = 75 'Buscar ID_Severidade no Form. Formula=3)
    DespImpostoExceto25_EduInfantilPreEscola = 76 'Buscar ID_Severidade no Form. Formula=3)

    'Despesas com Recursos Adicionais (100%)
    DespRecAdicional100_ConSocialSalEdu_EnsinoFundamental = 7 'Buscar ID_Severidade no Form. Formula=1)
    ''' <summary>
    ''' Within each additional-resource source, fundamental, creche and pre-school share one Formula
    ''' (1 or 3), médio uses 4, profissional 5 and superior 6. Every source follows this pattern
    ''' except royalties.
    ''' </summary>
    DespRecAdicional100_ConSocialSalEdu_EduInfantilCreche = 8 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_ConSocialSalEdu_EduInfantilPreEscola = 23 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_ConSocialSalEdu_EnsinoMedio = 41 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_ConSocialSalEdu_EnsinoProfissional = 42 'Buscar ID_Severidade no Form. Formula=5)

    ''' <summary>
    ''' The direct FNDE programmes PDDE, PNAE and PNATE use Formula 3 for the early stages instead
    ''' of 1, and none of them has an ensino superior member.
    ''' </summary>
    DespRecAdicional100_TransfFNDE_PDDE_EnsinoFundamental = 32 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PDDE_EduInfantilCreche = 33 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PDDE_EduInfantilPreEscola = 34 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PDDE_EnsinoMedio = 43 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_TransfFNDE_PDDE_EnsinoProfissional = 44 'Buscar ID_Severidade no Form. Formula=5)

    DespRecAdicional100_TransfFNDE_PNAE_EnsinoFundamental = 35 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNAE_EduInfantilCreche = 36 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNAE_EduInfantilPreEscola = 37 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNAE_EnsinoMedio = 45 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_TransfFNDE_PNAE_EnsinoProfissional = 46 'Buscar ID_Severidade no Form. Formula=5)

    DespRecAdicional100_TransfFNDE_PNATE_EnsinoFundamental = 38 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNATE_EduInfantilCreche = 39 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNATE_EduInfantilPreEscola = 40 'Buscar ID_Severidade no Form. Formula=3
    DespRecAdicional100_TransfFNDE_PNATE_EnsinoMedio = 47 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_TransfFNDE_PNATE_EnsinoProfissional = 48 'Buscar ID_Severidade no Form. Formula=5)

    DespRecAdicional100_OutrasTransfFNDE_EnsinoFundamental = 9 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasTransfFNDE_EduInfantilCreche = 10 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasTransfFNDE_EduInfantilPreEscola = 24 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasTransfFNDE_EnsinoMedio = 49 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_OutrasTransfFNDE_EnsinoProfissional = 50 'Buscar ID_Severidade no Form. Formula=5)

    DespRecAdicional100_TransfConvenioProgEdu_EnsinoFundamental = 11 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_TransfConvenioProgEdu_EduInfantilCreche = 12 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_TransfConvenioProgEdu_EduInfantilPreEscola = 25 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_TransfConvenioProgEdu_EnsinoMedio = 51 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_TransfConvenioProgEdu_EnsinoProfissional = 52 'Buscar ID_Severidade no Form. Formula=5)

    ''' <summary>
    ''' Among the additional-resource sources, only credit operations, other linked expenses,
    ''' financial applications and royalties have an ensino superior member.
    ''' </summary>
    DespRecAdicional100_DespOperCredDestEdu_EnsinoFundamental = 13 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_DespOperCredDestEdu_EduInfantilCreche = 14 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_DespOperCredDestEdu_EduInfantilPreEscola = 26 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_DespOperCredDestEdu_EnsinoMedio = 53 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_DespOperCredDestEdu_EnsinoProfissional = 54 'Buscar ID_Severidade no Form. Formula=5)
    DespRecAdicional100_DespOperCredDestEdu_EnsinoSuperior = 55 'Buscar ID_Severidade no Form. Formula=6)

    DespRecAdicional100_OutrasDespVincEdu_EnsinoFundamental = 15 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasDespVincEdu_EduInfantilCreche = 16 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasDespVincEdu_EduInfantilPreEscola = 27 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_OutrasDespVincEdu_EnsinoMedio = 56 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_OutrasDespVincEdu_EnsinoProfissional = 57 'Buscar ID_Severidade no Form. Formula=5)
    DespRecAdicional100_OutrasDespVincEdu_EnsinoSuperior = 58 'Buscar ID_Severidade no Form. Formula=6)

    DespRecAdicional100_AplicFinOutrosRecEdu_EnsinoFundamental = 21 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_AplicFinOutrosRecEdu_EduInfantilCreche = 22 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_AplicFinOutrosRecEdu_EduInfantilPreEscola = 28 'Buscar ID_Severidade no Form. Formula=1)
    DespRecAdicional100_AplicFinOutrosRecEdu_EnsinoMedio = 59 'Buscar ID_Severidade no Form. Formula=4)
    DespRecAdicional100_AplicFinOutrosRecEdu_EnsinoProfissional = 60 'Buscar ID_Severidade no Form. Formula=5)
    DespRecAdicional100_AplicFinOutrosRecEdu_EnsinoSuperior = 61 'Buscar ID_Severidade no Form. Formula=6)

    ''' <summary>
    ''' Royalties shift every Formula: 3 for the early stages, then 7, 8 and 9 where other sources
    ''' use 4, 5 and 6.
    ''' </summary>
    DespRecAdicional100_Royalties_EnsinoFundamental = 77 'Buscar ID_Severidade no Form. Formula=3)
    DespRecAdicional100_Royalties_EduInfantilCreche = 78 'Buscar ID_Severidade no Form. Formula=3)
    DespRecAdicional100_Royalties_EduInfantilPreEscola = 79 'Buscar ID_Severidade no Form. Formula=3)
    DespRecAdicional100_Royalties_EnsinoMedio = 80 'Buscar ID_Severidade no Form. Formula=7)
    DespRecAdicional100_Royalties_EnsinoProfissional = 81 'Buscar ID_Severidade no Form. Formula=8)
    DespRecAdicional100_Royalties_EnsinoSuperior = 82 'Buscar ID_Severidade no Form. Formula=9)

    'Fundeb
    FUNDEB_ProfEduBasica_EnsinoFundamental = 17 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    ''' <summary>
    ''' All FUNDEB, VAAF and VAAT members share Formula 15, so the stage word in the description is
    ''' what separates fundamental, creche and pre-school within each group.
    ''' </summary>
    FUNDEB_ProfEduBasica_EduInfantilCreche = 18 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_ProfEduBasica_EduInfantilPreEscola = 29 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola
    FUNDEB_OutrasDespesas_EnsinoFundamental = 19 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    FUNDEB_OutrasDespesas_EduInfantilCreche = 20 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_OutrasDespesas_EduInfantilPreEscola = 30 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola

    'Fundeb Complementação da União VAAF
    FUNDEB_VAAF_ProfEduBasica_EnsinoFundamental = 62 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    ''' <summary>
    ''' VAAF and VAAT use 62 to 73 in the same order as the plain FUNDEB block: professionals first,
    ''' then other expenses, each as fundamental, creche and pre-school.
    ''' </summary>
    FUNDEB_VAAF_ProfEduBasica_EduInfantilCreche = 63 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_VAAF_ProfEduBasica_EduInfantilPreEscola = 64 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola
    FUNDEB_VAAF_OutrasDespesas_EnsinoFundamental = 65 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    FUNDEB_VAAF_OutrasDespesas_EduInfantilCreche = 66 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_VAAF_OutrasDespesas_EduInfantilPreEscola = 67 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola

    'Fundeb Complementação da União VAAT
    FUNDEB_VAAT_ProfEduBasica_EnsinoFundamental = 68 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    FUNDEB_VAAT_ProfEduBasica_EduInfantilCreche = 69 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_VAAT_ProfEduBasica_EduInfantilPreEscola = 70 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola
    FUNDEB_VAAT_OutrasDespesas_EnsinoFundamental = 71 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha fundamental
    FUNDEB_VAAT_OutrasDespesas_EduInfantilCreche = 72 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha creche
    FUNDEB_VAAT_OutrasDespesas_EduInfantilPreEscola = 73 'Buscar ID_Severidade no Form. Formula=15 e descrição que contenha escola

End Enum
