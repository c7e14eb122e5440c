Partial Public Module modCALCULO

    ''' <summary>
    ''' The calculation's run lock: creates the global temporary table ##Calc plus the company's
    ''' code, which DestroiTabelaTempCalculo drops when the run ends. False when it cannot be
    ''' created, that is when another run of the same company holds it (the callers then tell
    ''' "Existe cálculo da folha em andamento.").
    ''' </summary>
    Public Function CriaTabelaTempCalculo() As Boolean
        Dim cdEmpresa As String

        cdEmpresa = TraduzBancoDadosINI(glbCdEmpresa, "")
        cdEmpresa = LimpaDados(cdEmpresa, 0)

        Try
            glbDatabaseEmpresaODBC.Execute("Create table ##Calc" & cdEmpresa & " (inCalculo SMALLINT)", 0)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
