' Selects and runs the version-update trigger that matches the company's state, and offers a
' single call for the SC initial load. RetornaSiglaUFEmpresa reads the company joined to its
' branch from the company database, then looks up the state abbreviation by country and state
' codes in the main database. Atualiza_TCE_Versao switches on that abbreviation to pick the
' trigger class and calls its AtualizaVersao.
Imports SULibrary
Imports VBLibrary

Module modTCEVersao

    Public Function RetornaSiglaUFEmpresa() As String
        Dim adoEmpresa As DAORecordset
        Dim adoUnidadeFederacao As DAORecordset
        Dim sql As String
        Dim sgUF As String

        sql = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        sgUF = ""

        ' Returns "" when either query fails or finds no row. Only the first company row is used,
        ' and once the company recordset is opened it is closed on every path.
        If supConsultaSQL(sql, 0, modComum.glbDatabaseEmpresaODBC, adoEmpresa) Then
            If Not adoEmpresa.EOF Then
                If Not supConsultaSQL("SELECT * FROM UnidadeFederacao" & " WHERE cdPais = " & adoEmpresa("cdPais").Value & " AND   cdUF =" & adoEmpresa("cdUF").Value, 0, glbDataBaseODBC, adoUnidadeFederacao) Then
                    adoEmpresa.Close()
                    Return sgUF
                End If
                If Not adoUnidadeFederacao.EOF Then
                    sgUF = adoUnidadeFederacao("sgUF").Value
                End If
                adoUnidadeFederacao.Close()
            End If
            adoEmpresa.Close()
        End If
        Return sgUF
    End Function

    Public Sub Atualiza_TCE_Versao()
        Dim sgUF As String
        Dim trigger As clsTriggerTCE_DB

        sgUF = RetornaSiglaUFEmpresa()

        ' Unmatched values, including the "" from a failed lookup, fall to Case Else and use
        ' clsTriggerTCE_DBClass.
        Select Case sgUF
            Case "SP"
                trigger = New clsTriggerTCESP_Versao
            Case "ES"
                trigger = New clsTriggerTCEES_Versao
            Case "PE"
                trigger = New clsTriggerTCEPE_Versao
            Case "PR"
                trigger = New clsTriggerTCEPR_Versao
            Case "SC"
                ' SC is the one state mapped to the FENRETEC trigger instead of a TCE-named class.
                trigger = New clsTriggerFENRETEC_Versao
            Case "RS"
                trigger = New clsTriggerTCERS_Versao
            Case "MG"
                trigger = New clsTriggerTCEMG_Versao
            Case "RJ"
                trigger = New clsTriggerTCERJ_Versao
            Case "RO"
                trigger = New clsTriggerTCERO_Versao
            Case Else
                trigger = New clsTriggerTCE_DBClass
        End Select

        trigger.AtualizaVersao()
    End Sub

    Public Sub CargaInicialSC()
        Dim cargaSC As New FenreTecCargaInicial

        cargaSC.EfetuarCargaInicial(True, "")
    End Sub


End Module
