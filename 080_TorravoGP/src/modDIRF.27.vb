' Rebuilds, for one base year, the RAIS setup tables that group payroll verbas into report topics.
' subGeralRAIS first clears RaisTopico and RaisVerbaTopico for that year onward. It then inserts
' eighteen named topics and a fixed set of verba-to-topic links. Finally it adds to topic 4 each
' verba of processing type 2 outside category F that is not already one of the fixed salary or
' thirteenth-salary verbas. Every statement goes through supCreateRecordset using the shared
' glbSQL string and the company database globals, and the final query is read back through
' glbSnapShot.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6
Imports SULibrary.modSUTexto
Imports SULibrary.modSUDataHora
Imports Torravo.GP.modComum
Imports SULibrary.modSUTela
Imports VBLibrary.VB6.DialogConstants

Partial Module modDIRF

    ''' <summary>
    ''' Pano is the base year. It is untyped and concatenated unquoted into every statement, so it
    ''' must be a numeric year; any other text would make each statement invalid, and the error
    ''' handling below would skip them all.
    ''' </summary>
    Sub subGeralRAIS(Pano)

        ' Gives pending UI events one chance to run before the batch starts; no later step in this
        ' routine yields again.
        VB6Methods.DoEvents6()
        ' From here on, a statement that raises an error is skipped and execution continues with
        ' the next one. The empty If blocks after each supCreateRecordset also discard a False
        ' result, so only the verba query near the end reacts to failure.
        On Error Resume Next

        ' The >= removes the given year and every later year, so regenerating an older year also
        ' wipes topics built for newer ones. Deleting before inserting keeps a rerun from
        ' duplicating rows for the year.
        glbSQL = "delete from RaisTopico where dtAnoBase >= " & Pano
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        ' Links are cleared with the same year bound, so topics and their verba links are always
        ' rebuilt together.
        glbSQL = "delete from RaisVerbaTopico where dtAnoBase >= " & Pano

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'TOPICO Salário Contratual
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        ' The finished statement reads insert into RaisTopico (dtAnoBase,cdTopico,dsTopico) values
        ' (<year>,1,'Salário Contratual'). The topic codes 1 to 18 inserted here are the keys that
        ' the RaisVerbaTopico rows below refer to.
        glbSQL = glbSQL & Pano & ",1,'Salário Contratual')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'TOPICO 13 salário - Adiantamento
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",2,'13º Salário - Adiantamento')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'TOPICO 13 salário - Parcela final
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,'13º Salário - Parcela Final')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'topico Remuneração Mensal
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        ' Topic 4 gets no fixed verba; it is filled only by the loop at the end of the routine.
        glbSQL = glbSQL & Pano & ",4,'Remuneração Mensal')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'tópico Aviso Prévio Indenizado
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",5,'Aviso Prévio Indenizado')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        ' Topics 6 to 10 and 12 to 17 receive no verba link anywhere in this routine, so after a
        ' run they exist only as names.
        glbSQL = glbSQL & Pano & ",6,'Base Participação PAT.')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",7,'Férias Indenizadas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",8,'Banco de Horas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        'novos topicos - Novembro/2008
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",9,'Dissídio Coletivo')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",10,'Outras Gratificações')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",11,'Multa por Rescisão sem Justa Causa')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",12,'Contribuição Associativa (Primeira Oocrrência)')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",13,'Contribuição Associativa (Segunda Ocorrência)')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If


        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",14,'Contribuição Sindical')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If


        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",15,'Contribuição Assistencial')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",16,'Contribuição Confederativa')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",17,'Horas Extras Trabalhadas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If


        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",18,'Horas Semanais')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If


        '   salário contratual

        glbSQL = "insert into RaisVerbaTopico "
        ' Each link row ties one verba to one topic, with cdSubTopico and nrMes both 0 and
        ' inOperacao '+'. Every verba linked in this routine is therefore added, never subtracted,
        ' into its topic.
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 1 is made up of the single verba 1198.
        glbSQL = glbSQL & Pano & ",1,0,0,1198,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 2 gets two verbas, 544 here and 545 next.
        glbSQL = glbSQL & Pano & ",2,0,0,544,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",2,0,0,545,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 3 collects ten verbas: 524, 525, 546, 548, 549, 550, 551, 567, 568 and 510.
        glbSQL = glbSQL & Pano & ",3,0,0,524,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,525,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,546,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,548,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,549,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,550,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,551,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,567,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & ",3,0,0,568,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Verba 510 is linked to topic 3 here and to topic 5 just below, so its amounts count in
        ' both topics.
        glbSQL = glbSQL & Pano & ",3,0,0,510,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' The only link for topic 5 is verba 510, which is shared with topic 3.
        glbSQL = glbSQL & Pano & ",5,0,0,510,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 11 is made up of verba 1147 alone. This verba is not in the exclusion list used by
        ' the loop, so if the query below returns it, it is linked to topic 4 as well.
        glbSQL = glbSQL & Pano & ",11,0,0,1147,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 18 is made up of verba 2200 alone. Like 1147, it is absent from the loop's
        ' exclusion list, so the loop may also add it to topic 4.
        glbSQL = glbSQL & Pano & ",18,0,0,2200,'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
        End If
        'agora são as parcelas que o usuario  informa que deve somar para os totais
        glbSQL = "Select Verba.CdVerba from verba INNER JOIN verbatipoprocesso ON verba.CdVerba = verbatipoprocesso.cdVerba where ((verbatipoprocesso.cdTipoProcesso = 2) AND (verba.TpCategoria <> ""F""))"
        ' Unlike the action statements above, which use dbOpenDynaset, this select opens a
        ' snapshot and checks its result. The loop below reads glbSnapShot, which it relies on
        ' this call to fill.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            ' A failed query ends the application at once, leaving the tables as the deletes and
            ' inserts above left them.
            VB6Methods.ApplicationExit6()

        End If

        'se a verba não estiver no processamento entao o sistema deve mandar sempre +
        While Not glbSnapShot.EOF

            ' The thirteen verbas named here are exactly those already linked to topics 1, 2 and
            ' 3, so they are kept out of topic 4. For example, if the query returns 544 nothing is
            ' inserted, while 1147 fails every test and goes to the Else branch.
            If glbSnapShot("cdVerba").Value = 1198 Or glbSnapShot("cdVerba").Value = 544 Or glbSnapShot("cdVerba").Value = 545 Or glbSnapShot("cdVerba").Value = 524 Or glbSnapShot("cdVerba").Value = 525 Or glbSnapShot("cdVerba").Value = 546 Or glbSnapShot("cdVerba").Value = 548 Or glbSnapShot("cdVerba").Value = 549 Or glbSnapShot("cdVerba").Value = 550 Or glbSnapShot("cdVerba").Value = 551 Or glbSnapShot("cdVerba").Value = 567 Or glbSnapShot("cdVerba").Value = 568 Or glbSnapShot("cdVerba").Value = 510 Then
            Else
                glbSQL = "insert into RaisVerbaTopico "
                glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
                glbSQL = glbSQL & " values ("
                ' Every verba that reaches this branch lands in topic 4, again with sub-topic 0,
                ' month 0 and operation '+'.
                glbSQL = glbSQL & Pano & ",4,0,0,"
                ' The verba code comes straight from the current snapshot row; a row with verba
                ' 700 produces values (<year>,4,0,0,700,'+').
                glbSQL = glbSQL & glbSnapShot("cdVerba").Value & ",'+')"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                End If
            End If
            ' MoveNext sits outside the If so that skipped verbas also advance the cursor; placed
            ' inside the Else, the first excluded verba would make the While loop spin forever.
            glbSnapShot.MoveNext()
        End While
        ' Closes the shared glbSnapShot once the last row has been read.
        glbSnapShot.Close()

    End Sub

End Module
