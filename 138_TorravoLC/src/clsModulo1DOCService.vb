' Keeps table MODULO_1DOC in step with the module list returned by clsDocumentoDigital, and feeds
' grid combo columns from that table. AtualizaTabela walks the container in id_documento order.
' For each module it builds a DAO, which resolves the existing row ID by code, saves it and
' collects the code; afterwards it deletes rows whose code was not collected. Any exception
' becomes an interruption message that includes its text. PreencheVListColuna reads the rows
' through clsModulo1DocRepository.
Imports SULibrary
Imports SUControls
Imports [AS].Comum

Public Class clsModulo1DOCService

    Public Shared Sub AtualizaTabela()

        Try

            Dim lclContainer As clsContainer = clsDocumentoDigital.RetornaListaModulos()
            Dim codigos As New List(Of Int16)
            Dim lclModulo1Doc As clsDAO_MODULO_1DOC

            lclContainer.OrderBy("id_documento")
            lclContainer.MoveFirst()

            '- Atualiza os dados.
            While Not lclContainer.EOF
                lclModulo1Doc = New clsDAO_MODULO_1DOC(lclContainer.FieldByName("id_documento").AsShort,
                                                       lclContainer.FieldByName("documento").AsString)
                lclModulo1Doc.Grava()

                codigos.Add(lclContainer.FieldByName("id_documento").AsShort)

                lclContainer.MoveNext()

            End While

            ' Skipped when the source returned no modules, so an empty source never builds a NOT
            ' IN () clause or deletes every row.
            If codigos.Count > 0 Then

                '- Exclui módulos que não estão na 1Doc.
                Using qry As clsQuery = clsQuery.NewRaw()
                    qry.Append("SELECT ID")
                    qry.Append("  FROM MODULO_1DOC")
                    ' Example: codes 3, 5 and 9 give WHERE CODIGO NOT IN (3, 5, 9).
                    qry.Append(String.Format(" WHERE CODIGO NOT IN ({0})", codigos.StringJoin(", ")))

                    qry.Open()

                    qry.Iterate(Sub()
                                    ' Each stale row is loaded by its ID before Exclui, so the
                                    ' base class deletes that exact row.
                                    Dim lclModuloExcluido As New clsDAO_MODULO_1DOC(qry.Field("ID").AsInteger)
                                    lclModuloExcluido.Exclui()

                                End Sub)
                End Using

            End If

        Catch ex As Exception
            modTrataErrosCompat.LancaMsgInterrupcao(String.Format("Não foi possível obter os módulos da 1Doc.{0}{1}.", Environment.NewLine, ex.Message))
        End Try

    End Sub

    Public Shared Sub PreencheVListColuna(grid As ISUGrid, indiceColuna As Integer)

        Dim itens As New List(Of clsComboBoxItemViewModel)

        Dim modulos = clsModulo1DocRepository.MontaLista()

        For Each modulo In modulos
            ' The value stored in the column is the row ID, not the module code;
            ' clsModulo1DocRepository.RetornaCodigo maps it back.
            itens.Add(New clsComboBoxItemViewModel(modulo.Id, modulo.Descricao))
        Next

        clsGridService.PreencheVListColuna(grid, indiceColuna, itens)
    End Sub


End Class
