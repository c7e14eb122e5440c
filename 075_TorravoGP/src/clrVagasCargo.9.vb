' Part of the clrVagasCargo controller: two lookups query the company database, one for an
' employee's leave within the selected date range and one for a function's description under a
' cargo, and three option handlers switch which report checkboxes and lists are available. Both
' lookups share the global snapshot glbSnapShot. Each reads it only when supCreateRecordset
' returns False, and closes it before returning. The option handlers pass any exception to
' supTrataErro.
Imports SULibrary.modSUDialogo
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Empresa
Imports GP.CentroCusto
Imports GP.CBO
Imports GP.Comum

Partial Public Class clrVagasCargo
    Inherits SUControlador

    ''' <summary>
    ''' Returns the cdAfastamento of the first joined row, or 0 when no row matches or the recordset
    ''' is not read. The matricula and contrato are spliced into the SQL unquoted, so they must be
    ''' numeric values.
    ''' </summary>
    Private Function LerAfastamento(parcdMatricula, parsqContrato) As Short
        Dim lcSQL As String
        Dim lcRetorno As Short
        lcSQL = ""
        lcRetorno = 0

        lcSQL = "Select HistoricoAfastamentoIntervalo.* , MotivoAfastamentoIntervalo.inGeraVacancia From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        lcSQL = lcSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & parcdMatricula
        lcSQL = lcSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & parsqContrato & ")"
        ' A leave counts as overlapping the window dtDe..dtAte if it starts inside it, ends inside
        ' it, has no end date and started by dtAte, or ends after dtAte and started by dtAte.
        ' Dates are inserted as #mm/dd/yyyy# literals.
        lcSQL = lcSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        lcSQL = lcSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        lcSQL = lcSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        lcSQL = lcSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
        lcSQL = lcSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
        lcSQL = lcSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#))"
        ' Joins each history row to its reason on all three key columns, so a history row without
        ' a matching reason row is left out of the result.
        lcSQL = lcSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        lcSQL = lcSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        lcSQL = lcSQL & "   and MotivoAfastamentoIntervalo.NrDiasDe = HistoricoAfastamentoIntervalo.NrDiasDe"
        lcSQL = lcSQL & ")"
        If Not supCreateRecordset(lcSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                lcRetorno = glbSnapShot("cdAfastamento").Value
            End If
            glbSnapShot.Close()
        End If
        LerAfastamento = lcRetorno
    End Function

    ''' <summary>
    ''' Returns dsFuncao for the given cargo/funcao pair, or an empty string if none is found. The
    ''' function code is wrapped in double quotes, with any embedded quotes doubled by
    ''' supDuplicaAspas, while the cargo is inserted unquoted.
    ''' </summary>
    Private Function LerFuncaoCargo(ParCargo, parFuncao)
        Dim lcRetorno
        lcRetorno = ""
        If Not supCreateRecordset("Select * from CargoFuncao" & " Where cdCargo =" & ParCargo & " and cdFuncao = """ & supDuplicaAspas(parFuncao) & """", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                lcRetorno = glbSnapShot("dsFuncao").Value
            End If
            glbSnapShot.Close()
        End If
        LerFuncaoCargo = lcRetorno
    End Function

    Public Sub optImprimeGeral_Click()
        Try
            ' Unchecks and re-enables both grouping options, then empties lstTipoCargo so that
            ' CarregaTipoCargo refills it from an empty list.
            chkImprimeQuadroOrcadas.Value = 0
            chkImprimeQuadroOrcadas.Enabled = True
            chkQuebraTipoCargo.Enabled = True
            chkQuebraTipoCargo.Value = 0
            lstTipoCargo.Clear()
            CarregaTipoCargo()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub optImprimeLotacao_Click()
        Try
            chkLinhaVaga.Enabled = True
            chkSemFuncionarios.Enabled = True
            lstTipoCargo.Enabled = True

            ' Each checkbox is cleared before it is disabled, so a greyed-out option never stays
            ' checked.
            chkImprimeQuadroOrcadas.Value = 0
            chkImprimeQuadroOrcadas.Enabled = False
            chkQuebraTipoCargo.Enabled = False
            chkQuebraTipoCargo.Value = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub optLotacaoCargo_Click()
        Try
            chkLinhaVaga.Enabled = True
            chkSemFuncionarios.Enabled = True
            lstTipoCargo.Enabled = True

            ' Sets the same state as optImprimeLotacao_Click: the line, employee and type-list
            ' controls are enabled, and the two grouping checkboxes are cleared and locked.
            chkImprimeQuadroOrcadas.Value = 0
            chkImprimeQuadroOrcadas.Enabled = False
            chkQuebraTipoCargo.Enabled = False
            chkQuebraTipoCargo.Value = 0
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

End Class
