' Looks up, for one contract of a registration, the branch recorded on the earliest branch-type
' transfer dated on or after admission, returning 0 when no such transfer exists.
Option Strict Off
Option Explicit On

Imports Torravo.SU.Diversos
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.String
Imports VBLibrary.VB6

Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador

    '********************************************************************************************
    'Faz a busca da filial original de admissão.
    '********************************************************************************************
    Private Function BuscaFilialOriginalAdmissao(Matricula As Double, SequenciaContrato As Short, DataAdmissao As Date) As Short
        Dim rs As VBLibrary.DAORecordset

        ' TOP 1 with ascending ORDER BY DtTransferencia keeps only the earliest type 'F' transfer
        ' on or after admission; the admission date is written into the SQL text as
        ' month/day/year.
        modRotinasComExcessao.funCreateRecordsetEx(String.Format("SELECT TOP 1 CdFilialTransf AS Filial FROM HistoricoLotacao 
                            WHERE CDmatricula = {0}
                              AND sqContrato  = {1}							  
							 AND TpTransferencia =  'F'
                              and dttransferencia >= '{2}'
							 ORDER BY DtTransferencia ",
                                       Matricula, SequenciaContrato, VBLibrary.VB6Methods.Format6(DataAdmissao.ToString(), "mm/dd/yyyy", 0, 0)),
                                       512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       SULibrary.TipoRecordset.trsPadrao, SULibrary.modSUSQL.glbPlataforma, rs)
        ' An empty result means no qualifying transfer, so 0 is returned as the branch.
        If rs.EOF Then
            BuscaFilialOriginalAdmissao = 0
        Else
            BuscaFilialOriginalAdmissao = rs("Filial").Value
        End If
    End Function

End Class
