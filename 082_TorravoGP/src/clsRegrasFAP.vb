Public Class clsRegrasFAP


    ''' <summary>
    ''' Clears enviaFap on every InstalacaoFPAS row of the current company database.
    ''' </summary>
    Public Sub ResetarConfiguracoesFAP()

        funExecutaSQLEx(
            "UPDATE InstalacaoFPAS SET enviaFap = 0",
            512, modComum.glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Resta as configurações dos FPAS da empresa corrente para uma empresa especificada.
    ''' </summary>
    ''' <remarks>Esserencial ter na conexão o banco da Empresa corrente aberto.</remarks>
    Public Sub ResetarConfiguracoesFAP(ByVal nmBancoFisico As String, ByVal statusCheck As Integer)

        ' Writes statusCheck into enviaFap for every row in the named database. It runs
        ' through the current company connection, so that connection must be open.
        funExecutaSQLEx(
            String.Format("UPDATE {0}..InstalacaoFPAS SET enviaFap = {1}", nmBancoFisico, statusCheck),
            512, modComum.glbDatabaseEmpresaODBC)

    End Sub

End Class
