' Applies a two-decimal limit to fixed-value engineering items. AlteraCasasDecimaisItemValorFixo
' checks one textual value and builds a ready message. ValidaItemKitProposta is called per kit
' item: it rounds the value in place and adds a row to a shared container, which ApresentaMensagem
' later shows in a grid. Both count decimals by the characters after a comma, so they depend on
' the comma being the decimal separator in the text.
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class clsItemValorFixoCasasDecimais

    Public Shared Function AlteraCasasDecimaisItemValorFixo(ByRef pValor As String, pLote As Integer, pItem As Integer, pDescricao As String, ByRef pMensagem As String) As Boolean

        Dim lvalorAnterior As String
        Dim lvalorAtual As String
        Dim lindice As Integer
        Dim lCasas As Integer

        Try
            lvalorAnterior = pValor
            lvalorAtual = pValor.ToString

            ' A value with no comma is treated as having no decimals and is left unchanged, with
            ' False returned.
            lindice = lvalorAtual.IndexOf(",")

            If lindice < 0 Then
                Return False
            End If

            ' Counts the characters after the comma: "10,125" gives 3 and is rounded, while
            ' "10,12" gives 2 and returns False untouched.
            lCasas = lvalorAtual.Substring(lindice + 1).Length

            If lCasas > 2 Then
                ' pValor is ByRef, so the caller receives the rounded value; CDec parses the text
                ' with the current culture.
                pValor = clsFormataNumero.Round(CDec(pValor), 2)

                ' The old and new values are both shown with the 0.0000 mask.
                pMensagem = "O Lote " & pLote & " Item " & pItem & " - " & pDescricao & " - se refere a uma Obra ou Serviço de Engenharia com quantidade um (1,00) e tipo de execução por valor." & vbNewLine & _
                                                                    vbNewLine & _
                                                                    "Para itens com estas características o valor será arredondado para duas casas decimais." & vbNewLine & _
                                                                    "De " & VB6Methods.Format6(lvalorAnterior, "0.0000", 0, 0) & " para " & VB6Methods.Format6(pValor, "0.0000", 0, 0) & "."

                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Valida os itens do kit que não possuem casas decimais.
    ''' A função apenas retornará se existem itens que possuem casas decimais para serem apresentados na tela de Verificação de Avisos.
    ''' </summary>
    ''' <param name="locContainerMsg">Container criado com qualquer item que possui casas decimais.</param>
    ''' <param name="pValor">Valor alterado para apenas duas casas decimais.</param>
    ''' <param name="pConfiguracoesColunas">Propriedades da coluna do grid.</param>
    Public Shared Function ValidaItemKitProposta(ByRef locContainerMsg As clsContainer, ByRef pValor As Decimal, ByRef pConfiguracoesColunas As clsContainer,
                                                 pLote As Integer, pNrItem As Integer, pDsMaterial As String, pTpExecucao As enuTipoExecucaoItem) As Boolean
        Dim lvalorAnterior As String
        Dim lvalorAtual As String
        Dim lindice As Integer
        Dim lCasas As Integer
        Dim strDsMateriais As Integer

        Try
            ' Only fixed-value items are checked; every other execution type is accepted as valid
            ' at once.
            If pTpExecucao <> enuTipoExecucaoItem.ValorFixo Then
                Return True
            End If

            lvalorAnterior = pValor
            ' Decimal.ToString keeps the value's scale, so 10,500 yields three places and is
            ' rounded even though the extra digit is zero. A whole value with no comma returns
            ' False.
            lvalorAtual = pValor.ToString

            lindice = lvalorAtual.IndexOf(",")
            If lindice < 0 Then
                Return False
            End If

            lCasas = lvalorAtual.Substring(lvalorAtual.IndexOf(",") + 1).Length
            If lCasas > 2 Then
                'criando a continer com os titulos
                If locContainerMsg Is Nothing Then
                    ' Both ByRef containers are created only for the first item that needs
                    ' rounding. Callers must therefore pass the same variables on each call to
                    ' gather all items into one grid.
                    locContainerMsg = New clsContainer
                    locContainerMsg.AddField("Lote", enuContainerDataType.dctInteger)
                    locContainerMsg.AddField("Item", enuContainerDataType.dctInteger)
                    locContainerMsg.AddField("Descrição", enuContainerDataType.dctStr)
                    locContainerMsg.AddField("De", enuContainerDataType.dctCurrency)
                    locContainerMsg.AddField("Para", enuContainerDataType.dctCurrency)

                    pConfiguracoesColunas = New clsContainer
                    pConfiguracoesColunas.AddField("NomeColuna", enuContainerDataType.dctStr)
                    pConfiguracoesColunas.AddField("Alinhamento", enuContainerDataType.dctInteger)

                    ' One configuration row per value column gives De and Para an alignment of 1
                    ' in the grid.
                    pConfiguracoesColunas.Insert()
                    pConfiguracoesColunas.FieldByName("NomeColuna").AsString = "De"
                    pConfiguracoesColunas.FieldByName("Alinhamento").AsInteger = 1
                    pConfiguracoesColunas.Insert()
                    pConfiguracoesColunas.FieldByName("NomeColuna").AsString = "Para"
                    pConfiguracoesColunas.FieldByName("Alinhamento").AsInteger = 1

                End If

                'Inserindo informações do item a ser alterado
                pValor = clsFormataNumero.Round(pValor, 2)

                ' Each rounded item adds one row: De holds the original value and Para the rounded
                ' one.
                locContainerMsg.Insert()
                locContainerMsg.Fields("Lote").AsInteger = pLote
                locContainerMsg.Fields("Item").AsInteger = pNrItem
                ' Pads the description with spaces; for example, a 30-character text gets 70
                ' spaces to reach 100.
                strDsMateriais = pDsMaterial.Length
                If strDsMateriais > 100 Then
                    strDsMateriais = 100
                Else
                    strDsMateriais = 100 - strDsMateriais
                End If
                locContainerMsg.Fields("Descrição").AsString = Left(pDsMaterial, 100) & New String(" ", strDsMateriais)
                locContainerMsg.Fields("De").AsString = lvalorAnterior
                locContainerMsg.Fields("Para").AsString = pValor
            End If

            Return True

        Catch ex As Exception
            Call Global.[AS].Comum.modRotinas.supTrataErro(Err)
            Return False
        End Try

    End Function

    Public Shared Sub ApresentaMensagem(pContainer As clsContainer, pConfiguracoesColunas As clsContainer)
        ' Nothing is shown when there is no container or no rows were collected.
        If pContainer Is Nothing OrElse pContainer.Count = 0 Then
            Exit Sub
        End If

        ' Shows every collected row in a single grid, using the column settings built alongside
        ' the rows.
        frmMsgBoxGrid.ShowForm("O(s) Item(ns) abaixo se refere(m) a Obra ou Serviço de Engenharia com quantidade um (1,00) e tipo de execução por valor." & vbNewLine & _
                               "Para itens com estas características o valor será arredondado para duas casas decimais.",
                                "Itens", pContainer, False, False, True, True, False, pConfiguracoesColunas, True)

    End Sub
End Class
