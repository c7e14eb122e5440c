' On each row change of trgDiasLicenca, sets which grid columns are editable from the selected
' row's campo5 code in LocDiasLicenca.
Imports SULibrary
Imports VBLibrary
Imports GP.DAO.clsMovimentoFaixaTempo
Imports SUControls
Imports GP.Dominio

Partial Public Class clrMovimentoFaixaTempo
    Inherits SUControlador

    Public Sub trgDiasLicenca_RowChange() Handles trgDiasLicenca.RowChange
        Try


            ' Codes T and P lock column 5; any other value, including empty, unlocks it.
            If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 = "T" Or LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 = "P" Then
                trgDiasLicenca.Column(5).Editable = False
            Else
                trgDiasLicenca.Column(5).Editable = True
            End If

            ' Only code F opens columns 9 and 10.
            If LocDiasLicenca(trgDiasLicenca.RowIndex).campo5 = "F" Then
                trgDiasLicenca.Column(9).Editable = True
                trgDiasLicenca.Column(10).Editable = True
            Else
                trgDiasLicenca.Column(9).Editable = False
                trgDiasLicenca.Column(10).Editable = False
            End If


        Catch Exception As Exception
            ' Any exception goes to supTrataErro, so it does not leave the event handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
