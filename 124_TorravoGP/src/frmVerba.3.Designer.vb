Partial Public Class frmVerba
    Inherits frmBase

    Public WithEvents lstVerbaIncidenciaPositivo As SUControls.SUListBox
    Public WithEvents lstIncidencia As SUControls.SUListBox
    Public WithEvents Label7 As SUControls.SULabel
    Public WithEvents Label17 As SUControls.SULabel
    Public WithEvents lblIncidencia As SUControls.SULabel
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picProporcional As SUControls.SUPictureBox
    Public WithEvents FraFaltas As SUControls.SUFrame
    Public WithEvents trgFaltas As SUControls.SUGrid
    Public WithEvents FraAfastamentos As SUControls.SUFrame
    Public WithEvents trgAfastamentos As SUControls.SUGrid
    Public WithEvents trgProporcional As SUControls.SUGrid
    Public WithEvents lblProporcional As SUControls.SULabel
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents picRubrica As SUControls.SUPictureBox
    Public WithEvents fraEnviar1 As SUControls.SUFrameNoBorder
    Public WithEvents fraIncidi As SUControls.SUFrame
    Public WithEvents cboextDecisao As SUControls.SUComboBox
    Public WithEvents mskPrevidencia As SUControls.SUMask
    Public WithEvents mskIRRF As SUControls.SUMask
    Public WithEvents mskFGTS As SUControls.SUMask
    Public WithEvents mskSindical As SUControls.SUMask
    Public WithEvents mskNrProcessoINSS As SUControls.SUMask
    Public WithEvents mskNrProcessoIRRF As SUControls.SUMask
    Public WithEvents mskNrProcessoFGTS As SUControls.SUMask
    Public WithEvents mskNrProcessoSindical As SUControls.SUMask
    Public WithEvents mskcdSuspensaoINSS As SUControls.SUMask
    Public WithEvents mskcdSuspensaoIRRF As SUControls.SUMask
    Public WithEvents lblExtensao As SUControls.SULabel
    Public WithEvents mskRubrica As SUControls.SUMask
    Public WithEvents mskTipo As SUControls.SUMask
    Public WithEvents mskFator As SUControls.SUMask
    Public WithEvents txtDsAbreviada As SUControls.SUMask
    Public WithEvents cmdProximoVerba As SUControls.SUFocusButton
    Public WithEvents cmdVerbaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroVerba As SUControls.SUFocusButton
    Public WithEvents cmdUltimoVerba As SUControls.SUFocusButton
End Class
