' Groups every REINF data-access contract behind read-only properties typed as interfaces. Callers
' get each DAO from one place, so a different implementation can be swapped in without changing
' callers. Each DAO method still needs the DAODatabase passed to it.
Option Strict Off

Imports VBLibrary

Public Interface IDaoFactory

    ReadOnly Property ParametroEFDReinfDAO As IParametroEFDReinfDAO
    ReadOnly Property CertificadoDigitalDao As ICertificadoDigitalDao
    ReadOnly Property ProcessoReinfDAO As IProcessoReinfDAO
    ReadOnly Property ProcessoReinfSuspensaoDAO As IProcessoReinfSuspensaoDAO
    ReadOnly Property ProcessoReinfTipoSuspensaoDAO As IProcessoReinfTipoSuspensaoDAO
    ReadOnly Property TipoServicoReinfDao As ITipoServicoReinfDao
    ReadOnly Property RetencaoReinfDAO As IRetencaoReinfDAO
    ReadOnly Property ContribuinteReinfDAO As IContribuinteReinfDAO
    ReadOnly Property ProcessoReinfContribuinteDAO As IProcessoReinfContribuinteDAO

    ''' <summary>
    ''' Service invoices, their links to processes, and process report data are exposed the same way
    ''' as the REINF tables above.
    ''' </summary>
    ReadOnly Property NotaFiscalServicoDAO As INotaFiscalServicoDAO
    ReadOnly Property NotaFiscalServicoProcessoDAO As INotaFiscalServicoProcessoDAO
    ReadOnly Property ProcessoReinfRelatorioDao As IProcessoReinfRelatorioDAO

End Interface
