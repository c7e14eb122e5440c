''' <summary>
''' Keeps one shared slot per form type and exposes it through a Shared property of the same name,
''' so every part of the program reads and replaces the same form object. Each getter passes its
''' backing field to VBLibrary.VB6SpecialMethods.AutoNewForm6 and returns whatever that call gives
''' back. Each setter writes straight to the field and does not go through that call. Because the
''' fields are Shared, a form that one caller assigns is what every later caller sees until the
''' property is set again.
''' </summary>
Friend Class VerbasForms
    ''' <summary>
    ''' Backing slot for frmAgenteNocivo. It has no initializer, so it starts as Nothing, and within
    ''' this class only the setter below assigns it.
    ''' </summary>
    Shared frmAgenteNocivo_lazy As frmAgenteNocivo
    ''' <summary>
    ''' The property has the same name as its form type. Outside this class,
    ''' VerbasForms.frmAgenteNocivo is how code reaches the shared slot rather than the type.
    ''' </summary>
    Public Shared Property frmAgenteNocivo() As frmAgenteNocivo
        Get
            ' In VB, assigning to the property name inside Get sets the return value. Callers
            ' therefore receive the result of AutoNewForm6, not the raw field, and code that needs
            ' the raw field must read frmAgenteNocivo_lazy.
            frmAgenteNocivo = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmAgenteNocivo_lazy)
        End Get
        Set(value As frmAgenteNocivo)
            ' Storing Nothing here empties the slot. The next Get then hands Nothing to
            ' AutoNewForm6, and what comes back depends on that library call.
            frmAgenteNocivo_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' This pair, and every pair after it, repeats the frmAgenteNocivo pattern: a Shared field
    ''' ending in _lazy, plus a property that routes reads through AutoNewForm6 and writes straight
    ''' to the field.
    ''' </summary>
    Shared frmConstanteCalculo_lazy As frmConstanteCalculo
    Public Shared Property frmConstanteCalculo() As frmConstanteCalculo
        Get
            frmConstanteCalculo = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmConstanteCalculo_lazy)
        End Get
        Set(value As frmConstanteCalculo)
            frmConstanteCalculo_lazy = value
        End Set
    End Property
    Shared frmEmpresaVTVerba_lazy As frmEmpresaVTVerba
    Public Shared Property frmEmpresaVTVerba() As frmEmpresaVTVerba
        Get
            frmEmpresaVTVerba = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmEmpresaVTVerba_lazy)
        End Get
        Set(value As frmEmpresaVTVerba)
            frmEmpresaVTVerba_lazy = value
        End Set
    End Property
    Shared frmFaixaCalculo_lazy As frmFaixaCalculo
    Public Shared Property frmFaixaCalculo() As frmFaixaCalculo
        Get
            frmFaixaCalculo = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmFaixaCalculo_lazy)
        End Get
        Set(value As frmFaixaCalculo)
            frmFaixaCalculo_lazy = value
        End Set
    End Property
    Shared frmFormula_lazy As frmFormula
    Public Shared Property frmFormula() As frmFormula
        Get
            frmFormula = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmFormula_lazy)
        End Get
        Set(value As frmFormula)
            frmFormula_lazy = value
        End Set
    End Property
    Shared frmFundoPrevidencia_lazy As frmFundoPrevidencia
    Public Shared Property frmFundoPrevidencia() As frmFundoPrevidencia
        Get
            frmFundoPrevidencia = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmFundoPrevidencia_lazy)
        End Get
        Set(value As frmFundoPrevidencia)
            frmFundoPrevidencia_lazy = value
        End Set
    End Property
    Shared frmGrupoConstanteCalculo_lazy As frmGrupoConstanteCalculo
    Public Shared Property frmGrupoConstanteCalculo() As frmGrupoConstanteCalculo
        Get
            frmGrupoConstanteCalculo = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmGrupoConstanteCalculo_lazy)
        End Get
        Set(value As frmGrupoConstanteCalculo)
            frmGrupoConstanteCalculo_lazy = value
        End Set
    End Property
    Shared frmIncidenciaCalculo_lazy As frmIncidenciaCalculo
    Public Shared Property frmIncidenciaCalculo() As frmIncidenciaCalculo
        Get
            frmIncidenciaCalculo = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmIncidenciaCalculo_lazy)
        End Get
        Set(value As frmIncidenciaCalculo)
            frmIncidenciaCalculo_lazy = value
        End Set
    End Property
    Shared frmInstalacaoCalendario_lazy As frmInstalacaoCalendario
    Public Shared Property frmInstalacaoCalendario() As frmInstalacaoCalendario
        Get
            frmInstalacaoCalendario = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmInstalacaoCalendario_lazy)
        End Get
        Set(value As frmInstalacaoCalendario)
            frmInstalacaoCalendario_lazy = value
        End Set
    End Property
    Shared frmInstalacaoMedia_lazy As frmInstalacaoMedia
    Public Shared Property frmInstalacaoMedia() As frmInstalacaoMedia
        Get
            frmInstalacaoMedia = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmInstalacaoMedia_lazy)
        End Get
        Set(value As frmInstalacaoMedia)
            frmInstalacaoMedia_lazy = value
        End Set
    End Property
    Shared frmInstalDependente_lazy As frmInstalDependente
    Public Shared Property frmInstalDependente() As frmInstalDependente
        Get
            frmInstalDependente = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmInstalDependente_lazy)
        End Get
        Set(value As frmInstalDependente)
            frmInstalDependente_lazy = value
        End Set
    End Property
    Shared frmMotivoAfastamento_lazy As frmMotivoAfastamento
    Public Shared Property frmMotivoAfastamento() As frmMotivoAfastamento
        Get
            frmMotivoAfastamento = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmMotivoAfastamento_lazy)
        End Get
        Set(value As frmMotivoAfastamento)
            frmMotivoAfastamento_lazy = value
        End Set
    End Property
    Shared frmMotivoFalta_lazy As frmMotivoFalta
    Public Shared Property frmMotivoFalta() As frmMotivoFalta
        Get
            frmMotivoFalta = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmMotivoFalta_lazy)
        End Get
        Set(value As frmMotivoFalta)
            frmMotivoFalta_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' The slot for frmParametroMargemReal is independent of every other slot, so setting or
    ''' clearing it leaves the other forms held here unchanged.
    ''' </summary>
    Shared frmParametroMargemReal_lazy As frmParametroMargemReal
    Public Shared Property frmParametroMargemReal() As frmParametroMargemReal
        Get
            frmParametroMargemReal = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmParametroMargemReal_lazy)
        End Get
        Set(value As frmParametroMargemReal)
            frmParametroMargemReal_lazy = value
        End Set
    End Property
    Shared frmPersonalizacaoVerba_lazy As frmPersonalizacaoVerba
    Public Shared Property frmPersonalizacaoVerba() As frmPersonalizacaoVerba
        Get
            frmPersonalizacaoVerba = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmPersonalizacaoVerba_lazy)
        End Get
        Set(value As frmPersonalizacaoVerba)
            frmPersonalizacaoVerba_lazy = value
        End Set
    End Property
    Shared frmTipoMedia_lazy As frmTipoMedia
    Public Shared Property frmTipoMedia() As frmTipoMedia
        Get
            frmTipoMedia = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmTipoMedia_lazy)
        End Get
        Set(value As frmTipoMedia)
            frmTipoMedia_lazy = value
        End Set
    End Property
    Shared frmTipoProcesso_lazy As frmTipoProcesso
    Public Shared Property frmTipoProcesso() As frmTipoProcesso
        Get
            frmTipoProcesso = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmTipoProcesso_lazy)
        End Get
        Set(value As frmTipoProcesso)
            frmTipoProcesso_lazy = value
        End Set
    End Property
    Shared frmTipoRestituicaoPgtoIndevido_lazy As frmTipoRestituicaoPgtoIndevido
    Public Shared Property frmTipoRestituicaoPgtoIndevido() As frmTipoRestituicaoPgtoIndevido
        Get
            frmTipoRestituicaoPgtoIndevido = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmTipoRestituicaoPgtoIndevido_lazy)
        End Get
        Set(value As frmTipoRestituicaoPgtoIndevido)
            frmTipoRestituicaoPgtoIndevido_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' A form assigned here replaces the instance that every other caller of VerbasForms.frmVerba
    ''' will receive through the getter.
    ''' </summary>
    Shared frmVerba_lazy As frmVerba
    Public Shared Property frmVerba() As frmVerba
        Get
            frmVerba = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmVerba_lazy)
        End Get
        Set(value As frmVerba)
            frmVerba_lazy = value
        End Set
    End Property
    ''' <summary>
    ''' frmVerba3239Destino has its own field, separate from frmVerba_lazy, so assigning one of
    ''' these two properties never changes what the other returns.
    ''' </summary>
    Shared frmVerba3239Destino_lazy As frmVerba3239Destino
    Public Shared Property frmVerba3239Destino() As frmVerba3239Destino
        Get
            frmVerba3239Destino = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmVerba3239Destino_lazy)
        End Get
        Set(value As frmVerba3239Destino)
            frmVerba3239Destino_lazy = value
        End Set
    End Property
    Shared frmVinculoEmpregaticioVerba_lazy As frmVinculoEmpregaticioVerba
    Public Shared Property frmVinculoEmpregaticioVerba() As frmVinculoEmpregaticioVerba
        Get
            frmVinculoEmpregaticioVerba = VBLibrary.VB6SpecialMethods.AutoNewForm6(frmVinculoEmpregaticioVerba_lazy)
        End Get
        Set(value As frmVinculoEmpregaticioVerba)
            ' Like every setter in this class, this one makes no check, so it accepts any instance
            ' of the form type or Nothing.
            frmVinculoEmpregaticioVerba_lazy = value
        End Set
    End Property
End Class
