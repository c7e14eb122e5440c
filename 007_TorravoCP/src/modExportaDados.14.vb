' Builds and fills containers that move exported table data from a ZIP archive into the database.
' Each configure-and-load function moves the shared table list onto one table's record, sets up a
' clsContainerDB with its write service, ID column and key columns, and declares the columns. It
' then clears the rows, extracts that table's .expdad entry into the origin folder and loads it,
' and returns the container for the caller to execute; the two hierarchy builders load only when
' asked. subImportaDemaisTabelas covers the generic case: it filters the table, may patch account
' levels, loads the file, runs the table's delete statement, writes the rows, and refreshes
' numbering and the accounting mask.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Module modExportaDados


    ''' <summary>
    ''' Configures an insert-only container for the nature hierarchy table, keyed by the
    ''' parent/child pair; with parImportaArquivo False the container comes back configured and
    ''' empty, so the caller can use its structure without touching the archive.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaNaturezaHierarquia(parArquivoZip As clsZIP, parListaTabelas As clsContainer, parArquivoOrigem As String,
           parImportaArquivo As Boolean) As clsContainerDB

        Dim objContainerDB As New clsContainerDB

        ' Locate moves the current record of parListaTabelas, and every FieldByName read below
        ' (table name, database id) comes from whatever record it lands on, so the call must come
        ' first.
        parListaTabelas.Locate("nmTabela", "NATUREZA_HIERARQUIA")

        objContainerDB.Servico = enumContainerDBServico.enuInsert
        objContainerDB.CampoID = "ID"
        ' The key is the comma-separated pair of parent and child ids; the ID column is separate
        ' from this key.
        objContainerDB.CamposChave = "ID_NATUREZA_PAI,ID_NATUREZA_FILHO"
        objContainerDB.GeraId = True
        ' The database table name and database id both come from the located list record, and the
        ' ODBC parameter style is fixed.
        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        ' Column names declared here must match the element names in the .expdad file for LoadXML
        ' to fill them; every column here is typed as string.
        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_PAI", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_FILHO", enuContainerDataType.enuString)

        ' Clears any rows so the container holds only what the file supplies, or nothing when no
        ' file is loaded.
        objContainerDB.Data.DeleteAll()

        If parImportaArquivo Then

            ' The archive entry name and the extracted path share one name; for example, table
            ' NATUREZA_HIERARQUIA is extracted from entry NATUREZA_HIERARQUIA.expdad to
            ' <origin>\NATUREZA_HIERARQUIA.expdad, the same path LoadXML reads next.
            Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                      String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

            objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)
        End If

        Return objContainerDB

    End Function

    ''' <summary>
    ''' SIGFIS counterpart of the hierarchy builder: it has the same columns, key and insert
    ''' service, but it finds the list record by its archive name and reads the file under that
    ''' name.
    ''' </summary>
    Private Function funImportaSIGFISConfiguraCarregaNaturezaHierarquia(parArquivoZip As clsZIP, parListaTabelas As clsContainer, parArquivoOrigem As String,
        parImportaArquivo As Boolean) As clsContainerDB

        Dim objContainerDB As New clsContainerDB

        ' Searching on nmTabelaZip rather than nmTabela lets the SIGFIS archive entry differ from
        ' the SICONFI one while both target a database table.
        parListaTabelas.Locate("nmTabelaZip", "NATUREZA_HIERARQUIA_SIGFIS")

        objContainerDB.Servico = enumContainerDBServico.enuInsert
        objContainerDB.CampoID = "ID"
        objContainerDB.CamposChave = "ID_NATUREZA_PAI,ID_NATUREZA_FILHO"
        objContainerDB.GeraId = True
        ' The database table still comes from nmTabela on the located record, so only the archive
        ' entry name differs from the SICONFI path.
        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_PAI", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_FILHO", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        If parImportaArquivo Then

            ' Extraction and loading use nmTabelaZip; for example,
            ' NATUREZA_HIERARQUIA_SIGFIS.expdad is extracted into the origin folder and read back
            ' from there.
            Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"),
                                      String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"))

            objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"), False)
        End If

        Return objContainerDB

    End Function


    ''' <summary>
    ''' Builds an update-or-insert container for nature occurrences, keyed by ID_NATUREZA, and
    ''' always extracts and loads the file, unlike the hierarchy builders.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaNaturezaOcorrencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "NATUREZA_OCORRENCIA")
        ' With enuUpdateInsert, rows whose CamposChave values match existing data are handled as
        ' updates and the rest as inserts, as the service name and key setup indicate.
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' One occurrence row is matched per nature id, so two file rows with the same ID_NATUREZA
        ' target the same key.
        objContainerDB.CamposChave = "ID_NATUREZA"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ATIVADA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("TIPO", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        ' Extracts from the archive entry named after the table and loads from the same extracted
        ' path, so the two path expressions must stay identical.
        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function


    ''' <summary>
    ''' SIGFIS counterpart of the occurrence builder, with the same columns, key and service; it
    ''' differs only in locating by nmTabelaZip and in reading that archive entry.
    ''' </summary>
    Private Function funImportaSIGFISConfiguraCarregaNaturezaOcorrencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        ' The record found by its archive name supplies nmTabela for the database target on the
        ' Inicializar line below.
        Call parListaTabelas.Locate("nmTabelaZip", "NATUREZA_OCORRENCIA_SIGFIS")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        objContainerDB.CamposChave = "ID_NATUREZA"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ATIVADA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("TIPO", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        ' Both the extracted path and the loaded path are built from nmTabelaZip, so they stay
        ' aligned.
        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for natures, matching existing rows on the code
    ''' together with its level id.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaNatureza(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "NATUREZA")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' Matching on CODIGO plus ID_NATUREZA_NIVEL lets the same code exist once per level; two
        ' rows with equal code and level map to one key.
        objContainerDB.CamposChave = "CODIGO,ID_NATUREZA_NIVEL"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("CODIGO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_NIVEL", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' SIGFIS counterpart of the nature builder: it has the same key and columns, but it locates
    ''' the record and reads the file through nmTabelaZip.
    ''' </summary>
    Private Function funImportaSIGFISConfiguraCarregaNatureza(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        ' The archive name NATUREZA_SIGFIS selects the list record; the database table is taken
        ' from that record's nmTabela.
        Call parListaTabelas.Locate("nmTabelaZip", "NATUREZA_SIGFIS")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        objContainerDB.CamposChave = "CODIGO,ID_NATUREZA_NIVEL"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("CODIGO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_NATUREZA_NIVEL", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabelaZip").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for chart-of-accounts relationships, with a six-column
    ''' composite key.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaPlanoContaRelacionamento(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "PLANO_CONTA_RELACIONAMENTO")
        ' Inicializar runs here before the service and key settings are assigned, while the other
        ' builders assign those settings first.
        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' The key combines both account ids, the validity start and end, the origin-base flag and
        ' the user code, so a row is matched only when all six agree; DATA_ALTERACAO and NIVEL are
        ' loaded but are not part of the match.
        objContainerDB.CamposChave = "ID_PLANO_CONTA,ID_PLANO_CONTA_TORRAVO,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA,IN_BASE_ORIGEM,CD_USUARIO"
        objContainerDB.GeraId = True
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_PLANO_CONTA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_PLANO_CONTA_TORRAVO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("IN_BASE_ORIGEM", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("CD_USUARIO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("NIVEL", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for account occurrences, keyed on description, active
    ''' flag, change date and account id.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaPlanoContaOcorrencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "PLANO_CONTA_OCORRENCIA")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' TIPO and CDCONTACORRENTETC are outside the key, so rows that differ only in those
        ' columns fall on the same key.
        objContainerDB.CamposChave = "DESCRICAO,ATIVADA,DATA_ALTERACAO,ID_PLANO_CONTA"
        objContainerDB.GeraId = True
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ATIVADA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("TIPO", enuContainerDataType.enuString)
        ' The only column declared as double; every other column in these builders is a string.
        objContainerDB.Data.AddField("CDCONTACORRENTETC", enuContainerDataType.enuDouble)
        objContainerDB.Data.AddField("ID_PLANO_CONTA", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for account levels, matching on all six descriptive
    ''' columns, which covers every column except ID.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaPlanoContaNivel(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "PLANO_CONTA_NIVEL")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' Because the key covers every loaded column except ID, any change to a level's
        ' description or masks gives a different key instead of matching an existing row.
        objContainerDB.CamposChave = "DESCRICAO,NUMERO_NIVEL,TAMANHO_MASCARA,MASCARA_NIVEL,MASCARA_ATE_NIVEL,ID_PLANO_CONTA_VIGENCIA"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("NUMERO_NIVEL", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("TAMANHO_MASCARA", enuContainerDataType.enuString)

        objContainerDB.Data.AddField("MASCARA_NIVEL", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("MASCARA_ATE_NIVEL", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_PLANO_CONTA_VIGENCIA", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for account-plan validity periods, matched by start
    ''' date and origin plan.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaPlanoContaVigencia(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "PLANO_CONTA_VIGENCIA")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' DATA_FINAL_VIGENCIA and DESCRICAO are not in the key, so a period with the same start
        ' and origin plan is treated as the same row.
        objContainerDB.CamposChave = "DATA_INICIO_VIGENCIA,ID_PLANO_CONTA_ORIGEM"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DESCRICAO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_PLANO_CONTA_ORIGEM", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Builds the update-or-insert container for accounts, matching on the account code within its
    ''' level id.
    ''' </summary>
    Private Function funImportaSICONFIConfiguraCarregaPlanoConta(ByVal parArquivoZip As clsZIP, ByVal parListaTabelas As clsContainer, ByVal parArquivoOrigem As String) As clsContainerDB
        Dim objContainerDB As New clsContainerDB
        Call parListaTabelas.Locate("nmTabela", "PLANO_CONTA")
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB.CampoID = "ID"
        ' A code is unique only per level id here, the same pattern the nature builder uses.
        objContainerDB.CamposChave = "CODIGO,ID_PLANO_CONTA_NIVEL"
        objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
        objContainerDB.GeraId = True

        objContainerDB.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

        objContainerDB.Data.AddField("ID", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("CODIGO", enuContainerDataType.enuString)
        objContainerDB.Data.AddField("ID_PLANO_CONTA_NIVEL", enuContainerDataType.enuString)

        objContainerDB.Data.DeleteAll()

        Call parArquivoZip.Extrai(String.Concat(parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"),
                                  String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"))

        Call objContainerDB.Data.LoadXML(String.Concat(parArquivoOrigem, "\", parListaTabelas.FieldByName("nmTabela").AsString, ".expdad"), False)

        Return objContainerDB

    End Function

    ''' <summary>
    ''' Decides from the current record of glfListaTabelas whether the generic import should handle
    ''' the table; when the condition fails, the function ends without a Return and yields the
    ''' Boolean default False.
    ''' </summary>
    Private Function funPodeImportarTabela(glfListaTabelas As clsContainer, parNomeArquivoFisico As String) As Boolean
        ' And binds tighter than Or, so the two file-name tests combine only with the
        ' PPAPLANOCONTANIVEL comparison. For example, PPAPLANOCONTANIVEL with the V10 file gives
        ' Not(False), which is True, while PPAPLANOCONTAGRUPOS with any file gives False; names
        ' outside the list give True.
        If Not (UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZARECEITANIVEL" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZADESPESANIVEL" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZARECEITAGRUPOS" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZARECEITAGRUPOSREC" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZADESPESAGRUPOS" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPANATUREZADESPESAGRUPOSDESP" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPAPLANOCONTAGRUPOS" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPAPLANOCONTAGRUPOSCONTAS" Or
            UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPAPLANOCONTANIVEL" And
            parNomeArquivoFisico <> "CP_SC_01012015_a_01012015_V01.dad" And
            parNomeArquivoFisico <> "CP_SC_01012015_a_01012015_V10.dad") Then
            ' Any table name outside the listed nine reaches here, and PPAPLANOCONTANIVEL reaches
            ' it only when the physical file name is one of the two compared values.
            Return True
        End If

    End Function

    ''' <summary>
    ''' Runs a one-off SQL update on account levels, and only for the PPAPLANOCONTANIVEL table
    ''' paired with the V10 file name; otherwise it does nothing.
    ''' </summary>
    Private Sub subAtualizaNivelContabilSC(glfListaTabelas As clsContainer, parNomeArquivoFisico As String)
        If UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPAPLANOCONTANIVEL" And parNomeArquivoFisico = "CP_SC_01012015_a_01012015_V10.dad" Then

            ' Appends six characters to each 24-character cdNivelContabil, giving 30 characters,
            ' only for accounts in the validity period found by its reference date; codes of any
            ' other length are left alone. The result is not checked.
            Call supCreateRecordset("UPDATE PPAPlanoConta " &
                                    "SET cdNivelContabil = cdNivelContabil + '.00.00'" &
                                    " Where Len(cdNivelContabil) = 24" &
                                    "   AND idPlanoContaVigencia = (SELECT idPlanoContaVigencia FROM PPAPlanoContaVigencia WHERE dtReferencia = '01/01/2015')",
                                    0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.tpExec, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Generic import for one table, driven by the current record of glfListaTabelas: dsDelete,
    ''' idServico, CamposChave, CamposUpdate and atualizaId on that record steer the deletion, the
    ''' write mode and the renumbering.
    ''' </summary>
    Public Sub subImportaDemaisTabelas(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, ByVal glfArquivoOrigem As String, Optional parNomeArquivoFisico As String = "", Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing)
        Dim objContainerDB As New clsContainerDB
        Dim objRecordSet As New RecordSetFinanceira

        ' Filtered-out tables are skipped entirely, including the extraction and the mask refresh
        ' at the end.
        If funPodeImportarTabela(glfListaTabelas, parNomeArquivoFisico) Then
            subAtualizaNivelContabilSC(glfListaTabelas, parNomeArquivoFisico)
            ' No columns are declared before loading, unlike the dedicated builders, so the
            ' columns come from what LoadXML reads.
            objContainerDB.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, TipoParametro.paramODBC)

            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad",
                               glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad")

            ' Deletion and writing happen only when the file loads; if it does not, the table
            ' keeps its current rows.
            If objContainerDB.Data.LoadXML(glfArquivoOrigem + "\" + glfListaTabelas.FieldByName("nmTabela").AsString + ".expdad", False) Then
                ' The table's own delete statement runs before the insert, so the loaded rows
                ' replace what that statement removes.
                objRecordSet.setSQL(glfListaTabelas.FieldByName("dsDelete").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger)

                ' A failed delete ends the import before anything is written, which also skips the
                ' mask refresh below.
                If Not objRecordSet.Exec() Then
                    Exit Sub
                End If

                ' Plain insert is the default; UsaNomeCamposInsert False is set alongside it.
                objContainerDB.Servico = enumContainerDBServico.enuInsert
                objContainerDB.UsaNomeCamposInsert = False

                ' When parAtualizaInformacoes is supplied, the progress bar is always off;
                ' otherwise it is shown for more than 5000 loaded rows, so 5001 rows show it and
                ' 5000 do not.
                If parAtualizaInformacoes IsNot Nothing Then
                    objContainerDB.UsaBarraProgresso = False
                Else
                    objContainerDB.UsaBarraProgresso = (objContainerDB.Data.Count > 5000)
                End If

                ' A nonzero idServico on the list record replaces the default insert and supplies
                ' its own key and update columns; zero keeps plain insert.
                If glfListaTabelas.FieldByName("idServico").AsInteger <> 0 Then
                    objContainerDB.Servico = glfListaTabelas.FieldByName("idServico").AsInteger
                    objContainerDB.CamposChave = glfListaTabelas.FieldByName("CamposChave").AsString
                    objContainerDB.CamposUpdate = glfListaTabelas.FieldByName("CamposUpdate").AsString

                End If

                ' If the write fails, the delete has already run and the method ends without
                ' renumbering or refreshing the mask.
                If Not objContainerDB.Executar Then
                    Exit Sub
                End If

                ' When atualizaId is set, the next-number counter is recalculated for the column
                ' named by replacing PPA with id in the table name; for example, PPAPlanoConta
                ' gives idPlanoConta. Replace is case-sensitive here, so only uppercase PPA is
                ' swapped.
                If CBool(glfListaTabelas.FieldByName("atualizaId").Value) Then
                    ' A failed recalculation ends the method before the mask refresh.
                    If Not fugRecalculaProximaNumeracaoTabelaCampo(glfListaTabelas.FieldByName("nmTabela").AsString, Replace(glfListaTabelas.FieldByName("nmTabela").AsString, "PPA", "id"), glbDataBasePAODBC, 0, -1) Then
                        Exit Sub
                    End If
                End If
            End If

            ' This runs even when LoadXML fails, because it sits outside that If; the level table
            ' defines the accounting mask, so the global mask and its length are rebuilt after
            ' that table is processed.
            If UCase(glfListaTabelas.FieldByName("nmTabela").AsString) = "PPAPLANOCONTANIVEL" Then
                glbMascaraContabil = fugRetornaMascaraContaContabil(#12/30/1899#)
                glbTamanhoMascara = VB6Methods.Len6(glbMascaraContabil)
            End If

            ' Releases the local container reference; no other code holds it.
            objContainerDB = Nothing
        End If
    End Sub

End Module
