' Keeps the document-formatting database tables in a known shape and reloads their standard rows,
' and declares a value type for a field record with one-character operation codes. AtualizaFD is
' the entry point. It first runs CriaTabelasFD, which adds the two FDGP_CONTEUDO_INFORMADO tables
' when they are absent, drops all six FD tables when FD_TipoDocumento lacks a 'Pessoa' row, and
' then rebuilds any FD table whose audit fails through the Cria_ builders. AtualizaFD then clears
' the standard rows, runs ChamaAtualizacaoFD and sets every document's subdirectory. All SQL
' passes through the shared glbSQL string and query results are read from the shared glbSnapShot,
' so these routines must not interleave.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Module modFD
    
    ''' <summary>
    ''' Table creation runs before the check so the select below has a table to read even on a fresh
    ''' database; this routine carries on whether or not CriaTabelasFD returned early.
    ''' </summary>
    Sub AtualizaFD()
        
                        
        CriaTabelasFD()
        
        ' Any FD_TipoDocumento row with reduced code 11 makes the routine return without changing
        ' data, so the reload below runs only while no such row exists; after CriaTabelasFD drops
        ' and rebuilds the table it is empty, so the reload proceeds.
        glbSQL = "Select * from FD_TIPODOCUMENTO where cdTipoDocumentoReduzido = 11"
        ' The result is read from the shared glbSnapShot, which each branch closes before going
        ' on.
        funCreateRecordsetEx(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)
        
        If glbSnapShot.EOF = False Then
            glbSnapShot.Close()
            Exit Sub
        Else
            glbSnapShot.Close()
            ' This delete has no WHERE clause, so every document type row is removed, not only the
            ' standard ones.
            glbSQL = "Delete from FD_TipoDocumento"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            ' Only sequence 0 formats are cleared; rows with any other nrSequencia survive the
            ' reload.
            glbSQL = "Delete from FD_FormataDocumento Where nrSequencia = 0"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            ' Queries numbered below 1000 are cleared across the three query tables; for example
            ' nrQuery 999 is deleted while 1000 and above are kept.
            glbSQL = "Delete from FD_FormataQuery WHERE nrquery < 1000"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Delete from FD_FormataCampoQuery WHERE nrquery < 1000"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Delete from FD_FormataDocumentoQuery WHERE nrquery < 1000"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            ' Query 1001 is also cleared, but only in the document-query link table; its rows in
            ' FD_FormataQuery and FD_FormataCampoQuery stay.
            glbSQL = "Delete from FD_FormataDocumentoQuery WHERE nrquery = 1001"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
                        
            ' Both conditions must hold: a link with nrSequencia 0 and nrQuery 1200 is kept, as is
            ' one with nrSequencia 1 and nrQuery 5.
            glbSQL = "Delete from FD_FormataDocumentoCampoQuery Where nrSequencia = 0 AND nrquery < 1000"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

            ' Runs between the deletes and the directory update; moving it after the update would
            ' leave any FD_FormataDocumento rows it writes out of that update.
            Call ChamaAtualizacaoFD()
            
            ' No WHERE clause, so every document, including those with nonzero sequence kept
            ' above, gets the Documentos subdirectory.
            glbSQL = "Update FD_FormataDocumento set nmSubDiretorio = 'Documentos'"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            Exit Sub
        End If
            
    End Sub
    
    
    ''' <summary>
    ''' Uses Jet SQL types (MEMO, TEXT, DOUBLE); the CREATE INDEX … WITH PRIMARY step makes nrQuery
    ''' plus nrCampo the primary key, so one query cannot list the same field number twice.
    ''' </summary>
    Sub Cria_FD_FormataCampoQuery()

        glbSQL = "CREATE TABLE FD_FormataCampoQuery ("
        glbSQL = glbSQL & "nrQuery INTEGER,"
        glbSQL = glbSQL & "nrCampo INTEGER,"
        glbSQL = glbSQL & "nmCampo MEMO,"
        glbSQL = glbSQL & "dsCampoUsuario TEXT (50),"
        glbSQL = glbSQL & "tpCampo DOUBLE"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX chFormataCampoQuery ON FD_FormataCampoQuery"
        glbSQL = glbSQL & "(nrQuery,nrCampo) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub
    
    
    ''' <summary>
    ''' Keyed by type, document number and sequence, so one document may hold several sequences;
    ''' nmArquivoFisico allows at most 8 characters.
    ''' </summary>
    Sub Cria_FD_FormataDocumento()

        glbSQL = "CREATE TABLE FD_FormataDocumento ("
        glbSQL = glbSQL & "cdTipoDocumento INTEGER,"
        glbSQL = glbSQL & "nrDocumento INTEGER,"
        glbSQL = glbSQL & "nrSequencia INTEGER,"
        glbSQL = glbSQL & "dsDocumento TEXT (50),"
        glbSQL = glbSQL & "nmSubDiretorio TEXT (250),"
        glbSQL = glbSQL & "nmArquivoFisico TEXT (8),"
        glbSQL = glbSQL & "inTipoFormatacao INTEGER,"
        glbSQL = glbSQL & "nrVersaoFormatador TEXT (10),"
        glbSQL = glbSQL & "nrVersaoModeloPadrao TEXT (50),"
        glbSQL = glbSQL & "dtAtualizacaoModeloPadrao DATETIME,"
        glbSQL = glbSQL & "nrVersaoDocumento LONG,"
        glbSQL = glbSQL & "dsQuerysUtilizadas MEMO,"
        glbSQL = glbSQL & "nrTotalCampos INTEGER,"
        glbSQL = glbSQL & "inPermiteCopia INTEGER"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX chFD_FormataDocumento ON FD_FormataDocumento"
        glbSQL = glbSQL & "(cdTipoDocumento,nrDocumento,nrSequencia) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Unlike the other FD builders this one creates no index, so the table has no primary key and
    ''' the database does not reject duplicate field links.
    ''' </summary>
    Sub Cria_FD_FormataDocumentoCampoQuery()

        glbSQL = "CREATE TABLE FD_FormataDocumentoCampoQuery ("
        glbSQL = glbSQL & "cdTipoDocumento INTEGER,"
        glbSQL = glbSQL & "nrDocumento INTEGER,"
        glbSQL = glbSQL & "nrSequencia INTEGER,"
        glbSQL = glbSQL & "nrQuery INTEGER,"
        glbSQL = glbSQL & "nrCampo INTEGER,"
        glbSQL = glbSQL & "nmCampoWord TEXT (16),"
        glbSQL = glbSQL & "dsPergunta TEXT (255)"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' The key is type, document and query number, so each query appears once per document, and
    ''' inMultiplosRegistros is stored per that pairing.
    ''' </summary>
    Sub Cria_FD_FormataDocumentoQuery()

        glbSQL = "CREATE TABLE FD_FormataDocumentoQuery ("
        glbSQL = glbSQL & "cdTipoDocumento INTEGER,"
        glbSQL = glbSQL & "nrDocumento INTEGER,"
        glbSQL = glbSQL & "nrQuery INTEGER,"
        glbSQL = glbSQL & "inMultiplosRegistros INTEGER"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX chFD_FormataDocumentoQuery ON FD_FormataDocumentoQuery"
        glbSQL = glbSQL & "(cdTipoDocumento,nrDocumento,nrQuery) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub
    
    ''' <summary>
    ''' One row per query number, enforced by the primary index on nrQuery.
    ''' </summary>
    Sub Cria_FD_FormataQuery()

        glbSQL = "CREATE TABLE FD_FormataQuery ("
        glbSQL = glbSQL & "nrQuery INTEGER,"
        glbSQL = glbSQL & "nmQuery TEXT (50),"
        glbSQL = glbSQL & "dsQueryUsuario TEXT (50)"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX chFD_FormataQuery ON FD_FormataQuery"
        glbSQL = glbSQL & "(nrQuery) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub
    
    
    ''' <summary>
    ''' Here cdTipoDocumento is TEXT(21) and the sole key, while the other FD tables store it as
    ''' INTEGER; cdTipoDocumentoReduzido is the integer column AtualizaFD filters on.
    ''' </summary>
    Sub Cria_FD_TipoDocumento()

        glbSQL = "CREATE TABLE FD_TipoDocumento ("
        glbSQL = glbSQL & "cdTipoDocumento TEXT (21),"
        glbSQL = glbSQL & "dsTipoDocumento TEXT (50),"
        glbSQL = glbSQL & "inNatureza TEXT (1),"
        glbSQL = glbSQL & "cdTipoDocumentoReduzido INTEGER,"
        glbSQL = glbSQL & "nrNivel INTEGER"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX chFD_TipoDocumento ON FD_TipoDocumento"
        glbSQL = glbSQL & "(cdTipoDocumento) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

    End Sub
    
    ''' <summary>
    ''' Sends both statements through supCreateRecordset against the company database instead of
    ''' funExecutaSQLEx; when a call returns True on Oracle, the glbDatabase TableDefs collection is
    ''' refreshed so its table list is reread.
    ''' </summary>
    Sub Cria_FDGP_Parametro()

        glbSQL = "CREATE TABLE FDGP_Parametro ("
        glbSQL = glbSQL & "cdTipoDocumento INTEGER,"
        glbSQL = glbSQL & "nrDocumento INTEGER,"
        glbSQL = glbSQL & "nrQuery INTEGER,"
        glbSQL = glbSQL & "nrCampo INTEGER,"
        glbSQL = glbSQL & "dsParametro TEXT (20)"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) = True Then
            'ATUALIZA DATABASE ORACLE
            If glbPlataforma = PlataformaBD.ORACLE Then
                Call glbDatabase.TableDefs.Refresh()
            End If
        End If

        glbSQL = "CREATE INDEX chFDGP_Parametro ON FDGP_Parametro"
        glbSQL += "(cdTipoDocumento, nrDocumento, nrQuery, nrCampo) WITH PRIMARY"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) = True Then
            'ATUALIZA DATABASE ORACLE
            If glbPlataforma = PlataformaBD.ORACLE Then
                Call glbDatabase.TableDefs.Refresh()
            End If
        End If
        
    End Sub

    ''' <summary>
    ''' ID is an identity column starting at 1 and stepping by 1, but the primary index is on
    ''' CODIGO, so CODIGO must be unique per row.
    ''' </summary>
    Sub Cria_FDGP_CONTEUDO_INFORMADO()

        glbSQL = "CREATE TABLE FDGP_CONTEUDO_INFORMADO ("
        glbSQL = glbSQL & "ID BIGINT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & "CODIGO INTEGER,"
        glbSQL = glbSQL & "DESCRICAO VARCHAR(30)"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX PK_FDGP_CONTEUDO_INFORMADO ON FDGP_CONTEUDO_INFORMADO"
        glbSQL = glbSQL & "(CODIGO) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Items are keyed by the parent CODIGO_CONTEUDO_INFORMADO plus their own CODIGO, so an item
    ''' code may repeat across parents but not within one.
    ''' </summary>
    Sub Cria_FDGP_CONTEUDO_INFORMADO_ITEM()

        glbSQL = "CREATE TABLE FDGP_CONTEUDO_INFORMADO_ITEM ("
        glbSQL = glbSQL & "ID BIGINT IDENTITY (1,1) NOT NULL,"
        glbSQL = glbSQL & "CODIGO_CONTEUDO_INFORMADO INTEGER,"
        glbSQL = glbSQL & "CODIGO INTEGER,"
        glbSQL = glbSQL & "DESCRICAO VARCHAR(100),"
        glbSQL = glbSQL & "VALOR_PADRAO INTEGER"
        glbSQL = glbSQL & ")"

        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)

        glbSQL = "CREATE INDEX PK_FDGP_CONTEUDO_INFORMADO_ITEM ON FDGP_CONTEUDO_INFORMADO_ITEM"
        glbSQL = glbSQL & "(CODIGO_CONTEUDO_INFORMADO, CODIGO) WITH PRIMARY"
        funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Returns early, auditing nothing, when FD_TipoDocumento already holds a 'Pessoa' row;
    ''' otherwise an existing FD_TipoDocumento triggers dropping all six FD tables, after which the
    ''' audits below can find them missing and the builders recreate them empty.
    ''' </summary>
    Sub CriaTabelasFD()

        
        Const AUDITA_PRIMEIRO_CAMPO = ""
        ' A VB.NET Dim list gives every name the trailing Short type. A Boolean True converts to
        ' -1 and False to 0, and Not on a Short is bitwise: Not -1 is 0, so creation is skipped,
        ' and Not 0 is -1, so the table is built. The tests below therefore rely on the stored
        ' value being 0 or -1.
        Dim Resultado, AuditaCampoQuery, AuditaDocumentoCampoQuery, AuditaDocumentoQuery As Short
        Dim AuditaFormataQuery, AuditaTipoDocumento As Short

        ' These two tables are handled first and apart from the FD drop logic, so the early return
        ' below never skips them.
        If Not AuditaBaseDados("GPG", "FDGP_CONTEUDO_INFORMADO", "", "", 0) Then
            Call Cria_FDGP_CONTEUDO_INFORMADO()
        End If
        
        If Not AuditaBaseDados("GPG", "FDGP_CONTEUDO_INFORMADO_ITEM", "", "", 0) Then
            Call Cria_FDGP_CONTEUDO_INFORMADO_ITEM()
        End If
        
        Resultado = AuditaBaseDados("GPG", "FD_TipoDocumento", "", "", 0)

        'VERIFICA SE DEVE CRIAR AS TABELAS PADRฦO...
        If Resultado Then
            glbSQL = "Select * from FD_TipoDocumento where dsTipoDocumento = 'Pessoa'"
            funCreateRecordsetEx(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)
            ' A 'Pessoa' row ends the routine here, so neither the drops nor the audits below run.
            If glbSnapShot.EOF = False Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()
            'DELETA AS TABELAS....
            glbSQL = "Drop TABLE FD_FormataCampoQuery"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Drop TABLE FD_FormataDocumento"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Drop TABLE FD_FormataDocumentoCampoQuery"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Drop TABLE FD_FormataDocumentoQuery"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Drop TABLE FD_FormataQuery"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
            glbSQL = "Drop TABLE FD_TipoDocumento"
            funExecutaSQLEx(glbSQL, 128, glbDataBaseODBC)
            
        End If
 
        'VERIFICA QUAIS AS TABELAS DEVEM SER CRIADAS
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "", "", 0)
        ' Each assignment overwrites the previous one, so only the last column check for a table
        ' (tpCampo here) decides whether Cria_FD_FormataCampoQuery runs.
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "nrQuery", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "nrCampo", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "nmCampo", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "dsCampoUsuario", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaCampoQuery = AuditaBaseDados("GPG", "FD_FormataCampoQuery", "tpCampo", AUDITA_PRIMEIRO_CAMPO, 0)
 
        ' The results of these calls are discarded; only the inPermiteCopia result, kept in
        ' AuditaDocumento, drives creation of this table.
        AuditaBaseDados("GPG", "FD_FormataDocumento", "", "", 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "cdTipoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrSequencia", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "dsDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nmSubDiretorio", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nmArquivoFisico", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "inTipoFormatacao", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrVersaoFormatador", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrVersaoModeloPadrao", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "dtAtualizacaoModeloPadrao", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrVersaoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "dsQuerysUtilizadas", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaBaseDados("GPG", "FD_FormataDocumento", "nrTotalCampos", AUDITA_PRIMEIRO_CAMPO, 0)
        Dim AuditaDocumento As Short = AuditaBaseDados("GPG", "FD_FormataDocumento", "inPermiteCopia", AUDITA_PRIMEIRO_CAMPO, 0)
 
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "", "", 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "cdTipoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "nrDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "nrSequencia", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "nrQuery", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "nrCampo", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "nmCampoWord", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoCampoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoCampoQuery", "dsPergunta", AUDITA_PRIMEIRO_CAMPO, 0)
 
        AuditaDocumentoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoQuery", "", "", 0)
        AuditaDocumentoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoQuery", "cdTipoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoQuery", "nrDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoQuery", "nrQuery", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaDocumentoQuery = AuditaBaseDados("GPG", "FD_FormataDocumentoQuery", "inMultiplosRegistros", AUDITA_PRIMEIRO_CAMPO, 0)
 
        AuditaFormataQuery = AuditaBaseDados("GPG", "FD_FormataQuery", "", "", 0)
        AuditaFormataQuery = AuditaBaseDados("GPG", "FD_FormataQuery", "nrQuery", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaFormataQuery = AuditaBaseDados("GPG", "FD_FormataQuery", "nmQuery", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaFormataQuery = AuditaBaseDados("GPG", "FD_FormataQuery", "dsQueryUsuario", AUDITA_PRIMEIRO_CAMPO, 0)
 
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "", "", 0)
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "cdTipoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "dsTipoDocumento", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "inNatureza", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "cdTipoDocumentoReduzido", AUDITA_PRIMEIRO_CAMPO, 0)
        AuditaTipoDocumento = AuditaBaseDados("GPG", "FD_TipoDocumento", "nrNivel", AUDITA_PRIMEIRO_CAMPO, 0)
 
        ' Creation happens only after all audits, and each table is built on its own flag, so a
        ' table that passed its audit is not rebuilt here even when another is missing.
        If Not AuditaCampoQuery Then
            Call Cria_FD_FormataCampoQuery()
        End If
        If Not AuditaDocumento Then
            Call Cria_FD_FormataDocumento()
        End If
        If Not AuditaDocumentoCampoQuery Then
            Call Cria_FD_FormataDocumentoCampoQuery()
        End If
        If Not AuditaDocumentoQuery Then
            Call Cria_FD_FormataDocumentoQuery()
        End If
        If Not AuditaFormataQuery Then
            Call Cria_FD_FormataQuery()
        End If
        If Not AuditaTipoDocumento Then
            Call Cria_FD_TipoDocumento()
        End If

    End Sub
End Module

''' <summary>
''' The two VB6FixedString fields are references that the default constructor leaves Nothing, so an
''' instance must come from New(...) or have InitializeUDT called before Clone, which would
''' otherwise fail on a Nothing field.
''' </summary>
Public Structure typCampoVerba
    Implements ICloneable

    Dim cdFormatacao As Short
    Dim cdTipoFormatacao As Short
    Dim cdTipoRegistro As Short
    Dim nrSequenciaTipoRegistro As Short
    Dim nrSequencia As Short
    Dim cdVerba As Short
    ''' <summary>
    ''' One-character fixed string; only InitializeUDT sets it up.
    ''' </summary>
    Dim inOperacao As VB6FixedString
    Dim nrMes As Short
    Dim DtCompetencia As String
    Dim vlValor As Double
    Dim inOperacaoConstante As VB6FixedString
    Dim vlValorConstante As Double

    ''' <summary>
    ''' A VB.NET structure cannot declare a parameterless constructor, so this overload takes an
    ''' argument it ignores and exists only to run InitializeUDT.
    ''' </summary>
    Public Sub New(ByVal dummyArg As Boolean)
        InitializeUDT()
    End Sub

    ''' <summary>
    ''' Calling it again replaces both fixed strings with new length-1 objects, discarding what they
    ''' held.
    ''' </summary>
    Public Sub InitializeUDT()
        inOperacao = New VB6FixedString(1)
        inOperacaoConstante = New VB6FixedString(1)
    End Sub

    Public Function Clone() As typCampoVerba
        ' Assigning Me copies every field, but the two fixed-string fields would still point at
        ' the same objects as the original, so each is replaced with the result of its own Clone.
        Dim result As typCampoVerba = Me
        result.inOperacao = inOperacao.Clone()
        result.inOperacaoConstante = inOperacaoConstante.Clone()
        Return result
    End Function

    ''' <summary>
    ''' ICloneable entry point; it returns the typed copy boxed as Object.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
End Structure
