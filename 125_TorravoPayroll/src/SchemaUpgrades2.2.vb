' Applies a set of schema upgrades to the company database, all gated on the same audit of
' InstalacaoRais.inTipoPonto that guards the routine's final step, which adds that column. When
' the gate passes, it runs the other upgrade routines and adds missing columns to Responsavel.
' When the RaisAcerto audit asks for it, it also rebuilds RaisAcerto inside a transaction: copy to
' a temporary table, drop, recreate through CreateRaisAcertoTables, reinsert each row, drop the
' copy. Every statement goes through the shared glbSQL string and supCreateRecordset, using the
' company database globals glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' The steps run in a fixed order, and inTipoPonto is added only at the very end. Because that
    ''' column is what the outer audit checks, it is created only after every earlier step has been
    ''' attempted. If an insert fails during the RaisAcerto rebuild, the routine exits before
    ''' reaching it.
    ''' </summary>
    Private Sub zzz_subAtualizaRotinasAnuais()

        ' This recordset is filled through the last argument of supCreateRecordset when
        ' RaisAcertoTemp is read back. It is the only cursor the routine keeps open across
        ' statements.
        Dim rsRais As DAORecordset

        ' The audit result is compared to 0, and nothing below runs unless it equals 0. The same
        ' audit is repeated before the column is added at the end.
        If AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTipoPonto", " ", 0) = 0 Then

            ' These upgrade routines run before any of the column work in this method, always in
            ' this order.
            zzz_AtualizaTabelaPrametroCompLaser()
            zzz_AtualizaCampos2006()
            zzz_AcertoRais2007()
            zzz_CriaTabelaComprovanteWEB()

            'Uniao
            If Not AuditaBaseDados_AuditaDB("GP", "Responsavel", "NrPis", " ", 0) Then
                ' NrPis is added as FLOAT. The 128-flag calls here ignore their result, so a
                ' failed ALTER does not stop the routine.
                glbSQL = "ALTER TABLE Responsavel ADD COLUMN NrPis FLOAT"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
                ' Rows that existed before the column was added are given 0 instead of null. New
                ' and old rows then hold comparable values.
                glbSQL = "UPDATE Responsavel set NrPis = 0"
                glbSQL = glbSQL & " where NrPis is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            End If

            ' In VB, Not binds more loosely than =, so this reads as Not (result = 0). The rebuild
            ' therefore runs only when the audit returns a nonzero value.
            If Not AuditaBaseDados_AuditaDB("GP", "RaisAcerto", "nrSerieCarteiraTrab", "N", 0) = 0 Then
                supBeginTrans()

                'Salva os dados da tabela antiga
                glbSQL = "SELECT * INTO RaisAcertoTemp FROM RaisAcerto"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                End If

                'Deleta a tabela antiga
                glbSQL = "DROP TABLE RaisAcerto"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                End If

                'Cria a tabela nova
                CreateRaisAcertoTables()

                ' The cancel flag is cleared here so it does not carry over into later operations,
                ' and then the transaction is rolled back.
                If glbRelatorioCancelado Then
                    glbRelatorioCancelado = False
                    supRollback()
                End If

                'Restaura os dados da tabela antiga pra nova
                glbSQL = "SELECT * FROM RaisAcertoTemp"
                ' The copy is opened as a dynaset into rsRais, so the loop can walk the saved rows
                ' one at a time.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, rsRais) Then
                    supRollback()
                End If

                ' Each saved row becomes one INSERT built as literal SQL. The values must follow
                ' exactly the order of the column list.
                Do Until rsRais.EOF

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
                    'AdOver80 - Início
                    glbSQL = glbSQL & "cdSindicato"
                    'AdOver80 - Fim
                    glbSQL = glbSQL & ") VALUES ("
                    ' Numeric fields are concatenated as they are, with no quoting.
                    glbSQL = glbSQL & rsRais!DtAnoBase.Value & ", "
                    glbSQL = glbSQL & rsRais!NrCGC.Value & ", "
                    glbSQL = glbSQL & rsRais!NrPrefixo.Value & ", "
                    glbSQL = glbSQL & rsRais!NrMatricula.Value & ", "
                    glbSQL = glbSQL & rsRais!Sqcontrato.Value & ", "
                    glbSQL = glbSQL & rsRais!NrPISPASEP.Value & ", "
                    ' Text fields are wrapped in double quotes, and any embedded quote is doubled.
                    ' For example, Ana "Bia" becomes "Ana ""Bia""". Appending an empty string
                    ' first turns a null value into an empty string before Replace runs.
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!NmEmpregado.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    ' A date is written as a #mm/dd/yyyy# literal. For example, 5 March 1980
                    ' becomes #03/05/1980#. Any value that IsDate6 rejects is written as Null.
                    If VB6Methods.IsDate6(rsRais!DtNascimento.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!DtNascimento.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If
                    glbSQL = glbSQL & rsRais!cdNacionalidade.Value & ", "
                    glbSQL = glbSQL & rsRais!dtAnoChegada.Value & ", "
                    glbSQL = glbSQL & rsRais!CdInstrucao.Value & ", "
                    glbSQL = glbSQL & rsRais!nrCPF.Value & ", "
                    glbSQL = glbSQL & rsRais!NrCarteiraTrabalho.Value & ", "
                    ' The work card series is quoted as text, so values with letters or leading
                    ' zeros keep their original form.
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!NrSerieCarteiraTrab.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    If VB6Methods.IsDate6(rsRais!dtAdmissao.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtAdmissao.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If
                    glbSQL = glbSQL & rsRais!cdTipoAdmissao.Value & ", "
                    glbSQL = glbSQL & rsRais!CdTipoSalario.Value & ", "
                    glbSQL = glbSQL & rsRais!QtHorasSemana.Value & ", "
                    glbSQL = glbSQL & rsRais!CdCBOGrupo.Value & ", "
                    glbSQL = glbSQL & rsRais!cdCboCargo.Value & ", "
                    glbSQL = glbSQL & rsRais!cdCBOGrupo94.Value & ", "
                    glbSQL = glbSQL & rsRais!cdCboCargo94.Value & ", "
                    glbSQL = glbSQL & rsRais!cdVinculo.Value & ", "
                    glbSQL = glbSQL & rsRais!cdDesligamento.Value & ", "
                    If VB6Methods.IsDate6(rsRais!DtDMDesligamento.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!DtDMDesligamento.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If
                    ' These two thirteenth-salary month fields are copied as numbers. They are not
                    ' formatted as dates.
                    glbSQL = glbSQL & rsRais!dtMesAdDecimo13Sal.Value & ", "
                    glbSQL = glbSQL & rsRais!DtMesDecimo13Sal.Value & ", "
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!CdRacaCor.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!CdDeficiente.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!InAlvara.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    ' Each absence slot is written as a cause code, then a start date and an end
                    ' date. Each date falls back to Null on its own, so one missing date does not
                    ' blank the others.
                    glbSQL = glbSQL & rsRais!cdmtAfast1.Value & ", "
                    If VB6Methods.IsDate6(rsRais!dtInicioAfast1.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtInicioAfast1.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If

                    If VB6Methods.IsDate6(rsRais!dtFimAfast1.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtFimAfast1.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If
                    glbSQL = glbSQL & rsRais!cdmtAfast2.Value & ", "

                    If VB6Methods.IsDate6(rsRais!dtInicioAfast2.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtInicioAfast2.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If

                    If VB6Methods.IsDate6(rsRais!dtFimAfast2.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtFimAfast2.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If
                    glbSQL = glbSQL & rsRais!cdmtAfast3.Value & ", "

                    If VB6Methods.IsDate6(rsRais!dtInicioAfast3.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtInicioAfast3.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If

                    If VB6Methods.IsDate6(rsRais!dtFimAfast3.Value) Then
                        glbSQL = glbSQL & Chr(35) & VB6Methods.Format6(rsRais!dtFimAfast3.Value, "mm/dd/yyyy", 0, 0) & Chr(35) & ", "
                    Else
                        glbSQL = glbSQL & "Null, "
                    End If

                    ' The total absence value is copied as it stands. It is not recomputed from
                    ' the three slots.
                    glbSQL = glbSQL & rsRais!qtTotalAfast.Value & ", "
                    glbSQL = glbSQL & rsRais!cdFilial.Value & ", "
                    glbSQL = glbSQL & rsRais!CdEmpresa.Value & ", "
                    ' This is the last copied value, so it ends with a comma that is followed by
                    ' the new column's value.
                    glbSQL = glbSQL & "" & Chr(34) & Replace(rsRais!tpSexo.Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
                    'AdOver80 - Início
                    glbSQL = glbSQL & 0
                    'AdOver80 - Fim
                    glbSQL = glbSQL & ")"

                    ' A failed insert rolls back the whole rebuild and leaves the method at once.
                    ' The temp table is not dropped, and the later column additions are skipped on
                    ' this run.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Without this step, EOF would never be reached and the same row would be
                    ' inserted forever.
                    rsRais.MoveNext()

                Loop
                ' The recordset reading RaisAcertoTemp is closed before that table is dropped.
                rsRais.Close()

                'Deleta a tabela antiga
                glbSQL = "DROP TABLE RaisAcertoTemp"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                End If

                ' The commit covers the copy, the drop, the recreation and every reinsert, so
                ' together they succeed or fail as one unit.
                supCommitTrans()

            End If

            If Not AuditaBaseDados_AuditaDB("GP", "Responsavel", "dtNascimento", " ", 0) Then
                ' The new dtNascimento column gets no default, so existing rows keep a null birth
                ' date.
                glbSQL = "ALTER TABLE Responsavel ADD COLUMN dtNascimento DateTime"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            End If

            If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoRais", "inTipoPonto", " ", 0) Then
                ' This is the column the outer audit checks. Once it exists, the whole upgrade
                ' block is skipped on later calls. Existing rows are set to 0 so that none are
                ' left null.
                glbSQL = "ALTER TABLE InstalacaoRais ADD COLUMN inTipoPonto SMALLINT"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
                glbSQL = "UPDATE InstalacaoRais SET inTipoPonto = 0 WHERE inTipoPonto IS NULL"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma)
            End If

        End If

    End Sub

End Module
