''' <summary>The Excel reports: the names the programs pass bare for a cell's alignment, style,
''' format and colour.</summary>
Public Module modSUEXCEL
    Public Const XL_ALINHA_DIR As String = "D"
    Public Const XL_ALINHA_ESQ As String = "E"
    Public Const XL_NORMAL As XL_ESTILO = XL_ESTILO.Normal
    Public Const XL_GERAL As XL_FORMATO = XL_FORMATO.Geral
    Public Const Automatic As enuIndiceCores = enuIndiceCores.Automatica
    Public Const XL_CINZA As enuIndiceCores = enuIndiceCores.Cinza
End Module
