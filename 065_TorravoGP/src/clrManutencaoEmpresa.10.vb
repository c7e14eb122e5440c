' Declares public, event-bound references to the screen's controls (masks, buttons, option
' buttons, picture boxes and a frame) for the rest of this partial controller class to use. Option
' Strict Off allows implicit narrowing conversions and late binding throughout this file.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary

Partial Public Class clrManutencaoEmpresa
	Inherits SUControlador

    ''' <summary>
    ''' Each field is declared WithEvents, so methods of this partial class can handle its events
    ''' through Handles clauses. A field stays Nothing until assigned, and assigning a new control
    ''' moves those handlers to it.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.ISUPictureBox

    Public WithEvents cmdExclui As SUControls.ISUCommandButton

    Public WithEvents CmdGravaRenumera As SUControls.ISUCommandButton

    Public WithEvents txtdsCustomizado As SUControls.ISUMask

    Public WithEvents txtNmAtividadeEconomica As SUControls.ISUMask

    Public WithEvents txtNmAtividadeEconomicaPreponderante As SUControls.ISUMask

    Public WithEvents mskCdAtividadeSecundaria As SUControls.ISUMask

    Public WithEvents mskCdAtividadeEconomica As SUControls.ISUMask

    Public WithEvents mskCdAtividadeEconomicaPreponderante As SUControls.ISUMask

    Public WithEvents txtCdNaturezaJuridica As SUControls.ISUMask

    Public WithEvents optGeral As SUControls.ISUOptionButton

    Public WithEvents MskNrHabitantes As SUControls.ISUMask

    Public WithEvents OptDevolucaoDesconto As SUControls.ISUOptionButton

    Public WithEvents OptModulo10 As SUControls.ISUOptionButton

    Public WithEvents txtdsPesosCalculoDigito As SUControls.ISUMask

    Public WithEvents picDadosGerais As SUControls.ISUPictureBox

    Public WithEvents OptModulo11 As SUControls.ISUOptionButton

    Public WithEvents picCadastro As SUControls.ISUPictureBox

    Public WithEvents picLogotipo As SUControls.ISUPictureBox

    Public WithEvents picInformacoesComplementaresEsocial As SUControls.ISUPictureBox

    Public WithEvents frmDV As SUControls.ISUFrame
End Class
