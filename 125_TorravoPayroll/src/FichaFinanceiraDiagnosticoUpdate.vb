' Creates the DIAGNOSTICO_FICHA_FINANCEIRA table through glbDataBaseODBC when AtualizarGPG runs,
' and the company-database step does nothing. The table's primary key Id is an identity, so
' inserts need not supply it.
Option Explicit On

Imports SULibrary

Public Class FichaFinanceiraDiagnosticoUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
        Call CriaTabelaDiagnosticoFichaFinanceira()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

    Private Sub CriaTabelaDiagnosticoFichaFinanceira()
        ' The table is created for every audit result other than -1, and the column and index
        ' arguments here are single spaces.
        If AuditaBaseDados_AuditaDB("GP", "DIAGNOSTICO_FICHA_FINANCEIRA", " ", " ", 0) <> -1 Then
            Call funExecutaSQLEx("CREATE TABLE DIAGNOSTICO_FICHA_FINANCEIRA(
                            Id INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
                            CdPessoa INT NOT NULL,
                            NmPessoa NVARCHAR(255) NULL,
                            CdMatricula INT NOT NULL,
                            SqContrato SMALLINT NOT NULL,
                            FichaMes02 NVARCHAR(4) NULL,
                            FichaMes03 NVARCHAR(4) NULL,
                            CdEmpresa SMALLINT NOT NULL,
                            DbEmpresa NVARCHAR(255) NULL
                        )", 512, glbDataBaseODBC)
        End If
    End Sub
End Class
