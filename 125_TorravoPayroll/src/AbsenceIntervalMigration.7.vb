' Two setup steps for the absence-interval migration, each of which adds something to the
' databases only if it is not already there. criaRelatorio looks up the ParametrosRelatorio row
' for report 239; if none exists, it copies the layout of report 179 into a new row for 239.
' CriaTabelaCampoBaseDados creates ICCAMPOBASEDADOS in the company database, adds its primary key
' and fills it from CampoBaseDadosIntegracao. Both methods build SQL in the shared glbSQL and run
' it through supCreateRecordset. A failed write sets the shared glbRelatorioCancelado flag instead
' of stopping the run.
Imports VBLibrary
Imports SULibrary

Imports Torravo.GPComum

Partial Module AbsenceIntervalMigration

    ''' <summary>
    ''' Creates the parameters row for report 239 by using report 179 as a template. It writes
    ''' nothing if 239 already has a row or if 179 has no row.
    ''' </summary>
    Private Sub criaRelatorio()
        Dim lngCdRel As Short
        Dim strDsTituloPrincipal As String
        Dim strNomeArquivo As String

        ' These three values are the parts of the new row that differ from the template: the
        ' report code, the name and the output file name.
        lngCdRel = 239
        strDsTituloPrincipal = "Demosntrativo de Tempo Anterior"
        strNomeArquivo = "EECDO@@@.rel"

        glbSQL = "Select * from ParametrosRelatorio " & _
                 "where cdRelatorio = " & lngCdRel

        ' If the lookup itself fails, the method returns without setting glbRelatorioCancelado, so
        ' the run carries on without the report row.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then Return

        ' An existing row for 239 means there is nothing to do, so calling this method twice does
        ' not insert a duplicate.
        If Not glbSnapShot.EOF() Then
            glbSnapShot.Close()
        Else

            glbSnapShot.Close()
            glbSQL = "Select * from ParametrosRelatorio " & _
                      "where cdRelatorio = 179"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_DYNASET, glbPlataforma) Then Return

            ' With no row for 179 there is nothing to copy, and only the Close below runs.
            If Not glbSnapShot.EOF() Then

                'cdRelatorio, nmRelatorio ,dsTituloPrincipal,dsCabecalho1, 
                'dsCabecalho2, nmFonteTitulo,nmFonteCabecalho1,
                'nmFonteCabecalho2,tmFonteTitulo,tmFonteCabecalho1,tmFonteCabecalho2,
                'inAlinhamentoTitulo,inAlinhamentoCabecalho1,inAlinhamentoCabecalho2,
                'nrLinhasAposTitulo,nrLinhasAposCabecalho1,nrLinhasAposCabecalho2,
                'nmFonteDados,tmFonteDados, tmLinha,nrLinhasPagina,inImpressaoGrade,
                'nrColunas, inUsaTrueGrid, inSaidaPadrao,dsNomeArquivo,
                'inSaidaCriptografada,inImprimeRodape,dsTextoFinal,dsCaminhoFigura,
                'vlCoordenadaXFigura,vlCoordenadaYFigura,vlComprimentoFigura,vlAlturaFigura, NrCopias 

                glbSQL = "INSERT INTO ParametrosRelatorio ( "
                ' The column order here must match the order of the values appended from the
                ' cdRelatorio value onward, because the INSERT pairs them by position.
                glbSQL &= "cdRelatorio,"
                glbSQL &= "nmRelatorio,"
                glbSQL &= "dsTituloPrincipal,"
                glbSQL &= "dsCabecalho1, "
                glbSQL &= "dsCabecalho2, "
                glbSQL &= "nmFonteTitulo,"
                glbSQL &= "nmFonteCabecalho1,"
                glbSQL &= "nmFonteCabecalho2,"
                glbSQL &= "tmFonteTitulo,"
                glbSQL &= "tmFonteCabecalho1,"
                glbSQL &= "tmFonteCabecalho2,"
                glbSQL &= "inAlinhamentoTitulo,"
                glbSQL &= "inAlinhamentoCabecalho1,"
                glbSQL &= "inAlinhamentoCabecalho2,"
                glbSQL &= "nrLinhasAposTitulo,"
                glbSQL &= "nrLinhasAposCabecalho1,"
                glbSQL &= "nrLinhasAposCabecalho2,"
                glbSQL &= "nmFonteDados, "
                glbSQL &= "tmFonteDados, "
                glbSQL &= "tmLinha,"
                glbSQL &= "nrLinhasPagina,"
                glbSQL &= "inImpressaoGrade,"
                glbSQL &= "nrColunas, "
                glbSQL &= "inUsaTrueGrid, "
                glbSQL &= "inSaidaPadrao,"
                glbSQL &= "dsNomeArquivo,"
                glbSQL &= "inSaidaCriptografada,"
                glbSQL &= "inImprimeRodape,"
                glbSQL &= "dsTextoFinal,"
                glbSQL &= "dsCaminhoFigura,"
                glbSQL &= "vlCoordenadaXFigura,"
                glbSQL &= "vlCoordenadaYFigura,"
                glbSQL &= "vlComprimentoFigura,"
                glbSQL &= "vlAlturaFigura, "
                glbSQL &= "NrCopias "
                glbSQL &= ") VALUES ("
                glbSQL &= lngCdRel
                ' This value fills nmRelatorio, not dsTituloPrincipal. Mid keeps at most 40
                ' characters; the 31-character title passes unchanged. Text values go through
                ' supDuplicaAspas and are wrapped in double quotes.
                glbSQL &= ",""" & supDuplicaAspas(Mid(strDsTituloPrincipal, 1, 40)) & """"
                ' A null text column in the template is written as a single space rather than
                ' NULL.
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
                ' Unlike the text columns, numeric columns are concatenated without a null check,
                ' so these template fields must hold values for the statement to stay well-formed.
                glbSQL &= "," & glbSnapShot("tmFonteTitulo").Value
                glbSQL &= "," & glbSnapShot("tmFonteCabecalho1").Value
                glbSQL &= "," & glbSnapShot("tmFonteCabecalho2").Value
                glbSQL &= "," & glbSnapShot("inAlinhamentoTitulo").Value
                glbSQL &= "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                glbSQL &= "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                glbSQL &= "," & glbSnapShot("nrLinhasAposTitulo").Value
                glbSQL &= "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                glbSQL &= "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """"
                glbSQL &= "," & glbSnapShot("tmFonteDados").Value
                glbSQL &= "," & glbSnapShot("tmLinha").Value
                glbSQL &= "," & glbSnapShot("nrLinhasPagina").Value
                ' inImpressaoGrade and inUsaTrueGrid get the same quoted-text and null-to-space
                ' handling as the descriptive strings.
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                glbSQL &= "," & glbSnapShot("nrColunas").Value
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                glbSQL &= "," & glbSnapShot("inSaidaPadrao").Value
                ' The file name comes from the local value, not from the template.
                glbSQL &= ",""" & supDuplicaAspas(strNomeArquivo) & """"
                glbSQL &= "," & glbSnapShot("inSaidaCriptografada").Value
                glbSQL &= "," & glbSnapShot("inImprimeRodape").Value
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                glbSQL &= ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                ' The four figure dimensions fall back to 0 when null. Otherwise they pass through
                ' supConverteNumeroFormatoAmericano before being concatenated into the SQL text.
                glbSQL &= "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, supConverteNumeroFormatoAmericano(glbSnapShot("vlCoordenadaXFigura").Value))
                glbSQL &= "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, supConverteNumeroFormatoAmericano(glbSnapShot("vlCoordenadaYFigura").Value))
                glbSQL &= "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, supConverteNumeroFormatoAmericano(glbSnapShot("vlComprimentoFigura").Value))
                glbSQL &= "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, supConverteNumeroFormatoAmericano(glbSnapShot("vlAlturaFigura").Value))
                ' NrCopias is always set to 1, whatever the template holds.
                glbSQL &= ",1"
                glbSQL &= ")"
                ' A failed INSERT only raises glbRelatorioCancelado; the Close below still runs.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, DB_OPEN_SNAPSHOT, glbPlataforma) Then
                    glbRelatorioCancelado = True
                End If
            End If

            ' Closes glbSnapShot on both paths, whether or not a template row was found.
            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Runs only when AuditaBaseDados returns False for ICCAMPOBASEDADOS. It then runs three
    ''' statements in order against the company database: create the table, add the primary key,
    ''' copy the rows.
    ''' </summary>
    Private Sub CriaTabelaCampoBaseDados()
        If Not AuditaBaseDados("GP", "ICCAMPOBASEDADOS", " ", " ", 0) Then
            ' Defines the table's 14 columns. Their order matters because the later INSERT uses
            ' SELECT * with no column list.
            glbSQL = "CREATE TABLE ICCAMPOBASEDADOS ("
            glbSQL &= "cdCampo SMALLINT NOT NULL,"
            glbSQL &= "dsCampo VARCHAR(50) NOT NULL,"
            glbSQL &= "nmBanco VARCHAR(30) NOT NULL,"
            glbSQL &= "nmTabela VARCHAR(30) NOT NULL,"
            glbSQL &= "nmCampo VARCHAR(30) NOT NULL,"
            glbSQL &= "tpCampo VARCHAR(1) NOT NULL,"
            glbSQL &= "nrTamanho SMALLINT NOT NULL,"
            glbSQL &= "nrDecimais SMALLINT NOT NULL,"
            glbSQL &= "cdChaveEstrangeira SMALLINT NOT NULL,"
            glbSQL &= "dsArgumento MEMO NULL ,"
            glbSQL &= "dsCamposSql MEMO NULL ,"
            glbSQL &= "idRepeticao VARCHAR(1) NOT NULL,"
            glbSQL &= "cdVariavelTipo SMALLINT NOT NULL,"
            glbSQL &= "nrVariavelCampo SMALLINT NOT NULL"
            glbSQL &= ")"

            ' On failure, the statement and the current Err number and message are written to
            ' locFile and the cancel flag is set. The method still goes on to the next statement.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, _
                    glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Adds a clustered primary key on cdCampo. The copy step below therefore fails if the
            ' source holds duplicate cdCampo values.
            glbSQL = "ALTER TABLE  ICCampoBaseDados WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_ICCampoBaseDados PRIMARY KEY CLUSTERED "
            glbSQL &= "(cdCampo)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, _
                    glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The copy relies on CampoBaseDadosIntegracao having the same column count and order
            ' as the table defined above.
            glbSQL = "Insert into ICcampobasedados select * from CampoBaseDadosIntegracao"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, _
                    glbPlataforma) Then
                ' Uses the same logging and cancel handling as the two earlier steps, so locFile
                ' holds one SQL-and-error pair for each failed statement.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
