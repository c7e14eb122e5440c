''' <summary>
''' Adds the bit column inBBParticularidades to the InstalacaoCreditoBancario table of the company
''' database during the company-base upgrade, while the GPG upgrade step does nothing.
''' </summary>
Public Class BbParticularidadesUpgrade
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    Public Overrides Sub AtualizarGPG()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCampoBBParticularidades()
    End Sub

    Private Sub CriarCampoBBParticularidades()
        ' The INFORMATION_SCHEMA check runs the ALTER only when the column is absent, so running
        ' the upgrade again leaves the table unchanged.
        funExecutaSQLEx("IF NOT EXISTS(SELECT COLUMN_NAME
                                  FROM   INFORMATION_SCHEMA.COLUMNS
                                  WHERE  COLUMN_NAME = 'inBBParticularidades'
                                  AND    TABLE_NAME  = 'InstalacaoCreditoBancario')
                    BEGIN
                      ALTER TABLE InstalacaoCreditoBancario
                      ADD   inBBParticularidades BIT 
                    END", 512, glbDatabaseEmpresaODBC)

    End Sub

End Class
