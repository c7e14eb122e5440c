Imports VB = Microsoft.VisualBasic
Imports System.Data.Common

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

End Class
