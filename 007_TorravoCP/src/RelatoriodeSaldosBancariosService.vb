''' <summary>
''' Fetches bank balance rows through a DAO configured once in the constructor and reshapes them for
''' reporting. ObterSaldosBancarios tests its flags in a fixed order. parListaExtrato selects the
''' statement query even when the conciliation flags are also set, and that query ignores
''' parIncluirSaldoExtrato and parListaSaldoAnterior. Otherwise, either conciliation flag selects
''' the reconciled query, which receives none of the resource-source, application or grouping
''' arguments. When neither applies, the normal query runs. RetornaContainer declares twenty-five
''' columns, then inserts one row per DTO and copies each property into its column, so an empty list
''' yields columns but no rows.
''' </summary>
Public Class RelatoriodeSaldosBancariosService
    Private locRelSaldosbancariosDAO As RelatoriodeSaldosBancariosDAO

    Sub New(paridUtilizaAplicacao As GARMETIX.Financeira.Dominio.enuidAplicacao, parUtilizaMultiplasFontes As Boolean)
        locRelSaldosbancariosDAO = New RelatoriodeSaldosBancariosDAO(paridUtilizaAplicacao, parUtilizaMultiplasFontes)
    End Sub

    Public Function ObterSaldosBancarios(parConsolidado As Boolean, parinGrupoUnidadeGestora As String, parnrDia As Short, parnrMes As Short, parAno As Short,
                                         parDtMovimento As Date, parContaSemSaldo As Boolean, parAgrupaporFontedeRecurso As Boolean, parListaExtrato As Boolean,
                                         parListaConciliados As Boolean, parIncluirNaoConciliados As Boolean, parIncluirSaldoExtrato As Boolean, parListaSaldoAnterior As Boolean,
                                         parFiltroFontedeRecurso As String, parFiltroCodigoAplicacao As String, parinGruposBancos As String, parUtilizaGrupoFonte As Boolean,
                                         parUtilizaGrupoCodigoAplicacao As Boolean) As List(Of RelatoriodeSaldosBancariosDTO)

        Dim l As List(Of RelatoriodeSaldosBancariosDTO)

        If parListaExtrato Then
            l = locRelSaldosbancariosDAO.ObterSaldosBancariosExtrato(parConsolidado, parinGrupoUnidadeGestora, parnrDia, parnrMes, parAno, parDtMovimento, parContaSemSaldo,
                                                                     parAgrupaporFontedeRecurso, parFiltroFontedeRecurso, parFiltroCodigoAplicacao, parinGruposBancos, parUtilizaGrupoFonte, parUtilizaGrupoCodigoAplicacao)
        ElseIf parListaConciliados Or parIncluirNaoConciliados Then
            l = locRelSaldosbancariosDAO.ObterSaldosBancariosConciliados(parConsolidado, parinGrupoUnidadeGestora, parnrDia, parnrMes, parAno, parDtMovimento, parContaSemSaldo,
                                                                         parListaConciliados, parIncluirNaoConciliados, parIncluirSaldoExtrato, parListaSaldoAnterior, parinGruposBancos)
        Else
            l = locRelSaldosbancariosDAO.ObterSaldosBancariosNormal(parConsolidado, parinGrupoUnidadeGestora, parnrDia, parnrMes, parAno, parDtMovimento, parContaSemSaldo,
                                                                    parAgrupaporFontedeRecurso, parFiltroFontedeRecurso, parFiltroCodigoAplicacao, parinGruposBancos, parUtilizaGrupoFonte, parUtilizaGrupoCodigoAplicacao)
        End If
        Return l
    End Function

    Public Function RetornaContainer(parListaSaldos As List(Of RelatoriodeSaldosBancariosDTO)) As SULibrary.clsContainer

        Dim locCont = New SULibrary.clsContainer

        locCont.AddField("Data")
        locCont.AddField("cdGrupoAssunto", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("dsGrupoAssunto")
        locCont.AddField("cdFonteRecursoAgrupamento", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("dsFonteRecurso")

        locCont.AddField("cdGrupoFonteRecurso", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("dsGrupoFonteRecurso")
        locCont.AddField("cdAplicacao")
        locCont.AddField("nmAplicacao")

        locCont.AddField("cdContaContabil", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("dsContaContabil")
        locCont.AddField("cdBanco", SULibrary.enuContainerDataType.dtLong)
        locCont.AddField("cdContaCorrente")
        locCont.AddField("dgContaCorrente")

        locCont.AddField("vlSaldoAnterior", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlSaldoAtual", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlSaldonoBanco", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlSaldoContabil", SULibrary.enuContainerDataType.dtCurrency)

        locCont.AddField("vlDifBancoContabil", SULibrary.enuContainerDataType.dtCurrency)

        locCont.AddField("vlSaldoAnteriorConc", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlSaldoAtualConc", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlConciliado", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("vlAConciliar", SULibrary.enuContainerDataType.dtCurrency)
        locCont.AddField("inGrupoCaixa", SULibrary.enuContainerDataType.dtBoolean)

        For Each SaldosRecord In parListaSaldos
            locCont.Insert()
            locCont.Fields("Data").AsDate = SaldosRecord.ddData
            locCont.Fields("cdGrupoAssunto").AsInteger = SaldosRecord.cdGrupoAssunto
            locCont.Fields("dsGrupoAssunto").AsString = SaldosRecord.dsGrupoAssunto
            locCont.Fields("cdFonteRecursoAgrupamento").AsInteger = SaldosRecord.cdFonteRecAgrupamento
            locCont.Fields("cdFonteRecurso").AsInteger = SaldosRecord.cdFonteRecurso
            locCont.Fields("dsFonteRecurso").AsString = SaldosRecord.dsFonteRecurso
            locCont.Fields("cdGrupoFonteRecurso").AsInteger = SaldosRecord.cdGrupoFonteRecurso
            locCont.Fields("dsGrupoFonteRecurso").AsString = SaldosRecord.dsGrupoFonteRecurso
            locCont.Fields("cdAplicacao").AsString = SaldosRecord.cdAplicacao
            locCont.Fields("nmAplicacao").AsString = SaldosRecord.nmAplicacao
            locCont.Fields("cdContaContabil").AsInteger = SaldosRecord.cdContacontabil
            locCont.Fields("dsContaContabil").AsString = SaldosRecord.dsContaContabil
            locCont.Fields("cdBanco").AsInteger = SaldosRecord.cdBanco
            locCont.Fields("cdContaCorrente").AsString = SaldosRecord.cdContaCorrente
            locCont.Fields("dgContaCorrente").AsString = SaldosRecord.dgContaCorrente
            locCont.Fields("vlSaldoAnterior").AsCurrency = SaldosRecord.vlSaldoAnterior
            locCont.Fields("vlSaldoAtual").AsCurrency = SaldosRecord.vlSaldoAtual
            locCont.Fields("vlSaldonoBanco").AsCurrency = SaldosRecord.vlSaldonoBanco
            locCont.Fields("vlSaldoContabil").AsCurrency = SaldosRecord.vlSaldoContabil
            locCont.Fields("vlDifBancoContabil").AsCurrency = SaldosRecord.vlDifBancoContabil
            locCont.Fields("vlSaldoAnteriorConc").AsCurrency = SaldosRecord.vlSaldoAnteriorConc
            locCont.Fields("vlSaldoAtualConc").AsCurrency = SaldosRecord.vlSaldoAtualConc
            locCont.Fields("vlConciliado").AsCurrency = SaldosRecord.vlConciliado
            locCont.Fields("vlAConciliar").AsCurrency = SaldosRecord.vlAConciliar
            locCont.Fields("inGrupoCaixa").AsBoolean = SaldosRecord.inGrupoCaixa
        Next
        Return locCont
    End Function

End Class
