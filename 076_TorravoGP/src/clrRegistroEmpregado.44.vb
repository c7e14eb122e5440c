' Declares seven public WithEvents control fields for this controller, six check boxes and one
' mask, so the class can handle their events through Handles clauses.
Imports SUControls
Imports SULibrary

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    ''' <summary>
    ''' Assigning a new instance to a WithEvents field moves its Handles bindings to that instance;
    ''' a field left Nothing raises no events.
    ''' </summary>
    Public WithEvents chkIn13Sal As SUControls.ISUCheckBox
    Public WithEvents chkinConcedeAdtoSalario As SUControls.ISUCheckBox
    Public WithEvents chkInIR As SUControls.ISUCheckBox
    Public WithEvents chkInRais As SUControls.ISUCheckBox
    Public WithEvents chkSuspendeCargo As SUControls.ISUCheckBox
    Public WithEvents chkSuspendeFaixa As SUControls.ISUCheckBox
    Public WithEvents mskCdTipoDesligamento As SUControls.ISUMask

End Class
