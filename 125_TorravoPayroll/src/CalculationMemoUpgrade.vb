''' <summary>
''' Adds a TEXT column MemoriaCalculo to FICHAFINANCEIRA in the company database, only when
''' AuditaBaseDados returns 0; AtualizarGPG does nothing.
''' </summary>
Public Class CalculationMemoUpgrade
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriaCampoMemoriaDeCalculo()
    End Sub

    Private Sub CriaCampoMemoriaDeCalculo()
        Dim intRet As Integer = AuditaBaseDados("GP", "FICHAFINANCEIRA", "MemoriaCalculo", "", 0)

        If intRet = 0 Then
            funExecutaSqlEx("ALTER TABLE FICHAFINANCEIRA ADD MemoriaCalculo TEXT",
                            PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub


End Class
