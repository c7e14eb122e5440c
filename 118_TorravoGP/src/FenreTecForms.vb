' Keeps one shared instance per form type and exposes each through a shared property named after
' its type, with thirteen such pairs. Every getter passes its private backing field to
' AutoNewForm6 from the imported VB6SpecialMethods module and returns that call's result. Every
' setter writes the backing field directly, without the helper. Because the fields are Shared, all
' code in the application domain reads and writes the same instances, and nothing here locks
' access.
Imports VBLibrary.VB6SpecialMethods

Public Class FenreTecForms
    ''' <summary>
    ''' The property has the same name as its type, so inside this class the bare name
    ''' frmArquivoJson means the property. The same getter, setter and _lazy field shape repeats
    ''' unchanged for every form below.
    ''' </summary>
    Public Shared Property frmArquivoJson As frmArquivoJson
	Get
		Return AutoNewForm6(frmArquivoJson_lazy)
	End Get
	Set(value As frmArquivoJson)
		frmArquivoJson_lazy = value
	End Set
	End Property
	''' <summary>
	''' Backing store for the property above; as a reference field with no initializer it starts as
	''' Nothing.
	''' </summary>
	Private Shared frmArquivoJson_lazy As frmArquivoJson

    Public Shared Property frmEnvioFENRETEC As frmEnvioFENRETEC
	Get
		Return AutoNewForm6(frmEnvioFENRETEC_lazy)
	End Get
	Set(value As frmEnvioFENRETEC)
		frmEnvioFENRETEC_lazy = value
	End Set
	End Property
	Private Shared frmEnvioFENRETEC_lazy As frmEnvioFENRETEC

    Public Shared Property frmGPEsfingeGeraAnexosIN20 As frmGPEsfingeGeraAnexosIN20
	Get
		Return AutoNewForm6(frmGPEsfingeGeraAnexosIN20_lazy)
	End Get
	Set(value As frmGPEsfingeGeraAnexosIN20)
		frmGPEsfingeGeraAnexosIN20_lazy = value
	End Set
	End Property
	Private Shared frmGPEsfingeGeraAnexosIN20_lazy As frmGPEsfingeGeraAnexosIN20

    Public Shared Property frmDORVOLIXCargos As frmDORVOLIXCargos
	Get
		Return AutoNewForm6(frmDORVOLIXCargos_lazy)
	End Get
	Set(value As frmDORVOLIXCargos)
		frmDORVOLIXCargos_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXCargos_lazy As frmDORVOLIXCargos

    Public Shared Property frmDORVOLIXDePara As frmDORVOLIXDePara
	Get
		Return AutoNewForm6(frmDORVOLIXDePara_lazy)
	End Get
	Set(value As frmDORVOLIXDePara)
		frmDORVOLIXDePara_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXDePara_lazy As frmDORVOLIXDePara
   
   Public Shared Property frmDORVOLIXGera As frmDORVOLIXGera
	Get
		Return AutoNewForm6(frmDORVOLIXGera_lazy)
	End Get
	Set(value As frmDORVOLIXGera)
		frmDORVOLIXGera_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXGera_lazy As frmDORVOLIXGera


    ''' <summary>
    ''' The form type name appears in the property type, the setter parameter and the backing field,
    ''' so renaming the type means editing all three.
    ''' </summary>
    Public Shared Property frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria As frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria
	Get
		Return AutoNewForm6(frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria_lazy)
	End Get
	Set(value As frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria)
		frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria_lazy As frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria

    Public Shared Property frmDORVOLIXManutencao As frmDORVOLIXManutencao
	Get
		Return AutoNewForm6(frmDORVOLIXManutencao_lazy)
	End Get
	Set(value As frmDORVOLIXManutencao)
		frmDORVOLIXManutencao_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXManutencao_lazy As frmDORVOLIXManutencao

	Public Shared Property frmDORVOLIXParametrosWebService As frmDORVOLIXParametrosWebService
	Get
		Return AutoNewForm6(frmDORVOLIXParametrosWebService_lazy)
	End Get
	Set(value As frmDORVOLIXParametrosWebService)
		frmDORVOLIXParametrosWebService_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXParametrosWebService_lazy As frmDORVOLIXParametrosWebService

    Public Shared Property frmDORVOLIXResponsavel As frmDORVOLIXResponsavel
	Get
		Return AutoNewForm6(frmDORVOLIXResponsavel_lazy)
	End Get
	Set(value As frmDORVOLIXResponsavel)
		frmDORVOLIXResponsavel_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXResponsavel_lazy As frmDORVOLIXResponsavel

    Public Shared Property frmDORVOLIXTipoDependencia As frmDORVOLIXTipoDependencia
	Get
		Return AutoNewForm6(frmDORVOLIXTipoDependencia_lazy)
	End Get
	Set(value As frmDORVOLIXTipoDependencia)
		frmDORVOLIXTipoDependencia_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXTipoDependencia_lazy As frmDORVOLIXTipoDependencia

    Public Shared Property frmDORVOLIXTipoDesligamento As frmDORVOLIXTipoDesligamento
	Get
		Return AutoNewForm6(frmDORVOLIXTipoDesligamento_lazy)
	End Get
	Set(value As frmDORVOLIXTipoDesligamento)
		frmDORVOLIXTipoDesligamento_lazy = value
	End Set
	End Property
	Private Shared frmDORVOLIXTipoDesligamento_lazy As frmDORVOLIXTipoDesligamento

    Public Shared Property frmDORVOLIXVerbas As frmDORVOLIXVerbas
	Get
		Return AutoNewForm6(frmDORVOLIXVerbas_lazy)
	End Get
	Set(value As frmDORVOLIXVerbas)
		frmDORVOLIXVerbas_lazy = value
	End Set
	End Property
	''' <summary>
	''' To add another form, add a property and a _lazy field in this same shape, with the getter
	''' passing its own field to AutoNewForm6.
	''' </summary>
	Private Shared frmDORVOLIXVerbas_lazy As frmDORVOLIXVerbas

End Class
