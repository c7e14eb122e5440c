' Seeds the report-parameter tables with layout rows for year-labelled DIRF label reports. Each
' routine fills the shared strings glbSql1 (column list) and glbSql2 (VALUES clause). It then
' passes their concatenation to supCreateRecordset with the Insert recordset type, against the
' company database named by glbDataBaseEmpresa and glbDatabaseEmpresaODBC. The fixed-year
' ParametroRelatorio routines differ only in the year text of nmRelatorio, and the Anterior
' routine takes that year as an argument. The 2009 PosicaoCampoRelatorio routine adds field
' placements for the same cdTipoRelatorio 2 and cdRelatorio pair. glbSql1 and glbSql2 are
' overwritten on every build, so each statement is executed before the next one is assembled.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Inserts one ParametroRelatorio row with cdTipoRelatorio fixed at 2 and the caller's report
    ''' code. prelatorio is untyped and is joined into the VALUES clause as bare text, so it must
    ''' render as a number: a call with 15 yields VALUES(2,15,'Etiqueta DIRF2001',...). Nothing here
    ''' looks for an existing row with the same key, so a second call with the same code issues a
    ''' second insert.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2001(ByVal prelatorio)

        ' Unlike the later routines, the column names here are not bracketed, but the list and its
        ' order are the same, so both forms target the same thirteen columns.
        glbSql1 = "INSERT INTO ParametroRelatorio(cdTipoRelatorio,cdRelatorio,nmRelatorio,nrLinhaRelatorio,nrColunaRelatorio,nrOcorrenciaRelatorio,nrLinhaEntreRelatorio,nrColunaEntreRelatorio,nrVias,cdTipoImpressao,cdMensagemGeral,cdMensagemAniversario,idTipoContracheque) "
        ' Values line up positionally with the column list. 6 and 65 fill nrLinhaRelatorio and
        ' nrColunaRelatorio, the four 1s fill the occurrence, the two spacing columns and nrVias,
        ' 8 fills cdTipoImpressao, the two 0s fill the message codes, and a single space fills
        ' idTipoContracheque. Adding or reordering a column needs the matching change in this
        ' clause.
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2001',6,65,1,1,1,1,8,0,0,' ')"

        ' The statement runs once per call; the return value of supCreateRecordset is not read, so
        ' the caller gets no sign here of whether the row was written.
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Same row as the 2001 routine, written with bracketed column names; only the year inside
    ''' nmRelatorio differs.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2002(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2002',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant; everything but the 2003 label matches the other routines, so a layout
    ''' change must be repeated in each of them.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2003(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2003',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2007; the routines are not in year order in the module, and each is
    ''' called by its own name.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2007(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2007',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2008 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2008(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2008',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2006, placed after 2007 and 2008 in the module.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2006(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2006',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2005 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2005(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2005',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub


    ''' <summary>
    ''' Fixed-year variant for 2004 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2004(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2004',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)


    End Sub

    ''' <summary>
    ''' Fixed-year variant for 2009; the matching field placements are added separately by
    ''' subInsertPosicaoCampoRelatorio2009.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2009(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2009',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Fixed-year variant for 2010 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2010(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2010',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2011 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2011(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2011',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2012 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2012(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2012',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2013 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2013(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2013',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2014 with the same layout values.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2014(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2014',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Fixed-year variant for 2015, the last fixed year in the module; other years go through
    ''' subInsertParametroRelatorioAnterior.
    ''' </summary>
    Public Sub subInsertParametroRelatorio2015(ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF2015',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Generic form for any year. Pano is spliced inside the quoted label, so Pano = 2016 with
    ''' prelatorio = 57 produces VALUES(2,57,'Etiqueta DIRF2016',6,65,...). Pano is used as given,
    ''' so 16 would give the label 'Etiqueta DIRF16'. The layout numbers match the fixed-year
    ''' routines exactly.
    ''' </summary>
    Public Sub subInsertParametroRelatorioAnterior(ByVal Pano, ByVal prelatorio)

        glbSql1 = "INSERT INTO ParametroRelatorio([cdTipoRelatorio],[cdRelatorio],[nmRelatorio],[nrLinhaRelatorio],[nrColunaRelatorio],[nrOcorrenciaRelatorio],[nrLinhaEntreRelatorio],[nrColunaEntreRelatorio],[nrVias],[cdTipoImpressao],[cdMensagemGeral],[cdMensagemAniversario],[idTipoContracheque]) "
        glbSql2 = " VALUES(2," & prelatorio & ",'Etiqueta DIRF" & Pano & "',6,65,1,1,1,1,8,0,0,' ')"

        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds five PosicaoCampoRelatorio rows for the report code, each built and executed in turn
    ''' through the shared glbSql strings. Rows whose nrCampoBoletim is 9999 carry literal text in
    ''' dsConteudoInformado, while rows 214 and 207 leave that text blank and carry only the field
    ''' number. nrLinha and nrColuna place each entry, and vlTamanhoCampo gives its width.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2009(ByVal prelatorio)
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2009',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2009',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Insert, SULibrary.glbPlataforma)

    End Sub

End Module
