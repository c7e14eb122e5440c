' Rebuilds the DIRF setup for base year 2010 in the company database. subGeraDirf2010 first
' deletes the column, topic and verb-topic rows for base year 2010 onward, plus the old 'Dirf
' 2010' formatting and 'Etiqueta DIRF' label reports, then calls the subInsert routines to write
' them again. New formatting and report codes are one above the highest stored code, so all
' deletes must run before those codes are computed. After inserting, it looks up the new
' formatting and label rows by name and writes their codes into InstalacaoDirf. All SQL goes
' through supCreateRecordset, and selected rows are read from the shared glbSnapShot.
Option Strict Off
Option Explicit On
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no parameters; the base year, the formatting description and the report names are all
    ''' written into the SQL text.
    ''' </summary>
    Sub subGeraDirf2010()

        ' Any runtime error jumps to Err_Start, including one raised inside a called subInsert
        ' routine that has no handler of its own.
        On Error GoTo Err_Start

        ' These are shared globals. 7 is the same report type whose TipoRelatorioXCampo rows are
        ' cleared further down, and 3 is the formatting type used in every FormatacaoDirf filter
        ' in this routine.
        glbTipoRelatorioDirf = 7

        glbTipoFormatacaoDirf = 3

        'Excluindo todos os arquivos do ANO Base a serem gerados
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2010"
        ' The >= filter clears 2010 and every later base year, so a rerun also removes rows stored
        ' for later years.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                  glbPlataforma)


        ' Cleared in the same run as DirfColuna, so the column-to-topic links rebuilt below start
        ' from an empty set.
        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2010"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                  glbPlataforma)

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2010"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                  glbPlataforma)


        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2010"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                  glbPlataforma)

        'Excluindo todos os arquivos do ANO Base gerados
        glbSQL = "Select * from FormatacaoDirf"
        ' The select matches formatting type 3 or higher, while each delete inside the loop is
        ' restricted to type 3 exactly.
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2010'"
        ' If this lookup fails the routine exits with the column and topic tables already emptied
        ' and nothing reinserted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) Then Exit Sub
        ' An empty result only closes the recordset. Otherwise each matching formatting code is
        ' removed from both formatting tables.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else

            While Not glbSnapShot.EOF
                Dim intCdFormatacao As Short
                ' The code is read into a Short, so a value above 32767 overflows and goes to
                ' Err_Start.
                intCdFormatacao = glbSnapShot("cdFormatacao").Value

                ' Both tables are cleared for each code, so no FormatacaoArquivoDirf rows remain
                ' for a removed FormatacaoDirf entry.
                glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(intCdFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                            glbPlataforma)

                glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(intCdFormatacao) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                            glbPlataforma)
                glbSnapShot.MoveNext()
            End While

        End If

        'Verifica tabela ParametroRelatorio ... Deve ser apagado todos os arquivos do ano Base reltorio = 2 (Etiqueta Dirf) que forem relacionados a formula

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' Together with the LIKE prefix, the >= comparison picks label reports named from
        ' 'Etiqueta DIRF2010' upward in string order. For example, 'Etiqueta DIRF2011' matches and
        ' 'Etiqueta DIRF2009' does not.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2010'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
        Else
            While Not glbSnapShot.EOF

                Dim intCdRelatorio As Short
                intCdRelatorio = glbSnapShot("cdRelatorio").Value

                ' A report and its field positions are deleted together by the same cdRelatorio.
                glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(intCdRelatorio)
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                            glbPlataforma)
                glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & CStr(intCdRelatorio)
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                            glbPlataforma)

                glbSnapShot.MoveNext()
            End While
        End If

        ' Inserts start only after every delete, in this order: columns, column-topic links,
        ' topics, verb-topic links.
        subInsertDirfColuna2010()

        subInsertDirfColunaTopico2010()

        subInsertDirfTopico2010()

        subInsertDirfVerbaTopico2010()

        glbFormatoDestinoDirf = 0

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        ' A failed lookup exits after the column and topic inserts but before any formatting or
        ' report rows are written.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) Then Exit Sub
        ' With descending order the first row holds the highest remaining type-3 code. If codes 2
        ' and 4 remain, the new code is 5; an empty set gives 1. The deleted 'Dirf 2010' rows are
        ' already gone, so their code can be handed out again.
        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()


        ' These run with glbFormatoDestinoDirf already holding the new code.
        subInsertFormatacao2010()

        subInsertFormatacaoArquivo2010()

        Dim intNewRelatorio As Short
        ' 999 stays only when the lookup call below returns 0. Otherwise the value becomes the
        ' highest label report code plus one, or 1 when none exists.
        intNewRelatorio = 999

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) <> 0 Then
            If glbSnapShot.EOF Then
                intNewRelatorio = 1
            Else
                intNewRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' Both inserts get the same number, so the new report and its field positions share one
        ' cdRelatorio.
        subInsertParametroRelatorio2010(intNewRelatorio)

        subInsertPosicaoCampoRelatorio2010(intNewRelatorio)

        ' This delete goes to glbDatabase rather than the company database used everywhere else
        ' here. It clears every row of report type 7, not just the 2010 ones, before they are
        ' reinserted.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
        supCreateRecordset(glbSql1, 0, glbDatabase, glbDataBaseODBC, ADO_KEYSET, _
                       glbPlataforma)

        subInsertTipoRelatorioXCampo2010()

        'Limpando todos os campos do ANO base - 2010 cdTipoFormatacao = 3
        'TabelaFormatacao - tabela Formatacao

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2010'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) Then Exit Sub
        ' The formatting row is read back by its description to get the code it was given, which
        ' becomes cdFormato of the 2010 installation row. If no such row exists, InstalacaoDirf is
        ' left unchanged.
        If Not glbSnapShot.EOF Then
            Dim intCdFormatacao As Short
            intCdFormatacao = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdFormato = " & CStr(intCdFormatacao) & " where dtAnoBAse = 2010"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
                                glbPlataforma)
        Else
            glbSnapShot.Close()
        End If

        ' The label report follows the same pattern: its cdRelatorio, found by exact name, is
        ' written to cdEtiqueta of the row for base year 2009, as the update states.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2010'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_OPEN_DYNAMIC, _
                    glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            Dim intCdRelatorio As Short
            intCdRelatorio = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()

            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & CStr(intCdRelatorio) & " where dtAnoBAse = 2009"
            ' A result of -1 ends the routine early, which here has the same effect as reaching
            ' Exit Sub.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADO_KEYSET, _
            glbPlataforma) = -1 Then Exit Sub

        Else
            glbSnapShot.Close()

        End If


        ' Keeps normal flow from falling into the error handler.
        Exit Sub

Err_Start:

        ' A result of 1 reruns the failing statement with Resume and 2 leaves; any other value
        ' falls through to End Sub, which also ends the routine. When the error came from a called
        ' subInsert routine, Resume reruns that whole call, so its earlier inserts are issued
        ' again.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Sub
        End Select

    End Sub


    ''' <summary>
    ''' Writes 16 DirfColuna rows for 2010: cdTipoValor 1 gets columns 1 to 7 and cdTipoValor 2 gets
    ''' columns 1 to 9, each with its own cdCampo. With no handler here, a failed insert goes to the
    ''' caller's Err_Start. The (cdTipoValor, nrColuna) pairs are the same ones
    ''' subInsertDirfColunaTopico2010 links to topics.
    ''' </summary>
    Sub subInsertDirfColuna2010()

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        ' Each statement is the shared INSERT header in glbSql1 joined at the call with a VALUES
        ' tail in glbSql2.
        glbSql2 = " VALUES(2010,1,1,'Rendimentos',285)" 'Valor Rendimento
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,1,2,'Deduções',286)" 'Valor Deducoes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,1,3,'Imposto Retido',287)" 'Valor Imposto Retido
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        '#############################################################################################################################

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        ' Numbering restarts at 1 for type 2, so a column is identified by cdTipoValor and
        ' nrColuna together. For example, (1,1) is 'Rendimentos' with field 285, and (2,1) is its
        ' 13º counterpart with field 288.
        glbSql2 = " VALUES(2010,2,1,'Rendimentos 13º Salário',288)" 'Valor Rendimento 13 Salario
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,2,'Deduções 13º Salário',289)" 'Valor Deducoes 13 Salario
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,3,'Imposto Retido 13º Salário',290)" 'Valor Imposto Retido 13 Salario
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        '#############################################################################################################################

        'Topico de Incidências 1

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        ' Columns 4 to 7 of type 1 use fields 305 to 308, not the numbers right after 290.
        glbSql2 = " VALUES(2010,1,4,'Contrib. Previdência Oficial',305)" 'Valor Contribuição Previdência Oficial
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,1,5,'Contrib. Prev. Privada e FAPI',306)" 'Valor Contribuição Prev. Privada e FAPI
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,1,6,'Pensão Alimentícia',307)" 'Valor Pensão Alimentícia
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,1,7,'Dependentes',308)" 'Valor Dependentes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        'Topico de Incidências 2

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        ' Type 2 columns 4 to 9 take fields 309 to 314. The order differs from type 1, with
        ' 'Dependentes 13°' first at column 4.
        glbSql2 = " VALUES(2010,2,4,'Dependentes 13°',309)" 'Valor Dependentes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,5,'Contrib. Prev. Oficial 13°',310)" 'Valor Contribuição Previdência Oficial
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,6,'Cont. Prev. Privada e FAPI 13°',311)" 'Valor Contribuição Prev. Privada e FAPI
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,7,'Pensão Alimentícia 13°',312)" 'Valor Pensão Alimentícia
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        ' This is the longest dsColuna text written here, which matters if that column's width is
        ' ever reduced.
        glbSql2 = " VALUES(2010,2,8,'Pensão, proventos de aposentadoria ou reforma por moléstia grave e aposentadoria ou reforma por tempo de serviço',313)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "

        glbSql2 = " VALUES(2010,2,9,'Parc.Isenta Prov.(65 Anos/+)',314)"
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                   ADO_KEYSET, glbPlataforma)

    End Sub


    ''' <summary>
    ''' Links each of the 16 DirfColuna rows of 2010 to one (cdTopico, cdSubTopico) pair, matched by
    ''' (cdTipoValor, nrColuna). Every type 1 column goes to topic 3; type 2 columns 1 to 7 go to
    ''' topic 5, and columns 8 and 9 go to topic 4. For example, column (1,3), 'Imposto Retido' with
    ''' field 287, is linked to topic 3, subtopic 5.
    ''' </summary>
    Sub subInsertDirfColunaTopico2010()

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,1,1,3,1)" 'Incidência isenta utilizada para Rendimentos
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        ' Topic 3 subtopics do not follow column order: columns 1 to 3 take 1, 6 and 5, and
        ' columns 4 to 7 take 2, 3, 4 and 7.
        glbSql2 = " VALUES(2010,1,2,3,6)" 'Imposto Recolhido através de DARF utilizado para Rendimentos
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,1,3,3,5)" 'Imposto Retido na Fonte utilizado para Rendimentos
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        '#####################################################################################################################
        'Topico 13 Salário - Incidências
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        ' Type 2 columns 1 to 7 take topic 5 subtopics 3 through 9 in order, so column n maps to
        ' subtopic n + 2.
        glbSql2 = " VALUES(2010,2,1,5,3)" 'Incidência Suspensa por Decisão Judicial utilizada para 13 Salário
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,2,5,4)" 'Demais Isenções utilizada para 13 Salário
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,3,5,5)"  'Imposto Retido na Fonte utilizado para 13 Salário
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        '#####################################################################################################################

        'Topico de Incidências 1

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        ' Column 4 takes subtopic 2, filling the gap left by columns 1 to 3 in topic 3.
        glbSql2 = " VALUES(2010,1,4,3,2)" 'Contrib. Prev. Oficial
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,1,5,3,3)"  'Contrib. Prev. Privado e FAPI
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,1,6,3,4)"  'Pensão Alimentícia
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,1,7,3,7)"  'Dependentes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        'Topico de Incidências 2


        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,4,5,6)" 'Contrib. Prev. Oficial
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,5,5,7)"  'Contrib. Prev. Privado e FAPI
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,6,5,8)"  'Pensão Alimentícia
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,7,5,9)"  'Dependentes
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        'DirfColunaTopico - Pensão, Proventos de aposentadoria ou reforma
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        ' Columns 8 and 9 of type 2 are the only links to topic 4, using subtopics 3 and 1.
        glbSql2 = " VALUES(2010,2,8,4,3)"  'Pensão
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)

        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "

        glbSql2 = " VALUES(2010,2,9,4,1)"  'Prov. Isenta.
        supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    ADO_KEYSET, glbPlataforma)


    End Sub

End Module
