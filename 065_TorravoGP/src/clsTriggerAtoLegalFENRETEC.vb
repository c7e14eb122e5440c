' Both notifications do the same work and ignore every table code except 1, and they never read
' the Formulario argument. The position code is taken from the global glbChaveAtoL as it stands
' when the call is made. The row goes in through supCreateRecordset on the company database, with
' today's date as DtReferencia.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Records a position in DORVOLIXCargosAlterados whenever a legal act for table 1 is included or
''' changed.
''' </summary>
Public Class clsTriggerAtoLegalFENRETEC
    Implements clsTriggerAtoLegal

    Private Sub clsTriggerAtoLegal_NotificarAlteracaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarAlteracaoAtoLegalTabela

        If CdTabela = 1 Then
            ' The insert runs only when AuditaBaseDados returns True for module GP and table
            ' DORVOLIXCargosAlterados.
            If AuditaBaseDados("GP", "DORVOLIXCargosAlterados", "", " ", 0) Then
                glbSQL = "INSERT INTO DORVOLIXCargosAlterados (cdCargo, DtReferencia) VALUES ("
                ' Val keeps the leading number of the key text: "15" and "15/2" both give 15, and
                ' text without leading digits gives 0.
                glbSQL = glbSQL & CStr(Val(glbChaveAtoL)) & ", "
                ' Today's date is written as month/day/year between # signs, the date literal form
                ' this SQL uses.
                glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the change notification, run on inclusion.
    ''' </summary>
    Private Sub clsTriggerAtoLegal_NotificarInclusaoAtoLegalTabela(ByVal CdTabela As Short, ByRef Formulario As frmCadastraAtoLegal) Implements clsTriggerAtoLegal.NotificarInclusaoAtoLegalTabela

        If CdTabela = 1 Then
            If AuditaBaseDados("GP", "DORVOLIXCargosAlterados", "", " ", 0) Then
                glbSQL = "INSERT INTO DORVOLIXCargosAlterados (cdCargo, DtReferencia) VALUES ("
                glbSQL = glbSQL & CStr(Val(glbChaveAtoL)) & ", "
                glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "# "
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                End If
            End If
        End If

    End Sub

End Class
