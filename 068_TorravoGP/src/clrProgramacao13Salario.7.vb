' Declares WithEvents fields for a command button, several input masks and a label on this
' SUControlador subclass, so Handles clauses in the class can receive their events.
Partial Public Class clrProgramacao13Salario
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' WithEvents moves any Handles bindings to the new object each time a field is assigned, and
    ''' any object implementing the interface can be assigned.
    ''' </summary>
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtTp13SalarioAnt As SUControls.ISUMask
    Public WithEvents txtVlAnterior As SUControls.ISUMask
    Public WithEvents txtVlMediaAnterior As SUControls.ISUMask
    Public WithEvents mskDtParcelaAnt As SUControls.ISUMask
    Public WithEvents txtPcAnterior As SUControls.ISUMask
    Public WithEvents txtPcMediaAnterior As SUControls.ISUMask
    Public WithEvents txtVlCalculado As SUControls.ISUMask
    Public WithEvents lblInParcela As SUControls.ISULabel

End Class
