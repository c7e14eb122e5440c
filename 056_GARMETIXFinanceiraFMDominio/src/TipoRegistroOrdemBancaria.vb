' Names the record kinds of a file made of batches (headers, details, segments and trailers, plus
' bar-code variants), each labelled in Portuguese through the Description attribute imported here.
Imports System.ComponentModel

Public Enum TipoRegistroOrdemBancaria

    ''' <summary>
    ''' Numbering starts at 1 and rises by one, so TrailerArquivo is 6 and
    ''' SegmentoCodigoBarraTitulos is 12.
    ''' </summary>
    <Description("Header de Arquivo")> HeaderArquivo = 1

    <Description("Header de Lote")> HeaderLote

    <Description("Detalhe")> Detalhe

    <Description("Segmento")> Segmento

    <Description("Trailer de Lote")> TrailerLote

    <Description("Trailer de Arquivo")> TrailerArquivo

    <Description("Segmento Z")> SegmentoZ

    <Description("Header de Lote do Código de Barras")> HeaderLoteCodigoBarra

    <Description("Detalhe do Código de Barras")> DetalheCodigoBarra

    <Description("Trailer de Lote do Código de Barras")> TrailerLoteCodigoBarra

    <Description("Segmento do Código de Barras (Tributos)")> SegmentoCodigoBarra

    <Description("Segmento do Código de Barras (Títulos)")> SegmentoCodigoBarraTitulos

End Enum
