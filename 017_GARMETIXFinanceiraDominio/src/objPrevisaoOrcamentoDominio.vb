''' <summary>
''' Builds the text that other code uses to select budget-revenue movement rows: comma-separated
''' lists of history codes, and parenthesised SQL conditions over cdTipoMovimento,
''' cdHistoricoSistema and dtMovimento. Every property is read-only and rebuilds its string from the
''' enum and literal movement types on each call, so an instance holds no state and the properties
''' can be read in any order. Small conditions each pair one movement type with one code list.
''' Larger ones OR these together, up to SqlPrevisao, SqlReestimativa and SqlReceitaAtualizada. The
''' two Boolean properties test one type-and-code pair in memory against lists built from the same
''' code properties.
''' </summary>
Public Class objPrevisaoOrcamentoDominio
    ''' <summary>
    ''' History codes written into the SQL and into the code lists. Each member whose name ends in
    ''' Estorno equals its counterpart plus one, for example 596 and 597 or 760 and 761. enuCorrecao
    ''' (551) and enuCorrecaoDeducao (554) have no such partner. Only the explicit values reach the
    ''' SQL, so the order of members has no effect, but changing a value changes which rows every
    ''' dependent filter selects.
    ''' </summary>
    Friend Enum enucdHistoricoSistema
        enuPrevisaoReceita = 470
        enuPrevisaoReceitaEstorno = 471
        enuRenunciaReceita = 596
        enuRestituicoes = 598
        enuDescontosConcedidos = 600
        enuDeducaoFUNDEB = 606
        enuCompensacoes = 602
        enuRetificacoes = 608
        enuOutrasDeducoes = 604
        enuRenunciaReceitaEstorno = 597
        enuRestituicoesEstorno = 599
        enuDescontosConcedidosEstorno = 601
        enuDeducaoFUNDEBEstorno = 607
        enuCompensacoesEstorno = 603
        enuRetificacoesEstorno = 609
        enuOutrasDeducoesEstorno = 605
        enuReestimativaReceita = 552
        enuReestimativaReceitaEstorno = 553
        enuCorrecao = 551
        enuArrecadacaoReceita = 472
        enuArrecadacaoReceitaEstorno = 473
        enuCorrecaoDeducao = 554
        enuReestimativaRenunciaReceita = 760
        enuReestimativaRestituicoes = 762
        enuReestimativaDescontosConcedidos = 764
        enuReestimativaDeducaoFUNDEB = 766
        enuReestimativaCompensacoes = 768
        enuReestimativaRetificacoes = 770
        enuReestimativaOutrasDeducoes = 772
        enuReestimativaRenunciaReceitaEstorno = 761
        enuReestimativaRestituicoesEstorno = 763
        enuReestimativaDescontosConcedidosEstorno = 765
        enuReestimativaDeducaoFUNDEBEstorno = 767
        enuReestimativaCompensacoesEstorno = 769
        enuReestimativaRetificacoesEstorno = 771
        enuReestimativaOutrasDeducoesEstorno = 773
        enuCorrecaoDeducaoRenunciaReceita = 774
        enuCorrecaoDeducaoRestituicoes = 776
        enuCorrecaoDeducaoDescontosConcedidos = 778
        enuCorrecaoDeducaoDeducaoFUNDEB = 780
        enuCorrecaoDeducaoCompensacoes = 782
        enuCorrecaoDeducaoRetificacoes = 784
        enuCorrecaoDeducaoOutrasDeducoes = 786
        enuCorrecaoDeducaoRenunciaReceitaEstorno = 775
        enuCorrecaoDeducaoRestituicoesEstorno = 777
        enuCorrecaoDeducaoDescontosConcedidosEstorno = 779
        enuCorrecaoDeducaoDeducaoFUNDEBEstorno = 781
        enuCorrecaoDeducaoCompensacoesEstorno = 783
        enuCorrecaoDeducaoRetificacoesEstorno = 785
        enuCorrecaoDeducaoOutrasDeducoesEstorno = 787

        ''' <summary>
        ''' Deduction codes in this block are paired with movement types 474 and 475 by the
        ''' Arrecadacao conditions below, rather than with 470 and 471.
        ''' </summary>
        enuArrecadacaoDeducaoRenunciaReceita = 582
        enuArrecadacaoDeducaoRestituicoes = 584
        enuArrecadacaoDeducaoDescontosConcedidos = 586
        enuArrecadacaoDeducaoFUNDEB = 592
        enuArrecadacaoDeducaoCompensacoes = 588
        enuArrecadacaoDeducaoRetificacoes = 594
        enuArrecadacaoDeducaoOutrasDeducoes = 590
        enuArrecadacaoDeducaoRenunciaReceitaEstorno = 583
        enuArrecadacaoDeducaoRestituicoesEstorno = 585
        enuArrecadacaoDeducaoDescontosConcedidosEstorno = 587
        enuArrecadacaoDeducaoFUNDEBEstorno = 593
        enuArrecadacaoDeducaoCompensacoesEstorno = 589
        enuArrecadacaoDeducaoRetificacoesEstorno = 595
        enuArrecadacaoDeducaoOutrasDeducoesEstorno = 591
    End Enum

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema Reestimativa de receita
    ''' </summary>
    Public ReadOnly Property CdHistReestimativaCorrecao() As String
        Get
            ' Str puts a leading space before a non-negative number, so this returns " 551". The
            ' empty-string prefix leaves that unchanged. Other properties splice the text straight
            ' into SQL IN lists, where the space does no harm.
            Return "" & Str(enucdHistoricoSistema.enuCorrecao)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema Correção Dedução
    ''' </summary>
    Public ReadOnly Property CdHistReestimativaCorrecaoDeducao() As String
        Get
            ' Returns " 554". SqlReestimativaDeducaoCorrecao and
            ' SqlReestimativaDeducaoCorrecaoEstorno put it in an IN list, and
            ' IFReceitaAtualizadaEstorno searches for it in its 470 list.
            Return "" & Str(enucdHistoricoSistema.enuCorrecaoDeducao)
        End Get
    End Property

    ''' <summary>
    ''' Returns the revenue reestimate code alone, " 552". SqlReestimativaReceita wraps it in a
    ''' type-470 condition.
    ''' </summary>
    Public ReadOnly Property CdHistReestimativa() As String
        Get
            Return "" & Str(enucdHistoricoSistema.enuReestimativaReceita)
        End Get
    End Property

    Public ReadOnly Property CdHistReestimativaComCorrecao() As String
        Get
            ' Joins the reestimate and correction codes into " 552, 551". IFReceitaAtualizada uses
            ' this text as the tail of its 470 list.
            Return "" & CdHistReestimativa & "," & CdHistReestimativaCorrecao
        End Get
    End Property

    Public ReadOnly Property CdHistReestimativaReceitaEstorno() As String
        Get
            ' Returns " 553". It has no empty-string prefix like its neighbours, but the result is
            ' the same kind of text.
            Return Str(enucdHistoricoSistema.enuReestimativaReceitaEstorno)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de PrevisaoReceita
    ''' </summary>
    Public ReadOnly Property CdHistPrevisaoReceita() As String
        Get
            ' Returns " 470". SqlPrevisaoReceita places this inside in(...), so the condition
            ' reads cdHistoricoSistema in( 470).
            Return Str(enucdHistoricoSistema.enuPrevisaoReceita)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de PrevisaoReceitaEstorno
    ''' </summary>
    Public ReadOnly Property CdHistPrevisaoReceitaEstorno() As String
        Get
            ' Returns " 471". It is used by SqlPrevisaoReceitaEstorno and by the 471 branch of
            ' IFReceitaAtualizadaEstorno.
            Return Str(enucdHistoricoSistema.enuPrevisaoReceitaEstorno)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Deducao
    ''' </summary>
    Public ReadOnly Property CdHistDeducao() As String
        Get
            ' Lists the seven deduction categories in the order Renuncia, Restituicoes, Descontos,
            ' FUNDEB, Compensacoes, Retificacoes, Outras, giving " 596, 598, 600, 606, 602, 608,
            ' 604". The list feeds SqlDeducao under type 470 and the 470 branch of
            ' IFReceitaAtualizadaEstorno.
            Return "" & Str(enucdHistoricoSistema.enuRenunciaReceita) & "," & Str(enucdHistoricoSistema.enuRestituicoes) & "," _
             & Str(enucdHistoricoSistema.enuDescontosConcedidos) & "," _
             & Str(enucdHistoricoSistema.enuDeducaoFUNDEB) & "," & Str(enucdHistoricoSistema.enuCompensacoes) & "," _
             & Str(enucdHistoricoSistema.enuRetificacoes) & "," & Str(enucdHistoricoSistema.enuOutrasDeducoes)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de DeducaoEstorno
    ''' </summary>
    Public ReadOnly Property CdHistDeducaoEstorno() As String
        Get
            ' Uses the same seven categories in the same order, each code one higher: " 597, 599,
            ' 601, 607, 603, 609, 605". SqlDeducaoEstorno pairs the list with type 471, and
            ' IFReceitaAtualizada searches it in its 471 branch.
            Return "" & Str(enucdHistoricoSistema.enuRenunciaReceitaEstorno) & "," & Str(enucdHistoricoSistema.enuRestituicoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuDescontosConcedidosEstorno) & "," & Str(enucdHistoricoSistema.enuDeducaoFUNDEBEstorno) & "," _
             & Str(enucdHistoricoSistema.enuCompensacoesEstorno) & "," & Str(enucdHistoricoSistema.enuRetificacoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuOutrasDeducoesEstorno)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Reestimativa de Deducao
    ''' </summary>
    Public ReadOnly Property CdHistReestimativaDeducao() As String
        Get
            ' Builds the reestimate codes of the seven deduction categories in the same order, "
            ' 760, 762, 764, 766, 768, 770, 772". SqlReestimativaDeducao pairs them with type 470,
            ' and IFReceitaAtualizadaEstorno looks for them when the type is 470.
            Return "" & Str(enucdHistoricoSistema.enuReestimativaRenunciaReceita) & "," & Str(enucdHistoricoSistema.enuReestimativaRestituicoes) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaDescontosConcedidos) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaDeducaoFUNDEB) & "," & Str(enucdHistoricoSistema.enuReestimativaCompensacoes) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaRetificacoes) & "," & Str(enucdHistoricoSistema.enuReestimativaOutrasDeducoes)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de DeducaoEstorno
    ''' </summary>
    Public ReadOnly Property CdHistReestimativaDeducaoEstorno() As String
        Get
            ' Builds " 761, 763, 765, 767, 769, 771, 773". SqlReestimativaDeducaoEstorno pairs it
            ' with type 471, and IFReceitaAtualizada includes it in its 471 list.
            Return "" & Str(enucdHistoricoSistema.enuReestimativaRenunciaReceitaEstorno) & "," & Str(enucdHistoricoSistema.enuReestimativaRestituicoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaDescontosConcedidosEstorno) & "," & Str(enucdHistoricoSistema.enuReestimativaDeducaoFUNDEBEstorno) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaCompensacoesEstorno) & "," & Str(enucdHistoricoSistema.enuReestimativaRetificacoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuReestimativaOutrasDeducoesEstorno)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Correção Deducao
    ''' </summary>
    Public ReadOnly Property CdHistCorrecaoDeducao() As String
        Get
            ' Builds " 774, 776, 778, 780, 782, 784, 786". SqlReestimativaDeducaoCorrecao appends
            ' this after " 554" in one IN list for type 470, and IFReceitaAtualizadaEstorno
            ' searches it under 470.
            Return "" & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRenunciaReceita) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRestituicoes) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoDescontosConcedidos) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoDeducaoFUNDEB) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoCompensacoes) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRetificacoes) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoOutrasDeducoes)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Correcao DeducaoEstorno
    ''' </summary>
    Public ReadOnly Property CdHistCorrecaoDeducaoEstorno() As String
        Get
            ' Builds " 775, 777, 779, 781, 783, 785, 787". SqlReestimativaDeducaoCorrecaoEstorno
            ' pairs it with type 471, and IFReceitaAtualizada includes it in its 471 list.
            Return "" & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRenunciaReceitaEstorno) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRestituicoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoDescontosConcedidosEstorno) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoDeducaoFUNDEBEstorno) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoCompensacoesEstorno) & "," & Str(enucdHistoricoSistema.enuCorrecaoDeducaoRetificacoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuCorrecaoDeducaoOutrasDeducoesEstorno)
        End Get
    End Property


    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Arrecadacao da  Deducao
    ''' </summary>
    Public ReadOnly Property CdHistArrecadacaoDeducaoReceita() As String
        Get
            ' Builds the arrecadação deduction codes in the same category order, " 582, 584, 586,
            ' 592, 588, 594, 590". The FUNDEB member here is named enuArrecadacaoDeducaoFUNDEB,
            ' without a second Deducao.
            Return "" & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRenunciaReceita) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRestituicoes) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoDescontosConcedidos) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoFUNDEB) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoCompensacoes) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRetificacoes) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoOutrasDeducoes)
        End Get
    End Property

    ''' <summary>
    ''' Get Códigos do Histórico do Sistema de Arrecadacao Deducao Estorno
    ''' </summary>
    Public ReadOnly Property CdHistArrecadacaoDeducaoReceitaEstorno() As String
        Get
            ' Builds the arrecadação reversal codes, each one above the previous list's entry: "
            ' 583, 585, 587, 593, 589, 595, 591".
            Return "" & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRenunciaReceitaEstorno) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRestituicoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoDescontosConcedidosEstorno) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoFUNDEBEstorno) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoCompensacoesEstorno) & "," & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoRetificacoesEstorno) & "," _
             & Str(enucdHistoricoSistema.enuArrecadacaoDeducaoOutrasDeducoesEstorno)
        End Get
    End Property


    '===============================================Modulo abertura==============================================
    '--------------------------------------------Receita------------------------------------------------------------
    Public ReadOnly Property SqlRenunciaInicial() As String
        Get
            ' Each Inicial condition pairs one category code with a movement type and adds
            ' MOnth(dtMovimento) = 1, so only rows dated in January match. The fragment itself
            ' tests no year. The enum is joined with &, which gives its number with no leading
            ' space, so this yields ( cdTipoMovimento = 470 AND cdHistoricoSistema in(596) AND
            ' MOnth(dtMovimento) = 1 ).
            Return "" _
             & " ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRenunciaReceita _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlRenunciaInicialEstorno() As String
        Get
            ' This reversal counterpart uses type 471 with code 597 and the same January test. The
            ' Inicial pairs below follow the same pattern, with type 470 and the base code, then
            ' 471 and the Estorno code, for Restituicoes, Descontos, Outras, Compensacoes and
            ' Retificacoes.
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRenunciaReceitaEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property


    Public ReadOnly Property SqlRestituicoesInicial() As String
        Get
            ' Matches type 470 with code 598 in January.
            Return "" _
             & " ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRestituicoes _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlRestituicoesInicialEstorno() As String
        Get
            ' Matches type 471 with code 599 in January.
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRestituicoesEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property

    Public ReadOnly Property SqlDescontosInicial() As String
        Get
            ' Matches type 470 with code 600. The string opens with "(" instead of " (", which
            ' does not change the condition.
            Return "" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDescontosConcedidos _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlDescontosInicialEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDescontosConcedidosEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property

    Public ReadOnly Property SqlOutrasInicial() As String
        Get
            ' Matches type 470 with code 604, the Outras deduction, in January.
            Return "" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuOutrasDeducoes _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlOutrasInicialEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuOutrasDeducoesEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property

    Public ReadOnly Property SqlCompensacoesInicial() As String
        Get
            ' Matches type 470 with code 602 in January.
            Return "" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCompensacoes _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlCompensacoesInicialEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCompensacoesEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property


    Public ReadOnly Property SqlRetificacoesInicial() As String
        Get
            ' Matches type 470 with code 608 in January. Its Estorno partner below uses 471 with
            ' 609.
            Return "" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRetificacoes _
             & ") AND MOnth(dtMovimento) = 1 )"
        End Get
    End Property

    Public ReadOnly Property SqlRetificacoesInicialEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRetificacoesEstorno _
             & ")  AND MOnth(dtMovimento) = 1  )"
        End Get
    End Property

    Public ReadOnly Property SqlRenunciaCorrecao() As String
        Get
            ' Pairs the Renuncia correction code 774 with type 471, while the next property pairs
            ' its Estorno code 775 with type 470. Neither has a month test. SqlRenunciaEstorno
            ' embeds this one and SqlRenuncia embeds the next.
            Return "" _
             & " ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRenunciaReceita _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlRenunciaCorrecaoEstorno() As String
        Get
            ' Builds ( cdTipoMovimento = 470 AND cdHistoricoSistema in(775) ).
            Return "" _
             & " ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRenunciaReceitaEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlRenunciaArrecadacao() As String
        Get
            ' Each Arrecadacao condition uses movement type 474 with a base arrecadação code and
            ' 475 with its Estorno code, with no month test. Here that is 474 with 582. The
            ' SqlDedArrecadacao properties OR each pair together.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRenunciaReceita _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlRenunciaArrecadacaoEstorno() As String
        Get
            ' Builds 475 with 583.
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRenunciaReceitaEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlRestituicoesArrecadacao() As String
        Get
            ' Builds 474 with 584.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRestituicoes _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlRestituicoesArrecadacaoEstorno() As String
        Get
            ' Builds 475 with 585.
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRestituicoesEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlDescontosConcedidosArrecadacao() As String
        Get
            ' Builds 474 with 586.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoDescontosConcedidos _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlDescontosConcedidosArrecadacaoEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoDescontosConcedidosEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlFUNDEBArrecadacao() As String
        Get
            ' Builds 474 with 592. The FUNDEB arrecadação codes sit after Outras in numbering, so
            ' they are 592 and 593 rather than following Descontos.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoFUNDEB _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlFUNDEBArrecadacaoEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoFUNDEBEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlCompensacoesArrecadacao() As String
        Get
            ' Builds 474 with 588.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoCompensacoes _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlCompensacoesArrecadacaoEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoCompensacoesEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlRetificacoesArrecadacao() As String
        Get
            ' Builds 474 with 594.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRetificacoes _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlRetificacoesArrecadacaoEstorno() As String
        Get
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoRetificacoesEstorno _
             & ") )"
        End Get
    End Property

    Public ReadOnly Property SqlOutrasDeducoesArrecadacao() As String
        Get
            ' Builds 474 with 590.
            Return "" _
             & " ( cdTipoMovimento = 474 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoOutrasDeducoes _
             & ") )"
        End Get
    End Property
    Public ReadOnly Property SqlOutrasDeducoesArrecadacaoEstorno() As String
        Get
            ' Builds 475 with 591, the last of the seven arrecadação pairs.
            Return "" _
             & " ( cdTipoMovimento = 475 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuArrecadacaoDeducaoOutrasDeducoesEstorno _
             & ") )"
        End Get
    End Property


    Public ReadOnly Property SqlRenuncia() As String
        Get
            ' ORs three pairs into one parenthesised group: 470 with 596, then the embedded
            ' SqlRenunciaCorrecaoEstorno (470 with 775), then 471 with 761. There is no January
            ' test here, so rows of every month match. The outer parentheses keep the OR together
            ' when a caller joins the fragment with other conditions.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRenunciaReceita _
             & ") )" _
             & " or " _
             & SqlRenunciaCorrecaoEstorno _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRenunciaReceitaEstorno _
             & ") ))"
        End Get
    End Property

    Public ReadOnly Property SqlRestituicoes() As String
        Get
            ' ORs 470 with 598, 471 with 777 and 471 with 763. The correction term is written
            ' inline rather than taken from a separate property as in SqlRenuncia.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRestituicoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRestituicoesEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRestituicoesEstorno _
             & ") ))"
        End Get
    End Property

    Public ReadOnly Property SqlDescontos() As String
        Get
            ' ORs 470 with 600, 470 with 778 and 471 with 765.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDescontosConcedidos _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoDescontosConcedidos _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaDescontosConcedidosEstorno _
             & ") ))"
        End Get
    End Property

    Public ReadOnly Property SqlFUNDEB() As String
        Get
            ' ORs 470 with 606, 471 with 767 and 471 with 781.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDeducaoFUNDEB _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaDeducaoFUNDEBEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoDeducaoFUNDEBEstorno _
             & ") ))"
        End Get
    End Property

    Public ReadOnly Property SqlCompensacoes() As String
        Get
            ' ORs 470 with 602, 471 with 783 and 471 with 769.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCompensacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoCompensacoesEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaCompensacoesEstorno _
             & ") ))"
        End Get
    End Property

    Public ReadOnly Property SqlRetificacoes() As String
        Get
            ' ORs 470 with 608, 471 with 785 and 471 with 771.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRetificacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRetificacoesEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRetificacoesEstorno _
             & ") ))"
        End Get
    End Property


    Public ReadOnly Property SqlOutras() As String
        Get
            ' ORs 470 with 604, 471 with 787 and 471 with 773.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuOutrasDeducoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoOutrasDeducoesEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaOutrasDeducoesEstorno _
             & ") ))"
        End Get
    End Property

    '=====================================================================================================
    Public ReadOnly Property SqlRenunciaEstorno() As String
        Get
            ' ORs 470 with 760, the embedded SqlRenunciaCorrecao (471 with 774), and 471 with 597.
            ' The three pairs are the Renuncia counterpart of SqlRenuncia's.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRenunciaReceita _
             & ") )" _
             & " or " _
             & SqlRenunciaCorrecao _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRenunciaReceitaEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlRestituicoesEstorno() As String
        Get
            ' ORs 470 with 762, 470 with 776 and 471 with 599.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRestituicoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRestituicoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRestituicoesEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlDescontosEstorno() As String
        Get
            ' ORs 470 with 764, 471 with 779 and 471 with 601.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaDescontosConcedidos _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoDescontosConcedidosEstorno _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDescontosConcedidosEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlFUNDEBEstorno() As String
        Get
            ' ORs 470 with 766, 470 with 780 and 471 with 607.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaDeducaoFUNDEB _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoDeducaoFUNDEB _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuDeducaoFUNDEBEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlCompensacoesEstorno() As String
        Get
            ' ORs 470 with 768, 470 with 782 and 471 with 603.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaCompensacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoCompensacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCompensacoesEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlRetificacoesEstorno() As String
        Get
            ' ORs 470 with 770, 470 with 784 and 471 with 609.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaRetificacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoRetificacoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuRetificacoesEstorno _
             & ")  ))"
        End Get
    End Property

    Public ReadOnly Property SqlOutrasEstorno() As String
        Get
            ' ORs 470 with 772, 470 with 786 and 471 with 605.
            Return "" _
             & "(  ( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuReestimativaOutrasDeducoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuCorrecaoDeducaoOutrasDeducoes _
             & ") )" _
             & " or" _
             & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & enucdHistoricoSistema.enuOutrasDeducoesEstorno _
             & ")  ))"
        End Get
    End Property


    Public ReadOnly Property SqlDedRenuncia() As String
        Get
            ' ORs SqlRenuncia with SqlRenunciaEstorno, so the group matches six pairs: type 470
            ' with 596, 775 or 760, and type 471 with 761, 774 or 597. Each SqlDed property below
            ' joins its category's two groups the same way, so a code moved between the two halves
            ' still lands in the same union.
            Return "" _
             & "(  " & SqlRenuncia _
             & " or " _
             & SqlRenunciaEstorno _
              & ")"
        End Get

    End Property
    Public ReadOnly Property SqlDedRestituicoes() As String
        Get
            ' The union matches type 470 with 598, 776 or 762, and type 471 with 777, 763 or 599.
            Return "" _
             & "(  " & SqlRestituicoes _
             & " or " _
             & SqlRestituicoesEstorno _
              & ")"
        End Get

    End Property

    Public ReadOnly Property SqlDedDescontos() As String
        Get
            ' The union matches type 470 with 600, 778 or 764, and type 471 with 765, 779 or 601.
            Return "" _
             & "(  " & SqlDescontos _
             & " or " _
             & SqlDescontosEstorno _
              & ")"
        End Get

    End Property
    Public ReadOnly Property SqlDedFUNDEB() As String
        Get
            ' The union matches type 470 with 606, 766 or 780, and type 471 with 767, 781 or 607.
            Return "" _
             & "(  " & SqlFUNDEB _
             & " or " _
             & SqlFUNDEBEstorno _
              & ")"
        End Get

    End Property
    Public ReadOnly Property SqlDedCompensacoes() As String
        Get
            ' The union matches type 470 with 602, 768 or 782, and type 471 with 783, 769 or 603.
            Return "" _
             & "(  " & SqlCompensacoes _
             & " or " _
             & SqlCompensacoesEstorno _
              & ")"
        End Get

    End Property
    Public ReadOnly Property SqlDedRetificacoes() As String
        Get
            ' The union matches type 470 with 608, 770 or 784, and type 471 with 785, 771 or 609.
            Return "" _
             & "(  " & SqlRetificacoes _
             & " or " _
             & SqlRetificacoesEstorno _
              & ")"
        End Get

    End Property

    Public ReadOnly Property SqlDedOutras() As String
        Get
            ' The union matches type 470 with 604, 772 or 786, and type 471 with 787, 773 or 605.
            Return "" _
             & "(  " & SqlOutras _
             & " or " _
             & SqlOutrasEstorno _
              & ")"
        End Get
    End Property

    Public ReadOnly Property SqlDedArrecadacaoRenuncia() As String
        Get
            ' Matches (474 with 582) or (475 with 583). The remaining SqlDedArrecadacao properties
            ' do the same with their own codes.
            Return "" _
             & "(  " & SqlRenunciaArrecadacao _
             & " or " _
             & SqlRenunciaArrecadacaoEstorno _
              & ")"
        End Get

    End Property
    Public ReadOnly Property SqlDedArrecadacaoRestituicoes() As String
        Get
            ' Matches (474 with 584) or (475 with 585).
            Return "" _
             & "(  " & SqlRestituicoesArrecadacao _
             & " or " _
             & SqlRestituicoesArrecadacaoEstorno _
              & ")"
        End Get

    End Property

    Public ReadOnly Property SqlDedArrecadacaoDescontosConcedidos() As String
        Get
            ' Matches (474 with 586) or (475 with 587).
            Return "" _
             & "(  " & SqlDescontosConcedidosArrecadacao _
             & " or " _
             & SqlDescontosConcedidosArrecadacaoEstorno _
              & ")"
        End Get
    End Property

    Public ReadOnly Property SqlDedArrecadacaoFUNDEB() As String
        Get
            ' Matches (474 with 592) or (475 with 593).
            Return "" _
             & "(  " & SqlFUNDEBArrecadacao _
             & " or " _
             & SqlFUNDEBArrecadacaoEstorno _
              & ")"
        End Get
    End Property

    Public ReadOnly Property SqlDedArrecadacaoCompensacoes() As String
        Get
            ' Matches (474 with 588) or (475 with 589).
            Return "" _
             & "(  " & SqlCompensacoesArrecadacao _
             & " or " _
             & SqlCompensacoesArrecadacaoEstorno _
              & ")"
        End Get
    End Property

    Public ReadOnly Property SqlDedArrecadacaoRetificacoes() As String
        Get
            ' Matches (474 with 594) or (475 with 595).
            Return "" _
             & "(  " & SqlRetificacoesArrecadacao _
             & " or " _
             & SqlRetificacoesArrecadacaoEstorno _
              & ")"
        End Get
    End Property

    Public ReadOnly Property SqlDedArrecadacaoOutrasDeducoes() As String
        Get
            ' Matches (474 with 590) or (475 with 591).
            Return "" _
             & "(  " & SqlOutrasDeducoesArrecadacao _
             & " or " _
             & SqlOutrasDeducoesArrecadacaoEstorno _
              & ")"
        End Get
    End Property

    ''' <summary>
    ''' Get PrevisaoReceita como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlPrevisaoReceita() As String
        Get
            ' Builds ( cdTipoMovimento = 470 AND cdHistoricoSistema in( 470) ). The code comes
            ' from CdHistPrevisaoReceita, so it carries Str's leading space, unlike the & joins in
            ' the category conditions.
            Return "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistPrevisaoReceita _
             & ") )"

        End Get
    End Property

    ''' <summary>
    ''' Get PrevisaoReceitaEstorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlPrevisaoReceitaEstorno() As String
        Get
            ' Builds the reversal form: type 471 with code 471.
            Return "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistPrevisaoReceitaEstorno _
             & ") )"

        End Get
    End Property

    ''' <summary>
    ''' Get Deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlDeducao() As String
        Get
            ' Builds type 470 with all seven deduction codes in one IN list, in( 596, 598, 600,
            ' 606, 602, 608, 604) ).
            Return "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistDeducao _
             & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get DeducaoEstorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlDeducaoEstorno() As String
        Get
            ' Builds type 471 with the seven deduction Estorno codes, 597 to 609 odd.
            Return "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistDeducaoEstorno _
             & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get PrevisaoReceita e DeducaoEstorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlPrevisaoReceitaComDeducaoEstorno() As String
        Get
            ' Matches a revenue forecast under 470 or a deduction reversal under 471.
            ' SqlReceitaAtualizada and SqlPrevisaoReceitaComDeducaoEstornoComCorrecao build on
            ' this group.
            Return "" _
             & "( " & SqlPrevisaoReceita _
             & " OR " & SqlDeducaoEstorno _
             & " )"
        End Get
    End Property

    Public ReadOnly Property SqlDeducaoComPrevisaoReceitaEstorno() As String
        Get
            ' Matches deductions under 470 or the forecast reversal (471 with 471).
            ' SqlReceitaAtualizadaEstorno and
            ' SqlPrevisaoReceitaComDeducaoEstornoComCorrecaoEstorno build on it.
            Return "" _
             & "( " & SqlDeducao _
             & " OR " & SqlPrevisaoReceitaEstorno _
             & " )"
        End Get
    End Property


    ''' <summary>
    ''' Get Previsao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlPrevisao() As String
        Get
            ' Unites the two previous groups, so four terms match: type 470 with 470 or any
            ' deduction code, and type 471 with 471 or any deduction Estorno code.
            Return "" _
             & "( " & SqlPrevisaoReceitaComDeducaoEstorno _
             & " OR " & SqlDeducaoComPrevisaoReceitaEstorno _
             & " )"
        End Get
    End Property


    ''' <summary>
    ''' Get Reestimativa Receita como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaReceita() As String
        Get
            ' Builds type 470 with code 552.
            Return "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistReestimativa _
                 & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa Receita como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaCorrecao() As String
        Get
            ' Builds type 470 with the correction code 551, taken through
            ' CdHistReestimativaCorrecao.
            Return "" & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistReestimativaCorrecao _
                 & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa Receita com correcao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaReceitaComCorrecao() As String
        Get
            ' Matches (470 with 552) or (470 with 551).
            Return "" & "( " & SqlReestimativaReceita _
                 & " OR " & SqlReestimativaCorrecao _
                 & " )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa Receita Estorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaReceitaEstorno() As String
        Get
            ' Builds type 471 with code 553.
            Return "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistReestimativaReceitaEstorno _
                & ") )"
        End Get
    End Property


    ''' <summary>
    ''' Get Reestimativa Correcao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaCorrecaoEstorno() As String
        Get
            ' Uses the same code 551 as SqlReestimativaCorrecao but under type 471. The movement
            ' type is the only difference between the two.
            Return "" & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistReestimativaCorrecao _
                 & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa Receita com correcao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaReceitaComCorrecaoEstorno() As String

        Get
            ' Matches (471 with 553) or (471 with 551).
            Return "" & "( " & SqlReestimativaReceitaEstorno _
                 & " OR " & SqlReestimativaCorrecaoEstorno _
                 & " )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducao() As String

        Get
            ' Builds type 470 with the seven deduction reestimate codes, 760 to 772 even.
            Return "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistReestimativaDeducao _
                    & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoCorrecao() As String

        Get
            Dim Txt As String
            Txt = ""
            ' Builds one type-470 IN list from " 554" followed by the correction codes, giving in(
            ' 554, 774, 776, 778, 780, 782, 784, 786) ).
            Txt = Txt & "( cdTipoMovimento = 470 AND cdHistoricoSistema in(" & CdHistReestimativaCorrecaoDeducao & "," & CdHistCorrecaoDeducao _
                    & ") )"
            Return Txt
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao com correcao deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoComCorrecaoDeducao() As String
        Get
            ' Matches type 470 with a deduction reestimate (760 to 772) or with 554 or a
            ' correction code (774 to 786).
            Return "" & "( " & SqlReestimativaDeducao _
                 & " OR " & SqlReestimativaDeducaoCorrecao _
                 & " )"

        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoEstorno() As String

        Get
            ' Builds type 471 with the deduction reestimate reversals, 761 to 773 odd.
            Return "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistReestimativaDeducaoEstorno _
                    & ") )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoCorrecaoEstorno() As String

        Get
            ' Unlike the 470 version, 554 and the correction reversals 775 to 787 are two separate
            ' ORed terms, both under type 471, inside an extra pair of parentheses. They select
            ' the same rows one combined IN list would.
            Return "(" _
                    & "( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistReestimativaCorrecaoDeducao _
                    & ") )" _
                    & "  OR ( cdTipoMovimento = 471 AND cdHistoricoSistema in(" & CdHistCorrecaoDeducaoEstorno _
                    & ") )" _
                    & ")"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoComCorrecaoDeducaoEstorno() As String
        Get
            ' Matches type 471 with 761 to 773, with 554, or with 775 to 787.
            Return "" _
              & "( " & SqlReestimativaDeducaoEstorno _
              & " OR " & SqlReestimativaDeducaoCorrecaoEstorno _
              & " )"
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa ReceitaComReestimativaDeducaoEstorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaReceitaComReestimativaDeducaoEstorno() As String
        Get
            Dim txt As String
            txt = ""
            ' Forms the reestimate half of SqlReceitaAtualizada: type 470 with 552 or 551, or type
            ' 471 with a deduction reestimate reversal, 554 or a correction reversal. The local
            ' variable only accumulates text. The result is one parenthesised OR group like the
            ' others.
            txt = txt & "( " & SqlReestimativaReceitaComCorrecao _
            & " or " & SqlReestimativaDeducaoComCorrecaoDeducaoEstorno _
            & ")"
            Return txt
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa deducao como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativaDeducaoComReestimativaReceitaEstorno() As String
        Get
            Dim txt As String
            txt = ""
            ' Forms the reestimate half of SqlReceitaAtualizadaEstorno: type 470 with 760 to 772,
            ' 554 or 774 to 786, or type 471 with 553 or 551.
            txt = txt & "( " & SqlReestimativaDeducaoComCorrecaoDeducao _
            & " or " & SqlReestimativaReceitaComCorrecaoEstorno _
            & ")"
            Return txt
        End Get
    End Property

    ''' <summary>
    ''' Get Reestimativa como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReestimativa() As String
        Get

            ' ORs both reestimate halves. Under 470 it matches 552, 551, 760 to 772, 554 and 774
            ' to 786. Under 471 it matches 553, 551, 761 to 773, 554 and 775 to 787.
            Return "" _
             & "( " & SqlReestimativaReceitaComReestimativaDeducaoEstorno _
             & "  or " & SqlReestimativaDeducaoComReestimativaReceitaEstorno _
             & ")"
        End Get
    End Property

    ''' <summary>
    ''' Get Receita Atualizada como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReceitaAtualizada() As String
        Get
            ' Joins the forecast half with the reestimate half. Type 470 matches 470, 552 and 551.
            ' Type 471 matches the deduction reversals 597 to 609 odd, 761 to 773, 554 and 775 to
            ' 787.
            Return "" _
             & "( " & SqlPrevisaoReceitaComDeducaoEstorno _
             & "  or " & SqlReestimativaReceitaComReestimativaDeducaoEstorno _
             & ")"
        End Get
    End Property

    ''' <summary>
    ''' Get Receita Atualizada Estorno como Comando Sql
    ''' </summary>
    Public ReadOnly Property SqlReceitaAtualizadaEstorno() As String
        Get
            ' Under 470 this matches the deduction codes 596 to 608 even, 760 to 772, 554 and 774
            ' to 786. Under 471 it matches 471, 553 and 551. IFReceitaAtualizadaEstorno searches
            ' these same code sets in memory.
            Return "" _
             & "( " & SqlDeducaoComPrevisaoReceitaEstorno _
             & "  or " & SqlReestimativaDeducaoComReestimativaReceitaEstorno _
             & ")"
        End Get
    End Property

    Public ReadOnly Property SqlPrevisaoReceitaComDeducaoEstornoComCorrecao() As String
        Get
            ' Takes the forecast half and adds only the type-470 correction 551. It leaves out the
            ' revenue and deduction reestimates that SqlReceitaAtualizada brings in.
            Return "" & "(" & SqlPrevisaoReceitaComDeducaoEstorno _
                 & " OR " & SqlReestimativaCorrecao _
            & " ) "
        End Get
    End Property

    Public ReadOnly Property SqlPrevisaoReceitaComDeducaoEstornoComCorrecaoEstorno() As String
        Get
            ' The counterpart of the previous property: deductions under 470, the forecast
            ' reversal under 471, plus 471 with 551.
            Return "" & "(" & SqlDeducaoComPrevisaoReceitaEstorno _
                 & " OR " & SqlReestimativaCorrecaoEstorno _
            & " ) "
        End Get
    End Property

    ''' <summary>
    ''' Marked Default, so an instance can be indexed directly as obj(tipo, historico). Only "470"
    ''' and "471" reach a list search, and they are compared as whole strings, so "470 " with a
    ''' trailing space falls to False. For each of the two types it builds a comma-joined code list
    ''' and reports whether parHistoricoSistema occurs in it.
    ''' </summary>
    Default Public ReadOnly Property IFReceitaAtualizada(ByVal parTipoMovimento As String, ByVal parHistoricoSistema As String) As Boolean
        Get
            Dim Txt As String
            Txt = ""
            If parTipoMovimento = "470" Then

                Txt = ""
                ' For 470 the list is " 470, 552, 551". With parHistoricoSistema "552", InStr
                ' returns a position above zero and the result is True.
                Txt = Txt & CdHistPrevisaoReceita & ","
                Txt = Txt & CdHistReestimativaComCorrecao
                ' InStr searches the whole list text as one string rather than comparing codes one
                ' by one, so the answer depends only on whether the argument's characters appear
                ' somewhere in it.
                If InStr(1, Txt, parHistoricoSistema) > 0 Then
                    ' Assigning to the property's own name sets the value the Get block returns
                    ' when it ends.
                    IFReceitaAtualizada = True
                Else
                    IFReceitaAtualizada = False
                End If

            ElseIf parTipoMovimento = "471" Then

                ' For 471 the list joins the deduction reversals (597 to 609 odd), the correction
                ' reversals (775 to 787 odd) and the deduction reestimate reversals (761 to 773
                ' odd), each with Str's leading space.
                Txt = ""
                Txt = Txt & CdHistDeducaoEstorno & ","
                Txt = Txt & CdHistCorrecaoDeducaoEstorno & ","
                Txt = Txt & CdHistReestimativaDeducaoEstorno
                If InStr(1, Txt, parHistoricoSistema) > 0 Then
                    IFReceitaAtualizada = True
                Else
                    IFReceitaAtualizada = False
                End If
            Else
                ' Any other movement type returns False without building a list.
                IFReceitaAtualizada = False

            End If


        End Get
    End Property

    ''' <summary>
    ''' Runs the same test as the default property with the opposite code sets, the ones
    ''' SqlReceitaAtualizadaEstorno selects. It is not Default, so callers must name it.
    ''' </summary>
    Public ReadOnly Property IFReceitaAtualizadaEstorno(ByVal parTipoMovimento As String, ByVal parHistoricoSistema As String) As Boolean
        Get
            Dim Txt As String
            Txt = ""
            If parTipoMovimento = "470" Then
                Txt = ""
                ' The 470 list is " 596, 598, 600, 606, 602, 608, 604, 554, 774, 776, 778, 780,
                ' 782, 784, 786, 760, 762, 764, 766, 768, 770, 772". For example, "554" is found,
                ' so the result is True.
                Txt = Txt & CdHistDeducao & ","
                Txt = Txt & CdHistReestimativaCorrecaoDeducao & ","
                Txt = Txt & CdHistCorrecaoDeducao & ","
                Txt = Txt & CdHistReestimativaDeducao
                If InStr(1, Txt, parHistoricoSistema) > 0 Then
                    IFReceitaAtualizadaEstorno = True
                Else
                    IFReceitaAtualizadaEstorno = False
                End If

            ElseIf parTipoMovimento = "471" Then

                Txt = ""
                ' The 471 list is " 471, 551, 553". A parHistoricoSistema of "553" gives True.
                Txt = Txt & CdHistPrevisaoReceitaEstorno & ","
                Txt = Txt & CdHistReestimativaCorrecao & ","
                Txt = Txt & CdHistReestimativaReceitaEstorno
                If InStr(1, Txt, parHistoricoSistema) > 0 Then
                    IFReceitaAtualizadaEstorno = True
                Else
                    IFReceitaAtualizadaEstorno = False
                End If
            Else
                ' Types other than "470" and "471" always give False.
                IFReceitaAtualizadaEstorno = False

            End If


        End Get
    End Property
End Class
