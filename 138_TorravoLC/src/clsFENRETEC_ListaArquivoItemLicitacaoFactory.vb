' Turns container rows into bidding-item lists. Ordinary and concession items copy their lot and
' item numbers from the rows, while table-discount rows get item numbers that restart within each
' lot. In the three container overloads, numeroSequencialItem counts rows from 1 across the whole
' list, and the text fields go through ConverteValorProperty. The process overload instead
' delegates to the item-edital repository.
Imports [AS].Comum

Public Class clsFENRETEC_ListaArquivoItemLicitacaoFactory

   Public Shared Function MontaArquivo(itens As SULibrary.clsContainer) As clsFENRETEC_ListaArquivoItemLicitacao
      Dim lListItens As New clsFENRETEC_ListaArquivoItemLicitacao
      Dim lItemProcesso As clsFENRETEC_ArquivoItemLicitacao
      ' numeroSequencialItem runs 1, 2, 3 over all rows regardless of lot; the item number comes
      ' from the row's nrItem.
      Dim lNumeroItemLC As Integer = 1

      ' The container is rewound first, so any earlier cursor position is ignored; an empty
      ' container yields an empty list.
      itens.MoveFirst()
      While Not itens.EOF
         lItemProcesso = New clsFENRETEC_ArquivoItemLicitacao With
            {
               .numeroLote = itens.Fields("Lote").AsInteger,
               .numeroItemLC = itens.Fields("nrItem").AsInteger,
               .numeroSequencialItem = lNumeroItemLC,
               .descricaoItemLicitacao = itens.Fields("dsMaterial").AsString,
               .descricaoUnidadeMedida = itens.Fields("dsUnidadeMedida").AsString,
               .quantidadeItemLicitado = itens.Fields("qtItemObjeto").AsCurrency,
               .indicativoItemExclusivoMEEPP = itens.Fields("inLC123_06").AsString
            }
         lItemProcesso.descricaoItemLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(lItemProcesso, "descricaoItemLicitacao")
         lItemProcesso.descricaoUnidadeMedida = clsFENRETEC_ArquivoService.ConverteValorProperty(lItemProcesso, "descricaoUnidadeMedida")
         lListItens.Add(lItemProcesso)
         lNumeroItemLC += 1
         itens.MoveNext()
      End While
      Return lListItens
   End Function

   ''' <summary>
   ''' Same as MontaArquivo, except the quantity column is qtdeItem and the ME/EPP flag comes from
   ''' the caller for every item.
   ''' </summary>
   Public Shared Function MontaArquivoConcessao(itensConcessao As SULibrary.clsContainer, excusivoMeEPP As String) As clsFENRETEC_ListaArquivoItemLicitacao
      Dim lListItens As New clsFENRETEC_ListaArquivoItemLicitacao
      Dim lItemProcesso As clsFENRETEC_ArquivoItemLicitacao
      Dim lNumeroItemLC As Integer = 1

      itensConcessao.MoveFirst()
      While Not itensConcessao.EOF
         lItemProcesso = New clsFENRETEC_ArquivoItemLicitacao With
            {
               .numeroLote = itensConcessao.Fields("Lote").AsInteger,
               .numeroItemLC = itensConcessao.Fields("nrItem").AsInteger,
               .numeroSequencialItem = lNumeroItemLC,
               .descricaoItemLicitacao = itensConcessao.Fields("dsMaterial").AsString,
               .descricaoUnidadeMedida = itensConcessao.Fields("dsUnidadeMedida").AsString,
               .quantidadeItemLicitado = itensConcessao.Fields("qtdeItem").AsCurrency,
               .indicativoItemExclusivoMEEPP = excusivoMeEPP
            }
         lItemProcesso.descricaoItemLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(lItemProcesso, "descricaoItemLicitacao")
         lItemProcesso.descricaoUnidadeMedida = clsFENRETEC_ArquivoService.ConverteValorProperty(lItemProcesso, "descricaoUnidadeMedida")
         lListItens.Add(lItemProcesso)
         lNumeroItemLC += 1
         itensConcessao.MoveNext()
      End While
      Return lListItens
   End Function

   ''' <summary>
   ''' Each row is one table entry with quantity 1 and unit UNIDADE. Item numbers restart per lot,
   ''' so lots 1, 1, 2 give item numbers 1, 2, 1 and sequence 1, 2, 3.
   ''' </summary>
   Friend Shared Function MontaArquivoTabela(tabela As SULibrary.clsContainer, excusivoMeEPP As String) As clsFENRETEC_ListaArquivoItemLicitacao
      Dim lListItens As New clsFENRETEC_ListaArquivoItemLicitacao
      Dim lItemProcesso As clsFENRETEC_ArquivoItemLicitacao
      Dim lNumeroItemLC As Integer = 0
      Dim lSequencia As Integer = 1

      ' Sorting by lot makes the per-lot restart work; unsorted lots would restart numbering each
      ' time the lot changes.
      tabela.OrderBy("NR_LOTE")
      tabela.MoveFirst()
      ' Starting at -1 forces a reset on the first row for any nonnegative lot number.
      Dim lContador As Integer = -1
      While Not tabela.EOF
         If lContador <> tabela.Fields("NR_LOTE").AsInteger Then
            lNumeroItemLC = 1
            lContador = tabela.Fields("NR_LOTE").AsInteger
         End If

         lItemProcesso = New clsFENRETEC_ArquivoItemLicitacao With
            {
               .numeroLote = tabela.Fields("NR_LOTE").AsInteger,
               .numeroItemLC = lNumeroItemLC,
               .numeroSequencialItem = lSequencia,
               .descricaoItemLicitacao = tabela.Fields("DS_TABELA").AsString,
               .descricaoUnidadeMedida = "UNIDADE",
               .quantidadeItemLicitado = 1,
               .indicativoItemExclusivoMEEPP = excusivoMeEPP
            }
         ' Only the description is converted; the unit is the fixed UNIDADE text.
         lItemProcesso.descricaoItemLicitacao = clsFENRETEC_ArquivoService.ConverteValorProperty(lItemProcesso, "descricaoItemLicitacao")
         lListItens.Add(lItemProcesso)
         lNumeroItemLC += 1
         lSequencia += 1
         tabela.MoveNext()
      End While
      Return lListItens
   End Function

   ''' <summary>
   ''' Builds the info from the process and lets the item-edital repository produce the list.
   ''' Inicializa is called for its effect on repositorio, and its return value is discarded.
   ''' </summary>
   Friend Shared Function MontaArquivoTabela(processo As clsProcessoLicitatorio) As clsFENRETEC_ListaArquivoItemLicitacao
      Dim info As New clsFENRETEC_InfoArquivoEdital With
         {
            .IdProcesso = processo.PKID,
            .IsConcessao = processo.IsConcessao,
            .IsMaiorDescontoTabela = processo.IsMaiorDescontoTabela
         }
      Dim repositorio As New clsFENRETEC_ArquivoItemEditalRepository
      repositorio.Inicializa(info)

      Return repositorio.MontaArquivo()
   End Function

End Class
