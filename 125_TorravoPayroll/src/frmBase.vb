''' <summary>
''' The base of this part's screens under the name its forms give it: the GP screens' base
''' (Torravo.GP.frmBase, 065).
''' </summary>
Public Class frmBase
    Inherits Torravo.GP.frmBase

End Class
