''' <summary>
''' Adds nrProcJudAdmissao varchar(20) NULL to FuncionarioPadrao in the company step. It uses the
''' shared AdicionaColuna helper, which skips the ALTER when the column already exists.
''' </summary>
Public Class EmployeeDefaultLegalProcessColumnUpdate
    Inherits clsVersaoBase
    Public Sub New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaEstruturaTabelaFuncionarioPadrao()
    End Sub

    Public Sub AtualizaEstruturaTabelaFuncionarioPadrao()
        Call EmployeeDefaultTableColumnsUpdate.AdicionaColuna("FuncionarioPadrao", "nrProcJudAdmissao", "varchar(20) NULL")
    End Sub

End Class
