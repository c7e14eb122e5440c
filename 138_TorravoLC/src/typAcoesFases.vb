' One phase action: code, id, label, function name, and an enabled flag that marshals as a
' two-byte VARIANT_BOOL.
Imports System.Runtime.InteropServices

Public Structure typAcoesFases
    Dim cdAcao As Integer
    Dim idAcao As Integer
    Dim dsAcao As String
    Dim nmFuncao As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim idHabilitado As Boolean
End Structure
