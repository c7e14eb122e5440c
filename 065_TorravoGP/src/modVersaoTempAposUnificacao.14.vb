' Creates two evaluation tables in the company database and fills two tables with fixed rows: five
' report layouts go into ParametrosRelatorio and six evaluation headers go into AV_Avaliacao.
' Every statement is built in the shared glbSQL string and then passed to supCreateRecordset. Each
' step therefore overwrites the SQL of the one before, so these routines must not run interleaved
' with other code that uses glbSQL. The create routines add the primary key only after CREATE
' TABLE has run, because the key statement names the table. The insert routines do not create
' their target tables, so those tables must already exist.
Imports System.Data.OleDb
Imports DAO
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Adds five rows with report codes 217 to 221. They share every layout value and differ only
    ''' in the code, the report name and the output file name; each file name ends in the same
    ''' @@@.rel suffix. Each block starts glbSQL again with = before the VALUES part is appended
    ''' with &amp;, so no text from the previous statement carries over. Unlike the other routines
    ''' here, it passes only the SQL and the flag 128, without the company database objects.
    ''' </summary>
    Private Sub InsereRelatorios()

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,inImprimePanoFundo,inOrientacao,nrCopias,vlMargemEsquerda,vlMargemSuperior,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura)"
        ' The value list must match the 41 columns above in both count and order. For example,
        ' position 9 puts 70 into nrLinhasPagina, position 29 puts 8 into tmFonteDados, position
        ' 30 puts 2 into inSaidaPadrao, and position 35 puts a single space into dsTextoFinal.
        ' ChrW(14) is joined into the title text with & rather than typed inside the literal.
        glbSQL = glbSQL & " values (217.00,-1.00,0.00,1.00,0.00,0.00,'Histórico de Avaliações',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'AVhis@@@.rel',null,null,null,' ',-1.00,-1.00,null,null,null,null)"
        ' The result of the call is not examined, so the next report block runs whatever happens
        ' here.
        Call supCreateRecordset(glbSQL, 128)

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,inImprimePanoFundo,inOrientacao,nrCopias,vlMargemEsquerda,vlMargemSuperior,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura)"
        ' Same layout as report 217; only the code, the name and the file name prefix change.
        glbSQL = glbSQL & " values (218.00,-1.00,0.00,1.00,0.00,0.00,'Extrato Estágio Probatório',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'AVExt@@@.rel',null,null,null,' ',-1.00,-1.00,null,null,null,null)"
        Call supCreateRecordset(glbSQL, 128)

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,inImprimePanoFundo,inOrientacao,nrCopias,vlMargemEsquerda,vlMargemSuperior,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura)"
        glbSQL = glbSQL & " values (219.00,-1.00,0.00,1.00,0.00,0.00,'Recibo Entrega Avalição',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'AVrec@@@.rel',null,null,null,' ',-1.00,-1.00,null,null,null,null)"
        Call supCreateRecordset(glbSQL, 128)

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,inImprimePanoFundo,inOrientacao,nrCopias,vlMargemEsquerda,vlMargemSuperior,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura)"
        glbSQL = glbSQL & " values (220.00,-1.00,0.00,1.00,0.00,0.00,'Conferência Avaliação',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'AVConf@@@.rel',null,null,null,' ',-1.00,-1.00,null,null,null,null)"
        Call supCreateRecordset(glbSQL, 128)

        glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,inImprimePanoFundo,inOrientacao,nrCopias,vlMargemEsquerda,vlMargemSuperior,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,dsCaminhoFigura,dsTextoFinal,inImprimeRodape,inSaidaCriptografada,vlAlturaFigura,vlComprimentoFigura,vlCoordenadaXFigura,vlCoordenadaYFigura)"
        ' Last of the five reports. To add another one, copy a block and change only the code, the
        ' name and the file name, keeping all 41 positions.
        glbSQL = glbSQL & " values (221.00,-1.00,0.00,1.00,0.00,0.00,'Término Estágio Probatório',0.00,70.00,0.00,'N','N','<@                                         @>                                                                            Pag. " & ChrW(14) & "####','Roman 17cpi',8.00,0.00,0.00,'<@                                                                                                   @>           Data Ref. <@       @>','Roman 17cpi',10.00,0.00,1.00,'<@                                                                                                                                   @>','Roman 17cpi',10.00,0.00,0.00,'Roman 17cpi',8.00,2.00,'AVEst@@@.rel',null,null,null,' ',-1.00,-1.00,null,null,null,null)"
        Call supCreateRecordset(glbSQL, 128)

    End Sub

#Region "Avaliacao de Desempenho"

#Region "Criar Tabelas"

    ''' <summary>
    ''' Creates the table of alternatives, with a weight, a correct flag, a long description and a
    ''' short text field per row. The primary key combines cdAvaliacao, cdFator, cdQuestao and
    ''' cdAlternativa. So the same cdAlternativa may repeat under a different evaluation, factor or
    ''' question, but one full combination may appear only once.
    ''' </summary>
    Public Sub Cria_AV_Alternativa()
        glbSQL = "CREATE TABLE AV_Alternativa ("
        glbSQL = glbSQL & "cdAvaliacao LONG,"
        glbSQL = glbSQL & "cdFator LONG,"
        glbSQL = glbSQL & "cdQuestao LONG,"
        glbSQL = glbSQL & "cdAlternativa LONG,"
        glbSQL = glbSQL & "nrPeso DOUBLE,"
        glbSQL = glbSQL & "inCorreta INTEGER,"
        glbSQL = glbSQL & "dsAlternativa MEMO,"
        glbSQL = glbSQL & "dsTraduz TEXT (10)"
        glbSQL = glbSQL & ")"

        ' When the CREATE TABLE call returns False and the platform is Access, the DAO TableDefs
        ' collection of the company database is refreshed. Later DAO reads then reflect the
        ' database's current tables. On other platforms the method goes straight on to the key
        ' step.
        If Not supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
            If glbPlataforma = AcessoDados.TipoBancoDados.Access Then
                GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Chave primária
        If glbPlataforma = AcessoDados.TipoBancoDados.SqlServer Then

            ' SQL Server takes the ANSI ALTER TABLE ... ADD PRIMARY KEY form, and this call passes
            ' flag 512 where the other calls pass 0.
            glbSQL = "ALTER TABLE AV_Alternativa ADD PRIMARY KEY (cdAvaliacao,cdFator,cdQuestao,cdAlternativa)"
            If supCreateRecordset(glbSQL, 512, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
            End If
        Else
            ' Every platform other than SQL Server takes this branch and uses the Access DDL form
            ' CREATE INDEX ... WITH PRIMARY. That form names the index PK_AV_Alternativa and also
            ' makes it the primary key. Its column order is the same as in the SQL Server key.
            glbSQL = "CREATE INDEX PK_AV_Alternativa ON AV_Alternativa"
            glbSQL = glbSQL & "(cdAvaliacao,cdFator,cdQuestao,cdAlternativa) WITH PRIMARY"
            ' Same Access-only TableDefs refresh as after CREATE TABLE, so DAO sees the new index.
            If Not supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
                If glbPlataforma = AcessoDados.TipoBancoDados.Access Then
                    GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same create-then-key sequence as Cria_AV_Alternativa, for a two-column table
    ''' that pairs a status code with text of up to 50 characters. The key is the single column
    ''' cdSituacaoAvaliacao, so each code can be stored only once.
    ''' </summary>
    Public Sub Cria_AV_SituacaoAvaliacao()
        glbSQL = "CREATE TABLE AV_SituacaoAvaliacao ("
        glbSQL = glbSQL & "cdSituacaoAvaliacao INTEGER,"
        glbSQL = glbSQL & "dssituacaoAvaliacao TEXT (50)"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
            If glbPlataforma = AcessoDados.TipoBancoDados.Access Then
                GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Chave primária
        If glbPlataforma = AcessoDados.TipoBancoDados.SqlServer Then
            ' Single-column key for SQL Server, using the same 512 flag as the other ALTER TABLE
            ' call.
            glbSQL = "ALTER TABLE AV_SituacaoAvaliacao ADD PRIMARY KEY (cdSituacaoAvaliacao)"
            If supCreateRecordset(glbSQL, 512, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
            End If
        Else
            ' For non-SQL Server platforms, this builds the Access primary-key index on the one
            ' code column.
            glbSQL = "CREATE INDEX PK_AV_SituacaoAvaliacao ON AV_SituacaoAvaliacao"
            glbSQL = glbSQL & "(cdSituacaoAvaliacao) WITH PRIMARY"
            If Not supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC) Then
                If glbPlataforma = AcessoDados.TipoBancoDados.Access Then
                    GP.modComum.glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Inserts six header rows into AV_Avaliacao with codes 1 to 6, in the order 2, 4, 5, 6, 1, 3.
    ''' All six share idTpAvaliacao 3, nrNotaMaxima 100, a NULL dtPublicacao and the same flag
    ''' values. They differ in the code, the description, the validity window and nrTotalQuestoes,
    ''' which is 15, 17, 13, 9, 9 and 9 for codes 1 to 6. The return value of each
    ''' supCreateRecordset call is discarded.
    ''' </summary>
    Private Sub AV_Avaliacao1()
        ' Avaliacao de Desempenho - Form 02

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(2.00,'Avaliação de Desempenho - Form 02',3.00,#01/01/2004#,#01/12/2004#,17.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        ' Date literals inside # are read by Access SQL in month/day/year order; the later
        ' literals with 31 in the middle field depend on that. Keep this order when changing any
        ' validity date.
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)

        ' Avaliacao do Professor

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(4.00,'Avaliação do Professor',3.00,#01/01/1900#,#12/31/2005#,9.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        ' Codes 4, 5 and 6 each declare 9 questions. Only the description and the end of the
        ' validity window tell them apart.
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)

        ' Avaliacao do Diretor Escolar

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(5.00,'Avaliação do Diretor Escolar',3.00,#01/01/1900#,#12/31/2999#,9.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        ' Same values as code 4 apart from the code, the description and the end of the validity
        ' window.
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)

        ' Avaliacao do Coordenador Pedagogico

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(6.00,'Avaliação do Coordernador Pedagógico',3.00,#01/01/1900#,#12/31/2999#,9.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)
        ' Avaliacao de Desempenho - Form 01

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(1.00,'Avaliação de Desempenho - Form 01',3.00,#01/01/1900#,#12/31/2999#,15.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        ' Code 1 is written after codes 2, 4, 5 and 6. Each statement stands alone, so moving it
        ' earlier changes nothing in this routine.
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)

        ' Avaliacao de Desempenho - Form 03

        glbSQL = "INSERT INTO AV_Avaliacao(cdAvaliacao,dsAvaliacao,idTpAvaliacao,dtInicioValidade,dtFimValidade,nrTotalQuestoes,nrNotaMaxima,dtPublicacao,inTemasEmSequencia,inScore,inAnonima,inAgendaObrigatoria,inSemCorrecao,inSemPessoa,inUsaTemas,inObservacao) VALUES " & _
                 "(3.00,'Avaliação de Desempenho - Form 03',3.00,#01/01/1900#,#12/31/2999#,13.00,100.00,NULL,1.00,0.00,0.00,0.00,0.00,0.00,0.00,1.00)"
        ' Code 3 is the last insert. This call's result is discarded like the others, so the
        ' routine ends without reporting whether any row was written.
        supCreateRecordset(glbSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC)

    End Sub

#End Region

End Module
