' Seeds two SIOPE professional categories into the company database when AtualizarBaseEmpresa
' runs. Both have category type 2, with IDs 17 and 18.
Imports VB = Microsoft.VisualBasic

Imports GP.Global
Imports GP.DAO

Imports SUControls.SCD

Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GP.Comum

Public Class SiopeProfessionalCategoryUpdate
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        InsereRegistroSIOPECategoriaProfissional_Versao_21_1_9_2()
    End Sub

    Private Sub InsereRegistroSIOPECategoriaProfissional_Versao_21_1_9_2()
        ' Only ID 18 is checked. If it exists, neither insert runs, and if it is missing, both
        ' run, so the pair is treated as present or absent together.
        If Not supExisteSQL("SELECT TOP 1 ID FROM SIOPE_CATEGORIA_PROFISSIONAL WHERE ID = 18", 512, glbDatabaseEmpresaODBC) Then
            funExecutaSQLEx("Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (17,2,'Serviços de psicologia')", 512, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("Insert Into SIOPE_CATEGORIA_PROFISSIONAL (ID,ID_SIOPE_TIPO_CATEGORIA,DS_CATEGORIA_PROFISSIONAL) VALUES (18,2,'Serviço social')", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

End Class
