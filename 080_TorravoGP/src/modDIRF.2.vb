' Upgrades the database schema in place, step by step. Most steps ask AuditaBaseDados about one
' column and, when it returns False, run ALTER TABLE and then an UPDATE that sets the new column's
' NULLs to 0 in existing rows. Every statement is built in the shared glbSQL string and run by
' supCreateRecordset against glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, so each
' statement must be complete before its call. One step rebuilds RaisAcerto inside a transaction:
' it copies the table to RaisAcertoTemp, drops and recreates it, then reinserts every row with
' INSERTs built from literals.
Imports SULibrary
Imports VBLibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs its steps in a fixed top-to-bottom order. The column steps are guarded by
    ''' AuditaBaseDados, and most of them skip their ALTER when run again. Outside the RaisAcerto
    ''' block the Boolean returned by supCreateRecordset is ignored, so a failed statement does not
    ''' stop the later steps.
    ''' </summary>
    Private Sub zzz_subAtualizaRotinasAnuais()

        ' A False result means inTotalizaFilial has to be added, so the ALTER and its first
        ' NULL-to-0 fill run only in that case.
        If Not AuditaBaseDados("GP", "InstalacaoRais", "inTotalizaFilial", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais " & _
                     "ADD COLUMN inTotalizaFilial SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET inTotalizaFilial = 0 WHERE inTotalizaFilial IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)
        End If

        ' Runs on every call, not only after the column is added, so rows that later get a NULL
        ' inTotalizaFilial are set back to 0 the next time this routine runs.
        glbSQL = "UPDATE InstalacaoRais SET inTotalizaFilial = 0 WHERE inTotalizaFilial IS NULL"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)


        ' These six routines run on every call, one after another in this order, before the
        ' remaining column checks.
        Call CriaTabelaGrauInstrucaoRais()

        Call zzz_AtualizaTabelaPrametroCompLaser()

        Call zzz_AtualizaCamposOBSATIX()

        Call zzz_AtualizaCamposCLELIO1()

        Call zzz_AtualizaCampos2006()

        Call zzz_AcertoRais2007()

        Call zzz_CriaTabelaComprovanteWEB()

        ' Adds NrPis to Responsavel when the check returns False; the UPDATE that follows gives
        ' existing rows 0 instead of NULL.
        If Not AuditaBaseDados("GP", "Responsavel", "NrPis", " ", 0) Then
            glbSQL = "ALTER TABLE Responsavel " & _
                     "ADD COLUMN NrPis FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE Responsavel set NrPis = 0"
            glbSQL = glbSQL & " where NrPis is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)
        End If

        ' nrCGCAssociativa is the only column probed, but a False result adds the whole group of
        ' 13 columns (8 FLOAT and 5 INTEGER) and then zero-fills each one.
        If Not AuditaBaseDados("GP", "InstalacaoRais", "nrCGCAssociativa", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssociativa FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssociativa FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCSindical FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlSindical FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCAssistencial FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlAssistencial FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN nrCGCConfederativa FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN vlConfederativa FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa1 INTEGER"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssociativa2 INTEGER"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoSindical INTEGER"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoAssistencial INTEGER"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN cdSindicatoConfederativa INTEGER"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            ' The zero-fills come after all 13 ALTERs, one UPDATE per column in the order the
            ' columns were added, so every new column in the group starts at 0 in existing rows.
            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssociativa = 0 WHERE nrCGCAssociativa IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET vlAssociativa = 0 WHERE vlAssociativa IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET nrCGCSindical = 0 WHERE nrCGCSindical IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET vlSindical = 0 WHERE vlSindical IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET nrCGCAssistencial = 0 WHERE nrCGCAssistencial IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET vlAssistencial = 0 WHERE vlAssistencial IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET nrCGCConfederativa = 0 WHERE nrCGCConfederativa IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET vlConfederativa = 0 WHERE vlConfederativa IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa1 = 0 WHERE cdSindicatoAssociativa1 IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssociativa2 = 0 WHERE cdSindicatoAssociativa2 IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoSindical = 0 WHERE cdSindicatoSindical IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoAssistencial = 0 WHERE cdSindicatoAssistencial IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET cdSindicatoConfederativa = 0 WHERE cdSindicatoConfederativa IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)
        End If

' Unlike the other checks, this one passes "N" and acts on a True result. When it fires,
' RaisAcerto is rebuilt and all of its rows are carried over inside one transaction.
If AuditaBaseDados("GP", "RaisAcerto", "nrSerieCarteiraTrab", "N", 0) Then
        'Alterar a coluna nrSerieCarteiraTrab para tipo string
        supBeginTrans()
        ' SELECT INTO creates RaisAcertoTemp as a copy of the current rows. It must succeed before
        ' the DROP, because the temp table is the only place the data survives while RaisAcerto is
        ' recreated.
        glbSQL = "SELECT * INTO RaisAcertoTemp FROM RaisAcerto"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma) Then
            supRollback()
        End If
        glbSQL = "DROP TABLE RaisAcerto"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma) Then
            supRollback()
        End If
        ' Recreates RaisAcerto after the DROP so the INSERTs below have a target.
        ' glbRelatorioCancelado is checked right after this call and reset to False before the
        ' rollback, so the flag does not carry over to later work.
        Call CriaTabelaRaisAcerto()
        If glbRelatorioCancelado = True Then
            glbRelatorioCancelado = False
            supRollback()
        End If
        Dim rst As DAORecordset
        ' The temp copy is opened as a dynaset into rst, which the loop below walks until EOF.
        glbSQL = "SELECT * FROM RaisAcertoTemp"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoDynaset, glbPlataforma, rst) Then
            supRollback()
        End If
        Do While Not rst.EOF
            ' The column list has 44 entries, and the values appended below must follow the same
            ' order one for one. Adding or moving a column means changing both lists together.
            glbSQL = "INSERT INTO RAISAcerto ("
            glbSQL = glbSQL & "dtAnoBase, "
            glbSQL = glbSQL & "NrCGC, "
            glbSQL = glbSQL & "NrPrefixo, "
            glbSQL = glbSQL & "NrMatricula, "
            glbSQL = glbSQL & "SqContrato, "
            glbSQL = glbSQL & "NrPISPASEP, "
            glbSQL = glbSQL & "NmEmpregado, "
            glbSQL = glbSQL & "DtNascimento, "
            glbSQL = glbSQL & "CdNacionalidade, "
            glbSQL = glbSQL & "DtAnoChegada, "
            glbSQL = glbSQL & "CdInstrucao, "
            glbSQL = glbSQL & "NrCPF, "
            glbSQL = glbSQL & "NrCarteiraTrabalho, "
            glbSQL = glbSQL & "NrSerieCarteiraTrab, "
            glbSQL = glbSQL & "DtAdmissao, "
            glbSQL = glbSQL & "CdTipoAdmissao, "
            glbSQL = glbSQL & "CdTipoSalario, "
            glbSQL = glbSQL & "QtHorasSemana, "
            glbSQL = glbSQL & "CdCBOGrupo, "
            glbSQL = glbSQL & "cdCboCargo, "
            glbSQL = glbSQL & "CdCBOGrupo94, "
            glbSQL = glbSQL & "cdCboCargo94, "
            glbSQL = glbSQL & "cdVinculo, "
            glbSQL = glbSQL & "CdDesligamento, "
            glbSQL = glbSQL & "DtDMDesligamento, "
            glbSQL = glbSQL & "dtMesAdDecimo13Sal, "
            glbSQL = glbSQL & "DtMesDecimo13Sal, "
            glbSQL = glbSQL & "CdRacaCor, "
            glbSQL = glbSQL & "CdDeficiente, "
            glbSQL = glbSQL & "InAlvara, "
            glbSQL = glbSQL & "cdmtAfast1, "
            glbSQL = glbSQL & "dtInicioAfast1, "
            glbSQL = glbSQL & "dtFimAfast1, "
            glbSQL = glbSQL & "cdmtAfast2, "
            glbSQL = glbSQL & "dtInicioAfast2, "
            glbSQL = glbSQL & "dtFimAfast2, "
            glbSQL = glbSQL & "cdmtAfast3, "
            glbSQL = glbSQL & "dtInicioAfast3, "
            glbSQL = glbSQL & "dtFimAfast3, "
            glbSQL = glbSQL & "qtTotalAfast, "
            glbSQL = glbSQL & "cdFilial, "
            glbSQL = glbSQL & "cdEmpresa, "
            glbSQL = glbSQL & "TpSexo,"
            glbSQL = glbSQL & "cdSindicato"
            glbSQL = glbSQL & ") VALUES ("


            ' Numeric fields are appended as their raw text with no quoting. Every value except
            ' the last ends with ", ", and the last one is followed by the closing parenthesis.
            glbSQL = glbSQL & rst("DtAnoBase").Value & ", "
            glbSQL = glbSQL & rst("NrCGC").Value & ", "
            glbSQL = glbSQL & rst("NrPrefixo").Value & ", "
            glbSQL = glbSQL & rst("NrMatricula").Value & ", "
            glbSQL = glbSQL & rst("sqContrato").Value & ", "
            glbSQL = glbSQL & rst("NrPISPASEP").Value & ", "
            ' Text is wrapped in Chr(34) double quotes, and any embedded quote is doubled so it
            ' stays inside the literal. For example, a name containing A"B is written as "A""B".
            ' Appending "" first turns a Null field into an empty string before Replace runs.
            glbSQL = glbSQL & Chr(34) & Replace(rst("NmEmpregado").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "

            ' A value that IsDate6 accepts becomes a #mm/dd/yyyy# literal using Chr(35). For
            ' example, 5 March 1980 becomes #03/05/1980#. Any other value, including Null, is
            ' written as Null.
            If VB6Methods.IsDate6(rst("DtNascimento").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If

            glbSQL = glbSQL & rst("cdNacionalidade").Value & ", "
            glbSQL = glbSQL & rst("dtAnoChegada").Value & ", "
            glbSQL = glbSQL & rst("CdInstrucao").Value & ", "
            glbSQL = glbSQL & rst("nrCPF").Value & ", "
            glbSQL = glbSQL & rst("NrCarteiraTrabalho").Value & ", "
            ' NrSerieCarteiraTrab goes in as a quoted, quote-escaped text literal, not as a bare
            ' number like the fields around it, to match the column's type in the rebuilt table.
            glbSQL = glbSQL & Chr(34) & Replace(rst("NrSerieCarteiraTrab").Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "

            If VB6Methods.IsDate6(rst("dtAdmissao").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If

            ' These nine codes fill positions 16 to 24 of the column list, from CdTipoAdmissao
            ' through CdDesligamento.
            glbSQL = glbSQL & rst("cdTipoAdmissao").Value & ", "
            glbSQL = glbSQL & rst("CdTipoSalario").Value & ", "
            glbSQL = glbSQL & rst("QtHorasSemana").Value & ", "
            glbSQL = glbSQL & rst("CdCBOGrupo").Value & ", "
            glbSQL = glbSQL & rst("cdCboCargo").Value & ", "
            glbSQL = glbSQL & rst("cdCBOGrupo94").Value & ", "
            glbSQL = glbSQL & rst("cdCboCargo94").Value & ", "
            glbSQL = glbSQL & rst("cdVinculo").Value & ", "
            glbSQL = glbSQL & rst("cdDesligamento").Value & ", "

            ' The termination date goes through the same date-or-Null rule as the birth and
            ' admission dates.
            If VB6Methods.IsDate6(rst("DtDMDesligamento").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If

            ' The two 13th-salary month fields are numeric and appended as they are. The three
            ' codes after them are wrapped in double quotes without doubling embedded quotes,
            ' unlike NmEmpregado.
            glbSQL = glbSQL & rst("dtMesAdDecimo13Sal").Value & ", "
            glbSQL = glbSQL & rst("DtMesDecimo13Sal").Value & ", "
            glbSQL = glbSQL & Chr(34) & rst("CdRacaCor").Value & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & rst("CdDeficiente").Value & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & rst("InAlvara").Value & Chr(34) & ", "
            ' Each of the three leave blocks writes its reason code followed by a start date and
            ' an end date. Both dates use the same date-or-Null rule, so a missing end date
            ' becomes Null.
            glbSQL = glbSQL & rst("cdmtAfast1").Value & ", "
            If VB6Methods.IsDate6(rst("dtInicioAfast1").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If
            If VB6Methods.IsDate6(rst("dtFimAfast1").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If
            ' The second leave block fills positions 34 to 36 of the column list.
            glbSQL = glbSQL & rst("cdmtAfast2").Value & ", "
            If VB6Methods.IsDate6(rst("dtInicioAfast2").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If
            If VB6Methods.IsDate6(rst("dtFimAfast2").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If
            ' The third leave block fills positions 37 to 39, just before qtTotalAfast.
            glbSQL = glbSQL & rst("cdmtAfast3").Value & ", "
            If VB6Methods.IsDate6(rst("dtInicioAfast3").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If
            If VB6Methods.IsDate6(rst("dtFimAfast3").Value) Then
                glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rst("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
            Else
                glbSQL = glbSQL & "Null, "
            End If

            ' qtTotalAfast, cdFilial and cdEmpresa are numeric. TpSexo is quoted like the other
            ' text codes.
            glbSQL = glbSQL & rst("qtTotalAfast").Value & ", "
            glbSQL = glbSQL & rst("cdFilial").Value & ", "
            glbSQL = glbSQL & rst("cdEmpresa").Value & ", "
            glbSQL = glbSQL & Chr(34) & rst("tpSexo").Value & Chr(34) & ", "
            ' cdSindicato is always written as literal 0, whatever the old row held, and it takes
            ' no trailing comma because it is the last value.
            glbSQL = glbSQL & 0

            glbSQL = glbSQL & ")"

            ' A failed INSERT rolls back the whole rebuild and leaves the routine, so the steps
            ' after this block do not run on that call.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            ' Moves to the next temp row. Without this call the loop would keep inserting the same
            ' row forever.
            rst.MoveNext()
        Loop
        ' rst is closed before RaisAcertoTemp is dropped, because the dynaset is still reading
        ' from that table.
        rst.Close()

        ' The temp table is dropped only after every row has been copied back. The commit then
        ' makes the copy, drop, recreate and reinsert permanent together.
        glbSQL = "DROP TABLE RaisAcertoTemp"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma) Then
            supRollback()
        End If
        supCommitTrans()
End If


        ' Adds dtNascimento to Responsavel when the check returns False. No UPDATE follows, so
        ' existing rows keep NULL in this column, unlike the other added columns.
        If Not AuditaBaseDados("GP", "Responsavel", "dtNascimento", " ", 0) Then
            glbSQL = "ALTER TABLE Responsavel ADD COLUMN dtNascimento DateTime"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)
        End If

        ' Adds inTipoPonto when the check returns False and then sets 0 where it is NULL. This
        ' zero-fill runs only on the call that adds the column.
        If Not AuditaBaseDados("GP", "InstalacaoRais", "inTipoPonto", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoRais " & _
                     "ADD COLUMN inTipoPonto SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)

            glbSQL = "UPDATE InstalacaoRais SET inTipoPonto = 0 WHERE inTipoPonto IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.supTipoSnapshot, glbPlataforma)
        End If

    End Sub

End Module
