' Supplies the fixed rows of the CLASSIFICACAOXREGIMEEXECUCAOLICITACAO table, pairing each object
' classification id with the execution-regime ids and descriptions allowed under it. Tabela and
' CamposKey override members of clsTabelaFixa. GetDados returns a new list that AdicionaDados
' fills, and each row comes from the Item helper. All row data is written in code, so changing the
' table means editing AdicionaDados.
Imports [AS].Comum

Public Class clsTabelaFixa_CLASSIFICACAOXREGIMEEXECUCAOLICITACAO
    Inherits clsTabelaFixa(Of clsTabelaFixa_CLASSIFICACAOXREGIMEEXECUCAOLICITACAO.clsItem)

    Public Class clsItem
        Public Property idClassificacaoObjetoLicitacao As Short
        Public Property idRegimeExecucaoLicitacao As Short
        Public Property dsRegimeExecucaoLicitacao As String
    End Class

    Public Overrides ReadOnly Property Tabela As String = "CLASSIFICACAOXREGIMEEXECUCAOLICITACAO"
    ''' <summary>
    ''' All three fields are listed as key fields, the description included, so two rows with the
    ''' same pair of ids but different text do not share a key.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String() = {"idClassificacaoObjetoLicitacao", "idRegimeExecucaoLicitacao", "dsRegimeExecucaoLicitacao"}

    ''' <summary>
    ''' Builds one row from its three values, which lets each call in AdicionaDados name every field
    ''' with named arguments.
    ''' </summary>
    Private Function Item(ByVal idClassificacaoObjetoLicitacao As Short, ByVal idRegimeExecucaoLicitacao As Short, dsRegimeExecucaoLicitacao As String) As clsItem
        Return New clsItem With {
            .idClassificacaoObjetoLicitacao = idClassificacaoObjetoLicitacao,
            .idRegimeExecucaoLicitacao = idRegimeExecucaoLicitacao,
            .dsRegimeExecucaoLicitacao = dsRegimeExecucaoLicitacao
        }
    End Function


    ''' <summary>
    ''' Each call builds a new list, so a caller that changes the returned list does not affect
    ''' later calls.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim d As New List(Of clsItem)
        AdicionaDados(d)
        Return d
    End Function

    Private Sub AdicionaDados(Dados As List(Of clsItem))
        Const UF = "SP"

        Dim cdUF = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, UF)

        ' Classification 2 holds the four obra regimes, ids 1 to 4. Classification 1 holds ids 5
        ' to 7, classification 3 holds 8 and 9, classification 5 holds 10 and classification 4
        ' holds 11. Each regime id appears exactly once and belongs to a single classification.
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=2,
            idRegimeExecucaoLicitacao:=1,
            dsRegimeExecucaoLicitacao:="Obra - Execução Direta")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=2,
            idRegimeExecucaoLicitacao:=2,
            dsRegimeExecucaoLicitacao:="Obra - Execução Indireta Empreitada por Preço Global")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=2,
            idRegimeExecucaoLicitacao:=3,
            dsRegimeExecucaoLicitacao:="Obra - Execução Indireta Empreitada por Preço Unitário")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=2,
            idRegimeExecucaoLicitacao:=4,
            dsRegimeExecucaoLicitacao:="Obra - Execução Indireta Empreitada Integral")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=1,
            idRegimeExecucaoLicitacao:=5,
            dsRegimeExecucaoLicitacao:="Tarefa - Serviços")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=1,
            idRegimeExecucaoLicitacao:=6,
            dsRegimeExecucaoLicitacao:="Compras")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=1,
            idRegimeExecucaoLicitacao:=7,
            dsRegimeExecucaoLicitacao:="Serviços")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=3,
            idRegimeExecucaoLicitacao:=8,
            dsRegimeExecucaoLicitacao:="Alienação de Bens Móveis")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=3,
            idRegimeExecucaoLicitacao:=9,
            dsRegimeExecucaoLicitacao:="Alienação de Bens Imóveis")
        )
        ' Rows are not kept in classification order here, since classification 5 is added before
        ' classification 4.
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=5,
            idRegimeExecucaoLicitacao:=10,
            dsRegimeExecucaoLicitacao:="Cessão de Direitos - Folha de Pagamento")
        )
        Dados.Add(Item(
            idClassificacaoObjetoLicitacao:=4,
            idRegimeExecucaoLicitacao:=11,
            dsRegimeExecucaoLicitacao:="Concessão de Direito Real de Uso - Bens Públicos")
        )

    End Sub

End Class
