' Hands out mock DAOs in place of the real ones. Each IDaoFactory property builds a fresh mock of
' the matching web-service DAO when it is read, so code holding the factory gets fixed sample data
' without any database or service. No state is shared between the returned objects, and the
' properties can be read in any order.
Imports JALTENOR.CP.Dominio

Namespace Mock
    ''' <summary>
    ''' Has no fields, so the factory is stateless: one instance can be shared, and every read
    ''' behaves the same.
    ''' </summary>
    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' Each Get returns a new instance rather than a cached one. Reading the same property
        ''' twice therefore yields two distinct objects, and disposing one does not affect the
        ''' other.
        ''' </summary>
        Public ReadOnly Property AlteracaoOrcamentariaWebServiceDAO As IAlteracaoOrcamentariaWebServiceDAO Implements IDaoFactory.AlteracaoOrcamentariaWebServiceDAO
            Get
                ' The concrete mock is returned through its interface type, so code written
                ' against IDaoFactory runs on it unchanged.
                Return New AlteracaoOrcamentariaWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property DiretorioSistemaDAO As IDiretorioSistemaDAO Implements IDaoFactory.DiretorioSistemaDAO
            Get
                Return New DiretorioSistemaDAOMock
            End Get
        End Property

        Public ReadOnly Property EmpenhoWebServiceDAO As IEmpenhoWebServiceDAO Implements IDaoFactory.EmpenhoWebServiceDAO
            Get
                Return New EmpenhoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property EstornoEmpenhoWebServiceDAO As IEstornoEmpenhoWebServiceDAO Implements IDaoFactory.EstornoEmpenhoWebServiceDAO
            Get
                Return New EstornoEmpenhoWebServiceDAOMock
            End Get
        End Property


        Public ReadOnly Property LiquidacaoWebServiceDAO As ILiquidacaoWebServiceDAO Implements IDaoFactory.LiquidacaoWebServiceDAO
            Get
                Return New LiquidacaoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property EstornoLiquidacaoWebServiceDAO As IEstornoLiquidacaoWebServiceDAO Implements IDaoFactory.EstornoLiquidacaoWebServiceDAO
            Get
                Return New EstornoLiquidacaoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property SubempenhoWebServiceDAO As ISubEmpenhoWebServiceDAO Implements IDaoFactory.SubempenhoWebServiceDAO
            Get
                ' Builds a new SubEmpenhoWebServiceDAOMock on each read; its ObterDadosSubempenho
                ' returns the same fixed record for any sequence number or unit.
                Return New SubEmpenhoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property EstornoSubEmpenhoWebServiceDAO As IEstornoSubEmpenhoWebServiceDAO Implements IDaoFactory.EstornoSubEmpenhoWebServiceDAO
            Get
                Return New EstornoSubEmpenhoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property PagamentoEmpenhoWebServiceDAO As IPagamentoEmpenhoWebServiceDAO Implements IDaoFactory.PagamentoEmpenhoWebServiceDAO
            Get
                Return New PagamentoEmpenhoWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property EstornoPagamentoWebServiceDAO As IEstornoPagamentoWebServiceDAO Implements IDaoFactory.EstornoPagamentoWebServiceDAO
            Get
                Return New EstornoPagamentoWebServiceDAOMock
            End Get
        End Property

        ''' <summary>
        ''' The same new-instance-per-read pattern applies to the properties below. None of the
        ''' mocks takes constructor arguments, so none can depend on anything held by the factory.
        ''' </summary>
        Public ReadOnly Property PlanoPluriAnualWebServiceDAO As IPlanoPluriAnualWebServiceDAO Implements IDaoFactory.PlanoPluriAnualWebServiceDAO
            Get
                Return New PlanoPluriAnualWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property LeiDiretrizOrcamentariaWebServiceDAO As ILeiDiretrizesOrcamentariasWebServiceDAO Implements IDaoFactory.LeiDiretrizOrcamentariaWebServiceDAO
            Get
                Return New LeiDiretrizOrcamentariaWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property AlteracaoPlanoPluriAnualWebServiceDAO As IAlteracaoPlanoPluriAnualWebServiceDAO
            Get
                Return New AlteracaoPlanoPluriAnualWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property LOALeiOrcamentariaAnualWebServiceDAO As ILOALeiOrcamentariaAnualWebServiceDAO
            Get
                Return New LOALeiOrcamentariaAnualWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property MetafisicaRealizadaWebServiceDAO As IMetafisicaRealizadaWebServiceDAO Implements IDaoFactory.MetafisicaRealizadaWebServiceDAO
            Get
                Return New MetafisicaRealizadaWebServiceDAOMock
            End Get
        End Property

        Public ReadOnly Property GestaoFiscalWebServiceDAO As IGestaoFiscalWebServiceDAO Implements IDaoFactory.GestaoFiscalWebServiceDAO
            Get
                Return New GestaoFiscalWebServiceDAOMock
            End Get
        End Property

        ''' <summary>
        ''' Returns the RegistroContabilMunicipalWebServiceDAOMock, whose methods ignore their
        ''' arguments and each return one fixed record.
        ''' </summary>
        Public ReadOnly Property RegistroContabilMunicipalWebServiceDAO As IRegistroContabilMunicipalWebServiceDAO Implements IDaoFactory.RegistroContabilMunicipalWebServiceDAO
            Get
                Return New RegistroContabilMunicipalWebServiceDAOMock
            End Get
        End Property

    End Class
End Namespace
