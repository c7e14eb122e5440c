' Works in the company database. When AuditaBaseDados returns 0, it adds inRecolheuINSSEmpresa13
' to HistoricoRescisao. It then creates a HISTORICORESCISAO row for each FUNCIONARIO contract that
' has a dtRescisao but no history row. The column step must run first, because every generated
' INSERT lists inRecolheuINSSEmpresa13. A snapshot recordset feeds InsereHistoricoRescisao one
' record at a time. Each insert is built from that record's fields plus fixed values.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class SeveranceHistoryUpdate
    Inherits clsVersaoBase

	Public Sub New()
	End Sub

	Public Overrides Sub AtualizarGPG()
		
	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaHistoricoRescisao()
        Call MatriculaComDtRescisaoSemHistorico()
	End Sub
    Private Sub AtualizaHistoricoRescisao()
        ' Only a result of exactly 0 triggers the ALTER. The column is NOT NULL with a default of
        ' 0, so existing rows are filled with 0.
        If AuditaBaseDados("GP", "HistoricoRescisao", "inRecolheuINSSEmpresa13", "", 0) = 0 Then
            ' The statement is built in the shared glbSQL rather than a local variable, so glbSQL
            ' still holds this text after the call returns.
            glbSQL = "alter table HistoricoRescisao add inRecolheuINSSEmpresa13 smallint not null default 0"
            Call supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
        End If
    End Sub
    Private Sub MatriculaComDtRescisaoSemHistorico()
        Dim sqlMatriculaRescisao As String

        ' NOT EXISTS matches history on both CdMatricula and SqContrato, so each contract of a
        ' matricula is checked separately. Contracts that already got a row are not selected
        ' again.
        sqlMatriculaRescisao = "SELECT cdMatricula," & Chr(13) &
                               "       SqContrato," & Chr(13) &
                               "       dtRescisao," & Chr(13) &
                               "       CdDesligamento" & Chr(13) &
                               "  FROM FUNCIONARIO F" & Chr(13) &
                               " WHERE dtRescisao IS NOT NULL" & Chr(13) &
                               "   AND NOT EXISTS (SELECT *" & Chr(13) &
                               "                     FROM HISTORICORESCISAO H" & Chr(13) &
                               "                    WHERE H.CdMatricula = F.cdMatricula" & Chr(13) &
                               "                      AND H.SqContrato = F.SqContrato)"

        Dim snpFuncionarioSemHistResc As DAORecordset

        ' The result is opened as a snapshot, so the loop walks a fixed result set while it
        ' inserts rows into HISTORICORESCISAO.
        Call funCreateRecordsetEx(sqlMatriculaRescisao, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionarioSemHistResc)

        ' An empty result closes the recordset and returns before the loop starts.
        If snpFuncionarioSemHistResc.EOF Then
            snpFuncionarioSemHistResc.Close()
            Exit Sub
        End If

        ' Rows are inserted one at a time as the snapshot advances. If the loop is interrupted,
        ' the contracts already inserted drop out of the select on the next run.
        Do While Not snpFuncionarioSemHistResc.EOF
            Call InsereHistoricoRescisao(snpFuncionarioSemHistResc)
            snpFuncionarioSemHistResc.MoveNext()
        Loop

        snpFuncionarioSemHistResc.Close()
    End Sub

    ''' <summary>
    ''' Reads only the current record of the recordset it is given. The caller owns the recordset,
    ''' advances it and closes it.
    ''' </summary>
    Private Shared Sub InsereHistoricoRescisao(ByVal snpFuncionarioSemHistResc As DAORecordset)
        Dim sqlInsHistorico As String

        ' {0}, {1}, {5}, {6}, {8} and {9} all receive dtRescisao formatted by Format6 as
        ' mm/dd/yyyy inside quotes, so the server must read those literals month first. {7}, which
        ' is DtInicioServico, is fixed at 01/01/1900. {2} to {4} are inserted without quotes, so
        ' they must read as SQL values as they stand. {10} is a new GUID for UId. Every other
        ' column gets a literal, for example 'S' for TpAvisoPrevio and NULL for DtAvisoPrevio.
        sqlInsHistorico = String.Format("INSERT INTO [dbo].[HISTORICORESCISAO]
           ([dtEmissaoTermo]
           ,[dtTermoRescisao]
           ,[CdMatricula]
           ,[SqContrato]
           ,[CdDesligamento]
           ,[DtRescisao]
           ,[DtSaldoSalario]
           ,[TpAvisoPrevio]
           ,[NrDiasAvisoPrevio]
           ,[DtAvisoPrevio]
           ,[DtInicioServico]
           ,[DtFinalServico]
           ,[NrMesesServico]
           ,[NrMesesIndenizado]
           ,[InPagtoJuntoFolha]
           ,[InPagaDiaDesligamento]
           ,[InRecolheGRFP]
           ,[DtPagtoRescisao]
           ,[InSaldoSalario]
           ,[InSaldoSalarioAnalitico]
           ,[InFeriasVencidas]
           ,[InFeriasProporcionais]
           ,[In13Salario]
           ,[pcFGTSMulta]
           ,[cdTipoMediaAvisoPrevio]
           ,[inColetivo]
           ,[inFGTSAntGRFP]
           ,[in14Sal]
           ,[inSemPagtoFer13s]
           ,[CdTipoContrato]
           ,[PerPensaoAlimenticiaTRCT]
           ,[PerPensaoAlimenticiaFGTS]
           ,[NrDiasAdicionaisAvisoPrevio]
           ,[NR_DIASFERVENCSEMREMUNERACAO]
           ,[NR_DIASFERPROPSEMREMUNERACAO]
           ,[nrideRecPgto]
           ,[nrProcTrab]
           ,[dsObservacao]
           ,[InPagarFeriasDobro]
           ,[nrPeriodosVencidos]
           ,[inRecolheuINSSEmpresa13]
           ,[UId])
     VALUES
           ('{0}',
           '{1}',
{2},
{3},
{4},
'{5}',
'{6}',
'S',
0,
NULL,
'{7}',
'{8}',
0,
0,
'N',
'S',
'N',
'{9}',
'',
'',
'',
'',
'',
0,
0,
'N',
'N',
'',
0,
'-1',
0,
0,
0,
0,
0,
1,
'',
'',
0,
0,
0,
'{10}')", Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           snpFuncionarioSemHistResc("cdMatricula").Value,
                                           snpFuncionarioSemHistResc("SqContrato").Value,
                                           snpFuncionarioSemHistResc("CdDesligamento").Value,
                                           Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           Format6("01/01/1900", "mm/dd/yyyy", 0, 0),
                                           Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           Format6(snpFuncionarioSemHistResc("dtRescisao").Value, "mm/dd/yyyy", 0, 0),
                                           supGeraGUID()
            )

        ' Runs the single built INSERT on the company connection.
        Call funExecutaSQLEx(sqlInsHistorico, 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
