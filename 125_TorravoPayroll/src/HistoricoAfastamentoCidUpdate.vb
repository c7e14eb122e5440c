' Normalises cdCID across the company's absence history with one statement run by
' AtualizarBaseEmpresa.
Imports VBLibrary
Imports GP.Comum
Imports GP.DAO
Imports GP.Global
Imports SULibrary.modSUSQL


Public Class HistoricoAfastamentoCidUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub


    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizarCampoCID_NuloParaBranco()
    End Sub

    Private Sub AtualizarCampoCID_NuloParaBranco()
        ' Every row is updated: NULL becomes an empty string, and other values lose leading and
        ' trailing spaces, so ' X1 ' becomes 'X1'.
        funExecutaSQLEx("UPDATE HISTORICOAFASTAMENTO
                    SET cdCID = CASE WHEN cdCID IS NULL THEN '' ELSE LTRIM(RTRIM(cdCID)) END", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
