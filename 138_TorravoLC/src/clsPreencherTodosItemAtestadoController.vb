' Drives a form that fills every lot and item of an Atestado in one pass. Gravar validates the
' inputs first, then walks the form's item collection under a progress window and finally flags
' the form as saved. For each item, the quantity is either the typed value or one computed from
' the licensed percentage by the service. The repository class builds the SQL text for reading an
' item's quantity.
Imports [AS].Comum
Imports SULibrary.modSULIB
Imports System.Text

Public Class clsPreencherTodosItemAtestadoController : Inherits clsControllerBase(Of frmPreencherTodosItemAtestado)

    Public Sub New(ByVal form As frmPreencherTodosItemAtestado)
        MyBase.New(form, True)
    End Sub

    Friend Sub Gravar()
        ' Validation runs before the progress window opens, so a rejected percentage stops the
        ' work before any item is touched.
        ValidaCampos()

        Using progAguarde As New frmASGenericProgress("Aguarde...", False, False)
            progAguarde.Status("Processando lote/item do Atestado de Desempenho.")
            progAguarde.Exibir()
            PreencheItens(Me.Form.itensAtestado, progAguarde)
            progAguarde.EsconderProgress()
        End Using

        ' Set only after the loop finishes, so the form sees gravouDados as True only when every
        ' item was processed.
        Me.Form.gravouDados = True
    End Sub

    Private Sub ValidaCampos()

        ' In calculated mode an empty percentage calls LancaSilentAbort, and Exit Sub then skips
        ' ValidaPercentual for that case.
        If Me.Form.rbCalculado.Checked AndAlso Not supCampoPreenchido(Me.Form.mskPercLicitado) Then
            LancaSilentAbort(Nothing)
            Exit Sub
        End If
        ValidaPercentual()
    End Sub

    Private Sub PreencheItens(ByRef itens As clsProcessoAudesp_Atestado, ByVal prog As frmASGenericProgress)
        prog.SetTotalProgress(itens.Count)
        Dim mtdDescricao As String = Me.Form.mskItemEdital.Text
        Dim mtdPercentual As Decimal = TryParseDecimal(Me.Form.mskPercLicitado.Text, 0)

        itens.moveFirst()
        While Not itens.EOF

            Dim mtdQuantidade As Decimal = RetornaQuantidade(itens.NR_LOTE, itens.NR_ITEM)
            ' VB string comparison treats Nothing and an empty string as equal, so an empty item
            ' text leaves DS_ITEM_EDITAL as it was. Likewise, a percentage or quantity of 0 (for
            ' example the text "0") leaves the item's current value untouched.
            If mtdDescricao <> Nothing Then itens.DS_ITEM_EDITAL = mtdDescricao
            If mtdPercentual > 0 Then itens.VL_PERC_ATESTADO = mtdPercentual
            If mtdQuantidade > 0 Then itens.QT_ATESTADO = mtdQuantidade
            prog.IncProgressByOne()
            ' The loop moves the cursor of the form's own collection, so when it ends that
            ' collection sits at EOF. Anything that reads it later must call moveFirst.
            itens.MoveNext()
        End While
    End Sub

    Private Function RetornaQuantidade(ByVal nR_LOTE As Short, ByVal nR_ITEM As Short) As Decimal
        ' In informed mode every item gets the same typed quantity. Otherwise the service computes
        ' a quantity per lot and item from the percentage, rounded to two decimals.
        If Me.Form.rbInformado.Checked Then

            RetornaQuantidade = TryParseDecimal(Me.Form.mskQuantidade.Text, 0)

        Else

            Dim mtdPercentual As Decimal = TryParseDecimal(Me.Form.mskPercLicitado.Text, 0)
            RetornaQuantidade = clsFormataNumero.Round(clsPreencherTodosItemAtestadoService.
                                      CalculaQuantidadePorPercentual(Me.Form.idProcessoLicitatorio, nR_LOTE, nR_ITEM, mtdPercentual), 2)
        End If

    End Function

    Friend Sub ValidaPercentual()
        Try
            clsPreencherTodosItemAtestadoService.ValidaPercentual(TryParseDecimal(Form.mskPercLicitado.Text, 0))
        Catch ex As MsgInterrupcaoException
            LancaMsgInterrupcao(ex.Message, Form.mskPercLicitado)
        End Try
    End Sub

End Class

Public Class clsPreencherTodosItemAtestadoRepository

    ''' <summary>
    ''' Only builds the query text and does not run it. The process, lot and item numbers are
    ''' written into the WHERE clause as numeric text, and the inner join drops items whose
    ''' CDMATERIAL has no PRODUTO row.
    ''' </summary>
    Friend Shared Function RetornaSQLQuantidadeItem(ByVal idProcessoLicitatorio As Integer,
                                                    ByVal nR_LOTE As Short, ByVal nR_ITEM As Short) As String
        Dim sql As New StringBuilder(String.Empty)
        sql.Append(" SELECT qtItemObjeto")
        sql.Append(" FROM ITEMOBJETO")
        sql.Append(" INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = ITEMOBJETO.CDMATERIAL")
        sql.AppendFormat(" WHERE ID_PROCESSOLICITATORIO = {0}", idProcessoLicitatorio)
        sql.AppendFormat(" 	AND Lote = {0}", nR_LOTE)
        sql.AppendFormat(" 	AND nrItem = {0}", nR_ITEM)
        Return sql.ToString()
    End Function
End Class
