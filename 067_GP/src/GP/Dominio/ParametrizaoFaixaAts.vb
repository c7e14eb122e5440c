' Links a parametrization record to one ATS band code.
Namespace GP.Dominio
Public Class ParametrizaoFaixaAts
    Public Property Id As Integer
    Public Property Fk_Parametrizacao As Integer
    Public Property Cd_Faixa As Integer
End Class
End Namespace
