' Builds the FichaFinanceiraHeader data through a fixed chain of steps, where each step runs only
' if the one before it succeeded, and then drops the work procedures. A failing step writes two
' lines to locFile, sets the shared glbRelatorioCancelado flag and ends with False; True comes
' back only after every step passes.
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary.VB6FileMethods

Partial Public Module modGPES
    Public Function VI_FFH_Gera_Rescisao_Pela_Data_Pagamento()
        VI_FFH_Gera_Rescisao_Pela_Data_Pagamento = False
        ' When this check is false, the function returns False without logging anything or setting
        ' glbRelatorioCancelado, so callers can tell this case apart only by that flag.
        If FichaFinanceiraHeader_SP_WORK_NBCASP Then
            If Not VI_FichaFinanceiraHeader_SP_Insert Then
                Call FilePrintLine6(locFile, "Ocorreu erro na criação da stored procedure FichaFinanceiraHeader")
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If
            If Not supCreateRecordset("EXEC sp_FichaFinanceiraHeader", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma) Then
                Call FilePrintLine6(locFile, "Ocorreu erro na criação da stored procedure FichaFinanceiraHeader")
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If
            If Not VI_FichaFinanceiraHeader_Update_Admissao Then
                Call FilePrintLine6(locFile, "Ocorreu erro na atualização da FichaFinanceiraHeader Admitidos")
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If
            If Not VI_FichaFinanceiraHeader_Update_Funcionario Then
                Call FilePrintLine6(locFile, "Ocorreu erro na atualização da FichaFinanceiraHeader Funcionario")
                Call FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Function
            End If
            ' The drop results are ignored, so a failed drop leaves the result True. The drops run
            ' only after all four steps pass, so any earlier exit leaves these procedures in
            ' place.
            Call supCreateRecordset("DROP PROCEDURE sp_WORK_NBCASP", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            Call supCreateRecordset("DROP PROCEDURE sp_FichaFinanceiraHeader", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
            Call supCreateRecordset("DROP PROCEDURE sp_FichaFinanceiraHeader_Reintegracao", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)

            VI_FFH_Gera_Rescisao_Pela_Data_Pagamento = True
        End If

    End Function


End Module
