''' <summary>
''' Rewrites nrMesesProgressao values of 99999 to 9999 in SalarioFaixa in the company database.
''' Other values stay as they are, and AtualizarGPG does nothing.
''' </summary>
Public Class SalaryRangeFixUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub
    Public Overrides Sub AtualizarBaseEmpresa()
        CorrecaoFaixaSalarial()
    End Sub

    Public Sub CorrecaoFaixaSalarial()

        funExecutaSQLEx("update SalarioFaixa
                                set nrMesesProgressao = 9999
                              where nrMesesProgressao = 99999", 128, glbDatabaseEmpresaODBC)

    End Sub

End Class
