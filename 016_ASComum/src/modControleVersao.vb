' Guards database upgrades and version compatibility for the system. funVerificaRelease reads the
' encrypted release number from PARAMETROS. When the executable is newer, it calls
' funAcessoExclusivo on desktop to make sure no other session of the product holds the database,
' then writes the new encrypted release back. When the executable is older, it shows a message and
' refuses. funAcessoExclusivo uses RetornaIdConexao to learn the session IDs of the system's own
' connections so they are left out of the SQL Server process list, and funNrserie,
' fugLicencaLanleLio and funVerificaVersao compare the stored serial number or version numbers.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUStrings

Imports SULibrary.modSUFileSystem
Imports SULibrary.modSUGeral
Imports SULibrary.modSUDate
Imports VBLibrary
Imports VisualBasic6_Support

Public Module modControleVersao


    'VERSÃO DO SISTEMA ----------------------------------------------------------------
    Public Const VERSAO_RELEASE_SISTEMA As String = "5220104000"
    'Flag Indicador de Versão Alpha/Beta
    Public Const CNT_VERSAO_TESTE As Boolean = False
    '----------------------------------------------------------------------------------

    'VERSÃO DA EXTERNA PARA O CONTROLE DE PLANOS------------------------------------------------
    'A partir desta VERSÃO, consegue traduzir códigos de serviço Antigo
    Public Const glbVERSAO_CP_COMPATIVEL As Integer = 5200100 '5.2.001.000
    '-----------------------------------------------------------------------------------

    Public Const glbRELEASE_CP_COMPATIVEL As Short = 310


    ''' <summary>
    ''' Single-database overload: the name is wrapped in single quotes with embedded quotes doubled,
    ''' so it can go straight into the SQL IN list built by the list overload.
    ''' </summary>
    Public Function funAcessoExclusivo(parNmBanco As String, parTipoAcessoExclusivo As Enum_TipoAcessoExclusivo, _
                                       Optional parMensagem As String = "") As Boolean
        Return funAcessoExclusivo(New List(Of String) From {(Chr(39) & Replace(parNmBanco, "'", "''") & Chr(39))}, parTipoAcessoExclusivo, parMensagem)
    End Function

    ''' <summary>
    ''' Returns True when no other session is connected to any of the named databases, and
    ''' parNmBancos must already hold quoted SQL literals. When such sessions exist on desktop they
    ''' are shown in a grid and the result is False. In other environments each one is killed
    ''' instead, and any exception is shown and yields False.
    ''' </summary>
    Public Function funAcessoExclusivo(parNmBancos As List(Of String), parTipoAcessoExclusivo As Enum_TipoAcessoExclusivo, _
                                       Optional parMensagem As String = "") As Boolean

        Dim cTabIdConexoesSistema As New List(Of Int16)

        Try

            ' The main connection is always added, while the LC, PP and CM connections are added
            ' only when open, so the system's own sessions never count as foreign users.
            cTabIdConexoesSistema.Add(RetornaIdConexao(glbDataBaseODBC))

            If glbDataBaseODBCLC IsNot Nothing Then
                cTabIdConexoesSistema.Add(RetornaIdConexao(glbDataBaseODBCLC))
            End If

            If glbDataBaseODBCPP IsNot Nothing Then
                cTabIdConexoesSistema.Add(RetornaIdConexao(glbDataBaseODBCPP))
            End If

            If glbDatabaseODBCCM IsNot Nothing Then
                cTabIdConexoesSistema.Add(RetornaIdConexao(glbDatabaseODBCCM))
            End If

            Using vQuery As New clsQuery("", Nothing)
                With vQuery
                    'Seleciona os processos acima do SPID 50 conectados aos bancos que necessitam exclusividade, exceto as conexões do próprio sistema
                    .Append("SELECT DB_NAME(S.DBID) AS Nome_Base")
                    .Append("     , C.client_net_address AS IP_Maquina")
                    .Append("     , S.hostname AS Nome_Maquina")
                    .Append("     , S.program_name AS Nome_Sistema")
                    .Append("     , S.SPID")
                    .Append("  FROM SYS.SYSPROCESSES S")
                    .Append(" INNER JOIN SYS.dm_exec_connections C")
                    .Append("    ON C.session_id = S.SPID")
                    ' Sessions with SPID 50 or below are treated as server sessions and ignored.
                    .Append(" WHERE S.SPID > 50")
                    ' String.Join over the Int16 list gives text such as "53, 61", producing NOT
                    ' IN (53, 61).
                    .Append("   AND S.SPID NOT IN ({0})", String.Join(", ", cTabIdConexoesSistema))
                    .Append("   AND DB_NAME(S.DBID) IN ({0})", String.Join(", ", parNmBancos))

                    'Caso seja necessária a exclusividade de uma parte do Banco (Produto LC, Produto PP, Central Mensagens, ...)
                    If parTipoAcessoExclusivo = Enum_TipoAcessoExclusivo.PorProduto Then
                        ' Keeps only sessions whose program name starts with the first two
                        ' characters of the system identifier, so only the same product blocks the
                        ' update and other products may stay connected.
                        .Append("   AND S.program_name LIKE '{0}%'", Mid(glbGenericas.CodigoIdentificadorSistema, 1, 2))
                    End If

                    .Append(" ORDER BY S.hostname")
                    .Append("     , S.program_name")

                    .Open("", -1)

                    If .HasRecords Then
                        Dim vContainer As New clsContainer

                        With vContainer
                            .AddField("Banco de Dados", enuContainerDataType.String)
                            .AddField("IP da Máquina", enuContainerDataType.String)
                            .AddField("Nome da Máquina", enuContainerDataType.String)
                            .AddField("Sistema/Aplicativo", enuContainerDataType.String)
                        End With

                        ' For each row, desktop adds the session to the grid container, while
                        ' other environments end the session with KILL on its SPID and leave the
                        ' container empty.
                        .Iterate(Sub()

                                     If SULibrary.modSULIB.supAmbienteDesktop() Then
                                         vContainer.Insert()
                                         vContainer.Fields("Banco de Dados").AsString = vQuery("Nome_Base").AsString
                                         vContainer.Fields("IP da Máquina").AsString = vQuery("IP_Maquina").AsString
                                         vContainer.Fields("Nome da Máquina").AsString = vQuery("Nome_Maquina").AsString
                                         vContainer.Fields("Sistema/Aplicativo").AsString = vQuery("Nome_Sistema").AsString
                                     Else
                                         Using vQueryKill As New clsQuery("", Nothing)

                                             vQueryKill.Append($"KILL {vQuery("SPID").AsShort}")

                                             vQueryKill.Execute("")
                                         End Using
                                     End If
                                 End Sub)

                        ' On the non-desktop path nothing was inserted, so Count is 0 and
                        ' execution reaches Return True after the sessions have been killed.
                        If vContainer.Count > 0 Then
                            If String.IsNullOrEmpty(parMensagem) Then
                                ' The default text is used only when the caller passed none: {0}
                                ' is the line break and {2} is the two-character product prefix.
                                parMensagem = String.Format("A Rotina de Atualização exige acesso exclusivo ao Banco de Dados.{0}{0}" & _
                                            "Para proceder com a atualização do {1} {2}, será necessário que todos os usuários " & _
                                            "fechem os Sistemas/Aplicativos conforme a lista abaixo:", _
                                            Environment.NewLine, "GARMETIX", Mid(glbGenericas.CodigoIdentificadorSistema, 1, 2))
                            End If

                            frmMsgBoxGrid.ShowForm(parMensagem, "Lista de Conexões ao Banco de Dados", vContainer, False, False, True, False, False, Nothing, False)

                            ' Exit Function without a Return leaves the Boolean result at its
                            ' default, False, telling the caller that exclusive access was not
                            ' obtained.
                            Exit Function
                        End If
                    End If
                End With
            End Using

            Return True

        Catch ex As Exception

            Call ExibeException(Nothing)

            Return False

        End Try

    End Function

    Private Function RetornaIdConexao(banco As VBLibrary.DAODatabase) As Int16

        Using query As New clsQuery("SELECT @@SPID ID_Conexao", banco)

            query.Open("", -1)

            If query.HasRecords Then
                Return query("ID_Conexao").AsShort
            End If
        End Using

        Return 0

    End Function

    ''' <summary>
    ''' Returns True when the database release equals the executable's release or has just been
    ''' raised to it. Returns False when the stored value is unreadable, another session blocks the
    ''' upgrade, the database is newer than the executable, or an exception occurs.
    ''' </summary>
    Public Function funVerificaRelease(parNmBanco As String) As Boolean

        Dim cNrVersaoRelease As String
        Dim cNrVersaoReleaseAuxiliar As Long

        Try

            cNrVersaoRelease = ""

            Using vQr As New clsQuery("", Nothing)
                vQr.Append("SELECT nrVersaoRelease FROM PARAMETROS")
                Call vQr.Open("", -1)

                If vQr.HasRecords = True Then
                    ' The stored value is decrypted with the system identifier as key and cut to
                    ' 10 characters, because the write below appends glbSistema.Sistema after the
                    ' numeric version.
                    If vQr("nrVersaoRelease").Null = False Then _
                       cNrVersaoRelease = Mid(supDescriptografaXOR(CStr(vQr("nrVersaoRelease").AsString), glbGenericas.CodigoIdentificadorSistema), 1, 10)
                End If
            End Using

            ' A null or missing value leaves cNrVersaoRelease empty, so TryParse fails and the
            ' database version is reported as invalid.
            If Long.TryParse(cNrVersaoRelease, cNrVersaoReleaseAuxiliar) = False Then
                Call supSMsgBox("Versão do Banco de Dados inválido.", vbExclamation + vbOKOnly)
                Return False
            End If

            '1a VERIFICAÇÃO se a versão do sistema é MAIOR que a versão da base.
            If clsVersaoSistema.Completa > cNrVersaoReleaseAuxiliar Then
                'Executa uma verificação para identificar acessos exclusivos apenas para os produtos citados no sistema em questão
                'Não é necessária a completa exclusividade da base, nos processos de atualização.
                If supAmbienteDesktop() = True Then
                    ' The exclusivity check runs only on desktop, and a refusal stops before the
                    ' release number is overwritten.
                    If Not funAcessoExclusivo(parNmBanco, Enum_TipoAcessoExclusivo.PorProduto, "") Then Return False
                End If

                Using vQr As New clsQuery("", Nothing)
                    ' The stored release is the full version followed by the system name,
                    ' XOR-encrypted with the identifier key, with quotes in the result doubled for
                    ' the SQL literal.
                    vQr.Append("UPDATE PARAMETROS SET nrVersaoRelease = '{0}'", _
                               Replace(supCriptografaXOR(clsVersaoSistema.Completa.ToString & glbSistema.Sistema, glbGenericas.CodigoIdentificadorSistema), "'", "''"))
                    Call vQr.Execute("")
                End Using

                ' 2a VERIFICAÇÃO se a versão do sistema é MENOR que a versão da base.
            ElseIf clsVersaoSistema.Completa < cNrVersaoReleaseAuxiliar Then
                If supAmbienteDesktop() Then

                    supSMsgBox(String.Format("O Banco de Dados está na versão {0} e o executável ({1}.exe) está na versão {2}.{3}{3}É necessário atualizar o {4} para a versão {0}.", _
                                             clsVersaoSistema.FormataVersaoCompleta(cNrVersaoReleaseAuxiliar), App6.Title, clsVersaoSistema.CompletaFormatada, vbNewLine, glbSistema.NomeSistema), _
                               vbExclamation + vbOKOnly)
                Else
                    supSMsgBox(String.Format("O Banco de Dados está na versão {0} e o sistema está na versão {1}.{2}{2}É necessário atualizar o {3} para a versão {0}.{2}{2}{4}", _
                                             clsVersaoSistema.FormataVersaoCompleta(cNrVersaoReleaseAuxiliar), clsVersaoSistema.CompletaFormatada, vbNewLine, glbSistema.NomeSistema, My.Resources.MsgContatoSuporteTecnico), _
                               vbExclamation + vbOKOnly)
                End If

                ' Both branches refuse, so the caller stops before working against a newer
                ' database.
                Return False

            End If

            Return True

        Catch ex As Exception

            Call ExibeException(Nothing)

            Return False

        End Try

    End Function

    ''' <summary>
    ''' True only when the first row of Parametros has NrSerie equal to pSerie; a missing row, a
    ''' mismatch, a recordset failure or an exception gives False.
    ''' </summary>
    Public Function funNrserie(pSerie As String) As Boolean

        Dim vRs As VBLibrary.DAORecordset = Nothing

        Try
            Dim cSql As String = "SELECT NrSerie FROM Parametros"

            Try
                If Not supCreateRecordset(cSql, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, vRs) Then
                    Return False
                End If

                If Not vRs.EOF Then
                    If vRs("nrSerie").Value = pSerie Then
                        Return True
                    End If
                    Return False
                End If

                Return False
            Finally
                vRs.Close()
            End Try

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True, after showing a warning, when the running system version is lower than
    ''' parVersao; otherwise returns False, including after an exception.
    ''' </summary>
    Public Function funVerificaVersao(parVersao As String) As Boolean

        Dim cMensagem As New System.Text.StringBuilder

        Try
            ' Seven-digit values get 30000000 added before the comparison so they rank against
            ' eight-digit ones; for example, 5200100 becomes 35200100.
            If If(VB6Methods.Len6(Trim(CStr(clsVersaoSistema.Sistema))) = 7, 30000000 + clsVersaoSistema.Sistema, clsVersaoSistema.Sistema) < _
               If(VB6Methods.Len6(Trim(parVersao)) = 7, CObj(30000000 + parVersao), parVersao) Then

                cMensagem.Clear()
                cMensagem.AppendLine("Atenção.{0}", Environment.NewLine)
                cMensagem.AppendLine("Executado versão anterior a do sistema.{0}", Environment.NewLine)
                cMensagem.AppendLine("Versão executada: {0}", clsVersaoSistema.SistemaFormatada)
                ' parVersao goes through CInt for formatting, so it must be numeric text.
                cMensagem.AppendLine("Versão atual do sistema: {0}", clsVersaoSistema.FormataVersaoSistema(CInt(parVersao)))

                If Not supAmbienteDesktop() Then
                    cMensagem.AppendLine(My.Resources.MsgContatoSuporteTecnico)
                End If

                supSMsgBox(cMensagem.ToString, vbExclamation)

                Return True
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' True when the stored serial number equals either of two fixed values. Or does not
    ''' short-circuit, so both lookups always run.
    ''' </summary>
    Public Function fugLicencaLanleLio() As Boolean

        Try
            If funNrserie("09871010250") Or funNrserie("09871031567") Then
                Return True
            End If

            Return False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

End Module
