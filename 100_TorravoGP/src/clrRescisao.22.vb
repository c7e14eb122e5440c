' Declares, for one part of the clrRescisao controller, the mask and label fields of two parallel
' vacation-period blocks, suffixed _000 and _001, plus enums for the rescission screen's guides,
' the rescission type and the notice kind. Every field is WithEvents, so handlers elsewhere in the
' class can bind to them with Handles.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports System.Windows.Forms
Imports System.Math
Imports SUControls
Imports GP.Dominio


Partial Public Class clrRescisao
    Inherits SUControlador

    ''' <summary>
    ''' Block _000 has the same two masks and nine labels as block _001, but lacks _001's three
    ''' extra labels for type, total overdue days and acquired days.
    ''' </summary>
    Public WithEvents mskDiasAbonadosAfa_000 As ISUMask
    Public WithEvents mskDiasAbonadosAus_000 As ISUMask
    Public WithEvents lblPeriodo_000 As ISULabel
    Public WithEvents lblDiasFerias_000 As ISULabel
    Public WithEvents lblMesesTrabalhados_000 As ISULabel
    Public WithEvents lblDiasConcedidos_000 As ISULabel
    Public WithEvents lblSaldoFerias_000 As ISULabel
    Public WithEvents lblDiasAusencia_000 As ISULabel
    Public WithEvents lblDiasPerdidosAus_000 As ISULabel
    Public WithEvents lblDiasAfastamento_000 As ISULabel
    Public WithEvents lblDiasPerdidosAfa_000 As ISULabel
    Public WithEvents lblTipoFerias_001 As ISULabel
    Public WithEvents lblnrTotalDiasVencidos_001 As ISULabel
    Public WithEvents lblDiasAdquiridos_001 As ISULabel
    Public WithEvents mskDiasAbonadosAfa_001 As ISUMask
    Public WithEvents mskDiasAbonadosAus_001 As ISUMask
    Public WithEvents lblPeriodo_001 As ISULabel
    Public WithEvents lblDiasFerias_001 As ISULabel
    Public WithEvents lblMesesTrabalhados_001 As ISULabel
    Public WithEvents lblDiasConcedidos_001 As ISULabel
    Public WithEvents lblSaldoFerias_001 As ISULabel
    Public WithEvents lblDiasAusencia_001 As ISULabel
    Public WithEvents lblDiasPerdidosAus_001 As ISULabel
    Public WithEvents lblDiasAfastamento_001 As ISULabel
    Public WithEvents lblDiasPerdidosAfa_001 As ISULabel

    ''' <summary>
    ''' Typed as the concrete SUMask, unlike the other fields, which use the ISUMask and ISULabel
    ''' interfaces.
    ''' </summary>
    Public WithEvents SuMaskGambiarraReceberFoco As SUMask

    ''' <summary>
    ''' Values run contiguously from 0 to 5.
    ''' </summary>
    Friend Enum enuGuiaRescisao As Integer
        enuGuiaGeral = 0
        enuGuiaFeriasVencidas = 1
        enuGuiaFeriasProporcionais = 2
        enuGuia13Salario = 3
        enuGuia14Salario = 4
        enuGuiaRescisaoComplementar = 5
    End Enum

    ''' <summary>
    ''' No member equals 0, so an unassigned variable of this enum matches neither type.
    ''' </summary>
    Friend Enum enuTipoRescisao As Integer
        enuTipoRescisaoNormal = 1
        enuTipoRescisaoComplementar = 2
    End Enum

    ''' <summary>
    ''' The notice kinds in cmbTipoAvisoPrevio's order (subCarregaComboAvisoPrevio): stored as
    ''' 'D', 'I', 'T' and 'S'.
    ''' </summary>
    Friend Enum eTipoAvisoPrevio As Integer
        apDescontado = 0
        apIndenizado = 1
        apTrabalhado = 2
        apAusenteDispensado = 3
    End Enum

End Class
