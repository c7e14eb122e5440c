<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiPrincipal
    Inherits Torravo.GP.GPMdiForm

    Private components As System.ComponentModel.IContainer
    Friend WithEvents menuLeiComp17320 As SUControls.SUMenu
    Friend WithEvents SuMenuSeparator9 As SUControls.SUMenuSeparator
    Friend WithEvents ProgramacaoDoPagamento13FeriasLeiComplementar17320ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuSalRetroativo As SUControls.SUMenu
    Friend WithEvents lblProjetoHomologacao As System.Windows.Forms.Label
    Friend WithEvents menuAudesp_Imp As SUControls.SUMenu
    Friend WithEvents MnSomatorioVerbas As SUControls.SUMenu
    Friend WithEvents MenuES_CSC As SUControls.SUMenu
    Friend WithEvents TimerTransacaoAberta As System.Windows.Forms.Timer
    Friend WithEvents pnTransacaoAberta As SUControls.SUPanel
    Friend WithEvents lblTransacaoAberta As System.Windows.Forms.Label
    Private locPrimeiraVez As Boolean
    Private locDataInicializacao As Object
    Private LocDataBaseEmpresaAux As VBLibrary.DAODatabase
    Private LocDataBaseEmpresaAuxODBC As VBLibrary.DAODatabase
    Private LocDataBaseEmpresaDestino As VBLibrary.DAODatabase
    Private LocDataBaseEmpresadestinoODBC As VBLibrary.DAODatabase
    Private LoccdEmpresa As Short
    Private locNmresumo As String
    Private LocTipoFormatacaoDirf As Short
    Private LocFormatoDestinoDirf As Short
    Private glfFormDiagnosticoEmpregador As frmeSocialDiagnosticoParametros
    Private glfFormDiagnosticoEmpregado As frmeSocialDiagnosticoParametros
    Private glfPortalSevidorInstancia As clsPortalServidorBLL
End Class
