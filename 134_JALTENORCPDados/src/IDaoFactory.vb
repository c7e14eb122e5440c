''' <summary>
''' Single access point that hands out each web-service DAO as a read-only property, so callers
''' reach their data readers through one object. Every property type is an interface, which leaves
''' the choice of concrete classes to whoever implements the factory.
''' </summary>
Public Interface IDaoFactory
    ReadOnly Property AlteracaoOrcamentariaWebServiceDAO As IAlteracaoOrcamentariaWebServiceDAO
    ReadOnly Property DiretorioSistemaDAO As IDiretorioSistemaDAO
    ReadOnly Property EmpenhoWebServiceDAO As IEmpenhoWebServiceDAO
    ReadOnly Property EstornoEmpenhoWebServiceDAO As IEstornoEmpenhoWebServiceDAO
    ReadOnly Property LiquidacaoWebServiceDAO As ILiquidacaoWebServiceDAO
    ReadOnly Property EstornoLiquidacaoWebServiceDAO As IEstornoLiquidacaoWebServiceDAO
    ReadOnly Property SubempenhoWebServiceDAO As ISubEmpenhoWebServiceDAO
    ReadOnly Property EstornoSubEmpenhoWebServiceDAO As IEstornoSubEmpenhoWebServiceDAO
    ReadOnly Property PagamentoEmpenhoWebServiceDAO As IPagamentoEmpenhoWebServiceDAO
    ReadOnly Property EstornoPagamentoWebServiceDAO As IEstornoPagamentoWebServiceDAO
    ReadOnly Property PlanoPluriAnualWebServiceDAO As IPlanoPluriAnualWebServiceDAO
    ''' <summary>
    ''' Returns ILeiDiretrizesOrcamentariasWebServiceDAO, the variant whose methods take
    ''' ParametrosLdoDTO, and not ILDOLeiDiretrizesOrcamentariasWebServiceDAO.
    ''' </summary>
    ReadOnly Property LeiDiretrizOrcamentariaWebServiceDAO As ILeiDiretrizesOrcamentariasWebServiceDAO
    ReadOnly Property MetafisicaRealizadaWebServiceDAO As IMetafisicaRealizadaWebServiceDAO
    ReadOnly Property GestaoFiscalWebServiceDAO As IGestaoFiscalWebServiceDAO
    ReadOnly Property RegistroContabilMunicipalWebServiceDAO As IRegistroContabilMunicipalWebServiceDAO

End Interface
