Imports SULibrary
Imports VBLibrary

Partial Public Class clrHistoricoCargo

    ''' <summary>
    ''' Saves the rows typed on the grid: the contract's entries of HistoricoCargoInfMan (the rows of
    ''' status M, by code, and I, as typed; the system's rows, S, come from HistoricoCargo and are not
    ''' saved here) are replaced by the grid's, in one transaction, as sbbButtonBar_Exclui removes them.
    ''' The grid's columns are the ones ReabreArquivo fills: campo1 the date, campo2 the status, then
    ''' cargo, level, function and reason (code and description), campo11 the validity date and the
    ''' harmful agent.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
            If Not funValidaDatasGrid() Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Dim matricula As Integer = CInt(Val(SelecaoFuncionario.Matricula))
            Dim contrato As Short = CShort(SelecaoFuncionario.Contrato)

            supBeginTrans()
            If Not supExecutaSQLParametros("DELETE FROM HistoricoCargoInfMan WHERE CdMatricula = ? AND SqContrato = ?", glbDatabaseEmpresaODBC, matricula, contrato) Then
                supRollback()
                Exit Sub
            End If

            For i As Integer = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                With glfMovimento(i)
                    If .campo2 = "S" OrElse Not VB6Methods.IsDate6(.campo1) Then Continue For
                    If Not supExecutaSQLParametros("INSERT INTO HistoricoCargoInfMan (CdMatricula, SqContrato, DtHistorico, dtValidade, CdMotivo, dsMotivo," &
                                                   " CdCargo, dsCargo, nrNivelCargo, dsNivelCargo, cdFuncaoCargo, dsFuncaoCargo, sqVaga, cdAgenteNocivo," &
                                                   " dsAgenteNocivo, inStatus) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", glbDatabaseEmpresaODBC,
                                                   matricula, contrato, CDate(.campo1), If(VB6Methods.IsDate6(.campo11), CObj(CDate(.campo11)), DBNull.Value),
                                                   CInt(Val(.campo9)), Trim(.campo10), CInt(Val(.campo3)), Trim(.campo4), CInt(Val(.campo5)), Trim(.campo6),
                                                   CInt(Val(.campo7)), Trim(.campo8), 0, CInt(Val(.campo12)), Trim(.campo13), .campo2) Then
                        supRollback()
                        Exit Sub
                    End If
                End With
            Next

            supLogAtualizacao(sbbButtonBar.Menu, "GRAHistoricoCargoInfMan - Matrícula: " & SelecaoFuncionario.Matricula & "; Contrato: " & SelecaoFuncionario.Contrato)
            supCommitTrans()
            ReabreArquivo()
        Catch ex As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
