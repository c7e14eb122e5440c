' Registers a fixed set of calculation-incidence rows by making one InsereIncidenciaCalculo call
' per code, each with the code, a label and eight numeric arguments. All of these calls sit in the
' single private routine of this part of the Verba module.
Partial Public Module Verba

    ''' <summary>
    ''' Being private, it can only be called from inside the Verba module. It takes no input and
    ''' reads no state, so every run passes exactly the same rows. Whether a repeated run
    ''' duplicates, skips or overwrites them depends entirely on InsereIncidenciaCalculo.
    ''' </summary>
    Private Sub AtualizaTabelaIncidenciaCalculo()
        ' In every call, the first and third arguments are the same code, and the codes rise from
        ' 3001 to 3370 in call order. A new row that keeps both numbers equal and fits into that
        ' ordering matches every existing row.
        InsereIncidenciaCalculo(3001, "Base 14º Salário", 3001, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3019, "Base Férias", 3019, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3029, "Base Adicional Noturno", 3029, 1, 0, -1, 0, 0, 0, 0)
        ' Passing 0 as the fourth argument and -1 as the fifth and sixth is the most frequent
        ' shape in this list. The eighth and tenth arguments are 0 in every row.
        InsereIncidenciaCalculo(3035, "Marg.Consignavel (Prov)", 3035, 0, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3045, "Marg.Consignavel (Desc)", 3045, 0, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3051, "Base Vlr.Falta e Afastamento", 3051, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3056, "Base Aviso Prévio", 3056, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3057, "Base Vale Transporte", 3057, 1, 0, -1, 0, 0, 0, 0)
        ' 3074 is the first row whose ninth argument is -1. Later rows mix 0 and -1 there; for
        ' example, 3131 and 3174 keep 0.
        InsereIncidenciaCalculo(3074, "Base Salário Família", 3074, 1, 0, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3120, "Base IRRF (Folha)", 3120, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3121, "Base IRRF (Férias)", 3121, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3122, "Base IRRF (13ºSlr)", 3122, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3123, "Base INSS (Folha)", 3123, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3124, "Base INSS (13ºSlr)", 3124, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3125, "Base Prev.Munic.(Folha)", 3125, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3126, "Base Prev.Munic.(13ºSlr)", 3126, 0, -1, -1, 0, 0, -1, 0)
        ' 3127 departs from the 3120–3126 rows above it: its fourth argument is 1 and its sixth is
        ' 0, instead of 0 and -1.
        InsereIncidenciaCalculo(3127, "Base IRRF (RRA)", 3127, 1, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3131, "Base Hora Extra", 3131, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3132, "Base 13º Salário", 3132, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3133, "Base Saldo Salário ", 3133, 0, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3141, "Dedução B.INSS Fér (2P)", 3141, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3142, "Dedução B.INSS Fér (2P) 1/3", 3142, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3143, "Dedução B.INSS Fér (1P)", 3143, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3144, "Dedução B.INSS Fér (1P) 1/3", 3144, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3149, "Dedução Base IRRF (Férias)", 3149, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3150, "Dedução Base IRRF (Folha)", 3150, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3151, "Dedução B.IRRF (RRA)", 3151, 1, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3154, "Dedução Base IRRF (13ºSlr)", 3154, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3162, "Base Prev.Munic.(Férias)", 3162, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3164, "Base FGTS (Folha Indeniz)", 3164, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3174, "Base Salário", 3174, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3176, "Base Abono Família", 3176, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3177, "Base DSR  Horas", 3177, 0, 0, 0, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3178, "Base DSR  Valor", 3178, 0, 0, 0, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3180, "Base FGTS (Folha)", 3180, 0, -1, -1, 0, 0, -1, 0)
        ' 3181 is the only row with a nonzero seventh argument, 2. Apart from that one value and
        ' its label, its arguments match those of 3180 on the previous line.
        InsereIncidenciaCalculo(3181, "Base FGTS (13º Slr)", 3181, 0, -1, -1, 2, 0, -1, 0)
        InsereIncidenciaCalculo(3182, "Base Contrib.Sindical", 3182, 1, 0, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3183, "Liquido (13ºSlr)p/Comprov.Rend", 3183, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3236, "Base FGTS (13ºS Indeniz)", 3236, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3239, "Conta Vcto (Liquido)", 3239, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3242, "Sub Total Proventos", 3242, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3243, "Sub Total Descontos", 3243, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3244, "Sub Total Vantagens", 3244, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3245, "Líq. Pago (Fér) Fol.1P+2P", 3245, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3246, "Líquido Pago (Fér) na Folha 2P", 3246, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3247, "Líq. Pago(Fér.2M.)Folha", 3247, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3248, "Base Férias Interrompidas Inde", 3248, 0, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3253, "Base Adto Salário", 3253, 1, -1, -1, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3272, "Dedução B.IRRF Pensão (Folha)", 3272, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3273, "Dedução B.IRRF Pensão (Férias)", 3273, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3274, "Dedução B.IRRF Pensão (13ºSlr)", 3274, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3275, "Base INSS Exclusivo Empresa", 3275, 0, -1, -1, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3286, "B.INSS Contrib.Individual", 3286, 0, -1, 0, 0, 0, -1, 0)
        ' 3287 and 3288, like 3177 and 3178, pass 0 for all eight numeric arguments.
        InsereIncidenciaCalculo(3287, "Base Negativa CPP Salário Mate", 3287, 0, 0, 0, 0, 0, 0, 0)
        InsereIncidenciaCalculo(3288, "Base Neg. CPP Salário Mate 13º", 3288, 0, 0, 0, 0, 0, 0, 0)

        ' The codes jump from 3288 to 3368 at this point, and the blank line above separates the
        ' last three rows. Of 3368's numeric arguments, only the ninth is nonzero.
        InsereIncidenciaCalculo(3368, "Adiantamento de Salário Férias", 3368, 0, 0, 0, 0, 0, -1, 0)
        ' 3369 is the only row passing 2 as its fourth argument; every other row uses 0 or 1
        ' there.
        InsereIncidenciaCalculo(3369, "Lic. Maternidade Prorrogação", 3369, 2, -1, 0, 0, 0, -1, 0)
        InsereIncidenciaCalculo(3370, "Base 13º Sal. Deduç. Afastam.", 3370, 1, -1, 0, 0, 0, -1, 0)
    End Sub


End Module
