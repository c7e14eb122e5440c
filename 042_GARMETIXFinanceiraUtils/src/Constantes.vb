''' <summary>
''' Constants the Financeira screens import (Imports GARMETIX.Financeira.Utils.Constantes): Empty is
''' VB6's empty value as these string parameters and fields hold it, the empty string.
''' </summary>
Public Module Constantes
    Public Const Empty As String = ""
End Module
