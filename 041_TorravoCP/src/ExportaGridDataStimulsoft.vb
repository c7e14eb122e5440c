' Exports a grid's data through the inherited container export. The grid's column definitions are
' first turned into report columns, and then the grid's Dados is passed to ExportaContainer along
' with the totalization container, UF/prefeitura text and footer. The public overloads always
' configure the columns before the export call.
Option Explicit On
Option Strict On

Public Class ExportaGridDataStimulsoft
    Inherits ExportaContainerStimulsoft

    Public Function ExportaGridData(ByVal parGridData As SULibrary.clsGridData, parUFPrefeitura As String, parRodape As String) As Boolean
        ' Callers without totals get a newly created clsContainer as the totalization data.
        Return ExportaGridData(parGridData, New SULibrary.clsContainer, parUFPrefeitura, parRodape)
    End Function

    Public Function ExportaGridData(ByVal parGridData As SULibrary.clsGridData, ByVal parDadosTotalizacao As SULibrary.clsContainer, parUFPrefeitura As String, parRodape As String) As Boolean
        MontaConfiguracao(parGridData)
        Return ExportaContainer(parGridData.Dados, parDadosTotalizacao, parUFPrefeitura, parRodape)
    End Function

    Private Sub MontaConfiguracao(ByVal parGridData As SULibrary.clsGridData)
        Dim intCont As Integer

        ' Column indexes run from 1 to TotalColunas inclusive, and each is converted to Short for
        ' Coluna.
        For intCont = 1 To parGridData.TotalColunas
            With parGridData.Coluna(CShort(intCont))
                ' Only visible columns are exported, and never those of the color-dialog, logical
                ' or action-button types.
                If .Visivel AndAlso .TipoColuna <> SULibrary.enuGridColumnType.stgCorAberturaDialogoCor _
                    AndAlso .TipoColuna <> SULibrary.enuGridColumnType.stgColunaLogica _
                    AndAlso .TipoColuna <> SULibrary.enuGridColumnType.stgBotaoAcaoCampo Then
                    InserirColuna(.TipoColuna, .Largura, .AlinhamentoConteudo, .Titulo, .Nome, .Mascara)
                End If
            End With
        Next
    End Sub
    Private Sub InserirColuna(ByVal parTipoColuna As SULibrary.enuGridColumnType, ByVal parLarguraColuna As Short, ByVal parAlinhamentoConteudo As SUControls.SUGridAlignment,
                              ByVal parTituloColuna As String,
                              ByVal parNomeCampo As String,
                              ByVal parMascara As String)

        ' This call always passes True as the final argument.
        ConfiguraColuna(parTituloColuna,
                        parNomeCampo,
                        parTipoColuna,
                        parMascara,
                        parLarguraColuna,
                        parAlinhamentoConteudo,
                        True)
    End Sub

End Class
