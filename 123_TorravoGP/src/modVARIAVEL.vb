Imports SULibrary
Imports VBLibrary.VBRUN

Module modVARIAVEL

    Public glbTipoCadastro As Short

    ''' <summary>
    ''' These match DAO's field attribute bits (fixed, variable, auto-increment, updatable) and are
    ''' combined with Or.
    ''' </summary>
    Public Const DB_FIXEDFIELD As Short = 1
    Public Const DB_VARIABLEFIELD As Short = 2
    Public Const DB_AUTOINCRFIELD As Short = 16
    Public Const DB_UPDATABLEFIELD As Short = 32
    Public Const DB_ATTACHSAVEPWD = &H20000 'Guarda a senha no tabledef.

    Public glbnrCadastroRoteiro As Double
    Public glbcdTipoCadastroRoteiro As Short

    ''' <summary>
    ''' Shared buffer that PeekMessage fills in subRetiraEventos and subVerificaCancelamento. It
    ''' holds only the last message peeked.
    ''' </summary>
    Public lpMsg0 As MSG

    'Cód.: M0001   - 04/06/03
    'Função        - Pesquisar o código da tabela
    'parâmetro(s)  - Nome da tabela
    'Retorno       - Código da tabela
    Function BuscaCodigoTabela(ByVal PTabela As String) As Short

        ' Returns 1 when no type has that description or the query cannot be opened.
        BuscaCodigoTabela = 1

        ' Single quotes are doubled so the name stays inside the SQL string literal.
        glbSQL = "SELECT cdTipoCadastro FROM Var_TiposDeCadastro WHERE dsTipoCadastro = '" & Replace(PTabela, "'", "''") & "'"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                BuscaCodigoTabela = glbSnapShot("cdTipoCadastro").Value
            End If

            glbSnapShot.Close()

        End If

    End Function

    'Cód.: M0002   - 04/06/03
    'Função        - Centraliza a tela
    'parâmetro(s)  - Nome da tela
    'Retorno       -
    Sub CentralizaTela(ByVal pnmTela As VBLibrary.VB6Form)

        ' Centres the form on the MDI parent's client area using integer division. Example:
        ' ScaleHeight 6000 and Height 2000 give Top 2000. A form larger than the parent gets a
        ' negative position.
        pnmTela.Top = ((mdiPrincipal.ScaleHeight \ 2) - ((pnmTela.Height \ 2)))

        pnmTela.Left = ((mdiPrincipal.ScaleWidth \ 2) - ((pnmTela.Width \ 2)))

    End Sub

    'Cód.: M0003   - 04/06/03
    'Função        - Consulta campo do boletim
    'parâmetro(s)  - Nome da Tabela
    'Retorno       -
    Sub ConsultaCampoBoletim(ByVal codTipoCadastro, ByVal pExibeSequencia)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' With pExibeSequencia the sequence column is shown and rows follow nrSequenciaBoletim.
        ' Without it, rows follow nrCampoBoletim.
        If pExibeSequencia Then
            glbTituloConsulta = "Consulta Atributos do Cadastro"
            glbNomeTabela = "Var_CampoBoletim"
            glbCampo = "nrCampoBoletim nrSequenciaBoletim @dsLabelTela nmTabela"

            glbSQL = "Select nrCampoBoletim, nrSequenciaBoletim, dsLabelTela, nmTabela "
            glbSQL = glbSQL & "FROM Var_CampoBoletim "
            ' codTipoCadastro goes into the SQL unquoted, so it must be numeric. The lookups below
            ' follow the same rule for their codes.
            glbSQL = glbSQL & "WHERE Var_CampoBoletim.cdTipoCadastro = " & codTipoCadastro
            glbSQL = glbSQL & " order by nrSequenciaBoletim"

            glbNomeColunas = "[Número] [Seqüencia] [Descrição] [Origem do Campo]"
            glbRetorno = "nrCampoBoletim"
            glbTamanhoColunas = "7 9 25 20"

        Else
            glbTituloConsulta = "Consulta Campos do Boletim"
            glbNomeTabela = "Var_CampoBoletim"
            glbCampo = "nrCampoBoletim @dsLabelTela nmTabela"

            'Montagem do SQL
            glbSQL = "Select nrCampoBoletim, dsLabelTela, nmTabela "
            glbSQL = glbSQL & "FROM Var_CampoBoletim "
            glbSQL = glbSQL & "WHERE Var_CampoBoletim.cdTipoCadastro = " & codTipoCadastro
            glbSQL = glbSQL & " order by nrCampoBoletim"


            glbNomeColunas = "[Número] [Descrição] [Origem do Campo]"
            glbRetorno = "nrCampoBoletim"
            glbTamanhoColunas = "7 34 20"

        End If

        ' Platform 1 opens the company database by name, and any other value uses its ODBC
        ' connection string. One of the two globals is always left empty. The other lookups repeat
        ' this step.
        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0003   - 04/06/03
    'Função        - Consulta campo do boletim
    'parâmetro(s)  - Nome da Tabela
    'Retorno       -
    Sub ConsultaCampoBoletim1(ByVal codTipoCadastro)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Campos de Boletins"
        glbNomeTabela = "Var_CampoBoletim"
        glbCampo = "cdTipoCadastro nrCampoBoletim dsLabelTela"
        glbTamanhoColunas = "6 7 25"
        glbNomeColunas = "[Cad.] [Campo] [Descrição]"
        glbRetorno = "nrCampoBoletim"

        glbSQL = "SELECT * FROM Var_CampoBoletim WHERE "
        glbSQL = glbSQL & "cdTipoCadastro = " & codTipoCadastro
        ' Only fields flagged idConsistencia = 'S' are listed.
        glbSQL = glbSQL & " AND idConsistencia = 'S'"
        glbSQL = glbSQL & " ORDER BY nrCampoBoletim"

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0002   - 13/04/2000
    'Função        - Consulta campos de boletim de um usuário
    'parâmetro(s)  -
    'Retorno       -
    Sub ConsultaCampoBoletimUsuario(ByVal PCDTIPOCADASTRO)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Consulta Campos do Boletim"
        glbNomeTabela = "CampoBoletim"
        glbCampo = "nrCampoBoletim nrSequenciaBoletim @dsLabelTela nmTabela"
        glbNomeColunas = "[Número] [Seqüencia] [Descrição] [Origem do Campo]"
        glbRetorno = "nrCampoBoletim"
        glbTamanhoColunas = "7 9 25 20"

        glbSQL = "Select Var_CampoBoletim.nrCampoBoletim, Var_CampoBoletim.nrSequenciaBoletim, "
        glbSQL = glbSQL & "Var_CampoBoletim.dsLabelTela, Var_CampoBoletim.nmTabela "
        ' The join limits the list to fields granted to the current user in Var_UsuarioCampo.
        glbSQL = glbSQL & "FROM Var_UsuarioCampo, Var_CampoBoletim  "
        glbSQL = glbSQL & "WHERE Var_UsuarioCampo.cdTipoCadastro = Var_CampoBoletim.cdTipoCadastro "
        glbSQL = glbSQL & " AND Var_UsuarioCampo.nrCampoBoletim = Var_CampoBoletim.nrCampoBoletim "
        glbSQL = glbSQL & " AND Var_UsuarioCampo.cdTipoCadastro = " & PCDTIPOCADASTRO
        glbSQL = glbSQL & " AND Var_UsuarioCampo.cdUsuario = " & CStr(glbCdUsuario)
        glbSQL = glbSQL & " ORDER BY Var_CampoBoletim.nrSequenciaBoletim"

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0004   - 04/06/03
    'Função        - Consulta tabela de campo
    'parâmetro(s)  - Nome da Tabela, Campo e SQL
    'Retorno       -
    Sub ConsultaTabeladeCampoVar(ByVal ptpCadastro, ByVal PNRCAMPOBOLETIM)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Tabela de Campo"
        glbNomeTabela = "Var_TabeladeCampo"
        glbCampo = "cdTabelaCampo dsTabelaCampo"
        glbTamanhoColunas = "12 40"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTabelaCampo"

        glbSQL = "Select * from Var_TabeladeCampo where cdTipoCadastro = " & ptpCadastro & " and nrCampoBoletim = " & PNRCAMPOBOLETIM

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0005   - 04/06/03
    'Função        - Consulta tabela de variáveis
    'parâmetro(s)  - Nome da Tabela, Campo e SQL
    'Retorno       -
    Sub ConsultaTabelaVariavel(ByVal ptpCadastro As Short, ByVal PCampo As String, ByVal PSql As String)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Cadastro Variável"
        ' The table name is built from the type code, so 3 gives "Var_Variavel3". PSql runs
        ' exactly as the caller built it.
        glbNomeTabela = "Var_Variavel" & ptpCadastro
        glbCampo = "cdTabelaCampo dsTabelaCampo"
        glbTamanhoColunas = "12 40"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTabelaCampo"

        glbSQL = PSql

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0007   - 04/06/03
    'Função        - Define os codigos do tipo de cadastro que o usuário tera acesso
    'parâmetro(s)  -
    'Retorno       -
    Sub ConsultaTipoCadastroUsuario()

        glbTituloConsulta = "Código da Tabela"
        glbNomeTabela = ""
        glbCampo = "Var_TiposDeCadastro.cdTipoCadastro dsTipoCadastro"
        glbNomeColunas = "[Código] [Nome]"
        glbTamanhoColunas = ""

        ' The alias keeps the returned column named cdTipoCadastro to match glbRetorno, although
        ' both joined tables have that column.
        glbSQL = "SELECT Var_TiposDeCadastro.cdTipoCadastro as cdTipoCadastro,dsTipoCadastro "
        glbSQL = glbSQL & "FROM   Var_TiposDeCadastro, Var_UsuarioTipoCadastro "
        glbSQL = glbSQL & " WHERE  Var_TiposDeCadastro.cdTipoCadastro = Var_UsuarioTipoCadastro.cdTipoCadastro "
        glbSQL = glbSQL & " AND    Var_UsuarioTipoCadastro.cdUsuario = " & CStr(glbCdUsuario)
        glbSQL = glbSQL & " ORDER BY dsTipoCadastro"

        glbRetorno = "cdTipoCadastro"

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

    End Sub

    'Cód.: M0005   - 04/06/03
    'Função        - Chamar a Tela de consulta da Tabela de Usuários
    'parâmetro(s)  -
    'Retorno       -
    Sub ConsultaUsuario()

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Consulta de Usuários"
        glbNomeTabela = "Usuario"
        glbCampo = "cdUsuario nmUsuario"
        glbNomeColunas = "[Código] [Nome]"
        glbRetorno = "cdUsuario"
        ' Sorted by name and then code, so users who share a name appear in a fixed order.
        glbSQL = "SELECT * FROM Usuario ORDER BY nmUsuario,cdUsuario"
        glbTamanhoColunas = ""

        If glbPlataforma = 1 Then

            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name

        Else

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

        supConsultaTabela("", Nothing)

        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    'Cód.: M0006   - 04/06/03
    'Função        - Travar determinada tabela
    'parâmetro(s)  - Instrução(SQL), Nome da Tabela
    'Retorno       - 0 - Erro, -1 - N/erro
    Function funBloqueiaTabela(ByVal parSQL As String, ByVal parnmTabela As String) As Short

        ' Returns -1 when the table is free and parSQL, if given, has opened. Returns 0 when the
        ' user gives up or the query fails.
        Dim Tent As Short

        On Error Resume Next

        Tent = 0

        ' Polls up to 10 times, 200 ms apart (about 2 seconds), before asking the user. Yes starts
        ' another 10 tries.
        Do While supVerificaBloqueioTabela(parnmTabela)

            Tent = Tent + 1
            If Tent > 10 Then
                If supFMsgBox("M0079 - A tabela " & parnmTabela & " encontra-se em uso!" & Chr(13) & Chr(13) & "Deseja tentar novamente?", vbYesNo + vbQuestion, 0) = vbYes Then
                    Tent = 0
                Else
                    Exit Function
                End If
            Else
                supDelay(200)
            End If

        Loop

        If parSQL <> "" Then
            ' This query runs against glbDatabase, not the company database used by the lookups.
            If Not supCreateRecordset(parSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If
        End If

        ' True stored in a Short becomes -1.
        funBloqueiaTabela = True

    End Function

    'Cód.: M0004   - 04/06/03
    'Função        - Tenta realizar um refresh. Caso não consiga, pergunta se quer
    'tentar novamente. Isso facilita qdo a pessoa entra em uma tabela e outra pessoa
    'está alterando ao mesmo tempo.
    'parâmetro(s)  - Pdata
    'Retorno       -
    Function fundtcRefresh(ByVal Pdata As VBLibrary.VB6Data) As Short

        ' Returns VERDADEIRO once Pdata.Refresh succeeds and FALSO if the user declines to retry.
        On Error GoTo L0

        fundtcRefresh = FALSO

        Dim Tentativa As Short

        Tentativa = 0
        While True
            ' Kept inside the loop because running On Error Resume Next clears Err. Err.Number
            ' then reflects only this pass's Refresh.
            On Error Resume Next
            Pdata.Refresh()
            If Err.Number = 0 Then

                fundtcRefresh = VERDADEIRO
                Exit Function

            Else

                Tentativa = Tentativa + 1
                If Tentativa > 10 Then

                    If VBLibrary.VB6Methods.MsgBox6("M0077 - A tabela está em uso - " & Pdata.RecordSource & "! Retentar?", vbQuestion + vbYesNo, Nothing) = vbYes Then
                        Tentativa = 0
                    Else
                        VBLibrary.VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                        VBLibrary.VB6Methods.DBEngine6.Idle(Nothing)
                        Exit Function
                    End If

                Else

                    ' Between tries the engine gets an Idle call and 200 ms pass. Ten failed tries
                    ' lead to the retry prompt.
                    VBLibrary.VB6Methods.DBEngine6.Idle(Nothing)
                    supDelay(200)

                End If

            End If

        End While
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    'Cód.: M0005   - 04/06/03
    'Função        - Edita determinada mascara
    'parâmetro(s)  - Campo a ser covertido e mascara a ser editada
    'Retorno       - Campo convertido
    Public Function funEditaMascara(ByVal parCampoNaoEditado, ByVal Mascara) As String

        ' Fills the mask from left to right. '#', 'X' and 'A' each take the next character of the
        ' value, and '.' is copied as is; only these four characters advance the mask position.
        ' Example: "12345" with "##.###" gives "12.345".
        Dim PosMascara As Short
        Dim PosCampo As Short
        Dim Mask As Short

        PosCampo = 1
        PosMascara = 1

        funEditaMascara = ""

        ' A value that already has dots is stripped first, so re-masking edited text does not
        ' double them. The group count returned in Mask is not used.
        If InStr(parCampoNaoEditado, ".") > 0 Then
            parCampoNaoEditado = funTiraMascara(parCampoNaoEditado, Mask)
        End If

        Do

            If Mid(Mascara, PosMascara, 1) = "." Then

                funEditaMascara = funEditaMascara & "."
                PosMascara = PosMascara + 1

            ElseIf InStr("#XA", Mid(Mascara, PosMascara, 1)) > 0 Then

                funEditaMascara = funEditaMascara & Mid(parCampoNaoEditado, PosCampo, 1)
                PosCampo = PosCampo + 1

                ' When the value runs out at a '#' slot the result stops there, so "123" with
                ' "##.###" gives "12.3". At an 'X' or 'A' slot a space is appended, padding the
                ' text to the full mask.
                If PosCampo > VBLibrary.VB6Methods.Len6(parCampoNaoEditado) Then

                    If InStr("XA", Mid(Mascara, PosMascara, 1)) <= 0 Then
                        Exit Do
                    End If

                    parCampoNaoEditado = parCampoNaoEditado & " "

                End If

                PosMascara = PosMascara + 1

            End If

        Loop While PosMascara <= VBLibrary.VB6Methods.Len6(Mascara)

        ' Drops a dot left at the end. Example: "123" with "##." gives "12".
        If Right(funEditaMascara, 1) = "." Then
            funEditaMascara = Left(funEditaMascara, VBLibrary.VB6Methods.Len6(funEditaMascara) - 1)
        End If

    End Function

    ''' <summary>
    ''' Binds Pdata to glbSQL over the connection chosen by funParametrosConsulta and refreshes it.
    ''' Returns FALSO only when the local refresh is abandoned.
    ''' </summary>
    Function funMostraDataControl(ByVal Pdata As VBLibrary.VB6Data, ByVal pTrueGrid As SUControls.SUGrid) As Short

        Dim wSQL As String
        wSQL = ""

        funMostraDataControl = VERDADEIRO

        ' Recomputes glbConnect from glbSQL, replacing whatever the calling lookup routine set.
        Call funParametrosConsulta()

        If (IsNull(glbNomeDatabase)) Or Trim(glbNomeDatabase) = "" Then

            If glbConnect <> "" Then
                Pdata.Connect = glbConnect
            Else
                Pdata.DatabaseName = glbDataBaseEmpresa.Name
            End If

        Else
            Pdata.DatabaseName = glbNomeDatabase
            ' glbNomeDatabase is cleared after use, so a database name applies to one call only.
            glbNomeDatabase = ""
        End If

        If glbConnect <> "" Then

            wSQL = glbSQL
            wSQL = supConverteSQL(wSQL, 2, glbPlataforma)

            ' Options 64 is DAO's dbSQLPassThrough, so the converted SQL goes to the ODBC server
            ' unchanged.
            Pdata.Options = 64
            Pdata.RecordSource = wSQL
            Pdata.Refresh()

            If Not Pdata.Recordset.EOF Then
                ' MoveLast then MoveFirst makes DAO fetch every row, so the record count and the
                ' grid cover the whole result.
                Pdata.Recordset_MoveLast()
                Pdata.Recordset_MoveFirst()
                pTrueGrid.Refresh(0)
            End If

        Else

            Pdata.RecordSource = glbSQL
            If Not fundtcRefresh(Pdata) Then funMostraDataControl = FALSO

        End If

    End Function

    'Cód.: M0005   - 04/06/03
    'Função        - Define a variável que será usada para conectar com um ODBC ou não
    'parâmetro(s)  -
    'Retorno       -
    Sub funParametrosConsulta()

        If glbPlataforma = 1 Then

            glbConnect = ""

        ElseIf InStr(UCase(glbSQL), "DISTINCTROW") Then
            glbConnect = ""

        Else

            glbConnect = glbDatabaseEmpresaODBC.Connect

        End If

    End Sub

    'Cód.: M0006   - 04/06/03
    'Função        - Prepara conteúdo a ser enviado para o send keys Assim, um caracter
    'como "~", que em Send Keys aperta ENTER e não télda é intrepretado assim
    '"{~}" para retorno da função para ser utilizado
    'parâmetro(s)  - Conteúdo
    'Retorno       - Conteúdo modificado
    Function funSendkeys_prepare(ByVal PConteudo As String) As String

        ' Wraps each SendKeys special character in braces so it is typed literally. Example:
        ' "a+b~" becomes "a{+}b{~}".
        Dim Pos As Short
        Dim [Char] As String
        Dim Novastr As String

        Novastr = ""
        [Char] = ""

        For Pos = 1 To VBLibrary.VB6Methods.Len6(PConteudo)

            [Char] = Mid(PConteudo, Pos, 1)

            If InStr("+^%~()[]{}", [Char]) Then
                Novastr = Novastr & "{" & [Char] & "}"
            Else
                Novastr = Novastr & [Char]
            End If

        Next

        funSendkeys_prepare = Novastr

    End Function

    'Cód.: M0005   - 04/06/03
    'Função        - Retira ponto usado na mascara
    'parâmetro(s)  - Campo e nível a retornar
    'Retorno       - Campo sem o ponto
    Function funTiraMascara(ByVal parCampo, ByRef parNivelRetorno) As String

        '-------------------------------------------------------------
        'Função usada para retirar pontos em campos com mascara 99.999.99
        '-------------------------------------------------------------
        '
        'Parâmetro(s) = parCampo - campo a ser covertido
        '               parNivelRetorno - varíavel de retorno
        'Criação      = 01/09/96
        '-------------------------------------------------------------
        Dim i, parNivel As Short
        Dim Ret As String

        ' Removes every dot and sets parNivelRetorno to the number of dot-separated groups.
        ' Example: "12.345.67" returns "1234567" with level 3. A value without dots comes back
        ' unchanged with level 1.
        Ret = ""
        funTiraMascara = parCampo
        parNivelRetorno = 1

        If InStr(parCampo, ".") Then

            parNivel = 1

            ' A trailing dot is cut before counting so it adds no empty group. Example: "12.345."
            ' gives level 2.
            If Mid(parCampo, VBLibrary.VB6Methods.Len6(parCampo), 1) = "." Then
                parCampo = Mid(parCampo, 1, VBLibrary.VB6Methods.Len6(parCampo) - 1)
            End If

            For i = 1 To VBLibrary.VB6Methods.Len6(parCampo)
                If Mid(parCampo, i, 1) = "." Then
                    parNivel = parNivel + 1
                Else
                    Ret = Ret & Mid(parCampo, i, 1)
                End If
            Next i

            parNivelRetorno = parNivel

            funTiraMascara = Ret

        End If

    End Function

    Function PermissaoTipoCadastro(ByVal PCDTIPOCADASTRO) As Short

        PermissaoTipoCadastro = FALSO

        '-------------------------------------------
        'Procura o codigo do tipo de cadastro nas permissões do usuário.
        'Retorno = Verdadeiro - Tipo de cadastro encontrado
        'Retorno = Falso - Tipo de cadastro não encontrado
        '------------------------------------------

        glbSQL = "Select * FROM Var_UsuarioTipoCadastro "
        glbSQL = glbSQL & "WHERE Var_UsuarioTipoCadastro.cdTipoCadastro = " & (PCDTIPOCADASTRO)
        glbSQL = glbSQL & " AND  Var_UsuarioTipoCadastro.cdUsuario = " & CStr(glbCdUsuario)

        ' Any matching row grants access. A query that cannot be opened leaves the result FALSO.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then PermissaoTipoCadastro = VERDADEIRO

            glbSnapShot.Close()

        End If

        Exit Function

    End Function
    'Cód.: M0017   - 04/06/03
    'Função        - Verificar se determinado campo existe na tabela do boletim, buscando o label
    'parâmetro(s)  - Cdtipocadastro e nrcampo
    'Retorno       - Label se encontrado ou vazio
    Function ProcuraCampo(ByVal CODCADASTRO, ByVal NUMCAMPO) As String

        ' Returns "" when the field does not exist or the query fails. IDCONSISTENCIA is read but
        ' not used.
        ProcuraCampo = ""
        glbSQL = "SELECT IDCONSISTENCIA, DSLABELTELA FROM VAR_CAMPOBOLETIM WHERE "
        glbSQL = glbSQL & "CDTIPOCADASTRO = " & CODCADASTRO
        glbSQL = glbSQL & " AND NRCAMPOBOLETIM = " & NUMCAMPO

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ProcuraCampo = glbSnapShot("dsLabelTela").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    'Cód.: M0017   - 04/06/03
    'Função        - Procura campo no boletim variável
    'parâmetro(s)  - Codigo tipo de cadastro e campo boletim
    'Retorno       - Nome do campo
    Function ProcuraCampoBoletimVar(ByVal PCDTIPOCADASTRO, ByVal PNRCAMPOBOLETIM) As String

        ProcuraCampoBoletimVar = ""

        glbSQL = "SELECT DSLABELTELA FROM VAR_CAMPOBOLETIM WHERE CDTIPOCADASTRO = " & PCDTIPOCADASTRO & " AND NRCAMPOBOLETIM = " & PNRCAMPOBOLETIM

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ProcuraCampoBoletimVar = glbSnapShot("dsLabelTela").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    'Cód.: M0018   - 04/06/03
    'Função        - Procura nome da tabela
    'parâmetro(s)  - Codigo tipo de cadastro
    'Retorno       - Nome do campo
    Function ProcuraNomeTabela(ByVal PcdTabela) As String
        'Essa função traz o nome da tabela
        '--------------------------------------------------

        ProcuraNomeTabela = ""

        glbSQL = "SELECT * FROM VAR_TIPOSDECADASTRO WHERE CDTIPOCADASTRO = " & PcdTabela

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then

            If Not glbSnapShot.EOF Then
                ProcuraNomeTabela = glbSnapShot("dsTipoCadastro").Value
            End If

            glbSnapShot.Close()

        End If

    End Function
    'Cód.: M0019   - 04/06/03
    'Função        - Procura tipo de cadastro
    'parâmetro(s)  - Codigo tipo de cadastro e campo boletim
    'Retorno       - Nome da tabela
    Function ProcuraTipoCadastroVar(ByVal codTipoCadastro) As String

        ProcuraTipoCadastroVar = ""

        glbSQL = "SELECT dsTipoCadastro FROM Var_TiposDeCadastro WHERE cdTipoCadastro = " & codTipoCadastro

        Dim SnapShot As VBLibrary.DAORecordset

        ' The recordset comes back in the last argument and is closed here, so glbSnapShot is not
        ' touched.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, SnapShot) = True Then

            If Not SnapShot.EOF Then
                ProcuraTipoCadastroVar = SnapShot("dsTipoCadastro").Value
            End If

            SnapShot.Close()

        End If

    End Function

    'Cód.: M0020   - 04/06/03
    'Função        - Procura tipo do campo
    'parâmetro(s)  - Codigo tipo de cadastro e campo boletim
    'Retorno       - Tipo do campo
    Function ProcuraTipoCampo(ByVal PCDTIPOCADASTRO, ByVal PNRCAMPOBOLETIM)

        ProcuraTipoCampo = ""

        glbSQL = "SELECT TPCAMPO FROM CAMPOBOLETIM WHERE CDTIPOCADASTRO = " & PCDTIPOCADASTRO & " AND NRCAMPOBOLETIM = " & PNRCAMPOBOLETIM

        ' Reads CAMPOBOLETIM from glbDatabase, not Var_CampoBoletim in the company database. The
        ' function has no declared type and returns "" when nothing is found.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                ProcuraTipoCampo = glbSnapShot("tpCampo").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    'Cód.: M0007   - 04/06/03
    'Função        - Chamada em função de KeyPress, faz com que a entrada de dados fique
    'de acordo com a máscara
    'parâmetro(s)  - Nome campo, mascara e tecla
    'Retorno       -
    Sub subDigitaMascara(ByVal parCampo As VBLibrary.VB6TextBox, ByRef KeyAscii As Short, ByVal parMascara As String)

        ' Called from KeyPress. The handler edits the text itself and sets KeyAscii to 0 wherever
        ' the box must not add the key. A key left non-zero is inserted by the box after this
        ' returns.
        Dim tmpPos, Mask As Short

        '-------------------------------------------------------------------------------------
        'Esta rotina verifica qual caracter foi digitado e se for válido coloca o mesmo
        'na máscara do campo.
        '-------------------------------------------------------------------------------------
        '
        'Parâmetro(s) = ParCampo: Campo da área de mensagem
        '               KeyAscii: Caractere a ser validado
        '               ParMascara: Máscara a ser utilizada
        'Retorno = Nenhum
        'Criação: 01/09/96
        '-------------------------------------------------------------------------------------

        Select Case KeyAscii

            Case 8 'BackSpace

                If VBLibrary.VB6Methods.Len6(parCampo.Text) > 0 Then

                    ' Backspace with the whole text selected clears it. It is refused with a beep
                    ' at the start of the text, on a selection longer than one character, or when
                    ' a dot is selected away from the end.
                    If VBLibrary.VB6Methods.Len6(parCampo.SelText) = VBLibrary.VB6Methods.Len6(parCampo.Text) Then
                        parCampo.Text = ""
                        KeyAscii = 0
                        Exit Sub
                    ElseIf parCampo.SelStart < 1 Or parCampo.SelLength > 1 Or (parCampo.SelText = "." And VBLibrary.VB6Methods.Len6(parCampo.Text) <> parCampo.SelStart) Then
                        KeyAscii = 0
                        Beep()
                        Exit Sub
                    Else
                        tmpPos = parCampo.SelStart
                        ' Removes only the character before the caret; the mask is not re-applied
                        ' here.
                        parCampo.Text = Left(parCampo.Text, parCampo.SelStart - 1) & Right(parCampo.Text, VBLibrary.VB6Methods.Len6(parCampo.Text) - parCampo.SelStart)
                        If parCampo.Text <> "" Then
                            parCampo.SelStart = tmpPos - 1
                        End If
                    End If
                End If
                KeyAscii = 0
                Exit Sub

            Case 255 'Delete

                If VBLibrary.VB6Methods.Len6(parCampo.Text) > 0 Then
                    If VBLibrary.VB6Methods.Len6(parCampo.SelText) = VBLibrary.VB6Methods.Len6(parCampo.Text) Then
                        parCampo.Text = ""
                        KeyAscii = 0
                        Exit Sub
                    ElseIf parCampo.SelStart >= VBLibrary.VB6Methods.Len6(parCampo.Text) Or parCampo.SelLength > 1 Or (Mid(parCampo.Text, parCampo.SelStart + 1, 1) = ".") Then
                        KeyAscii = 0
                        Beep()
                        Exit Sub
                    Else

                        tmpPos = parCampo.SelStart
                        parCampo.Text = Left(parCampo.Text, parCampo.SelStart) & Right(parCampo.Text, VBLibrary.VB6Methods.Len6(parCampo.Text) - parCampo.SelStart - 1)

                        If parCampo.Text <> "" Then
                            ' The mask is re-applied after the deletion, so later characters shift
                            ' back across the dots, and the caret stays in place.
                            parCampo.Text = supEditaMascara(supTiraMascara(parCampo.Text, Mask), parMascara)
                            parCampo.SelStart = tmpPos
                        End If
                    End If
                End If
                KeyAscii = 0
                Exit Sub

            ' Every other key is upper-cased first, so the 'A' and 'X' lists need only capitals.
            Case Else : KeyAscii = Asc(UCase(VBLibrary.VB6VariantMethods.Chr6(KeyAscii)))

        End Select

        ' Finds the mask slot the key will fill. If the caret sits just before a mask dot, the
        ' slot after the dot is used. Example: mask "##.###", text "12", caret 2 checks the key
        ' against '#' at position 4.
        Select Case Mid(parMascara, If(Mid(parMascara, parCampo.SelStart + 1, 1) = ".", parCampo.SelStart + 1, parCampo.SelStart) + 1, 1)

            Case "#"
                If InStr("0123456789", VBLibrary.VB6VariantMethods.Chr6(KeyAscii)) = 0 Then
                    KeyAscii = 0
                    Exit Sub
                End If

            Case "A"
                If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ -/", VBLibrary.VB6VariantMethods.Chr6(KeyAscii)) = 0 Then
                    KeyAscii = 0
                    Exit Sub
                End If

            Case "X"
                If InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ -/", VBLibrary.VB6VariantMethods.Chr6(KeyAscii)) = 0 Then
                    KeyAscii = 0
                    Exit Sub
                End If

        End Select

        ' Refuses the key once the text is as long as the mask.
        If VBLibrary.VB6Methods.Len6(parCampo.Text) > VBLibrary.VB6Methods.Len6(parMascara) - 1 Then
            KeyAscii = 0
            Exit Sub
        End If

        ' For a key typed inside the text, the key is inserted, the mask re-applied and the caret
        ' moved one past it. KeyAscii 0 stops the box inserting the key a second time.
        If VBLibrary.VB6Methods.Len6(parCampo.Text) > parCampo.SelStart Then
            tmpPos = parCampo.SelStart
            parCampo.Text = Left(parCampo.Text, parCampo.SelStart) & VBLibrary.VB6VariantMethods.Chr6(KeyAscii) & Right(parCampo.Text, VBLibrary.VB6Methods.Len6(parCampo.Text) - parCampo.SelStart)
            parCampo.Text = supEditaMascara(supTiraMascara(parCampo.Text, Mask), parMascara)
            parCampo.SelStart = tmpPos + 1
            KeyAscii = 0
        End If


        ' For a key typed at the end, a dot in the next mask slot is appended first and the box
        ' then inserts the key after it. Example: "12" plus '3' under "##.###" becomes "12.3".
        If VBLibrary.VB6Methods.Len6(parCampo.Text) = parCampo.SelStart Then
            If Mid(parMascara, parCampo.SelStart + 1, 1) = "." Then
                parCampo.Text = parCampo.Text & "."
                parCampo.SelStart = VBLibrary.VB6Methods.Len6(parCampo.Text)
            End If
        End If

    End Sub

    'Cód.: M0008   - 04/06/03
    'Função        - Retira todos os eventos de uma janela
    'parâmetro(s)  - Nome da tela
    'Retorno       -
    Sub subRetiraEventos(ByVal PForm As VBLibrary.VB6Form)

        Dim EventoTemp As Short

        ' Flag 0 is PM_NOREMOVE. This first call only checks whether anything is queued for the
        ' form's own handle.
        EventoTemp = PeekMessage(lpMsg0, PForm.hWnd, 0, 0, 0) 'Verificacao se existe algum evento a ser retirado desta janela
        If Not EventoTemp > 0 Then
            Exit Sub
        End If
        While True
            ' Flag 1 is PM_REMOVE, so each pass discards one message for the form. The loop ends
            ' when none is left.
            EventoTemp = PeekMessage(lpMsg0, PForm.hWnd, 0, 0, 1)
            If EventoTemp = 0 Then
                Exit Sub
            End If
            ' Message 15 is WM_PAINT. PeekMessage keeps returning it while the window needs
            ' painting, even with PM_REMOVE, so the loop stops here instead of spinning forever.
            If lpMsg0.message = 15 Then
                Exit Sub
            End If
        End While

    End Sub

    'Cód.: M0009   - 04/06/03
    'Função        - Cancela uma determinada tela
    'parâmetro(s)  - Nome da tela
    'Retorno       - Verdadeiro se for para cancelar
    Function subVerificaCancelamento(ByVal PForm As VBLibrary.VB6Form) As Short

        Dim EventoTemp As Short

        ' The result is a Short, so True is stored as -1 and False as 0.
        subVerificaCancelamento = False
        ' Peeks without removing, in the keyboard range from WM_KEYDOWN (&H100) to &H108, for the
        ' form's own handle only.
        EventoTemp = PeekMessage(lpMsg0, PForm.hWnd, &H100, &H108, 0)

        If EventoTemp > 0 Then

            While True

                ' Every queued key message is examined and then removed. Escape, Enter or C
                ' anywhere in the queue makes the result True, and all of those keys are
                ' discarded.
                Select Case lpMsg0.wParam
                    Case Keys.Escape, Keys.Return, Keys.C
                        subVerificaCancelamento = True
                End Select

                EventoTemp = PeekMessage(lpMsg0, PForm.hWnd, &H100, &H108, 1)
                If EventoTemp = 0 Then
                    Exit While
                End If

                If lpMsg0.message = 15 Then
                    Exit While
                End If

            End While

        End If

        ' &H201 is WM_LBUTTONDOWN on cmdCancela. The form is late-bound, so it must have a control
        ' with that name or this call raises an error.
        EventoTemp = PeekMessage(lpMsg0, CObj(PForm).cmdCancela.hwnd, &H201, &H201, 0)

        If EventoTemp > 0 Then

            ' A pending click on cmdCancela is enough to cancel. The loop then drains every such
            ' click so none is handled again.
            subVerificaCancelamento = True

            While True

                EventoTemp = PeekMessage(lpMsg0, CObj(PForm).cmdCancela.hwnd, &H201, &H201, 1)

                If EventoTemp = 0 Then
                    Exit While
                End If

                If lpMsg0.message = 15 Then
                    Exit While
                End If

            End While

        End If

    End Function

    'Cód.: M0010   - 04/06/03
    'Função        - Valida numero de CGC/CPF
    'parâmetro(s)  - CGC/CPF, nr_obrigatório, nr_mostraerro
    'Retorno       - Verdadeiro / Falso
    Function ValidaCGCCPF(ByRef parCGCCPF As String, ByVal parObrigatorio As Short, ByVal parMostraErro As Short) As Short

        'ESTA FUNÇÃO É USADA PARA VALIDAR UM CPF OU CGC
        'CASO SEJA UM CPF EXECUTA A ROTINA DE VALIDAÇÃO PARA CPF

        '-----------------------------------------------------------------------------
        'Parâmetro(s) = parCGCCPF - Número do CGC ou CPF
        '               parObrigatorio - se CGC / CPF é obrigatório
        '               parMostraErro - se deve ser persentada mensagem de erro
        'Retorno      = Verdadeiro - CGC/CPF OK
        '               Falso - Erro no CGC/CPF
        'Criação      = 30/08/1996
        '-----------------------------------------------------------------------------

        Dim NovoCGCCPF As String
        ' CGCVazio ends up holding the validation result, not whether the number is empty.
        Dim Contador As Short
        Dim CGCVazio As Short

        NovoCGCCPF = ""
        CGCVazio = FALSO

        ' An empty or all-zero number passes unless parObrigatorio is set, in which case it fails.
        If Trim(parCGCCPF) = "" Then
            CGCVazio = VERDADEIRO
        ElseIf CDec(parCGCCPF) = 0 Then
            CGCVazio = VERDADEIRO
        End If

        If CGCVazio Then
            If parObrigatorio Then
                CGCVazio = FALSO
            End If
        Else

            For Contador = 1 To VBLibrary.VB6Methods.Len6(parCGCCPF)
                If VBLibrary.VB6Methods.IsNumeric6(Mid(parCGCCPF, Contador, 1)) Then
                    NovoCGCCPF = NovoCGCCPF & Mid(parCGCCPF, Contador, 1)
                End If
            Next

            ' More than 11 digits, ignoring punctuation, is treated as a CGC and anything shorter
            ' as a CPF. The validators receive parCGCCPF as typed, not the digit-only copy.
            If VBLibrary.VB6Methods.Len6(NovoCGCCPF) > 11 Then
                CGCVazio = modGPLIB.ValidaCGC(parCGCCPF)
            Else
                CGCVazio = ValidaCPF(parCGCCPF)
            End If

        End If

        ValidaCGCCPF = CGCVazio

        If Not CGCVazio And parMostraErro Then
            ' For an empty required value NovoCGCCPF stays empty, so the message says CPF.
            If VBLibrary.VB6Methods.Len6(NovoCGCCPF) > 11 Then
                supSMsgBox("CGC inválido!", vbExclamation)
            Else
                supSMsgBox("CPF inválido!", vbExclamation)
            End If
        End If


    End Function

End Module
