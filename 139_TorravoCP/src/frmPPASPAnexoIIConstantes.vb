''' <summary>
''' As constantes que a tela do Anexo II do PPA compara e monta (verdadeiro/falso, texto vazio,
''' ponto e zero das máscaras da classificação institucional, o "S"/"N" dos parâmetros do PPA).
''' </summary>
Partial Public Class frmPPASPAnexoII

    Private Const sCHARVERDADEIRO As Boolean = True
    Private Const sCHARFALSO As Boolean = False
    Private Const sCHARLIVRE As String = ""
    Private Const sCHARPONTO As String = "."
    Private Const cgPONTO As String = "."
    Private Const cgZERO As String = "0"
    Private Const sCHARSIM As String = "S"
    Private Const sCHARNAO As String = "N"
    ' The numbers 0 and 1 (no length limit, version 0, the first character of Mid).
    Private Const sCHARL0 As Integer = 0
    Private Const sCHARL1 As Integer = 1

End Class
