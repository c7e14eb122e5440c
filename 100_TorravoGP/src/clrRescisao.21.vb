' Declares public references to labels, check boxes, command buttons and masked inputs for a
' controller derived from SULibrary.SUControlador. Each is declared WithEvents, so methods of this
' class can handle the control's events through Handles clauses, and assigning another control
' moves those handlers to it. Typing by SUControls interfaces accepts any implementing control.
Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

#Region " Propriedades "

    ''' <summary>
    ''' Each field stays Nothing, with no events handled, until a control is assigned to it.
    ''' </summary>
    Public WithEvents lblPeriodo14s As SUControls.ISULabel

    Public WithEvents lblMeses14s As SUControls.ISULabel

    Public WithEvents lblAvosTrabalhados14s As SUControls.ISULabel

    Public WithEvents lblAvosPerdidos14s As SUControls.ISULabel

    Public WithEvents lblSaldo14s As SUControls.ISULabel

    Public WithEvents chkInPagaDiaDesligamento As SUControls.ISUCheckBox

    Public WithEvents chkInRecolheGRFP As SUControls.ISUCheckBox

    Public WithEvents chkinSemPagtoFer13s As SUControls.ISUCheckBox

    Public WithEvents cmdExameTox As SUControls.ISUCommandButton

    Public WithEvents cmdFoco As SUControls.ISUCommandButton

    Public WithEvents cmdAtoLegal_001 As SUControls.ISUCommandButton

    Public WithEvents txtNrProcTrab As SUControls.ISUMask

    Public WithEvents cmd_4 As SUControls.ISUCommandButton

    Public WithEvents cmdAtoLegal_000 As SUControls.ISUCommandButton

    Public WithEvents txtNrIdeRecPgto As SUControls.ISUMask

    Public WithEvents txtDsObservacao As SUControls.ISUMask

    Public WithEvents lblTipoFerias_000 As SUControls.ISULabel

    Public WithEvents lblnrTotalDiasVencidos_000 As SUControls.ISULabel

    Public WithEvents lblDiasAdquiridos_000 As SUControls.ISULabel

#End Region

End Class
