Imports SUControls
Imports VBLibrary
Imports Torravo.[AS]
Imports System.Windows.Forms

Public Class clsComboBoxService

    ''' <summary>
    ''' Each item's text and key come from properties marked with AttributeCampoCombo on the first
    ''' element's type, so all elements must have those properties.
    ''' </summary>
    Public Shared Sub LoadFromList(pComboBox As ISUComboBox, pList As IEnumerable(Of Object))

        ' A Nothing or empty list is reported, and Exit Sub keeps the previous contents if
        ' LancaMsgInterrupcao returns.
        If pList Is Nothing OrElse pList.Count() = 0 Then
            modTrataErrosCompat.LancaMsgInterrupcao($"A lista de dados a ser carregada no ComboBox {pComboBox.Name} não possui registros.", Nothing)
            Exit Sub
        End If

        Dim campos = BuscaCamposDaLista(pList)

        pComboBox.Clear()
        For Each itm In pList
            ' AddItem with -1 appends the item. NewIndex then points to it, so ItemData is paired
            ' with the right entry.
            pComboBox.AddItem(campos.Descricao.GetValue(itm).ToString(), -1)
            pComboBox.ItemData(pComboBox.NewIndex) = campos.Chave.GetValue(itm)
        Next


    End Sub

    Private Class CamposListaCombo

        Public Chave As Reflection.PropertyInfo
        Public Descricao As Reflection.PropertyInfo

    End Class

    ''' <summary>
    ''' Only the first element's type is inspected. The property marked CampoChave becomes the key,
    ''' and any other marked property becomes the description. If several are marked, the last one
    ''' found wins. If either field stays Nothing, the GetValue calls raise NullReferenceException.
    ''' </summary>
    Private Shared Function BuscaCamposDaLista(pList As IEnumerable(Of Object)) As CamposListaCombo
        Dim ret As New CamposListaCombo

        For Each prop In pList.First().GetType().GetProperties()
            Dim attributes = prop.GetCustomAttributes(GetType(AttributeCampoCombo), True)
            If attributes.Length > 0 Then
                If DirectCast(attributes(0), AttributeCampoCombo).CampoChave Then
                    ret.Chave = prop
                Else
                    ret.Descricao = prop
                End If
            End If
        Next

        Return ret

    End Function

    Public Shared Sub SelecionaValor(comboBox As ISUComboBox, valor As Integer?)
        If Not PossuiListaCarregada(comboBox) Then
            Exit Sub
        End If
        ' Index 0 is selected before searching, so a Nothing or unmatched valor leaves the first
        ' item selected rather than none.
        comboBox.ListIndex = 0

        If IsNothing(valor) Then
            Exit Sub
        End If

        For indice As Integer = 0 To comboBox.ListCount - 1
            Dim itemData As Integer = comboBox.ItemData(indice)
            If (itemData = valor) Then
                comboBox.ListIndex = indice
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starting at -1 means no match leaves nothing selected, unlike SelecionaValor. The first
    ''' matching text wins.
    ''' </summary>
    Public Shared Sub SelecionaConteudo(combobox As ISUComboBox, conteudo As String)
        combobox.ListIndex = -1
        For indice As Integer = 0 To (combobox.ListCount - 1)
            If combobox.List(indice) = conteudo Then
                combobox.ListIndex = indice
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the text overload, but compares ItemData.
    ''' </summary>
    Public Shared Sub SelecionaConteudo(combobox As ISUComboBox, conteudo As Integer)
        combobox.ListIndex = -1
        For indice As Integer = 0 To (combobox.ListCount - 1)
            If combobox.ItemData(indice) = conteudo Then
                combobox.ListIndex = indice
                Exit For
            End If
        Next
    End Sub

    Public Shared Function RetornaInfoColuna(nomeColuna As String, lista As IEnumerable(Of Object)) As clsASInfoColuna

        Dim coluna As New clsASInfoColuna(nomeColuna)
        Dim campos = BuscaCamposDaLista(lista)

        For Each itm In lista
            coluna.Valores.Add(campos.Chave.GetValue(itm), campos.Descricao.GetValue(itm).ToString())
        Next

        Return coluna

    End Function

    ''' <summary>
    ''' Only the first matching item is removed. Exit For also stops the loop before it indexes past
    ''' the shortened list.
    ''' </summary>
    Public Shared Sub RemovePeloValor(comboBox As ISUComboBox, value As Integer)
        For indice As Integer = 0 To (comboBox.ListCount - 1)
            If comboBox.ItemData(indice) = value Then
                comboBox.RemoveItem(indice)
                Exit For
            End If
        Next
    End Sub

#Region "Dropdown width dinâmico"

    ''' <summary>
    ''' Este método modifica o DropDownWidth do combobox de acordo com o tamanho do seu item maior.
    ''' Desta forma, não haverá truncagem nos itens, nem espaço excessivo à direita da comboBox.
    ''' Em outras palavras: O dropdownwidth será dinâmico. 
    ''' </summary>
    ''' <param name="comboBox"></param>
    ''' <remarks></remarks>
    Public Shared Sub DropDownWidthDinamico(comboBox As SUComboBox)

        Dim MaiorItemSizeX As Integer = RetornaTamanhoMaiorItem(comboBox)

        ' The drop-down only ever widens. The scroll bar width is added so the longest item is not
        ' covered when a scroll bar appears.
        If MaiorItemSizeX > comboBox.DropDownWidth Then
            comboBox.DropDownWidth = MaiorItemSizeX + SystemInformation.VerticalScrollBarWidth
        End If

    End Sub

    ''' <summary>
    ''' Returns 0 for an empty combo.
    ''' </summary>
    Private Shared Function RetornaTamanhoMaiorItem(comboBox As SUComboBox) As Integer

        Dim maiorItemSizeX As Integer

        For i As Integer = 0 To comboBox.ListCount - 1
            Dim SizeX As Integer = TextRenderer.MeasureText(comboBox.List(i), comboBox.Font).Width
            If SizeX > maiorItemSizeX Then
                maiorItemSizeX = SizeX
            End If
        Next

        Return maiorItemSizeX

    End Function


    ''' <summary>
    ''' Added to the text width to leave room for the drop-down button.
    ''' </summary>
    Private Const ArrowWidth As Integer = 18

    ''' <summary>
    ''' Define o tamanho (largura) do combo de acordo com o tamanho de seu item maior ou com o tamanho máximo.
    ''' Desta forma, não haverá truncagem nos itens, nem espaço excessivo à direita da comboBox.
    ''' </summary>
    ''' <param name="comboBox">Controle combo-box a ter seu tamanho padronizado</param>
    ''' <param name="tamanhoMaximo">Tamanho máximo a ter seu tamanho padronizado</param>
    ''' <remarks>
    ''' É sobre o tamanho máximo que é necessário passar: o combo não será modificado se o seu tamanho original já for menor... ou seja, se o tamanho dos seus itens for menor que o passado, ele permanece com sua largura original
    ''' </remarks>
    Public Shared Sub DefineTamanhoPelosItens(comboBox As SUComboBox, tamanhoMaximo As Integer)
        Dim newSizeX As Integer

        ' The width is always assigned, so a combo wider than its items is narrowed too. Example:
        ' longest item 120 px and maximum 200 gives 138. Longest item 250 gives 200.
        newSizeX = Math.Min(RetornaTamanhoMaiorItem(comboBox) + ArrowWidth, tamanhoMaximo)
        comboBox.Size = New Drawing.Size(newSizeX, comboBox.Size.Height)
    End Sub

#End Region

    Public Shared Function ValorSelecionado(Of T)(comboBox As SUComboBox) As T
        ' With no selection this returns Nothing, which is default(T): 0 for numeric T.
        Return If(comboBox.SelectedIndex = -1, Nothing, CType(comboBox.ItemData(comboBox.SelectedIndex), T))
    End Function

    Public Shared Function ValorSelecionado(comboBox As SUComboBox) As Integer?
        ' The nullable result tells "no selection" apart from an item whose key is 0.
        Return If(comboBox.SelectedIndex = -1, Nothing, CType(comboBox.ItemData(comboBox.SelectedIndex), Integer?))
    End Function

    Public Shared Function PossuiListaCarregada(comboBox As ISUComboBox) As Boolean
        Return comboBox.ListCount > 0
    End Function

End Class
