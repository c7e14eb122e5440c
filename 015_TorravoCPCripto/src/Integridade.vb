Imports System.Text

<System.Runtime.InteropServices.ProgId("CPCripto.Integridade")> _
<VBLibrary.VB6ObjectAttribute("CPCripto.Integridade")> _
Public Class Integridade
    Private glfCripto As ICriptoIntegridade
    Private glfCampoTipoChave As CampoTipoChave
    Private ReadOnly Property IntegridadeDesabilitada() As Boolean
        Get
            IntegridadeDesabilitada = False
        End Get
    End Property
    Public Sub Inicializa(ByVal parCripto As ICriptoIntegridade, ByVal parNomeDatabseODBC As String, ByVal parsugCalculaChaveHash As String)
        Try
            glfCampoTipoChave = New CampoTipoChave()
            glfCampoTipoChave.Inicializa("DsHash", parsugCalculaChaveHash)
            glfCripto = parCripto
            Dim dicCamposCriptografados As VBLibrary.VB6Dictionary = InicializaCamposCriptografados(glfCripto)
            glfCripto.Inicializar(dicCamposCriptografados, parNomeDatabseODBC)
        Catch ex As Exception When IntegridadeDesabilitada
        End Try
    End Sub
    Public Function ObterEnumDatabseFinanceiraDaInterface(ByVal parCriptoInterfaceTabela As ICriptoIntegridade) As Short
        ObterEnumDatabseFinanceiraDaInterface = parCriptoInterfaceTabela.BancoTabelaOriginalEnum
    End Function
    Public Function ObterContainersOriginalBackupAtualizados(parContainerDadosOriginais As SULibrary.clsContainer, Optional parContainerBackup As SULibrary.clsContainer = Nothing) As Boolean
        Dim objProgresso As SULibrary.clsProgresso

        Try
            parContainerDadosOriginais.MoveFirst()
            If Not parContainerDadosOriginais.EOF Then
                If parContainerDadosOriginais.Count > 10 Then
                    objProgresso = New SULibrary.clsProgresso()
                    objProgresso.BarraProgressoVisivel = True
                    objProgresso.BotaoCancela = False
                    objProgresso.TipoImagem = SULibrary.enuImagemProgresso.Ampulheta
                    objProgresso.Titulo = "Aguarde"
                    objProgresso.Mensagem(1) = "Validando integridade [" & glfCripto.TabelaOriginal & "]"
                    objProgresso.ValorMinimo = 0
                    objProgresso.ValorMaximo = 100
                    objProgresso.Valor = 0
                    objProgresso.MostraJanela()
                End If
                Do While Not parContainerDadosOriginais.EOF
                    If Not objProgresso Is Nothing Then

                        If objProgresso.Valor <> CShort(VBLibrary.VB6Methods.Format6(parContainerDadosOriginais.Index / parContainerDadosOriginais.Count * 100, "000", 0, 0)) Then
                            objProgresso.Valor = CShort(parContainerDadosOriginais.Index / parContainerDadosOriginais.Count * 100)
                            objProgresso.Mensagem(1) = "Validando integridade [" & glfCripto.TabelaOriginal & "] [" & VBLibrary.VB6Methods.Format6(parContainerDadosOriginais.Index, "000000", 0, 0) & "] de [" & parContainerDadosOriginais.Count & "]"
                            VBLibrary.VB6Methods.DoEvents6()
                        End If
                    End If
                    Dim strDadosHash As String = RetornaDadosHashCriptografado(parContainerDadosOriginais)
                    parContainerDadosOriginais.FieldByName(glfCripto.CampoNaTabelaOriginalComHash).AsString = strDadosHash
                    If Not ObterContaineBackupAtualizados(parContainerDadosOriginais, parContainerBackup) Then
                        Err.Raise(9002, "CriptoIntegridade.ObterContainersOriginalBackupAtualizados", "Falha ao atualizar a tabela de backup [" & glfCripto.TabelaBackup & "]")
                    End If
                    parContainerDadosOriginais.MoveNext()
                Loop
            End If
            ObterContainersOriginalBackupAtualizados = True
        Finally
            If Not objProgresso Is Nothing Then
                objProgresso.EscondeJanela()
                objProgresso = Nothing
            End If
        End Try
    End Function
    Private Function ObterContaineBackupAtualizados(parOriginal As SULibrary.clsContainer, parBackup As SULibrary.clsContainer) As Boolean
        Try
            If glfCripto.PossuiTabelaDeBackup Then
                parBackup.Insert()
                Dim Campos() As String
                Dim strCampoLocal As String
                Campos = VBLibrary.VB6Methods.Split6(glfCripto.CamposChave, ",", -1, CompareMethod.Binary)
                For Cont = 0 To VBLibrary.VB6ArrayMethods.UBound6(Campos, 1)
                    strCampoLocal = Campos(Cont)
                    parBackup.FieldByName(strCampoLocal).AsString = parOriginal.FieldByName(strCampoLocal).AsString
                Next
                If Not String.IsNullOrEmpty(glfCripto.CampoChaveObrigatorio) Then
                    If glfCripto.CampoChaveObrigatorio <> "cdUnidadeGestora" Then
                        If parBackup.FieldByName(glfCripto.CampoChaveObrigatorio).AsInteger = 0 Then
                            Throw New InvalidOperationException("Campo com conteudo obrigatório.")
                        End If
                    End If
                End If
                Dim objContainerLocal As New SULibrary.clsContainer With {.AllowNullField = True}
                objContainerLocal.Insert()
                objContainerLocal.LoadRecordFromContainer(parOriginal)
                Dim strDadosEncriptado As String = SULibrary.modSUCRYPTO.supCriptografaXOR(objContainerLocal.XML, glfCampoTipoChave.ObterValorDaChaveCriptografica)
                parBackup.FieldByName(glfCripto.CampoNoBabkupComDadosCriptografados).AsString = strDadosEncriptado
            End If
            ObterContaineBackupAtualizados = True
        Catch ex As Exception When IntegridadeDesabilitada
            ObterContaineBackupAtualizados = True
        End Try
    End Function
    Public Function ObterContainersBackupOriginalAtualizadosPeloBackup(parBackup As SULibrary.clsContainer,
                                                                       parOriginal As SULibrary.clsContainer, parNewGuid As String) As Boolean
        Dim objProgresso As SULibrary.clsProgresso

        Try
            parBackup.MoveFirst()
            If parBackup.Count > 10 Then
                objProgresso = New SULibrary.clsProgresso()
                objProgresso.BarraProgressoVisivel = True
                objProgresso.BotaoCancela = False
                objProgresso.TipoImagem = SULibrary.enuImagemProgresso.Ampulheta
                objProgresso.Titulo = "Aguarde"
                objProgresso.Mensagem(1) = "Validando integridade [" & glfCripto.TabelaOriginal & "]"
                objProgresso.ValorMinimo = 0
                objProgresso.ValorMaximo = 100
                objProgresso.Valor = 0
                objProgresso.MostraJanela()
            End If
            Do While Not parBackup.EOF
                Dim strChave As String = SULibrary.modSUCRYPTO.supComputaSHA1Hex(parNewGuid & glfCripto.TabelaOriginal)

                If strChave <> parBackup.FieldByName("Chave").Value Then
                    If Not objProgresso Is Nothing Then

                        If objProgresso.Valor <> CShort(VBLibrary.VB6Methods.Format6(parBackup.Index / parBackup.Count * 100, "000", 0, 0)) Then
                            objProgresso.Valor = CShort(parBackup.Index / parBackup.Count * 100)
                            objProgresso.Mensagem(1) = "Validando integridade [" & glfCripto.TabelaOriginal & "] [" & VBLibrary.VB6Methods.Format6(parBackup.Index, "000000", 0, 0) & "] de [" & parBackup.Count & "]"
                            VBLibrary.VB6Methods.DoEvents6()
                        End If
                    End If
                    Dim cfDadosCriptografadosBckup As SULibrary.clsContainerField
                    cfDadosCriptografadosBckup = parBackup.FieldByName(glfCripto.CampoNoBabkupComDadosCriptografados)
                    If VBLibrary.VB6VariantMethods.IsNull6(cfDadosCriptografadosBckup.Value) Then
                        GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Existe uma falha de integridade no banco de dados que não pode ser recuperada." & vbCrLf & vbCrLf & "Nesse caso, é necessário restaurar o último backup anterior a essa situação." & vbCrLf & vbCrLf & "Em caso de dúvidas, entrar em contato com a Central de Atendimento da sua região.")
                    End If
                    If cfDadosCriptografadosBckup.Value = VBLibrary.VB6VariantMethods.Empty6 Then
                        GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Existe uma falha de integridade no banco de dados que não pode ser recuperada." & vbCrLf & vbCrLf & "Nesse caso, é necessário restaurar o último backup anterior a essa situação." & vbCrLf & vbCrLf & "Em caso de dúvidas, entrar em contato com a Central de Atendimento da sua região.")
                    End If
                    If String.IsNullOrWhiteSpace(cfDadosCriptografadosBckup.AsString) Then
                        GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Existe uma falha de integridade no banco de dados que não pode ser recuperada." & vbCrLf & vbCrLf & "Nesse caso, é necessário restaurar o último backup anterior a essa situação." & vbCrLf & vbCrLf & "Em caso de dúvidas, entrar em contato com a Central de Atendimento da sua região.")
                    End If
                    Dim strResultado As String = SULibrary.modSUCRYPTO.supDescriptografaXOR(cfDadosCriptografadosBckup.AsString, glfCampoTipoChave.ObterValorDaChaveCriptografica)
                    If String.IsNullOrWhiteSpace(strResultado) Then
                        GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Existe uma falha de integridade no banco de dados que não pode ser recuperada." & vbCrLf & vbCrLf & "Nesse caso, é necessário restaurar o último backup anterior a essa situação." & vbCrLf & vbCrLf & "Em caso de dúvidas, entrar em contato com a Central de Atendimento da sua região.")
                    End If
                    Dim cointainerLocal As New SULibrary.clsContainer()
                    cointainerLocal.XML = strResultado
                    Dim strDadosHash As String = RetornaDadosHashCriptografado(cointainerLocal)
                    cointainerLocal.FieldByName(glfCripto.CampoNaTabelaOriginalComHash).AsString = strDadosHash
                    Dim containerBackupTemp As New SULibrary.clsContainer()
                    containerBackupTemp.LoadFieldsFromContainer(parBackup)
                    If Not ObterContaineBackupAtualizados(cointainerLocal, containerBackupTemp) Then
                        Throw New InvalidOperationException("Falha ao atualizar a tabela de backup [" & glfCripto.TabelaBackup & "]")
                    End If
                    cfDadosCriptografadosBckup.AsString = containerBackupTemp.FieldByName(glfCripto.CampoNoBabkupComDadosCriptografados).AsString
                    parOriginal.Insert()
                    parOriginal.LoadRecordFromContainer(cointainerLocal)
                    parBackup.MoveNext()
                Else
                    parBackup.Delete()
                End If
            Loop
            ObterContainersBackupOriginalAtualizadosPeloBackup = True
        Finally
            If Not objProgresso Is Nothing Then
                objProgresso.EscondeJanela()
                objProgresso = Nothing
            End If
        End Try
    End Function
    Private Function RetornaDadosHash(Optional parContainer As SULibrary.clsContainer = Nothing) As String
        Try
            Dim sbdDados As New StringBuilder
            Dim campos() As String
            Dim strCampoLocal As String
            Dim objCampoCripto As ICriptoCampoTipo
            campos = VBLibrary.VB6Methods.Split6(glfCripto.CamposCriptografados, ",", -1, CompareMethod.Binary)
            For Each strCampoLocal In campos
                objCampoCripto = CType(glfCripto.CamposCriptografadosDicionarioPorNome(strCampoLocal), ICriptoCampoTipo)
                If Not parContainer Is Nothing Then
                    sbdDados.Append(objCampoCripto.ObterCampoFormatadoParaContainer(parContainer))
                Else
                    sbdDados.Append(objCampoCripto.ObterCampoFormatadoParaSQL)
                End If
            Next
            RetornaDadosHash = sbdDados.ToString
        Catch ex As Exception When IntegridadeDesabilitada
            RetornaDadosHash = String.Empty
        End Try
    End Function
    Public Function ObterSqlRecriaStoredProcedureDeTodosCadastros(ByVal parChaveLocal As String, ByVal parArrayIcriptoIntegridade() As Object) As String
        Try
            Dim strSQL As String = String.Empty
            strSQL = strSQL & " CREATE FUNCTION FC_Integridade(@prChave VARCHAR(150)) "
            strSQL = strSQL & " RETURNS TABLE "
            strSQL = strSQL & " WITH ENCRYPTION "
            strSQL = strSQL & " AS "
            strSQL = strSQL & " RETURN ( "
            Dim strUnion As String = String.Empty
            For Cont = 0 To VBLibrary.VB6ArrayMethods.UBound6(parArrayIcriptoIntegridade, 1)
                Dim objCriptoIntegridade As ICriptoIntegridade = TryCast(parArrayIcriptoIntegridade(Cont), ICriptoIntegridade)
                If objCriptoIntegridade Is Nothing Then
                    Throw New InvalidCastException("O objeto não assinou a interface.")
                End If
                If objCriptoIntegridade.IncluirNaVerificacaoDeIntegridade Then
                    Dim objCripto As New Integridade()
                    objCripto.Inicializa(objCriptoIntegridade, objCriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum, glfCampoTipoChave.ObterValorDaChaveCriptografica)
                    strUnion = strUnion & "     UNION ALL "
                    strUnion = strUnion & "     SELECT TOP 1 chave as cdRegistro "
                    strUnion = strUnion & "          , cast('" & objCriptoIntegridade.TabelaOriginal & "' as varchar(250)) as Tab "
                    strUnion = strUnion & "        FROM " & objCriptoIntegridade.NomeStoredProcedureIntegridade & "(@prChave)"
                    'Garantindo certidão de que os cadastros do fornecedor retornam apenas uma linha.
                    'nestes casos sempre o último registro é o mais genérico (Ex.PF ativo Atualmente, PF ativo recente alterado , uf futuro sem dependencias , futuro sem dependencias ativo alterado)
                    strUnion = strUnion & " ORDER BY TipoValidacao"
                End If
            Next
            strUnion = Mid(strUnion, InStr(1, UCase(strUnion), UCase("union all")) + VBLibrary.VB6Methods.Len6("union all"))
            strSQL = strSQL & "     " & strUnion & " "
            strSQL = strSQL & "     UNION ALL "
            strSQL = strSQL & "     SELECT CONVERT(VARCHAR(40),HASHBYTES('SHA1', @prChave + '" & glfCampoTipoChave.ObterValorDaChaveCriptografica & "' ),2) as cdRegistro   "
            strSQL = strSQL & "          , cast('Master' as varchar(250)) as Tab "
            strSQL = strSQL & "     ) "
            ObterSqlRecriaStoredProcedureDeTodosCadastros = strSQL
        Catch ex As Exception
            If (Me.IntegridadeDesabilitada) Then
                ObterSqlRecriaStoredProcedureDeTodosCadastros = CStr(True)
            Else
                ObterSqlCriaStoredProcedureIntegridadeFake()
                Throw
            End If
        End Try
    End Function
    Public Function ObterSqlRecriaStoredProcedure(ByVal parCriptoIntegridade As ICriptoIntegridade, ByVal parChaveLocal As String) As String
        Try
            Dim strSQL As String
            Dim campos() As String
            campos = VBLibrary.VB6Methods.Split6(parCriptoIntegridade.CamposChave, ",", -1, CompareMethod.Binary)
            Dim CampoUltimaChave As String = campos(VBLibrary.VB6ArrayMethods.UBound6(campos, 1))

            strSQL = " "
            strSQL = strSQL & " CREATE FUNCTION " & parCriptoIntegridade.NomeStoredProcedureIntegridade & "(@prChave VARCHAR(150)) "
            strSQL = strSQL & " RETURNS TABLE "
            strSQL = strSQL & " WITH ENCRYPTION "
            strSQL = strSQL & " AS "
            strSQL = strSQL & " RETURN ( "
            strSQL = strSQL & "         SELECT 1 TipoValidacao, " & parCriptoIntegridade.CamposChave & " "
            strSQL = strSQL & "         , "
            strSQL = strSQL & "            CONVERT("
            strSQL = strSQL & "                        VARCHAR(40)"
            strSQL = strSQL & "                      , HASHBYTES(     'SHA1'"
            strSQL = strSQL & "                                     ,@prChave + COALESCE(CAST(" & CampoUltimaChave & " AS VARCHAR), '')"
            strSQL = strSQL & "                                 )"
            strSQL = strSQL & "                      , 2"
            strSQL = strSQL & "                   ) chave "
            strSQL = strSQL & "           FROM " & parCriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum & ".DBO." & parCriptoIntegridade.TabelaOriginal & " "
            strSQL = strSQL & "          WHERE ((" & parCriptoIntegridade.CampoNaTabelaOriginalComHash & " IS NULL) OR  "
            strSQL = strSQL & "                 (" & parCriptoIntegridade.CampoNaTabelaOriginalComHash & " <> (CONVERT(VARCHAR(40), HASHBYTES('SHA1'," & RetornaDadosHash() & "), 2)))"
            strSQL = strSQL & "                ) " & parCriptoIntegridade.CondicaoDaImplementacaoDaCriptografia & " "
            strSQL = strSQL & " UNION ALL "
            strSQL = strSQL & "         SELECT  2 TipoValidacao, "
            For Cont = 0 To VBLibrary.VB6ArrayMethods.UBound6(campos, 1)
                strSQL = strSQL & "           null , "
            Next
            strSQL = strSQL & "            CONVERT("
            strSQL = strSQL & "                        VARCHAR(40)"
            strSQL = strSQL & "                      , HASHBYTES(     'SHA1'"
            strSQL = strSQL & "                                     ,@prChave + '" & parCriptoIntegridade.TabelaOriginal & "' "
            strSQL = strSQL & "                                 )"
            strSQL = strSQL & "                      , 2"
            strSQL = strSQL & "                   ) chave "
            strSQL = strSQL & "     ) "

            ObterSqlRecriaStoredProcedure = strSQL
        Catch ex As Exception When IntegridadeDesabilitada
            ObterSqlRecriaStoredProcedure = String.Empty
        End Try

    End Function
    Public Function ObterSqlCriaStoredProcedureFake(ByVal parCriptoIntegridade As ICriptoIntegridade, ByVal parChaveLocal As String) As String
        Dim strSQL As String
        strSQL = String.Empty
        strSQL = strSQL & " CREATE FUNCTION " & parCriptoIntegridade.NomeStoredProcedureIntegridade & "(@prChave VARCHAR(150)) "
        strSQL = strSQL & " RETURNS TABLE "
        strSQL = strSQL & " WITH ENCRYPTION "
        strSQL = strSQL & " AS "
        strSQL = strSQL & " RETURN ( "
        strSQL = strSQL & "     SELECT  null " & Replace(parCriptoIntegridade.CamposChave, ",", ", Null ") & ", CONVERT(VARCHAR(40),HASHBYTES('SHA1', @prChave + '" & Replace(parChaveLocal, "'", "''") & "' ),2) as cdRegistro   "
        strSQL = strSQL & " union all "
        strSQL = strSQL & "     SELECT  null " & Replace(parCriptoIntegridade.CamposChave, ",", ", Null ") & ", CONVERT(VARCHAR(40),HASHBYTES('SHA1', @prChave + '" & Replace(parChaveLocal, "'", "''") & "' ),2) as cdRegistro   "
        strSQL = strSQL & "     ) "
        ObterSqlCriaStoredProcedureFake = strSQL
    End Function
    Public Function ObterSqlCriaStoredProcedureIntegridadeFake() As String
        ObterSqlCriaStoredProcedureIntegridadeFake = String.Empty & _
" CREATE FUNCTION FC_Integridade(@prChave VARCHAR(150)) " & _
    " RETURNS TABLE " & _
    " WITH ENCRYPTION " & _
    " AS " & _
    " RETURN ( " & _
    "     SELECT CONVERT(VARCHAR(40),HASHBYTES('SHA1', @prChave + '" & LCase(Mid(SULibrary.modSULIB.supRetornaGUID(False), 2, 36)) & "' ),2) as cdRegistro  , 'Master' as Tab " & _
    "     UNION ALL " & _
    "     SELECT CONVERT(VARCHAR(40),HASHBYTES('SHA1', @prChave + '" & LCase(Mid(SULibrary.modSULIB.supRetornaGUID(False), 2, 36)) & "' ),2) as cdRegistro  , 'Master' as Tab " & _
    "     ) "

    End Function

    Public Function ObterConsultaValidacaoIntegridade(ByVal parChaveLocal As String, ByVal parExecutaValidacaoTodosCadastros As Boolean) As String
        Dim strSQL As String

        strSQL = "SELECT * FROM FC_Integridade('" & Replace(parChaveLocal, "'", "''") & "') "
        If Not parExecutaValidacaoTodosCadastros Then
            strSQL = strSQL & " WHERE (TAB = " & GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComString(Me.ObterNomeTabelaOriginal()) & _
                              "     OR TAB = 'Master')"
        Else
            strSQL = strSQL & " OPTION (MAXDOP 0)"
        End If
        ObterConsultaValidacaoIntegridade = strSQL
    End Function

    Public Function RetornaDadosHashCriptografado(parContainer As SULibrary.clsContainer) As String
        Try
            Dim dadosFormatados As String = RetornaDadosHash(parContainer)
            RetornaDadosHashCriptografado = SULibrary.modSUCRYPTO.supComputaSHA1Hex(dadosFormatados)
        Catch ex As Exception When IntegridadeDesabilitada
            RetornaDadosHashCriptografado = String.Empty
        End Try
    End Function

    Private Function InicializaCamposCriptografados(ByVal parCripto As ICriptoIntegridade) As VBLibrary.VB6Dictionary
        Try
            Dim CamposCripto() As String
            Dim CampoCripto As String
            Dim dicCamposCriptografados As New VBLibrary.VB6Dictionary
            Dim objCamposCriptografados As ICriptoCampoTipo
            'guarda o nome dos campos que serão criptografados
            Dim strCamposCriptografados As String = parCripto.CamposCriptografados
            CamposCripto = VBLibrary.VB6Methods.Split6(strCamposCriptografados, ",", -1, CompareMethod.Binary)
            For Each CampoCripto In CamposCripto
                objCamposCriptografados = New CampoTipoPadrao
                objCamposCriptografados.Inicializa(CampoCripto)
                dicCamposCriptografados.Add(CampoCripto, objCamposCriptografados)
            Next
            If InStr(1, strCamposCriptografados, "CHAVE", vbTextCompare) = 0 Then
                Throw New InvalidOperationException("Campo chave obrigatório")
            End If
            dicCamposCriptografados("CHAVE") = Me.glfCampoTipoChave
            InicializaCamposCriptografados = dicCamposCriptografados
        Catch ex As Exception When IntegridadeDesabilitada
            InicializaCamposCriptografados = Nothing
        End Try
    End Function
    Public Function ObterSqlTabelaBackup(parNomeBancoCPE As String, parNewGuid As String) As String
        Try
            Dim strSQL As String = String.Empty
            'Montando campos chave
            Dim campos() As String
            campos = VBLibrary.VB6Methods.Split6(glfCripto.CamposChave, ",", -1, CompareMethod.Binary)
            Dim strCamposChave As String = String.Empty
            For Cont = 0 To VBLibrary.VB6ArrayMethods.UBound6(campos, 1)
                strCamposChave = strCamposChave & ", SP." & campos(Cont) & " "
            Next
            strCamposChave = Mid(strCamposChave, 2)
            strCamposChave = strCamposChave & ", B." & glfCripto.CampoNoBabkupComDadosCriptografados & " "

            Dim strSqlBase As String = String.Empty
            strSqlBase = strSqlBase & "     SELECT " & strCamposChave & " , SP.Chave      "
            strSqlBase = strSqlBase & "       FROM " & glfCripto.NomeDoBancoDedaDostraduzidoDoEnum & ".dbo." & glfCripto.TabelaBackup & " B                       "
            strSqlBase = strSqlBase & " right join " & parNomeBancoCPE & ".dbo." & glfCripto.NomeStoredProcedureIntegridade & "('" & Replace(parNewGuid, "'", "''") & "') SP"
            strSqlBase = strSqlBase & "         On 1=1 "
            strCamposChave = Me.ObterSqlCondicaoJoinCamposChave("B", "SP")
            strSqlBase = strSqlBase & strCamposChave
            strSQL = "SELECT * FROM (" & strSqlBase & ") teste"
            ObterSqlTabelaBackup = strSQL
        Catch ex As Exception When IntegridadeDesabilitada
            ObterSqlTabelaBackup = String.Empty
        End Try
    End Function

    Private Function ObterUltimoCampoChave(parCamposChave As String) As String
        Try
            Dim camposChave() As String = VBLibrary.VB6Methods.Split6(parCamposChave, ",", -1, CompareMethod.Binary)
            ObterUltimoCampoChave = camposChave(VBLibrary.VB6ArrayMethods.UBound6(camposChave, 1))
        Catch ex As Exception When IntegridadeDesabilitada
            ObterUltimoCampoChave = String.Empty
        End Try

    End Function
    Public Function ObterNomeTabelaOriginal() As String
        ObterNomeTabelaOriginal = glfCripto.TabelaOriginal
    End Function
    Public Function ObterNomeTabelaBackup() As String
        ObterNomeTabelaBackup = glfCripto.TabelaBackup
    End Function

    Public Function ObterCamposChave() As String
        ObterCamposChave = glfCripto.CamposChave
    End Function
    Public Function ObterEnumDatabseFinanceira() As Short
        ObterEnumDatabseFinanceira = glfCripto.BancoTabelaOriginalEnum
    End Function
    Public Function AlteraNomeDoBancoDeDadosDaInterface(ByVal parCriptoTabela As ICriptoIntegridade, ByVal parNomeBancoDeDados As String) As Boolean
        parCriptoTabela.NomeDoBancoDedaDostraduzidoDoEnum = parNomeBancoDeDados
    End Function
    Public Function ObterNomeStoredProcedure(parCriptoIntegridade As ICriptoIntegridade) As String
        ObterNomeStoredProcedure = parCriptoIntegridade.NomeStoredProcedureIntegridade
    End Function
    Private Function ObterSqlCondicaoJoinCamposChave(parAliasTabelaLeft As String, parAliasTabelaRight As String) As String
        Dim strCamposChave As String
        Dim campos() As String
        strCamposChave = String.Empty
        campos = VBLibrary.VB6Methods.Split6(glfCripto.CamposChave, ",", -1, CompareMethod.Binary)
        For Each Campo In campos
            strCamposChave = strCamposChave & " AND " & parAliasTabelaLeft & "." & Campo & " =  " & parAliasTabelaRight & "." & Campo & " "
        Next
        ObterSqlCondicaoJoinCamposChave = strCamposChave
    End Function
    Public Function ObterSqlDeleteBackupComRegistrosInconsistentes() As String
        Dim strSQL As String
        strSQL = String.Empty
        If Me.PossuiTabelaDeBackup Then
            strSQL = strSQL & " DELETE D "
            strSQL = strSQL & "   FROM " & glfCripto.NomeDoBancoDedaDostraduzidoDoEnum & ".dbo." & Me.ObterNomeTabelaBackup() & " D "
            strSQL = strSQL & "   Join ( " & ObterSqlTodosRegistrosInconsistentes() & " ) as RI "
            strSQL = strSQL & "     on 1 = 1 "
            strSQL = strSQL & "      " & ObterSqlCondicaoJoinCamposChave("D", "RI")
        End If
        ObterSqlDeleteBackupComRegistrosInconsistentes = strSQL
    End Function
    Public Function ObterSqlTodosRegistrosInconsistentes() As String
        Dim strSQL As String
        strSQL = String.Empty
        strSQL = strSQL & "  SELECT T.* "
        strSQL = strSQL & "    FROM " & glfCripto.NomeDoBancoDedaDostraduzidoDoEnum & ".DBO." & glfCripto.TabelaOriginal & " T "
        strSQL = strSQL & "    join " & glfCripto.NomeStoredProcedureIntegridade & "('" & SULibrary.modSULIB.supRetornaGUID(True) & "') SP "
        strSQL = strSQL & "      On 1 = 1 "
        strSQL = strSQL & "         " & ObterSqlCondicaoJoinCamposChave("T", "SP")
        strSQL = " Select " & glfCripto.TabelaOriginal & ".* from ( " & strSQL & " ) AS " & glfCripto.TabelaOriginal & " "
        strSQL = strSQL & "          WHERE 1=1 "
        strSQL = strSQL & "               " & glfCripto.CondicaoDaImplementacaoDaCriptografia & " "
        ObterSqlTodosRegistrosInconsistentes = strSQL
    End Function
    Public Function PossuiTabelaDeBackup() As Boolean
        PossuiTabelaDeBackup = glfCripto.PossuiTabelaDeBackup
    End Function
    Public Function ObterCampoNaTabelaOriginalComHash() As String
        ObterCampoNaTabelaOriginalComHash = glfCripto.CampoNaTabelaOriginalComHash
    End Function
    Public Function ObterCampoNoBabkupComDadosCriptografados() As String
        ObterCampoNoBabkupComDadosCriptografados = glfCripto.CampoNoBabkupComDadosCriptografados
    End Function
    Public Function IncluirNaVerificacaoDeIntegridade() As Boolean
        IncluirNaVerificacaoDeIntegridade = glfCripto.IncluirNaVerificacaoDeIntegridade
    End Function
End Class
