' Fills the trgDataControl grid with every row of the table named by locNomeTabela, read as a
' dynaset recordset from the work database.
Imports SULibrary
Imports SUControls
Imports System.Xml.Serialization

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    'Nome da tabela reservada para alteração

#Region " Funções de montagem da grid "
    Public Sub MontaGridDatacontrol()
        trgDataControl.Clear()
        modSULIB.glbSQL = "Select * from " & locNomeTabela
        ' Sorting by matricula, contract and sequence keeps each contract's rows together in the
        ' grid.
        modSULIB.glbSQL = modSULIB.glbSQL + " ORDER BY cdMatricula,sqContrato,sequencia"
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, _
                                    SULibrary.TipoRecordset.supDynaset, _
                                    modSUSQL.glbPlataforma, snpDataControl) Then

            ' On an empty result the grid stays cleared, the user is warned, and the recordset is
            ' closed instead of bound.
            If snpDataControl.EOF Then
                modSULIB.supSMsgBox("Não há dados a serem consultados!", 48)
                snpDataControl.Close()
                Exit Sub
            End If
            trgDataControl.Recordset = snpDataControl
            trgDataControl.Refresh(0)
            ' Yields to pending UI messages so the refreshed grid can repaint before the method
            ' returns.
            VBLibrary.VB6Methods.DoEvents6()
        End If

    End Sub

#End Region

End Class
