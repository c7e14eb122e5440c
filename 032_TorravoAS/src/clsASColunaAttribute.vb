''' <summary>
''' Marks a property as a grid column and carries its settings. asGrid orders columns by Ordem,
''' derives the width from Titulo when Tamanho is 0, and sums the property marked Totalizar.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("asGrid.clsASColunaAttribute")> _
<AttributeUsage(AttributeTargets.Property)> _
Public Class clsASColunaAttribute
    Inherits Attribute
    Public Property Alinhamento As enuAlinhamentoGridPaginada = enuAlinhamentoGridPaginada.Esquerda
    Public Property AutoCompletarFiltro As Boolean = True
    Public Property Browse As enuBrowse = enuBrowse.Nenhum
    Public Property BotaoConsulta As Boolean = False
    Public Property DescricaoTotalizador As String
    Public Property Imagem As Boolean = False
    Public Property Mascara As String
    Public Property Ordem As Integer
    Public Property Tamanho As Short = 0
    Public Property Titulo As String
    Public Property Totalizar As Boolean = False
End Class
