''' <summary>
''' The flags of the transfer's history steps (glfIdTeveOcorrencia, glfAbandona, Short as in VB6):
''' logFalse is "no", logTrue is VB's True; a code "above logFalse" is a filled one.
''' </summary>
Partial Public Class clrTransferenciaEmpresa

    Private Const logFalse As Short = 0
    Private Const logTrue As Short = -1

End Class
