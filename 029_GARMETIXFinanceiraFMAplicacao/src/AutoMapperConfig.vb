Imports AutoMapper

''' <summary>
''' Holds every two-way map between the domain records and the screen models of this module. Each
''' Inicializar method only registers maps. It must run before any Mapper.Map call on its types, or
''' AutoMapper raises a missing-map error at run time.
''' </summary>
Public Class AutoMapperConfig

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto OrdemCronologica
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperOrdemCronologica()
    ' CreateMap writes into AutoMapper's static configuration, which the whole process shares. Run
    ' these initialisers once at startup rather than per request.
    Mapper.CreateMap(Of Dominio.OrdemCronologica, OrdemCronologicaViewModel)()
    ' The reverse map lets an edited screen model be mapped back onto the domain record. Members
    ' are paired by matching names, so renaming a property on only one side silently leaves it
    ' unmapped.
    Mapper.CreateMap(Of OrdemCronologicaViewModel, Dominio.OrdemCronologica)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto OrdemCronologicaCampoCriterio
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperOrdemCronologicaCampoCriterio()
    Mapper.CreateMap(Of Dominio.OrdemCronologicaCampoCriterio, OrdemCronologicaCampoCriterioViewModel)()
    Mapper.CreateMap(Of OrdemCronologicaCampoCriterioViewModel, Dominio.OrdemCronologicaCampoCriterio)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto OrdemCronologicaCampoOrdenacao
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperOrdemCronologicaCampoOrdenacao()
    Mapper.CreateMap(Of Dominio.OrdemCronologicaCampoOrdenacao, OrdemCronologicaCampoOrdenacaoViewModel)()
    Mapper.CreateMap(Of OrdemCronologicaCampoOrdenacaoViewModel, Dominio.OrdemCronologicaCampoOrdenacao)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto BloqueioPagamentoEmpenho
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperBloqueioPagamentoEmpenho()
    Mapper.CreateMap(Of Dominio.BloqueioPagamentoEmpenho, BloqueioPagamentoEmpenhoViewModel)()
    Mapper.CreateMap(Of BloqueioPagamentoEmpenhoViewModel, Dominio.BloqueioPagamentoEmpenho)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto OrdemCronologicaPublicacao
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperOrdemCronologicaPublicacao()
    Mapper.CreateMap(Of Dominio.OrdemCronologicaPublicacao, OrdemCronologicaPublicacaoViewModel)()
    Mapper.CreateMap(Of OrdemCronologicaPublicacaoViewModel, Dominio.OrdemCronologicaPublicacao)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto OrdemCronologicaJustificativa
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperOrdemCronologicaJustificativa()
    Mapper.CreateMap(Of Dominio.OrdemCronologicaJustificativa, OrdemCronologicaJustificativaViewModel)()
    Mapper.CreateMap(Of OrdemCronologicaJustificativaViewModel, Dominio.OrdemCronologicaJustificativa)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto RelatorioQuebraOrdemCronologica
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperRelatorioQuebraOrdemCronologica()
    ' The DTO is paired with the view model for a single entry, not with a report-level model.
    Mapper.CreateMap(Of Dominio.RelatorioQuebraOrdemCronologicaDTO, RelatorioQuebraOrdemCronologicaLancamentoViewModel)()
    Mapper.CreateMap(Of RelatorioQuebraOrdemCronologicaLancamentoViewModel, Dominio.RelatorioQuebraOrdemCronologicaDTO)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ProdutoFinanceiro
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperProdutoFinanceiro()
    Mapper.CreateMap(Of Dominio.ProdutoFinanceiro, ProdutoFinanceiroViewModel)()
    Mapper.CreateMap(Of ProdutoFinanceiroViewModel, Dominio.ProdutoFinanceiro)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ConciliacaoBancariaDTO
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperConciliacaoBancaria()
    Mapper.CreateMap(Of Dominio.ConciliacaoBancariaDTO, ConciliacaoBancariaViewModel)()
    Mapper.CreateMap(Of ConciliacaoBancariaViewModel, Dominio.ConciliacaoBancariaDTO)()
    ' Filters map one way only, from screen to DTO. Mapping a FiltroConciliacaoBancariaDTO back to
    ' its view model has no registered map.
    Mapper.CreateMap(Of FiltroConciliacaoBancariaViewModel, Dominio.FiltroConciliacaoBancariaDTO)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto PainelDisponibilidadeFinanceira
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperDisponibilidadeFinanceira()
    Mapper.CreateMap(Of Dominio.PainelDisponibilidadeFinanceira, PainelDisponibilidadeFinanceiraViewModel)()
    Mapper.CreateMap(Of PainelDisponibilidadeFinanceiraViewModel, Dominio.PainelDisponibilidadeFinanceira)()
    ' One way only, like the reconciliation filter. The screen filter becomes the DTO sent to the
    ' query, and nothing maps it back.
    Mapper.CreateMap(Of FiltroPainelDisponibilidadeFinanceiraViewModel, Dominio.FiltroPainelDisponibilidadeFinanceiraDTO)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ContaBancaria
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperContaBancaria()
    Mapper.CreateMap(Of Dominio.ContaBancaria, ContaBancariaViewModel)()
    Mapper.CreateMap(Of ContaBancariaViewModel, Dominio.ContaBancaria)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto TipoContaBancaria
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperTipoContaBancaria()
    Mapper.CreateMap(Of Dominio.TipoContaBancaria, TipoContaBancariaViewModel)()
    Mapper.CreateMap(Of TipoContaBancariaViewModel, Dominio.TipoContaBancaria)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto Cheque
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperCheque()
    Mapper.CreateMap(Of Dominio.Cheque, ChequeViewModel)()
    Mapper.CreateMap(Of ChequeViewModel, Dominio.Cheque)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ControleConciliacaoBancaria
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperControleConciliacaoBancaria()
    Mapper.CreateMap(Of Dominio.ControleConciliacaoBancaria, ControleConciliacaoBancariaViewModel)()
    Mapper.CreateMap(Of ControleConciliacaoBancariaViewModel, Dominio.ControleConciliacaoBancaria)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto MovimentoAnteriorConciliacaoBancaria
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperMovimentoAnteriorConciliacaoBancaria()
    Mapper.CreateMap(Of Dominio.MovimentoAnteriorConciliacaoBancaria, MovimentoAnteriorConciliacaoBancariaViewModel)()
    Mapper.CreateMap(Of MovimentoAnteriorConciliacaoBancariaViewModel, Dominio.MovimentoAnteriorConciliacaoBancaria)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ConciliacaoBancariaBloqueio
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperConciliacaoBancariaBloqueio()
    Mapper.CreateMap(Of Dominio.ConciliacaoBancariaBloqueio, ConciliacaoBancariaBloqueioViewModel)()
    Mapper.CreateMap(Of ConciliacaoBancariaBloqueioViewModel, Dominio.ConciliacaoBancariaBloqueio)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ExtratoBancario
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperExtratoBancario()
    Mapper.CreateMap(Of Dominio.ExtratoBancario, ExtratoBancarioViewModel)()
    Mapper.CreateMap(Of ExtratoBancarioViewModel, Dominio.ExtratoBancario)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto MovimentacaoExtratoBancario
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperMovimentacaoExtratoBancario()
    Mapper.CreateMap(Of Dominio.MovimentacaoExtratoBancario, MovimentacaoExtratoBancarioViewModel)()
    Mapper.CreateMap(Of MovimentacaoExtratoBancarioViewModel, Dominio.MovimentacaoExtratoBancario)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ConciliacaoExtratoBancario
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperConciliacaoExtratoBancario()
    Mapper.CreateMap(Of Dominio.ConciliacaoExtratoBancario, ConciliacaoExtratoBancarioViewModel)()
    Mapper.CreateMap(Of ConciliacaoExtratoBancarioViewModel, Dominio.ConciliacaoExtratoBancario)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto CampoBaseDados
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperCampoBaseDados()
    Mapper.CreateMap(Of Dominio.CampoBaseDados, CampoBaseDadosViewModel)()
    Mapper.CreateMap(Of CampoBaseDadosViewModel, Dominio.CampoBaseDados)()
  End Sub

  ''' <summary>
  ''' Inicializa o Mapeamento(De para) do objeto ItensChequeBordero
  ''' </summary>
  ''' <remarks></remarks>
  Public Shared Sub InicializarAutoMapperItensChequeBordero()
    Mapper.CreateMap(Of Dominio.ItensChequeBordero, ItensChequeBorderoViewModel)()
    Mapper.CreateMap(Of ItensChequeBorderoViewModel, Dominio.ItensChequeBordero)()
  End Sub

End Class
