' Maintains the tables and seed data behind a configurable report and file generator, and adds a
' few text formatting and lookup helpers. AtualizaCampoBaseDados runs the full update. It may drop
' the field catalogue, then calls CriaTabelasGerador to create any missing generator tables and
' seed formatting 0 and template report 180. After that it refreshes report parameters,
' report-type field mappings and the catalogue. Nearly every method builds its statement in the
' shared glbSQL and reads results through the shared glbSnapShot, so a call that opens a query
' replaces any snapshot its caller had open. Statements go to two connections,
' glbDatabase/glbDataBaseODBC and glbDataBaseEmpresa/glbDatabaseEmpresaODBC, and the
' table-creation text differs by glbPlataforma.
Imports System.Reflection
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Global

Public Module modGERADOR

    Public glbCampoAcumuladorGerador() As typCampoAcumuladorGerador
    Public glbParametroCampoGerador As typParametroCampoGerador

    Public TabPosicaoCampo() As glbFormatacaoArquivoGerador

    ''' <summary>
    ''' Brings generator tables, report parameters and the field catalogue up to date, in a fixed
    ''' order. The tables must exist (CriaTabelasGerador) before ParametrosRelatorio and
    ''' TipoRelatorioXCampo are read. The type-8 mapping is rebuilt last, so it copies the catalogue
    ''' as ChamaAtualizacao left it. A nonzero pVersao always wipes CampoBaseDadosGerador before
    ''' ChamaAtualizacao. Zero wipes it only when the marker row checked below is missing, and
    ''' otherwise returns early.
    ''' </summary>
    Public Sub AtualizaCampoBaseDados(pVersao As Short)

        Dim vlTabelaCriada As Short

        ' Not on the AuditaBaseDados result gives a nonzero Short when that check fails. That is
        ' the case where the catalogue table is dropped, so the following CriaTabelasGerador call
        ' finds it absent and creates it afresh.
        vlTabelaCriada = Not (AuditaBaseDados("GPG", "CampoBaseDadosGerador", "nmTabelaDB", " ", 0))
        If vlTabelaCriada Then
            glbSQL = "DROP TABLE CampoBaseDadosGerador"
            funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)

        End If

        ' Creates missing generator tables and seeds formatting 0 and template report 180;
        ' everything below relies on these being present.
        CriaTabelasGerador()

        'Parametros do relatorio
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio >= 10000"
        ' Per-formatting report rows use codes of 10000 and above. They are generated, one per
        ' Gerador row, only when none exist at all; if even one exists, nothing is added here.
        If funCreateRecordsetEx(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                CriaParametrosRelatoriosGerador()
            End If
        End If
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 180"
        If funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' Template 180 keeps its main title and both headers blank. If any of the three
                ' holds text after trimming, all three are cleared, since CopiaParametrosRelatorio
                ' copies these columns into each new per-formatting report row.
                If Not Trim(glbSnapShot("dsTituloPrincipal").Value) = "" Or Not Trim(glbSnapShot("dsCabecalho1").Value) = "" Or Not Trim(glbSnapShot("dsCabecalho2").Value) = "" Then
                    glbSQL = "UPDATE ParametrosRelatorio set dsTituloPrincipal = '', dsCabecalho1 = '', dsCabecalho2 = '' where cdRelatorio = 180"
                    funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)
                End If
            End If
            glbSnapShot.Close()
        End If

        ' A TipoRelatorioXCampo row for report type 9 and field 756 is treated as the sign that
        ' the type-9 mapping is current. When it is missing, every type-9 row is deleted, the
        ' three AtualizaRelatorioXCampo calls run, and then the TipoRelatorio row 9 is inserted.
        glbSQL = "Select * from TipoRelatorioXCampo Where cdTipoRelatorio = 9 and cdCampo = 756"
        If funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                ' Closed before further statements are issued, because glbSQL and glbSnapShot are
                ' about to be reused.
                glbSnapShot.Close()
                glbSQL = "Delete from TipoRelatorioXCampo Where cdTipoRelatorio = 9"
                funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
                AtualizaRelatorioXCampoA1()
                AtualizaRelatorioXCampoA2()
                AtualizaRelatorioXCampoA3()
                ' The type-9 TipoRelatorio row is inserted with no existence check, every time the
                ' mapping is rebuilt.
                glbSQL = " INSERT INTO TipoRelatorio (cdTipoRelatorio,dsTipoRelatorio)"
                glbSQL = glbSQL & " values ('9','Acerto de Campos')"
                funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            Else
                glbSnapShot.Close()
            End If
        End If

        ' pVersao is a Short tested as a condition, so any nonzero value takes this branch and
        ' empties the catalogue without checking its contents.
        If pVersao Then
            glbSQL = "Delete From CampoBaseDadosGerador"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
        Else
            'buscar campos especificos para ver se esta tudo atualizado
            glbSQL = "Select * from CampoBaseDadosGerador where cdCampo = 686 and nmBanco = 'GP' and idRepeticao = 'S'"
            ' If the catalogue holds the row for field 686 with nmBanco 'GP' and idRepeticao 'S',
            ' the catalogue counts as current. The method then returns before ChamaAtualizacao and
            ' before the type-8 rebuild below.
            funCreateRecordsetEx(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma)
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            Else
                glbSnapShot.Close()
            End If
            ' Marker missing: the catalogue is emptied here too, so both branches reach
            ' ChamaAtualizacao with an empty CampoBaseDadosGerador.
            glbSQL = "Delete From CampoBaseDadosGerador"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
        End If

        ' ChamaAtualizacao runs before the type-8 rebuild so that the copy below sees whatever
        ' rows this call leaves in the catalogue.
        Call modGERCAMPO.ChamaAtualizacao()

        ' Report type 8 is rebuilt as one TipoRelatorioXCampo row per catalogue field. The old set
        ' is deleted, then INSERT ... SELECT copies every cdCampo with the constant 8; for
        ' example, a catalogue of 300 fields yields 300 type-8 rows.
        glbSQL = "Delete from TipoRelatorioXCampo Where cdTipoRelatorio = 8"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
        glbSQL = " INSERT INTO tiporelatorioxcampo"
        glbSQL = glbSQL & " SELECT 8 AS cdTipoRelatorio, cdCampo AS cdCampo"
        glbSQL = glbSQL & " FROM campobasedadosgerador"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Seeds the Gerador row for formatting 0, type 1: record size 132, 5 header, 1 detail and 1
    ''' trailer records, filter 0. The counts match AtualizaGeradorCampo1. Its cdTipoRegistro 1 rows
    ''' use nrSequenciaTipoRegistro 0 to 4 (five lines), and types 2 and 3 use a single sequence
    ''' each. CriaTabelasGerador calls this only when no cdFormatacao 0 row exists.
    ''' </summary>
    Public Sub AtualizaGerador1()

        glbSQL = " INSERT INTO Gerador (cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,nrLinhasPagina,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer,cdFiltroUtilizado)"
        glbSQL = glbSQL & " values ('0','1','Relatório Padrão','132','0',' ','5','1','1','0')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Seeds the 14 GeradorCampo rows of formatting 0, nrSequencia 1 to 14, in key order. Every
    ''' position fits the 132-character record set by AtualizaGerador1; for example, the page number
    ''' starts at column 124 with width 8 and ends at 131. Any failed insert calls ApplicationExit6.
    ''' Rows already inserted before that point are not removed by this method.
    ''' </summary>
    Public Sub AtualizaGeradorCampo1()

        'Formatacao padrao 1
        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','0','1','9999','Empresa Modelo Programas Digitais',' ','33','0','1','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','0','2','9999','Pag.',' ','4','0','116','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then
            ApplicationExit6()
        End If

        'Formatacao padrao 2
        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' Field 9015 with mask '#' and width 8 starts at column 124 and ends at column 131, the
        ' last position of the 132-wide record.
        glbSQL = glbSQL & " values ('0','1','1','0','3','9015','Número de Página','#','8','0','124','0','N','0','0','0','0','D','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If
        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' Second header line (nrSequenciaTipoRegistro 1); width 16 equals the length of its
        ' caption.
        glbSQL = glbSQL & " values ('0','1','1','1','4','9999','Relatório Padrão',' ','16','1','1','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','1','5','9999','Data',' ','4','1','116','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' System date field 9001 with mask DD/MM/YYYY. Its width 10 equals the mask length, and
        ' starting at column 122 it ends at column 131.
        glbSQL = glbSQL & " values ('0','1','1','1','6','9001','Data do Sistema','DD/MM/YYYY','10','1','122','0','D','0','0','0','0','D','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','2','7','9999','------------------------------------------------------------------------------------------------------------------------------------',' ','132','2','1','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','3','8','9999','Matrícula',' ','9','3','1','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','3','9','9999','Nome',' ','4','3','15','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        glbSQL = glbSQL & " values ('0','1','1','4','10','9999','------------------------------------------------------------------------------------------------------------------------------------',' ','132','4','1','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' First detail field (cdTipoRegistro 2): field 50 with mask '#-0', width 10 from column 1.
        ' It ends at column 10, before the name field at 15.
        glbSQL = glbSQL & " values ('0','1','2','0','11','50','Código Matrícula','#-0','10','0','1','0','N','0','0','0','0','D','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' Field 2, width 30 from column 15, under the 'Nome' caption; it ends at column 44.
        glbSQL = glbSQL & " values ('0','1','2','0','12','2','Nome Funcionário',' ','30','0','15','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' Trailer caption (cdTipoRegistro 3) at column 18. Its width 17 equals its text length, so
        ' it ends at column 34.
        glbSQL = glbSQL & " values ('0','1','3','0','13','9999','Nro de Registros:',' ','17','0','18','0','A','0','0','0','0','E','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO GeradorCampo (cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia,cdCampo,dsCampo,dsMascaraCampo,nrTamanhoCampo,nrLinha,nrColuna,nrDecimaisCampo,tpCampo,nrRepeticoes,nrCampoAcumulador,nrSeqCampoAcumulador,vlConteudo,inAlinhamento,cdVerba,dsFormula,nrClassificacao,tpClassificacao)"
        ' Field 9014 with mask '#0', width 8 from column 50, after the trailer caption.
        glbSQL = glbSQL & " values ('0','1','3','0','14','9014','Total de Registros','#0','8','0','50','0','N','0','0','0','0','D','0','& # ','0','0')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma) Then 'Erro
            ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Stores a user's choice of formatting and filter in GeradorUsuario by delete-then-insert, so
    ''' the insert does not meet an existing (tpRegistro, cdUsuario, cdFormatacao) key. For PTipo 1,
    ''' all of the user's type-1 rows are deleted whatever their formatting, leaving at most one
    ''' type-1 row per user. Other types replace only the row for PcdFormatacao. All three arguments
    ''' are concatenated unquoted, so they must be numeric. PesquisaGeradorUsuario reads the row
    ''' back with the same keys.
    ''' </summary>
    Public Sub AtualizaGeradorUsuario(PTipo, PcdFormatacao, PcdFiltro)
        If PTipo = 1 Then
            glbSQL = "Delete from GeradorUsuario where cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " and tpRegistro = " & PTipo
        Else
            glbSQL = "Delete from GeradorUsuario where cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " and cdFormatacao = " & PcdFormatacao
            glbSQL = glbSQL & " and tpRegistro = " & PTipo
        End If
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)

        glbSQL = "INSERT INTO GeradorUsuario (tpRegistro,cdUsuario,cdFormatacao,cdFiltro)"
        glbSQL = glbSQL & " VALUES (" & PTipo & "," & glbCdUsuario & "," & PcdFormatacao & "," & PcdFiltro & ")"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Returns True when GeradorPermissaoUsuario holds at least one row for the pair (PUsuario,
    ''' PFormatacao). Returns False when none exists or the query fails. For example, a user with a
    ''' row only for formatting 7 gets True for 7 and False for 8. Both arguments are concatenated
    ''' unquoted.
    ''' </summary>
    Public Function BuscaPermissaoGerador(PUsuario, PFormatacao) As Boolean

        BuscaPermissaoGerador = False

        glbSQL = "SELECT * FROM GeradorPermissaoUsuario"

        glbSQL = glbSQL & " WHERE cdFormatacao = " & PFormatacao
        glbSQL = glbSQL & " and cdUsuario = " & PUsuario
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then 'Erro
        Else
            If Not glbSnapShot.EOF Then
                BuscaPermissaoGerador = True
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Creates or renames the ParametrosRelatorio row of one formatting, coded PCodigo + 10000.
    ''' Because + binds tighter than &amp;, the numeric sum is appended, so formatting 5 gives
    ''' 10005. Short plus the Integer literal widens to Integer. If that row exists, only
    ''' nmRelatorio is updated and the method returns. Otherwise template 180 is ensured and its
    ''' layout copied into a new row.
    ''' </summary>
    Public Sub CopiaParametrosRelatorio(PCodigo As Short, PDescricao As String)

        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & PCodigo + 10000
        If funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ' The name is cut to its first 40 characters, has quotes doubled by
                ' supDuplicaAspas, and is wrapped in ChrW(34) characters to form the literal.
                glbSQL = "UPDATE ParametrosRelatorio set nmRelatorio = " & ChrW(34) & supDuplicaAspas(Mid(PDescricao, 1, 40)) & ChrW(34)
                glbSQL = glbSQL & " where cdRelatorio = " & PCodigo + 10000
                supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)
                glbSnapShot.Close()
                Exit Sub
            Else
                glbSnapShot.Close()
            End If
        End If

        ' A template must exist before it can be copied. If 180 is missing, it is inserted with
        ' the same defaults CriaTabelasGerador uses, except that the four figure columns are null
        ' here.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 180"
        funCreateRecordsetEx(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma)
        If glbSnapShot.EOF Then
            glbSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,"
            glbSQL = glbSQL & "inSaidaCriptografada, inImprimeRodape, dsTextoFinal, dsCaminhoFigura,"
            glbSQL = glbSQL & "nrCopias, vlMargemSuperior, vlMargemEsquerda, inImprimePanoFundo,"
            glbSQL = glbSQL & "vlCoordenadaXFigura, vlCoordenadaYFigura, vlComprimentoFigura, vlAlturaFigura,inOrientacao"
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " values ('180','Relatório Gerador','0','70','0','N','N',' ','Roman 17cpi','8','0','0','','','0','0','0','','','0','0','0','Roman 17cpi','8','2','GpRel@@@.rel','','',"
            glbSQL = glbSQL & "-1, -1, ' ', ' ',"
            glbSQL = glbSQL & "1, 0, 0, -1,"
            glbSQL = glbSQL & "null, null, null, null,0"
            glbSQL = glbSQL & ")"
            funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)

        End If
        glbSnapShot.Close()

        ' Reopened so that a template inserted just above is read back as the copy source; when
        ' 180 still is not found, no report row is created.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 180"
        funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma)
        If Not glbSnapShot.EOF Then
            glbSQL = "INSERT INTO ParametrosRelatorio ( "
            glbSQL = glbSQL & "cdRelatorio,"
            glbSQL = glbSQL & "nmRelatorio,"
            glbSQL = glbSQL & "dsTituloPrincipal,"
            glbSQL = glbSQL & "dsCabecalho1, "
            glbSQL = glbSQL & "dsCabecalho2, "
            glbSQL = glbSQL & "nmFonteTitulo,"
            glbSQL = glbSQL & "nmFonteCabecalho1,"
            glbSQL = glbSQL & "nmFonteCabecalho2,"
            glbSQL = glbSQL & "tmFonteTitulo,"
            glbSQL = glbSQL & "tmFonteCabecalho1,"
            glbSQL = glbSQL & "tmFonteCabecalho2,"
            glbSQL = glbSQL & "inAlinhamentoTitulo,"
            glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
            glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
            glbSQL = glbSQL & "nrLinhasAposTitulo,"
            glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
            glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
            glbSQL = glbSQL & "nmFonteDados, "
            glbSQL = glbSQL & "tmFonteDados, "
            glbSQL = glbSQL & "tmLinha,"
            glbSQL = glbSQL & "nrLinhasPagina,"
            glbSQL = glbSQL & "inImpressaoGrade,"
            glbSQL = glbSQL & "nrColunas, "
            glbSQL = glbSQL & "inUsaTrueGrid, "
            glbSQL = glbSQL & "inSaidaPadrao,"
            glbSQL = glbSQL & "dsNomeArquivo,"
            glbSQL = glbSQL & "inSaidaCriptografada,"
            glbSQL = glbSQL & "inImprimeRodape,"
            glbSQL = glbSQL & "dsTextoFinal,"
            glbSQL = glbSQL & "dsCaminhoFigura,"
            glbSQL = glbSQL & "vlCoordenadaXFigura,"
            glbSQL = glbSQL & "vlCoordenadaYFigura,"
            glbSQL = glbSQL & "vlComprimentoFigura,"
            glbSQL = glbSQL & "vlAlturaFigura,"
            glbSQL = glbSQL & "inOrientacao,"
            glbSQL = glbSQL & "nrCopias,"
            glbSQL = glbSQL & "vlMargemSuperior,"
            glbSQL = glbSQL & "vlMargemEsquerda,"
            glbSQL = glbSQL & "inImprimePanoFundo"
            glbSQL = glbSQL & ") VALUES ("
            ' The numeric code opens the value list, for example 10005 for formatting 5, matching
            ' the lookup at the top of the method.
            glbSQL = glbSQL & PCodigo + 10000
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(Mid(PDescricao, 1, 40)) & ChrW(34)
            ' Text columns are copied with Null turned into a single space, quotes doubled, and
            ' the value wrapped in ChrW(34). Numeric columns such as tmFonteTitulo are appended as
            ' read, without a Null check.
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & glbSnapShot("tmFonteTitulo").Value
            glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho1").Value
            glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho2").Value
            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & glbSnapShot("tmFonteDados").Value
            glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasPagina").Value
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsNomeArquivo").Value), " ", glbSnapShot("dsNomeArquivo").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
            glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & ChrW(34)
            glbSQL = glbSQL & "," & ChrW(34) & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & ChrW(34)
            ' Each of the four figure measures becomes 0 when Null. Otherwise it passes through
            ' supConverteNumeroFormatoAmericano before being concatenated.
            If IsNull(glbSnapShot("vlCoordenadaXFigura").Value) Then
                glbSQL = glbSQL & ",0"
            Else
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlCoordenadaXFigura").Value)
            End If
            If IsNull(glbSnapShot("vlCoordenadaYFigura").Value) Then
                glbSQL = glbSQL & ",0"
            Else
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlCoordenadaYFigura").Value)
            End If
            If IsNull(glbSnapShot("vlComprimentoFigura").Value) Then
                glbSQL = glbSQL & ",0"
            Else
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlComprimentoFigura").Value)
            End If
            If IsNull(glbSnapShot("vlAlturaFigura").Value) Then
                glbSQL = glbSQL & ",0"
            Else
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(glbSnapShot("vlAlturaFigura").Value)
            End If

            glbSQL = glbSQL & ",0" 'orientacao não usada no gerador neste momento
            glbSQL = glbSQL & ",1" 'Copias
            glbSQL = glbSQL & ",0" 'Margem superior
            glbSQL = glbSQL & ",0" 'Margem esquerda
            glbSQL = glbSQL & ",-1" 'Imprime Fundo
            glbSQL = glbSQL & ")"
            funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRecordSetExecSql, glbPlataforma)
        End If
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Creates the field catalogue in the glbDataBaseODBC database, while the other generator
    ''' tables go to the company database; it is keyed on cdCampo. Platform 2 uses
    ''' SMALLINT/VARCHAR/TEXT columns and a clustered primary-key constraint. Other platforms use
    ''' INTEGER/TEXT(n)/MEMO columns and CREATE INDEX ... WITH PRIMARY. Both branches define the
    ''' same 15 column names in the same order, so readers see one layout on any platform.
    ''' </summary>
    Public Sub Cria_CampoBaseDadosGerador()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE CampoBaseDadosGerador ("
            glbSQL = glbSQL & "cdCampo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsCampo VARCHAR (40),"
            glbSQL = glbSQL & "nmBanco VARCHAR (10),"
            glbSQL = glbSQL & "nmTabela VARCHAR (40),"
            glbSQL = glbSQL & "nmTabelaDB VARCHAR (40),"
            glbSQL = glbSQL & "nmCampo VARCHAR (40),"
            glbSQL = glbSQL & "tpCampo VARCHAR (1),"
            glbSQL = glbSQL & "nrTamanho SMALLINT,"
            glbSQL = glbSQL & "nrDecimais SMALLINT,"
            glbSQL = glbSQL & "cdChaveEstrangeira SMALLINT,"
            glbSQL = glbSQL & "dsArgumento TEXT,"
            glbSQL = glbSQL & "dsCamposSql TEXT,"
            glbSQL = glbSQL & "idRepeticao VARCHAR (1),"
            glbSQL = glbSQL & "cdVariavelTipo SMALLINT,"
            glbSQL = glbSQL & "nrVariavelCampo SMALLINT"
            glbSQL = glbSQL & ")"
            funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)
        Else
            glbSQL = "CREATE TABLE CampoBaseDadosGerador ("
            glbSQL = glbSQL & "cdCampo INTEGER,"
            glbSQL = glbSQL & "dsCampo TEXT (40),"
            glbSQL = glbSQL & "nmBanco TEXT (10),"
            glbSQL = glbSQL & "nmTabela TEXT (40),"
            glbSQL = glbSQL & "nmTabelaDB TEXT (40),"
            glbSQL = glbSQL & "nmCampo TEXT (40),"
            glbSQL = glbSQL & "tpCampo TEXT (1),"
            glbSQL = glbSQL & "nrTamanho INTEGER,"
            glbSQL = glbSQL & "nrDecimais INTEGER,"
            glbSQL = glbSQL & "cdChaveEstrangeira INTEGER,"
            glbSQL = glbSQL & "dsArgumento MEMO,"
            glbSQL = glbSQL & "dsCamposSql MEMO,"
            glbSQL = glbSQL & "idRepeticao TEXT (1),"
            glbSQL = glbSQL & "cdVariavelTipo INTEGER,"
            glbSQL = glbSQL & "nrVariavelCampo INTEGER"
            glbSQL = glbSQL & ")"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
        End If


        ' The key is added in a second statement after the table exists; a duplicate cdCampo is
        ' then rejected by the database.
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE CampoBaseDadosGerador WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CampoBaseDadosGerador PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCampo)"
            funExecutaSQLEx(glbSQL, 640, glbDataBaseODBC)
        Else
            glbSQL = "CREATE INDEX PrimaryKeyCBDG ON CampoBaseDadosGerador"
            glbSQL = glbSQL & "(cdCampo) WITH PRIMARY"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
        End If

    End Sub

    ''' <summary>
    ''' Creates Filtro (cdFiltro, dsFiltro) in the company database, keyed on cdFiltro. The
    ''' statement text is chosen per platform and run once after the If, and the key statement
    ''' follows the same pattern.
    ''' </summary>
    Public Sub Cria_Filtro()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE Filtro ("
            glbSQL = glbSQL & "cdFiltro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsFiltro VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE Filtro ("
            glbSQL = glbSQL & "cdFiltro INTEGER,"
            glbSQL = glbSQL & "dsFiltro TEXT (50))"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Filtro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Filtro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFiltro)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyFiltro ON Filtro"
            glbSQL = glbSQL & "(cdFiltro) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' FiltroCondicao rows are keyed by (cdFiltro, nrSequencia), allowing one condition row per
    ''' sequence number within each filter; dsConteudo is an unbounded text column on both
    ''' platforms.
    ''' </summary>
    Public Sub Cria_FiltroCondicao()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE FiltroCondicao ("
            glbSQL = glbSQL & "cdFiltro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "dsOperadorMatematico VARCHAR (3),"
            glbSQL = glbSQL & "dsConteudo TEXT,"
            glbSQL = glbSQL & "dsOperadorLogico VARCHAR (10),"
            glbSQL = glbSQL & "cdVerba SMALLINT"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE FiltroCondicao ("
            glbSQL = glbSQL & "cdFiltro INTEGER,"
            glbSQL = glbSQL & "nrSequencia INTEGER,"
            glbSQL = glbSQL & "cdCampo INTEGER,"
            glbSQL = glbSQL & "dsOperadorMatematico TEXT (3),"
            glbSQL = glbSQL & "dsConteudo LONGTEXT,"
            glbSQL = glbSQL & "dsOperadorLogico TEXT (10),"
            glbSQL = glbSQL & "cdVerba INTEGER"
            glbSQL = glbSQL & ")"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE FiltroCondicao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_FiltroCondicao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFiltro,nrSequencia)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyFC ON FiltroCondicao"
            glbSQL = glbSQL & "(cdFiltro,nrSequencia) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Gerador is keyed by (cdFormatacao, cdTipoFormatacao), so a formatting code may appear once
    ''' per formatting type. nrTamanhoRegistro is DOUBLE on both platforms, while the other numbers
    ''' are SMALLINT or INTEGER.
    ''' </summary>
    Public Sub Cria_Gerador()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE Gerador ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsFormatacao VARCHAR (50),"
            glbSQL = glbSQL & "nrTamanhoRegistro DOUBLE,"
            glbSQL = glbSQL & "nrLinhasPagina SMALLINT,"
            glbSQL = glbSQL & "dsArquivo VARCHAR (50),"
            glbSQL = glbSQL & "nrRegistrosHeader SMALLINT,"
            glbSQL = glbSQL & "nrRegistrosDetalhe SMALLINT,"
            glbSQL = glbSQL & "nrRegistrosTrailer SMALLINT,"
            glbSQL = glbSQL & "cdFiltroUtilizado SMALLINT"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE Gerador ("
            glbSQL = glbSQL & "cdFormatacao INTEGER,"
            glbSQL = glbSQL & "cdTipoFormatacao INTEGER,"
            glbSQL = glbSQL & "dsFormatacao TEXT (50),"
            glbSQL = glbSQL & "nrTamanhoRegistro DOUBLE,"
            glbSQL = glbSQL & "nrLinhasPagina INTEGER,"
            glbSQL = glbSQL & "dsArquivo TEXT (50),"
            glbSQL = glbSQL & "nrRegistrosHeader INTEGER,"
            glbSQL = glbSQL & "nrRegistrosDetalhe INTEGER,"
            glbSQL = glbSQL & "nrRegistrosTrailer INTEGER,"
            glbSQL = glbSQL & "cdFiltroUtilizado INTEGER"
            glbSQL = glbSQL & ")"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE Gerador WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Gerador PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFormatacao,cdTipoFormatacao)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyGerador ON Gerador"
            glbSQL = glbSQL & "(cdFormatacao,cdTipoFormatacao) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' GeradorCampo is keyed by five columns: formatting, formatting type, record type, sequence
    ''' within that record type and nrSequencia. Each seed row from AtualizaGeradorCampo1 differs at
    ''' least in nrSequencia, so the 14 rows fit the key.
    ''' </summary>
    Public Sub Cria_GeradorCampo()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE GeradorCampo ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoFormatacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrSequenciaTipoRegistro SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "dsCampo TEXT,"
            glbSQL = glbSQL & "dsMascaraCampo VARCHAR(30),"
            glbSQL = glbSQL & "nrTamanhoCampo SMALLINT,"
            glbSQL = glbSQL & "nrLinha SMALLINT,"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrDecimaisCampo SMALLINT,"
            glbSQL = glbSQL & "tpCampo TEXT(1),"
            glbSQL = glbSQL & "nrRepeticoes SMALLINT,"
            glbSQL = glbSQL & "nrCampoAcumulador SMALLINT,"
            glbSQL = glbSQL & "nrSeqCampoAcumulador SMALLINT,"
            glbSQL = glbSQL & "vlConteudo DOUBLE,"
            glbSQL = glbSQL & "inAlinhamento VARCHAR (1),"
            glbSQL = glbSQL & "cdVerba SMALLINT,"
            glbSQL = glbSQL & "nrClassificacao SMALLINT,"
            glbSQL = glbSQL & "tpClassificacao SMALLINT,"
            glbSQL = glbSQL & "inCabecalhoSistema SMALLINT,"
            glbSQL = glbSQL & "inRodapeSistema SMALLINT,"
            glbSQL = glbSQL & "nrTabelaVariavel Integer,"
            glbSQL = glbSQL & "dsFormula TEXT,"
            glbSQL = glbSQL & "nrCampoFormula Integer,"
            glbSQL = glbSQL & "inRepeteRegistro VARCHAR (1)"
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "CREATE TABLE GeradorCampo ("
            glbSQL = glbSQL & "cdFormatacao INTEGER,"
            glbSQL = glbSQL & "cdTipoFormatacao INTEGER,"
            glbSQL = glbSQL & "cdTipoRegistro INTEGER,"
            glbSQL = glbSQL & "nrSequenciaTipoRegistro INTEGER,"
            glbSQL = glbSQL & "nrSequencia INTEGER,"
            glbSQL = glbSQL & "cdCampo INTEGER,"
            glbSQL = glbSQL & "dsCampo LONGTEXT,"
            glbSQL = glbSQL & "dsMascaraCampo TEXT(30),"
            glbSQL = glbSQL & "nrTamanhoCampo INTEGER,"
            glbSQL = glbSQL & "nrLinha INTEGER,"
            glbSQL = glbSQL & "nrColuna INTEGER,"
            glbSQL = glbSQL & "nrDecimaisCampo INTEGER,"
            glbSQL = glbSQL & "tpCampo TEXT(1),"
            glbSQL = glbSQL & "nrRepeticoes INTEGER,"
            glbSQL = glbSQL & "nrCampoAcumulador INTEGER,"
            glbSQL = glbSQL & "nrSeqCampoAcumulador INTEGER,"
            glbSQL = glbSQL & "vlConteudo DOUBLE,"
            glbSQL = glbSQL & "inAlinhamento TEXT(1),"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "nrClassificacao INTEGER,"
            glbSQL = glbSQL & "tpClassificacao INTEGER,"
            glbSQL = glbSQL & "inCabecalhoSistema INTEGER,"
            glbSQL = glbSQL & "inRodapeSistema INTEGER,"
            glbSQL = glbSQL & "nrTabelaVariavel LONG,"
            glbSQL = glbSQL & "dsFormula LONGTEXT,"
            glbSQL = glbSQL & "nrCampoFormula LONG,"
            glbSQL = glbSQL & "inRepeteRegistro TEXT (1)"
            glbSQL = glbSQL & ")"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE GeradorCampo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GeradorCampo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyGC ON GeradorCampo"
            glbSQL = glbSQL & "(cdFormatacao,cdTipoFormatacao,cdTipoRegistro,nrSequenciaTipoRegistro,nrSequencia) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' GeradorPermissaoUsuario is keyed on (cdUsuario, cdFormatacao); BuscaPermissaoGerador only
    ''' tests whether such a pair is present.
    ''' </summary>
    Public Sub Cria_GeradorPermissao()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE GeradorPermissaoUsuario ("
            glbSQL = glbSQL & "cdUsuario SMALLINT NULL,"
            glbSQL = glbSQL & "cdFormatacao SMALLINT NULL)"
        Else
            glbSQL = "CREATE TABLE GeradorPermissaoUsuario ("
            glbSQL = glbSQL & "cdUsuario INTEGER,"
            glbSQL = glbSQL & "cdFormatacao INTEGER)"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE GeradorPermissaoUsuario WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GeradorPermissaoUsuario PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdUsuario,cdFormatacao)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyGPUsuario ON GeradorPermissaoUsuario"
            glbSQL = glbSQL & "(cdUsuario,cdFormatacao) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' GeradorUsuario is written by AtualizaGeradorUsuario and read by PesquisaGeradorUsuario. Its
    ''' key (tpRegistro, cdUsuario, cdFormatacao) is why the writer deletes before inserting.
    ''' </summary>
    Public Sub Cria_GeradorUsuario()

        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE GeradorUsuario ("
            glbSQL = glbSQL & "tpRegistro INTEGER NOT NULL,"
            glbSQL = glbSQL & "cdUsuario INTEGER NOT NULL,"
            glbSQL = glbSQL & "cdFormatacao INTEGER NOT NULL,"
            glbSQL = glbSQL & "cdFiltro INTEGER)"
        Else
            glbSQL = "CREATE TABLE GeradorUsuario ("
            glbSQL = glbSQL & "tpRegistro INTEGER,"
            glbSQL = glbSQL & "cdUsuario INTEGER,"
            glbSQL = glbSQL & "cdFormatacao INTEGER,"
            glbSQL = glbSQL & "cdFiltro INTEGER)"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Create Index
        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE GeradorUsuario WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_GeradorUsuario PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(tpRegistro,cdUsuario,cdFormatacao)"
        Else
            glbSQL = "CREATE INDEX PrimaryKeyGPUsuario ON GeradorUsuario"
            glbSQL = glbSQL & "(tpRegistro,cdUsuario,cdFormatacao) WITH PRIMARY"
        End If
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Builds the per-formatting report rows with one CopiaParametrosRelatorio call per Gerador
    ''' row, in cdFormatacao order. It walks its own recordset vlRs because CopiaParametrosRelatorio
    ''' rewrites glbSQL and opens and closes glbSnapShot. Iterating glbSnapShot here would lose the
    ''' cursor after the first call. An empty Gerador table creates nothing.
    ''' </summary>
    Public Sub CriaParametrosRelatoriosGerador()
        Dim vlRs As DAORecordset

        'Parametros do relatorio
        glbSQL = "Select * from Gerador order by cdFormatacao"
        funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, vlRs)

        While Not vlRs.EOF
            ' The description is cut to 40 characters here, and again inside
            ' CopiaParametrosRelatorio before it is written.
            CopiaParametrosRelatorio(vlRs("cdFormatacao").Value, Mid(vlRs("dsFormatacao").Value, 1, 40))
            vlRs.MoveNext()
        End While
        vlRs.Close()
    End Sub

    ''' <summary>
    ''' Creates whichever generator tables are missing, then seeds formatting 0 and template report
    ''' 180 when absent. Each flag starts at -1, which tests True, and drops to 0 only when
    ''' sysObjects lists a user table of that name. A failed probe leaves the flag at -1, so
    ''' creation is attempted. CampoBaseDadosGerador is probed through glbDatabase, and the six
    ''' others through the company database.
    ''' </summary>
    Public Sub CriaTabelasGerador()
        Dim vlCriaFiltro, vlCriaFiltroCondicao, vlCriaGerador, vlCriaGeradorCampo, vlCriaCampoBaseDados, vlCriaGeradorPermissao, vlCriaGeradorUsuario As Short
        Dim vlSQL As String

        'Verificar se existe a tabela de Relatorios
        vlCriaFiltro = -1
        vlCriaFiltroCondicao = -1
        vlCriaGerador = -1
        vlCriaGeradorCampo = -1
        vlCriaCampoBaseDados = -1
        vlCriaGeradorPermissao = -1
        vlCriaGeradorUsuario = -1

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'Filtro' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaFiltro = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'FiltroCondicao' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaFiltroCondicao = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'Gerador' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaGerador = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'GeradorCampo' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaGeradorCampo = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'CampoBaseDadosGerador' "
        If funCreateRecordsetEx(vlSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaCampoBaseDados = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'GeradorPermissaoUsuario' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaGeradorPermissao = 0
            End If
            glbSnapShot.Close()
        End If

        vlSQL = "Select * from sysObjects where type = 'U' AND name = 'GeradorUsuario' "
        If funCreateRecordsetEx(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                vlCriaGeradorUsuario = 0
            End If
            glbSnapShot.Close()
        End If

        ' None of these CREATE TABLE statements refers to another table, so the order of creation
        ' carries no dependency.
        If vlCriaGeradorUsuario Then
            Cria_GeradorUsuario()
        End If
        If vlCriaGeradorPermissao Then
            'Criando Tabela
            Cria_GeradorPermissao()
        End If

        If vlCriaFiltro Then
            'Criando Tabela
            Cria_Filtro()
        End If

        If vlCriaFiltroCondicao Then
            'Criando Tabela
            Cria_FiltroCondicao()
        End If

        If vlCriaGerador Then
            'Criando Tabela
            Cria_Gerador()
        End If

        If vlCriaGeradorCampo Then
            'Criando Tabela
            Cria_GeradorCampo()
        End If

        Dim pVariavel As String = ""

        'Can not create table using ODBCTables.Append
        '-------------------------------------------
        If vlCriaCampoBaseDados Then
            Cria_CampoBaseDadosGerador()

            'Para evitar que em estações que não tenham acesso ao BD GPG seja criado uma view
            'para um BD que não existe, o campo DsCaminhoBancoGPG deixará de ser carregado para
            'descobrir se existe alguma view para o BD GPG. Este campo será preenchido com sem caminho.
            vlSQL = "UPDATE InstalacaoGeral SET DsCaminhoBancoGPG = '" & Trim("Sem Caminho") & "'"
            funExecutaSQLEx(vlSQL, 128, glbDatabaseEmpresaODBC)


            If glbPlataforma = 2 Then
                vlSQL = "DROP VIEW CampoBaseDadosGerador"
                funExecutaSQLEx(vlSQL, 128, glbDatabaseEmpresaODBC)

                vlSQL = " Create view CampoBaseDadosGerador as"
                vlSQL = vlSQL & " SELECT *"
                ' The view's source is qualified with the catalogue database's name and dbo, so
                ' statements run on the company connection can use CampoBaseDadosGerador
                ' unqualified.
                vlSQL = vlSQL & " FROM " & glbDataBaseODBC.Name & ".dbo.CampoBaseDadosGerador"
                funExecutaSQLEx(vlSQL, 128, glbDatabaseEmpresaODBC)
            End If

            If glbPlataforma = 3 Then
                vlSQL = "DROP SYNONYM CampoBaseDadosGerador"
                funExecutaSQLEx(vlSQL, 128, glbDatabaseEmpresaODBC)

                ' The owner comes from TraduzUserOracle("GPG"), upper-cased. This statement goes
                ' straight to Execute instead of through funExecutaSQLEx.
                pVariavel = UCase(TraduzUserOracle("GPG"))
                vlSQL = "CREATE SYNONYM CampoBaseDadosGerador FOR " & pVariavel & ".CampoBaseDadosGerador"
                glbDatabaseEmpresaODBC.Execute(vlSQL, 64)

            End If

        End If

        'Gerador
        vlSQL = "Select * from Gerador where cdFormatacao = 0"
        ' Seeding needs a working query: a failed lookup throws instead of inserting. An empty
        ' result calls AtualizaGerador1, and an existing formatting 0 row is left as it is.
        If supCreateRecordset(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                AtualizaGerador1()
            Else
                glbSnapShot.Close()
            End If
        Else
            Throw New Exception("Erro ao carregar campos da tabela 'Gerador'.")
        End If

        'GeradorCampo
        vlSQL = "Select * from GeradorCampo where cdFormatacao = 0"
        ' Same rule for the field rows: AtualizaGeradorCampo1 runs only when formatting 0 has no
        ' GeradorCampo row, so it never inserts twice over a complete seed.
        If supCreateRecordset(vlSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                AtualizaGeradorCampo1()
            Else
                glbSnapShot.Close()
            End If
        Else
            Throw New Exception("Erro ao carregar campos da tabela 'GeradorCampo'.")
        End If

        'Parametros do relatorio
        vlSQL = "Select * from ParametrosRelatorio where cdRelatorio = 180"
        ' Template report 180 is inserted with defaults when missing, through glbDataBaseODBC. The
        ' four figure columns get '' here, while CopiaParametrosRelatorio's version of the same
        ' insert uses null.
        If supCreateRecordset(vlSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then 'Erro
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                vlSQL = " INSERT INTO ParametrosRelatorio (cdRelatorio,nmRelatorio,tmLinha,nrLinhasPagina,nrColunas,inImpressaoGrade,inUsaTrueGrid,dsTituloPrincipal,nmFonteTitulo,tmFonteTitulo,inAlinhamentoTitulo,nrLinhasAposTitulo,dsCabecalho1,nmFonteCabecalho1,tmFonteCabecalho1,inAlinhamentoCabecalho1,nrLinhasAposCabecalho1,dsCabecalho2,nmFonteCabecalho2,tmFonteCabecalho2,inAlinhamentoCabecalho2,nrLinhasAposCabecalho2,nmFonteDados,tmFonteDados,inSaidaPadrao,dsNomeArquivo,inAcentuacao,inVisualizacao,"
                vlSQL = vlSQL & "inSaidaCriptografada, inImprimeRodape, dsTextoFinal, dsCaminhoFigura,"
                vlSQL = vlSQL & "nrCopias, vlMargemSuperior, vlMargemEsquerda, inImprimePanoFundo,"
                vlSQL = vlSQL & "vlCoordenadaXFigura, vlCoordenadaYFigura, vlComprimentoFigura, vlAlturaFigura,inOrientacao)"
                vlSQL = vlSQL & " values ('180','Relatório Gerador','0','70','0','N','N',' ','Roman 17cpi','8','0','0','','','0','0','0','','','0','0','0','Roman 17cpi','8','2','GpRel@@@.rel','','',"
                vlSQL = vlSQL & "-1, -1, ' ', ' ', 1, 0, 0, -1, '', '', '', '',0)"
                funExecutaSQLEx(vlSQL, 128, glbDataBaseODBC)
            Else
                glbSnapShot.Close()
            End If
        Else
            Throw New Exception("Erro ao carregar campos da tabela 'ParametrosRelatorio'.")
        End If

    End Sub

    ''' <summary>
    ''' Lays content characters into a mask. The separators '.', ',', '-', '/' and space are copied
    ''' from the mask, and every other mask character takes the next content character. For example,
    ''' content '12345678' with mask '###.###-##' gives '123.456-78'. An empty mask returns ''.
    ''' </summary>
    Public Function FormataAlfanumerico(PConteudo As String, PMascara As String) As String

        Dim Contador As Short
        Dim Posicao As Short
        Dim Caracter As String

        FormataAlfanumerico = ""
        Contador = 0

        ' The loop runs over the mask only, so content longer than the number of placeholders is
        ' truncated; '1234' with mask '##.#' gives '12.3'.
        For Posicao = 1 To Len6(PMascara)
            'Caso seja verificada todas as posicoes do conteudo, saia
            If Posicao > Len6(PConteudo) Then
                If Len6(PConteudo) > Len6(PMascara) Or Contador > Len6(PConteudo) Then
                    Exit For
                End If
            End If
            'Verifica se o caracter eh um separado.
            'Caso afirmativo, incremente os dois contadores de posicao
            Caracter = Mid(PMascara, Posicao, 1)
            ' Separators do not advance Contador, so the content index and the mask position drift
            ' apart by the number of separators already copied.
            Select Case Caracter
                Case "."
                    FormataAlfanumerico = FormataAlfanumerico & Mid(PMascara, Posicao, 1)
                Case ","
                    FormataAlfanumerico = FormataAlfanumerico & Mid(PMascara, Posicao, 1)
                Case "-"
                    FormataAlfanumerico = FormataAlfanumerico & Mid(PMascara, Posicao, 1)
                Case "/"
                    FormataAlfanumerico = FormataAlfanumerico & Mid(PMascara, Posicao, 1)
                Case " "
                    FormataAlfanumerico = FormataAlfanumerico & Mid(PMascara, Posicao, 1)
                Case Else
                    'Incrementa o contador do conteudo
                    Contador = Contador + 1
                    ' A placeholder beyond the content adds nothing but still advances Contador,
                    ' which is what lets the early exit above fire.
                    If Contador <= Len6(PConteudo) Then
                        FormataAlfanumerico = FormataAlfanumerico & Mid(PConteudo, Contador, 1)
                    End If
            End Select
        Next

    End Function

    ''' <summary>
    ''' Formats any input as an 11-digit CPF in the layout ddd.ddd.ddd-dd. Digits are collected from
    ''' the right, non-digits are ignored, and missing leading digits become zeros. Both
    ''' '123.456.789-09' and '12345678909' give '123.456.789-09'.
    ''' </summary>
    Public Function FormataCPF(parCPF) As String

        Dim contador, contador2 As Short
        ' Index 0 is never read. Slots 1 to 11 hold the digits and are prefilled with 0, so short
        ' input comes out left-padded with zeros.
        Dim formCPF(0 To 11)

        FormataCPF = ""

        For contador = 0 To UBound6(formCPF, 1)
            formCPF(contador) = 0
        Next

        'Inicia variaveis de controle com o tamanho maximo do CPF
        contador = Len6(parCPF)
        contador2 = 11

        'Ler progressivamente os caracteres do CPF original, alocando os numeros encontrados
        'no CPF formatado
        Do While contador >= 1 And contador2 >= 1
            If IsNumeric6(Mid(parCPF, contador, 1)) Then
                formCPF(contador2) = Mid(parCPF, contador, 1)
                contador2 = contador2 - 1
            End If
            contador = contador - 1
        Loop

        'Formata o CPF com os pontos e traco
        FormataCPF = FormataCPF & formCPF(1) & formCPF(2) & formCPF(3) & "."
        FormataCPF = FormataCPF & formCPF(4) & formCPF(5) & formCPF(6) & "."
        FormataCPF = FormataCPF & formCPF(7) & formCPF(8) & formCPF(9) & "-"
        FormataCPF = FormataCPF & formCPF(10) & formCPF(11)
    End Function

    ''' <summary>
    ''' Returns the user's stored choice as 'formatting@filter', for example '3@7'. If FiltroNovo
    ''' has no row for that filter, the result is '3@0'. It returns '' when no GeradorUsuario row
    ''' matches.
    ''' </summary>
    Public Function PesquisaGeradorUsuario(PTipo, PcdFormatacao) As String

        Dim vlRs1 As DAORecordset
        Dim vlRs2 As DAORecordset

        ' Any runtime error jumps to the end and returns whatever value was set so far, '' when
        ' nothing was read.
        On Error GoTo Erro

        PesquisaGeradorUsuario = ""

        glbSQL = ""
        ' Type 1 ignores PcdFormatacao, matching AtualizaGeradorUsuario, which keeps at most one
        ' type-1 row per user.
        If PTipo = 1 Then
            glbSQL = "Select * from GeradorUsuario where cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " and tpRegistro = " & PTipo
        Else
            glbSQL = "Select * from GeradorUsuario where cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " and tpRegistro = " & PTipo
            glbSQL = glbSQL & " and cdFormatacao = " & PcdFormatacao
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, vlRs1) Then
            GoTo Erro
        End If

        If Not vlRs1.EOF Then
            ' Only the first matching row is used, and the formatting and filter are joined with
            ' '@' before the filter is checked.
            PesquisaGeradorUsuario = vlRs1("cdFormatacao").Value & "@" & vlRs1("cdFiltro").Value
            glbSQL = "Select * from FiltroNovo where cdFiltro = " & vlRs1("cdFiltro").Value
            ' If the filter lookup itself fails, the '@0' form is returned and vlRs1 is closed
            ' before leaving.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, vlRs2) Then
                PesquisaGeradorUsuario = vlRs1("cdFormatacao").Value & "@0"
                vlRs1.Close()
                GoTo Erro
            End If
            If vlRs2.EOF Then
                PesquisaGeradorUsuario = vlRs1("cdFormatacao").Value & "@0"
            End If
            vlRs2.Close()
        End If
        vlRs1.Close()

Erro:

    End Function

    ''' <summary>
    ''' Returns the catalogue's idRepeticao flag for field PCampo. For table CadastroVariavel,
    ''' compared case-insensitively, it returns 'S' without querying. It returns '' when the field
    ''' is not in the catalogue or the query fails. PTabela is checked only for that one name, and
    ''' PCampo is concatenated unquoted.
    ''' </summary>
    Public Function SeTemRepeticao(PTabela, PCampo) As String

        If UCase(PTabela) = "CADASTROVARIAVEL" Then
            SeTemRepeticao = "S"
            Exit Function
        End If

        SeTemRepeticao = ""

        If Not supCreateRecordset("SELECT * FROM CampoBaseDadosGerador " & " Where cdCampo = " & PCampo, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            SeTemRepeticao = glbSnapShot("idRepeticao").Value
        End If
        glbSnapShot.Close()

    End Function

End Module
