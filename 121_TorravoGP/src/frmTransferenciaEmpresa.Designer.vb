<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransferenciaEmpresa
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlaviso1 As SUControls.SUSSPanel
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picOpcao As SUControls.SUPictureBox
    Public WithEvents chkAssumirTranferenciaSalario As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaFaixa As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaNivel As SUControls.SUCheckBox
    Public WithEvents chkAssumirTranferenciaCargo As SUControls.SUCheckBox
    Public WithEvents chkEmitir As SUControls.SUCheckBox
    Public WithEvents MskCdTipoDesligamento As SUControls.SUMask
    Public WithEvents MskCdTipoAdmissao As SUControls.SUMask
    Public WithEvents txtCdMatriculaIni As SUControls.SUMask
    Public WithEvents mskcdEmpresa As SUControls.SUMask
    Public WithEvents OptAjuste As SUControls.SUOptionButton
    Public WithEvents OptLegal As SUControls.SUOptionButton
    Public WithEvents chkVolta As SUControls.SUCheckBox
    Public WithEvents OptAtualizar As SUControls.SUOptionButton
    Public WithEvents OptSimular As SUControls.SUOptionButton
    Public WithEvents PicSelecao As SUControls.SUPictureBox
    Public WithEvents trgLotacao As SUControls.SUGrid
    Public WithEvents TrgFilial As SUControls.SUGrid
    Public WithEvents TrgMatricula As SUControls.SUGrid
    Public WithEvents FraDestino As SUControls.SUFrame
    Public WithEvents FraOrigem As SUControls.SUFrame
    Public WithEvents FraSelecao As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents OptFilial As SUControls.SUOptionButton
    Public WithEvents OptMatricula As SUControls.SUOptionButton
    Public WithEvents OptGeral As SUControls.SUOptionButton
    Public WithEvents PicCorrespondencia As SUControls.SUPictureBox
    Public WithEvents chkcarrega As SUControls.SUCheckBox
    Public WithEvents chkGravaFiltro As SUControls.SUCheckBox
    Public WithEvents trgLinhaTrans As SUControls.SUGrid
    Public WithEvents trgPeriodo As SUControls.SUGrid
    Public WithEvents trgFaixa As SUControls.SUGrid
    Public WithEvents trgCorr1 As SUControls.SUGrid
    Public WithEvents cboTabelas As SUControls.SUComboBox
    Public WithEvents TrgCorr As SUControls.SUGrid
    Public WithEvents mskcdFiltro As SUControls.SUMask
    Public WithEvents txtnmFiltro As SUControls.SUMask
    Public WithEvents picHistorico As SUControls.SUPictureBox
    Public WithEvents mskCdFuncao As SUControls.SUMask
    Public WithEvents mskCdVinculo As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents mskCdLocal As SUControls.SUMask
    Public WithEvents mskCdFilial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents suchkAtivos As SUControls.SUCheckBox
End Class
