' Removes duplicate salary-history rows from a work table on the ODBC work database. A grouped
' query counts rows that share the same contract, date, position, level, function, simulation
' flag, reason and movement flag. For each group with more than one row, the rows are read again
' ordered by dtGeracao, and the rows holding the earliest dtGeracao are deleted, so
' later-generated copies remain.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Imports SU
Imports SULibrary.Usuario.clsUsuario
Imports SULibrary.Util.clsUtilDiversos
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Comum.clsControleGP
Imports GP.Comum

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

#Region "Excluir Registros Duplicados"
    ''' <summary>
    ''' pTabelaWork is pasted straight into every statement, so it must name a table that has all
    ''' the grouped columns plus dtGeracao.
    ''' </summary>
    Private Sub ExcluiRegistrosDuplosHistoricoSalarial(pTabelaWork As String)
        Dim rs As DAORecordset
        Dim rsDupl As DAORecordset

        ' Each result row is one key combination, with TotalRegDuplos giving how many rows share
        ' it; for example, three identical copies give 3.
        supConsultaSQL(" Select distinct CdMatricula, SqContrato, DtHistorico, CdCargo, nrNivelCargo, cdFuncaoCargo, inSimulado, CdMotivo, inMovtoFuncao, count(*) As TotalRegDuplos" + vbNewLine +
                        "                     From " & pTabelaWork + vbNewLine +
                        "                    Group By CdMatricula, SqContrato, DtHistorico, CdCargo, nrNivelCargo, cdFuncaoCargo, inSimulado, CdMotivo, inMovtoFuncao", 0, glbDataBaseWorkODBC, rs)

        While rs.EOF = False
            If rs("TotalRegDuplos").Value > 1 Then

                ' The group's values are turned back into SQL literals. Dates use MM/dd/yyyy, and
                ' cdFuncaoCargo goes through TrataNulo with its quotes doubled so it fits inside a
                ' string literal.
                supConsultaSQL("Select CdMatricula, SqContrato, DtHistorico, CdCargo, nrNivelCargo, cdFuncaoCargo, inSimulado, CdMotivo, inMovtoFuncao,dtGeracao" &
                                " from " & pTabelaWork +
                                " where cdMatricula = " & rs("cdMatricula").Value &
                                " and SqContrato = " & rs("SqContrato").Value &
                                " and DtHistorico = '" & CDate(rs("DtHistorico").Value).ToString("MM/dd/yyyy") & "'" +
                                " and CdCargo = " & rs("CdCargo").Value &
                                " and nrNivelCargo = " & rs("nrNivelCargo").Value &
                                " and cdFuncaoCargo = '" & CStr(TrataNulo(rs("cdFuncaoCargo").Value, "S")).Replace("'", "''") & "'" +
                                " and inSimulado = " & rs("inSimulado").Value &
                                " and CdMotivo = " & rs("CdMotivo").Value &
                                " and inMovtoFuncao = " & rs("inMovtoFuncao").Value &
                                " order by dtGeracao ", 0, glbDataBaseWorkODBC, rsDupl)

                ' Only the first row after ordering is used, so the delete targets the earliest
                ' dtGeracao. A group of three copies with distinct times loses one row per run.
                If Not rsDupl.EOF Then
                    supExecutaSQL("Delete" &
                                  " from " & pTabelaWork +
                                  " where cdMatricula = " & rsDupl("cdMatricula").Value &
                                  " and SqContrato = " & rsDupl("SqContrato").Value &
                                  " and DtHistorico = '" & CDate(rsDupl("DtHistorico").Value).ToString("MM/dd/yyyy") & "'" +
                                  " and CdCargo = " & rsDupl("CdCargo").Value &
                                  " and nrNivelCargo = " & rsDupl("nrNivelCargo").Value &
                                  " and cdFuncaoCargo = '" & CStr(TrataNulo(rsDupl("cdFuncaoCargo").Value, "S")).Replace("'", "''") & "'" +
                                  " and inSimulado = " & rsDupl("inSimulado").Value &
                                  " and CdMotivo = " & rsDupl("CdMotivo").Value &
                                  " and inMovtoFuncao = " & rsDupl("inMovtoFuncao").Value &
                                  " and dtGeracao = '" & CDate(rsDupl("dtGeracao").Value).ToString("MM/dd/yyyy HH:mm:ss") & "'", 0, glbDataBaseWorkODBC)
                End If

                ' rsDupl is filled again for each duplicate group, so it is closed here before the
                ' next query reuses it.
                rsDupl.Close()
            End If

            rs.MoveNext()
        End While
        rs.Close()
    End Sub
#End Region

End Class
