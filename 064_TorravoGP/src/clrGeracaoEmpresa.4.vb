' Builds a new Oracle schema for a company by copying tables from a source schema into a fresh
' user and tablespace. The process drops any existing user of the same name first, killing its
' inactive sessions, then creates the tablespace and user and grants CONNECT and DBA. Each table
' is then copied with CREATE TABLE AS SELECT, and a primary key is rebuilt from each unique index.
' FOTO is skipped during the copy and recreated empty with its own key. Progress is shown in
' lblAviso throughout.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' POrigem and PDestino are converted to schema names before use, and POpcao = "INSTALA" limits
    ''' which tables keep their data. The result is 0 on early exit or error and True (-1 as Short)
    ''' on full success.
    ''' </summary>
    Private Function CriaBancoORACLE(POrigem, PDestino, POpcao) As Short

        Dim l_Snp4 As DAORecordset
        Dim l_Snp4a As DAORecordset
        Dim l_Snp As DAORecordset

        Dim l_Old As String
        Dim l_New As String

        Dim l_Campos As String
        ' Holds the list from CarregaTabelas, which IncluiDados checks to decide whether a table's
        ' rows are copied in INSTALA mode.
        Dim l_Tabelas() As String

        ' Inicializa Variaveis
        l_Campos = ""
        l_Old = ""
        l_New = ""

        ' Tratamento de erros
        On Error GoTo CriaBancoORACLE_Err

        ' Set first so that every Exit Function before the end returns 0.
        CriaBancoORACLE = 0

        l_Old = TraduzBancoDadosINI(POrigem, "")
        l_New = TraduzBancoDadosINI(PDestino, "")

        lblAviso.Caption = "Aguarde... Verificando se a base de dados " & l_New & " existe"
        ' With no recordset argument, results are read from glbSnapShot. A row here means the
        ' destination user already exists.
        If Not supCreateRecordset("Select * from all_users where upper(username)= '" & l_New & "'", _
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, _
                             glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            lblAviso.Caption = "Aguarde... Deletando a base de dados " & l_New
            ' Only INACTIVE sessions of the target user are listed. Each one is killed using its
            ' sid and serial pair.
            If Not supCreateRecordset("SELECT sid, serial# as serial, status, username FROM v$session WHERE username = '" & l_New & "' and status = 'INACTIVE'", _
                                 0, glbDataBase, glbDataBaseODBC, snpForwardOnly, _
                                 glbPlataforma) Then Exit Function
            Do While Not glbSnapShot.EOF
                If Not supCreateRecordset("ALTER SYSTEM KILL SESSION '" & glbSnapShot("sid").Value & "," & glbSnapShot("serial").Value & "'", _
                                       0, glbDataBase, glbDataBaseODBC, snpFireHose, _
                                       glbPlataforma) Then Exit Function
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            ' CASCADE removes the user together with all its objects, so the new schema starts
            ' empty.
            If Not supCreateRecordset("Drop USER " & l_New & " cascade", 512, _
                                 glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                                 glbPlataforma) Then Exit Function
        End If
        glbSnapShot.Close()

        lblAviso.Caption = "Aguarde... Criando a base de dados " & l_New
        ' The tablespace must exist before CREATE USER, because the new user takes it as DEFAULT
        ' TABLESPACE under the same name.
        If Not CriaTableSpaceOracle(l_New, True) Then
            supSMsgBox("Não foi possível criar o arquivo " & l_New & ".", 48)
            supVoltaCampo(grdSelecionaEmpresa)
            Exit Function
        End If

        ' The user name, password and tablespace names are double-quoted identifiers, so Oracle
        ' keeps their case exactly as given.
        If Not supCreateRecordset("CREATE USER " & Chr(34) & l_New & Chr(34) & " IDENTIFIED BY " & _
                                Chr(34) & glbPWD & Chr(34) & " DEFAULT TABLESPACE " & Chr(34) & l_New & _
                                Chr(34) & " TEMPORARY TABLESPACE " & Chr(34) & "TEMP" & Chr(34) & " " & _
                                "PROFILE DEFAULT ACCOUNT UNLOCK", 512, _
                                glbDataBase, glbDataBaseODBC, snpFireHose, _
                                glbPlataforma) Then Exit Function

        If Not supCreateRecordset("GRANT " & Chr(34) & "CONNECT" & Chr(34) & " TO " & Chr(34) & l_New & Chr(34), 512, _
                                glbDataBase, glbDataBaseODBC, snpFireHose, _
                                glbPlataforma) Then Exit Function
        If Not supCreateRecordset("GRANT " & Chr(34) & "DBA" & Chr(34) & " TO " & Chr(34) & l_New & Chr(34), 512, _
                                glbDataBase, glbDataBaseODBC, snpFireHose, _
                                glbPlataforma) Then Exit Function

        lblAviso.Caption = "Aguarde... Selecionando as tabelas."
        ' Lists the tables of the connected company schema, ordered by name. FOTO is excluded here
        ' and rebuilt separately after the loop.
        If Not supCreateRecordset("Select * from user_tables where TABLE_NAME <> 'FOTO' order by TABLE_NAME", _
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, _
                             glbPlataforma, l_Snp4) Then Exit Function

        l_Tabelas = CarregaTabelas()
        Do While Not l_Snp4.EOF
            lblAviso.Caption = "Aguarde... Criando tabela " & l_Snp4("table_name").Value
            ' In INSTALA mode, only tables that IncluiDados accepts get their rows copied. Any
            ' other option value copies every table with data.
            If POpcao = "INSTALA" Then
                If IncluiDados(UCase(l_Snp4("table_name").Value), l_Tabelas) Then
                    If Not supCreateRecordset("Create table " & l_New & "." & l_Snp4("table_name").Value & _
                                            " as Select * from " & l_Old & "." & l_Snp4("table_name").Value, 512, _
                                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                                            glbPlataforma) Then Exit Function
                Else
                    ' The filter rownum = 0 matches no rows, so this copies the column structure
                    ' only.
                    If Not supCreateRecordset("Create table " & l_New & "." & l_Snp4("table_name").Value & _
                                            " as Select * from " & l_Old & "." & l_Snp4("table_name").Value & _
                                            " where rownum = 0", 512, _
                                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                                            glbPlataforma) Then Exit Function
                End If
            Else
                If Not supCreateRecordset("Create table " & l_New & "." & l_Snp4("table_name").Value & _
                                        " as Select * from " & l_Old & "." & l_Snp4("table_name").Value, _
                                        512, _
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                                        glbPlataforma) Then Exit Function
            End If

            ' Reads the source table's indexes so a key can be rebuilt. CREATE TABLE AS SELECT
            ' copies no constraints or indexes.
            If Not supCreateRecordset("Select * from user_indexes where upper(table_name) = '" & _
                                  UCase(l_Snp4("table_name").Value) & "'", 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, _
                                   glbPlataforma, l_Snp4a) Then Exit Function

            Do While Not l_Snp4a.EOF
                If Not supCreateRecordset("Select * from user_ind_columns where upper(table_name) = '" & _
                                      UCase(l_Snp4("table_name").Value) & "' and INDEX_NAME = " & _
                                      "'" & l_Snp4a("INDEX_NAME").Value & "'", 0, glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, l_Snp) Then Exit Function
                ' An index with no listed columns is skipped, and no key is attempted for it.
                If Not l_Snp.EOF Then
                    ' Builds a parenthesised column list. For example, columns CDPESSOA then
                    ' CDEMPRESA give "(CDPESSOA,CDEMPRESA)".
                    l_Campos = "(" & l_Snp("COLUMN_NAME").Value
                    l_Snp.MoveNext()
                    Do While Not l_Snp.EOF
                        l_Campos = l_Campos & "," & l_Snp("COLUMN_NAME").Value
                        l_Snp.MoveNext()
                    Loop
                    l_Campos = l_Campos & ")"
                    ' se o registro é a chave primária
                    If l_Snp4a("UNIQUENESS").Value = "UNIQUE" Then
                        ' Every UNIQUE index becomes a primary key on the copied table. This
                        ' statement runs on the glbDataBase connection rather than the company
                        ' one.
                        If Not supCreateRecordset("ALTER TABLE " & l_New & "." & l_Snp4("table_name").Value & _
                                              " ADD PRIMARY KEY " & l_Campos, 512, _
                                              glbDataBase, glbDataBaseODBC, snpFireHose, _
                                              glbPlataforma) Then Exit Function
                    End If
                End If
                l_Snp.Close()
                l_Snp4a.MoveNext()
            Loop
            l_Snp4a.Close()
            l_Snp4.MoveNext()
        Loop

        lblAviso.Caption = "Aguarde... Criando tabela Foto."
        ' FOTO is created with a fixed definition and receives no rows from the source. Its key on
        ' cdPessoa is added next.
        If Not supCreateRecordset("Create table " & l_New & ".FOTO (cdPessoa float(126), " & _
                              "foto long raw)", 512, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                              glbPlataforma) Then Exit Function

        If Not supCreateRecordset("ALTER TABLE " & l_New & ".FOTO ADD PRIMARY KEY " & _
                              "(" & "cdPessoa" & ")", 512, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpFireHose, _
                              glbPlataforma) Then Exit Function

        ' Reached only when every step succeeded. True stored in a Short gives -1.
        CriaBancoORACLE = True

        Exit Function

CriaBancoORACLE_Err:
        ' When an index already covers the same column list, Resume Next continues at the
        ' statement after the one that failed, so the copy goes on.
        If InStr(ErrorToString(), "ORA-01408: such column list already indexed") > 0 Then
            Resume Next
        End If
        ' Any other error shows its text and returns False (0), leaving the objects created so far
        ' in place.
        VB6Methods.MsgBox6(ErrorToString(), vbOKOnly, Nothing)
        CriaBancoORACLE = False
    End Function
End Class
