Imports VB = Microsoft.VisualBasic
Imports SULIB = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports XLIB = [AS].Comum.modXLIB
Imports WLIB = SULibrary.modWLIB
Imports System.Threading

Public Class clsInicializacao

    Public Function Inicializar(ByVal nomeSistema As String) As Boolean

        ' If the shared routines fail to start, this returns False before any database or client
        ' data is touched.
        If glbRotinas.Inicializa(nomeSistema, clsVersaoSistema.Sistema) = False Then
            Return False
        End If

        ' This path always passes inicializacaoCompleta as False.
        Return InicializarSistema(nomeSistema, False)

    End Function


    Public Overridable Function InicializarSistema(ByVal nomeSistema As String, Optional ByVal inicializacaoCompleta As Boolean = True) As Boolean
        Dim segurancaSistema As New SULibrary.clsSeguranca
        Dim pathIniSistemaUnificado As String

        glbGenericas.CodigoIdentificadorSistema = nomeSistema
        SULib.glbVersaoRelease = clsVersaoSistema.Completa

        ' abre o banco de dados
        If Not SUSQL.glbDataBaseODBC Is Nothing Then
            ' ja foi aberto o banco de dados ou conectou-se com o unificacao
        Else
            ' == abre o banco de dados

            ' localiza o ini do sistema unificado, este ini deve estar no mesmo diretorio
            ' do ini do sistema
            pathIniSistemaUnificado = System.IO.Path.Combine(SULib.supCaminhoAplicacao(), nomeSistema & ".INI")

            ' The system INI is expected in the application folder as nomeSistema & ".INI".
            ' Failure here throws instead of returning False.
            If SULib.supLePathSistema("", pathIniSistemaUnificado) = False Then
                Throw New Exception("Não foi possível carregar o caminho do sistema.")
            End If

            ' tenta abrir o banco de dados com o caminho localizado
            If Not SUSQL.supAbreBancoDadosODBC(pathIniSistemaUnificado) Then
                Throw New Exception("Não foi possível abrir o banco de dados.")
            End If

        End If

        ' This runs only once one of the branches has completed. The opening branch throws if the
        ' database cannot be opened.
        clsInicializacaoSistema.Inicializa()

        SUSQL.glbDataBaseODBC.QueryTimeout = Nothing 'sem tempo de espera pois o db_datawriter continua dando erro de timeout

        glbGenericas.BuscaDadosCliente()

        glbGenericas.PropriedadeTemporaria("VisualizacaoRelatorios") = True 'seta por default a nova forma de exibição dos relatórios
        glbGenericas.PropriedadeTemporaria("DuplaCustodiaAcao") = True

        Return True

    End Function

    Public Overridable Function InicializarUsuario() As Boolean

        XLIB.glbAtualizarLicWeb = True

        Return True

    End Function

    ''' <summary>
    ''' Reads DSVALOR from PARAMETROSGERAIS in the named database. It returns "" when no row matches
    ''' the key.
    ''' </summary>
    Private Function LeParametroBaseAtual(dsChave As String, NomeBase As String) As String
        Using query As New clsQuery
            With query
                .Append("Select DSVALOR")
                ' Closing brackets are doubled so NomeBase cannot end the bracketed name early.
                .Append("  FROM [{0}].dbo.PARAMETROSGERAIS", NomeBase.Replace("]", "]]"))
                ' Single quotes are doubled so the key stays inside the string literal.
                .Append(" WHERE DSCHAVE = '{0}'", dsChave.Replace("'", "''"))
                .Open()

                If Not .HasRecords Then Return ""

                Return query("DSVALOR").AsString


            End With
        End Using
    End Function

    Public Function VerificaIntegracaoMELVIREN(ByVal NomeBase As String) As Boolean
        ' Only clients with UF "PR" are checked. Any other value, including a missing parameter,
        ' returns True.
        If LeParametroBaseAtual("UF", NomeBase) = "PR" Then
            Dim caminhoMelviRenTestar As New clsCaminhoMELVIREN(LeParametroBaseAtual("CaminhoMELVIREN", NomeBase), LeParametroBaseAtual("BaseMELVIREN", NomeBase))

            ' Outside the desktop environment, the INI folder is replaced by the application
            ' folder.
            If SULib.supAmbienteDesktop() = False Then
                caminhoMelviRenTestar.CaminhoIni = SULib.supCaminhoAplicacao()
            End If

            ' A missing MELVIREN.ini is reported only when the path validates. The user sees a message
            ' and the result is False.
            If caminhoMelviRenTestar.ValidaCaminhoMELVIREN Then
                If Not System.IO.File.Exists(caminhoMelviRenTestar.CaminhoIni & "\MELVIREN.ini") Then
                    SULib.supSMsgBox("Não foi possível abrir a conexão com a base do MELVIREN a partir do caminho do INI padrão. Verificar se há arquivo INI no caminho padrão.", vbOKOnly)
                    Return False
                End If
            End If
        End If
        Return True
    End Function

End Class
