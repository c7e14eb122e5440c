' Registers AutoMapper maps for the EFD-Reinf screens through the static Mapper, so they become
' global configuration for the process. Most methods map an entity and its view model in both
' directions. InicializarRetencaoReinf and InicializarTipoServicoReinf register one direction per
' pair, and the retention maps go between screen models and data-layer DTOs instead of entities.
Imports AutoMapper
Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio

''' <summary>
''' Registra os mapeamentos entre os modelos de tela do EFD-Reinf e as entidades do domínio (e os
''' DTOs do acesso a dados), como o AutoMapperConfig da aplicação comum: cada serviço chama o seu no
''' construtor, antes de qualquer Mapper.Map.
''' </summary>
Public Class AutoMapperConfig

    ''' <summary>
    ''' Each of these pairs is symmetrical, so one Inicializar call covers both loading a screen and
    ''' writing it back.
    ''' </summary>
    Public Shared Sub InicializarAutoMapperCertificadoDigital()
        Mapper.CreateMap(Of CertificadoDigital, CertificadoDigitalViewModel)()
        Mapper.CreateMap(Of CertificadoDigitalViewModel, CertificadoDigital)()
    End Sub

    Public Shared Sub InicializarAutoMapperContribuinteReinf()
        Mapper.CreateMap(Of ContribuinteReinf, ContribuinteReinfViewModel)()
        Mapper.CreateMap(Of ContribuinteReinfViewModel, ContribuinteReinf)()
    End Sub

    Public Shared Sub InicializarAutoMapperParametroEFDReinf()
        Mapper.CreateMap(Of ParametroEFDReinf, ParametroEFDReinfViewModel)()
        Mapper.CreateMap(Of ParametroEFDReinfViewModel, ParametroEFDReinf)()
    End Sub

    ''' <summary>
    ''' Service notes and their process links are separate calls, and each must have run before its
    ''' Mapper.Map.
    ''' </summary>
    Public Shared Sub InicializarNotaFiscalServico()
        Mapper.CreateMap(Of NotaFiscalServico, NotaFiscalServicoViewModel)()
        Mapper.CreateMap(Of NotaFiscalServicoViewModel, NotaFiscalServico)()
    End Sub

    Public Shared Sub InicializarNotaFiscalServicoProcesso()
        Mapper.CreateMap(Of NotaFiscalServicoProcesso, NotaFiscalServicoProcessoViewModel)()
        Mapper.CreateMap(Of NotaFiscalServicoProcessoViewModel, NotaFiscalServicoProcesso)()
    End Sub

    Public Shared Sub InicializarProcessoReinf()
        Mapper.CreateMap(Of ProcessoReinf, ProcessoReinfViewModel)()
        Mapper.CreateMap(Of ProcessoReinfViewModel, ProcessoReinf)()
    End Sub

    Public Shared Sub InicializarProcessoReinfContribuinte()
        Mapper.CreateMap(Of ProcessoReinfContribuinte, ProcessoReinfContribuinteViewModel)()
        Mapper.CreateMap(Of ProcessoReinfContribuinteViewModel, ProcessoReinfContribuinte)()
    End Sub

    Public Shared Sub InicializarProcessoReinfRelatorio()
        Mapper.CreateMap(Of ProcessoReinfRelatorio, ProcessoReinfRelatorioViewModel)()
        Mapper.CreateMap(Of ProcessoReinfRelatorioViewModel, ProcessoReinfRelatorio)()
    End Sub

    Public Shared Sub InicializarProcessoReinfSuspensao()
        Mapper.CreateMap(Of ProcessoReinfSuspensao, ProcessoReinfSuspensaoViewModel)()
        Mapper.CreateMap(Of ProcessoReinfSuspensaoViewModel, ProcessoReinfSuspensao)()
    End Sub

    Public Shared Sub InicializarProcessoReinfTipoSuspensao()
        Mapper.CreateMap(Of ProcessoReinfTipoSuspensao, ProcessoReinfTipoSuspensaoViewModel)()
        Mapper.CreateMap(Of ProcessoReinfTipoSuspensaoViewModel, ProcessoReinfTipoSuspensao)()
    End Sub

    Public Shared Sub InicializarRetencaoReinf()
        ' The screen filter maps only toward the DTO, and result DTOs map only into view models.
        ' No domain entity is involved in either direction.
        Mapper.CreateMap(Of FiltroRetencaoReinfViewModel, FiltroRetencaoReinfDTO)()
        Mapper.CreateMap(Of RetencaoReinfDTO, RetencaoReinfViewModel)()
    End Sub

    Public Shared Sub InicializarTipoServicoReinf()
        ' Only entity-to-screen mapping is registered. Mapper.Map in the other direction fails for
        ' lack of a map.
        Mapper.CreateMap(Of TipoServicoReinf, TipoServicoReinfViewModel)()
    End Sub

End Class
