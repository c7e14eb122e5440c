''' <summary>The Excel reports: the names the programs pass bare for a cell's alignment, style,
''' format and colour.</summary>
Partial Public Module modSUEXCEL
    ''' <summary>
    ''' Horizontal reads only the first letter, so "E" gives Left and "D" gives Right.
    ''' </summary>
    Public Const XL_ALINHA_DIR As String = "D"
    Public Const XL_ALINHA_ESQ As String = "E"
    Public Const XL_NORMAL As XL_ESTILO = XL_ESTILO.Normal
    Public Const XL_GERAL As XL_FORMATO = XL_FORMATO.Geral
    ''' <summary>
    ''' As a fill colour, Automatic leaves the cell's earlier fill, because supXLSImprimeCelula sets
    ''' CorFundo only for other indices.
    ''' </summary>
    Public Const Automatic As enuIndiceCores = enuIndiceCores.Automatica
    Public Const XL_CINZA As enuIndiceCores = enuIndiceCores.Cinza
    ' The names CP passes bare for a cell's style, format, fill and borders, and a border's weight.
    Public Const XL_NEGRITO As XL_ESTILO = XL_ESTILO.Negrito
    Public Const supXLS_NEGRITO As XL_ESTILO = XL_ESTILO.Negrito
    ''' <summary>
    ''' Bold only: the name carries no left alignment, since alignment is a separate argument of
    ''' supXLSImprimeCelula.
    ''' </summary>
    Public Const XL_CABEC_ESQ As XL_ESTILO = XL_ESTILO.Negrito
    Public Const XL_FONTEPADRAO As XL_ESTILO = XL_ESTILO.Normal
    Public Const supXLS_FORMATARMOEDA As XL_FORMATO = XL_FORMATO.Moeda
    Public Const XLS_PERCENTUAL As XL_FORMATO = XL_FORMATO.Percentual
    Public Const xlsFundoCinza As enuIndiceCores = enuIndiceCores.Cinza
    Public Const xlsFundoCinzaEscuro As enuIndiceCores = enuIndiceCores.CinzaClaro50
    Public Const xlSemBordaExterna As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Nenhuma
    Public Const xlsBordaExterna As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno
    Public Const xlBordaExterna As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno
    Public Const covIndiceNenhum As enuIndiceCores = enuIndiceCores.Nenhuma
    ''' <summary>
    ''' XL_EXTERNO, XL_BORDASAINDO and XL_BORDAS_CIMA_BAIXO_ESQ_DIR all name the same outside
    ''' border, Contorno.
    ''' </summary>
    Public Const XL_EXTERNO As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno
    Public Const XL_BORDASAINDO As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno
    Public Const XL_BORDAS_CIMA_BAIXO_ESQ_DIR As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno
    Public Const XL_DIREITA As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Direita
    Public Const XL_NENHUMA_BORDAINTERNA As XL_BORDAINTERNA = XL_BORDAINTERNA.Nenhuma
    ''' <summary>
    ''' XL_INTERNO, XL_BORDASDENTRO and XL_BORDA_interna_fina all name the same inside setting,
    ''' Todas.
    ''' </summary>
    Public Const XL_INTERNO As XL_BORDAINTERNA = XL_BORDAINTERNA.Todas
    Public Const XL_BORDASDENTRO As XL_BORDAINTERNA = XL_BORDAINTERNA.Todas
    Public Const XL_BORDA_interna_fina As XL_BORDAINTERNA = XL_BORDAINTERNA.Todas
    ''' <summary>A thin border (Excel's weight 2).</summary>
    Public Const XL_LINHAFINA As Integer = 2
End Module
