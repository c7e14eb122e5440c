''' <summary>
''' Functionality codes 1 to 35 with no gaps, each naming one feature area, from chart of accounts
''' (1) to SIGFIS natures (35). A new member needs 36 or higher to keep every code distinct.
''' </summary>
Public Enum enuFuncionalidade
    enuFunPlanoContas = 1
    enuFunNaturezaReceita = 2
    enuFunNaturezaDespesa = 3
    enuFunReferencia = 4
    enuFunLCP = 5
    enuFunCLP = 6
    enuFunRegra = 7
    enuFunCC = 8
    enuFunVPD = 9
    enuFunVPA = 10
    enuFunDeParaCC = 11
    enuFunPlanoContasFonteRecurso = 12
    enuFunChamada = 13
    enuFunGrupoAssunto = 14
    enuFunImplantacaoSaldo = 15
    enuFunEncerramentoExercicio = 16
    enuFunNiveisSaldosIdenticos = 17
    enuFunNiveisContasContabeisRelac = 18
    enuFunRegrasValidacoes = 19
    enuFunRegrasValidacoesDemaisTabelas = 20
    enuFunErroImportacao = 21
    enuFunPlanoContasDDR = 22
    enuFunFonteRecurso = 23
    enuFunCodigoAplicacao = 24
    enuFunRelacionamentoNaturezasReceitas = 25
    enuFunNaturezaReceitaNivel = 26
    enuFunLiberacaoFuncionalidade = 27
    enuFunDesdobramentosContaContabil = 28
    enuFunSICONFI = 29
    enuFunFuncao = 30
    enuFunFonteRecursoSICONFI = 31
    enuFunRelacionamentoFonteRecurso = 32
    enuFunRelacionamentoCodigoAplicacao = 33
    enuFunFonteRecursoSIGFIS = 34
    enuFunNaturezaSIGFIS = 35
End Enum

''' <summary>
''' System-functionality codes 1 to 7 overlap enuFuncionalidade's numbers. For example, 5 is
''' enuFunLCP there but OrdemCronologicaPagamento here, so a stored number must be read together
''' with the right enum type.
''' </summary>
Public Enum enuFuncionalidadeSistema
    enuFuncionalidadeSistema_ConsultaRazaoDetalhado = 1
    enuFuncionalidadeSistema_ConsultaRazaoReceita = 2
    enuFuncionalidadeSistema_ConsultaSaldoDetalhadoDespesa = 3
    enuFuncionalidadeSistema_ConsultaSaldoDetalhadoReceita = 4
    enuFuncionalidadeSistema_OrdemCronologicaPagamento = 5
    enuFuncionalidadeSistema_ConsultaSaldoRestos = 6
    enuFuncionalidadeSistema_MovimentacaoConciliacaoBancaria = 7
End Enum
