' Registers a report's print layout by writing five fixed rows into the PosicaoCampoRelatorio
' table for a report code the caller supplies. Each public procedure builds one INSERT at a time
' in the shared glbSql1 and glbSql2 variables and passes the joined text to supCreateRecordset for
' the company database. It does this five times in a fixed sequence. The procedures differ only in
' the year written into the first and last label texts, so the caller picks the one for the wanted
' year. Nothing is read back, deleted or checked first, and no result is returned to the caller.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Inserts the five layout rows for report prelatorio, with this procedure's year in its title
    ''' and calendar-year labels. prelatorio has no declared type, so it arrives as Object and is
    ''' concatenated straight into the VALUES list without quotes; it must therefore render as a
    ''' value the cdRelatorio column accepts. Calling this twice for the same report sends the same
    ''' five rows again, because no existing rows are removed or tested beforehand.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2003(ByVal prelatorio)
        ' The column list is identical in every statement of this module, eighteen columns. The
        ' VALUES clause in glbSql2 must keep the same count and order, or the database rejects the
        ' insert.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2003',0,0,0,' ',' ',' ')"
        ' When supCreateRecordset returns False, the empty If body does nothing, so a failed
        ' insert goes unreported and the next statement still runs. Each step overwrites glbSql1
        ' and glbSql2, so after the procedure they hold only the last statement.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2003',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Writes the same five rows, positions, sizes and masks as the previous procedure. Only
    ''' dsConteudoInformado in the first and fifth statements changes, to name this procedure's
    ''' year, and nothing links those two texts, so edit both together.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2004(ByVal prelatorio)
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2004',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2004',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Any change to a row's position, size or mask must be copied by hand into all five procedures
    ''' here. Otherwise the layout will differ depending on which year the caller picks.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2007(ByVal prelatorio)
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' The report-type value 2 is written literally as the first value of every row, so all
        ' five rows share cdTipoRelatorio and differ per call only in cdRelatorio.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2007',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        ' The arguments after the SQL text (0, the company database names, TipoRecordset.Forward
        ' and glbPlataforma) are the same for every call in this module. Only the statement text
        ' varies.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' Last step for this year. Its result is ignored like the rest, and the procedure ends
        ' with no indication of how many of the five rows were stored.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2007',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Rows are sent in the order title, CNPJ: label, field 214, field 207, calendar-year label, as
    ''' in every procedure here. This procedure neither begins a transaction nor stops on a failed
    ''' step, so each statement is sent regardless of the earlier results.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2008(ByVal prelatorio)
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' Title row for this procedure's year. Apart from the year in the quoted text, it is
        ' identical to the first statement of the other procedures.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2008',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' Calendar-year label, closing this procedure's five inserts with glbSql1 and glbSql2 left
        ' holding this statement.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2008',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Declared after the procedure for the later year, but declaration order has no effect here,
    ''' because the caller chooses a procedure by its name. Its rows match the others except for the
    ''' year text in the first and fifth statements.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2006(ByVal prelatorio)
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2006',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' Field 207 row with the single-space content and mask '#', the same as in the other four
        ' procedures.
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2006',0,0,0,' ',' ',' ')"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, _
        glbPlataforma) Then
        End If
    End Sub

End Module
