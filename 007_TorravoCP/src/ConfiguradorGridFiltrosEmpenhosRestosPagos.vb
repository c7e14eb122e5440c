''' <summary>
''' Supplies the filter set for this grid configuration by overriding ObterOpcoes: it creates a
''' fresh container and adds six filters in a fixed order, from exercise and report type through to
''' the restos-a-pagar commitment number, so the base configurator receives them in that sequence.
''' </summary>
Public Class ConfiguradorGridFiltrosEmpenhosRestosPagos
    Inherits ConfiguradorGridFiltros
    Protected Overrides Function ObterOpcoes() As SULibrary.clsContainer
        Dim sngOpcao As New SULibrary.clsContainer

        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroExercicio)
        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroTipoRelatorio)
        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroUGT)
        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroExercicioRestosPagos)
        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroMes)
        IncluirFiltros(sngOpcao, FiltroGridConfiguradorCPXBRL.filtroNumeroEmpenhoRestosPagos)
        Return sngOpcao
    End Function

End Class
