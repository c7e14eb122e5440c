Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesAnexoXVIIIPE.RegraLinha

Partial Public Module ConstantesAnexoXVIIIPE
    ''' <summary>
    ''' funCalculaRegra reads the row type as a plain Short: 1 matches by source, 2 by account, 3 by
    ''' both; DetLinhaQuadro stores a Short, not this enum.
    ''' </summary>
    Public Enum TipoCalculoLinha
        DespesaTotal = 1
        PisoMinimo = 2
        SomaLinhas = 3
    End Enum
    ''' <summary>
    ''' Subtotal and Total rows are summed from other rows, Informativo rows show only text; the
    ''' view model keeps this value as Integer.
    ''' </summary>
    Public Enum FormatacaoLinha
        Detalhe = 1
        Subtotal = 2
        Total = 3
        Informativo = 4
    End Enum

    Public Class DetLinhaQuadro
        Public Property TipoCalculoLinha As Short
        Public Property FormatacaoLinha As ConstantesAnexoXVIIIPE.FormatacaoLinha
        Public Property Descricao As String

        ''' <summary>
        ''' lista de Fontes de Recurso e Contas Contábeis consideradas nesta linha
        ''' </summary>
        Private ListaRegras As List(Of RegraLinha)

        ''' <summary>
        ''' adiciona regras de fontes e contas a linha do quadro
        ''' </summary>
        Public Sub AdicionaRegra(parRegra As RegraLinha)
            If ListaRegras Is Nothing Then
                ListaRegras = New List(Of RegraLinha)
            End If
            ' RegraLinha is a structure passed by value, so its lists must be built before Add
            ' copies it; building them after Add would leave the stored copy with Nothing lists.
            parRegra.GerarListas()
            ListaRegras.Add(parRegra)
        End Sub

        Private _regrasLinha As Dictionary(Of Integer, List(Of RegraLinha))
        ''' <summary>
        ''' Cria listas de regras para cada linha, de forma que as regras podem ser ordenadas por menor
        ''' Todos os chamadores desta função inserem as regras em ordem prioritária de menor para maior
        ''' Ex: primeiro as negativas, e depois as positivas
        ''' </summary>
        Public Sub AdicionaRegras(parNumeroLinha As Integer, parRegra As RegraLinha)
            parRegra.GerarListas()
            If _regrasLinha Is Nothing Then
                _regrasLinha = New Dictionary(Of Integer, List(Of RegraLinha))
            End If
            ' The first rule for a line creates its list; later rules keep the order they arrive
            ' in.
            If Not _regrasLinha.ContainsKey(parNumeroLinha) Then
                _regrasLinha.Add(parNumeroLinha, New List(Of RegraLinha))
            End If
            _regrasLinha.Item(parNumeroLinha).Add(parRegra)
        End Sub

        ''' <summary>
        ''' lista de Linhas resultantes do Quadro principal que compõem a soma (TotalDespesaPessoal ou NRL)
        ''' </summary>
        Public ReadOnly Property LinhasTotais As List(Of Short)
            Get
                ' A new empty list is built on each read, so anything added to the returned list
                ' is lost.
                Dim locListaRetorno = New List(Of Short)
                Return locListaRetorno
            End Get
        End Property
    End Class

End Module
