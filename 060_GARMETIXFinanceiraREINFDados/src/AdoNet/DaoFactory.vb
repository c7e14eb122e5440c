' Supplies the ADO.NET implementation of IDaoFactory. Each read-only property builds and returns a
' new DAO with its parameterless constructor. The factory has no fields, so it shares no state
' between DAOs, and two reads of the same property give two distinct objects. Whatever a DAO holds
' is left to the code that read it.
Namespace AdoNet

    ''' <summary>
    ''' Os DAOs do EFD-Reinf sobre o banco (ADO.NET): cada leitura cria um DAO novo.
    ''' </summary>
    Public Class DaoFactory
        Implements IDaoFactory

        ''' <summary>
        ''' Nothing is cached. Keep the returned DAO in a variable if several calls must go through
        ''' the same instance.
        ''' </summary>
        Public ReadOnly Property ParametroEFDReinfDAO As IParametroEFDReinfDAO Implements IDaoFactory.ParametroEFDReinfDAO
            Get
                Return New ParametroEFDReinfDAO()
            End Get
        End Property

        Public ReadOnly Property CertificadoDigitalDao As ICertificadoDigitalDao Implements IDaoFactory.CertificadoDigitalDao
            Get
                Return New CertificadoDigitalDao()
            End Get
        End Property

        Public ReadOnly Property ProcessoReinfDAO As IProcessoReinfDAO Implements IDaoFactory.ProcessoReinfDAO
            Get
                Return New ProcessoReinfDAO()
            End Get
        End Property

        Public ReadOnly Property ProcessoReinfSuspensaoDAO As IProcessoReinfSuspensaoDAO Implements IDaoFactory.ProcessoReinfSuspensaoDAO
            Get
                Return New ProcessoReinfSuspensaoDAO()
            End Get
        End Property

        Public ReadOnly Property ProcessoReinfTipoSuspensaoDAO As IProcessoReinfTipoSuspensaoDAO Implements IDaoFactory.ProcessoReinfTipoSuspensaoDAO
            Get
                Return New ProcessoReinfTipoSuspensaoDAO()
            End Get
        End Property

        Public ReadOnly Property TipoServicoReinfDao As ITipoServicoReinfDao Implements IDaoFactory.TipoServicoReinfDao
            Get
                Return New TipoServicoReinfDao()
            End Get
        End Property

        Public ReadOnly Property RetencaoReinfDAO As IRetencaoReinfDAO Implements IDaoFactory.RetencaoReinfDAO
            Get
                Return New RetencaoReinfDAO()
            End Get
        End Property

        Public ReadOnly Property ContribuinteReinfDAO As IContribuinteReinfDAO Implements IDaoFactory.ContribuinteReinfDAO
            Get
                Return New ContribuinteReinfDAO()
            End Get
        End Property

        ''' <summary>
        ''' The properties have no setters, so a DAO cannot be swapped here; a different one comes
        ''' only through another IDaoFactory implementation.
        ''' </summary>
        Public ReadOnly Property ProcessoReinfContribuinteDAO As IProcessoReinfContribuinteDAO Implements IDaoFactory.ProcessoReinfContribuinteDAO
            Get
                Return New ProcessoReinfContribuinteDAO()
            End Get
        End Property

        Public ReadOnly Property NotaFiscalServicoDAO As INotaFiscalServicoDAO Implements IDaoFactory.NotaFiscalServicoDAO
            Get
                Return New NotaFiscalServicoDAO()
            End Get
        End Property

        Public ReadOnly Property NotaFiscalServicoProcessoDAO As INotaFiscalServicoProcessoDAO Implements IDaoFactory.NotaFiscalServicoProcessoDAO
            Get
                Return New NotaFiscalServicoProcessoDAO()
            End Get
        End Property

        ''' <summary>
        ''' The property ends in Dao while the class it creates ends in DAO. Visual Basic names
        ''' ignore case, so the spelling does not affect binding to
        ''' IDaoFactory.ProcessoReinfRelatorioDao.
        ''' </summary>
        Public ReadOnly Property ProcessoReinfRelatorioDao As IProcessoReinfRelatorioDAO Implements IDaoFactory.ProcessoReinfRelatorioDao
            Get
                Return New ProcessoReinfRelatorioDAO()
            End Get
        End Property

    End Class

End Namespace
