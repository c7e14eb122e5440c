''' <summary>
''' Health-spending categories numbered 1 to 14 in declaration order from ASPS, so inserting a
''' member renumbers every member after it.
''' </summary>
Public Enum GastosSaude
    ASPS = 1
    Trans_Conv_Saude
    Cred_vinc_Saude
    Outros_Rec_Saude
    NAO_ASPS
    Rec_Ordinarios
    Transf_Fundo_SUS_Federal
    Transf_Fundo_SUS_Estadual
    Royalties
    Transf_Fundo_SUS_Federal_Bloc_Man
    Transf_Fundo_SUS_Federal_Bloc_Man_Covid
    Transf_Fundo_SUS_Federal_Bloc_Estrut
    Transf_Fundo_SUS_Federal_Bloc_Estrut_Covid
    Transf_Uniao_Lei_Complementar
End Enum
