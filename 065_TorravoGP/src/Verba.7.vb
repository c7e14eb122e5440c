' Lists the fixed rows of the payroll lookup tables, passing each row to a matching Insere*
' routine from one private Atualiza* procedure per table, and then declares the enums and
' string-constant classes that name the same codes elsewhere. Several tables point at each other
' by code: the interval rows reuse the range codes 1001–1009, the indicator sequences reuse
' indicator codes 900, 901 and 1001–1005, and process type 23's label names constant 1102. Enum
' values mirror table codes: Enums.TipoCalculo matches the calculation-type rows, AtoTipoMovimento
' supplies act codes 1 and 16, and IndicadorFuncional.Covid19 supplies indicator 1005. Because the
' procedures are Private, only code in the Verba module can run them.
Imports System.Reflection
Imports GP.Extensoes
Imports GP.Dominio
Imports System.ComponentModel

Partial Public Module Verba

    ''' <summary>
    ''' Defines range codes 1001–1009, each with a name, two numbers and a one-character code ("2",
    ''' "3" or "P"). AtualizaTabelaIntervaloFaixa attaches its rows to these same codes, so a code
    ''' renumbered here must be renumbered there too.
    ''' </summary>
    Private Sub AtualizaTabelaFaixaCalculo()
        InsereFaixaCalculo(1001, "Salário Família", 0, 0, "3")
        InsereFaixaCalculo(1002, "Convênio Alimentação", 0, 0, "2")
        InsereFaixaCalculo(1003, "Abono Família", 0, 0, "3")
        ' 1004 and 1008 are the only ranges whose two numeric arguments are not both zero (0 and
        ' 15, 5 and 10).
        InsereFaixaCalculo(1004, "Mensal.Associação", 0, 15, "P")
        InsereFaixaCalculo(1005, "Prev. Municipal", 0, 0, "P")
        InsereFaixaCalculo(1006, "Unimed (% Empresa)", 0, 0, "2")
        InsereFaixaCalculo(1007, "Plano Unimed", 0, 0, "3")
        InsereFaixaCalculo(1008, "Seguro", 5, 10, "P")
        InsereFaixaCalculo(1009, "% Vale Transporte ", 0, 0, "2")
    End Sub

    ''' <summary>
    ''' Each row is a range code from AtualizaTabelaFaixaCalculo, a sequence number within that
    ''' code, then three numbers and a "+" sign. Within a code the third value rises with the
    ''' sequence (1002: 408, 680, 99999999999), and most codes close on 99999999999 or
    ''' 99999999999.99 as their last row.
    ''' </summary>
    Private Sub AtualizaTabelaIntervaloFaixa()

        InsereIntervaloFaixa(1001, 1, 0, 0, 0, "+")
        InsereIntervaloFaixa(1001, 2, 398.48, 0, 9.62, "+")
        InsereIntervaloFaixa(1001, 3, 99999999999, 0, 0, "+")

        ' 1002 pairs its three rising limits 408, 680 and 99999999999 with 10, 30 and 50 in the
        ' fourth position.
        InsereIntervaloFaixa(1002, 1, 408, 10, 0, "+")
        InsereIntervaloFaixa(1002, 2, 680, 30, 0, "+")
        InsereIntervaloFaixa(1002, 3, 99999999999, 50, 0, "+")

        InsereIntervaloFaixa(1003, 1, 0, 0, 0, "+")
        InsereIntervaloFaixa(1003, 2, 99999999999, 0, 40, "+")

        ' Ranges 1004, 1008 and 1009 have a single row, so their only limit is the large closing
        ' value.
        InsereIntervaloFaixa(1004, 1, 99999999999.99, 1, 0, "+")

        ' Unlike the other multi-row codes, 1005 closes at 99999.99 rather than at 99999999999.
        InsereIntervaloFaixa(1005, 1, 500, 8, 0, "+")
        InsereIntervaloFaixa(1005, 2, 99999.99, 9, 0, "+")

        InsereIntervaloFaixa(1006, 1, 0, 0, 0, "+")
        InsereIntervaloFaixa(1006, 2, 408, 75, 0, "+")
        InsereIntervaloFaixa(1006, 3, 99999999999.99, 50, 0, "+")

        ' Range 1007's third values are 1, 2 and 3, the same values held by constants 1024–1026
        ' ("Unimed Plano 1" to "3"), each paired with its own fifth value of 36, 46 or 56.
        InsereIntervaloFaixa(1007, 1, 1, 0, 36, "+")
        InsereIntervaloFaixa(1007, 2, 2, 0, 46, "+")
        InsereIntervaloFaixa(1007, 3, 3, 0, 56, "+")

        ' The fourth value may be fractional, as 0.9 here shows, so it is not restricted to whole
        ' numbers.
        InsereIntervaloFaixa(1008, 1, 99999999999, 0.9, 0, "+")

        InsereIntervaloFaixa(1009, 1, 99999999999, 6, 0, "+")

    End Sub

    ''' <summary>
    ''' Every constant here is inserted with 0 in the month/year position that the first comment
    ''' below describes.
    ''' </summary>
    Private Sub AtualizaTabelaConstanteCalculo()
        'código, mês/ano , descrição, valores... conforme código, mês/ano
        InsereConstanteCalculo(1001, 0, "Produtividade(Base)", 900)

        'código, desc, valores... conforme linha coluna descrição
        InsereConstanteCalculo(1002, 0, "Arredondamento", 1)
        ' 1003 is the only constant stored with value 0.
        InsereConstanteCalculo(1003, 0, "Liquido Minimo", 0)
        ' Overtime indices are stored as factors, 1 plus the percentage over 100: 60% gives 1.6,
        ' 1006's 50% gives 1.5 and 1016's 75% gives 1.75, while percentage constants such as 1005,
        ' 1010 and 1017 hold the whole percent (20, 8, 5).
        InsereConstanteCalculo(1004, 0, "Indice Hr.Extra 60%", 1.6)
        InsereConstanteCalculo(1005, 0, "% Adicional Noturno", 20)
        InsereConstanteCalculo(1006, 0, "Indice Hr.Extra 50%", 1.5)
        ' Constants 1007, 1008, 1009, 1012, 1015, 1029 and 1031 carry a description that is just
        ' the number they hold ("1 (-)" holds -1).
        InsereConstanteCalculo(1007, 0, "1 (-)", -1)
        InsereConstanteCalculo(1008, 0, "100", 100)
        InsereConstanteCalculo(1009, 0, "1", 1)

        ' 1010 and 1011 hold 8 and 2.5 as whole percentages, the same form as 1005.
        InsereConstanteCalculo(1010, 0, "% FGTS Efetivo", 8)
        InsereConstanteCalculo(1011, 0, "% FGTS Temporário", 2.5)


        InsereConstanteCalculo(1012, 0, "12", 12)
        InsereConstanteCalculo(1013, 0, "% Margem Consignável", 100)
        InsereConstanteCalculo(1014, 0, "Produtividade p/ Pto", 0.3)
        InsereConstanteCalculo(1015, 0, "30", 30)

        InsereConstanteCalculo(1016, 0, "Indice Hr.Extra 75%", 1.75)
        InsereConstanteCalculo(1017, 0, "% Quinquênio", 5)
        ' Codes are not contiguous: 1018 and 1020 are not inserted here, and the list jumps to
        ' 1102 and then to 1382–1383.
        InsereConstanteCalculo(1019, 0, "% Prev.Munic.Empresa", 16)
        InsereConstanteCalculo(1021, 0, "Produtividade Base", 842)
        InsereConstanteCalculo(1022, 0, "Indice Hr.Exced.Not.", 1)
        InsereConstanteCalculo(1023, 0, "Indice Hr.Exced.Diur", 1)
        InsereConstanteCalculo(1024, 0, "Unimed Plano 1", 1)
        InsereConstanteCalculo(1025, 0, "Unimed Plano 2", 2)
        InsereConstanteCalculo(1026, 0, "Unimed Plano 3", 3)
        InsereConstanteCalculo(1027, 0, "% Triênio", 3)
        InsereConstanteCalculo(1028, 0, "Diária Jalbenia", 30)
        InsereConstanteCalculo(1029, 0, "2", 2)
        InsereConstanteCalculo(1030, 0, "% Anuênio", 1)
        InsereConstanteCalculo(1031, 0, "30", 30)
        InsereConstanteCalculo(1032, 0, "Arredondamento do VT", 1)
        ' Process type 23, "Arredonda Vlr.Mensal (AR1102)", names this constant's code in its
        ' label.
        InsereConstanteCalculo(1102, 0, "Arredonda Vlr.Mensal", 1)

        ' 1382 and 1383 repeat FGTS percentages under their own codes, holding 8 and 2.
        InsereConstanteCalculo(1382, 0, "FGTS Efetivo 8%", 8)
        InsereConstanteCalculo(1383, 0, "FGTS Temp. 2%", 2)

    End Sub

    ''' <summary>
    ''' Codes 1, 2, 3 and 5–11 match the values of Enums.TipoCalculo one for one, and code 4 appears
    ''' in neither. The third argument runs 1–10 in an order different from the codes (Folha Mensal,
    ''' code 9, gets 1; Rescisão, code 1, gets 5).
    ''' </summary>
    Private Sub AtualizaTabelaTipoCalculo()
        InsereTipoCalculo(1, "Rescisão", 5, 0, 1)
        InsereTipoCalculo(2, "Rescisão Complementar", 6, 1, 1)
        InsereTipoCalculo(3, "Férias", 4, 1, 1)
        InsereTipoCalculo(5, "13° Salário Adiantamento", 7, 1, 1)
        InsereTipoCalculo(6, "13° Salário Anual", 8, 0, 1)
        InsereTipoCalculo(7, "13° Salário Final", 9, 0, 1)
        InsereTipoCalculo(8, "Folha Adiantamento", 3, 1, 1)
        InsereTipoCalculo(9, "Folha Mensal", 1, 0, 1)
        InsereTipoCalculo(10, "Folha Complementar", 2, 1, 1)
        ' The simulated monthly payroll is the only type whose last argument is 0 instead of 1.
        InsereTipoCalculo(11, "Folha Mensal (Simulado)", 10, 0, 0)
    End Sub

    ''' <summary>
    ''' Process types are numbered 1 to 45 with no gaps, one label per code.
    ''' </summary>
    Private Sub AtualizaTabelaTipoProcesso()
        InsereTipoProcesso(1, "Resumo da Folha")
        InsereTipoProcesso(2, "Rais")
        InsereTipoProcesso(3, "Contra Cheque")
        InsereTipoProcesso(4, "Recalculo Folha Complementar")
        InsereTipoProcesso(5, "Integração Contábil (Folha)")
        InsereTipoProcesso(6, "Folha Completa")
        InsereTipoProcesso(7, "Folha Simplificada")
        InsereTipoProcesso(8, "Verbas (13ºSlr)")
        InsereTipoProcesso(9, "Convênio INSS")
        InsereTipoProcesso(10, "Formadoras p/Conferência")
        InsereTipoProcesso(11, "Ficha Anual")
        InsereTipoProcesso(12, "Verbas (Férias)")
        InsereTipoProcesso(13, "Verbas (Provisão)")
        InsereTipoProcesso(14, "Contribuição Previdenciária")
        InsereTipoProcesso(15, "Soma Vl.Mensal Temporário(ATC)")
        InsereTipoProcesso(16, "Críticas Mensais")
        InsereTipoProcesso(17, "Mvto Fixo Automático(Folha)")
        InsereTipoProcesso(18, "Pensão Judicial")
        InsereTipoProcesso(19, "Verba Integração Líquido")
        InsereTipoProcesso(20, "Não Paga no Recibo Ferias")
        InsereTipoProcesso(21, "Desabilita Consulta Movimento")
        InsereTipoProcesso(22, "Desabilita Conversão H.Decimal")
        ' The label quotes constant code 1102, inserted by AtualizaTabelaConstanteCalculo.
        InsereTipoProcesso(23, "Arredonda Vlr.Mensal (AR1102)")
        InsereTipoProcesso(24, "Ajustar QI(Verba) c/Hrs.Escala")
        InsereTipoProcesso(25, "Ajustar QM(Verba) c/Hrs.Escala")
        InsereTipoProcesso(26, "NÃO Ajustar QI/QM se Mvto 2100")
        InsereTipoProcesso(27, "NÃO Prop.Afast. Mês Inicio/Fim")
        InsereTipoProcesso(28, "Totaliza Compl. Demonst. Folha")
        InsereTipoProcesso(29, "Verbas (Remuneração)")
        InsereTipoProcesso(30, "Soma Proporcional Dias Férias")
        InsereTipoProcesso(31, "Verbas de Rateio")
        InsereTipoProcesso(32, "Mvto Fixo Automático(Férias)")
        InsereTipoProcesso(33, "Mvto Fixo Automático(13º Slr)")
        InsereTipoProcesso(34, "Mvto Fixo Automático(Rescisão)")
        InsereTipoProcesso(35, "Verbas por Projeto")
        InsereTipoProcesso(36, "Mvto Fixo Automático(Adto Slr)")
        InsereTipoProcesso(37, "Verba de Pagto PPR(DIRF)")
        InsereTipoProcesso(38, "Paga na Concessão das Férias")
        InsereTipoProcesso(39, "Movimento Variável Gerado")
        InsereTipoProcesso(40, "Não Paga Difer. Folha Compl.")
        InsereTipoProcesso(41, "Mvto Variável no Rec.de Férias")
        InsereTipoProcesso(42, "Soma VI p/ Base de Férias/13º")
        InsereTipoProcesso(43, "Ajustar QI/QM Horas Mvto Falta")
        InsereTipoProcesso(44, "Não Gera Informações para o TB")
        InsereTipoProcesso(45, "Converte para Horas Decimal")
    End Sub

    ''' <summary>
    ''' Act movement codes are passed mostly as literals; the two Enums.AtoTipoMovimento members
    ''' used here evaluate to the same integers (1 and 16), so either form inserts the same code.
    ''' Codes are not contiguous and end with 66 and 521.
    ''' </summary>
    Private Sub AtualizaTabelaAtoTipoMovimento()

        ' Enums.AtoTipoMovimento.Admissao is 1.
        InsereAtoTipoMovimento(Enums.AtoTipoMovimento.Admissao, "Admissão", 1, 0)
        InsereAtoTipoMovimento(2, "Demissão", 1, 0)
        InsereAtoTipoMovimento(3, "Cargo/Função (Nomeação/Alteração/Exoneração)", 1, 0)
        InsereAtoTipoMovimento(4, "Aposentadoria", 1, 0)
        InsereAtoTipoMovimento(5, "Afastamento/Cessão", 1, 0)
        InsereAtoTipoMovimento(6, "Benefício (FaixaTempo/Movto Fixo)", 1, 0)
        InsereAtoTipoMovimento(7, "Cargo/Função (Empresa)", 2, 0)
        InsereAtoTipoMovimento(8, "Férias", 1, 0)
        InsereAtoTipoMovimento(9, "Faltas", 1, 0)
        InsereAtoTipoMovimento(11, "Faixa Tempo (Empresa)", 3, 0)
        InsereAtoTipoMovimento(12, "Faixa Tempo (Movimento)", 0, 0)
        InsereAtoTipoMovimento(13, "Exoneração/Nomeação", 0, 0)
        InsereAtoTipoMovimento(14, "Faixa Tempo", 0, 0)
        InsereAtoTipoMovimento(15, "Benefício (FaixaTempo/Movto Variável)", 1, 0)
        ' Enums.AtoTipoMovimento.Nomeacao is 16, which places this row between codes 15 and 17.
        InsereAtoTipoMovimento(Enums.AtoTipoMovimento.Nomeacao, "Nomeação", 1, 0)
        InsereAtoTipoMovimento(17, "Exoneração", 1, 0)
        InsereAtoTipoMovimento(18, "Recebimento Cessão", 1, 0)
        InsereAtoTipoMovimento(19, "Pensão", 1, 0)
        InsereAtoTipoMovimento(20, "Alteração Salarial", 1, 0)
        ' Concurso Público and its extension (32) share third value 11, and Moléstia Grave alone
        ' uses 12.
        InsereAtoTipoMovimento(22, "Concurso Público", 11, 0)
        InsereAtoTipoMovimento(23, "Moléstia Grave", 12, 0)

        InsereAtoTipoMovimento(24, "Interrupção das Férias", 0, 0)
        InsereAtoTipoMovimento(25, "Concessão da Interr. das Férias", 0, 0)
        InsereAtoTipoMovimento(26, "Período da Licença Prêmio", 0, 0)
        InsereAtoTipoMovimento(27, "Concessão da Licença Prêmio Abono Pecuniário", 0, 0)
        InsereAtoTipoMovimento(28, "Interrupção da Licença Prêmio", 0, 0)
        InsereAtoTipoMovimento(29, "Concessão de Licença Prêmio Gozo", 0, 0)
        InsereAtoTipoMovimento(30, "Concessão de Lic. Prêmio Abono Pec. Parc. Anuais", 0, 0)
        InsereAtoTipoMovimento(31, "Concessão de Licença Prêmio Reverter para T.S.", 0, 0)
        InsereAtoTipoMovimento(32, "Prorrogação do Concurso Público", 11, 0)

        InsereAtoTipoMovimento(66, "Órgao/Lotação", 4, 0)
        InsereAtoTipoMovimento(521, "Quadro de Vagas", 2, 0)

    End Sub

    ''' <summary>
    ''' Indicator codes 900, 901 and 1001–1005 are inserted here;
    ''' AtualizaTabelaIndicadorFuncionalSequencia lists the allowed values of each under the same
    ''' codes.
    ''' </summary>
    Private Sub AtualizaTabelaIndicadorFuncional()

        InsereIndicadorFuncional(0, 900, 0, "Unidade Gestora", 0)
        InsereIndicadorFuncional(0, 901, 0, "Identificador Educação", 0)
        InsereIndicadorFuncional(0, 1001, 0, "Situação Previdenciária SIPREV", 0)
        InsereIndicadorFuncional(0, 1002, 0, "Situação Funcional SIPREV", 0)
        InsereIndicadorFuncional(0, 1003, 0, "Códigos de Benefício SIPREV", 0)
        InsereIndicadorFuncional(0, 1004, 0, "Tipo de Fundo Prev. (ES)", 0)
        ' IndicadorFuncional.Covid19 evaluates to 1005, so this row takes the next code after
        ' 1004.
        InsereIndicadorFuncional(0, IndicadorFuncional.Covid19, 0, "COVID-19", 0)

    End Sub
    ''' <summary>
    ''' Each row is an indicator code, a sequence number unique within that code, and its label.
    ''' Indicators 1001 and 1002 end with sequence 99 for their catch-all entry, while 1003 puts
    ''' "Outros" at 0.
    ''' </summary>
    Private Sub AtualizaTabelaIndicadorFuncionalSequencia()

        InsereIndicadorFuncionalSequencia(900, 1, "Unidade Gestora 1")
        InsereIndicadorFuncionalSequencia(901, 1, "Id Educação 1")
        InsereIndicadorFuncionalSequencia(1001, 1, "Servidor Ativo")
        InsereIndicadorFuncionalSequencia(1001, 2, "Servidor Inativo")
        InsereIndicadorFuncionalSequencia(1001, 3, "Servidor Instituidor de Pensão")
        InsereIndicadorFuncionalSequencia(1001, 4, "Pensionista")
        InsereIndicadorFuncionalSequencia(1001, 5, "Servidor Falecido s/ Pensionista")
        InsereIndicadorFuncionalSequencia(1001, 6, "Ex-Pensionista")
        InsereIndicadorFuncionalSequencia(1001, 99, "Sem Vínculo Previdenciário")
        InsereIndicadorFuncionalSequencia(1002, 1, "Em Exercício")
        InsereIndicadorFuncionalSequencia(1002, 2, "Exonerado")
        InsereIndicadorFuncionalSequencia(1002, 3, "Licenciado(a) com Remuneração")
        InsereIndicadorFuncionalSequencia(1002, 4, "Licenciado(a) sem Remuneração")
        InsereIndicadorFuncionalSequencia(1002, 5, "Cedido(a) com Ônus")
        InsereIndicadorFuncionalSequencia(1002, 6, "Cedido(a) sem Ônus")
        InsereIndicadorFuncionalSequencia(1002, 7, "Requisitado(a) com Ônus")
        InsereIndicadorFuncionalSequencia(1002, 8, "Requisitado(a) sem Ônus")
        InsereIndicadorFuncionalSequencia(1002, 9, "Demitido(a)")
        InsereIndicadorFuncionalSequencia(1002, 10, "Em Disponibilidade")
        InsereIndicadorFuncionalSequencia(1002, 11, "Falecido")
        InsereIndicadorFuncionalSequencia(1002, 12, "Aposentado(a)")
        InsereIndicadorFuncionalSequencia(1002, 13, "Recluso")
        InsereIndicadorFuncionalSequencia(1002, 14, "Reforma – Militar")
        InsereIndicadorFuncionalSequencia(1002, 15, "Reserva – Militar")
        InsereIndicadorFuncionalSequencia(1002, 99, "Outros")
        InsereIndicadorFuncionalSequencia(1003, 0, "Outros")
        InsereIndicadorFuncionalSequencia(1003, 1, "Aposentadoria por Invalidez")
        InsereIndicadorFuncionalSequencia(1003, 2, "Aposentadoria por Idade")
        InsereIndicadorFuncionalSequencia(1003, 3, "Aposentadoria por Tempo de Contribuição")
        InsereIndicadorFuncionalSequencia(1003, 4, "Aposentadoria Compulsória")
        InsereIndicadorFuncionalSequencia(1003, 5, "Auxílio Doença")
        InsereIndicadorFuncionalSequencia(1003, 6, "Auxílio Doença por Acidente de Trabalho")
        InsereIndicadorFuncionalSequencia(1003, 7, "Auxílio Acidente")
        InsereIndicadorFuncionalSequencia(1003, 8, "Auxílio Reclusão")
        InsereIndicadorFuncionalSequencia(1003, 9, "Salário Família")
        InsereIndicadorFuncionalSequencia(1003, 10, "Salário Maternidade")
        InsereIndicadorFuncionalSequencia(1003, 11, "Pensão por Morte do Segurado Ativo")
        InsereIndicadorFuncionalSequencia(1003, 12, "Pensão Morte de Apos. Idade ou Tempo Contribuição")
        InsereIndicadorFuncionalSequencia(1003, 13, "Pensão por Morte de Aposentado por Invalidez")
        InsereIndicadorFuncionalSequencia(1004, 1, "Previdenciário")
        InsereIndicadorFuncionalSequencia(1004, 2, "Financeiro")
        ' Both rows go under code 1005, the value of IndicadorFuncional.Covid19 and of its alias
        ' FeriasGozadasEm.
        InsereIndicadorFuncionalSequencia(IndicadorFuncional.Covid19, 1, "Contrato por tempo determinado.")
        InsereIndicadorFuncionalSequencia(IndicadorFuncional.Covid19, 2, "Cedidos de outros Órgãos/Secretarias.")

    End Sub

    ''' <summary>
    ''' The third argument is always 1990 plus the type code (type 1 → 1991, type 8 → 1998), and
    ''' only the first three types carry a non-zero fifth value (2000–2002).
    ''' </summary>
    Private Sub AtualizaTabelaTipoMedia()
        InsereTipoMedia(1, "Férias Período Aquis.(aberto)", 1991, 0, 2000)
        InsereTipoMedia(2, "Férias Período Aquis.(fechado)", 1992, 0, 2001)
        InsereTipoMedia(3, "13° Salário", 1993, 0, 2002)
        InsereTipoMedia(4, "Aviso Prévio Indenizado", 1994, 0, 0)
        InsereTipoMedia(5, "Salário Maternidade", 1995, 0, 0)
        InsereTipoMedia(6, "Licença Prêmio", 1996, 0, 0)
        InsereTipoMedia(7, "14º Salário", 1997, 0, 0)
        InsereTipoMedia(8, "Auxílio Doença", 1998, 0, 0) 'Para cáculo

    End Sub

    ''' <summary>
    ''' Three blocks differ only in the second argument (vínculo 1, 2, 3); each lists the same nine
    ''' codes with the same labels, all under lotação 0 and reference "D", the value of
    ''' TipoReferenciaVerba.Dias. A code added for every vínculo must be added to each block.
    ''' </summary>
    Private Sub AtualizaTabelaVinculoEmpregaticioVerbaCustom()

        'lotacao, vinculo, codigo, sigla, nome, tem, criaInclui, tipoReferencia

        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1030, "P", "Adto Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1031, "P", "Adto Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1032, "P", "Adto Férias Abono", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1033, "P", "Adto Férias Abono 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1034, "P", "Adto Média Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1036, "P", "Adto Média Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1038, "P", "Adto 13º Slr nas Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1308, "P", "Adto Média Férias 1/3 Abono Pecuniário", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 1, 1312, "P", "Adto Média Abono Pecuniário", 0, 0, "D")

        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1030, "P", "Adto Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1031, "P", "Adto Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1032, "P", "Adto Férias Abono", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1033, "P", "Adto Férias Abono 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1034, "P", "Adto Média Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1036, "P", "Adto Média Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1038, "P", "Adto 13º Slr nas Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1308, "P", "Adto Média Férias 1/3 Abono Pecuniário", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 2, 1312, "P", "Adto Média Abono Pecuniário", 0, 0, "D")

        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1030, "P", "Adto Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1031, "P", "Adto Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1032, "P", "Adto Férias Abono", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1033, "P", "Adto Férias Abono 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1034, "P", "Adto Média Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1036, "P", "Adto Média Férias 1/3", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1038, "P", "Adto 13º Slr nas Férias", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1308, "P", "Adto Média Férias 1/3 Abono Pecuniário", 0, 0, "D")
        InsereVinculoEmpregaticioVerbaCustom(0, 3, 1312, "P", "Adto Média Abono Pecuniário", 0, 0, "D")

    End Sub

End Module

Partial Public Module Enums


    ''' <summary>
    ''' Values equal the codes that AtualizaTabelaTipoCalculo inserts, with Nenhum = 0 for a
    ''' variable left at its default. The trailing members are aliases sharing a value, so parsing
    ''' either name works, but converting a shared value back to a name with ToString may return
    ''' either one.
    ''' </summary>
    Public Enum TipoCalculo
        Nenhum = 0
        Rescisao = 1 'Constante do calculo (1)
        RescisaoComplementar = 2 'Constante do calculo (2)
        Ferias = 3 'Constante do calculo (3)
        Salario13Adiantamento = 5 'Constante do calculo (5)
        Salario13Anual = 6 'Constante do calculo (6)
        Salario13Final = 7 'Constante do calculo (7)
        FolhaAdiantamento = 8 'Constante do calculo (8)
        FolhaMensal = 9 'Constante do calculo (9)
        FolhaComplementar = 10 'Constante do calculo (10)
        FolhaMensal_Simulado = 11
        TipoRescisao = Rescisao
        TipoRescisaoComplementar = RescisaoComplementar
        ECalculoFichaFinanceira13Adiantamento = Salario13Adiantamento
        ECalculoFichaFinanceira13Anual = Salario13Anual
        ECalculoFichaFinanceira13Final = Salario13Final
    End Enum

    Public Enum GrupoTipoCalculo
        Rescisao
        Ferias
        Salario13
        FolhaMensal
        ' The payroll statement's other groups (the menus that open it): the complementary payroll
        ' and all calculations have no module of their own; termination is Rescisao, the monthly
        ' calculations FolhaMensal.
        Complementar
        Todos
        Desligamento = Rescisao
        CALCULOS_MENSAIS = FolhaMensal
    End Enum

    ''' <summary>
    ''' Values are implicit (0 to 3, as the trailing comments show), so inserting a member ahead of
    ''' another renumbers every member after it. The Description texts are attribute metadata and
    ''' can only be read by reflection over the enum's fields.
    ''' </summary>
    Public Enum TipoVerba
        <Description("Formadora")> Formadora '0
        <Description("Vantagem")> Vantagem '1
        <Description("Provento")> Provento '2
        <Description("Desconto")> Desconto '3
    End Enum

    ''' <summary>
    ''' Enumaração para o Tipo de Situação Funcional 
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TipoSituacaoFuncional
        ''' <summary>
        ''' Starting at 1 means a variable left at the default 0 matches no member.
        ''' </summary>
        Ativo = 1
        Inativo = 2
        Pensionista = 3
    End Enum

    ''' <summary>
    ''' Values start at 1, so the default 0 is not one of the listed distributions.
    ''' </summary>
    Public Enum FenreTecTipoDistribuicaoVaga
        <Description("Geral")> Geral = 1
        <Description("Cidade/Comarca")> CidadeComarca = 2
        <Description("Seção/Região")> SecaoRegião = 3
        <Description("Órgão")> Orgao = 4
        <Description("Outros")> Outros = 5
    End Enum

    Public Enum FenreTecTipoAlteracaoPosse
        ''' <summary>
        ''' NaoInformado = 0, so an unset variable of this type already reads as not informed.
        ''' </summary>
        NaoInformado = 0
        Desistente = 1
        FinalDeFila = 2
        NaoAtendeuConvocacao = 3
        FalecimentoAntesDaPosse = 4
        Desclassificado = 5
        ExcluidoPorSindicancia = 6
        ProrrogacaoPorMotivoDeSaude = 7
    End Enum
    ''' <summary>
    ''' Values run 1 to 5 with no member for 0.
    ''' </summary>
    Public Enum enuTcePETipoMovimentoAtoPessoal
        Entrada = 1
        Saida = 2
        Inicio = 3
        Fim = 4
        Outros = 5
    End Enum
    ''' <summary>
    ''' Pensionista and Pensionista_Sem_Vinculo_Servidor_Público both equal 3 (PensionistaEspecial),
    ''' and Pensionista_Via_Tabela_de_Pagamento equals 4, so comparisons by value cannot tell an
    ''' alias from its target.
    ''' </summary>
    Public Enum enuTcePESituacaoFuncionalTipoVinculo
        Ativo = 1
        Inativo = 2
        PensionistaEspecial = 3
        PensionistaPrevidenciario = 4
        Pensionista = PensionistaEspecial
        ' 125's TCE-PE version rows ("Pensionista Previdenciário", "Pensionista Especial").
        Pensionista_Via_Tabela_de_Pagamento = PensionistaPrevidenciario
        Pensionista_Sem_Vinculo_Servidor_Público = PensionistaEspecial
    End Enum

    ''' <summary>
    ''' Values are explicit and jump from 3 (Funcoes) to 5 (AgentePublico), so members cannot be
    ''' walked by counting up from 1.
    ''' </summary>
    Public Enum TceSpTipoLayout
        AtosNormativos = 1
        Cargos = 2
        Funcoes = 3
        AgentePublico = 5
        LotacaoAgentePublico = 6
    End Enum

    ''' <summary>
    ''' Values are implicit and positional: Escolaridade is 9, CSC_DeParaTipoEvento 10 and
    ''' de_para_sc 19. Any value kept as a number would shift if a member were inserted before it.
    ''' </summary>
    Public Enum DeParaFenreTec
        TextoJuridicoTipoDeDocumentoLegal
        TipoDeCargoTipoDeCargo
        AtualizacaoDoCargoAtoDePessoal
        NaturezaDoDocumentoLegalNaturezaDoTextoJuridico
        AfastamentoMotivoDeLicenca
        TipoDeAposentadoriaTipoDeAposentadoria
        EstadoCivilEstadoCivil
        OrigemTempoDeServicoTipoDeEmpresa
        TipoDeMeioDeComunicacaoTipoDePublicacao
        Escolaridade
        ' The mappings of the Santa Catarina court's system (064's CSC menus).
        CSC_DeParaTipoEvento
        CSC_DeParaRMAuxilioCreche
        CSC_DeParaTipoCargo
        CSC_DeParaTipoRegPreviden
        CSC_DeParaEscolaridade
        CSC_DeParaNomeCargo
        CSC_DeParaTipoAfastamento
        CSC_DeParaCategoria
        CSC_DeParaMotivoAjuste
        de_para_sc
    End Enum

    ''' <summary>
    ''' Tipo de Log do sistema
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum TipoLog
        ''' <summary>
        ''' Values 0–2 carry the three-letter Description texts INC, ALT and EXC.
        ''' </summary>
        <Description("INC")> Inclusao = 0
        <Description("ALT")> Alteracao = 1
        <Description("EXC")> Exclusao = 2
    End Enum

    ''' <summary>
    ''' Values run 1 to 4, with 0 belonging to no member.
    ''' </summary>
    Public Enum TipoMovtoHistoricoTS
        ReversaodeLicencaPremio = 1
        ReducaoPorTransfParaEmpresaOrgao = 2
        AdicionaldeTransfdeEmpresaOrgao = 3
        ProrrogacaodeBeneficioLei173_20 = 4
    End Enum

    ''' <summary>
    ''' VerbasEFaixas is 3, which is also FaixaSalarial Or VerbasMovimentoFixo (1 Or 2), so
    ''' combining the two single modes bitwise yields the combined mode. The aliases below share
    ''' those three values.
    ''' </summary>
    Public Enum TipoCalculoRetroativo
        <Description("Faixa Salarial")> FaixaSalarial = 1
        <Description("Verbas do Movimento Fixo")> VerbasMovimentoFixo = 2
        <Description("Faixa Salarial e Verbas do Movimento Fixo")> VerbasEFaixas = 3
        Faixa = FaixaSalarial
        PorFaixas = FaixaSalarial
        Verba = VerbasMovimentoFixo
        PorVerbasMovimentoFixo = VerbasMovimentoFixo
        Faixa_Verba = VerbasEFaixas
        FaixaEVerba = VerbasEFaixas
    End Enum

    ''' <summary>
    ''' Values start at 1; EncargosPatronais is an alias of 6, the last value.
    ''' </summary>
    Public Enum TipoParametrosFolhaComplementarRetroativa
        'Folha Mensal Complementar para Retroativa
        CalcularFolhaRetroFuncionarioSemFichaFolhaMes = 1 'o cálculo que gera movimento para o servidor...(Calcula Desconto) 

        SalarioRetroativo = 2
        SalarioMaisIndicadorEconomico = 3
        SalarioMaisIndicadorEconomicoComCorrecao = 4
        SomenteVariavel = 5
        CalcularSomenteEncargoPatronais = 6
        EncargosPatronais = CalcularSomenteEncargoPatronais
    End Enum

    ''' <summary>
    ''' Values run 1 to 4; the default 0 matches no transfer kind.
    ''' </summary>
    Public Enum TipoTransferencia
        Admissao = 1
        Demissao = 2
        TransferenciaSaida = 3
        TransferenciaEntrada = 4
    End Enum

    ''' <summary>
    ''' Enum para determinar o tipo de Ordenação
    ''' </summary>
    Public Enum Ordenacao
        ''' <summary>
        ''' Ascendente is 0, so an unset Ordenacao variable sorts ascending; C and D are
        ''' single-letter aliases of 0 and 1.
        ''' </summary>
        Ascendente = 0
        Descendente = 1
        ' Crescente / Decrescente.
        C = Ascendente
        D = Descendente
    End Enum

    ''' <summary>
    ''' Enum para determinar a posição do Painel de Botões
    ''' </summary>
    Public Enum PosicaoPainelForm
        ''' <summary>
        ''' The three aliases below map onto 0 and 1 only; both Direita and DireitaForm equal 1, and
        ''' no alias takes 2.
        ''' </summary>
        LadoDireitoTopo = 0
        LadoDireitoAbaixoButtonBar = 1
        LadoDireitoAntesBotoesPosicaoButtonBar = 2
        ' The layout screens' names (they open the fields' panel as 065's frmFormatacaoArquivo does).
        topo = LadoDireitoTopo
        Direita = LadoDireitoAbaixoButtonBar
        DireitaForm = LadoDireitoAbaixoButtonBar
    End Enum

    ''' <summary>The salary history's motives the retroactive calculation records (9000).</summary>
    Public Enum MotivoHistorico
        ''' <summary>
        ''' The leading underscore is there because a Visual Basic identifier cannot begin with a
        ''' digit; the member's value is 9000.
        ''' </summary>
        _9000 = 9000
    End Enum

    ''' <summary>
    ''' Only two values exist: PT_BR and DDMMYYYY are 1, while EN_US, MMDDYYYY and mm_dd_yyyy are
    ''' all 2.
    ''' </summary>
    Public Enum IndicardorFormatoData
        PT_BR = 1
        EN_US = 2
        DDMMYYYY = PT_BR
        MMDDYYYY = EN_US
        mm_dd_yyyy = EN_US
    End Enum

    ''' <summary>
    ''' Enum para determinar os tipos de Atos
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum AtoTipoMovimento
        ''' <summary>
        ''' Only two act codes have names here; AtualizaTabelaAtoTipoMovimento passes them for codes
        ''' 1 and 16 and writes every other code as a literal.
        ''' </summary>
        Admissao = 1
        Nomeacao = 16
    End Enum

    'Indicadores
    Public Enum IndicadorFuncional
        ''' <summary>
        ''' AtualizaTabelaIndicadorFuncional and AtualizaTabelaIndicadorFuncionalSequencia use this
        ''' value for indicator 1005; FeriasGozadasEm shares it and so names the same row.
        ''' </summary>
        Covid19 = 1005
        FeriasGozadasEm = Covid19
    End Enum

    ''' <summary>
    ''' Public Const strings are copied into the code that references them at compile time, so
    ''' changing a letter here only reaches callers once they are rebuilt. The verba rows inserted
    ''' in this file use "D".
    ''' </summary>
    Public Class TipoReferenciaVerba
        Public Const Horas As String = "H"
        Public Const Valor As String = "V"
        Public Const Dias As String = "D"
        Public Const Percentual As String = "D"
        Public Const Unidade As String = "U"
    End Class

    Public Class TipoMovimentoFalta
        ''' <summary>
        ''' Single-letter codes that tell whether an absence is counted in hours or in days.
        ''' </summary>
        Public Const Horas As String = "H"
        Public Const Dias As String = "D"
    End Class

    Public Class RegimeIRRF
        ''' <summary>
        ''' Competencia is stored as "M", not "C", since "C" is already taken by Caixa.
        ''' </summary>
        Public Const Caixa As String = "C"
        Public Const Competencia As String = "M"
    End Class

    Public Class TipoConcessaoFeriasPagto
        ''' <summary>
        ''' Retroativa uses "A" and Antecipada "I", so the letters do not match the initials of the
        ''' names; compare against these constants rather than against literals.
        ''' </summary>
        Public Const Retroativa As String = "A"
        Public Const Antecipada As String = "I"
        Public Const Futura As String = "F"
        Public Const Normal As String = "N"
    End Class

End Module
