' Two law types, LDO as 1 and LOA as 2, each with a code-prefixed Description.
Imports System.ComponentModel

Public Enum TipoLeiEnum
    <Description("1-LDO")>
    LDO = 1
    <Description("2-LOA")>
    LOA = 2
End Enum
