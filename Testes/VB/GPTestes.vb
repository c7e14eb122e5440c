' Tests of the GP domain models: the INSS calculation text, name abbreviation to a length, entity
' state tracking, enum descriptions, hash-based change detection, the values written on save, date
' containment for a leave, and day counting for a suspension period. Each test builds its model in
' memory and checks one member.
Imports Xunit
Imports GP.Dominio
Imports GP.Dominio.BusinessModels
Imports GP.Dominio.DataModels

Namespace Testes.GP

    Public Class InssCalculadoTestes

        <Fact>
        Public Sub MemoriaDeCalculoStr_ImprimeFaixasTruncadasETotal()
            ' The second band's 45.009 is printed as 45,00, and the total 120,00 is the sum of the
            ' printed values. Completa or Residual comes from each entry's flag.
            Dim calculo As New InssCalculado(1500D) With {.AliquotaEfetiva = 8D}
            calculo.MemoriaDeCalculo.Add(New MemoriaCalculoInss(1000D, 7.5D, 75D, True))
            calculo.MemoriaDeCalculo.Add(New MemoriaCalculoInss(500D, 9D, 45.009D, False))

            Dim esperado = String.Join(vbNewLine, {
                "Base de cálculo mensal : R$ 1.500,00",
                "Alíquota efetiva: 8,00%",
                "",
                "Alíquota 1 - Completa",
                "R$ 1.000,00 x  7,50% = R$   75,00",
                "                     +",
                "Alíquota 2 - Residual",
                "R$   500,00 x  9,00% = R$   45,00",
                "                       ----------",
                "                       R$  120,00"})

            Assert.Equal(esperado, calculo.MemoriaDeCalculoStr)
        End Sub

        <Fact>
        Public Sub MemoriaDeCalculoStr_SemEntradasEVazia()
            ' With no entries the text is empty, even though a base and a rate are set.
            Assert.Equal(String.Empty, New InssCalculado(1500D) With {.AliquotaEfetiva = 8D}.MemoriaDeCalculoStr)
        End Sub

    End Class

    Public Class DominioTestes

        <Theory>
        <InlineData("MARIA APARECIDA DOS SANTOS SILVA", 25, "MARIA A. DOS SANTOS SILVA")>
        <InlineData("  JOSE DA SILVA  ", 20, "JOSE DA SILVA")>
        Public Sub AbreviaNomes_EncurtaNomesDoMeio(nome As String, tamanho As Short, esperado As String)
            ' Middle names become initials while DOS stays whole, and the result fits 25
            ' characters. Spaces around the name are trimmed.
            Assert.Equal(esperado, DominioUtil.AbreviaNomes(nome, tamanho))
        End Sub

        <Fact>
        Public Sub LotacaoValueOnSaveNmLotacao_LimitaA50Caracteres()
            Dim lotacao As New LotacaoModel With {.NmLotacao = "SECRETARIA MUNICIPAL DE ADMINISTRACAO PLANEJAMENTO E GESTAO FINANCEIRA"}
            ' The name is abbreviated to fit the 50-character limit.
            Assert.Equal("SECRETARIA M. DE A. P. E GESTAO FINANCEIRA", lotacao.ValueOnSaveNmLotacao())
        End Sub

        <Fact>
        Public Sub EstadoDaEntidade_AcompanhaAlteracoesExclusaoEGravacao()
            Dim cedencia As New HistoricoCedenciaModel With {.UId = Guid.NewGuid(), .CdMatricula = 10, .SqContrato = 1}
            ' A new entity starts as Incluido. After SetarParaNaoModificado, changing
            ' DescricaoLocalCedencia leaves it Normal, but changing DtFim makes it Alterado.
            Assert.Equal(DominioBase.EstadoEntidade.Incluido, cedencia.EstadoDaEntidade)

            cedencia.SetarParaNaoModificado()
            cedencia.DescricaoLocalCedencia = "Somente exibição"
            Assert.Equal(DominioBase.EstadoEntidade.Normal, cedencia.EstadoDaEntidade)

            cedencia.DtFim = New Date(2024, 5, 31)
            Assert.Equal(DominioBase.EstadoEntidade.Alterado, cedencia.EstadoDaEntidade)

            cedencia.SetarParaExcluido()
            ' With False the deleted state is kept. With True it is cleared back to Normal.
            cedencia.SetarParaNaoModificado(False)
            Assert.True(cedencia.Excluido)
            Assert.Equal(DominioBase.EstadoEntidade.Excluido, cedencia.EstadoDaEntidade)

            cedencia.SetarParaNaoModificado(True)
            Assert.Equal(DominioBase.EstadoEntidade.Normal, cedencia.EstadoDaEntidade)
        End Sub

        <Fact>
        Public Sub HistoricoMovimentacao_DescricoesVemDoEnum()
            Dim historico As New HistoricoMovimentacaoFuncionario With {
                .TipoMovimento = Enums.TipoMovimentoFuncionario.AumentoCargaHoraria,
                .ClasseMovimentacao = Enums.ClasseTipoMovimentoFuncionario.ExtincaoVinculo}
            Assert.Equal("Aumento de Carga Horária", historico.DescricaoTipoMovimento)
            Assert.Equal("Extinção do vínculo (Saídas)", historico.DescricaoClasseMovimentacao)

            ' A value outside the enum gives an empty description.
            historico.TipoMovimento = CType(10, Enums.TipoMovimentoFuncionario)
            Assert.Equal(String.Empty, historico.DescricaoTipoMovimento)
        End Sub

        <Fact>
        Public Sub FichaFinanceira_ModificadoSoDepoisDoHash()
            Dim ficha As New FichaFinanceiraModel With {.cdVerba = 100, .vlMensal = 10D}
            ficha.vlMensal = 20D
            ' Changes made before CalcularHash do not count. Modificado compares against the hash
            ' taken when CalcularHash is called.
            Assert.False(ficha.Modificado())

            ficha.CalcularHash()
            Assert.False(ficha.Modificado())
            ficha.vlMensal = 30D
            Assert.True(ficha.Modificado())
            ' The clone carries both the current values and the saved hash, so it also reads as
            ' modified.
            Assert.True(CType(ficha.Clone(), FichaFinanceiraModel).Modificado())
        End Sub

        <Fact>
        Public Sub ValueOnSave_TextoEmBrancoGravaEspaco()
            Dim afastamento As New HistoricoAfastamentoModel With {.NmEmit = "   ", .NrOC = "123"}
            ' Blank or unset text is saved as one space. Other text is saved as it is.
            Assert.Equal(" ", afastamento.ValueOnSaveNmEmit())
            Assert.Equal(" ", afastamento.ValueOnSaveUFOC())
            Assert.Equal("123", afastamento.ValueOnSaveNrOC())
        End Sub

        <Fact>
        Public Sub Afastamento_SemFimContemDatasPosterioresAoInicio()
            Dim afastamento As New HistoricoMovimentoAfastamentoViewModel With {.DtInicioAfastamento = New Date(2024, 3, 10)}
            ' With no end date, any day from the start onward is contained. After an end date is
            ' set, the day after the end is not contained.
            Assert.True(afastamento.ContemData(New Date(2030, 1, 1)))
            Assert.False(afastamento.ContemData(New Date(2024, 3, 9)))

            afastamento.DtFimAfastamento = New Date(2024, 3, 20)
            Assert.False(afastamento.ContemData(New Date(2024, 3, 21)))
        End Sub

        <Theory>
        <InlineData("2024-01-20", "2024-02-10", 12)>
        <InlineData("2023-12-01", "2024-03-01", 31)>
        <InlineData("2024-01-05", "2024-01-06", 2)>
        Public Sub LeiComp173_DiasAExcluirContaSoOPeriodoDaSuspensao(inicio As String, termino As String, dias As Long)
            ' The suspension covers January 1 to 31. The 20th to the 31st gives 12 days, a span
            ' over all of January gives 31, and the 5th to the 6th gives 2, so both ends are
            ' counted.
            Dim parametro As New ParametrizacaoLeiComp17320Model With {
                .Dt_Inicio_Suspensao = New Date(2024, 1, 1), .Dt_Fim_Suspensao = New Date(2024, 1, 31)}
            Dim dtInicio = Date.Parse(inicio, Globalization.CultureInfo.InvariantCulture)
            Dim dtTermino = Date.Parse(termino, Globalization.CultureInfo.InvariantCulture)
            Assert.True(parametro.CoincideComPeriodoDaLei(dtInicio, dtTermino))
            Assert.Equal(dias, parametro.DiasAExcluir(dtInicio, dtTermino))
        End Sub

    End Class

End Namespace
