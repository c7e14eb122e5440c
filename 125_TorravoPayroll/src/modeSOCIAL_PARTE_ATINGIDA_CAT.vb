' Loads a fixed catalogue of 45 body-part codes and descriptions into eSOCIAL_PARTE_ATINGIDA_CAT,
' one INSERT statement per row. The list is split across two subs: the first sends codes 753030000
' through 757010400, and the second resumes at 757010600 and ends at 759000000, so both must run
' for the table to be complete. Each row builds its statement in the shared global glbSQL and
' hands it to supCreateRecordset together with connection globals that this code never sets. On
' failure it calls subTrataErro, then supRollback, then ApplicationExit6, and leaves the sub.
' Nothing checks for rows already present, so running a sub twice sends every one of its inserts
' again.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

''' <summary>
''' The module keeps no state of its own. Both subs overwrite the global glbSQL, so after either one
''' returns, glbSQL holds the last statement built here rather than anything the caller put there.
''' </summary>
Module modeSOCIAL_PARTE_ATINGIDA_CAT


    ''' <summary>
    ''' Sends 29 inserts in ascending code order and stops at the first one that supCreateRecordset
    ''' reports as failed. Rows before the failing one have already been sent, so what remains of
    ''' them depends on the supRollback call in the failure path. When every insert succeeds the sub
    ''' just returns; it issues no commit of its own. Its last code, 757010400, is the one directly
    ''' before the first code in the second sub.
    ''' </summary>
    Sub subAtualizaTabelaeSOCIAL_PARTE_ATINGIDA_CAT1()


        'Cabeca


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The two assignments join into one statement, because the leading space keeps the column
        ' list and the VALUES clause apart: " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT
        ' (CD_PARTE,DS_DESCRICAO) values ('753030000','CRANIO (INCLUSIVE ENCEFALO)')". The
        ' parentheses inside the quotes are part of the stored text, not SQL grouping. The code is
        ' sent as a quoted string literal, not a number.
        glbSQL = glbSQL & " values ('753030000','CRANIO (INCLUSIVE ENCEFALO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            ' The handler gets no arguments. At this point glbSQL still holds the statement that
            ' failed, because nothing has reassigned it since the call.
            Call subTrataErro()
            ' Rollback is requested only after the error handler has run, so the handler sees the
            ' state as it was at the moment of failure.
            Call supRollback()

            ' The order handler, then rollback, then ApplicationExit6 is kept the same in every
            ' block of both subs.
            Call ApplicationExit6()
            ' Without this Exit Sub, the remaining inserts would still be built and sent after the
            ' rollback, even if ApplicationExit6 returns control here.
            Exit Sub

        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The commas in this description sit inside the single-quoted literal, so the row still
        ' supplies exactly two values for the two listed columns.
        glbSQL = glbSQL & " values ('753050000','OUVIDO (EXTERNO, MEDIO, INTERNO, AUDICAO E EQUILIBRIO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Each block starts with a plain assignment to glbSQL rather than an append, so nothing
        ' from the previous insert carries into this one.
        glbSQL = glbSQL & " values ('753070100','OLHO (INCLUSIVE NERVO OTICO E VISAO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Descriptions are pasted straight into the SQL text. Any future description that contains
        ' an apostrophe must have it doubled, or the statement will end the literal early.
        glbSQL = glbSQL & " values ('753070300','NARIZ (INCLUSIVE FOSSAS NASAIS, SEIOS DA FACE E OLFATO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Every value in this list uses only unaccented capital letters, digits and punctuation
        ' other than the single quote, with one exception in the second sub.
        glbSQL = glbSQL & " values ('753070500','BOCA (INCLUSIVE LABIOS, DENTES, LINGUA, GARGANTA E PALADAR)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('753070700','MANDIBULA (INCLUSIVE QUEIXO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This "multiple parts" row comes after the single face parts in ascending code order,
        ' which matches the wording of its text that refers to the parts listed above it.
        glbSQL = glbSQL & " values ('753070800','FACE, PARTES MULTIPLAS (QUALQUER COMBINACAO DAS PARTES ACIMA)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This summary row follows every 7530... code above it. Keeping the list ascending
        ' preserves that grouping if the table is read back sorted by CD_PARTE.
        glbSQL = glbSQL & " values ('753080000','CABECA, PARTES MULTIPLAS (QUALQUER COMBINACAO DAS PARTES ACIMA)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This row closes the head group. The next code jumps to 753510000, so a new row for this
        ' group would need a code between 753080000 and 753510000 to keep the ascending order.
        glbSQL = glbSQL & " values ('753090000','CABECA, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If
        'Membros superiores 


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The heading comments are only labels. The order of the blocks, not the headings, decides
        ' the sequence in which rows are sent.
        glbSQL = glbSQL & " values ('753510000','BRACO (ENTRE O PUNHO A O OMBRO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The failure path in every block is identical. A new row should copy the whole block,
        ' including Exit Sub, so that a failure still stops the rest of the list.
        glbSQL = glbSQL & " values ('753510200','BRACO (ACIMA DO COTOVELO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        'Pescoco


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' A single-word description needs no special handling. The statement reads "... values
        ' ('754000000','PESCOCO')".
        glbSQL = glbSQL & " values ('754000000','PESCOCO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' From here the codes rise again from 755010400. The stored order is the order of the
        ' calls, and no sorting is done here.
        glbSQL = glbSQL & " values ('755010400','COTOVELO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If



        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Each block reuses the same five arguments after the SQL text. Only glbSQL changes
        ' between calls.
        glbSQL = glbSQL & " values ('755010600','ANTEBRACO (ENTRE O PUNHO E O COTOVELO)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' supCreateRecordset is only tested for failure here. Any recordset it may open for an
        ' INSERT is never read by this sub.
        glbSQL = glbSQL & " values ('755030000','PUNHO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The parenthesised exclusion is part of the description. Consumers that match on
        ' DS_DESCRICAO must use the full text, parentheses included.
        glbSQL = glbSQL & " values ('755050000','MAO (EXCETO PUNHO OU DEDOS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Codes in this stretch go up by 20000 (755030000, 755050000, 755070000), the same step
        ' used between many rows in other groups.
        glbSQL = glbSQL & " values ('755070000','DEDO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This is the longest description so far. Whatever length DS_DESCRICAO allows applies to
        ' every row, and if a value does not fit, the database's response decides whether the
        ' failure path runs.
        glbSQL = glbSQL & " values ('755080000','MEMBROS SUPERIORES, PARTES MULTIPLAS (QUALQUER COMBINACAO DAS PARTES ACIMA)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This row ends the 755 run, just as 753090000 ended the 753 run, and it is the last row
        ' before the code prefix moves to 756.
        glbSQL = glbSQL & " values ('755090000','MEMBROS SUPERIORES, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        'Tronco

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' A failure on this row leaves the 20 rows before it already sent, subject to the rollback
        ' that follows.
        glbSQL = glbSQL & " values ('756020000','OMBRO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' Keeping the literal on one line with the INSERT prefix means that editing a description
        ' touches only this assignment.
        glbSQL = glbSQL & " values ('756030000','TORAX (INCLUSIVE ORGAOS INTERNOS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The commas inside the description stay within the quotes, so the column count stays at
        ' two.
        glbSQL = glbSQL & " values ('756040000','DORSO (INCLUSIVE MUSCULOS DORSAIS, COLUNA E MEDULA ESPINHAL)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' glbPlataforma is passed unchanged with every statement, so the SQL text here has to suit
        ' whatever platform it names. Only standard INSERT ... VALUES syntax is used.
        glbSQL = glbSQL & " values ('756050000','ABDOME (INCLUSIVE ORGAOS INTERNOS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' If this insert fails, subTrataErro sees glbSQL holding exactly this statement, which
        ' identifies the row that stopped the load.
        glbSQL = glbSQL & " values ('756060000','QUADRIS (INCLUSIVE PELVIS, ORGAOS PELVICOS E NADEGAS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' A summary row placed after the single trunk parts, following the same pattern as the
        ' head and upper-limb groups.
        glbSQL = glbSQL & " values ('756070000','TRONCO, PARTE MULTIPLAS (QUALQUER COMBINACAO DAS PARTES ACIMA)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' 756090000 sits before the 757 codes, so every row in the trunk group is sent before any
        ' leg row.
        glbSQL = glbSQL & " values ('756090000','TRONCO, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        ''pernas e pes
        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The double apostrophe starts a comment line and has no effect. The next row keeps the
        ' ascending order.
        glbSQL = glbSQL & " values ('757010000','PERNA (ENTRE O TORNOZELO E A PELVIS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The codes 757010000, 757010200 and 757010400 differ only in the seventh digit, so any
        ' new row in this stretch needs a code that is not already used.
        glbSQL = glbSQL & " values ('757010200','COXA')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This is the last row of the first sub. Its code is the immediate predecessor of
        ' 757010600, the first row of the second sub.
        glbSQL = glbSQL & " values ('757010400','JOELHO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            ' There is no Exit Sub after this call, but it is the last block, so control reaches
            ' End Sub anyway and no further insert can run.
            Call ApplicationExit6()

        End If


    End Sub

    ''' <summary>
    ''' Sends the remaining 16 rows, continuing the ascending code sequence where the first sub
    ''' stopped. It relies on the same globals and the same failure path. It does not call the first
    ''' sub and does not check that the first sub ran, so the caller must run both to load the full
    ''' table.
    ''' </summary>
    Sub subAtualizaTabelaeSOCIAL_PARTE_ATINGIDA_CAT2()

        ''pernas e pes
        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This is the first row of the second sub. If it fails, only the rows already sent by the
        ' earlier sub are exposed to the rollback along with this one.
        glbSQL = glbSQL & " values ('757010600','PERNA (DO TORNOZELO, EXCLUSIVE, AO JOELHO, EXCLUSIVE)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' As in the first sub, glbSQL is reset by the plain assignment on the line above, so
        ' nothing left over from the earlier sub leaks into this statement.
        glbSQL = glbSQL & " values ('757030000','ARTICULACAO DO TORNOZELO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The parentheses belong to the stored description, as in the rows of the first sub.
        glbSQL = glbSQL & " values ('757050000','PE (EXCETO ARTELHOS)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' A failure here stops the load with 3 rows of this sub already sent.
        glbSQL = glbSQL & " values ('757070000','ARTELHO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This summary row follows the single leg parts in ascending code order, matching the
        ' "multiple parts" rows of the earlier groups.
        glbSQL = glbSQL & " values ('757080000','MEMBROS INFERIORES, PARTES MULTIPLAS (QUALQUER COMBINACAO DAS PARTES ACIMA)')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This row closes the leg group before the 758 codes begin.
        glbSQL = glbSQL & " values ('757090000','MEMBROS INFERIORES, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        ' Multiplas partes e sistemas

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The hyphen, the commas and the "POR EXEMPLO" text all sit inside the single-quoted
        ' literal, so the statement still supplies two values.
        glbSQL = glbSQL & " values ('758000000','PARTES MULTIPLAS - APLICA-SE QUANDO MAIS DE UMA PARTE IMPORTANTE DO CORPO FOR AFETADA, COMO POR EXEMPLO, UM BRACO E UMA PERNA')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This is the longest description in the module, and it contains periods and commas. All
        ' of them stay inside the quotes. If DS_DESCRICAO cannot hold this length, the way the
        ' database handles the overflow decides whether the insert fails and the failure path
        ' runs.
        glbSQL = glbSQL & " values ('758500000','SISTEMAS E APARELHOS - APLICA-SE QUANDO O FUNCIONAMENTO DE TODO UM SISTEMA OU APARELHO DO CORPO HUMANO FOR AFETADO, SEM LESAO ESPECIFICA DE QUALQUER OUTRA PARTE, COMO NO CASO DO ENVENENAMENTO, ACAO CORROSIVA QUE AFETE ORGAOS INTERNOS, LESAO DOS CENTROS NERVOSOS, ETC. NAO SE APLICA QUANDO A LESAO SISTEMICA FOR PROVOCADA POR LESAO EXTERNA, COMO LESAO DORSAL QUE AFETE NERVOS DA MEDULA ESPINHAL.')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The 7585... codes that follow go up by 10000 each, from 758520000 to 758570000, and then
        ' jump to 758590000.
        glbSQL = glbSQL & " values ('758520000','APARELHO CIRCULATORIO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The block is identical to its neighbours except for the values. Only the literal needs
        ' editing to change this row.
        glbSQL = glbSQL & " values ('758530000','APARELHO RESPIRATORIO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' A failure here leaves the earlier 10 rows of this sub already sent, subject to the
        ' rollback.
        glbSQL = glbSQL & " values ('758540000','SISTEMA NERVOSO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' glbDatabase and glbDataBaseODBC are passed exactly as the caller left them. This sub
        ' never switches connection between rows.
        glbSQL = glbSQL & " values ('758550000','APARELHO DIGESTIVO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The hyphen in the description is plain text inside the literal.
        glbSQL = glbSQL & " values ('758560000','APARELHO GENITO-URINARIO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' The hyphen in this description is likewise plain text inside the literal.
        glbSQL = glbSQL & " values ('758570000','SISTEMA MUSCULO-ESQUELETICO')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' 758590000 ends the 7585... run before the single 759 row.
        glbSQL = glbSQL & " values ('758590000','SISTEMAS E APARELHOS, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            Call ApplicationExit6()
            Exit Sub

        End If

        glbSQL = " INSERT INTO eSOCIAL_PARTE_ATINGIDA_CAT (CD_PARTE,DS_DESCRICAO)"
        ' This is the only description with accented letters (Ç and Ã). Anything that compares
        ' against DS_DESCRICAO must match them exactly, and storing them depends on the column's
        ' character set.
        glbSQL = glbSQL & " values ('759000000','LOCALIZAÇÃO DA LESÃO, NIC')"

        'execusta um comando SQL
        If Not supCreateRecordset(glbSQL,
                                               128,
                                               glbDatabase,
                                               glbDataBaseODBC,
                                               tpARfrwd,
                                               glbPlataforma) Then

            Call subTrataErro()
            Call supRollback()

            ' As at the end of the first sub, there is no Exit Sub here because End Sub follows
            ' directly, so the outcome is the same.
            Call ApplicationExit6()

        End If

    End Sub

End Module
