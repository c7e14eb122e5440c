' Reads the stored Cargo row for the code on the form and compares it with the form's fields. Only
' when auditing of DORVOLIXCargosAlterados is on and the row exists does it record the code with
' today's date. Because the check is against what the database still holds, it finds a change only
' when called before the form's values are written.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
''' <summary>
''' Logs the position in DORVOLIXCargosAlterados when the form's values differ from the stored Cargo
''' row.
''' </summary>
Public Class clsTriggerCargoFENRETEC
    Implements clsTriggerCargo

    Private Sub clsTriggerCargo_NotificarAlteracaoCargo(ByRef Formulario As frmCargo) Implements clsTriggerCargo.NotificarAlteracaoCargo
        Dim objRst As DAORecordset
        ''Verifica se alguma informação mudou em relação ao que existe no banco e grava as alterações do cargo

        glbSQL = "SELECT nrCargaHoraria, tpCargo, dsCargo, dtDesativacao, dtLeiCargo FROM Cargo WHERE cdCargo =" & CStr(Val(Formulario.mskCdCargo.Text))
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, objRst)


        If AuditaBaseDados("GP", "DORVOLIXCargosAlterados", "", " ", 0) And Not objRst.EOF Then
            ' Not over five equalities means any single differing field triggers the insert. Both
            ' date sides are formatted YYYY-MM-DD, so a stored date and the typed text compare as
            ' the same form of string.
            If Not (objRst("tpCargo").Value = Formulario.mskcdTipoCargo.Text And _
                objRst("dsCargo").Value = Formulario.txtDsCargo.Text And _
                objRst("nrCargaHoraria").Value = Formulario.msknrCargaHoraria.Text And _
                VB6Methods.Format6(objRst("dtLeiCargo").Value, "YYYY-MM-DD", 0, 0) = VB6Methods.Format6(Formulario.mskdtLeiCargo.Text, "YYYY-MM-DD", 0, 0) And _
                VB6Methods.Format6(objRst("dtDesativacao").Value, "YYYY-MM-DD", 0, 0) = VB6Methods.Format6(Formulario.mskdtDesativacao.Text, "YYYY-MM-DD", 0, 0)) Then
                glbSQL = "INSERT INTO DORVOLIXCargosAlterados (cdCargo, DtReferencia) VALUES ("
                glbSQL = glbSQL & CStr(Val(Formulario.mskCdCargo.Text)) & ", "
                glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                End If
            End If
        End If
    End Sub

End Class
