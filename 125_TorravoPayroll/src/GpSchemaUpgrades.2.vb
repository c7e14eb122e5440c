' Brings the payroll schema up to date by adding missing columns to Pessoa, Funcionario,
' TipoAdmissao and TipoDesligamento. Each change is guarded by an AuditaBaseDados check, so a
' column that already passes is skipped and the routines can run again. Every statement goes
' through the shared glbSQL string and supCreateRecordset, and its Boolean result decides whether
' to continue or call subTrataErro and leave the routine. Columns whose type changes are rebuilt
' in steps: copy to a work column, drop, re-add and convert back. Pessoa and Funcionario live in
' the company database, and the two Tipo tables in the glbDatabase connection.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlTypes
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.modSUCTRL
Imports GP.Global

Partial Module GpSchemaUpgrades

    ''' <summary>
    ''' Steps run top to bottom, and any failure ends the routine at that step, so every column
    ''' checked after the failing one is left for the next run.
    ''' </summary>
    Sub subAtualizaTabela_Pessoa()

        ' A block runs only when AuditaBaseDados returns False for the column, so a column that
        ' already exists is never altered again.
        If Not AuditaBaseDados("GP", "Pessoa", "nrRegistroOC") Then

            ' NOT NULL with DEFAULT ' ' lets the column be added to a populated table, because
            ' every existing row receives a single space instead of NULL.
            glbSQL = "ALTER TABLE Pessoa ADD nrRegistroOC VARCHAR(14) NOT NULL DEFAULT ' '"
            ' A False result means the statement failed; subTrataErro handles the error and Exit
            ' Sub stops the remaining steps, which leaves the schema part-way upgraded until the
            ' next run.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dsOrgaoEmissorOC") Then

            glbSQL = "ALTER TABLE Pessoa ADD dsOrgaoEmissorOC VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dtExpedicaoOC") Then

            ' Date columns are added without NOT NULL or a default, so existing rows hold NULL
            ' until a date is entered.
            glbSQL = "ALTER TABLE Pessoa ADD dtExpedicaoOC Datetime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dtValidadeOC") Then

            glbSQL = "ALTER TABLE Pessoa ADD dtValidadeOC Datetime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dsObservacaoDeficiencia") Then

            glbSQL = "ALTER TABLE Pessoa ADD dsObservacaoDeficiencia VARCHAR(255) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "cdUFCNH") Then

            glbSQL = "ALTER TABLE Pessoa ADD cdUFCNH VARCHAR(2) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dtPrimeiraCNH") Then

            glbSQL = "ALTER TABLE Pessoa ADD dtPrimeiraCNH Datetime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "nmOrgaoEmissorRNE") Then

            glbSQL = "ALTER TABLE Pessoa ADD nmOrgaoEmissorRNE VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "dtExpedicaoRNE") Then

            glbSQL = "ALTER TABLE Pessoa ADD dtExpedicaoRNE Datetime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' This check also passes a type letter and a zero, unlike the plain column checks. Its
        ' body rebuilds dtAnoChegada from an integer year into a Datetime.
        If Not AuditaBaseDados("GP", "Pessoa", "dtAnoChegada", "D", 0) Then

            ' The work column keeps the old integer values while dtAnoChegada is dropped and
            ' recreated under the same name.
            glbSQL = "ALTER TABLE Pessoa ADD dtAnoChegadaW Integer "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The copy must come before the drop, or every stored year would be lost when the
            ' column goes.
            glbSQL = "Update Pessoa set dtAnoChegadaW = dtAnoChegada"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The column is dropped only when supTrataDependenciaTabela returns True. Otherwise
            ' the routine exits with dtAnoChegadaW still holding the copied years and dtAnoChegada
            ' unchanged.
            If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "Pessoa", "dtAnoChegada", 2) = True Then
                glbSQL = "Alter Table Pessoa drop column dtAnoChegada"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                glbSQL = "ALTER TABLE Pessoa ADD dtAnoChegada Datetime "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' The year is turned into a first-of-January date: a stored 1998 becomes the
                ' string '01/01/1998', which the server converts to a Datetime. Day and month are
                ' both 01, so the literal reads the same under either day-month order. Rows with 0
                ' or NULL keep a NULL date.
                glbSQL = "Update Pessoa set dtAnoChegada = '01/01/' + Convert(VarChar,dtAnoChegadaW)"
                glbSQL = glbSQL & " WHERE dtAnoChegadaW > 0          "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' The work column is removed only after the conversion update has succeeded, and
                ' again only when the dependency call returns True.
                If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "Pessoa", "dtAnoChegadaW", 2) = True Then
                    glbSQL = "Alter Table Pessoa drop column dtAnoChegadaW"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Call subTrataErro()
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' tpVistoEstrangeiro is rebuilt from a letter code ('P' or 'T') into an integer that holds
        ' the ID of an eSocial_CampoItem row.
        If Not AuditaBaseDados("GP", "Pessoa", "tpVistoEstrangeiro", "N", 0) Then

            ' The work column is nullable and has no default, so it takes the old values exactly
            ' as they are, NULLs included.
            glbSQL = "ALTER TABLE Pessoa ADD tpVistoEstrangeiroW varchar(15) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "Update Pessoa set tpVistoEstrangeiroW = tpVistoEstrangeiro"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "Pessoa", "tpVistoEstrangeiro", 2) = True Then
                glbSQL = "Alter Table Pessoa drop column tpVistoEstrangeiro"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Default 0 means any row whose old code was neither 'P' nor 'T' ends up with 0
                ' after the two updates below.
                glbSQL = "ALTER TABLE Pessoa ADD tpVistoEstrangeiro INTEGER not null default 0 "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Lookup runs against the glbDatabase connection rather than the company database,
                ' and it fetches only items '1' and '2' of the classTrabEstrang field together
                ' with their IDs.
                glbSQL = " SELECT eSocial_CampoItem.ID,CD_ITEM,DS_ITEM FROM eSocial_Campo, eSocial_CampoItem "
                glbSQL = glbSQL & " WHERE nm_campo = 'classTrabEstrang'"
                glbSQL = glbSQL & " And  id_campo = eSocial_Campo.id"
                glbSQL = glbSQL & " And CD_ITEM in('1','2')"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Both stay 0 if the matching item row is missing, and in that case the updates
                ' below write 0.
                Dim intVistoP, intVistoT As Integer

                ' glbSnapShot holds the rows returned by the preceding call. CD_ITEM '1' maps to
                ' the 'P' code and anything else, which the filter limits to '2', maps to 'T'. If
                ' an item appears twice, the last row read wins.
                While glbSnapShot.EOF = False

                    If glbSnapShot("CD_ITEM").Value = "1" Then
                        intVistoP = glbSnapShot("ID").Value
                    Else
                        intVistoT = glbSnapShot("ID").Value
                    End If

                    glbSnapShot.MoveNext()
                End While

                ' The shared snapshot is closed before the next supCreateRecordset call reuses the
                ' global.
                glbSnapShot.Close()

                ' Example: if item '1' has ID 57, every row whose old code was 'P' gets
                ' tpVistoEstrangeiro = 57.
                glbSQL = "Update Pessoa set tpVistoEstrangeiro = " & CStr(intVistoP)
                glbSQL = glbSQL & " where tpVistoEstrangeiroW = 'P'"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                glbSQL = "Update Pessoa set tpVistoEstrangeiro = " & CStr(intVistoT)
                glbSQL = glbSQL & " where tpVistoEstrangeiroW = 'T'"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' The letter-code work column is dropped only after both mappings are written. If
                ' the dependency call fails, the routine exits and the work column stays behind.
                If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "Pessoa", "tpVistoEstrangeiroW", 2) = True Then
                    glbSQL = "Alter Table Pessoa drop column tpVistoEstrangeiroW"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Call subTrataErro()
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Pessoa", "nrRegistroObito") Then

            ' Unlike the other text columns, this one has a default but no NOT NULL, so the column
            ' accepts NULL.
            glbSQL = "ALTER TABLE Pessoa ADD nrRegistroObito VARCHAR(32) DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                ' As the last step, it has nothing after it to skip, so no Exit Sub follows the
                ' error handler.
                Call subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works on the glbDatabase connection under the "GPG" audit group, not on the company
    ''' database.
    ''' </summary>
    Sub subAtualizaTabela_TipoAdmissao()

        If Not AuditaBaseDados("GPG", "TipoAdmissao", "cdTpAdmissao_eSocial") Then

            ' Default 0 leaves every existing admission type without an eSocial code until one is
            ' assigned.
            glbSQL = "ALTER TABLE TipoAdmissao ADD cdTpAdmissao_eSocial INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as TipoAdmissao: a single guarded column added on the glbDatabase connection.
    ''' </summary>
    Sub subAtualizaTabela_TipoDesligamento()

        If Not AuditaBaseDados("GPG", "TipoDesligamento", "cdMtvDeslig_eSocial") Then

            glbSQL = "ALTER TABLE TipoDesligamento ADD cdMtvDeslig_eSocial INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the eSocial-related columns to Funcionario and fills some of them from the current
    ''' data, using item IDs looked up through clseSocialValida. A failure at any step ends the
    ''' routine as in the Pessoa upgrade.
    ''' </summary>
    Sub UpdateEmployeeTable()

        ' RetornaCampoID takes a field name and RetornaCampoItemID takes that ID plus an item
        ' number. Their result is written into the new columns as an ID, not as the raw code.
        Dim objeSocial_Valida As New clseSocialValida
        Dim intTemp As Integer

        If Not AuditaBaseDados("GP", "Funcionario", "indAdmissao") Then
            glbSQL = "ALTER TABLE Funcionario ADD indAdmissao INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Only rows without a reintegration date receive item 1 of indAdmissao. Reintegrated
            ' employees keep the column default of 0.
            intTemp = objeSocial_Valida.RetornaCampoItemID(objeSocial_Valida.RetornaCampoID("indAdmissao"), 1)
            glbSQL = "Update Funcionario set indAdmissao = " & CStr(intTemp) & " where dtReintegracao is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "nrProcessoJudicialAdmissao") Then

            glbSQL = "ALTER TABLE Funcionario ADD nrProcessoJudicialAdmissao varchar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "indProvimento") Then
            glbSQL = "ALTER TABLE Funcionario ADD indProvimento INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "tpContrato") Then
            glbSQL = "ALTER TABLE Funcionario ADD tpContrato INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' The two updates use complementary WHERE clauses on dtFimContrato, so every existing
            ' row gets a contract type. Rows with no end date get item 1 of tpContr.
            intTemp = objeSocial_Valida.RetornaCampoItemID(objeSocial_Valida.RetornaCampoID("tpContr"), 1)
            glbSQL = "Update Funcionario set tpContrato = " & CStr(intTemp) & " where dtFimContrato is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Rows with an end date get item 2 of tpContr.
            intTemp = objeSocial_Valida.RetornaCampoItemID(objeSocial_Valida.RetornaCampoID("tpContr"), 2)
            glbSQL = "Update Funcionario set tpContrato = " & CStr(intTemp) & " where not(dtFimContrato is null)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "Funcionario", "cdMotivoContratoTemporario") Then
            glbSQL = "ALTER TABLE Funcionario ADD cdMotivoContratoTemporario INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "cdNaturezaAtividade") Then
            glbSQL = "ALTER TABLE Funcionario ADD cdNaturezaAtividade INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Only contracts with no end date are set to item 1 of natAtividade. Rows with
            ' dtFimContrato filled keep 0.
            intTemp = objeSocial_Valida.RetornaCampoItemID(objeSocial_Valida.RetornaCampoID("natAtividade"), 1)
            glbSQL = "Update Funcionario set cdNaturezaAtividade = " & CStr(intTemp) & " where dtFimContrato is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "dtNomeacao") Then
            glbSQL = "ALTER TABLE Funcionario ADD dtNomeacao DateTime "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Each existing employee's nomination date is seeded from the admission date, so the
            ' new column is not left NULL for current rows.
            glbSQL = "Update Funcionario set dtNomeacao = dtAdmissao"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "dsSalarioVariavel") Then
            glbSQL = "ALTER TABLE Funcionario ADD dsSalarioVariavel varchar(90) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "cdTipoReintegracao") Then
            glbSQL = "ALTER TABLE Funcionario ADD cdTipoReintegracao INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "nrProcessoJudicialReintegracao") Then

            ' Unlike the other added columns, this one is nullable and has no default, so existing
            ' rows hold NULL.
            glbSQL = "ALTER TABLE Funcionario ADD nrProcessoJudicialReintegracao varchar(20) NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "nrLeiAnistia") Then
            glbSQL = "ALTER TABLE Funcionario ADD nrLeiAnistia INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' As the final step, it has nothing after it to skip, so no Exit Sub follows the error
        ' handler.
        If Not AuditaBaseDados("GP", "Funcionario", "inReintegracaoPagaJuizo") Then
            glbSQL = "ALTER TABLE Funcionario ADD inReintegracaoPagaJuizo INTEGER NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If

    End Sub


End Module
