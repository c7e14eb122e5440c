Imports System.Text
Imports System.Windows.Forms
Imports System.Linq
''' <summary>
''' Classe para montagem do texto do Tooltip do Sistema
''' </summary>
''' <remarks>
''' <para>
''' IMPORTANTE : Utilize sempre esta classe para montagem dos texto dos ToolTips do Sistema
''' <para>
'''  TAGS Disponíveis para formatação
'''  <para>&lt;b&gt; NEGRITO &lt;/b&gt;</para>
'''  <para>&lt;i&gt; ITALICO &lt;/i&gt;</para>
'''  <para>&lt;u&gt; SUBLINHADO &lt;/u&gt;</para>
'''  <para>&lt;br/&gt; PULAR LINHA </para>
''' </para>
''' </para>
''' </remarks>
Public Class clsAsToolTip

    'Tamanho da Fonte do Tooltip
    Public Property FontSize As Short = 0

    ''' <summary>
    ''' Define frase como Negrito
    ''' </summary>
    ''' <param name="parValue">Texto a ser formatado</param>
    ''' <returns>Texto formatado</returns>
    Public Function NEGRITO(ByVal parValue As String) As String
        ' parValue is not escaped, so any markup inside it is kept as it is. The same applies to
        ' ITALICO, SUBLINHADO and CENTRALIZADO.
        Return "<b>" & parValue & "</b>"
    End Function

    ''' <summary>
    ''' Define frase como Italico
    ''' </summary>
    ''' <param name="parValue">Texto a ser formatado</param>
    ''' <returns>Texto formatado</returns>
    Public Function ITALICO(ByVal parValue As String) As String
        Return "<i>" & parValue & "</i>"
    End Function

    ''' <summary>
    ''' Define frase como SublinhadO
    ''' </summary>
    ''' <param name="parValue">Texto a ser formatado</param>
    ''' <returns>Texto formatado</returns>
    Public Function SUBLINHADO(ByVal parValue As String) As String
        Return "<u>" & parValue & "</u>"
    End Function

    ''' <summary>
    ''' Insere uma linha no texto do ToolTip
    ''' </summary>
    ''' <returns>Texto com uma quebra de linha</returns>
    Public Function PULARLINHA() As String
        Return "<br/>"
    End Function

    ''' <summary>
    ''' Insere centraliza o texto do tooltip
    ''' </summary>
    ''' <param name="parValue">string a ser centralizado</param>
    ''' <returns>Texto centralizado</returns>
    ''' <remarks>A utilização desta função deve ser feito apenas para textos de pequena quantidadade de caracteres</remarks>
    Public Function CENTRALIZADO(ByVal parValue As String) As String
        Return "<center>" & parValue & "</center>"
    End Function

    ''' <summary>
    ''' Monta um HTML Table a partir de uma lista 
    ''' </summary>
    '''<param name="pLista">Lista de objeto (Classe) a ser exibino na tabela</param>
    '''<returns>String com o html da tabela</returns>
    ''' <remarks>
    ''' As informações referente ao cabeçalho da tabela e o nome da coluna é retirada dos atributos 
    ''' da classe passada, para isto a classe deve "dar herança" à Attribute "AttributeNomeColunaTabelaHtml"
    ''' </remarks>
    Public Function TABELA(pLista As IEnumerable(Of Object)) As String
        ' The list is read once, so the first item can build the header and every item can build a
        ' row. An empty list returns an empty string, not an empty table.
        Dim lList As List(Of Object) = pLista.ToList()
        If lList.Count = 0 Then Return String.Empty

        Dim lHTmlTable As String = "<table style=""width:100%; border=1px solid black; border-collapse:collapse"">"

        ' Header columns come from the first item's type. Items of another type produce cells from
        ' their own properties, so these cells may not line up with the header.
        lHTmlTable &= MontaCabecalhoTabela(lList(0))
        For Each o In lList
            lHTmlTable &= AdicionaLinhaTabela(o)
        Next
        lHTmlTable &= "</table>"

        Return lHTmlTable
    End Function

    'Cria uma linha da tabela
    Private Function AdicionaLinhaTabela(pObj As Object) As String

        Dim lhtmlRow As New clsHtmlBuilder("tr")

        ' Every public property makes a cell. A property without AttributeNomeColunaTabelaHtml
        ' gives an empty cell styled with the border and font size only.
        For Each lProp In pObj.GetType.GetProperties
            Dim lStyle As String = "border:1px solid black;"
            If FontSize > 0 Then
                lStyle &= String.Format("font-size:{0}px;", FontSize)
            End If
            ' The width from PercTamanho is repeated on each cell as well as on the header.
            lStyle &= RetornaValor(pObj, lProp, False, True)
            lStyle &= RetornaAlinhamento(pObj, lProp)
            lhtmlRow.AddChild("td", lStyle, RetornaValor(pObj, lProp, False, False))
        Next

        Return lhtmlRow.ToString
    End Function

    'Cria o Cabeçalho da tabela
    Private Function MontaCabecalhoTabela(pObj As Object) As String
        Dim lRaster As New clsHtmlBuilder("tr")

        For Each lProp In pObj.GetType.GetProperties
            Dim lHeader As String = RetornaValor(pObj, lProp, True, False)
            Dim lWidth As String = RetornaValor(pObj, lProp, False, True)
            Dim lAlign As String = RetornaAlinhamento(pObj, lProp)

            ' If any property lacks the attribute or a Nome, the whole header row is dropped, but
            ' the data rows are still written.
            If String.IsNullOrEmpty(lHeader) Then
                Return String.Empty
            End If
            lRaster.AddChild("th", String.Format("border:1px solid black;{0}{1}", lAlign, lWidth), lHeader)
        Next

        Return lRaster.ToString
    End Function

    'Retorna o alinhamento da coluna, com base no que foi informada atraves da attribute "AttributeNomeColunaTabelaHtml"
    Private Function RetornaAlinhamento(obj As Object, prop As System.Reflection.PropertyInfo) As String
        Dim attributesAcao() As Object = prop.GetCustomAttributes(GetType(AttributeNomeColunaTabelaHtml), True)
        If attributesAcao.Length > 0 Then

            ' Any other alignment, or no attribute, returns Nothing, which adds nothing when
            ' concatenated into the style.
            Select Case DirectCast(attributesAcao(0), AttributeNomeColunaTabelaHtml).Alinhamento
                Case HorizontalAlignment.Center
                    Return "text-align:center;"
                Case HorizontalAlignment.Left
                    Return "text-align:left;"
                Case HorizontalAlignment.Right
                    Return "text-align:right;"
            End Select
        End If

        Return Nothing
    End Function

    'Retorna o nome da Coluna(Header) informado atraves da attribute "AttributeNomeColunaTabelaHtml", se o nome da coluna não foi informado retornara String.Empty
    Private Function RetornaValor(pObj As Object, pProp As System.Reflection.PropertyInfo, pheader As Boolean, pPercTamanho As Boolean) As String
        Dim lAttributes() As Object = pProp.GetCustomAttributes(GetType(AttributeNomeColunaTabelaHtml), True)

        If lAttributes.Length > 0 Then
            Dim lAttrColunaHmlt As AttributeNomeColunaTabelaHtml = DirectCast(lAttributes(0), AttributeNomeColunaTabelaHtml)

            If pheader Then
                Return lAttrColunaHmlt.Nome
            ElseIf pPercTamanho Then
                ' Example: PercTamanho 25 gives "width:25%;". Zero or a negative value adds no
                ' width.
                If (lAttrColunaHmlt.PercTamanho > 0) Then
                    Return String.Format("width:{0}%;", lAttrColunaHmlt.PercTamanho)
                Else
                    Return String.Empty
                End If
            Else
                ' An attributed property must hold a value when a row is built, because ToString
                ' is called on it.
                Return pProp.GetValue(pObj, Nothing).ToString
            End If
        Else
            Return String.Empty
        End If


    End Function

    ''' <summary>
    ''' Insere uma determinada quantidade de espaços em brancos
    ''' </summary>
    ''' <param name="parQuantidade">Quantidade de espaços em brancos a serem inseridos</param>
    ''' <returns>Texto com os espaços em branco</returns>
    ''' <remarks>Não é suportado espaços duplos em XML e por isto está disponibilizado essa função</remarks>
    Public Function ESPACOS(ByVal parQuantidade As Short) As String
        Dim I As Short : Dim vRetorno As String : vRetorno = ""
        ' Zero or a negative amount returns an empty string. For example, 3 gives
        ' "&nbsp;&nbsp;&nbsp;".
        If parQuantidade > 0 Then
            For I = 1 To parQuantidade
                vRetorno &= "&nbsp;"
            Next
        End If
        Return vRetorno
    End Function

    ''' <summary>
    ''' Holds one root element. Children are added flat under it and written in the order they were
    ''' added.
    ''' </summary>
    Private Class clsHtmlBuilder

        Private _rootName As String
        Private _root As New clsHtmlElement

        Public Sub New(pRootName As String, Optional pStyle As String = "")
            _rootName = pRootName
            _root.TagName = pRootName
            _root.Style = pStyle
        End Sub

        Public Function AddChild(pElement As clsHtmlElement) As clsHtmlBuilder
            _root.Elements.Add(pElement)
            Return Me
        End Function

        Public Function AddChild(pChildName As String, Optional pStyle As String = "", Optional pChildText As String = "") As clsHtmlBuilder
            Dim lElement As New clsHtmlElement(pChildName, pStyle, pChildText)
            _root.Elements.Add(lElement)
            Return Me
        End Function

        Public Overrides Function ToString() As String
            Return _root.ToString
        End Function

        Public Sub Clear()
            ' Clear keeps only the tag name. The root style given to the constructor is lost.
            _root = New clsHtmlElement() With {.TagName = _rootName}
        End Sub

    End Class

    Private Class clsHtmlElement
        Public TagName As String
        Public Texto As String
        Public Style As String
        Public Elements As New List(Of clsHtmlElement)

        Private Const CNT_INDENT_SIZE As Short = 2

        Public Sub New()

        End Sub

        Public Sub New(pName As String, pStyle As String, pText As String)
            TagName = pName
            Style = pStyle
            Texto = pText
        End Sub

        Public Overrides Function ToString() As String
            Return ToStringImpl(0)
        End Function

        Private Function ToStringImpl(pIndent As Integer) As String
            Dim SB As New System.Text.StringBuilder
            ' Level 0 is indented by 2 spaces and each nesting level adds one more. For example, a
            ' td under a tr gets 3 spaces.
            Dim lIdentSpace As New String(" "c, CNT_INDENT_SIZE + pIndent)
            Dim lStyle As String = ""
            If Not String.IsNullOrEmpty(Style) Then
                lStyle = String.Format("style=""{0}""", Style)
            End If

            ' When Style is empty a space remains before '>', giving for example "  <tr >".
            SB.Append(String.Format("{0}<{1} {2}>", lIdentSpace, TagName, lStyle))
            If Not String.IsNullOrEmpty(Texto) Then
                ' No line break is written, so the opening tag, the text and the children share
                ' one line. Only the closing tag ends the line.
                SB.Append(New String(" "c, CNT_INDENT_SIZE + (pIndent + 1)))
                SB.Append(Texto)
            End If

            For Each lElement In Elements
                SB.Append(lElement.ToStringImpl(pIndent + 1))
            Next

            SB.AppendLine(String.Format("{0}</{1}>", lIdentSpace, TagName))

            Return SB.ToString

        End Function
    End Class
End Class
