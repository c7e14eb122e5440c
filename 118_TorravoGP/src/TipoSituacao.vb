''' <summary>
''' The employee's functional situation (Funcionario.inSituacaoFuncional) as the payroll export
''' reads it: 1 is the admitted (active) employee, as 065's VerbasFichaFinanceira compares it.
''' </summary>
Public Enum TipoSituacao
    Admitido = 1
End Enum
