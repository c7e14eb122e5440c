Imports SUControls
Partial Public Class clrQuadroHorario

    Public WithEvents chkListarMaiores As ISUCheckBox
    Public WithEvents chkListarMenores As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskCdFilial As ISUMask
    Public WithEvents chkSexoFeminino As ISUCheckBox
    Public WithEvents chkSexoMasculino As ISUCheckBox
    Public WithEvents txtObservacoes As ISUMask
    Public WithEvents mskdtRelat As ISUMask
End Class
