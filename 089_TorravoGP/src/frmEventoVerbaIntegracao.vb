' Keeps the link between accounting events and payroll verbas. On load it makes sure the
' integration tables and three report-parameter rows exist, then fills an in-memory array with one
' row per event and shows it in a virtual grid that reads each cell through its Fetch handler.
' Edits come back through CellValidate and the column-5 lookup button into that same array. Grava
' then replaces the whole ICEventoVerba table with the array's event/verba pairs inside one
' transaction. Printing reads the tables directly rather than the array, so unsaved edits do not
' appear in the report. Form_Load must create the tables before MontaGrid runs, because the grid
' query reads ICEvento and ICEventoVerba.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
''' <summary>
''' Form whose state lives in class-level arrays and counters shared across the handlers below, so a
''' handler that reuses a shared field, such as the loop index, changes what the others see.
''' </summary>
Public Class frmEventoVerbaIntegracao
    Inherits frmBase
    Dim snpParametrosIntegracao As VBLibrary.DAORecordset
    ''' <summary>
    ''' Rows backing the grid, used from index 1 upward with index 0 left empty. An array bounded at
    ''' 0 means no rows. campo1 holds the event code, campo2 its description, campo3 the
    ''' expense-type text, campo4 the nature text and campo5 the verba code; campo7 holds
    ''' inEventoTotalizacao, which the grid never shows.
    ''' </summary>
    Dim locTabelaCampo() As typQualquer
''' <summary>
''' Class-level loop index reused by Grava and excluilinha; CellValidate declares its own local copy
''' so its duplicate scan does not overwrite this one.
''' </summary>
Dim locIndice As Short
Dim LocInIncluir As Short
''' <summary>
''' Event code of the previous report line, used to print an event's code and description only on
''' the first line of its group.
''' </summary>
Dim loccdEventoAnt As Short
Dim locImprimeCabecalho As Short
''' <summary>
''' Number of detail lines printed, shown in the closing total line of the report.
''' </summary>
Dim locContador As Short
Dim snpRelatorio As VBLibrary.DAORecordset
Dim locLinha As String
''' <summary>
''' Copy of the rows as MontaGrid loaded them, filled at the same indexes as locTabelaCampo so a row
''' can be compared with its original by position.
''' </summary>
Dim ArrayAnterior() As typQualquer

''' <summary>
''' Creates ICEvento, ICEstruturalancamentoCodigo and ICEventoVerba when AuditaBaseDados reports
''' them absent, each followed by an ALTER adding its primary key. It then makes sure
''' ParametrosRelatorio has rows 234, 235 and 236, cloning each one from row 225. A failed DDL step
''' writes the statement and the error to locFile and sets glbRelatorioCancelado instead of
''' stopping, so the steps after it still run.
''' </summary>
Private Sub CRIATABELAIntegracaoContabilEvento()
    If Not AuditaBaseDados("GP", "ICEvento", " ", " ", 0) Then
        glbSQL = "CREATE TABLE ICEvento ("
        glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsEvento VARCHAR(50),"
        glbSQL = glbSQL & "cdTipoDespesa VARCHAR(50),"
        glbSQL = glbSQL & "inNaturezaConta SMALLINT,"
        glbSQL = glbSQL & "inDeduzirRetificacaoD SMALLINT)"
        ' The table must exist before the primary-key ALTER below; the ALTER is still attempted
        ' even when this step is logged as failed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "ALTER TABLE  ICEvento WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ICEvento PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdEvento)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        ' The second argument differs from the CREATE call (512 instead of 0); the same pairing is
        ' used for every ALTER in this routine.
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End If
    If Not AuditaBaseDados("GP", "ICEstruturalancamentoCodigo", " ", " ", 0) Then
        glbSQL = "CREATE TABLE ICEstruturalancamentoCodigo ("
        glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdNivelEstruturaLancamento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdCodigoNivel VARCHAR(20),"
        glbSQL = glbSQL & "dsCodigoNivel VARCHAR(50))"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "ALTER TABLE  ICEstruturalancamentoCodigo WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ICEstruturalancamentoCodigo PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdTipoIntegracao,cdNivelEstruturaLancamento)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End If
    ' Key is cdEvento alone, so a table created here can hold only one verba per event.
    If Not AuditaBaseDados("GP", "ICEventoVerba", " ", " ", 0) Then
        glbSQL = "CREATE TABLE ICEventoVerba ("
        glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVerba SMALLINT,"
        glbSQL = glbSQL & "cdVerbaRetencao SMALLINT)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "ALTER TABLE  ICEventoVerba WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ICEventoVerba PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdEvento)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
            FilePrintLine6(locFile, glbSQL)
            FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
    End If

    Dim locCodigoRelatorio As Short
    Dim locNomeRelatorio As String
    Dim locNomeArquivo As String

    ' The report rows are handled in order 234, 235, 236. An Exit Sub in any block also skips
    ' every block after it, so a stop while handling 234 leaves 235 and 236 unchecked.
    locCodigoRelatorio = 234
    locNomeRelatorio = "Evento Contabil"
    locNomeArquivo = "EvCon@@@.rel"
    glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locCodigoRelatorio
    ' With no recordset argument, the result is read back through glbSnapShot. Throughout this
    ' file a True return from this call is treated as the signal to leave the routine.
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
        Exit Sub
    End If
    ' Row already present: nothing to insert, only the snapshot is released.
    If Not glbSnapShot.EOF() Then
        glbSnapShot.Close()
    Else
        glbSnapShot.Close()
        ' Row 225 serves as the template; if it is missing as well, no row is inserted and the
        ' routine moves on to the next report.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF() Then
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
            glbSQL = glbSQL & "vlAlturaFigura "
            glbSQL = glbSQL & ") VALUES ("
            ' Values follow the column list above in the same order. Name, file name, fonts (Roman
            ' 17cpi), font sizes (10) and page lines (0) are fixed here; every other column is
            ' copied from the template row.
            glbSQL = glbSQL & locCodigoRelatorio
            ' Report name cut to its first 40 characters, and quotes doubled by supDuplicaAspas so
            ' the text survives inside the double-quoted SQL literal.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(VB.Mid(locNomeRelatorio, 1, 40)) & """"
            ' Nullable text columns become a single space and nullable figure numbers become 0.
            ' Numeric columns without an IsNull guard are concatenated as they come from the
            ' template row.
            glbSQL = glbSQL & ",""" & supDuplicaAspas((IIf(IsNull(glbSnapShot!dsTituloPrincipal.Value), " ", glbSnapShot!dsTituloPrincipal.Value))) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho1.Value), " ", glbSnapShot!dsCabecalho1.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho2.Value), " ", glbSnapShot!dsCabecalho2.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoTitulo.Value
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho1.Value
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho2.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposTitulo.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho1.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho2.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & "," & glbSnapShot!tmLinha.Value
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inImpressaoGrade.Value), " ", glbSnapShot!inImpressaoGrade.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!nrColunas.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inUsaTrueGrid.Value), " ", glbSnapShot!inUsaTrueGrid.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!inSaidaPadrao.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locNomeArquivo) & """"
            glbSQL = glbSQL & "," & glbSnapShot!inSaidaCriptografada.Value
            glbSQL = glbSQL & "," & glbSnapShot!inImprimeRodape.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsTextoFinal.Value), " ", glbSnapShot!dsTextoFinal.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCaminhoFigura.Value), " ", glbSnapShot!dsCaminhoFigura.Value)) & """"
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaXFigura.Value), 0, glbSnapShot!vlCoordenadaXFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaYFigura.Value), 0, glbSnapShot!vlCoordenadaYFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlComprimentoFigura.Value), 0, glbSnapShot!vlComprimentoFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlAlturaFigura.Value), 0, glbSnapShot!vlAlturaFigura.Value)
            glbSQL = glbSQL & ")"
            ' The static call runs the INSERT itself; the template snapshot still has to be closed
            ' on both paths.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoStatic, glbPlataforma) Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()
    End If

    ' Same existence check and template copy as for 234, with its own name and file name.
    locCodigoRelatorio = 235
    locNomeRelatorio = "Evento Contabil-Verba Integração"
    locNomeArquivo = "EvInt@@@.rel"

    ' If 235 already exists only its snapshot is closed, and control continues to 236.
    glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locCodigoRelatorio
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
        Exit Sub
    End If
    If Not glbSnapShot.EOF() Then
        glbSnapShot.Close()
    Else
        glbSnapShot.Close()
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF() Then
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
            glbSQL = glbSQL & "vlAlturaFigura "
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & locCodigoRelatorio
            glbSQL = glbSQL & ",""" & supDuplicaAspas(VB.Mid(locNomeRelatorio, 1, 40)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas((IIf(IsNull(glbSnapShot!dsTituloPrincipal.Value), " ", glbSnapShot!dsTituloPrincipal.Value))) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho1.Value), " ", glbSnapShot!dsCabecalho1.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho2.Value), " ", glbSnapShot!dsCabecalho2.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoTitulo.Value
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho1.Value
            glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho2.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposTitulo.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho1.Value
            glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho2.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
            glbSQL = glbSQL & ",10"
            glbSQL = glbSQL & "," & glbSnapShot!tmLinha.Value
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inImpressaoGrade.Value), " ", glbSnapShot!inImpressaoGrade.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!nrColunas.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inUsaTrueGrid.Value), " ", glbSnapShot!inUsaTrueGrid.Value)) & """"
            glbSQL = glbSQL & "," & glbSnapShot!inSaidaPadrao.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locNomeArquivo) & """"
            glbSQL = glbSQL & "," & glbSnapShot!inSaidaCriptografada.Value
            glbSQL = glbSQL & "," & glbSnapShot!inImprimeRodape.Value
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsTextoFinal.Value), " ", glbSnapShot!dsTextoFinal.Value)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCaminhoFigura.Value), " ", glbSnapShot!dsCaminhoFigura.Value)) & """"
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaXFigura.Value), 0, glbSnapShot!vlCoordenadaXFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaYFigura.Value), 0, glbSnapShot!vlCoordenadaYFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlComprimentoFigura.Value), 0, glbSnapShot!vlComprimentoFigura.Value)
            glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlAlturaFigura.Value), 0, glbSnapShot!vlAlturaFigura.Value)
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoStatic, glbPlataforma) Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()
    End If

    ' Last report in the sequence; here the existing-row case ends the routine directly instead of
    ' nesting an Else.
    locCodigoRelatorio = 236
    locNomeRelatorio = "Evento Contabil-Verba Incidência"
    locNomeArquivo = "EvInc@@@.rel"

    glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locCodigoRelatorio
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
        Exit Sub
    End If

    ' Row 236 already present: nothing left to do, so the routine ends after closing the snapshot.
    If Not glbSnapShot.EOF() Then
        glbSnapShot.Close()
        Exit Sub
    End If
    glbSnapShot.Close()

    glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 225"
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoSnapshot, glbPlataforma) Then
        Exit Sub
    End If

    ' Template found: the row for 236 is built with the same column list and value rules as the
    ' two blocks above.
    If Not glbSnapShot.EOF() Then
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
        glbSQL = glbSQL & "vlAlturaFigura "
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & locCodigoRelatorio
        glbSQL = glbSQL & ",""" & supDuplicaAspas(VB.Mid(locNomeRelatorio, 1, 40)) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas((IIf(IsNull(glbSnapShot!dsTituloPrincipal.Value), " ", glbSnapShot!dsTituloPrincipal.Value))) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho1.Value), " ", glbSnapShot!dsCabecalho1.Value)) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCabecalho2.Value), " ", glbSnapShot!dsCabecalho2.Value)) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
        glbSQL = glbSQL & ",10"
        glbSQL = glbSQL & ",10"
        glbSQL = glbSQL & ",10"
        glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoTitulo.Value
        glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho1.Value
        glbSQL = glbSQL & "," & glbSnapShot!inAlinhamentoCabecalho2.Value
        glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposTitulo.Value
        glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho1.Value
        glbSQL = glbSQL & "," & glbSnapShot!nrLinhasAposCabecalho2.Value
        glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
        glbSQL = glbSQL & ",10"
        glbSQL = glbSQL & "," & glbSnapShot!tmLinha.Value
        glbSQL = glbSQL & ",0"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inImpressaoGrade.Value), " ", glbSnapShot!inImpressaoGrade.Value)) & """"
        glbSQL = glbSQL & "," & glbSnapShot!nrColunas.Value
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!inUsaTrueGrid.Value), " ", glbSnapShot!inUsaTrueGrid.Value)) & """"
        glbSQL = glbSQL & "," & glbSnapShot!inSaidaPadrao.Value
        glbSQL = glbSQL & ",""" & supDuplicaAspas(locNomeArquivo) & """"
        glbSQL = glbSQL & "," & glbSnapShot!inSaidaCriptografada.Value
        glbSQL = glbSQL & "," & glbSnapShot!inImprimeRodape.Value
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsTextoFinal.Value), " ", glbSnapShot!dsTextoFinal.Value)) & """"
        glbSQL = glbSQL & ",""" & supDuplicaAspas(IIf(IsNull(glbSnapShot!dsCaminhoFigura.Value), " ", glbSnapShot!dsCaminhoFigura.Value)) & """"
        glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaXFigura.Value), 0, glbSnapShot!vlCoordenadaXFigura.Value)
        glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlCoordenadaYFigura.Value), 0, glbSnapShot!vlCoordenadaYFigura.Value)
        glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlComprimentoFigura.Value), 0, glbSnapShot!vlComprimentoFigura.Value)
        glbSQL = glbSQL & "," & IIf(IsNull(glbSnapShot!vlAlturaFigura.Value), 0, glbSnapShot!vlAlturaFigura.Value)
        glbSQL = glbSQL & ")"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoStatic, glbPlataforma) Then
            glbSnapShot.Close()
            Exit Sub
        End If
    End If
    glbSnapShot.Close()
End Sub
''' <summary>
''' Looks up a description in parTabela where the key column equals parCodigo, sent as a quoted
''' string and limited to cdTipoIntegracao = 1. It returns the description column of the first row
''' found. It returns an empty string when no row matches, or when the recordset call does not
''' return False, because then the function keeps its default. This call's result is tested with
''' Not, the reverse of most other calls in this file.
''' </summary>
Private Function BuscaDescricaoTipoDespesa(ByVal parTabela As String, ByVal parCodigo As Short, ByVal parCampoChave As String, ByVal parCampoDescricao As String) As String
Dim Rst As DAORecordset
    BuscaDescricaoTipoDespesa = ""
    ' parCodigo is a Short, so Trim works on its text form; a code of 0 still produces a query.
    If Trim(parCodigo) <> "" Then
        glbSQL = "select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = """ & supDuplicaAspas(parCodigo) & """" & " and cdTipoIntegracao = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, Rst) Then
            If Not Rst.EOF() Then
                BuscaDescricaoTipoDespesa = Rst(parCampoDescricao).Value
            End If
            Rst.Close()
        End If
    End If
End Function
''' <summary>
''' Saves the grid by deleting every ICEventoVerba row and inserting one row per grid line that has
''' both an event and a verba. A failed statement rolls back and jumps to Grava_Fim. Both the commit
''' path and the rollback path end by disabling the Grava button.
''' </summary>
Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Dim locMensagem As Short
    On Error GoTo TrataErro
    Dim locIndice2 As Short
    ' Rejects the save when any row has verba 0 or blank, except when the grid holds exactly one
    ' row. For example, with three rows where row 2 has no verba, the message appears and focus
    ' returns to the grid before any database work starts.
    For locIndice2 = 1 To UBound6(locTabelaCampo, 1)
        If Val(locTabelaCampo(locIndice2).campo5) = 0 And UBound6(locTabelaCampo, 1) <> 1 Then
            supSMsgBox("Verba não Informada para os Fatos Contábeis.", vbExclamation)
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If
    Next locIndice2

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    'Verifica Permissão
    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If
    'Inicio da Transacao
    supBeginTrans()

    ' The whole table is cleared and then rebuilt from the grid; rows left out of the inserts
    ' below are therefore removed from the database.
    glbSQL = "DELETE FROM ICEventoVerba "
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
        supRollback()
        GoTo Grava_Fim
    End If
    ' Compares each event row with every loaded row by verba; none of the branches inside perform
    ' any action.
    For locIndice = 1 To UBound6(locTabelaCampo, 1)
        If Val(locTabelaCampo(locIndice).campo1) > 0 Then
            For locIndice2 = 1 To UBound6(ArrayAnterior, 1)
                If Val(ArrayAnterior(locIndice2).campo5) <> Val(locTabelaCampo(locIndice).campo5) Then
                    If Val(ArrayAnterior(locIndice2).campo5) > 0 And Val(locTabelaCampo(locIndice).campo5) = 0 Then
                    End If
                    If Val(ArrayAnterior(locIndice2).campo5) > 0 And Val(locTabelaCampo(locIndice).campo5) > 0 Then
                    End If
                End If
            Next
        End If
    Next

    For locIndice = 1 To UBound6(locTabelaCampo, 1)
        ' Rows with no event code or with a zero or blank verba are skipped, so clearing a verba
        ' in the grid deletes that event's link.
        If Val(locTabelaCampo(locIndice).campo1) > 0 And Val(locTabelaCampo(locIndice).campo5) > 0 Then
            glbSQL = "INSERT INTO ICEventoVerba ("
            glbSQL = glbSQL & "cdEvento, "
            glbSQL = glbSQL & "cdVerba "
            glbSQL = glbSQL & ") values ("
            ' Val turns the stored text into numbers, so a verba typed as " 12" is written as 12
            ' and text that is not numeric becomes 0.
            glbSQL = glbSQL & Val(locTabelaCampo(locIndice).campo1) & ", "
            glbSQL = glbSQL & Val(locTabelaCampo(locIndice).campo5)
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoStatic, glbPlataforma) Then
                supRollback()
                GoTo Grava_Fim
            End If
        End If
    Next
    ' locMensagem is never assigned in this routine and stays 0, so the log text written here is
    ' always the INC form.
    supLogAtualizacao(sbbButtonBar.Menu, If(locMensagem = -1, "ALT", "INC") & " EVENTOCONTABILVERBA ")
    'fim da transacao
    supCommitTrans()
' Reached after a commit or after a rollback; in both cases Grava stays disabled until the next
' edit enables it again.
Grava_Fim:

    sbbButtonBar.ButtonEnabled("Grava") = False

    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub
' Errors raised after supBeginTrans land here, and this handler calls only supTrataErro.
TrataErro:
    supTrataErro(Err, Nothing)
End Sub
''' <summary>
''' Prints report 235 from the saved tables: every ICEvento row left-joined with its verba, ordered
''' by event, expense type and verba. Each row becomes one fixed-width line of event, expense type,
''' nature and verba.
''' </summary>
Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Try

        ' Starting at 0 makes the first row always print its event, since the test below treats 0
        ' as no previous event.
        loccdEventoAnt = 0
        locContador = 0
        locImprimeCabecalho = -1
        glbSQL = "SELECT ICEvento.*, ICEventoVerba.cdVerba FROM ICEvento LEFT JOIN ICEventoVerba "
        glbSQL = glbSQL & "    on ICEventoVerba.cdEvento = ICEvento.cdEvento"
        glbSQL = glbSQL & " order by ICEvento.cdEvento, cdTipoDespesa, cdVerba"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' An empty result shows a message and returns without starting the report.
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            snpRelatorio.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            MyBase.SetFocus()
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The title argument packs several fields, each wrapped in <@ and @>: company name, report
        ' title, reference month formatted mm/yyyy, and the column header line. The print loop
        ' runs only when the report initialises.
        If supInicializaRelatorio(235, "<@" & glbNomeEmpresa & "@><@Evento Contábil Verbas Integração@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@EVENTO                    TIPO DESPESA                             NATUREZA VERBA                       VERBA RETENÇÃO              @>", Nothing) Then

            Do While Not snpRelatorio.EOF

                ' Cancellation set elsewhere, for example by a print or DDL failure, stops the
                ' loop and also suppresses the total line.
                If glbRelatorioCancelado Then Exit Do

                ' After a page break a blank line is printed before the next detail line.
                If glbSaltouPagina Then
                    supImprimeLinha("", "")
                End If

                locLinha = ""
                ' The event column is filled only when the code changes. The code is left-padded
                ' with spaces to four characters, so a one-digit code such as 7 gets three spaces,
                ' followed by a dash. The description is cut and padded to 21 characters; repeat
                ' lines of the same event get 26 blanks instead.
                If loccdEventoAnt = 0 Or loccdEventoAnt <> snpRelatorio!cdEvento.Value Then
                    loccdEventoAnt = snpRelatorio!cdEvento.Value
                    locLinha = locLinha & Space(4 - Len6(Format6(snpRelatorio!cdEvento.Value, "###", 0, 0))) & Format6(snpRelatorio!cdEvento.Value, "###", 0, 0) & "-"
                    locLinha = locLinha & Mid(snpRelatorio!dsEvento.Value, 1, 21)
                    locLinha = locLinha & Space(21 - Len6(Mid(snpRelatorio!dsEvento.Value, 1, 21))) & " "
                Else
                    locLinha = locLinha & Space(26)
                End If

                ' Expense type column: code, dash and description, trimmed and cut or padded to 40
                ' characters plus a space. A blank or zero code leaves 41 blanks.
                If Trim((snpRelatorio!cdTipoDespesa.Value)) <> "" And Val(snpRelatorio!cdTipoDespesa.Value) > 0 Then
                    glbItemSelect = BuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", snpRelatorio!cdTipoDespesa.Value, "cdCodigoNivel", "dsCodigoNivel")
                    glbSQL = snpRelatorio!cdTipoDespesa.Value & "-" & glbItemSelect
                    locLinha = locLinha & Mid(Trim(glbSQL), 1, 40)
                    locLinha = locLinha & Space(40 - Len6(Mid(Trim(glbSQL), 1, 40))) & " "
                Else
                    locLinha = locLinha & Space(41)
                End If

                ' Compared as numbers, True is -1, so -1 prints Débito, 1 prints Crédito and any
                ' other value leaves nine blanks. All three cases are nine characters wide, so the
                ' verba column always starts at the same position.
                If snpRelatorio!inNaturezaConta.Value = True Then
                    locLinha = locLinha & "Débito   "
                ElseIf snpRelatorio!inNaturezaConta.Value = 1 Then
                    locLinha = locLinha & "Crédito  "
                Else
                    locLinha = locLinha & "         "
                End If
                ' Verba column: code padded to four characters, a dash and the abbreviated
                ' description from the Verba table, cut to 27 and padded to 28 characters.
                If snpRelatorio!cdverba.Value > 0 Then
                    glbItemSelect = Trim(BuscaDescricao("Verba ", snpRelatorio!cdverba.Value, "cdVerba", "DsAbreviada", ""))
                    glbSQL = Space(4 - Len6(Format6(snpRelatorio!cdverba.Value, "####", 0, 0))) & Format6(snpRelatorio!cdverba.Value, "####", 0, 0) & "-" & glbItemSelect
                    locLinha = locLinha & Mid(glbSQL, 1, 27)
                    locLinha = locLinha & Space(28 - Len6(Mid(glbSQL, 1, 27)))
                Else
                    locLinha = locLinha & Space(28)
                End If

                supImprimeLinha(locLinha, "")
                ' Counts printed lines, not distinct events, so an event with two verbas adds 2 to
                ' the total.
                locContador += 1
                snpRelatorio.MoveNext()
            Loop
            If Not glbRelatorioCancelado Then
                supImprimeLinha("", "")
                supImprimeLinha("Total de Verba Folha por Fato Contábil listados........... " & locContador, "")
            End If
            supFinalizaRelatorio(Nothing)
        End If
        snpRelatorio.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        MyBase.SetFocus()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Clears the grid and its array and disables Grava; the button is hidden in Form_Load, so this
''' runs only when raised some other way.
''' </summary>
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Try
        sbbButtonBar.ButtonEnabled("Grava") = False
        Limpa_Form()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Removes the grid's current row (RowIndex, not the row number the event passes) by shifting later
''' entries up one place and shrinking the array. For example, with rows 1 to 3 and row 2 current,
''' row 3 is copied into 2 and the bound drops from 3 to 2.
''' </summary>
Private Sub excluilinha()
    For locIndice = tgrnrCampo.RowIndex To UBound6(locTabelaCampo, 1) - 1
        locTabelaCampo(locIndice) = locTabelaCampo(locIndice + 1)
    Next
    ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
    tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
    ' Each remaining row is redrawn because the entries after the deleted one have moved.
    For locIndice = 1 To tgrnrCampo.Rows
        tgrnrCampo.RefreshRow = locIndice
    Next
    ' Deleting the last remaining row adds a blank one, so the grid never has zero rows to edit.
    If UBound6(locTabelaCampo, 1) = 0 Then
        IncluiNovaLinha()
    Else
        tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)
    End If
    ' The cursor moves to the last row, first column, whichever row was deleted.
    tgrnrCampo.RowIndex = tgrnrCampo.Rows
    tgrnrCampo.ColumnIndex = 1
    tgrnrCampo.Refresh(0)
End Sub
''' <summary>
''' Startup order matters: clear the array, create missing tables and report rows, then load the
''' grid from those tables.
''' </summary>
Private Sub Form_Load()
    Try
        ajustaPropriedadesPadrao(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Limpa_Form()
        CRIATABELAIntegracaoContabilEvento()
        MontaGrid()

        DoEvents6()
        ' Reads the default integration type; type 2 hides the expense-type column and widens the
        ' description column to take its space.
        glbSQL = "SELECT *  FROM ICTipo WHERE inIntegracaoPadrao = -1"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When there is no default row, the grid keeps its full layout.
        If Not glbSnapShot.EOF() Then
            If glbSnapShot!cdTipoIntegracao.Value = 2 Then
                tgrnrCampo.ColumnVisible(3) = False
                tgrnrCampo.ColumnWidth(2) = 75
            End If
        End If
        glbSnapShot.Close()

        ' Column 5 (verba) gets a button that opens the lookup in tgrnrCampo_ButtonClick.
        tgrnrCampo.ColumnButton(5) = True
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)

        sbbButtonBar.Buttons.Item("Limpa").Visible = False
        ' MontaGrid may have enabled Grava through supPermiteGravacao; disabling it here means
        ' saving becomes possible only after an edit, a deletion or a lookup.
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Adds one empty entry at the end of the array and grows the grid to match; excluilinha calls it
''' to avoid an empty grid.
''' </summary>
Private Sub IncluiNovaLinha()
    ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
    tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
    tgrnrCampo.Refresh(0)
End Sub
''' <summary>
''' Resets the array to bound 0, meaning no rows, and clears the grid display.
''' </summary>
Private Sub Limpa_Form()
    Try

        sbbButtonBar.ButtonEnabled("Grava") = False

        ReDim locTabelaCampo(0)
        tgrnrCampo.Clear()

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Loads one array entry per ICEvento row with cdVinculoEmpregaticio = 0, left-joined to its verba.
''' Each event's details are read with further queries, one event at a time, and every entry is
''' copied into ArrayAnterior at the same index.
''' </summary>
Private Sub MontaGrid()
    glbSQL = "SELECT DISTINCT ICEvento.cdEvento,inNaturezaConta,inEventoTotalizacao,ICEventoVerba.cdVerba FROM ICEvento LEFT JOIN ICEventoVerba "
    glbSQL = glbSQL & "    ON ICEventoVerba.cdEvento = ICEvento.cdEvento "
    glbSQL = glbSQL & " WHERE ICEvento.cdVinculoEmpregaticio = 0 "
    glbSQL = glbSQL & " ORDER BY ICEvento.cdEvento, cdVerba "
    ' Unlike the calls above, this one returns its rows in snpWork, so the per-row lookups below
    ' can reuse glbSnapShot without disturbing the outer loop.
    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If
    ' Grava is enabled here according to supPermiteGravacao, before any row is loaded.
    sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
    ReDim locTabelaCampo(0)
    ReDim ArrayAnterior(0)
    While Not snpWork.EOF()
        ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
        ReDim Preserve ArrayAnterior(UBound6(ArrayAnterior, 1) + 1)
        locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = snpWork!cdEvento.Value
        locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = BuscaDescricao("ICEvento", snpWork!cdEvento.Value, "cdEvento", "dsEvento", "")
        ' Events whose CdTipoDespesa is 4 or 5 get a fixed text in the expense column instead of a
        ' looked-up description.
        glbSQL = "Select * from ICEvento"
        glbSQL = glbSQL & " where cdEvento =" & snpWork!cdEvento.Value
        glbSQL = glbSQL & " and CdTipoDespesa in(4,5)"
        ' Leaving here skips the grid refresh at the end, so rows loaded so far are in the array
        ' but the grid row count is not updated.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF() Then
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = "45-Receita (5) UG Prefeitura e (4) Demais UG"
        Else
            ' Otherwise the stored expense code is shown, with a dash and its description from
            ' ICEstruturaLancamentoCodigo when the code is above 0. For example, code 12 becomes
            ' "12-" followed by its description.
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = BuscaDescricao("ICEvento", snpWork!cdEvento.Value, "cdEvento", "cdTipoDespesa", "")
            If Val(locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3) > 0 Then
                locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3 & "-" & BuscaDescricaoTipoDespesa("ICEstruturaLancamentoCodigo ", CShort(Val(locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3)), "cdCodigoNivel", "dsCodigoNivel")
            End If
        End If
        glbSnapShot.Close()
        ' Same nature mapping as the report: -1 (True) is Débito, 1 is Crédito, and any other
        ' value leaves campo4 empty.
        If snpWork!inNaturezaConta.Value = True Then
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo4 = "Débito"
        ElseIf snpWork!inNaturezaConta.Value = 1 Then
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo4 = "Crédito"
        End If
        ' An event with no linked verba (null from the left join) keeps campo5 empty, and Grava's
        ' check then treats it as verba not set.
        If Not IsNull(snpWork!cdverba.Value) Then
            locTabelaCampo(UBound6(locTabelaCampo, 1)).campo5 = snpWork!cdverba.Value
        End If
        ' campo7 keeps the totalisation flag; CellValidate uses it to allow the same verba on rows
        ' whose flags differ.
        locTabelaCampo(UBound6(locTabelaCampo, 1)).campo7 = snpWork!inEventoTotalizacao.Value

        ' Indexed by locTabelaCampo's bound; both arrays grow by one on each pass, so the index is
        ' the same row in both.
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo1 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo2 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo3 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo3
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo4 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo4
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo5 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo5
        ArrayAnterior(UBound6(locTabelaCampo, 1)).campo7 = locTabelaCampo(UBound6(locTabelaCampo, 1)).campo7
        snpWork.MoveNext()
    End While
    ' The grid row count comes from the array bound, since index 0 is not a row.
    tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
    tgrnrCampo.RowIndex = 1
    tgrnrCampo.Refresh(0)
End Sub
''' <summary>
''' For the verba column, sets the global lookup parameters read by supConsultaTabela and opens a
''' list limited to verbas with process type 5, the same rule CellValidate applies. The chosen code
''' is written into the cell.
''' </summary>
Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
    Try

        If tgrnrCampo.ColumnIndex = 5 Then
            glbTituloConsulta = "Consulta de Verbas"
            glbNomeTabela = "Verba"
            glbCampo = "cdVerba @DsAbreviada "
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 25"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT Verba.CdVerba, Verba.DsAbreviada FROM Verba "
            glbSQL = glbSQL & " WHERE EXISTS(SELECT cdverba FROM VerbaTipoProcesso AS VT "
            glbSQL = glbSQL & "                            WHERE VT.cdVerba = Verba.CdVerba"
            glbSQL = glbSQL & "                              AND VT.cdTipoProcesso = 5)"
            glbSQL = glbSQL & " ORDER BY DsAbreviada"
            glbNomeDatabase = ""
            ' The lookup runs against the company database through its ODBC connect string.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                tgrnrCampo.Text = glbItemSelect
                ' A Tab keystroke moves off the cell once the chosen code is in place, and
                ' glbItemSelect is reset so a later lookup does not reuse it.
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If
            ' Grava is enabled even when the lookup was closed without a choice.
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        End If

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' The Row argument is not used; excluilinha deletes the grid's current row.
''' </summary>
Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
    Try

        excluilinha()
        sbbButtonBar.Buttons.Item("Grava").Enabled = True

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Virtual-grid callback that serves each cell from the array: columns 1 to 5 map to campo1 to
''' campo5, with the event code trimmed.
''' </summary>
Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

    Try

        Select Case col
            Case 1
                Value = Trim(locTabelaCampo(Row).campo1)
            Case 2
                Value = locTabelaCampo(Row).campo2
            Case 3
                Value = (locTabelaCampo(Row).campo3)
            Case 4
                Value = locTabelaCampo(Row).campo4
            Case 5
                Value = locTabelaCampo(Row).campo5
        End Select

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
''' <summary>
''' Validates edits to the verba column only. A positive code must not repeat on another row with
''' the same totalisation flag, must exist in the Verba table and must have process type 5. Failing
''' any check cancels the edit and leaves the array unchanged. Zero or non-numeric input is stored
''' as typed, which clears the link at save time.
''' </summary>
Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
    Try
        ' Local index shadowing the class field, so this scan does not move the index that
        ' excluilinha and Grava use.
        Dim locIndice As Short

        ' When supValidaCampo fails, the handler returns without changing the array or enabling
        ' Grava.
        If Not supValidaCampo(tgrnrCampo) Then
            Exit Sub
        End If

        Select Case col
            Case 5
                If Val(Value) > 0 Then
                    For locIndice = 1 To UBound6(locTabelaCampo, 1)
                        ' Text comparison: an entry stored as "7" and a typed "07" do not count as
                        ' duplicates.
                        If locTabelaCampo(locIndice).campo5 = Value And locIndice <> Row Then
                            If locTabelaCampo(locIndice).campo7 = locTabelaCampo(Row).campo7 Then
                                supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next locIndice
                    glbItemSelect = BuscaDescricao("Verba", Value, "cdVerba", "dsVerba", "")

                    If Trim(glbItemSelect & "") = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Looks for a VerbaTipoProcesso row with this verba and process type 5;
                    ' anything other than the text "5" coming back means the verba is not allowed
                    ' here.
                    glbItemSelect = BuscaDescricao_2("VerbaTipoProcesso", Value, "cdVerba", 5, "cdTipoProcesso", "cdTipoProcesso")

                    If Trim(glbItemSelect & "") <> "5" Then
                        supSMsgBox("Verba deve ser do Tipo de Processo 5.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    locTabelaCampo(Row).campo5 = Value
                Else
                    locTabelaCampo(Row).campo5 = Value
                End If

                tgrnrCampo.Refresh(0)

        End Select
        ' Reached for any column that passed supValidaCampo, including columns other than 5, and
        ' enables saving.
        sbbButtonBar.Buttons.Item("Grava").Enabled = True

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try
End Sub
End Class
