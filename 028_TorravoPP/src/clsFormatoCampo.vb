' Base for field formats: Parametro is set, AtualizaTipoCampo derives Tipo from it, the checks
' compare Tipo with A or N, and each subclass formats a mask control.
Option Explicit On
Imports [AS].Comum

Public MustInherit Class clsFormatoCampo
    Friend Property Parametro As String
    Friend Property Tipo As String

    Public Const CONST_ALFANUMERICO As String = "A"
    Public Const CONST_NUMERICO As String = "N"

    Friend Sub AtualizaTipoCampo()
        ' Set Parametro first; Tipo keeps whatever funLeParametro returns, so a value other than A
        ' or N makes both IsAlfanumerico and IsNumerico false.
        Tipo = funLeParametro(Parametro)
    End Sub

    Friend Function IsAlfanumerico() As Boolean
        Return Tipo = CONST_ALFANUMERICO
    End Function

    Friend Function IsNumerico() As Boolean
        Return Tipo = CONST_NUMERICO
    End Function

    Public MustOverride Sub AtualizaFormatoCampo(ByVal pCampo As SUControls.ISUMask)
End Class
