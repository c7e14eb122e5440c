''' <summary>
''' Adds the cdInstrucaoMovimento INT column to INSTALACAOCREDITOBANCARIO in the company database.
''' The ALTER runs only when AuditaBaseDados returns 0 for that column, and AtualizarGPG does
''' nothing.
''' </summary>
Public Class BankCreditInstallmentUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        IncluirCampoCdInstrucaoMovimentoEmInstalacaoCreditoBancario()
    End Sub

    Public Sub IncluirCampoCdInstrucaoMovimentoEmInstalacaoCreditoBancario()

        If AuditaBaseDados("GP", "INSTALACAOCREDITOBANCARIO", "cdInstrucaoMovimento", " ", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE INSTALACAOCREDITOBANCARIO ADD  cdInstrucaoMovimento INT", 128, glbDatabaseEmpresaODBC)

        End If

    End Sub

End Class
