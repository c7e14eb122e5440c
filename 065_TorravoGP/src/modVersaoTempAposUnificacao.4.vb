' Adds tables to the company database and registers report 227, building each SQL statement in the
' shared glbSQL and running it through supCreateRecordset. Column types and key syntax are chosen
' by glbPlataforma: 1, 2 or any other value. Tables are only created when AuditaBaseDados signals
' they are absent. On platform 1, the DAO TableDefs collection of glbDataBaseEmpresa is refreshed
' after each successful DDL statement. Query results are read through the shared glbSnapShot, so
' the report step takes every value it needs from it before building the INSERT.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.Compatibility.DAO
Imports SULibrary

Partial Module modVersaoTempAposUnificacao

	''' <summary>
	''' Creates GRFCVerbas with primary key (cdTipo, cdVerba) when the audit call returns 0; any
	''' other result leaves the schema as it is.
	''' </summary>
	Private Sub CriaTabelaGRFCVerba()


        If AuditaBaseDados("GP", "GRFCVerbas", " ", " ", 0) = 0 Then

            ' Platform 2 uses SQL Server types and declares the key columns NOT NULL, which the
            ' clustered primary key added below needs; other platforms get TEXT and INTEGER
            ' columns.
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE GRFCVerbas ("

                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1),"
                glbSQL = glbSQL & "inValor VARCHAR (1))"

            Else

                glbSQL = "CREATE TABLE GRFCVerbas ("

                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1),"
                glbSQL = glbSQL & "inValor  TEXT(1))"

            End If

            ' Success and failure both reach sai_tabela, so the key step runs even if CREATE TABLE
            ' fails; the jump only skips the TableDefs refresh.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo sai_tabela
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
sai_tabela:


            ' Key syntax differs per engine: Jet's CREATE INDEX ... WITH PRIMARY on platform 1, a
            ' named clustered constraint on platform 2, and a plain ALTER TABLE ADD PRIMARY KEY
            ' otherwise.
            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON GRFCVerbas"
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE GRFCVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_GRFCVerbas PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE GRFCVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"

            End If

            ' This call passes 640 instead of 128 as the second argument; a failure is not
            ' reported and leaves the table without a key.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo sai_prim
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
sai_prim:


        End If


    End Sub

    ''' <summary>
    ''' Creates CagedResponsavel with four text columns; unlike the other two tables, no primary key
    ''' is added.
    ''' </summary>
    Private Sub CriaTabelaResponsavelCAGED()

        If Not AuditaBaseDados("GP", "CagedResponsavel", " ", " ", 0) Then

            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE CagedResponsavel ("

                glbSQL = glbSQL & "nmResponsavel VARCHAR (70),"
                glbSQL = glbSQL & "NrDDDRespons VARCHAR (5),"
                glbSQL = glbSQL & "NrFoneRespons VARCHAR (9),"
                glbSQL = glbSQL & "nrRamalRespons VARCHAR (7))"

            Else

                glbSQL = "CREATE TABLE CagedResponsavel ("

                glbSQL = glbSQL & "nmResponsavel TEXT(70),"
                glbSQL = glbSQL & "NrDDDRespons TEXT(5),"
                glbSQL = glbSQL & "NrFoneRespons TEXT(9),"
                glbSQL = glbSQL & "nrRamalRespons TEXT(7))"

            End If

            ' Both outcomes end at Sai_Tabela_Responsavel; the jump only bypasses the platform 1
            ' refresh.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo Sai_Tabela_Responsavel
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

Sai_Tabela_Responsavel:

    End Sub

	''' <summary>
	''' Builds ExtContribuicaoVerbas like GRFCVerbas plus an inDecimo integer column, then registers
	''' report 227 whether or not the table was just created.
	''' </summary>
	Private Sub CriaTabelaExtratoContribuicao()

		Dim RelatorioId As Short
		Dim strNomeRelatorio As String
		Dim strNomeArquivo As String

        If Not AuditaBaseDados("GP", "ExtContribuicaoVerbas", " ", " ", 0) Then

            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE ExtContribuicaoVerbas ("

                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1),"
                glbSQL = glbSQL & "inDecimo SMALLINT,"
                glbSQL = glbSQL & "inValor VARCHAR (1))"

            Else

                glbSQL = "CREATE TABLE ExtContribuicaoVerbas ("

                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1),"
                glbSQL = glbSQL & "inDecimo INTEGER,"
                glbSQL = glbSQL & "inValor  TEXT(1))"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo sai_tabela
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
sai_tabela:


            ' Runs whether or not the CREATE TABLE above succeeded, because both branches fall
            ' through to sai_tabela.
            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON ExtContribuicaoVerbas"
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE ExtContribuicaoVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ExtContribuicaoVerbas PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE ExtContribuicaoVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"

            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo sai_prim
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
sai_prim:

        End If

        strNomeRelatorio = ""
        strNomeArquivo = ""


        ' The report name is cut to 40 characters when inserted, so "Extrato Contribuição", at 20
        ' characters, is stored whole.
        RelatorioId = 227
        strNomeRelatorio = "Extrato Contribuição"
        strNomeArquivo = "ExCon@@@.rel"


        'Testa se já existe o relatorio
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & RelatorioId

        ' Reads the main database (glbDatabase), not the company one; if report 227 already has a
        ' row the step exits, so repeated runs do not insert it twice.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            GoTo sai_rela
        End If

        If Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo sai_rela
        End If

        glbSnapShot.Close()

        ' Report 179 is the template whose layout settings are copied; if it has no row nothing is
        ' inserted and the recordset is only closed.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 179"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            GoTo sai_rela
        End If

        ' The whole INSERT text is assembled while glbSnapShot is still positioned on the template
        ' row, since every copied value is read from it.
        If Not glbSnapShot.EOF Then

            'Inserir informações dos detalhamentos
            glbSQL = "INSERT INTO ParametrosRelatorio ( " & _
                     "cdRelatorio," & _
                     "nmRelatorio," & _
                     "dsTituloPrincipal," & _
                     "dsCabecalho1, " & _
                     "dsCabecalho2, " & _
                     "nmFonteTitulo," & _
                     "nmFonteCabecalho1," & _
                     "nmFonteCabecalho2," & _
                     "tmFonteTitulo," & _
                     "tmFonteCabecalho1," & _
                     "tmFonteCabecalho2," & _
                     "inAlinhamentoTitulo," & _
                     "inAlinhamentoCabecalho1," & _
                     "inAlinhamentoCabecalho2," & _
                     "nrLinhasAposTitulo," & _
                     "nrLinhasAposCabecalho1," & _
                     "nrLinhasAposCabecalho2," & _
                     "nmFonteDados, " & _
                     "tmFonteDados, " & _
                     "tmLinha," & _
                     "nrLinhasPagina," & _
                     "inImpressaoGrade," & _
                     "nrColunas, " & _
                     "inUsaTrueGrid, " & _
                     "inSaidaPadrao," & _
                     "dsNomeArquivo," & _
                     "inSaidaCriptografada," & _
                     "inImprimeRodape," & _
                     "dsTextoFinal," & _
                     "dsCaminhoFigura," & _
                     "vlCoordenadaXFigura," & _
                     "vlCoordenadaYFigura," & _
                     "vlComprimentoFigura," & _
                     "vlAlturaFigura " & _
                     ") VALUES ("

            'RelatorioId
            glbSQL = glbSQL & RelatorioId
            'Nome do Relatorio
            glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(strNomeRelatorio, 1, 40)) & """"
            'Titulo Principal
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value))) & """"
            'cabecalho 1
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("dsCabecalho1").Value), " ", glbSnapShot("dsCabecalho1").Value))) & """"
            'cabecalho 2
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value))) & """"
            'Fontes
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            'Tamanho Fonts

            glbSQL = glbSQL & "," & CStr(8)
            ' Title and both header fonts are fixed at "Roman 17cpi" size 8 rather than copied
            ' from the template.
            glbSQL = glbSQL & "," & CStr(8)
            glbSQL = glbSQL & "," & CStr(8)

            'Alinhamento

            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
            ' Alignment and line-spacing values are appended straight from the template without a
            ' null check, unlike the text fields, which have null replaced by a single space.
            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
            glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value

            'Linhas apos - GLPI 458
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
            glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value

            'Fonte Dados
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            ' The data font is also fixed at "Roman 17cpi" size 8; the line height is still taken
            ' from the template.
            glbSQL = glbSQL & "," & CStr(8)

            'Tamanho Linha
            glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value

            'Numero linhas pagina
            glbSQL = glbSQL & "," & CStr(0)

            'Grade
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value))) & """"

            ' nrColunas is copied without a null check, while inUsaTrueGrid on the next line is
            ' quoted and falls back to a space.
            glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value))) & """"

            'Saidad Padrao
            glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value

            'Nome arquivo em disco
            glbSQL = glbSQL & ",""" & supDuplicaAspas(strNomeArquivo) & """"

            'Saida cripto
            glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
            glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
            ' A null closing text from the template becomes a single space inside the quotes.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value))) & """"

            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(IIf(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value))) & """"
            ' Figure position and size fall back to 0 when the template has null, so a template
            ' without a figure yields zeros in the VALUES list.
            glbSQL = glbSQL & "," & CStr(IIf(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value))
            glbSQL = glbSQL & "," & CStr(IIf(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value))
            glbSQL = glbSQL & "," & CStr(IIf(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value))
            glbSQL = glbSQL & "," & CStr(IIf(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value))

            ' Values are appended in the same order as the 34-column list above, so adding a
            ' column means adding its value at the matching position.
            glbSQL = glbSQL & ")"

            ' Runs the insert against glbDatabase; on failure the recordset is closed before
            ' jumping out.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                glbSnapShot.Close()
                GoTo sai_rela
            End If

        End If

        ' Reached when the template row was missing or the insert succeeded.
        glbSnapShot.Close()

        ' On platform 1 refreshes the company database's TableDefs, although the insert went to
        ' glbDatabase.
        If glbPlataforma = 1 Then

            glbDataBaseEmpresa.TableDefs.Refresh()

        End If

sai_rela:

    End Sub

End Module
