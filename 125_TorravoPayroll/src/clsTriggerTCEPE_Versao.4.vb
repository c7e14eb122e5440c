' Rewrites the fixed list of personnel-act codes in SOLLERIO_AtoPessoal, but only while the table
' still holds the older wording for code 1. A SELECT on that old row decides whether to act. If
' the row is found, the link table SOLLERIO_AtoPessoal_GP and then the list are emptied, the
' description column is widened to 125 characters, and 63 rows are inserted one statement at a
' time through supCreateRecordset, each tagged with a TipoMovimentoAto group. Every DELETE, ALTER
' and INSERT is built in the shared glbSQL field and run against glbDataBaseEmpresa and
' glbDatabaseEmpresaODBC, so the order is fixed: deletes, then the ALTER, then the inserts.
Imports SULibrary

Partial Public Class clsTriggerTCEPE_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Rebuilds SOLLERIO_AtoPessoal only when the outdated list is detected. Returns False as soon as
    ''' the SELECT or any statement fails, and True otherwise, including when there was nothing to
    ''' do.
    ''' </summary>
    Private Function Atualiza_Tabela_AtoPessoal() As Boolean


        ' Holds only the result of the detection SELECT. All later statements run through
        ' supCreateRecordset and do not use this container.
        Dim objRs As New SULibrary.clsContainer
        Dim strSQL As String = ""

        ' Gate on the list table. When this call returns False, nothing below runs and the
        ' function still ends with True, the same result as finding nothing to rebuild. The same
        ' call with SOLLERIO_AtoPessoal_GP guards the link delete further down.
        If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_AtoPessoal", " ", " ", 0) Then


            ' The match needs both the code and the exact old text, which has spaces around the
            ' slashes and ends in 'militar'. The rebuilt row 1 reads 'Admissão p/ cargo
            ' efetivo/vitalício', so after a full rebuild this SELECT finds no row and later calls
            ' change nothing. If the new text for code 1 were set back to the old text, every call
            ' would rebuild the list again.
            strSQL = "Select * from SOLLERIO_AtoPessoal " & _
                     "where cdAtoPessoal = 1 and dsAtoPessoal = 'Admissão p/ cargo efetivo / vitalício / militar'"

            ' A query that cannot run counts as a failure of the whole update, not as "nothing to
            ' do". This keeps a broken connection from being reported as an up-to-date list.
            If Not objRs.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then

                objRs = Nothing
                Return False
            Else
                ' EOF right after the load means no row matched. Either the list was already
                ' rebuilt or it never held the old row 1. Both cases skip to the True return with
                ' no change, while a single match starts the full rebuild.
                If Not objRs.EOF Then
                    ' The linking rows are cleared before the list itself. Then no row in
                    ' SOLLERIO_AtoPessoal_GP is left referring to a code that is deleted here and may
                    ' come back with another meaning. When this check returns False the link
                    ' delete is skipped, but the list is still cleared.
                    If AuditaBaseDados_AuditaDB("GP", "SOLLERIO_AtoPessoal_GP", " ", " ", 0) Then

                        ' glbSQL is shared state outside this function, and each statement here
                        ' overwrites it. After a False return it holds the statement that failed.
                        ' A DELETE with no WHERE clause empties the whole link table, not only the
                        ' links to code 1.
                        glbSQL = "DELETE FROM SOLLERIO_AtoPessoal_GP"
                        ' The second argument to supCreateRecordset is 0 for both deletes, 128 for
                        ' the ALTER and 512 for every INSERT. A new statement of the same kind
                        ' should pass the same value as its neighbours.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                            ' Returning here leaves SOLLERIO_AtoPessoal untouched. The old row 1
                            ' is still there, so the next call attempts the rebuild again.
                            Return False
                        End If
                    End If

                    ' Emptying the list is what lets the fixed codes be inserted again. Without
                    ' it, each INSERT below would add a second row for a code already present, or
                    ' fail if the table rejects repeated codes.
                    glbSQL = "DELETE FROM SOLLERIO_AtoPessoal"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        ' From here on, a failure leaves the list incomplete. The old row 1 is
                        ' already gone, so the detection SELECT no longer matches on the next
                        ' call, and rows not yet inserted stay missing; this function will not add
                        ' them later.
                        Return False
                    End If

                    ' The widening must run before the inserts. The longest descriptions (codes
                    ' 121 and 122) are 125 characters, so a narrower column could not hold them,
                    ' and the rebuild would stop with False partway through the inserts.
                    glbSQL = "alter table SOLLERIO_AtoPessoal alter column dsAtoPessoal varchar(125) NOT NULL"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        ' A failed ALTER returns before any row is inserted, which leaves
                        ' SOLLERIO_AtoPessoal empty.
                        Return False
                    End If

                    '-- ATO PESSOAL -------------------------------------------------------
                    '1 entrada
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (1 , 'Admissão p/ cargo efetivo/vitalício', " & TipoMovimentoAto.eEntrada & ") "

                    ' Every insert below follows one pattern: build the text in glbSQL, run it,
                    ' return False on failure. Each TipoMovimentoAto member is joined into the
                    ' string with &, which writes the member's underlying number, so
                    ' cdTipoMovimentoAto receives an integer rather than the member name.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    ' Code 2 takes the military case that the old row 1 text also covered, so row
                    ' 1 now names civil posts only. Nothing in this function remaps existing
                    ' records that used code 1 for a military admission.
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (2 , 'Admissão p/ cargo militar', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    ' Entry codes 1 to 8 have exits with matching wording in 60 to 68. For
                    ' example, 3 'Admissão p/ cargo comissionado' pairs with 62
                    ' 'Exoneração/Demissão de cargo comissionado', and 7 'cargo Eletivo' pairs
                    ' with 67 'Saída de cargo eletivo'.
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (3 , 'Admissão p/ cargo comissionado', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (4 , 'Admissão p/ emprego público', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    ' Descriptions are spliced into the SQL between single quotes. A new text
                    ' containing an apostrophe must have it doubled, or the statement fails and
                    ' the rebuild returns False at that row.
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (5 , 'Admissão p/ função pública relevante', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    ' Code 6 is the only entry with two exits: 65 for rescission of the contract
                    ' and 66 for its end. Both are tagged eSaida.
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (6 , 'Contratação por excepcional interesse público', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (7 , 'Admissão p/ cargo Eletivo', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    'incluido 22.06.2017
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                          " VALUES (8 , 'Entrada de servidor/militar cedido por outro órgão', " & TipoMovimentoAto.eEntrada & ") "

                    ' Code 8 pairs with exit 68. Both describe a servant or military member on
                    ' loan from another body, one for arrival and one for departure.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    '--------------------------------------------------

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (20 , 'Reintegração', " & TipoMovimentoAto.eEntrada & ") "

                    ' Codes are laid out in numbered blocks with unused gaps. Entries use 1–8,
                    ' 20–25 and 40–46; exits use 60–72 and 80–88; eAfastamento uses 100–107;
                    ' eRetornoAfastamento uses 120–127; eAlteracao uses 140–143. Codes such as
                    ' 9–19 are never inserted.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (21 , 'Entrada por readaptação', " & TipoMovimentoAto.eEntrada & ") "

                    ' Entries 21, 24 and 25 have exits 70, 71 and 72 with the same wording, with
                    ' 'Saída' in place of 'Entrada'.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (22 , 'Aproveitamento', " & TipoMovimentoAto.eEntrada & ") "

                    ' Codes 22 and 23 are entries with no exit of matching wording in the list.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (23 , 'Recondução', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (24 , 'Entrada por Reestruturação de Cargos/Funções', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (25 , 'Entrada por alteração de unidade de trabalho', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             "VALUES (40 , 'Entrada por aposentadoria', " & TipoMovimentoAto.eEntrada & ") "

                    ' Codes 40 to 46 are tagged eEntrada like the admissions above. Pension
                    ' entries 43 and 44 are closed by exits 81 and 82, whose texts begin with
                    ' 'Extinção de' followed by the same pension name.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (41 , 'Transferência para a reserva remunerada', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (42 , 'Reforma', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (43 , 'Pensão por morte', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (44 , 'Pensão especial', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (45 , 'Entrada por Desaposentação - Reversão', " & TipoMovimentoAto.eEntrada & ") "

                    ' Entries 45 and 46 pair with exits 86 and 87. Exit 88 'Cancelamento' has no
                    ' matching entry code.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (46 , 'Entrada por Desaposentação - Cassação', " & TipoMovimentoAto.eEntrada & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    '-- SAIDA ------------------------------------------------------------
                    '2
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (60 , 'Exoneração/Demissão de cargo efetivo/vitalício', " & TipoMovimentoAto.eSaida & ") "

                    ' The exit block starts here. Every row from code 60 through code 88 is tagged
                    ' eSaida.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (61 , 'Exoneração/Demissão de militar', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (62 , 'Exoneração/Demissão de cargo comissionado', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (63 , 'Exoneração/Demissão de emprego público', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (64 , 'Exoneração/Demissão de função pública relevante', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (65 , 'Rescisão de contratação por excepcional interesse público', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (66 , 'Término de contratação por excepcional interesse público', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (67 , 'Saída de cargo eletivo', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    'incluido 22.06.2017
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (68 , 'Saída de servidor/militar cedido por outro órgão', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    '--------------------------------------------------

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (69 , 'Disponibilidade', " & TipoMovimentoAto.eSaida & ") "

                    ' Code 69 sits between the contract exits and the readaptation exit, inside
                    ' the first exit block, which ends at 72.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (70 , 'Saída por readaptação', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (71 , 'Saída por Reestruturação de Cargos/Funções', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (72 , 'Saída por alteração de unidade de trabalho', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (80 , 'Falecimento', " & TipoMovimentoAto.eSaida & ") "

                    ' Code 80 starts the second exit block, and codes 73 to 79 are not used. The
                    ' block runs to 88 with no gaps.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (81 , 'Extinção de pensão por morte', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (82 , 'Extinção de pensão especial', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (83 , 'Saída por aposentadoria', " & TipoMovimentoAto.eSaida & ") "

                    ' Exits 83, 84 and 85 close the statuses opened by entries 40, 41 and 42
                    ' (retirement, paid reserve and reform). The entry and exit codes differ by
                    ' 43.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (84 , 'Saída para reserva remunerada', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (85 , 'Saída para reforma', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (86 , 'Saída por Desaposentação - Reversão', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (87 , 'Saída por Desaposentação - Cassação', " & TipoMovimentoAto.eSaida & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (88 , 'Saída por Desaposentação - Cancelamento', " & TipoMovimentoAto.eSaida & ") "

                    ' Code 88 is the last eSaida row. The next block starts at 100.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    '-- AFASTAMENTO ----------------------------------------------------
                    '3 Inicio do afastamento
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (100, 'Designação para exercício de Função de confiança (Função gratificada)', " & TipoMovimentoAto.eAfastamento & ") "

                    ' Codes 100 to 107 are tagged eAfastamento, and each has a return code exactly
                    ' 20 higher in the eRetornoAfastamento block: 100 → 120, 103 → 123, 107 → 127.
                    ' The descriptions follow the same pairing, for example 100 'Designação' and
                    ' 120 'Dispensa' of the same function.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (101, 'À disposição com ônus (Início de cessão de servidor do quadro) ', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (102, 'À disposição sem ônus (Início de cessão de servidor do quadro) ', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (103, 'Benefício previdenciário temporário (Auxílio Doença, Sal. Maternidade, etc)', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    'incluido 22.06.2017
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (104, 'Afastamento contando o tempo de serviço, contando tempo de contribuição', " & TipoMovimentoAto.eAfastamento & ") "

                    ' Codes 104 to 107 cover the four combinations of counting or not counting
                    ' service time and contribution time: yes/yes, yes/no, no/yes, no/no. Codes
                    ' 124 to 127 repeat that order, which keeps the +20 pairing.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (105, 'Afastamento contando o tempo de serviço, sem contar tempo de contribuição', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (106, 'Afastamento sem contar o tempo de serviço, contando tempo de contribuição', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (107, 'Afastamento sem contar o tempo de serviço, sem contar tempo de contribuição', " & TipoMovimentoAto.eAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    '-- RETORNO AFASTAMENTO ----------------------------------
                    '4 retorno 
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (120, 'Dispensa de Função de confiança (Função gratificada)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    ' The eRetornoAfastamento block starts here. Rows 120 to 127 are inserted in
                    ' the same order as their start codes 100 to 107.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (121, 'Retorno de servidor do quadro que se encontrava à disposição de outra Unidade, com ônus (fim de cessão de servidor do quadro)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    ' This text counts 125 characters, including spaces, accents and punctuation,
                    ' which is exactly the width set by the ALTER above. Code 122 differs only by
                    ' 'sem' in place of 'com', so it has the same length. Any added word here
                    ' would no longer fit the column.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (122, 'Retorno de servidor do quadro que se encontrava à disposição de outra Unidade, sem ônus (fim de cessão de servidor do quadro)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (123, 'Retorno de servidor que se encontrava em gozo de benefício previdenciário temporário', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    'incluido 22.06.2017
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (124, 'Retorno de afastamento (contando o tempo de serviço, contando tempo de contribuição)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    ' Code 124 mirrors 104: service time counted and contribution time counted.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (125, 'Retorno de afastamento (contando o tempo de serviço, sem contar tempo de contribuição)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (126, 'Retorno de afastamento (sem contar o tempo de serviço, contando tempo de contribuição)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (127, 'Retorno de afastamento (sem contar o tempo de serviço, sem contar tempo de contribuição)', " & TipoMovimentoAto.eRetornoAfastamento & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                    '5 -> alteracao
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (140, 'Promoção', " & TipoMovimentoAto.eAlteracao & ") "

                    ' The last block is eAlteracao, codes 140 to 143. After 143 succeeds, the list
                    ' holds 63 rows: 21 entries, 22 exits, 8 eAfastamento, 8 eRetornoAfastamento
                    ' and 4 eAlteracao.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (141, 'Alteração de regime previdenciário', " & TipoMovimentoAto.eAlteracao & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (142, 'Alteração de regime de Trabalho', " & TipoMovimentoAto.eAlteracao & ") "

                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If
                    glbSQL = " INSERT INTO SOLLERIO_AtoPessoal (cdAtoPessoal, dsAtoPessoal, cdTipoMovimentoAto) " & _
                             " VALUES (143, 'Mudança de lotação', " & TipoMovimentoAto.eAlteracao & ") "

                    ' This is the final insert. Once it succeeds, control leaves every If block
                    ' and reaches the True return below.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csqlOpenStatic, glbPlataforma) Then
                        Return False
                    End If

                End If
            End If

        End If
        ' Every path that did not fail reaches this line: the gate returned False, no old row was
        ' found, or the rebuild completed. All three return True, so True alone does not tell the
        ' caller whether the list was rewritten.
        objRs = Nothing
        Return True

    End Function
End Class
