''' <summary>
''' Holds the fixed row layouts of two report tables, one for health and one for education
''' resources, plus the rules that say which resource sources, and for some rows which accounting
''' accounts, feed each data row. The module's Sub New acts as a shared constructor, so all four
''' dictionaries are filled once, before the first use of any module member. Row tables map a row
''' number to a DetLinhaQuadro with its text, formatting, calculation type and, for subtotal and
''' total rows, the rows it adds up. Rule tables map the same row numbers to lists of RegraLinha,
''' and only Normal rows have rule entries.
''' </summary>
Public Module ConstantesAnexoXVIIIPE

    ''' <summary>
    ''' Health table layout, keyed by the row numbers 1 to 16 that the LinhasTotais lists refer to.
    ''' </summary>
    Public cntDicLinhaSaude As Dictionary(Of Integer, DetLinhaQuadro)

    ''' <summary>
    ''' Health rules keyed by the same row numbers; subtotal, total and heading rows have no entry,
    ''' so reading them through the indexer would throw KeyNotFoundException.
    ''' </summary>
    Public cntDicLinhaSaudeRegras As Dictionary(Of Integer, List(Of RegraLinha))

    Public cntDicLinhaEducacao As Dictionary(Of Integer, DetLinhaQuadro)

    Public cntDicLinhaEducacaoRegras As Dictionary(Of Integer, List(Of RegraLinha))

    ''' <summary>
    ''' Runs once, on first access to the module; Add throws ArgumentException on a duplicate key,
    ''' so each row number may appear only once per dictionary.
    ''' </summary>
    Sub New()

        cntDicLinhaSaude = New Dictionary(Of Integer, DetLinhaQuadro)
        ' The third argument is the calculation type as a Short matching TipoCalculoLinha: 1 is
        ' FonteRecurso, 3 is FonteRecursoContaContabil and 0 is NaoUtiliza, by the enum's implicit
        ' numbering.
        cntDicLinhaSaude.Add(1, New DetLinhaQuadro("Transferências de Recursos do SUS para Atenção Básica", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(2, New DetLinhaQuadro("Transferências de Recursos do SUS para Atenção de Média e Alta Complexidade", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(3, New DetLinhaQuadro("Transferências de Recursos do SUS para Assistência Farmacêutica ", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(4, New DetLinhaQuadro("Transferências de Recursos do SUS para Vigilância em Saúde", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(5, New DetLinhaQuadro("Transferências de Recursos do SUS para Gestão do SUS", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(6, New DetLinhaQuadro("Transferências de Recursos do SUS para Investimentos na Rede de Serviços de Saúde", FormatacaoLinha.Normal, 1, New List(Of Short)))
        ' Subtotal row 7 adds rows 1 to 6; its own calculation type is 0 because its value comes
        ' from those rows and it has no rule.
        cntDicLinhaSaude.Add(7, New DetLinhaQuadro("Subtotal da fonte SUS", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {1, 2, 3, 4, 5, 6})))
        cntDicLinhaSaude.Add(8, New DetLinhaQuadro("CONVÊNIOS", FormatacaoLinha.Informativo, 0, New List(Of Short)))
        cntDicLinhaSaude.Add(9, New DetLinhaQuadro("Recursos Convênio SUS - Estado", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(10, New DetLinhaQuadro("Transferências de Convênio - SUS", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(11, New DetLinhaQuadro("Subtotal da fonte Convênios", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {9, 10})))
        cntDicLinhaSaude.Add(12, New DetLinhaQuadro("OUTROS RECURSOS VINCULADOS", FormatacaoLinha.Informativo, 0, New List(Of Short)))
        ' Type 3 row: its rule below narrows source 211 further by account 3544, unlike the type 1
        ' rows whose account lists are empty.
        cntDicLinhaSaude.Add(13, New DetLinhaQuadro("Recursos do Tesouro  Municipal", FormatacaoLinha.Normal, 3, New List(Of Short)))
        cntDicLinhaSaude.Add(14, New DetLinhaQuadro("Recursos Próprios Saúde", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaSaude.Add(15, New DetLinhaQuadro("Subtotal de outros recursos vinculados à função saúde", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {13, 14})))
        ' The grand total sums subtotals 7, 11 and 15, so it equals rows 1 to 6, 9, 10, 13 and 14;
        ' a new data row only reaches this total if it is listed in a subtotal.
        cntDicLinhaSaude.Add(16, New DetLinhaQuadro("TOTAL DE RECURSOS VINCULADOS À SAÚDE", FormatacaoLinha.Total, 0, New List(Of Short)(New Short() {7, 11, 15})))

        cntDicLinhaSaudeRegras = New Dictionary(Of Integer, List(Of RegraLinha))
        ' Each rule pairs a list of resource source codes with a list of account codes; row 1
        ' reads source 212 with no account list.
        cntDicLinhaSaudeRegras.Add(1, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {212}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(2, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {214}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(3, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {216}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(4, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {215}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(5, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {217}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(6, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {218}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(9, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {200}), New List(Of Integer))}))
        cntDicLinhaSaudeRegras.Add(10, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {220}), New List(Of Integer))}))
        ' Row 13 combines source 211 with account 3544, matching the row's calculation type 3.
        cntDicLinhaSaudeRegras.Add(13, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {211}), New List(Of Integer)(New Integer() {3544}))}))
        ' A rule may list several sources; row 14 takes both 241 and 641.
        cntDicLinhaSaudeRegras.Add(14, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {241, 641}), New List(Of Integer))}))

        cntDicLinhaEducacao = New Dictionary(Of Integer, DetLinhaQuadro)
        cntDicLinhaEducacao.Add(1, New DetLinhaQuadro("Recursos do PNAE - Merenda Escolar", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(2, New DetLinhaQuadro("Recursos do Salário Educação", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(3, New DetLinhaQuadro("Recursos do FUNDEB 40%", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(4, New DetLinhaQuadro("Recursos do FUNDEB 60%", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(5, New DetLinhaQuadro("Recursos do FUNDEB - Complemento União", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(6, New DetLinhaQuadro("Subtotal da fonte FNDE", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {1, 2, 3, 4, 5})))
        cntDicLinhaEducacao.Add(7, New DetLinhaQuadro("CONVÊNIOS", FormatacaoLinha.Informativo, 0, New List(Of Short)))
        cntDicLinhaEducacao.Add(8, New DetLinhaQuadro("Recursos de Convênios", FormatacaoLinha.Normal, 1, New List(Of Short)))
        cntDicLinhaEducacao.Add(9, New DetLinhaQuadro("Subtotal da fonte Convênios", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {8})))
        cntDicLinhaEducacao.Add(10, New DetLinhaQuadro("OUTROS RECURSOS VINCULADOS", FormatacaoLinha.Informativo, 0, New List(Of Short)))
        cntDicLinhaEducacao.Add(11, New DetLinhaQuadro("Recursos do Tesouro Municipal", FormatacaoLinha.Normal, 3, New List(Of Short)))
        cntDicLinhaEducacao.Add(12, New DetLinhaQuadro("Subtotal de outros recursos vinculados à Função Educação", FormatacaoLinha.Subtotal, 0, New List(Of Short)(New Short() {11})))
        ' The education total sums subtotals 6, 9 and 12, that is rows 1 to 5, 8 and 11.
        cntDicLinhaEducacao.Add(13, New DetLinhaQuadro("TOTAL DE RECURSOS VINCULADOS À EDUCAÇÃO", FormatacaoLinha.Total, 0, New List(Of Short)(New Short() {6, 9, 12})))

        cntDicLinhaEducacaoRegras = New Dictionary(Of Integer, List(Of RegraLinha))
        cntDicLinhaEducacaoRegras.Add(1, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {104}), New List(Of Integer))}))
        cntDicLinhaEducacaoRegras.Add(2, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {105, 305}), New List(Of Integer))}))
        cntDicLinhaEducacaoRegras.Add(3, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {106}), New List(Of Integer))}))
        cntDicLinhaEducacaoRegras.Add(4, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {109}), New List(Of Integer))}))
        cntDicLinhaEducacaoRegras.Add(5, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {110}), New List(Of Integer))}))
        cntDicLinhaEducacaoRegras.Add(8, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {102}), New List(Of Integer))}))
        ' Row 11 carries two rules, source 111 restricted to account 3544 and source 101 with no
        ' account list, so one row can draw on several source and account pairings.
        cntDicLinhaEducacaoRegras.Add(11, New List(Of RegraLinha)(New RegraLinha() {New RegraLinha(New List(Of Integer)(New Integer() {111}), New List(Of Integer)(New Integer() {3544})),
                                                                                    New RegraLinha(New List(Of Integer)(New Integer() {101}), New List(Of Integer))}))
    End Sub

    ''' <summary>
    ''' One selection criterion for a row: the source codes and account codes it covers; the
    ''' constructor stores the given list references as they are.
    ''' </summary>
    Public Class RegraLinha

        Public ListaFontesRecurso As List(Of Integer)
        Public ListaContaContabil As List(Of Integer)

        Sub New(ByVal parListaFontesRecurso As List(Of Integer), ByVal parListaContaContabil As List(Of Integer))
            Me.ListaFontesRecurso = parListaFontesRecurso
            Me.ListaContaContabil = parListaContaContabil
        End Sub

    End Class

    ''' <summary>
    ''' Describes one table row: label, formatting, calculation type and, for Subtotal and Total
    ''' rows, the row numbers whose values it adds.
    ''' </summary>
    Public Class DetLinhaQuadro

        Public Descricao As String
        Public FormatacaoLinha As FormatacaoLinha
        Public Linha As Short
        ''' <summary>
        ''' Empty for Normal and Informativo rows; a Total row may point at Subtotal rows, which
        ''' gives nested sums.
        ''' </summary>
        Public LinhasTotais As List(Of Short)
        Public TipoCalculoLinha As Short

        Sub New(ByVal parDescrisao As String, ByVal parFormatacaoLinha As FormatacaoLinha, ByVal parTipoCalculo As Short, ByVal parLinhasTotais As List(Of Short))
            Me.Descricao = parDescrisao
            Me.FormatacaoLinha = parFormatacaoLinha
            Me.TipoCalculoLinha = parTipoCalculo
            Me.LinhasTotais = parLinhasTotais
        End Sub

    End Class

    ''' <summary>
    ''' Implicitly numbered 0 to 3, which is how the Short calculation types 0, 1 and 3 in the
    ''' tables line up with these names.
    ''' </summary>
    Enum TipoCalculoLinha
        NaoUtiliza
        FonteRecurso
        ContaContabil
        FonteRecursoContaContabil
    End Enum

    Enum FormatacaoLinha
        Normal
        ValorDestacado
        LinhaDestacada
        Subtotal
        Total
        Informativo
    End Enum

End Module
