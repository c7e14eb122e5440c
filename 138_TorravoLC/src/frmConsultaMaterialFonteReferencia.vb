Imports SUControls

''' <summary>
''' The lookup (F2) of the materials and services of a price reference source, opened from the
''' item entry: the chosen material's code goes into the field.
''' </summary>
Public Class frmConsultaMaterialFonteReferencia

    Public Sub subF2MDI(ByVal parFormChamador As SUForm, ByVal parIdFonteReferencia As Integer, ByVal parCampo As Control)
        clsFonteReferenciaTCERepository.Material_ConsultaF2(parFormChamador, parIdFonteReferencia, parCampo)
    End Sub

End Class
