''' <summary>
''' Serves portal requests for client-level settings, module licenses, the stored logo and a version
''' string. Each public method reads its inputs from the caller's parDados container and writes its
''' results into parRetorno. Database reads go through the shared glbDatabaseGP connection. License
''' checks and file extraction are done by SULibrary routines. On a failed query, a method writes
''' nothing into parRetorno, and BuscarLogoEmpresa does not even set its image flag.
''' </summary>
Class clsPortalLicenca

    Private FieldAutenticarUsuario As clsPortalAutenticarUsuario

    ''' <summary>
    ''' Creates the helper on first access and reuses that same instance for the life of this
    ''' object.
    ''' </summary>
    Private ReadOnly Property AutenticarUsuario As clsPortalAutenticarUsuario
        Get
            If FieldAutenticarUsuario Is Nothing Then
                FieldAutenticarUsuario = New clsPortalAutenticarUsuario
            End If
            Return FieldAutenticarUsuario
        End Get
    End Property

    Public Function NomeCliente(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer) As Boolean
        Dim containerPortalPara As New SULibrary.clsContainer

        containerPortalPara.Name = "NomeCliente"

        ' Only the first row's NMPREFEITURA is copied into parRetorno; if the load fails,
        ' parRetorno is left untouched.
        If containerPortalPara.LoadFromSQL("SELECT NMPREFEITURA FROM PARAMETROS", glbDatabaseGP, 0, False) Then
            parRetorno.Fields("NMPREFEITURA").AsString = containerPortalPara.Fields("NMPREFEITURA").AsString
            containerPortalPara = Nothing
        End If
    End Function

    Public Sub BuscarLogoEmpresa(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer)
        Dim lrdoRecordset As VBLibrary.DAORecordset
        Dim lvsQuery As String = "       SELECT IMAGEM FROM PORTAL_PARAMETROS PAR "
        Dim LvsPathLogo As String = ""

        lvsQuery = lvsQuery + "INNER JOIN IMAGEM ON IMAGEM.ID = PAR.ID_IMAGEM " +
                                  " WHERE PAR.ID_INSTANCIA = " + CStr(parDados.Fields("ID_INSTANCIA").AsInteger)
        LvsPathLogo = parDados.Fields("DIR_TEMP_LOGO").AsString

        ' The branch runs only when supCreateRecordset returns True (-1), because Not then yields
        ' 0. If it fails, neither CAMINHO_TEMP_LOGO nor POSSUI_IMAGEM is set.
        If (Not SULibrary.supCreateRecordset(lvsQuery, (0), Nothing, glbDatabaseGP, SULibrary.TipoRecordset.trOpenDynamic, SULibrary.glbPlataforma, lrdoRecordset)) = 0 Then
            If lrdoRecordset.RecordCount <> 0 Then
                'OK, já há a tabela com cadastro
                SULibrary.supLeArquivoBanco(LvsPathLogo, lrdoRecordset("IMAGEM"))
                parRetorno.Fields("CAMINHO_TEMP_LOGO").AsString = LvsPathLogo
                parRetorno.Fields("POSSUI_IMAGEM").AsString = "S"
            Else
                parRetorno.Fields("POSSUI_IMAGEM").AsString = "N"
            End If
        End If
    End Sub

    Public Function ValidarLicencas(ByVal parDados As SULibrary.clsContainer, ByVal parRetorno As SULibrary.clsContainer) As Boolean
        Dim lvsLicenca As String = ""

        Try
            Log("ValidarLicencas-Inicio")

            ' If the usage license fails, it returns False before any field or row is added to
            ' parRetorno.
            If Not SULibrary.supVerificaLicencaUso2(True, False) Then
                Log("Não Validou")
                Return False
            End If

            parRetorno.AddField("LICENCA_LIC", SULibrary.enuContainerDataType.cString)
            ' Each granted module number is appended with a trailing pipe. With both modules
            ' granted the field is "5|8|", with only module 8 it is "8|", and with none it is an
            ' empty string.
            If SULibrary.supLeLicencaModulos(5, False) Then
                lvsLicenca += "5|"
            End If
            If SULibrary.supLeLicencaModulos(8, False) Then
                lvsLicenca += "8|"
            End If

            parRetorno.Insert()
            parRetorno.Fields("LICENCA_LIC").AsString = lvsLicenca

            Log("ValidarLicencas-Validou")

            Return True
        Catch ex As Exception
            Log("ValidarLicencas-Erro")
            Log(Err.Description)

            RelancaExcecao(Err)
        End Try
    End Function

    Public Sub BuscarVersaoDLL(ByVal parRetorno As SULibrary.clsContainer)
        parRetorno.Insert()
        ' Formats the fixed integer with literal dots between its digit groups, then appends a
        ' hyphen and a three-digit zero-padded suffix.
        parRetorno.Fields("VERSAO").AsString = (VBLibrary.VB6Methods.Format6(5220100, "###\.##\.##", 0, 0) + "-" + VBLibrary.VB6Methods.Format6("015", "000", 0, 0)) & ""
    End Sub

End Class
