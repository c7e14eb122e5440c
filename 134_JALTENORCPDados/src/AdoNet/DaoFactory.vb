' Hands out the ADO.NET data-access objects behind IDaoFactory, one read-only property per
' subject, each getter creating its DAO with New. Nothing is cached or shared, so every property
' read yields a separate object that the caller owns, including disposing those that implement
' IDisposable. Most concrete types are written qualified with AdoNet. A few are unqualified and
' are resolved by the compiler through the enclosing namespaces, so adding or renaming a class in
' AdoNet can change which type such a getter builds.
Imports JALTENOR.CP.Dados.AdoNet
Imports JALTENOR.CP.Dominio

Namespace AdoNet
    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' Reading this property twice gives two distinct DAO instances, so keep the result when
        ''' several calls must share one object.
        ''' </summary>
        Public ReadOnly Property AlteracaoOrcamentariaWebServiceDAO As IAlteracaoOrcamentariaWebServiceDAO Implements IDaoFactory.AlteracaoOrcamentariaWebServiceDAO
            Get
                ' The name is unqualified, so the compiler picks an AdoNet class of this name if
                ' one exists, otherwise the one in an enclosing namespace.
                Return New AlteracaoOrcamentariaWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property DiretorioSistemaDAO As IDiretorioSistemaDAO Implements IDaoFactory.DiretorioSistemaDAO
            Get
                ' The name is unqualified and binds through the enclosing namespaces, here to
                ' JALTENOR.CP.Dados.DiretorioSistemaDAO.
                Return New DiretorioSistemaDAO
            End Get
        End Property

        Public ReadOnly Property EmpenhoWebServiceDAO As IEmpenhoWebServiceDAO Implements IDaoFactory.EmpenhoWebServiceDAO
            Get
                ' Qualified with AdoNet, so this builds the class from this namespace even if a
                ' class of the same name exists outside it.
                Return New AdoNet.EmpenhoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property EstornoEmpenhoWebServiceDAO As IEstornoEmpenhoWebServiceDAO Implements IDaoFactory.EstornoEmpenhoWebServiceDAO
            Get
                Return New AdoNet.EstornoEmpenhoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property LiquidacaoWebServiceDAO As ILiquidacaoWebServiceDAO Implements IDaoFactory.LiquidacaoWebServiceDAO
            Get
                Return New AdoNet.LiquidacaoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property EstornoLiquidacaoWebServiceDAO As IEstornoLiquidacaoWebServiceDAO Implements IDaoFactory.EstornoLiquidacaoWebServiceDAO
            Get
                Return New AdoNet.EstornoLiquidacaoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property SubempenhoWebServiceDAO As ISubEmpenhoWebServiceDAO Implements IDaoFactory.SubempenhoWebServiceDAO
            Get
                Return New AdoNet.SubEmpenhoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property EstornoSubEmpenhoWebServiceDAO As IEstornoSubEmpenhoWebServiceDAO Implements IDaoFactory.EstornoSubEmpenhoWebServiceDAO
            Get
                Return New AdoNet.EstornoSubEmpenhoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property PagamentoEmpenhoWebServiceDAO As IPagamentoEmpenhoWebServiceDAO Implements IDaoFactory.PagamentoEmpenhoWebServiceDAO
            Get
                Return New AdoNet.PagamentoEmpenhoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property EstornoPagamentoWebServiceDAO As IEstornoPagamentoWebServiceDAO Implements IDaoFactory.EstornoPagamentoWebServiceDAO
            Get
                Return New AdoNet.EstornoPagamentoWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property PlanoPluriAnualWebServiceDAO As IPlanoPluriAnualWebServiceDAO Implements IDaoFactory.PlanoPluriAnualWebServiceDAO
            Get
                Return New AdoNet.PlanoPluriAnualWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property LeiDiretrizOrcamentariaWebServiceDAO As ILeiDiretrizesOrcamentariasWebServiceDAO Implements IDaoFactory.LeiDiretrizOrcamentariaWebServiceDAO
            Get
                Return New AdoNet.LeiDiretrizOrcamentarioWebServiceDAO
            End Get
        End Property

        ''' <summary>
        ''' This property and LOALeiOrcamentariaAnualWebServiceDAO have no Implements clause, so
        ''' they are reachable only through a variable typed as the concrete DaoFactory, not through
        ''' IDaoFactory.
        ''' </summary>
        Public ReadOnly Property AlteracaoPlanoPluriAnualWebServiceDAO As IAlteracaoPlanoPluriAnualWebServiceDAO
            Get
                Return New AlteracaoPlanoPluriAnualWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property LOALeiOrcamentariaAnualWebServiceDAO As ILOALeiOrcamentariaAnualWebServiceDAO
            Get
                Return New LOALeiOrcamentariaAnualWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property MetafisicaRealizadaWebServiceDAO As IMetafisicaRealizadaWebServiceDAO Implements IDaoFactory.MetafisicaRealizadaWebServiceDAO
            Get
                ' The name is unqualified, so it binds to
                ' JALTENOR.CP.Dados.MetafisicaRealizadaWebServiceDAO unless a class with the same
                ' name exists in AdoNet.
                Return New MetafisicaRealizadaWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property GestaoFiscalWebServiceDAO() As IGestaoFiscalWebServiceDAO Implements IDaoFactory.GestaoFiscalWebServiceDAO
            Get
                ' The name is unqualified like the getters above, so it binds by the same
                ' namespace lookup.
                Return New GestaoFiscalWebServiceDAO
            End Get
        End Property

        Public ReadOnly Property RegistroContabilMunicipalWebServiceDAO As IRegistroContabilMunicipalWebServiceDAO Implements IDaoFactory.RegistroContabilMunicipalWebServiceDAO
            Get
                Return New AdoNet.RegistroContabilMunicipalWebServiceDAO
            End Get
        End Property

    End Class
End Namespace
