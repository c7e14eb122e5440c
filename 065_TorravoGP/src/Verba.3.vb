' Loads the table of fixed payroll formulas through one long routine made only of InsereFormula
' calls, run in code order with nothing returned. Each call passes two leading numbers (mostly -1
' and -1), a numeric code, a Portuguese label and a formula string, and some calls add trailing
' numbers. Every formula opens with "&" and closes with "#", and between them chains tokens made
' of two letters and six digits, joined by +, -, * and /. Many tokens carry digits that match
' codes inserted here, as VM115500 matches code 1155, so the entries read as terms built on one
' another.
Imports VB = Microsoft.VisualBasic
Imports SUTexto
Imports SulTipos
Imports SulObjetos

Partial Public Module Verba
    'Verbas Fixas
    Private Sub AtualizaTabelaFormula()
       

        ' Calls pass five, six, seven, eight or nine arguments, so InsereFormula must take
        ' everything after the formula string as optional parameters or overloads. Whatever it
        ' does with an omitted argument is decided there, so leave out an argument only if its
        ' default is wanted. Each call's code is higher than the one before it, all the way down
        ' to 3205, so a new entry belongs at the place its code gives.
        InsereFormula(-1, -1, 581, "Base Convênios INSS Empresa ", "& + VM312300 + VM327500 + VM312400 + VM320500 + VM319000 + VM148400 # ", 0, -1, 0)
        ' Inside a formula, each "&" is followed by an operator and a token, as in "& * FC100100"
        ' here. Plain "+" and "-" terms can also follow without an "&", as the longer formulas
        ' below show.
        InsereFormula(-1, -1, 1004, "Salário Família", "& + VI307400 & * FC100100 & * QD100400 #", 0, 2, 0)
        ' Code 1005 takes VM324300 minus VM324200, and 1007 below opens with the same pair in the
        ' reverse order. Those digits match 1156 "Total Descontos", which starts from VM324300,
        ' and 1155 "Total Proventos", which is VM324200, so the two entries order that pair in
        ' opposite ways.
        InsereFormula(-1, -1, 1005, "Saldo Negativo Atual", "& + VM324300 - VM324200 #")
        ' The segment after ZP100500 refers to VM324400, the same term that 1157 "Total Vantagens"
        ' starts from. This call passes 2 as its sixth argument, a value few other entries use.
        InsereFormula(-1, -1, 1007, "Arredondamento Atual", "& + VM324200 - VM324300 & + VL000000 & + ZP100500 & + VM324400 & * AR100200 & + VL000000 # ", 2, 3, 0)
        InsereFormula(-1, -1, 1009, "Contribuição Sindical", "& + VI318200 & / CT103100 #", 0)
        InsereFormula(-1, -1, 1011, "Vale Transporte Funcionário", "& + VM101000 - VM101200 #", -1, 0, 0)
        InsereFormula(-1, -1, 1012, "Vale Transporte Empresa", "& + VM101000 & - VM113100 / CT100800 * VM305700 # ", 0)
        ' The tokens VM115500, VM115700 and VM115600 match codes 1155, 1157 and 1156 below, so
        ' this entry adds proventos and vantagens and subtracts descontos. Those three entries are
        ' inserted after this one, so the order of calls here does not follow the order in which
        ' entries use each other.
        InsereFormula(-1, -1, 1013, "Total Líquido", "& + VM115500 + VM115700 & - VM115600 # ", 0, 1, -1, 0)
        InsereFormula(-1, -1, 1016, "DSR sobre Valor", "& + VM317800 & / VI101400 & * VI101500 # ", 0, 2, 0)
        ' VI129700 carries the digits of 1297 "Slr.Mes (Cargo+Função)", so this hourly entry is
        ' written on top of the monthly sum that is built further down.
        InsereFormula(-1, -1, 1017, "Slr.Hora (Cargo+Função)", "& + VI129700 #")
        InsereFormula(-1, -1, 1018, "Média Salário Maternidade", "& + VI199500 & / QI210000 & * QM091000 # ", 0)
        ' Like the INSS formulas from 1110 on, this one has an "& + IF000000" segment. That token
        ' appears in the INSS withholding entries, and their "p/ IRRF" versions use II000000
        ' instead.
        InsereFormula(-1, -1, 1024, "Alíquota INSS Multi Matrícula", "& + VB121300 & + IF000000 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1025, "% Margem Consignavel", "& + CT101300 #", -1, 0, 0)
        InsereFormula(-1, -1, 1026, "Média Abono Pecuniário", "& + VM107000 - VL000000 # ")
        InsereFormula(-1, -1, 1027, "Média Licença Prêmio", "& + VI199600 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1035, "Base INSS outra Empresa Férias At.Lim.", "& + VM103900 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1039, "Base INSS outra Empresa (Fol+Fér) At.Lim.", "& + VL000000 & + VM090400 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1042, "Base INSS outra Empresa (13ºSlr) At.Lim", "& + VL000000 # ")
        ' This has the same formula as the opening segment of 1007, but it carries no trailing
        ' arguments.
        InsereFormula(-1, -1, 1045, "Vencimentos pagos nas Férias", "& + VM324200 - VM324300 # ")
        InsereFormula(-1, -1, 1047, "Marg.Consignavel (Até Limite)", "& + VM303500 & * VM102500 & / CT100800 #", 0, 1, 0)
        InsereFormula(-1, -1, 1048, "IRRF Entidade Ext.", "& + VL000000 & - VM104400 # ")
        InsereFormula(-1, -1, 1052, "Aviso Prévio Indenizado", "& + VI305600 #")
        InsereFormula(-1, -1, 1054, "Aviso Prévio Descontado", "& + VI305600 #")
        InsereFormula(-1, -1, 1055, "Média Aviso Prévio Indenizado", "& + VI199400 #", 0, 2, 0)
        ' The subtracted VM104200 matches the token that 1111 and 1128 add to the 13th-salary INSS
        ' base. 1186 below builds a related "At.Lim" base from VM312400 and VM119400.
        InsereFormula(-1, -1, 1059, "Base INSS (13ºSlr) Ac.Lim", "& + VM312400 + VM119400 & - VM121000 - VM104200 - VM147500 # ", 0, 1, 0)
        ' Codes 1060 to 1072 describe the first vacation period (1P). Codes 1077 to 1089 mirror
        ' them for the second period (2P), with the token digits shifted the same way, so a change
        ' to one block usually needs the matching change in the other.
        InsereFormula(-1, -1, 1060, "Base Férias (1P)", "& + VM122800 + VM122900 #")
        InsereFormula(-1, -1, 1061, "Base Férias 1/3 (1P)", "& + VM106000 + VM122700 # ")
        InsereFormula(-1, -1, 1062, "Base Abono Férias (1P)", "& + VI106000 #")
        InsereFormula(-1, -1, 1063, "Base Abono Férias 1/3 (1P)", "& + VM106200 #")
        InsereFormula(-1, -1, 1064, "Base Média Férias (1P)", "& + VM123200 + VM123300 #")
        InsereFormula(-1, -1, 1065, "Base Média Férias 1/3 (1P)", "& + VM106400 #")
        ' 1066 to 1071 give the vacation, one-third, bonus and average values of period 1, and
        ' each is a single token. Codes 1093 to 1098 below take each of these, shifted, minus
        ' VL000000.
        InsereFormula(-1, -1, 1066, "Férias (1P)", "& + VM106000 # ")
        InsereFormula(-1, -1, 1067, "Férias 1/3 (1P)", "& + VI106100 #")
        InsereFormula(-1, -1, 1068, "Abono Férias (1P)", "& + VM106200 #", -1, 0, 0)
        InsereFormula(-1, -1, 1069, "Abono Férias 1/3 (1P)", "& + VI106300 #")
        InsereFormula(-1, -1, 1070, "Média Férias (1P)", "& + VM106400 # ")
        InsereFormula(-1, -1, 1071, "Média Férias 1/3 (1P)", "& + VI106500 #")
        ' The total adds VM106600, VM106700, VM107100 and VM107000, which are the digits of 1066,
        ' 1067, 1071 and 1070. The bonus entries 1068 and 1069 are left out, and 1254 "Abono Total
        ' (1P)" sums those two on its own.
        InsereFormula(-1, -1, 1072, "Férias Tot.(1P)", "& + VM106600 + VM106700 + VM107100 + VM107000 #")
        InsereFormula(-1, -1, 1075, "INSS Empresa COM Contrib.Individual", "& + VM312300 + VM327500 + VM328600 + VM320500 + VM319000 + VM148400 - VM328700 - VM148500 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1076, "Fundo Previdência Empresa (Fol+Fer)", "& + VM136000 & * CT101900 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1077, "Base Férias (2P)", "& + VM123000 + VM123100 #")
        InsereFormula(-1, -1, 1078, "Base Férias 1/3 (2P)", "& + VM107700 + VM130600 # ")
        InsereFormula(-1, -1, 1079, "Base Abono Férias (2P)", "& + VI107700 #")
        InsereFormula(-1, -1, 1080, "Base Abono Férias 1/3 (2P)", "& + VM107900 #")
        InsereFormula(-1, -1, 1081, "Base Média Férias (2P)", "& + VM123400 + VM123500 #")
        InsereFormula(-1, -1, 1082, "Base Média Férias 1/3 (2P)", "& + VM108100 #")
        InsereFormula(-1, -1, 1083, "Férias (2P)", "& + VM107700 # ")
        InsereFormula(-1, -1, 1084, "Férias 1/3 (2P)", "& + VI107800 #")
        InsereFormula(-1, -1, 1085, "Abono Férias (2P)", "& + VM107900 #", -1, 0, 0)
        InsereFormula(-1, -1, 1086, "Abono Férias 1/3 (2P)", "& + VI108000 #")
        InsereFormula(-1, -1, 1087, "Média Férias (2P)", "& + VM108100 # ")
        InsereFormula(-1, -1, 1088, "Média Férias 1/3 (2P)", "& + VI108200 #")
        ' This mirrors 1072 for period 2: its tokens match 1083, 1084, 1087 and 1088, and the
        ' bonus pair 1085 and 1086 is again left out; 1256 sums that pair.
        InsereFormula(-1, -1, 1089, "Férias Tot.(2P)", "& + VM108300 + VM108400 + VM108700 + VM108800 #")
        InsereFormula(-1, -1, 1091, "Líquido Pago Férias 1P", "& + VI324500 & + VI324700 & + VL000000 # ")
        InsereFormula(-1, -1, 1093, "Férias", "& + VM106600 - VL000000 # ")
        InsereFormula(-1, -1, 1094, "Férias 1/3", "& + VM106700 - VL000000 # ", 0)
        InsereFormula(-1, -1, 1095, "Abono Férias", "& + VM106800 - VL000000 # ", -1, 0, 0)
        InsereFormula(-1, -1, 1096, "Abono Férias 1/3", "& + VM106900 - VL000000 # ", 0)
        InsereFormula(-1, -1, 1097, "Média Férias", "& + VM107000 - VL000000 # ")
        InsereFormula(-1, -1, 1098, "Média Férias 1/3 ", "& + VM107100 - VL000000 # ")
        InsereFormula(-1, -1, 1099, "Diferença Férias", "& + VM116800 + VM116900 #")
        InsereFormula(-1, -1, 1100, "Marg.Consignavel (Acima Limite)", "& + VM304500 - VM104700 #")
        ' Codes 1101 to 1104 are the only calls that pass 1 as the first argument. All four divide
        ' a base by QM106000 and multiply by VI139600, so they share a proportional scaling step
        ' and differ only in their base token.
        InsereFormula(1, -1, 1101, "Férias Vencidas", "& + VM106600 / QM106000 & * VI139600 # ", -1, 1, 0)
        InsereFormula(1, -1, 1102, "Férias 1/3 Vencidas", "& + VI106700 / QM106000 & * VI139600 # ", -1, 1, 0)
        InsereFormula(1, -1, 1103, "Média Férias Vencidas", "& + VM107000 / QM106000 & * VI139600 # ", -1, 1, 0)
        InsereFormula(1, -1, 1104, "Média Férias 1/3 Vencidas", "& + VI107100 / QM106000 & * VI139600 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1105, "Vlr.Férias Proporcionais", "& + VM108300 # ")
        InsereFormula(-1, -1, 1106, "Férias 1/3 Proporcionais", "& + VI108400 #")
        InsereFormula(-1, -1, 1107, "Média Férias Proporcionais", "& + VM108700 #", -1, 0, 0)
        InsereFormula(-1, -1, 1108, "Média Férias 1/3 Proporcionais", "& + VI108800 #")
        InsereFormula(-1, -1, 1109, "Saldo Salário", "& + VI313300 #")

        ' The "INSS (Folha)" withholding builds its base, applies the "& + IF000000" step, then
        ' multiplies by VM121300 and divides by CT100800. It then subtracts the amounts of four
        ' other entries. Its counterpart 1127 "p/ IRRF" follows the same shape but uses II000000
        ' and has a shorter list of deductions.
        InsereFormula(-1, -1, 1110, "INSS (Folha)", "& + VM121300 + VI315900 + VM103900 + VM143000 & + IF000000 & * VM121300 - VM126000 + VB130200 + VM119500 + VM143000 + VM103900 & / CT100800 & - VM137000 & - VM140100 & - VM148800 & + VM149200 # ", 2, 1, 0)
        ' This 13th-salary INSS is shaped like 1110 but built on VM118600 and VM104200. Its "p/
        ' IRRF" twin is 1128, which swaps IF000000 for II000000.
        InsereFormula(-1, -1, 1111, "INSS (13ºSlr)", "& + VM118600 + VM104200 & + IF000000 & * VM118600+ VM104200& / CT100800 & - VM102900 & - VM140800 & - VM140200 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1112, "Prev.Municipal (Folha)", "& + VM312500 & + FC100500 #", 0)
        InsereFormula(-1, -1, 1113, "Prev.Municipal (13ºSlr)", "& + VM312600 & + FC100500 # ", 0)
        ' Each IRRF entry (1114, 1115 and 1116) multiplies its base by IR000000 and then subtracts
        ' an earlier amount. The "Anterior" entries 1188, 1165 and 1184 take VL000000 minus the
        ' same token (VM118200, VM117900 and VM107400), so each pair must keep that token in step.
        InsereFormula(-1, -1, 1114, "IRRF (Folha)", "& + VM312000 + VM118700 - VM315000 - VM115800 + VM104600 - VM327200 & * IR000000 & - VM118200 & - VM104400 # ", 0)
        InsereFormula(-1, -1, 1115, "IRRF (Férias)", "& + VM312100 + VM119200 - VM314900 - VM119700 - VM327300 & * IR000000 & - VM117900 # ", 0)
        InsereFormula(-1, -1, 1116, "IRRF (13ºSlr)", "& + VM312200 + VM119300 - VM315400 - VM129900 - VM327400 - VM146900 & * IR000000 & - VM107400 # ", 0)
        ' VM130100 matches 1301 "% FGTS Efetivo", which is CT101000. This FGTS therefore
        ' multiplies the base VM318000 by that percentage entry and divides by CT100800. 1118,
        ' 1237 and 1240 repeat the pattern on other bases.
        InsereFormula(-1, -1, 1117, "FGTS Efetivo (Folha)", "& + VM318000 & * VM130100 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1118, "FGTS Efetivo (13ºSlr)", "& + VM318100 & * VM130100 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1119, "Adiantamento de Salário", "& + VI325300 & * VL000000 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1127, "INSS (Folha) p/ IRRF", "& + VM121300 + VI315900 + VM103900 & + II000000 & * VM121300+ VM103900& / CT100800 & - VM140900 & - VM140100 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1128, "INSS (13ºSlr) p/ IRRF", "& + VM118600 + VM104200 & + II000000 & * VM118600+ VM104200& / CT100800 & - VM141000 & - VM140200 # ", 2, 1, 0)
        ' This uses VM130300, which matches 1303 "% FGTS Temporário" (CT101100), in place of the
        ' 1301 rate used by 1117. In 1130 below the division by CT100800 has no "&" in front of
        ' it.
        InsereFormula(-1, -1, 1129, "FGTS Temporário (Folha)", "& + VM318000 & * VM130300 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1130, "FGTS Temporário (13ºSlr)", "& + VM318100 & * VM130300 / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1131, "Vale Transporte (%)", "& + VM305700 & + FC100900 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1134, "Parcela Anterior (13ºSlr)", "& + VM117200 * VM115200 / CT100800 # ")
        InsereFormula(-1, -1, 1135, "Parcela Anterior Média (13ºSlr)", "& + VM117300 * VM115300 / CT100800 # ")
        ' The 13th-salary instalment takes VM117200 times VM117000 over CT100800 and subtracts
        ' three tokens. Its first extra argument is 1, whereas most entries pass 0 or -1 there;
        ' 1137 does the same for the average portion.
        InsereFormula(-1, -1, 1136, "Vlr.Parcela (13ºSlr)", "& + VL000000 & + VM117200 & * VM117000 & / CT100800 & - VM114000 & - VM140500 & - VM142900 # ", 1)
        InsereFormula(-1, -1, 1137, "Vlr.Parcela Média (13ºSlr)", "& + VL000000 & + VM117300 * VM117100 / CT100800 & - VM114100 & - VM140400 & - VM142800 # ", 1)
        InsereFormula(-1, -1, 1144, "Indenização (13ºSlr)", "& + VI313200 #")
        InsereFormula(-1, -1, 1145, "Indenização Média (13ºSlr)", "& + VI200200 & + VI199300 # ")
        InsereFormula(-1, -1, 1146, "Adiantamento Salário s/ IRRF", "& + VL000000 & + VM111900 #")

        InsereFormula(-1, -1, 1147, "FGTS Art.22 (Depósito)", "& + VL000000 # ", 0)
        ' The eight summed tokens match codes 1382 to 1389, the 8% and 2% FGTS entries for the
        ' payroll and the 13th salary, including their "Indenizado" versions. Adding or removing
        ' one of those entries means changing this sum too.
        InsereFormula(-1, -1, 1148, "FGTS Art.22 (Rescisão)", "& + VM138400 + VM138500 + VM138800 + VM138900 + VM138200 + VM138600 + VM138300 + VM138700 # ", 0)
        InsereFormula(-1, -1, 1149, "Dedução Dias de Férias Interrompidas", "& + VI106000 & / QI106000 & * VL000000 # ", -1, 2)
        ' 1155, 1156 and 1157 are the three totals that 1013 "Total Líquido" and 1241 "SubTotal
        ' Líquido" combine. 1156 and 1157 each add extra tokens beyond VM324300 and VM324400.
        InsereFormula(-1, -1, 1155, "Total Proventos", "& + VM324200 #")
        InsereFormula(-1, -1, 1156, "Total Descontos", "& + VM324300 + VM124500 + VM125200 + VM104500 # ")
        InsereFormula(-1, -1, 1157, "Total Vantagens", "& + VM324400 + VM100500 + VM100700 #")
        InsereFormula(-1, -1, 1158, "Dependentes IRRF (Folha)", "& + VM118300 & * QD115800 #", 0, 1, 0)
        ' The first-month vacation INSS has the same build, IF000000, multiply, divide and
        ' subtract layout as 1110, but its multiplier is VM121500. Its "p/IRRF" version is 1199.
        InsereFormula(-1, -1, 1160, "INSS (Fér.1.Mes)", "& + VI121300 + VM103900 + VM315900 + VM126000 - VM121400 - VB134400 & + IF000000 & * VM121500 - VM131100 + VM103900 & / CT100800 & - VM141300 & - VM140100 & - VM148800 & - VM149300 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1161, "INSS (Férias) p/ IRRF", "& + VB121800 + VM103500 & + II000000 & * VB121800 + VM103500 & / CT100800 & - VM141500 & - VM140600 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1163, "Prev.Municipal (Férias)", "& + VM316200 & + FC100500 # ", 0)
        InsereFormula(-1, -1, 1165, "IRRF (Férias) Anterior", "& + VL000000 & - VM117900 # ")
        InsereFormula(-1, -1, 1166, "Abono Familia", "& + VM317600 & * FC100300 & * QD116600 #", 0, 2, 0)
        InsereFormula(-1, -1, 1167, "DSR sobre Horas", "& + VM317700 & / VI101400 & * VI101500 # ", 0, 2, 0)
        InsereFormula(-1, -1, 1168, "Diferença Férias (1P)", "& + VM107200 - VM107300 #")
        InsereFormula(-1, -1, 1169, "Diferença Férias (2P)", "& + VM108900 - VM109000 #")
        InsereFormula(-1, -1, 1172, "Parcela (13ºSlr)", "& + VM313200 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1173, "Parcela Média (13ºSlr)", "& + VI200200 & + VI199300 # ", -1, 1, 0)
        InsereFormula(-1, -1, 1175, "FGTS Temporário (Folha Indeniz)", "& + VM316400 & * VM130300 / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1176, "Total Fundo Prev.(13ºSlr)", "& + VM111300 # ", 0, 0, 0)
        InsereFormula(-1, -1, 1177, "Total Fundo Prev.(Férias)", "& + VM116300 # ", 0, 0, 0)
        InsereFormula(-1, -1, 1178, "Total Fundo Prev.(Folha)", "& + VM111200 # ", 0, 0, 0)
        InsereFormula(-1, -1, 1184, "IRRF (13ºSlr) Anterior", "& + VL000000 & - VM107400 # ")
        InsereFormula(-1, -1, 1186, "Base INSS (13ºSlr) At.Lim", "& + VM312400 + VM119400 + VM140700 & - VM105900 # ", 0, 1)
        InsereFormula(-1, -1, 1188, "IRRF (Folha) Anterior", "& + VL000000 & - VM118200 # ")
        InsereFormula(-1, -1, 1195, "Base INSS (Fér.Mês) At.Lim", "& + VM121500 + VM131400 # ")
        InsereFormula(-1, -1, 1197, "Dependentes IRRF (Ferias)", "& + VM119600 & * QD115800 #", 0, 1)
        InsereFormula(-1, -1, 1198, "Slr.Hora (B.Salário)", "& + VI317400 #")
        InsereFormula(-1, -1, 1199, "INSS (Fer.1.Mes) p/IRRF", "& + VI121300 + VM103900 + VM315900 & + II000000 & * VM121500 & / CT100800 & - VM141600 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1205, "Dif. B.INSS 2.Mes acima limite", "& + VM139300 + VM139400 - VM131400 # ")
        InsereFormula(-1, -1, 1206, "Férias (2P) Mes", "& + VM108900 # ")
        InsereFormula(-1, -1, 1207, "Férias (1P) Mes", "& + VM107200 # ")
        InsereFormula(-1, -1, 1208, "Retenção INSS (Férias)", "& + VB121500 + VM103900 & + IF000000 & * VB121500 + VM103900 - VM131100 & / CT100800 & + VM121600 - VM121700 & - VM140100 & - VM101900 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1212, "Base INSS (Fol+Fer.Mes) Ac.Lim", "& + VM312300 + VM134400 + VM315900 + VM136700 & - VM120900 - VM103900 - VM147400 # ", 0, 1, 0, 0)
        InsereFormula(-1, -1, 1213, "Base INSS (Fol+Fer.Mes) At.Lim", "& + VM312300 + VM134400 + VM315900 + VM136700 & - VM121200 & - VM119500 & - VM120500 # ", 0, 1, 0)
        ' Codes 1214, 1215, 1218, 1313 and 1314 are the only calls that pass 5 as the first
        ' argument. Each opens with the same four Q segments and holds a ZP000000 marker, and some
        ' also hold ZN000000. The terms after QM000000 are repeated after the markers, so edit
        ' both copies together.
        InsereFormula(5, -1, 1214, "Base INSS (Fér.1.Mês) Ac.Lim", "& + QI315900 & + QI000000 & + QM315900 & + QM000000 & + VM320500 + VM119100 + VM148400 + VM126000 & - VM121100 - VM103900 - VM147400 & + ZP000000 & + ZN000000 & + VM320500 + VM119100 + VM148400 + VM126000 & - VM121100 - VM103900 - VM147400 # ", -1, 1, 0, 0)
        ' Here the copy after ZP000000 is not identical to the first one: VI320500 becomes
        ' VM320500 and VM121400 becomes VB121400. 1218 and 1314 differ between their copies in a
        ' similar way.
        InsereFormula(5, -1, 1215, "Base INSS (Férias) At.Lim", "& + QI315900 & + QI000000 & + QM315900 & + QM000000 & + VI320500 + VM119100 + VM148400 & - VM121400 & + ZP000000 & + VM320500 + VM119100 + VM148400 & - VB121400 # ", -1, 1, 0, 0)
        InsereFormula(-1, -1, 1216, "Retenção INSS(Férias) 2P Total", "& + VI121500 + VM103900 & + IF000000 & * VI121500 & / CT100800 & - VL000000 # ")
        InsereFormula(-1, -1, 1217, "Retenção INSS(Férias) 2P Dif", "& + VI121500 + VM103900 & + IF000000 & * VI121500 - VM131100 & / CT100800 # ")
        InsereFormula(5, -1, 1218, "B.INSS (Fér.1.M.) At.p/IR", "& + QI315900 & + QI000000 & + QM315900 & + QM000000 & + VI320500 + VI119100 + VM148400 + VM120000 & - VM121400 & + ZP000000 & + VM320500 + VI119100 + VM148400 + VM120000 & - VB121400 # ", -1, 1)
        InsereFormula(-1, -1, 1227, "Férias Interrompidas(1P)", "& + VI106000 # ", 0)
        InsereFormula(-1, -1, 1229, "Base Ferias Atual ", "& + VM301900 # ")
        InsereFormula(-1, -1, 1233, "Base Media Ferias Atual (1P)", "& + VI200100 & + VI199200 # ")
        InsereFormula(-1, -1, 1235, "Base Media Ferias Atual (2P)", "& + VI200000 & + VI199100 # ")
        InsereFormula(-1, -1, 1237, "FGTS Efetivo (13ºS Indeniz)", "& + VM323600 & * VM130100 & / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1238, "FGTS Temporário (13ºS Indeniz)", "& + VM323600 & * VM130300 / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1240, "FGTS Efetivo (Folha Indeniz)", "& + VM316400 & * VM130100 & / CT100800 # ", 0, 1, 0)
        ' Compared with 1013, this subtotal spells out the tokens of 1155 and 1157 and subtracts
        ' only VM324300. It does not go through 1156, which also subtracts VM124500, VM125200 and
        ' VM104500.
        InsereFormula(-1, -1, 1241, "SubTotal Líquido", "& + VM324200 + VM324400 + VM100500 + VM100700 & - VM324300 #")
        InsereFormula(-1, -1, 1245, "Retenção Líquido", "& + VM124100 #")
        InsereFormula(-1, -1, 1246, "Indenização Férias", "& + VI301900 #")
        InsereFormula(-1, -1, 1247, "Indenização Férias 1/3", "& + VM124600 #")
        InsereFormula(-1, -1, 1248, "Indenização Média Férias", "& + VI200000 & + VI199100 # ")
        InsereFormula(-1, -1, 1249, "Indenização Média Férias 1/3", "& + VM124800 # ")
        InsereFormula(-1, -1, 1254, "Abono Total (1P)", "& + VM106800 + VM106900 #")
        InsereFormula(-1, -1, 1256, "Abono Total (2P)", "& + VM108500 + VM108600 #")
        InsereFormula(-1, -1, 1257, "Abono Mes (2P)", "& + VM125600 #")
        InsereFormula(-1, -1, 1262, "Diferença Abono Férias (1P)", "& + VM125400 - VM126500 # ")
        InsereFormula(-1, -1, 1263, "Diferença Abono Férias (2P)", "& + VM125600 - VM126600 # ")
        InsereFormula(-1, -1, 1264, "Diferença Abono Férias", "& + VM126200 + VM126300 #")
        ' The pension versions of the IRRF (1269, 1270 and 1271) subtract IE090100 from the base
        ' and deduct different earlier amounts. The "Sem Pensão" entries 1327, 1328 and 1332 stop
        ' after the IR000000 step.
        InsereFormula(-1, -1, 1269, "IRRF (Folha) Pensão", "& + VM312000 + VM118700 - VM315000 - VM115800 - IE090100 + VM104600 & * IR000000 & - VM104000 # ")
        InsereFormula(-1, -1, 1270, "IRRF (Férias) Pensão", "& + VM312100 + VM119200 - VM314900 - VM119700 - IE090100 & * IR000000 & - VM104100 # ")
        InsereFormula(-1, -1, 1271, "IRRF (13ºSlr) Pensão", "& + VM312200 + VM119300 - VM315400 - VM129900 - IE090100 & * IR000000 & - VM104300 # ")
        ' The salary entries form chains. 1276 (hour) is VM100300, 1277 (month) is VM127600 and
        ' 1278 (days) is VM127700. 1284 then adds VM127800 and VM128300, which are the days values
        ' of the fixed and band chains. 1287 to 1294 repeat this for the função, and 1297 adds
        ' 1284 and 1294.
        InsereFormula(-1, -1, 1276, "Slr.Cargo Fixo Hora", "& + VM100300 #")
        InsereFormula(-1, -1, 1277, "Slr.Cargo Fixo Mes", "& + VM127600 #")
        InsereFormula(-1, -1, 1278, "Slr.Cargo Fixo Dias", "& + VM127700 #")
        InsereFormula(-1, -1, 1281, "Slr.Cargo Faixa Hora", "& + VM127900 #")
        InsereFormula(-1, -1, 1282, "Slr.Cargo Faixa Mes", "& + VM128100 #")
        InsereFormula(-1, -1, 1283, "Slr.Cargo Faixa Dias", "& + VM128200 #")
        InsereFormula(-1, -1, 1284, "Slr.Cargo (Fixo+Faixa)", "& + VM127800 + VM128300 #")
        ' Unlike the other FGTS entries, this one adds both rate tokens, VM130100 and VM130300,
        ' before the division by CT100800.
        InsereFormula(-1, -1, 1285, "FGTS (Fer.Mes) p/Provisão", "& + VM320500 + VM319000 & * VM130100 + VM130300 / CT100800 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1287, "Slr.Função Fixo Hora", "& + VM128000 #")
        InsereFormula(-1, -1, 1288, "Slr.Função Fixo Mes", "& + VM128700 #")
        InsereFormula(-1, -1, 1289, "Slr.Função Fixo Dias", "& + VM128800 #")
        InsereFormula(-1, -1, 1291, "Slr.Função Faixa Hora", "& + VM129000 #")
        InsereFormula(-1, -1, 1292, "Slr.Função Faixa Mes", "& + VM129100 #")
        InsereFormula(-1, -1, 1293, "Slr.Função Faixa Dias", "& + VM129200 #")
        InsereFormula(-1, -1, 1294, "Slr.Função (Fixo+Faixa)", "& + VM128900 + VM129300 #")
        ' Here and in 1368 the token ends in "01" instead of "00" (VM129701 and VM336801). Every
        ' other token in the routine ends in "00".
        InsereFormula(-1, -1, 1295, "Slr.Mes (Cargo+Função) Ant.", "& + VM129701 # ")
        InsereFormula(-1, -1, 1296, "Slr.Mes (Progressão)", "& + VI129700 - VI129500 # ")
        InsereFormula(-1, -1, 1297, "Slr.Mes (Cargo+Função)", "& + VM128400 + VM129400 #")
        InsereFormula(-1, -1, 1299, "Dependentes IRRF (13ºSlr)", "& + VM129800 & * QD115800 #", 0, 1)
        InsereFormula(-1, -1, 1300, "INSS (13ºSlr) Anterior", "& + VL000000 & - VM102900 # ")
        InsereFormula(-1, -1, 1301, "% FGTS Efetivo", "& + CT101000 # ")
        InsereFormula(-1, -1, 1303, "% FGTS Temporário", "& + CT101100 # ")
        InsereFormula(-1, -1, 1304, "14º Salário", "& + VM300100 # ")
        InsereFormula(-1, -1, 1305, "Média 14º Salário", "& + VM199700 # ")
        InsereFormula(-1, -1, 1306, "Férias Interrompidas(2P)", "& + VI107700 # ", 0, 1)
        InsereFormula(-1, -1, 1307, "Média Abono Pecuniário 1/3", "& + VM102600 # ", 0, 1)
        InsereFormula(-1, -1, 1309, "INSS (Fér.2.Mês)", "& + VI121300 + VM103900 + VM315900 - VM131300 & + IF000000 & * VM131400 + VM103900 - VM126100 & / CT100800 & - VM141400 & - VM140100 # ", 2, 1, 0)
        InsereFormula(-1, -1, 1310, "INSS (Fér.2.Mês) p/IRRF", "& + VM121300 + VM103900 + VM315900 & + II000000 & * VM131400 & / CT100800 & - VM141700 # ", 2, 1, 0)
        ' This is the second-month counterpart of 1214: the same marker layout, with VM319000 and
        ' VM126100 in the base.
        InsereFormula(5, -1, 1313, "Base INSS (Fér.2.Mês) Ac.Lim", "& + QI315900 & + QI000000 & + QM315900 & + QM000000 & + VM319000 + VM126100 + VM121500 + VM148400 & - VM121100 - VM103900 - VM147400 & + ZP000000 & + ZN000000 & + VM319000 + VM126100 + VM121500 + VM148400 & - VM121100 - VM103900 - VM147400 # ", -1, 1, 0, 0)
        InsereFormula(5, -1, 1314, "Base INSS (Fér.2.Mês) At.Lim", "& + QI315900 & + QI000000 & + QM315900 & + QM000000 & + VI319000 + VM126100 & - VM131300 & + ZP000000 & + VM319000 + VM126100 & - VB131300 # ", -1, 1, 0, 0)
        InsereFormula(-1, -1, 1315, "Férias(2º Per.)", "& + VM108300 - VL000000 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1316, "Férias 1/3(2º Per.)", "& + VM108400 - VL000000 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1317, "Férias Abono(2º Per.)", "& + VM108500 - VL000000 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1318, "Férias Abono 1/3(2º Per.)", "& + VM108600 - VL000000 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1319, "Média Férias (2º Per.)", "& + VM108700 - VL000000 # ", 0, 1)
        InsereFormula(-1, -1, 1320, "Média Férias 1/3 (2º Per.)", "& + VM108800 - VL000000 # ", 2)
        InsereFormula(-1, -1, 1321, "Férias(2º Per.) Prop.", "& + VM108300 - VL000000 # ", 0, 1, 0)
        InsereFormula(-1, -1, 1322, "Média Férias(2º Per.) Prop.", "& + VM108700 - VL000000 # ", 0, 1, 0)
        ' The label repeats in 1326 below, and the two formulas differ only by an "&" before the
        ' subtraction and by the trailing arguments. The code, not the label, is what tells them
        ' apart.
        InsereFormula(-1, -1, 1323, "Média Abono Separado(2º Per.)", "& + VM108700 - VL000000 # ", 0)
        InsereFormula(-1, -1, 1324, "Média Abono Pecuniário", "& + VM107000 & - VL000000 # ", 0)
        InsereFormula(-1, -1, 1325, "Média Abono Pecuniário 1/3(2º Per)", "& + VI132000 & - VM132000 & - VL000000 # ", 0)
        InsereFormula(-1, -1, 1326, "Média Abono Separado(2º Per.)", "& + VM108700 & - VL000000 # ", 0, 1)
        InsereFormula(-1, -1, 1327, "IRRF Folha Sem Pensão", "& + VM312000 + VM118700 - VM315000 - VM115800 + VM104600 & * IR000000 # ", 0)
        InsereFormula(-1, -1, 1328, "IRRF Férias Sem Pensão", "& + VM312100 + VM119200 - VM314900 - VM119700 & * IR000000 # ", 0)
        InsereFormula(-1, -1, 1332, "IRRF 13ºSlr Sem Pensão", "& + VM312200 + VM119300 - VM315400 - VM129900 & * IR000000 # ", 0)
        InsereFormula(-1, -1, 1335, "Fator Pensão Folha Regra CLT", "& + CT100900 & - VB126900 / CT100800 * CT101500 / CT100800 & + CD000400 # ")
        InsereFormula(-1, -1, 1338, "Média Auxílio Doença", "& + VI199800 # ", 0, -1, 0, 0)
        InsereFormula(-1, -1, 1339, "Líquido Pago (Férias 2º P)", "& + VM324600 & + VL000000 # ")
        InsereFormula(-1, -1, 1345, "Retenção INSS (Férias) Anterior", "& + VL000000 & - VM101900 # ")
        InsereFormula(-1, -1, 1347, "INSS Empresa SEM Contrib.Individual", "& + VM312300 + VM327500 + VM320500 + VM319000 + VM148400 - VM328700 - VM148500 # ", 0)
        InsereFormula(-1, -1, 1354, "INSS Empresa (13º)", "& + VM312400 - VM328800 # ", 0)
        InsereFormula(-1, -1, 1358, "Prev.Municipal Empresa (13º)", "& + VM312600 & * CT101900 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1360, "Base Fundo Previdência Empresa (Fol+Fer)", "& + VM312500 + VM316200 # ")
        InsereFormula(-1, -1, 1364, "IRRF (RRA)", "& + VM312700 - VM315100 & * IR000000 # ", 0, 1)
        InsereFormula(-1, -1, 1365, "Base Inss Dif.Fer. 2º Mês", "& + VM137100 + VM137200 + VM137400 # ", -1, -1, 0, 0)
        InsereFormula(-1, -1, 1366, "Base Inss Dif.Fer. 1º Mês", "& + VM109400 + VM109700 + VM109800 # ", -1, -1, 0, 0)
        InsereFormula(-1, -1, 1368, "Adiantamento de Salário (Férias)", "& + VM336801 # ", -1, -1, 0, 0)

        InsereFormula(-1, -1, 1375, "B.INSS Fér.RSC (2P) 1.Mes", "& + VM139100 # ")
        InsereFormula(-1, -1, 1376, "B.INSS Fér.RSC (1P) 1.Mes", "& + VM139200 # ")
        ' 1377 and 1449 share their first six tokens, while 1450 keeps only the first three VM
        ' terms. A change to those bases should be checked across all three entries.
        InsereFormula(-1, -1, 1377, "Dedução IRRF 65 Anos", "& + VM312000 + VM312100 + VM312200 + VI118700 + VI119200 + VI119300 & + VM122500 & - VM122600 # ")
        InsereFormula(-1, -1, 1379, "INSS Empresa (Folha)", "& + VM107500 + VM134700 + VM125800 + VM125900 & - VM138000 # ", 0, 1)
        InsereFormula(-1, -1, 1380, "INSS Empresa (Fér.Mês)", "& + VM107500 + VM134700 + VM125800 + VM125900 & + QI000000 & + VM320500 + VM319000 + VM148400 # ", -1, -1, 0, 0)
        ' These 8% and 2% entries use CT138200 and CT138300 directly, whose digits match their own
        ' codes 1382 and 1383. 1117 and 1129 instead go through the rate entries 1301 and 1303.
        InsereFormula(-1, -1, 1382, "FGTS Efetivo Folha (8%)", "& + VM318000 & * CT138200 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1383, "FGTS Efetivo 13ºSlr (8%)", "& + VM318100 & * CT138200 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1384, "FGTS Temporário Folha (2%)", "& + VM318000 & * CT138300 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1385, "FGTS Temporário 13ºSlr (2%)", "& + VM318100 & * CT138300 & / CT100800 # ", 0, 1)
        
        InsereFormula(-1, -1, 1386, "FGTS Efetivo Folha Indenizado (8%)", "& + VM316400 & * CT138200 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1387, "FGTS Efetivo 13ºSlr Indenizado (8%)", "& + VM323600 & * CT138200 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1388, "FGTS Temporário Folha Indenizado (2%)", "& + VM316400 & * CT138300 & / CT100800 # ", 0, 1)
        InsereFormula(-1, -1, 1389, "FGTS Temporário 13ºS Indenizado (2%)", "& + VM323600 & * CT138300 & / CT100800 # ", 0, 1)

        ' 1391 and 1392 subtract the same four tokens as 1393 and 1394 and then add ZP139100 or
        ' ZP139200 and VL000000. 1375, 1376 and 3205 read VM139100 and VM139200, which match these
        ' first-month entries.
        InsereFormula(-1, -1, 1391, "B.INSS Férias (2P) 1.Mes", "& + VM108900 & - VM314100 & - VM314200 & - VM132500 & - VM132600 & + ZP139100 & + VL000000 # ")
        InsereFormula(-1, -1, 1392, "B.INSS Férias (1P) 1.Mes", "& + VM107200 & - VM314300 & - VM314400 & - VM132400 & - VM130700 & + ZP139200 & + VL000000 # ")
        InsereFormula(-1, -1, 1393, "B.INSS Férias (2P) 2.Mes", "& + VM108900 & - VM314100 & - VM314200 & - VM132500 & - VM132600 # ")
        InsereFormula(-1, -1, 1394, "B.INSS Férias (1P) 2.Mes", "& + VM107200 & - VM314300 & - VM314400 & - VM130700 & - VM132400 # ")
        InsereFormula(-1, -1, 1395, "B.INSS (Férias) Rescisão", "& + VI137500 + VI137600 # ")
        ' The label is the same as that of 1405 below, but the formulas differ.
        InsereFormula(-1, -1, 1400, "Salário Maternidade 13ºS", "& + VM140400 & + VM140500 # ", 0, 3, 0)
        ' 1401, 1402 and 1406 are the only calls that pass 1 as the second argument. Each also
        ' passes 2 as its sixth argument and follows the IF000000, multiply and divide layout of
        ' the INSS entries.
        InsereFormula(-1, 1, 1401, "INSS out.Emp.(Fl+Fr)", "& + VM103900 & + IF000000 & * VM103900 & / CT100800 # ", 2)
        InsereFormula(-1, 1, 1402, "INSS out.Emp.(13ºSlr)", "& + VM104200 & + IF000000 & * VM104200 & / CT100800 # ", 2)
        InsereFormula(-1, -1, 1404, "Salário Maternidade 13ºS Média", "& + VI200200 & + VM199300 & / VI139900 & * VM139900 # ", 0, -1, 0, 0)
        InsereFormula(-1, -1, 1405, "Salário Maternidade 13ºS", "& + VM313200 & / VI139900 & * VM139900 # ", 0, -1, 0, 0)
        InsereFormula(-1, 1, 1406, "INSS out.Emp.Férias", "& + VM103500& + IF000000 & * VM103900 & / CT100800 # ", 2)
        InsereFormula(-1, -1, 1427, "Férias Interrompidas Indenizadas", "& + VM324800 # ")
        InsereFormula(-1, -1, 1428, "Salário Maternidade 13ºS Média Final", "& + VM200200 & + VM199300 & / VI139900 & * VM139900 # ", 0, -1, 0, 0)
        InsereFormula(-1, -1, 1429, "Salário Maternidade 13ºS Final", "& + VM313200 & / VI139900 & * VM139900 # ", 0, -1, 0, 0)
        ' The "em Dobro" entries 1431 to 1434 each sum two or three tokens, and 1442 to 1445 take
        ' their proportional counterparts as single tokens.
        InsereFormula(-1, -1, 1431, "Férias em Dobro", "& + VM144200 + VM144000 # ")
        InsereFormula(-1, -1, 1432, "Férias 1/3 em Dobro", "& + VM144300 + VM144100 # ")
        InsereFormula(-1, -1, 1433, "Média Férias em Dobro", "& + VM144400 + VM110300 + VM143800 # ")
        InsereFormula(-1, -1, 1434, "Média Fér. 1/3 em Dobro", "& + VM144500 + VM110400 + VM143900 # ")
        InsereFormula(-1, -1, 1435, "Média Salário Maternidade Prorrog.", "& + VI199500 & / QI210000 & * VM336900 & + VM143600 # ", 0)
        InsereFormula(-1, -1, 1436, "Média Salário Maternidade Prorrog. Arredond.", "& + VM199500 - VM101800 - VM143700 # ")
        InsereFormula(-1, -1, 1437, "Média Salário Maternidade Prorrog. Aux.", "& + VI199500 & / QI210000 & * VM336900 # ", 0)
        InsereFormula(-1, -1, 1438, "Férias Média  Abono em Dobro", "& + VM132400 # ")
        InsereFormula(-1, -1, 1439, "Férias Média  Abono 1/3 em Dobro", "& + VM130700 # ")
        InsereFormula(-1, -1, 1440, "Férias Abono em Dobro", "& + VM106800 # ")
        InsereFormula(-1, -1, 1441, "Férias Abono 1/3 em Dobro", "& + VM106900 # ")
        InsereFormula(-1, -1, 1442, "Férias em Dobro Prop.", "& + VM106000 # ")
        InsereFormula(-1, -1, 1443, "Férias 1/3 em Dobro Prop.", "& + VM106700 # ")
        InsereFormula(-1, -1, 1444, "Média Férias em Dobro Prop.", "& + VM109700 # ")
        InsereFormula(-1, -1, 1445, "Média Férias 1/3 em Dobro Prop", "& + VM109800 # ")
        InsereFormula(-1, -1, 1446, "Margem Real", "& + ZP000000 #")
        ' This formula opens with a QM337000 segment and a ZP000000 marker before the arithmetic,
        ' as the flag-5 entries do, but it passes -1 as its first argument.
        InsereFormula(-1, -1, 1448, "Dedução Avos 13º Sal. de Afastamento", "& + QM337000 & + ZP000000 & + VM337000 & * VM117000 & / CT100800 & - VL000000 # ", 2, 0)
        InsereFormula(-1, -1, 1449, "Dedução IRRF Moléstia Grave", "& + VM312000 + VM312100 + VM312200 + VI118700 + VI119200 + VI119300 # ")
        InsereFormula(-1, -1, 1450, "Dedução IRRF Moléstia Grave (DIRF)", "& + VM312000 + VM312100 + VM312200 # ")
        InsereFormula(-1, -1, 1462, "Dif. INSS Fer. \Folha 1º Mês", "& + VL000000 - VM116000 # ")
        InsereFormula(-1, -1, 1463, "Dif. Prev. Fer.\Fo. 1º Mes", "& + VL000000 - VM116300 # ")
        InsereFormula(-1, -1, 1465, "Dif. INSS Fer. Folha 2º Mês", "& + VM130900 & + ZP146700 # ")
        InsereFormula(-1, -1, 1466, "Diferença Férias 1º Mês Proporcional", "& + VI133000 + VI133100 + VI141900 + VI142000 & - VM133000 - VM133100 - VM141900 - VM142000 # ")
        InsereFormula(-1, -1, 1467, "Diferença Férias 2º Mês Proporcional", "& + VM137100 + VM137200 + VM137300 + VM137400 # ")
        InsereFormula(-1, -1, 1473, "Total do Movimento Rejeitado por Saldo Negativo", "& + VL000000 #")
        InsereFormula(-1, -1, 1474, "B.INSSout.Emp.(Fl+Fr)At.Lim.CI", "& + VL000000 & + VM090400 # ")
        InsereFormula(-1, -1, 1475, "B.INSSout.Emp.(13ºSl)At.Lim.CI", "& + VL000000 # ")
        InsereFormula(-1, -1, 1476, "B.Férias 1/3 MPV 927/20 (1p)", "& + VM301900 # ")
        InsereFormula(-1, -1, 1477, "Férias 1/3 MPV 927/20 (1p)", "& + VM147600 # ")
        ' 1476 and 1478 use the same formula, and 1484 adds VM147700, VM147900, VM148100 and
        ' VM148300, which match 1477, 1479, 1481 and 1483.
        InsereFormula(-1, -1, 1478, "B.Férias 1/3 MPV 927/20 (2p)", "& + VM301900 # ")
        InsereFormula(-1, -1, 1479, "Férias 1/3 MPV 927/20 (2p)", "& + VM147800 # ")
        InsereFormula(-1, -1, 1481, "Férias med. 1/3 MPV 927/20 (1p)", "& + VM148000 # ")
        InsereFormula(-1, -1, 1483, "Fér.med.1/3 MPV 927/20 (2p)", "& + VM148200 # ")
        InsereFormula(-1, -1, 1484, "Total férias MVP 827/20", "& + VM147700 + VM147900 + VM148100 + VM148300 # ")
        InsereFormula(-1, -1, 1485, "Base Afastamento Doença Encargos Patronal", "& + VB312300 # ")
        InsereFormula(-1, -1, 1487, "Desconto INSS outra empresa para mais contratos", "& + VM103900 & + IF000000 & * VM103900 & / CT100800 # ")
        InsereFormula(-1, -1, 1488, "Dif aliquot.INSS outra empresa para mais contratos", "& + VM148700 - VM140100 # ")
        InsereFormula(-1, -1, 1490, "INSS Folha p/ Férias com Vencimentos", "& + VM121300 + VM315900 & + IF000000 & * VM121300 - VM126000 & / CT100800 # ")
        InsereFormula(-1, -1, 1491, "INSS Férias p/ Férias c/Venc.", "& + VM121300 + VM315900 & + IF000000 & * VM121500 & / CT100800 # ")
        InsereFormula(-1, -1, 1492, "Diferença alíquota INSS férias com vencimentos", "& + VB149000 & - VM148900 & - VM149000 & - VM149100 & - VM140100 # ")
        InsereFormula(-1, -1, 1493, "Diferença alíquota INSS férias com venc. ac.limite", "& + VB149100 & - VM148900 & - VM149100 & * CT100700 # ")
        InsereFormula(-1, -1, 1999, "SubTotal Vantagens(Seq.Cálc.)", "& + VM324400 - VM324400 # ")
        ' Codes 2100 to 2103 and 2304 to 2305 pass 1 as their first extra argument. The three hour
        ' entries 2101 to 2103 each divide a VI token by QI210000 and then scale it by a CT
        ' constant.
        InsereFormula(-1, -1, 2100, "Hrs.Calendário", "& + VM101700 & * VL000000 # ", 1)
        InsereFormula(-1, -1, 2101, "Hrs.Adicional Noturno Calend.", "& + VI302900 / QI210000 & * VL000000 & * CT100500 & / CT100800 # ", 1, 2)
        InsereFormula(-1, -1, 2102, "Hrs.Excedentes Diurnas Calend.", "& + VI313100 / QI210000 & * VL000000 & * CT102300 # ", 1, 2)
        InsereFormula(-1, -1, 2103, "Hrs.Excedentes Noturnas Calend.", "& + VI313100 / QI210000 & * VL000000 & * CT102200 # ", 1, 2)
        InsereFormula(-1, -1, 2250, "Aviso Prévio Trabalhado", "& + VI305600 # ")
        InsereFormula(-1, -1, 2304, "Hrs.Férias Mes (2P)", "& + VM108900 #", 1)
        InsereFormula(-1, -1, 2305, "Hrs.Férias Mes (1P)", "& + VM107200 #", 1)
        InsereFormula(-1, -1, 2901, "Subtotal Prov.(Débito)", "& + VM115500 # ")


        ' VM320500, VM319000 and VM148400 also appear together in 1075, 1347 and 1380, so a change
        ' to this base may need the same change in those entries.
        InsereFormula(-1, -1, 3159, "Base INSS (Fér.Mês)", "& + VM320500 + VM319000 + VM148400 # ")
        InsereFormula(-1, -1, 3190, "B.INSS(Fér.2.Mês)", "& + VI139300 & + VI139400 & + VM136500 + VM141200 # ")
        ' The VI tokens match 1391 and 1392, and 3190 above reads VI139300 and VI139400 from 1393
        ' and 1394. This first-month base also subtracts VI139500 and adds a ZP136600 segment.
        InsereFormula(-1, -1, 3205, "B.INSS(Fér.1.Mês)", "& + VI139100 & + VI139200 & + VM141800 & - VI139500 & + ZP136600 & + VM136600 # ")

    End Sub
End Module
