' Empty COM-visible class registered under the CPCripto.Campo ProgId.
Imports System.Runtime.InteropServices
Imports VBLibrary

<ProgId("CPCripto.Campo")>
<VB6ObjectAttribute("CPCripto.Campo")>
Public Class Campo

End Class
