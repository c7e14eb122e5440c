' Inserts a fixed set of rows into the FD_FormataQuery table, each pairing a query number with an
' internal name and the description shown to users. Each statement is built into the shared glbSQL
' variable, run through supExecutaSQL against glbDataBaseODBC, and checked before the next one is
' built. A failed insert ends the application at once, so the rows after it are never attempted
' while the ones before it remain.
Imports System.Data.SqlClient
Imports SulLib.Dicionario
Imports SulLib.Filtros
Imports SulLib.SQL
Imports SuLibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Runs ten inserts in this order: 50, 51, 49, then 58 through 64; calling it again would
    ''' attempt the same rows a second time.
    ''' </summary>
    Public Sub Atualiza_FD_FormataQuery2()
        '-- inclusão integração Pessoal x Financeiro
        glbSQL = " INSERT INTO FD_FormataQuery " & _
                "(nrQuery,nmQuery,dsQueryUsuario)" & _
                " values ('50','FDWORK50','Tempo de Serviço Anterior (Período)')"

        ' The second argument is 0 on every call here; a False result stops the whole program
        ' rather than skipping just this row.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values ('51','FDWORK51','Tempo de Serviço Anterior (Cálculo dos Dias)')"

        ' Rows 50 and 51 form the Pessoal x Financeiro integration block marked by the comments
        ' around them.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        '-- inclusão integração Pessoal x Financeiro - fim

        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values ('49','IndicadorFuncional','Indicador Funcional')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' From this row through 62 the query number is written without quotes, while rows 49 to 51
        ' and 63 to 64 quote it.
        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values (58,'TS_LICENCA_PREMIO','Certidão de Licença Prêmio')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values (59,'TS_FAIXA_TEMPO','Faixa de Tempo da Licença Prêmio')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values (60,'ATO_LEGAL_ADMISSAO','Ato Legal - Admissão')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        'desenvolvimento
        glbSQL = " INSERT INTO FD_FormataQuery " &
                 "(nrQuery,nmQuery,dsQueryUsuario)" &
                 " values (61,'TS_ADICIONAL_REDUCAO_REV','Tempo de Serviço - Adicional/Redução/Reversão')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        'desenvolvimento
        glbSQL = " INSERT INTO FD_FormataQuery " &
                 "(nrQuery,nmQuery,dsQueryUsuario)" &
                 " values (62,'Eventos','Evento Pessoal')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        'desenvolvimento
        glbSQL = " INSERT INTO FD_FormataQuery " & _
                 "(nrQuery,nmQuery,dsQueryUsuario)" & _
                 " values ('63','MOVIMENTOFUNCAO','Movimento de Contrato')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' This is the last row inserted; if it fails, every earlier row in this method has already
        ' succeeded.
        glbSQL = "INSERT INTO FD_FormataQuery " &
                 "(nrQuery,nmQuery,dsQueryUsuario)" &
                 " values ('64','CONC_CLASSIFICACAO','Concurso - Classificação')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub


End Module
