Imports System.Reflection
Imports SUControls

''' <summary>
''' Atributo para ser usada nas Enums para adicionar informações extras a enum
''' Inicialmente foi criada para adicionar uma letra que identificava a opção, tal letra será substituida pela descrição
''' No momento inicial todos os enum que importam uma planilha de despesa pormenorizada (que são suportadas pelo programa) precisam ter uma descrição
''' Descrição - Identifica a opção do enum
''' DescricaoDetalhada - Descrição Html que será mostrada aos usuários como ajuda
''' </summary>
<AttributeUsage(AttributeTargets.All, AllowMultiple:=True)>
Public Class EnumValueAttribute
    Inherits Attribute

#Region " Propriedades "

    Private _Descricao As String
    Public ReadOnly Property Descricao() As String
        Get
            Return _Descricao
        End Get
    End Property

    Private _DescricaoDetalhada As String
    Public ReadOnly Property DescricaoDetalhada() As String
        Get
            Return _DescricaoDetalhada
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The detailed description defaults to empty, so the HTML help then shows only the bold title.
    ''' </summary>
    Public Sub New(pDescricao As String, Optional pDescricaoDetalhada As String = "")
        _Descricao = pDescricao
        _DescricaoDetalhada = pDescricaoDetalhada
    End Sub

End Class


''' <summary>
''' BuscaDescricao, BuscaDescricaoDetalhada and BuscaEnumPelaDescricao use
''' Attribute.GetCustomAttribute, which throws AmbiguousMatchException when a member carries more
''' than one [EnumValue].
''' </summary>
Public Class clsEnumValueUtils

    ''' <summary>
    ''' Buscar a Descrição do Enum que possui o atributo [EnumValue]
    ''' </summary>
    Public Shared Function BuscaDescricao(pEnum As Object) As String
        ' The member is found by the value's name, so the value must be a defined, named member
        ' carrying [EnumValue]. Otherwise pEnumValue is Nothing and reading Descricao throws.
        Dim pEnumValue As EnumValueAttribute = Attribute.GetCustomAttribute(pEnum.GetType().GetMember(pEnum.ToString()).FirstOrDefault(), GetType(EnumValueAttribute))
        Return pEnumValue.Descricao
    End Function

    ''' <summary>
    ''' Buscar a Descrição Detalhada do Enum que possui o atributo [EnumValue]
    ''' </summary>
    Public Shared Function BuscaDescricaoDetalhada(pEnum As Object) As String
        Dim pEnumValue As EnumValueAttribute = Attribute.GetCustomAttribute(pEnum.GetType().GetMember(pEnum.ToString()).FirstOrDefault(), GetType(EnumValueAttribute))
        Return pEnumValue.DescricaoDetalhada
    End Function

    ''' <summary>
    ''' Buscar a Figura de um Enum pela descrição do atributo [EnumValue]
    ''' </summary>
    ''' <remarks>Os métodos BuscaDescricao, BuscaDescricaoDetalhada e BuscaEnumPelaDescricao simulam um dicionário. Atribuindo um valor é possível obter a descrição, descrição detalhada e vice-versa.</remarks>
    Public Shared Function BuscaEnumPelaDescricao(descricao As String, valorPadrao As Object) As Object
        ' Returns the first value whose description matches exactly, case included. If none
        ' matches, valorPadrao is returned. valorPadrao also fixes the enum type, and every member
        ' of it must carry [EnumValue].
        For Each enuValue In [Enum].GetValues(valorPadrao.GetType())
            Dim desc = BuscaDescricao(enuValue)

            If String.Equals(descricao, desc) Then
                Return enuValue
            End If
        Next

        Return valorPadrao
    End Function

    ''' <summary>
    ''' Monta uma mensagem HTML para ser exibida por exemplo em um tooltip
    ''' </summary>
    Public Shared Function MontaMensagemHtml(Of T)(pComBoBox As ISUComboBox, pTipoTodos As Integer) As String
        ' ListIndex -1 means nothing is selected.
        If pComBoBox.ListIndex = -1 Then
            Return String.Empty
        Else
            Dim pMensagem As String
            ' When the "all" entry is chosen, every other entry is described. T must be the enum
            ' that the ItemData numbers convert to.
            If pComBoBox.ItemData(pComBoBox.ListIndex) = pTipoTodos Then
                For i As Integer = 0 To pComBoBox.ListCount - 1
                    If pComBoBox.ItemData(i) <> pTipoTodos Then AdicionaMensagemHtml(Of T)(pMensagem, pComBoBox.ItemData(i))
                Next
            Else
                AdicionaMensagemHtml(Of T)(pMensagem, pComBoBox.ItemData(pComBoBox.ListIndex))
            End If
            Return pMensagem
        End If

    End Function

    Private Shared Sub AdicionaMensagemHtml(Of T)(ByRef pMensagem As String, pTipo As Object)
        ' Entries are separated by a blank line, except after a closing </ul>, which already ends
        ' its block.
        If Not String.IsNullOrEmpty(pMensagem) AndAlso Not pMensagem.ToLower.EndsWith("</ul>") Then
            pMensagem = pMensagem & "<br/><br/>"
        End If
        pMensagem = pMensagem & String.Format("<b>{0}</b><br/>{1}", BuscaDescricao(CType(pTipo, T)), BuscaDescricaoDetalhada(CType(pTipo, T)))
    End Sub

End Class
