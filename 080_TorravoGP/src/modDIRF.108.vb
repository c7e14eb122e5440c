' Builds the layout of a DIRF report by inserting rows into the PosicaoCampoRelatorio table for
' report type 2 and the report code passed in. Each row places either a fixed caption or a
' numbered field at a line and column. Every routine issues the same five INSERT statements in the
' same order; they differ only in the year text written into the two caption rows.
' subInsertPosicaoCampoRelatorioAnterior takes that year as a parameter, while the others carry it
' as literals. Each statement is built in the shared globals glbSql1 (column list) and glbSql2
' (VALUES clause) and passed to supCreateRecordset with the company database globals. Option
' Strict Off lets the Object parameters be concatenated into the SQL text without explicit
' conversion.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
''' <summary>
''' The module keeps no state of its own, but it overwrites the globals glbSql1 and glbSql2 before
''' every call, so after any routine here returns they hold only the last statement it built.
''' </summary>
Module modDIRF
	
    ''' <summary>
    ''' Writes the layout rows for the 2015 edition: the header reads DIRF:2015 and the calendar
    ''' caption reads ANO CALENDARIO: 2015. prelatorio is concatenated unquoted into the VALUES
    ''' clause, so its text form must be a value the cdRelatorio column accepts; for prelatorio = 37
    ''' the clause starts VALUES(2,37,9999,... Nothing checks for rows already present, so a second
    ''' call for the same report issues all five inserts again.
    ''' </summary>
    Public Sub subInsertPosicaoCampoRelatorio2015(ByVal prelatorio As Object)

        ' The column list fixes the positional order of the eighteen values in glbSql2, so adding,
        ' removing or reordering a column here needs the same change in every VALUES clause of
        ' this module.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2015',0,0,0,' ',' ',' ')"
        ' Each statement goes out in its own call, so rows are written one at a time, and nothing
        ' in this routine undoes earlier inserts if a later one fails.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' Field 214 with size 20 and mask '#0', on the same line as the CNPJ: caption. Of the five
        ' rows, it is the only one whose mask is not '#'.
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2015',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

    End Sub

	''' <summary>
	''' Writes the same five rows as the fixed-year routines but takes the year from Pano, so it can
	''' serve any year. Pano is placed inside the quoted literals, while prelatorio goes unquoted as
	''' in the other routines. For Pano = 2015 the output matches subInsertPosicaoCampoRelatorio2015
	''' row for row.
	''' </summary>
	Public Sub subInsertPosicaoCampoRelatorioAnterior(ByVal Pano As Object, ByVal prelatorio As Object)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' The text form of Pano is used as it stands; a four-digit year gives a 9-character
        ' header, inside the size of 10 on this row.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:" & Pano & "',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        ' With a four-digit Pano this caption is 20 characters and fills the size of 20; year text
        ' of any other length changes that count.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: " & Pano & "',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

    End Sub

	''' <summary>
	''' Fixed-year routine that writes the header DIRF:2001 together with the calendar caption ANO
	''' CALENDARIO: 2000. Its positions, sizes, masks and field numbers are the same as those of
	''' every other routine here.
	''' </summary>
	Public Sub subInsertPosicaoCampoRelatorio(ByVal prelatorio As Object)

        ' The column list has no spaces but names the same eighteen columns, in the same order, as
        ' the other routines, so the VALUES clauses line up the same way.
        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        ' DIRF:2001 is 9 characters, within the size of 10 on this header row.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2001',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        ' ANO CALENDARIO: 2000 is 20 characters and fills the size of 20 on this row.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2000',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

    End Sub

	''' <summary>
	''' Fixed-year routine that writes the header DIRF:2002 with the caption ANO CALENDARIO: 2001.
	''' Apart from that text, its five rows match every other routine in position, size and mask.
	''' </summary>
	Public Sub subInsertPosicaoCampoRelatorio2001(ByVal prelatorio As Object)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        ' The header text here is DIRF:2002, the same header that
        ' subInsertPosicaoCampoRelatorio2002 writes.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2002',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio(cdTipoRelatorio,cdRelatorio,nrCampoBoletim,nrLinha,nrColuna,inTotal,dsLabelCabecalho,vlTamanhoCampo,vlDecimaisCampo,inImprimeDescricao,inMascaraCampo,dsConteudoInformado,nrRepeticoes,cdVerba,cdTipoVerba,nmTabela,idImpressao,dsCaracterInutilizacao) "
        ' The calendar caption carries 2001, the only place where this routine's year differs from
        ' its header.
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2001',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

    End Sub

	''' <summary>
	''' Writes the same five rows in the same order as the other routines, with the header DIRF:2002
	''' and the caption ANO CALENDARIO: 2002. The column list is the spaced form used by the 2015
	''' and Anterior routines.
	''' </summary>
	Public Sub subInsertPosicaoCampoRelatorio2002(ByVal prelatorio As Object)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,0,' ',' ',10,0,0,'#','DIRF:2002',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,450,30,' ',' ',5,0,0,'#','CNPJ:',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",214,450,825,' ',' ',20,0,0,'#0',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",207,900,15,' ',' ',45,0,0,'#',' ',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

        glbSql1 = "INSERT INTO PosicaoCampoRelatorio( cdTipoRelatorio, cdRelatorio, nrCampoBoletim, nrLinha, nrColuna, inTotal, dsLabelCabecalho, vlTamanhoCampo, vlDecimaisCampo, inImprimeDescricao, inMascaraCampo, dsConteudoInformado, nrRepeticoes, cdVerba, cdTipoVerba, nmTabela, idImpressao, dsCaracterInutilizacao) "
        glbSql2 = " VALUES(2," & prelatorio & ",9999,0,1530,' ',' ',20,0,0,'#','ANO CALENDARIO: 2002',0,0,0,' ',' ',' ')"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUD_INTEGER, glbPlataforma)

    End Sub
End Module
