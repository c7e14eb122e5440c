Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary.StrUtils

Partial Public Class frmFundamentoLegal
    Inherits SUForm

    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents TabFundamentoLegal As SUTab
    Public WithEvents TabFundamentoLegalPagina0 As System.Windows.Forms.TabPage
    Public WithEvents fraDadosLeiAutorizativa As SUFrame
    Public WithEvents txtnrLei As SUMask
    Public WithEvents cboTipoLei As SUComboBox
    Public WithEvents mskdtLei2 As SUMask
    Public WithEvents mskdtLei As SUMask
    Public WithEvents mskdtInicioVigencia2 As SUMask
    Public WithEvents lblLei As SULabel
    Public WithEvents fraDadosFundamento As SUFrame
    Public WithEvents cboTipoCredito As SUComboBox
    Public WithEvents chkUtilizaLimiteCredito As SUCheckBox
    Public WithEvents txtVlCredito As SUMask
    Public WithEvents txtVlFundamento As SUMask
    Public WithEvents Label2 As SULabel
    Public WithEvents Frame3 As SUFrame
    Public WithEvents mskdtTerminoVigencia As SUMask
    Friend WithEvents lblContadorDescricao As System.Windows.Forms.Label
    Public WithEvents mskcdCodigoExclusao As SUMask
    Public WithEvents chkUtilizaOutrasUnidades As SUCheckBox
    Public WithEvents txtNrLegislativo As SUMask
    Public WithEvents mskDescricao As SUMask
    Public WithEvents cboIdFundamentoLegal As SUComboBox
    Public WithEvents mskNrDiarioOficial As SUMask
    Public WithEvents mskdtFundamentoLegal As SUMask
    Public WithEvents mskdtPublicacaoFundamentoLegal As SUMask
    Public WithEvents mskcdUG As SUMask
    Public WithEvents mskCdEmenta As SUMask
    Public WithEvents msknrFundamentoLegal As SUMask
    Public WithEvents mskdtInicioVigencia As SUMask
    Public WithEvents lblidFundamentoLegal As SULabel
    Public WithEvents TabFundamentoLegalPagina1 As System.Windows.Forms.TabPage
    Public WithEvents fraTextoJuridico As SUFrame
    Public WithEvents chkIndicadorTextoOriginal As SUCheckBox
    Public WithEvents cboNaturezaTextoJuridico As SUComboBox
    Public WithEvents chkControleInterno As SUCheckBox
    Public WithEvents Label3 As SULabel
    Public WithEvents fraPublicidade As SUFrame

End Class
