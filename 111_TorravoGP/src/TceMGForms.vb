''' <summary>
''' Gives shared, on-demand access to one instance each of ten SIACE and TCMG forms through static
''' properties. Every getter passes its private backing field to AutoNewForm6 on each read and
''' returns what that helper gives back, not the field itself. Every setter writes the field
''' directly, so assigning another instance or Nothing changes what the helper receives on the next
''' read. The fields are Shared, so every caller in the application works with the same backing
''' state. Adding a form means adding a matching private field and property pair in the same
''' pattern.
''' </summary>
Friend Class TceMGForms
    Private Shared frmSIACECargos_lazy As frmSIACECargos
    Private Shared frmSIACEGera_lazy As frmSIACEGera
    Private Shared frmSIACEVerbas_lazy As frmSIACEVerbas
    Private Shared frmTCMGControleEnvioSICOM_lazy As frmTCMGControleEnvioSICOM
    Private Shared frmTCMGEmpresasAgrupadas_lazy As frmTCMGEmpresasAgrupadas
    Private Shared frmTCMGGera_lazy As frmTCMGGera
    Private Shared frmTCMGGeraArquivos_lazy As frmTCMGGeraArquivos
    Private Shared frmTCMGOrgao_lazy As frmTCMGOrgao
    Private Shared frmTCMGResponsavel_lazy As frmTCMGResponsavel
    Private Shared frmTCMGVerbas_lazy As frmTCMGVerbas

    Public Shared Property frmSIACECargos As frmSIACECargos
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmSIACECargos)(frmSIACECargos_lazy)
        End Get
        Set(ByVal value As frmSIACECargos)
            frmSIACECargos_lazy = value
        End Set
    End Property
    Public Shared Property frmSIACEGera As frmSIACEGera
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmSIACEGera)(frmSIACEGera_lazy)
        End Get
        Set(ByVal value As frmSIACEGera)
            frmSIACEGera_lazy = value
        End Set
    End Property
    Public Shared Property frmSIACEVerbas As frmSIACEVerbas
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmSIACEVerbas)(frmSIACEVerbas_lazy)
        End Get
        Set(ByVal value As frmSIACEVerbas)
            frmSIACEVerbas_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGControleEnvioSICOM As frmTCMGControleEnvioSICOM
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGControleEnvioSICOM)(frmTCMGControleEnvioSICOM_lazy)
        End Get
        Set(ByVal value As frmTCMGControleEnvioSICOM)
            frmTCMGControleEnvioSICOM_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGEmpresasAgrupadas As frmTCMGEmpresasAgrupadas
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGEmpresasAgrupadas)(frmTCMGEmpresasAgrupadas_lazy)
        End Get
        Set(ByVal value As frmTCMGEmpresasAgrupadas)
            frmTCMGEmpresasAgrupadas_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGGera As frmTCMGGera
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGGera)(frmTCMGGera_lazy)
        End Get
        Set(ByVal value As frmTCMGGera)
            frmTCMGGera_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGGeraArquivos As frmTCMGGeraArquivos
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGGeraArquivos)(frmTCMGGeraArquivos_lazy)
        End Get
        Set(ByVal value As frmTCMGGeraArquivos)
            frmTCMGGeraArquivos_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGOrgao As frmTCMGOrgao
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGOrgao)(frmTCMGOrgao_lazy)
        End Get
        Set(ByVal value As frmTCMGOrgao)
            frmTCMGOrgao_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGResponsavel As frmTCMGResponsavel
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGResponsavel)(frmTCMGResponsavel_lazy)
        End Get
        Set(ByVal value As frmTCMGResponsavel)
            frmTCMGResponsavel_lazy = value
        End Set
    End Property
    Public Shared Property frmTCMGVerbas As frmTCMGVerbas
        Get
            Return VBLibrary.VB6SpecialMethods.AutoNewForm6(Of frmTCMGVerbas)(frmTCMGVerbas_lazy)
        End Get
        Set(ByVal value As frmTCMGVerbas)
            frmTCMGVerbas_lazy = value
        End Set
    End Property
End Class
