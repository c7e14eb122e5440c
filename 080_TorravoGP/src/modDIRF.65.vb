' Adds the 2012 DIRF layout row to FormatacaoDirf, with glbSql1 and glbSql2 holding the column
' list and values, and runs five file-layout inserts in sequence.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    Public Sub subInsertFormatacao2012()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "

        ' Uses glbFormatoDestinoDirf as the code, which must be set beforehand, with 730-character
        ' records: one header, three detail and one trailer.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2012',730,'Dirf',1,3,1)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' Runs the five inserts in a fixed order.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo()
        Call subInsertFormatacaoArquivo1()
        Call subInsertFormatacaoArquivo2()
        Call subInsertFormatacaoArquivo3()
        Call subInsertFormatacaoArquivo4()
        Call subInsertFormatacaoArquivo5()
    End Sub

End Module
