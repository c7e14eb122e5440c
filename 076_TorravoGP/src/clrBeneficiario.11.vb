' Declares a command button field on the clrBeneficiario controller; WithEvents lets Handles
' clauses in this class react to its events.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.Dominio
Imports GP.Comum

Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador

    Public WithEvents cmdCancelexporta As SUControls.ISUCommandButton
#Region " Campos " 
#End Region
End Class
