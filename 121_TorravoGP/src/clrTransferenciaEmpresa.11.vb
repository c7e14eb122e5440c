' Builds SQL text that copies or clears rows in the company database. MontaInsert2 turns the
' current record of a recordset into an INSERT statement for a named table. Each value is
' formatted by its field type. ProcuraFuncRelacionamentosPessoa deletes a person's rows from a
' given table and runs the statement through supCreateRecordset.
Imports VBLibrary.SQLConstants
Imports VBLibrary.VB6
Imports VBLibrary.WinAPI
Imports VBLibrary.Extensoes

Imports SULibrary.CasasDecimais
Imports SULibrary.modOP
Imports SULibrary.modSUSQL
Imports SULibrary.modSulib

Imports GP.FolhaPgto
Imports GP.Constantes
Imports GP.clrTabela
Imports SUControls.SUForm

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

#Region "- variavel"

#End Region

#Region "- Metodo"
    'Retorna A string a ser executada
    Private Function MontaInsert2(snpTabelaOrigem As DAORecordset, snpTabelaOrigem2 As DAORecordset, parNomeTabela As String) As String
        Dim i As Short
        ' Both the column list and the value list come from snpTabelaOrigem2 in the same field
        ' order, so names and values line up by position.
        MontaInsert2 = String.Format("INSERT INTO {0} (", parNomeTabela)

        For i = 0 To snpTabelaOrigem2.Fields.Count - 1
            If i > 0 Then
                MontaInsert2 = MontaInsert2 & ","
            End If
            MontaInsert2 = MontaInsert2 & snpTabelaOrigem2(i).Name
        Next
        MontaInsert2 = MontaInsert2 & ") VALUES ("

        For i = 0 To snpTabelaOrigem2.Fields.Count - 1
            If i > 0 Then
                MontaInsert2 = MontaInsert2 & ","
            End If

            Select Case snpTabelaOrigem2(i).Type
                Case dbBoolean, dbByte, dbCurrency, dbDecimal, dbDouble, dbFloat, dbInteger, dbLong, dbSingle
                    ' A null number is written as 0, not NULL.
                    MontaInsert2 = MontaInsert2 & supConverteNumeroFormatoAmericano(If(IsNull(snpTabelaOrigem2(i).Value), 0, snpTabelaOrigem2(i).Value))
                Case DAODataTypeEnum.dbChar, DAODataTypeEnum.dbMemo, DAODataTypeEnum.dbText
                    ' Text is wrapped in double quotes after supDuplicaAspas, and a null becomes a
                    ' single space, giving " ".
                    MontaInsert2 = MontaInsert2 & """" & supDuplicaAspas(If(IsNull(snpTabelaOrigem2(i).Value), " ", snpTabelaOrigem2(i).Value)) & """"
                Case 11
                    ' Only a zero-size field of this type writes the marker token in place of a
                    ' value.
                    If snpTabelaOrigem2.Fields(snpTabelaOrigem2(i).Name).FieldSize = 0 Then
                        MontaInsert2 = MontaInsert2 & "%$Binario:0/0$%"
                    End If
                Case dbDate, dbTimeStamp
                    ' Dates keep NULL; other values are written month first in single quotes.
                    If IsNull(snpTabelaOrigem2(i).Value) Then
                        MontaInsert2 = MontaInsert2 & "NULL"
                    Else
                        MontaInsert2 = MontaInsert2 & String.Format("'{0}'", VBLibrary.VB6Methods.Format6(snpTabelaOrigem2(i).Value, "mm/dd/yyyy", 0, 0))
                    End If
                Case Else
                    ' Unlisted types append nothing, record an occurrence for the current
                    ' matricula and contract, and the loop goes on.
                    glfMsg = "ERRO - Tipo Dado nao relacionado  na tabela " & pnlAviso.Caption & " " & snpTabelaOrigem(i).Type
                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
            End Select
        Next
        MontaInsert2 = MontaInsert2 & ")"
    End Function

    Private Function ProcuraFuncRelacionamentosPessoa(parTabela As String, pPessoa As Double, PpessoaDependente As Double) As Short
        ' The message is set first so any failure during the delete can be reported with the table
        ' name.
        glfMsg = "Erro de Exclusão " & parTabela

        Dim ssql As String = String.Format("DELETE " & vbCrLf & _
                                         "            FROM {0}" & vbCrLf & _
                                         "            WHERE cdPessoa = {1}", parTabela, pPessoa)

        ' A dependant code of zero or less removes every row of the person.
        If PpessoaDependente > 0 Then
            ssql = ssql & " AND cdPessoaDependente = " & PpessoaDependente
        End If

        ' For EventoFuncional, rows already tied to a matricula are kept.
        If parTabela = "EventoFuncional" Then
            ssql = ssql & " AND cdmatricula = 0"
        End If


        supCreateRecordset(ssql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma)
        ProcuraFuncRelacionamentosPessoa = True
    End Function
#End Region

End Class
