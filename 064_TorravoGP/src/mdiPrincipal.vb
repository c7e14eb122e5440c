' Declares the menu items of this MDI parent form as public WithEvents fields of type
' SUControls.SUMenu, so that Handles clauses in any part of the partial class can respond to their
' events. Because the fields are public, code outside the form can also reach them, but only
' within the same assembly, since the class is Friend.
Partial Friend Class mdiPrincipal
	Inherits GPMdiForm
    ''' <summary>
    ''' WithEvents ties handlers to whatever instance the field holds. Assigning a new SUMenu
    ''' detaches the handlers from the old item and attaches them to the new one.
    ''' </summary>
    Public WithEvents menuMovimentoME As SUControls.SUMenu
    Public WithEvents menuMovimentoMU As SUControls.SUMenu
    Public WithEvents menuMovimentoMR As SUControls.SUMenu
    Public WithEvents menuMovimentoMI As SUControls.SUMenu
    Public WithEvents menuRestPgtoIndevido As SUControls.SUMenu
    Public WithEvents menuMovMultVinculo As SUControls.SUMenu
    Public WithEvents menuContFrequencia As SUControls.SUMenu
    Public WithEvents menuFrequenciaH As SUControls.SUMenu
    Public WithEvents menuMovimentoImp As SUControls.SUMenu
    Public WithEvents menuMovimentoImpMV As SUControls.SUMenu
    Public WithEvents menuMovimentoImpS As SUControls.SUMenu
    Public WithEvents menuMovimentoImpL As SUControls.SUMenu
    Public WithEvents menuMovimentoImpVB As SUControls.SUMenu
    Public WithEvents menuMovimentoImpAF As SUControls.SUMenu
    Public WithEvents menuMovimentoImpM As SUControls.SUMenu
    Public WithEvents menuRetArqImport As SUControls.SUMenu
    Public WithEvents menuMovimentoImpF As SUControls.SUMenu
    Public WithEvents menuMovimentoImpA As SUControls.SUMenu
    Public WithEvents menuMovimentoImpI As SUControls.SUMenu
    Public WithEvents menuMovimentoImpC As SUControls.SUMenu
    ''' <summary>
    ''' Handles clauses refer to these fields by name, so renaming or removing a field breaks every
    ''' handler bound to it.
    ''' </summary>
    Public WithEvents menuRelatorio As SUControls.SUMenu
    Public WithEvents menuRelatorioMC As SUControls.SUMenu
    Public WithEvents menuRelatorioMF As SUControls.SUMenu
    Public WithEvents menuRelatorioMV As SUControls.SUMenu
    Public WithEvents menuRelatorioMP As SUControls.SUMenu
    Public WithEvents menuRelatorioMR As SUControls.SUMenu
    Public WithEvents mnuDecimo As SUControls.SUMenu
    Public WithEvents menuParam1 As SUControls.SUMenu
    Public WithEvents menuPeriodos13 As SUControls.SUMenu
    Public WithEvents menuPeriodosM As SUControls.SUMenu
    Public WithEvents menuProgramacao As SUControls.SUMenu
    Public WithEvents menuProgramacaoO As SUControls.SUMenu
    Public WithEvents menuCalculo1 As SUControls.SUMenu
    Public WithEvents menuRelatorios13 As SUControls.SUMenu
    Public WithEvents mnuRelatoriosMO As SUControls.SUMenu
    Public WithEvents mnuRelatoriosMX As SUControls.SUMenu
    Public WithEvents mnuRelatoriosMC As SUControls.SUMenu
    Public WithEvents mnuRelatoriosEFA As SUControls.SUMenu
    Public WithEvents menuFerias As SUControls.SUMenu
    Public WithEvents menuInstalacaoF As SUControls.SUMenu
    ''' <summary>
    ''' Until a SUMenu instance is assigned, each field is Nothing and no handler bound through it
    ''' can run.
    ''' </summary>
    Public WithEvents menuPeriodosE As SUControls.SUMenu
End Class
