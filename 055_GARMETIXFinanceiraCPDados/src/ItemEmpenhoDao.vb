' Inserts one commitment item into ItensEmpenho by building the INSERT text and passing it, with
' the movement database object, to supExecutaSQL, whose Boolean it returns.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ItemEmpenhoDao
  Implements IItemEmpenhoDao

#Region " Dispose "
  ''' <summary>
  ''' Libera a memória alocada.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    'Liberar
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Não altere este código faça a limpeza em Dispose(ByVal que disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

  Public Function Adicionar(ByVal parItem As ItemEmpenho,
                          ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                   Implements IItemEmpenhoDao.Adicionar

    ' The 13 values must stay in the same order as the 13 columns. For example, SubEmpenho fills
    ' nrSequenciaSubempenho, NumeroSequenciaItem fills nrSequenciaItens, Identificador fills
    ' idItem and ItemEmpenho fills nrItem. Integer properties are written bare. NumeroEmpenho,
    ' Unidade and Descricao go through fugAjustaConsultaSQLComString, Quantidade and ValorUnitario
    ' go through fugAjustaConsultaSQLComNumericoDecimal, and no quotes are added around what those
    ' helpers return. A new column needs both its name and a value at the same position.
    Dim sape As AutoStringBuilder = "INSERT INTO ItensEmpenho" &
                                 "(" &
                                  "    cdUnidadeGestora" &
                                  "  , dtAnoEmissao" &
                                  "  , idEmpenho" &
                                  "  , nrEmpenho" &
                                  "  , nrSequenciaSubempenho" &
                                  "  , nrSequenciaItens" &
                                  "  , nrSequenciaMovimento" &
                                  "  , idItem" &
                                  "  , nrItem" &
                                  "  , qtItem" &
                                  "  , unItem" &
                                  "  , vlUnitarioItem" &
                                  "  , dsItem" &
                                  ")" &
                                " VALUES " &
                                "(" &
                                String.Format("   {0}", parItem.CodigoUnidadeGestora) &
                                String.Format(" , {0}", parItem.AnoEmissao) &
                                String.Format(" , {0}", parItem.idEmpenho) &
                                String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parItem.NumeroEmpenho)) &
                                String.Format(" , {0}", parItem.SubEmpenho) &
                                String.Format(" , {0}", parItem.NumeroSequenciaItem) &
                                String.Format(" , {0}", parItem.NumeroSequenciaMovimento) &
                                String.Format(" , {0}", parItem.Identificador) &
                                String.Format(" , {0}", parItem.ItemEmpenho) &
                                String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parItem.Quantidade)) &
                                String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parItem.Unidade)) &
                                String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComNumericoDecimal(parItem.ValorUnitario)) &
                                String.Format(" , {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parItem.Descricao)) &
                                ")"

    Return supExecutaSQL(sape,
                         512,
                         parDataBaseMovto)
  End Function

End Class
