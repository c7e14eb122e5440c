' Defines the fixed table FENRETEC_ASSUNTO as nine in-code rows. Each row pairs a code with a
' TCE-facing service description and a shorter event description. The clsTabelaFixa base gets the
' table name, the key fields and the rows from the overrides. Item builds one row, and GetDados
' assembles the list.
Imports [AS].Comum

Public Class clsTabelaFixa_FENRETEC_ASSUNTO
    Inherits clsTabelaFixa(Of clsItem)

    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return "FENRETEC_ASSUNTO"
        End Get
    End Property

    ''' <summary>
    ''' Codigo is the only key field, so codes 1 to 9 must stay unique.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String() = New String() {"Codigo"}

    ''' <summary>
    ''' Whatever the parameter names say, the second argument is stored in DESCRICAO_ASSUNTO_TCE and
    ''' the third in DESCRICAO_ASSUNTO.
    ''' </summary>
    Private Function Item(ByVal Codigo As Integer, ByVal DescricaoServicoTCE As String, ByVal DescricaoEvento As String) As clsItem
        Return New clsItem(Codigo, DescricaoServicoTCE, DescricaoEvento)
    End Function

    ''' <summary>
    ''' Retornar os dados da tabela fixa em uma Lista
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' A new array is built on each call, so changes to the returned rows do not affect later
        ' results.
        Return New clsItem() _
        {
           Item(1, "Pré-publicação de editais e dispensa/inexigibilidade", "Pré-publicação do edital"),
           Item(2, "Publicação processo licitatório", "Publicação do processo"),
           Item(3, "Homologação de licitação ou ratificação de dispensa ou inexigibilidade de licitação", "Homologação/Deliberação superior"),
           Item(4, "Nova Publicação de Homologação de licitação ou ratificação de dispensa ou inexigibilidade de licitação", "Nova Publicação de Homologação/Deliberação superior"),
           Item(5, "Ocorrência Licitação", "Ocorrência de licitação"),
           Item(6, "Contratos", "Contrato"),
           Item(7, "Nova Publicação de Contrato", "Nova Publicação de Contrato"),
           Item(8, "Medição de Contrato", "Medição de Contrato"),
           Item(9, "Situação da Obra ou Serviço de Engenharia", "Situação da Obra/Serviço de Engenharia")
        }
    End Function

    Public Class clsItem
        ''' <summary>
        ''' Leaves Codigo at 0 and both descriptions at Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal codigo As Integer, ByVal descricaoAssuntoTce As String, ByVal descricaoAssunto As String)
            Me.Codigo = codigo
            Me.DESCRICAO_ASSUNTO_TCE = descricaoAssuntoTce
            Me.DESCRICAO_ASSUNTO = descricaoAssunto
        End Sub

        Public Property Codigo() As Integer

        Public Property DESCRICAO_ASSUNTO_TCE() As String

        Public Property DESCRICAO_ASSUNTO() As String

    End Class

End Class
