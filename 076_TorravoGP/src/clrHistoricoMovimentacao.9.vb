' Reads one column from the first row of a union of lotação transfer history and cedência history
' for the global matrícula and contract, and turns a one-letter concessão form code into its
' display name.
Imports VBLibrary.Funcoes
Imports GP.Comum

Imports SULibrary.Funcoes
Imports SUControls
Imports GP.DAO

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    Public Function BuscaInformacaoTransferencia(PMatricula, PContrato, PCampo, PTipo) As String
        Dim nomeCampo As String
        Dim rs As VBLibrary.DAORecordset
        Dim sql = "select dtTransferencia, #01/01/1900# as DtFim, cdLocalTransf, TpTransferencia, CdEmpresaTransf, CdFilialTransf, CdMatriculaTransf, " & _
                    "SqContratoTransf, inTransferencia, 1 as tipo from HistoricoLotacao"
        sql = sql & " where cdMatricula = " & glbCdMatricula
        sql = sql & " And sqContrato = " & glbSqContrato
        ' PTipo 1 adds a false condition so only HistoricoCedencia rows return; any other value
        ' keeps HistoricoLotacao rows too.
        If PTipo = 1 Then
            sql = sql & " and 1 = 2"
        Else
            sql = sql & " and 1 <> 2"
        End If
        ' Cedência rows get placeholder transfer columns and tipo 2 so both branches match column
        ' by column.
        sql = sql & " union (select dtInicio as dtTransferencia, dtFim, cdLocalCedencia as cdLocalTrans, """", 0, 0, 0, 0, """", 2 as tipo "
        sql = sql & " from HistoricoCedencia"
        sql = sql & " where cdMatricula = " & glbCdMatricula
        sql = sql & " and sqContrato = " & glbSqContrato & ")"
        ' Only PTipo 2 sorts newest first; otherwise the query does not fix which row comes first.
        If PTipo = 2 Then
            sql = sql & "ORDER BY dtTransferencia DESC"
        End If


        If criaRecordset(sql, rs) = SUCCESS Then
            If Not rs.EOF Then
                ' Appending "" turns a null field into an empty string; with no row or a failed
                ' query, Nothing is returned.
                nomeCampo = rs.Fields(PCampo).Value & ""
            End If
            rs.Close()
        End If
        Return nomeCampo
    End Function

    Private Function funRetornaNomeConcessao(ByVal parForma As String) As String
        Dim lStrNomeConcessao As String

        ' Any other code, including empty, gives an empty string.
        If parForma = "B" Then
            lStrNomeConcessao = "Abono Pecuniário"
        ElseIf parForma = "F" Then
            lStrNomeConcessao = "Gozo"
        ElseIf parForma = "T" Then
            lStrNomeConcessao = "Reverter para T.S."
        ElseIf parForma = "P" Then
            lStrNomeConcessao = "Pagar Pecúnia em Parcelas Anuais"
        Else
            lStrNomeConcessao = ""
        End If

        funRetornaNomeConcessao = lStrNomeConcessao
    End Function
End Class
