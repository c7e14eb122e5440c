' Manages per-CPF access-control rows in PORTAL_CONTROLE_ACESSO_CPF, scoped to the portal instance
' the constructor initializes from glbCdEmpresa. Write methods reduce the CPF to digits with
' CPFNumerico, then build and run SQL through supExecutaSQL. The Busca methods only return SQL
' text, ordered by the column and direction held in CampoOrdenacao and Descendente. Status codes
' match DescricaoSituacao. Approval and rejection move status 4 to 5 or 2, and a registration
' update moves 1 or 2 to 6. Queries filter on glfPortalSevidorInstancia.InstanciaID.
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

Friend Class clsPortalServidorControleAcesso
    ''' <summary>
    ''' Default ordering is by NR_CPF, ascending.
    ''' </summary>
    Private glfCampoOrdem As String = "NR_CPF"
    Private glfDescendente As Boolean = False
    ''' <summary>
    ''' Portal instance whose InstanciaID is written into the queries; initialized in the
    ''' constructor before any method can run.
    ''' </summary>
    Private glfPortalSevidorInstancia As New clsPortalServidorBLL
    Sub New()
        Call Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        '---------------------------------------------------------------------------------------
        ' Procedure : Class_Initialize
        ' Purpose   : Incializa variáveis da classe
        '---------------------------------------------------------------------------------------
        Call glfPortalSevidorInstancia.Inicializa(glbCdEmpresa)
    End Sub

    Property CampoOrdenacao As String
        '------------------------------------------------------------------------------------
        ' Method:       CampoOrdenacao
        ' Purpose:        Seta o campo pelo qual os dados serão ordenados
        ' Arguments: Nome do campo pelo qual os dados serão ordenados
        '------------------------------------------------------------------------------------
        Get
            CampoOrdenacao = glfCampoOrdem
        End Get

        Set(parCampoOrdem As String)
            ' Se ordenando por uma nova coluna, adota ordenação ascendente
            If glfCampoOrdem = parCampoOrdem Then
                ' Assigning the column already in use flips the direction: setting NR_CPF once
                ' from the default gives descending, and a second time gives ascending again.
                glfDescendente = Not glfDescendente
            Else
                glfCampoOrdem = parCampoOrdem
                glfDescendente = False
            End If
        End Set
    End Property


    ReadOnly Property Descendente As Boolean
        '------------------------------------------------------------------------------------
        ' Method:       Descendente
        ' Purpose:      Retorna se ordenação é ascendente
        '------------------------------------------------------------------------------------
        Get
            Descendente = glfDescendente
        End Get
    End Property

    ''' <summary>
    ''' Returns False without touching the database when the CPF is not purely numeric or the lookup
    ''' recordset cannot be opened. A positive parID updates that row directly. Otherwise the row is
    ''' looked up by CPF and instance, then updated if found and inserted if not. A second call for
    ''' the same CPF and instance therefore updates rather than adding a row.
    ''' </summary>
    Public Function InsereAlteraControleAcesso(parID As Double, parNR_CPF As String, parIN_STATUS As Short) As Boolean
        '---------------------------------------------------------------------------------------------
        ' Procedure: InsereAlteraControleAcesso
        ' Purpose  : Insere/Altera registro com situações de controle de acesso
        '---------------------------------------------------------------------------------------------
        Dim sqlQuery As String = ""

        Dim rs As DAORecordset
        Dim cpf As String = ""

        If Not CPFNumerico(parNR_CPF, cpf) Then
            Exit Function
        End If
        ' From here on the CPF is a bare digit string, written into the SQL unquoted as a number.
        parNR_CPF = cpf

        If parID > 0 Then

            ' The update path refreshes DT_ALTERACAO and leaves DT_CONTROLE, which only the insert
            ' path sets.
            sqlQuery = "UPDATE PORTAL_CONTROLE_ACESSO_CPF SET "
            sqlQuery = sqlQuery & "NR_CPF = " & parNR_CPF & ", "
            sqlQuery = sqlQuery & "IN_STATUS = " & CInt(parIN_STATUS) & ", "
            sqlQuery = sqlQuery & "DT_ALTERACAO = '" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "', "
            ' Single quotes in the user name are doubled so the SQL text literal stays closed.
            sqlQuery = sqlQuery & "NM_USUARIO = '" & Replace(modSULIB.glbnmUsuario, "'", "''") & "'"
            sqlQuery = sqlQuery & "WHERE ID = " & parID

        Else
            '---------------------------------------------------
            ' Verifica Se Existe o Código
            '---------------------------------------------------
            sqlQuery = "SELECT ID FROM PORTAL_CONTROLE_ACESSO_CPF " &
                       "WHERE NR_CPF = " & parNR_CPF & " AND ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID


            If Not supCreateRecordset(sqlQuery, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Function
            End If

            ' Já existe na tabela um controle com informação do CPF e Instancia, faça a alteração
            If Not rs.EOF Then

                sqlQuery = "UPDATE PORTAL_CONTROLE_ACESSO_CPF SET "
                sqlQuery = sqlQuery & "NR_CPF = " & parNR_CPF & ", "
                sqlQuery = sqlQuery & "IN_STATUS = " & CInt(parIN_STATUS) & ", "
                sqlQuery = sqlQuery & "DT_ALTERACAO = '" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "', "
                sqlQuery = sqlQuery & "NM_USUARIO = '" & Replace(modSULIB.glbnmUsuario, "'", "''") & "'"
                ' Updates the existing row by its own ID, as found by the lookup.
                sqlQuery = sqlQuery & "WHERE ID = " & CStr(rs("id").Value)

            Else

                ' Não existe na tabela um controle com informação do CPF e Instancia, faça a inserção
                sqlQuery = "INSERT INTO PORTAL_CONTROLE_ACESSO_CPF "
                sqlQuery = sqlQuery & " (ID_INSTANCIA, NR_CPF, IN_STATUS, DT_CONTROLE, NM_USUARIO) VALUES ("

                ' The insert fills DT_CONTROLE rather than DT_ALTERACAO and takes the instance
                ' from glfPortalSevidorInstancia.
                sqlQuery = sqlQuery & glfPortalSevidorInstancia.InstanciaID & ", "
                sqlQuery = sqlQuery & parNR_CPF & ", "
                sqlQuery = sqlQuery & CInt(parIN_STATUS) & ", "
                sqlQuery = sqlQuery & "'" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "', "
                sqlQuery = sqlQuery & "'" & Replace(modSULIB.glbnmUsuario, "'", "''") & "')"

            End If

            ' Closed whether or not the lookup found a row, before the statement runs.
            Call rs.Close()

        End If

        ' The result of supExecutaSQL is returned as is.
        InsereAlteraControleAcesso = supExecutaSQL(sqlQuery, 512, glbDataBaseODBC)

    End Function

    ''' <summary>
    ''' Builds, but does not run, the list of control rows for the instance, joined to the person
    ''' view by CPF. A parSituacao of 0 or less applies no status filter.
    ''' </summary>
    Public Function BuscaSQLControleAcesso(parSituacao As Short) As String
        '------------------------------------------------------------------------------------
        ' Method:     BuscaSQLControleAcesso
        ' Purpose:    Busca SQL com controles de acessos do portal do servidor
        '------------------------------------------------------------------------------------
        Dim sqlPortalServidor As String

        sqlPortalServidor = "SELECT DISTINCT PCA.ID,"
        sqlPortalServidor = sqlPortalServidor & " PCA.NR_CPF,"
        sqlPortalServidor = sqlPortalServidor & " PP.nmPessoa,"
        sqlPortalServidor = sqlPortalServidor & " PCA.DT_CONTROLE,"
        sqlPortalServidor = sqlPortalServidor & " PCA.DT_ALTERACAO,"
        sqlPortalServidor = sqlPortalServidor & " PCA.IN_STATUS,"
        sqlPortalServidor = sqlPortalServidor & " PCA.NM_USUARIO"
        sqlPortalServidor = sqlPortalServidor & " FROM PORTAL_CONTROLE_ACESSO_CPF PCA"
        sqlPortalServidor = sqlPortalServidor & " INNER JOIN GPview_eSocial_EmpresaPessoa PP ON PP.NRCPF = PCA.NR_CPF"

        If parSituacao > 0 Then
            ' Appended before WHERE, so the status test becomes part of the INNER JOIN's ON
            ' condition. For an inner join, this drops non-matching rows just as a WHERE test
            ' would.
            sqlPortalServidor = sqlPortalServidor & " AND IN_STATUS = " & parSituacao
        End If

        sqlPortalServidor = sqlPortalServidor & " WHERE PCA.ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID
        ' Uses the current ordering state; the default NR_CPF is one of the selected columns.
        sqlPortalServidor = sqlPortalServidor & " ORDER BY " & CampoOrdenacao & If(Descendente = True, " DESC", "")

        BuscaSQLControleAcesso = sqlPortalServidor
    End Function

    ''' <summary>
    ''' Builds SQL listing every person in the filter table parTabFiltro of database
    ''' NomeDatabaseGPWork, with their control row if any. Unlike BuscaSQLControleAcesso, a
    ''' parSituacao of 0 or less selects only people with no control row in the instance. If
    ''' PORTAL_PARAMETROS cannot be opened, it returns Nothing instead of SQL.
    ''' </summary>
    Public Function BuscaSQLControleAcessoFiltrado(parSituacao As Short, parTabFiltro As String) As String
        '------------------------------------------------------------------------------------
        ' Method:     BuscaSQLControleAcessoFiltrado
        ' Purpose:    Busca SQL com controles de acessos do portal do servidor
        '------------------------------------------------------------------------------------
        Dim sqlPortalServidor As String

        Dim rs As DAORecordset

        sqlPortalServidor = "Select DT_CONSIDERADEMITIDOS, IN_CONSIDERADEMITIDOS from PORTAL_PARAMETROS "
        sqlPortalServidor = sqlPortalServidor & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        If Not supCreateRecordset(sqlPortalServidor, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
            Exit Function
        End If

        ' The CPF comes from the person view and is aliased NR_CPF, so the default order column
        ' resolves even when the control columns are NULL.
        sqlPortalServidor = "SELECT DISTINCT PCA.ID,"
        'pessoa fisica / jurídica e pessoa associada precisa direto da view GPview_eSocial_EmpresaPessoa
        sqlPortalServidor = sqlPortalServidor & "  EP.NRCPF NR_CPF,"
        sqlPortalServidor = sqlPortalServidor & "  EP.NMPESSOA,"
        sqlPortalServidor = sqlPortalServidor & "  PCA.DT_CONTROLE,"
        sqlPortalServidor = sqlPortalServidor & "  PCA.DT_ALTERACAO,"
        sqlPortalServidor = sqlPortalServidor & "  PCA.IN_STATUS,"
        sqlPortalServidor = sqlPortalServidor & "  PCA.NM_USUARIO"
        sqlPortalServidor = sqlPortalServidor & "  FROM " & NomeDatabaseGPWork & ".DBO." & parTabFiltro & " F"
        'pessoa física / jurídica e pessoa associada
        sqlPortalServidor = sqlPortalServidor & " INNER JOIN GPview_eSocial_EmpresaPessoa EP ON (EP.cdEmpresa = F.cdEmpresa "
        sqlPortalServidor = sqlPortalServidor & "                                           AND EP.tpInscricao = F.tpInscricao "
        sqlPortalServidor = sqlPortalServidor & "                                           AND EP.nrInscricao = F.nrInscricao "
        sqlPortalServidor = sqlPortalServidor & "                                           AND EP.cdPessoa = F.cdPessoa) "

        ' A LEFT JOIN with the instance test inside ON keeps people who lack a control row, with
        ' NULL control columns. The same test in WHERE would remove those people.
        sqlPortalServidor = sqlPortalServidor & "  LEFT JOIN PORTAL_CONTROLE_ACESSO_CPF PCA ON (PCA.NR_CPF = EP.NRCPF AND ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID & ")"
        ' Rows whose CPF is 0 or 99999999999 are left out.
        sqlPortalServidor = sqlPortalServidor & " WHERE EP.NRCPF <> 0 "
        sqlPortalServidor = sqlPortalServidor & "       AND EP.NRCPF <> 99999999999"

        If parSituacao > 0 Then
            sqlPortalServidor = sqlPortalServidor & " AND PCA.IN_STATUS = " & parSituacao
        Else
            ' Keeps only people with no control row in this instance.
            sqlPortalServidor = sqlPortalServidor & " AND PCA.IN_STATUS IS NULL"
        End If


        If Not rs.EOF Then
            If rs("IN_CONSIDERADEMITIDOS").Value = 1 Then
            End If
        End If
        rs.Close()
        sqlPortalServidor = sqlPortalServidor & " ORDER BY " & CampoOrdenacao & If(Descendente = True, " DESC", "")
        BuscaSQLControleAcessoFiltrado = sqlPortalServidor


    End Function
    ''' <summary>
    ''' Maps status codes 0 to 6 to their labels; any other value gives an empty string.
    ''' </summary>
    Public Function DescricaoSituacao(parSituacao As Short) As String
        '---------------------------------------------------------------------------------------------
        ' Procedure: DescricaoSituacao
        ' Purpose  : Retona descrição da situação passada
        '---------------------------------------------------------------------------------------------
        Select Case CShort(parSituacao)
            Case 0
                DescricaoSituacao = "Não informada"
            Case 1
                DescricaoSituacao = "Bloqueado"
            Case 2
                DescricaoSituacao = "Bloqueado por reprovação"
            Case 3
                DescricaoSituacao = "Liberado"
            Case 4
                DescricaoSituacao = "Liberado por envio"
            Case 5
                DescricaoSituacao = "Liberado por aprovação"
            Case 6
                DescricaoSituacao = "Liberado por cadastro"
            Case Else
                DescricaoSituacao = ""

        End Select

    End Function

    ''' <summary>
    ''' Moves status 4 to 2; a CPF in any other status, or with no row, is left unchanged. A
    ''' non-numeric CPF returns False before any SQL is built.
    ''' </summary>
    Public Function AtualizacaoCadastralReprovacao(parCPF As String) As Boolean
        '---------------------------------------------------------------------------------------------
        ' Procedure: AtualizacaoCadastralReprovacao
        ' Purpose  : Altera a situação do cadastro em Atualização Cadastral enviado para Bloqueado por reprovação
        '---------------------------------------------------------------------------------------------
        Dim sqlQuery As String
        Dim cpf As String = ""

        If Not CPFNumerico(parCPF, cpf) Then
            Exit Function
        End If
        parCPF = cpf

        sqlQuery = "UPDATE PORTAL_CONTROLE_ACESSO_CPF SET " &
                   "IN_STATUS = 2," &
                   "DT_ALTERACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#," &
                   "NM_USUARIO = """ & supDuplicaAspas(glbnmUsuario) & """" &
                   " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID &
                   " AND NR_CPF = " & parCPF &
                   " AND IN_STATUS = 4"

        AtualizacaoCadastralReprovacao = supExecutaSQL(sqlQuery, 0, glbDataBaseODBC)
    End Function

    ''' <summary>
    ''' Same rules as AtualizacaoCadastralReprovacao, but moves status 4 to 5.
    ''' </summary>
    Public Function AtualizacaoCadastralAprovacao(parCPF As String) As Boolean
        '---------------------------------------------------------------------------------------------
        ' Procedure: AtualizacaoCadastralAprovacao
        ' Purpose  : Altera a situação do cadastro em Atualização Cadastral enviado para
        '            Liberado por aprovação
        '---------------------------------------------------------------------------------------------
        Dim sqlQuery As String
        Dim cpf As String = ""

        If Not CPFNumerico(parCPF, cpf) Then
            Exit Function
        End If
        parCPF = cpf

        sqlQuery = "UPDATE PORTAL_CONTROLE_ACESSO_CPF SET " &
                   "IN_STATUS = 5," &
                   "DT_ALTERACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#," &
                   "NM_USUARIO = """ & supDuplicaAspas(glbnmUsuario) & """" &
                   " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID &
                   " AND NR_CPF = " & parCPF &
                   " AND IN_STATUS = 4"

        AtualizacaoCadastralAprovacao = supExecutaSQL(sqlQuery, 0, glbDataBaseODBC)
    End Function


    ''' <summary>
    ''' Moves status 1 or 2 to 6; rows in any other status are untouched.
    ''' </summary>
    Public Function AtualizacaoCadastralPessoa(parCPF As String) As Boolean
        '---------------------------------------------------------------------------------------------
        ' Procedure: AtualizacaoCadastralPessoa
        ' Purpose  : Muda a situação do cadastro bloqueado ou bloqueado por
        '            reprovação para Liberado por cadastro
        '---------------------------------------------------------------------------------------------
        Dim sqlQuery As String
        Dim cpf As String = ""

        If Not CPFNumerico(parCPF, cpf) Then
            Exit Function
        End If
        parCPF = cpf

        sqlQuery = "UPDATE PORTAL_CONTROLE_ACESSO_CPF SET " &
                   "IN_STATUS = 6," &
                   "DT_ALTERACAO = #" & VB6Methods.Format6(Now, "mm/dd/yyyy HH:MM:SS", 0, 0) & "#," &
                   "NM_USUARIO = """ & supDuplicaAspas(glbnmUsuario) & """" &
                   " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID &
                   " AND NR_CPF = " & parCPF &
                   " AND IN_STATUS IN (1,2)"

        AtualizacaoCadastralPessoa = supExecutaSQL(sqlQuery, 0, glbDataBaseODBC)
    End Function

    ''' <summary>
    ''' Succeeds only when the trimmed text is all digits; NumberStyles.None rejects signs,
    ''' separators and inner spaces, so "123.456.789-09" fails. Leading zeros are dropped: "
    ''' 01234567890 " becomes "1234567890". Values beyond the range of Long also fail. On failure
    ''' the ByRef output keeps its previous value.
    ''' </summary>
    Private Function CPFNumerico(parCPF As String, ByRef parCPFNumerico As String) As Boolean
        '---------------------------------------------------------------------------------------------
        ' Procedure: CPFNumerico
        ' Purpose  : Converte o CPF informado para o seu valor numérico
        '---------------------------------------------------------------------------------------------
        Dim valor As Long

        If parCPF Is Nothing OrElse Not Long.TryParse(parCPF.Trim(), System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, valor) Then
            Return False
        End If

        parCPFNumerico = valor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return True
    End Function

End Class
