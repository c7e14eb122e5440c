' Rebuilds the DIRF 2015 setup in the company database. It deletes the column, topic and
' verb-topic rows for base years from 2015 on, the layouts described as 'Dirf 2015' and the
' 'Etiqueta DIRF' label reports from 2015 on, then inserts them again. subGeraDirf2015 drives the
' sequence and sets shared globals before calling the insert routines, chiefly
' glbFormatoDestinoDirf as the new layout code and glbTipoFormatacaoDirf as the layout type. Every
' SQL statement is built in glbSQL, glbSql1 or glbSql2 and run through supCreateRecordset, and
' queried rows are read from glbSnapShot. Finally the new layout and label codes are written into
' the 2015 row of InstalacaoDirf.
Imports SULibrary

Partial Module modDIRF

    '    Variaveis para geracao de Disquete

    Sub subGeraDirf2015()
        ' Any error jumps to MyError, where supVerificaErro decides whether to retry the failing
        ' statement or leave; rows deleted or inserted before the failing step are not restored by
        ' this routine.
        On Error GoTo MyError

        glbTipoRelatorioDirf = 7 'relatorio
        ' glbTipoFormatacaoDirf filters every FormatacaoDirf query and delete below, so changing
        ' it retargets all of them at once.
        glbTipoFormatacaoDirf = 3 'DIRF

        'RH.1832 - Se refazer todo o layout no mesmo run, estava ocorrendo erro,
        'existiam layouts repetidos.
        glbSQL = "delete from DirfColuna where dtAnoBase >= 2015"
        ' These four deletes use >= 2015, so rows of later base years are removed too, while the
        ' calls at CriaTabelas pass only 2015 as the year to insert.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase >= 2015"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfTopico where dtAnoBase >= 2015"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase >= 2015"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        'apaga todos os layouts anteriores
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao >= " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2015'"
        ' The Boolean result is ignored here; the code relies on glbSnapShot holding the selected
        ' layouts after the call.
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If
        ' With no matching layout the snapshot is closed and the delete loop is skipped entirely.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo GeraDadosAposDirf
        End If
        Do While Not glbSnapShot.EOF
            Dim shtLayout As Short
            ' For each matching layout code, both its FormatacaoDirf row and its
            ' FormatacaoArquivoDirf rows are deleted, each restricted to type
            ' glbTipoFormatacaoDirf.
            shtLayout = glbSnapShot("cdFormatacao").Value

            glbSQL = "delete from FormatacaoDirf where cdFormatacao = " & CStr(shtLayout) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "delete from FormatacaoArquivoDirf where cdFormatacao = " & CStr(shtLayout) & " and cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

        'APAGA PARAMETRORELATORIO
GeraDadosAposDirf:
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
        ' This is a string comparison, so it keeps names that sort at or after 'Etiqueta
        ' DIRF2015': 'Etiqueta DIRF2016' is selected for deletion, 'Etiqueta DIRF2014' is not; the
        ' LIKE limits it to names starting with 'Etiqueta DIRF'.
        glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF2015'"
        glbSQL = glbSQL & " and nmRelatorio like 'Etiqueta DIRF%'"
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo CriaTabelas
        End If
        Do While Not glbSnapShot.EOF
            Dim shtRelatorio As Short
            shtRelatorio = glbSnapShot("cdRelatorio").Value

            ' Report parameters and field positions are removed by the same report code, with
            ' shtRelatorio concatenated as a number.
            glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & shtRelatorio
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
            glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & shtRelatorio
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

CriaTabelas:
        ' Each of these calls receives 2015 as the base year and runs only after the deletes
        ' above, so the year's rows are rebuilt from empty.
        subInsertDirfColuna_Apos2013(2015)
        subInsertDirfColunaTopico_Apos2013(2015)
        subInsertDirfTopico_Apos2013(2015)
        subInsertDirfVerbaTopico_Apos2013(2015)

        'Achar proximo codigo
        glbFormatoDestinoDirf = 0
        ' The highest code is read after the 2015 layouts were deleted. With codes 1 to 5 where 5
        ' was 'Dirf 2015', code 5 is removed and the new layout gets 4 + 1 = 5 again. With no rows
        ' it gets 1.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " order by cdFormatacao DESC"
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If
        If glbSnapShot.EOF Then
            glbFormatoDestinoDirf = 1
        Else
            glbFormatoDestinoDirf = glbSnapShot("cdFormatacao").Value + 1
        End If
        glbSnapShot.Close()
        ' glbFormatoDestinoDirf is set just before these calls, which take no layout code as an
        ' argument.
        subInsertFormatacao_Apos2013(2015)
        subInsertFormatacaoArquivo_Apos2013()

        ' 999 remains the report code only if the lookup call returns False. Otherwise the code is
        ' the highest cdRelatorio + 1, so a highest of 12 gives 13, or 1 when the table has no
        ' type-2 reports.
        Dim codRelatorio As Short = 999
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
            If glbSnapShot.EOF Then
                codRelatorio = 1
            Else
                codRelatorio = glbSnapShot("cdRelatorio").Value + 1
            End If
            glbSnapShot.Close()
        End If

        ' The same codRelatorio goes to both inserts, so the report parameters and their field
        ' positions share one report code.
        subInsertParametroRelatorio2015(codRelatorio)
        subInsertPosicaoCampoRelatorio2015(codRelatorio)

        ' This delete targets glbDatabase and glbDataBaseODBC, not the company database used
        ' elsewhere, and clears every field mapping of report type 7 (the value of
        ' glbTipoRelatorioDirf) before they are reinserted.
        glbSql1 = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = " & 7
        If supCreateRecordset(glbSql1, Nothing, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
        End If
        subInsertTipoRelatorioXCampo2015()

        ' The layout code is read back by its description so that the 2015 InstalacaoDirf row
        ' points at the layout just created; if none is found the snapshot is closed and
        ' InstalacaoDirf is left as it was.
        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & CStr(glbTipoFormatacaoDirf)
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2015'"
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
            Dim codigo As Short
            codigo = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdFormato = " & codigo & " where dtAnoBAse = 2015"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If
        ' The label report is linked the same way: its cdRelatorio, found by exact name, is stored
        ' in cdEtiqueta of the 2015 row.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2015'"
        If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If
        If Not glbSnapShot.EOF Then
            Dim codigo As Short
            codigo = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & codigo & " where dtAnoBAse = 2015"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = False Then
            End If
        Else
            glbSnapShot.Close()
        End If

        Exit Sub

MyError:
        ' A result of 1 makes Resume execute the statement that raised the error again; any other
        ' result ends the routine without a message from this code.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Adds one FormatacaoDirf row for the 2014 layout with code glbFormatoDestinoDirf, type 3,
    ''' record size 730, and one header, three detail and one trailer record; glbFormatoDestinoDirf
    ''' must be set before calling.
    ''' </summary>
    Sub subInsertFormatacao2014()
        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2014',730,'Dirf',1,3,1)"
        If supCreateRecordset(glbSql1 & glbSql2, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

    End Sub
    ''' <summary>
    ''' Adds the same row described as 'Dirf 2015', the text subGeraDirf2015 uses to find, delete
    ''' and relink this layout. The type here is the literal 3 rather than glbTipoFormatacaoDirf, so
    ''' the two must stay equal for those lookups to match.
    ''' </summary>
    Sub subInsertFormatacao2015()
        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2015',730,'Dirf',1,3,1)"
        If supCreateRecordset(glbSql1 & glbSql2, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Inserts 19 DirfColunaTopico rows for base year parAno, mapping each (cdTipoValor, nrColuna)
    ''' pair to a (cdTopico, cdSubTopico) pair. Value type 1 uses columns 1 to 7 and value type 2
    ''' uses columns 1 to 12, each pair once. Nothing is deleted here, so the caller must clear the
    ''' year's rows first, as subGeraDirf2015 does, or the year gets a second set unless the table
    ''' rejects them.
    ''' </summary>
    Sub subInsertDirfColunaTopico_Apos2013(parAno As Short)

        '1 	1: Utilizado na seção "Recebimento de Rendimentos" 
        '1 	3  : Código do Tópico
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Each insert repeats the column list in glbSql1 and puts the values in glbSql2, with
        ' parAno added as text through CStr; for 2015 this gives VALUES(2015,1,1,3,1).
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,1,3,1)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '1 	2 : 13o. Salário 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,2,3,6)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '1 	3  : Férias 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,3,3,5)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If


        '2 	1  : Utilizado na seção "Informações sobre Retenções na Fonte e Depósitos Judiciais"  
        '2 	5  : Código do Tópico
        '2 	3  : IRRF sobre Salários 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' For value type 2, columns 1 to 7 map to topic 5 with subtopics 3 to 9 in order; only the
        ' insertion order differs from the column order below.
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,1,5,3)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	2  : IRRF sobre 13o Salário 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,2,5,4)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	3  : IRRF sobre Férias 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,3,5,5)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '1 	4  : Utilizado na seção 5 do Anexo II - Identificação e Comprovação de Gastos Diretamente Associados Aos Rendimentos de Pessoas Físicas  
        '       : Código de Tópico
        '1 	2  : Previdência Oficial 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,4,3,2)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '1 	5  : Fundo de Aposentadoria Individual - FAPI 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,5,3,3)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '1 	6  : Pensão, Pecúlio por Morte e Indenização de Saldo de FGBL 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,6,3,4)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        'Seção 6 - Pagamentos Efetuados a Titular ou Sócio de Pessoa Jurídica Imune  
        '1 	7  : Seguro de Vida em Grupo 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",1,7,3,7)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	4  : Fundo de Aposentadoria Individual - FAPI 
        '       : Código do Tópico
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,4,5,6)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	5  : Fundo de Aposentadoria Programada Individual – FAPI 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,5,5,7)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	6  : Pensão, Pecúlio por Morte e Indenização de Saldo de FGBL 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,6,5,8)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	7  : Seguro de Vida em Grupo 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,7,5,9)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	8  : Contribuições à Previdência Oficial 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Columns 8 and 9 of value type 2 both map to topic 4, with subtopics 3 and 1, unlike the
        ' topic-5 columns before them.
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,8,4,3)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If


        '1 	8  : Seção "Recebimento de Rendimentos de Pessoa Jurídica Isenta e Não Tributável  
        '1 	1  : Participação nos Lucros ou Resultados - PLR 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,9,4,1)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	8  "Informaçõe Complementares"
        '2 	1  : Abono Pecuniário 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        ' Columns 10 to 12 of value type 2 map to topic 7 with subtopics 0, 1 and 2.
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,10,7,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	9  : Rendimento sobre Horas Extras e 1/3 de Férias - Regime de Competência 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,11,7,1)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If

        '2 	10  : Participação nos Lucros ou Resultados - PLR 
        glbSql1 = "INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) "
        glbSql2 = " VALUES(" & CStr(parAno) & ",2,12,7,2)"
        If supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
    End Sub

End Module
