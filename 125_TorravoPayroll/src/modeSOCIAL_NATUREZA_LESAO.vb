' Seeds the eSOCIAL_NATUREZA_LESAO table with a fixed list of code-and-description rows through a
' single sub that runs 29 INSERT statements one after another. Each statement is built in the
' shared global glbSQL and passed to supCreateRecordset together with the shared glbDatabase,
' glbDataBaseODBC and glbPlataforma values, so those globals have to be set up before the sub is
' called. The first insert that fails ends the run: GpSchemaUpgrades.subTrataErro is called, then
' supRollback, then the application is ended. Nothing here checks for rows that already exist
' before inserting.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds only the one seeding sub and declares no fields of its own; the only state it touches is
''' glbSQL and the connection globals.
''' </summary>
Module modeSOCIAL_NATUREZA_LESAO


    ''' <summary>
    ''' Works as 29 copies of one block, with no loop or data array: set glbSQL, run it, and stop
    ''' everything on a False result. Because every block overwrites glbSQL before running it,
    ''' glbSQL still holds the exact statement that failed when the error path runs. Adding a row
    ''' means copying a whole block, including its four failure lines, so that the new row gets the
    ''' same stop-on-error behaviour.
    ''' </summary>
    Sub subAtualizaTabelaeSOCIAL_NATUREZA_LESAO1()

        ' CD_NATUREZA_LESAO is written as a quoted nine-digit string literal, never as a bare
        ' number, in every block of this sub.
        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' The leading space keeps "values" apart from the closing parenthesis of the column list
        ' when the two pieces are joined. No description contains a single quote, so each literal
        ' ends where intended; a new description containing an apostrophe would need it doubled.
        glbSQL += " values ('702000000','LESAO IMEDIATA')"
        ' A False return from supCreateRecordset is the only failure signal checked. The literal
        ' 128, the PP_VB6_RECORDSET kind and the three connection globals are passed identically
        ' in all 29 calls, so changing them for one block would make that row behave unlike the
        ' rest.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            ' On failure the steps run in a fixed order: error handling, then supRollback, then
            ' ApplicationExit6. Exit Sub is reached only if ApplicationExit6 returns, and it keeps
            ' the later inserts from running.
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Within this first group the codes rise in steps of 5000 (702000000, 702005000, 702010000
        ' and so on), and rows are inserted in that ascending order.
        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702005000','ESCORIACAO, ABRASAO (FERIMENTO SUPERFICIAL)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Each block depends on the previous one only through its success, because a failure stops
        ' the sub before the next block is reached.
        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702010000','CORTE, LACERACAO, FERIDA CONTUSA, PUNCTURA (FERIDA ABERTA)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702015000','CONTUSAO, ESMAGAMENTO (SUPERFICIE CUTANEA INTACTA)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702020000','DISTENSAO, TORCAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' This is the longest description here. Like the others, it sits in a single literal, so
        ' its commas and hyphens stay inside the quotes and do not split the values list.
        glbSQL += " values ('702025000','INFLAMACAO DE ARTICULACAO, TENDAO OU MUSCULO - INCLUI SINOVITE, TENOSSIONOVITE, ETC. NAO INCLUI DISTENSAO, TORCAO OU SUAS CONSEQUENCIAS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702030000','LUXACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702035000','FRATURA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702040000','QUEIMADURA OU ESCALDADURA - EFEITO DE TEMPERATURA ELEVADA. EFEITO DO CONTATO COM SUBSTANCIA QUENTE. INCLUI QUEIMADURA POR ELETRICIDADE,')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' 702042000 breaks the 5000 step by sitting between 702040000 and 702045000, and the
        ' ascending order of inserts is still kept.
        glbSQL += " values ('702042000','QUEIMADURA QUIMICA (LESAO DE TECIDO PROVOCADA PELA ACAO CORROSIVA DE PRODUTO QUIMICO, SUAS EMANACOES, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702045000','EFEITO DE RADIACAO (IMEDIATO) - QUEIMADURA DE SOL E TODA FORMA DE LESAO DE TECIDO, OSSO OU FLUIDO ORGANICO, POR EXPOSICAO A RADIACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' 702048000 is a second code off the 5000 step, placed between 702045000 and 702050000.
        glbSQL += " values ('702048000','CONGELAMENTO, GELADURA E OUTROS EFEITOS DA EXPOSICAO A BAIXA TEM PERATURA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702050000','ASFIXIA, ESTRANGULAMENTO, AFOGAMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702055000','INTERMACAO, INSOLACAO, CAIBRA, EXAUSTAO E OUTROS EFEITOS DA TEMPERATURA AMBIENTE ELEVADA - NAO INCLUI QUEIMADURA DE SOL OU OUTROS EFEIT')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702060000','CHOQUE ELETRICO E ELETROPLESSAO (ELETROCUSSAO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702065000','HERNIA DE QUALQUER NATUREZA, RUPTURA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702070000','AMPUTACAO OU ENUCLEACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702075000','PERDA OU DIMINUICAO DE SENTIDO (AUDICAO, VISAO, OLFATO, PALADAR E TATO, DESDE QUE NAO SEJA SEQUELA DE OUTRA LESAO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('702080000','CONCUSSAO CEREBRAL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' 702090000 is the last and highest code with the 702 prefix; the next block jumps to the
        ' 704 prefix.
        glbSQL += " values ('702090000','LESAO IMEDIATA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' This is the first of seven codes with the 704 prefix, which run from 704020000 to
        ' 704090000 in steps of 10000. 704080000 is not inserted.
        glbSQL += " values ('704020000','DOENCA CONTAGIOSA OU INFECCIOSA (TUBERCULOSE, BRUCELOSE, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704030000','PNEUMOCONIOSE (SILICOSE, ASBESTOSE, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704040000','DERMATOSE (ERUPCAO, INFLAMACAO DA PELE, INCLUSIVE FURUNCULO, ETC.). GERALMENTE PROVOCADA PELO CONTATO DIRETO COM SUBSTANCIAS OU AGENTES')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704050000','ENVENENAMENTO SISTEMICO - CONDICAO MORBIDA SISTEMICA PROVOCADA POR INALACAO, INGESTAO OU ABSORCAO CUTANEA DE SUBSTANCIA TOXICA, QUE AFE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704060000','PERDA OU DIMINUICAO MEDIATAS DE SENTIDO (AUDICAO, VISAO, OLFATO, PALADAR E TATO, DESDE QUE NAO SEJA SEQUELA DE OUTRA LESAO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704070000','EFEITO DE RADIACAO (MEDIATO) - QUEIMADURA DO SOL E TODA FORMA DE LESAO DE TECIDO, OSSO, OU FLUIDO ORGANICO POR EXPOSICAO A RADIACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        glbSQL += " values ('704090000','DOENCA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' 706050000 starts the third and last prefix group, which holds only two rows.
        glbSQL += " values ('706050000','LESOES MULTIPLAS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_NATUREZA_LESAO (CD_NATUREZA_LESAO,DS_DESCRICAO)"
        ' This is the only description containing a non-ASCII character (Õ). How it is stored
        ' depends on the character set of the column and the connection, while every other row is
        ' plain ASCII.
        glbSQL += " values ('706090000','OUTRAS LESÕES, NIC')"
        ' If this last insert succeeds, control falls through to End Sub with all 29 rows issued.
        ' The sub issues no commit of its own and returns no value.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.PP_VB6_RECORDSET, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

End Module
