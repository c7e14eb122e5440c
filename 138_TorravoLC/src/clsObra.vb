' Models a public work and its child collections: object classes, activities, linked bid items,
' public assets, locations, responsible parties, situations and measurements. Scalar fields map to
' table OBRA through clsBaseDAO. Each child list is private and reached through a read-only view;
' the first five also have add and remove methods. Adding refuses a duplicate key for classes,
' activities and items but not for assets or locations, and removing fails when the object is
' absent. ValidaDadosObrigatorios requires the object text, the document link and those five lists
' to be filled.
Imports [AS].Comum

Public Class clsObra
    Inherits clsBaseDAO

#Region " Propriedades "

    ''' <summary>
    ''' Starts as an empty string, so ValidaDadosObrigatorios fails on a new instance until
    ''' OBJETO_OBRA is set.
    ''' </summary>
    Private _OBJETO_OBRA As String = ""
    ''' <summary>
    ''' Kept as a clsUrlLinkTCE object; the public LINK_DOCUMENTOS property exposes only its URL
    ''' string.
    ''' </summary>
    Private _LINK_DOCUMENTOS As clsUrlLinkTCE
    Private _ListaClassesObjeto As New List(Of clsClasseObjetoObra)
    Private _ListaAtividadesObra As New List(Of clsAtividadeObra)
    Private _ListaItensVinculados As New List(Of clsItemVinculadoObra)
    Private _ListaBensPublicos As New List(Of clsBemPublicoObra)
    Private _ListaLocalizacoes As New List(Of clsLocalizacaoObra)
    Private _ListaResponsaveis As New List(Of clsResponsavelObra)
    Private _ListaSituacoes As New List(Of clsSituacaoObra)
    Private _ListaMedicoes As New List(Of clsMedicaoObra)
    Private _ID_PROCESSO_LICITATORIO As Integer
    Private _CODIGO As Integer
    Private _DATA_CADASTRO As Date

    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_PROCESSO_LICITATORIO() As Integer
        Get
            Return Me._ID_PROCESSO_LICITATORIO
        End Get
        Set(ByVal Value As Integer)
            Me._ID_PROCESSO_LICITATORIO = Value
        End Set
    End Property
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property CODIGO() As Integer
        Get
            Return Me._CODIGO
        End Get
        Set(ByVal Value As Integer)
            Me._CODIGO = Value
        End Set
    End Property

    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property OBJETO_OBRA() As String
        Get
            Return Me._OBJETO_OBRA
        End Get
        Set(value As String)
            ' Accepts lengths up to and including 1000. A 1001-character value throws and leaves
            ' the previous text in place, because the field is assigned only after the check.
            If value.Length > 1000 Then
                Throw New ExceededMaxLengthException("Tamanho máximo permitido para o campo OBJETO_OBRA é de 1000 caracteres.")
            End If
            Me._OBJETO_OBRA = value
        End Set
    End Property

    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property LINK_DOCUMENTOS() As String
        Get
            ' The field is Nothing until the setter runs, so reading an unset link yields an empty
            ' string instead of failing.
            If Not IsNothing(Me._LINK_DOCUMENTOS) Then Return Me._LINK_DOCUMENTOS.Url

            Return ""
        End Get
        Set(value As String)
            ' A new clsUrlLinkTCE, built for enuUF.MG, is created only when there is none yet or
            ' the URL differs; assigning the same URL keeps the existing object.
            If IsNothing(Me._LINK_DOCUMENTOS) OrElse Me._LINK_DOCUMENTOS.Url <> value Then
                Me._LINK_DOCUMENTOS = New clsUrlLinkTCE(value, enuUF.MG)
            End If
        End Set
    End Property

    <AttributeCampoGravaExclui()> <AttributeHash()> Public Property DATA_CADASTRO() As Date
        Get
            Return Me._DATA_CADASTRO
        End Get
        Set(ByVal Value As Date)
            Me._DATA_CADASTRO = Value
        End Set
    End Property

    Public ReadOnly Property ListaClassesObjeto() As IReadOnlyCollection(Of clsClasseObjetoObra)
        Get
            ' AsReadOnly wraps the live list rather than copying it, so the view shows later
            ' additions and removals, but callers can change the list only through the methods
            ' below.
            Return Me._ListaClassesObjeto.AsReadOnly
        End Get
    End Property
    Public Sub AdicionaClasseObjeto(ByVal parClasseObjeto As clsClasseObjetoObra)
        ' Duplicates are judged by IdClasseObjeto, not by object identity: a different instance
        ' with the same ID is refused.
        If (Me._ListaClassesObjeto.Exists(Function(c) (c.IdClasseObjeto = parClasseObjeto.IdClasseObjeto))) Then
            Throw New DuplicatedCollectionItemException("Classe do Objeto duplicada para a obra.")
        End If
        Me._ListaClassesObjeto.Add(parClasseObjeto)
    End Sub
    Public Sub RemoveClasseObjeto(ByVal parClasseObjeto As clsClasseObjetoObra)
        ' Removal uses the list's own equality test on the object, whereas adding compares
        ' IdClasseObjeto, so the two checks can disagree for another instance with the same ID.
        If Not Me._ListaClassesObjeto.Contains(parClasseObjeto) Then
            Throw New NotFoundCollectionItemException("Não é possível remover. Classe objeto não encontrada para a obra.")
        End If
        Me._ListaClassesObjeto.Remove(parClasseObjeto)
    End Sub

    Public ReadOnly Property ListaAtividadesObra() As IReadOnlyCollection(Of clsAtividadeObra)
        Get
            Return Me._ListaAtividadesObra.AsReadOnly
        End Get
    End Property
    Public Sub AdicionaAtividadeObra(ByVal parAtividade As clsAtividadeObra)
        If (Me._ListaAtividadesObra.Exists(Function(a) (a.IdAtividade = parAtividade.IdAtividade))) Then
            Throw New DuplicatedCollectionItemException("Atividade duplicada para a obra.")
        End If
        Me._ListaAtividadesObra.Add(parAtividade)
    End Sub
    Public Sub RemoveAtividadeObra(ByVal parAtividade As clsAtividadeObra)
        If Not Me._ListaAtividadesObra.Contains(parAtividade) Then
            Throw New NotFoundCollectionItemException("Não é possível remover. Atividade não encontrada para a obra.")
        End If
        Me._ListaAtividadesObra.Remove(parAtividade)
    End Sub

    Public ReadOnly Property ListaItensVinculados() As IReadOnlyCollection(Of clsItemVinculadoObra)
        Get
            Return Me._ListaItensVinculados.AsReadOnly
        End Get
    End Property
    Public Sub AdicionaItemVinculado(ByVal parItemEdital As clsItemVinculadoObra)
        If (Me._ListaItensVinculados.Exists(Function(i) (i.IdItemEdital = parItemEdital.IdItemEdital))) Then
            Throw New DuplicatedCollectionItemException("Item duplicado para a obra.")
        End If
        Me._ListaItensVinculados.Add(parItemEdital)
    End Sub
    Public Sub RemoveItemVinculado(ByVal parItemEdital As clsItemVinculadoObra)
        If Not Me._ListaItensVinculados.Contains(parItemEdital) Then
            Throw New NotFoundCollectionItemException("Não é possível remover. Item não encontrado para a obra.")
        End If
        Me._ListaItensVinculados.Remove(parItemEdital)
    End Sub

    Public ReadOnly Property ListaBensPublicos() As IReadOnlyCollection(Of clsBemPublicoObra)
        Get
            Return Me._ListaBensPublicos.AsReadOnly
        End Get
    End Property
    Public Sub AdicionaBemPublico(ByVal parBemPublico As clsBemPublicoObra)
        ' No duplicate check here, unlike classes, activities and items, so the same asset may be
        ' added twice.
        Me._ListaBensPublicos.Add(parBemPublico)
    End Sub
    Public Sub RemoveBemPublico(ByVal parBemPublico As clsBemPublicoObra)
        If Not Me._ListaBensPublicos.Contains(parBemPublico) Then
            Throw New NotFoundCollectionItemException("Não é possível remover. Bem público não encontrado para a obra.")
        End If
        Me._ListaBensPublicos.Remove(parBemPublico)
    End Sub

    Public ReadOnly Property ListaLocalizacoes() As IReadOnlyCollection(Of clsLocalizacaoObra)
        Get
            Return Me._ListaLocalizacoes.AsReadOnly
        End Get
    End Property
    Public Sub AdicionaLocalizacao(ByVal parLocalizacao As clsLocalizacaoObra)
        Me._ListaLocalizacoes.Add(parLocalizacao)
    End Sub
    Public Sub AtualizaLocalizacao(ByVal parLocalizacao As clsLocalizacaoObra)

        ' Find returns the first location with a matching ID, and IndexOf turns it into a
        ' position; with no match Find yields Nothing and the index is -1. Locations built without
        ' an ID all share ID 0, so updating any of them replaces the first such entry.
        Dim vIndice As Integer = Me._ListaLocalizacoes.IndexOf(Me._ListaLocalizacoes.Find(Function(l) (l.ID = parLocalizacao.ID)))
        If vIndice < 0 Then
            Throw New NotFoundCollectionItemException("Não é possível atualizar. Localização não encontrada para a obra.")
        End If
        Me._ListaLocalizacoes(vIndice) = parLocalizacao
    End Sub
    Public Sub RemoveLocalizacao(ByVal parLocalizacao As clsLocalizacaoObra)
        If Not Me._ListaLocalizacoes.Contains(parLocalizacao) Then
            Throw New NotFoundCollectionItemException("Não é possível remover. Localização não encontrada para a obra.")
        End If
        Me._ListaLocalizacoes.Remove(parLocalizacao)
    End Sub

    Public ReadOnly Property ListaResponsaveis() As IReadOnlyCollection(Of clsResponsavelObra)
        Get
            ' Responsible parties, situations and measurements are exposed only for reading; no
            ' method in this class changes them.
            Return Me._ListaResponsaveis.AsReadOnly
        End Get
    End Property

    Public ReadOnly Property ListaSituacoes() As IReadOnlyCollection(Of clsSituacaoObra)
        Get
            Return Me._ListaSituacoes.AsReadOnly
        End Get
    End Property

    Public ReadOnly Property ListaMedicoes() As IReadOnlyCollection(Of clsMedicaoObra)
        Get
            Return Me._ListaMedicoes.AsReadOnly
        End Get
    End Property

    Public Function ValidaDadosObrigatorios() As Boolean
        ' Returns False at the first missing piece: empty object text, no link, an empty URL, or
        ' an empty list among classes, activities, items, assets and locations. Responsible
        ' parties, situations and measurements are not required.
        If Me._OBJETO_OBRA = "" OrElse
           IsNothing(Me._LINK_DOCUMENTOS) OrElse
           Me._LINK_DOCUMENTOS.Url = "" Then
            Return False
        Else
            ' Each List(Of T) of a class type converts to IEnumerable(Of Object) through
            ' covariance, which lets one loop test all five lists with the same Count call.
            For Each l As IEnumerable(Of Object) In {Me._ListaClassesObjeto, Me._ListaAtividadesObra, Me._ListaItensVinculados,
                                                        Me._ListaBensPublicos, Me._ListaLocalizacoes}
                If l.Count = 0 Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "OBRA"
        End Get
    End Property


    Public Sub New()
    End Sub
#End Region

End Class
