' Systems numbered 1 to 5, each with a Description equal to its member name.
Imports System.ComponentModel

Public Enum SistemaEnum As Integer

    <Description("TORRAVO_CP")> TORRAVO_CP = 1
    <Description("TORRAVO_PL")> TORRAVO_PL = 2
    <Description("TORRAVO_ST")> TORRAVO_ST = 3
    <Description("TORRAVO_RF")> TORRAVO_RF = 4
    <Description("TORRAVO_IA")> TORRAVO_IA = 5

End Enum
