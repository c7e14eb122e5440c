' For a company whose branch is in the state SC, rebuilds the ChavePacote column of
' DORVOLIX_EVENTOLOTE in the company database as varchar(max) and keeps its data.
' AtualizarBaseEmpresa calls AtualizaTabelaFENRETEC, which gets the state abbreviation from
' RetornaSiglaUFEmpresa. That function joins Empresa and Filial in the company database, then
' looks up UnidadeFederacao in the GPG database. The GPG pass does nothing.
Imports SULibrary
Imports VBLibrary

Public Class FenreTecEventLoteUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizaTabelaFENRETEC()
    End Sub
    Private Sub AtualizaTabelaFENRETEC()
        Dim strSiglaUF As String = RetornaSiglaUFEmpresa()
        If strSiglaUF = "SC" Then
            ' Runs only when AuditaBaseDados returns nonzero for this table. The values go into
            ' campoWork first, so they survive when ChavePacote is dropped and re-added with the
            ' new type. Then they are copied back and the work column is dropped.
            If AuditaBaseDados("GP", "DORVOLIX_EVENTOLOTE", "", " ", 0) <> 0 Then
                funExecutaSQLEx("alter table DORVOLIX_EVENTOLOTE ADD campoWork varchar(max)", 512, glbDatabaseEmpresaODBC)
                funExecutaSQLEx("Update DORVOLIX_EVENTOLOTE set CampoWork = ChavePacote ", 512, glbDatabaseEmpresaODBC)
                funExecutaSQLEx("Alter Table DORVOLIX_EVENTOLOTE drop column ChavePacote", 512, glbDatabaseEmpresaODBC)
                funExecutaSQLEx("ALTER TABLE DORVOLIX_EVENTOLOTE ADD  ChavePacote varchar(max)", 512, glbDatabaseEmpresaODBC)
                funExecutaSQLEx("Update DORVOLIX_EVENTOLOTE set ChavePacote = CampoWork ", 512, glbDatabaseEmpresaODBC)
                funExecutaSQLEx("Alter Table DORVOLIX_EVENTOLOTE drop column CampoWork", 512, glbDatabaseEmpresaODBC)
            End If
        End If
    End Sub
    Public Function RetornaSiglaUFEmpresa() As String
        Dim SQL As String
        Dim rsTemp1 As DAORecordset
        Dim rsTemp2 As DAORecordset
        Dim strSiglaUF As String
        SQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        ' Stays empty when no Empresa/Filial row exists, when the UF query fails, or when it finds
        ' no match.
        strSiglaUF = ""
        If supConsultaSQL(SQL, 0, glbDatabaseEmpresaODBC, rsTemp1) Then
            If Not rsTemp1.EOF Then
                ' Only the first joined row is used, and its cdPais and cdUF select the state
                ' record.
                If Not supConsultaSQL("SELECT * FROM UnidadeFederacao" &
                                      " WHERE cdPais = " & rsTemp1("cdPais").Value.ToString &
                                      " AND   cdUF =" & rsTemp1("cdUF").Value.ToString, 0, glbDataBaseODBC, rsTemp2) Then
                    ' Closed here because the jump to L_Saida skips the close below.
                    rsTemp1.Close()
                    GoTo L_Saida
                End If
                If Not rsTemp2.EOF Then
                    strSiglaUF = rsTemp2("sgUF").Value.ToString
                End If
                rsTemp2.Close()
            End If
            rsTemp1.Close()
        End If
L_Saida:
        RetornaSiglaUFEmpresa = strSiglaUF
    End Function
End Class
