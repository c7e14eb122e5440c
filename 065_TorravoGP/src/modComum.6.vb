' Converts text to upper-case plain ASCII, fills SULibrary containers from queries on the company,
' general or work database, renumbers the calculation order of Verba rows, and opens the ODBC
' connection, reading DSN, UID and PWD from the INI file before opening the work database. The
' progress-window routines share glbInstanciaProgresso and LocJanelaInstanciaProgresso.
' InstanciaProgressoCria either opens a window or hands its messages to
' InstanciaProgressoAtualiza. InstanciaProgressoAtualiza either updates the window or hands off to
' InstanciaProgressoCria. InstanciaProgressoDestroi closes the window.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB

Partial Module modComum

    ''' <summary>
    ''' Builds the result one character at a time, so output length equals input length. Accented
    ''' Latin letters, ç, ñ, ý/ÿ and º/ª become their base capital. Other characters from 32 to 126
    ''' pass through, and anything else becomes a space. Example: "Ação nº" gives "AcAo nO", and the
    ''' final UCase makes it "ACAO NO".
    ''' </summary>
    Function funTiraAcentuacao(pLinha As String)
        ' Esta funcao tem por objetivo converter as palavras contendo acentuacao
        ' em relacao a leitura.
        Dim locPosicao As Short
        Dim auxConverte As String
        Dim locResultado As String

        auxConverte = ""
        locResultado = ""

        For locPosicao = 1 To Len6(pLinha)
            ' Problema com pontuacao ao mesclar
            On Error GoTo Etrata
            ' The later Resume Next is the handler in force inside the loop, so an error on one
            ' character lets the loop go on with the next.
            On Error Resume Next
            auxConverte = Mid(pLinha, locPosicao, 1)
            Select Case auxConverte
                Case "á", "à", "â", "ä", "ã"
                    auxConverte = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    auxConverte = "A"
                Case "é", "è", "ê", "ë"
                    auxConverte = "E"
                Case "É", "È", "Ê", "Ë"
                    auxConverte = "E"
                Case "í", "ì", "î", "ï"
                    auxConverte = "I"
                Case "Í", "Ì", "Î", "Ï"
                    auxConverte = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    auxConverte = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    auxConverte = "O"
                Case "ú", "ù", "û", "ü"
                    auxConverte = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    auxConverte = "U"
                Case "ý", "ÿ"
                    auxConverte = "Y"
                Case "Ý"
                    auxConverte = "Y"
                Case "ç"
                    auxConverte = "C"
                Case "Ç"
                    auxConverte = "C"
                Case "ñ"
                    auxConverte = "N"
                Case "Ñ"
                    auxConverte = "N"
                Case "º"
                    auxConverte = "O"
                Case "ª"
                    auxConverte = "A"
                Case Else
                    ' Only printable ASCII is kept; a tab (9) or "§" (167) lands here and becomes
                    ' a space.
                    If Asc(auxConverte) > 31 And Asc(auxConverte) < 127 Then
                        'OK está entre os ASCII válidos
                    Else
                        auxConverte = " "
                    End If
            End Select
            locResultado = locResultado & auxConverte
        Next locPosicao

        ' Upper-casing runs last, so plain lower-case letters passed through by Case Else also
        ' become capitals.
        funTiraAcentuacao = UCase(locResultado)

        Exit Function
Etrata:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical + vbOKOnly)
        Exit Function
    End Function

    ''' <summary>
    ''' Each wrapper only chooses which native/ODBC database pair CarregaSQL reads from: company,
    ''' general (SULibrary globals) or work.
    ''' </summary>
    Public Sub CarregaSQL_GPEmpresa(parSQL As String, parContainer As SULibrary.clsContainer)
        CarregaSQL(parSQL, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, parContainer)
    End Sub

    Public Sub CarregaSQL_GPG(parSQL As String, parContainer As SULibrary.clsContainer)
        CarregaSQL(parSQL, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, parContainer)
    End Sub

    Public Sub CarregaSQL_GPWork(parSQL As String, parContainer As SULibrary.clsContainer)
        CarregaSQL(parSQL, glbDatabaseWork, glbDataBaseWorkODBC, parContainer)
    End Sub

    Public Sub CarregaSQL(parSQL As String, parDataBase As DAODatabase, parDatabaseODBC As DAODatabase, parContainer As SULibrary.clsContainer)
        Dim locRs As DAORecordset

        On Error GoTo TrataErro    'Executa sempre que um erro ocorrer

        ' When the recordset cannot be created the sub returns before touching the container, so
        ' its previous rows remain.
        If Not SULibrary.modSUSQL.supCreateRecordset(parSQL, 0, parDataBase, parDatabaseODBC, SULibrary.TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, locRs) Then
            Exit Sub
        End If

        ' Rows are always cleared first, so repeated calls replace the contents rather than
        ' append.
        parContainer.DeleteAll()

        ' Field definitions are taken from the recordset only when the container has none; a
        ' container that already has fields keeps its own list.
        If parContainer.FieldCount = 0 Then parContainer.LoadFieldsFromRecordset(locRs)

        parContainer.LoadFromRecordset(locRs, False)

        locRs.Close()
        Exit Sub

TrataErro:
        ' Any runtime error shows the library's translated error text and leaves the container as
        ' far as loading got.
        Call supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Sub
    End Sub

    Public Function EH_Modulo_Principal() As Boolean
        ' The executable name is upper-cased first, so "gp" and "GP" both count as the main
        ' module.
        EH_Modulo_Principal = UCase(App6.EXEName) = "GP"
    End Function

    Public Function EH_Modulo_IG() As Boolean
        EH_Modulo_IG = UCase(App6.EXEName) = "GPIG"
    End Function

    Public Function ValidaCompatibilidadeVersoesExtratorEComunicador() As Boolean
        ' #50860 - Se não estiver no módulo principal, retorna compatível 
        ' para validar apenas 1 vez 
        If EH_Modulo_Principal() = False Then
            ValidaCompatibilidadeVersoesExtratorEComunicador = True
            Exit Function
        End If

        ' In the main module the result is whatever the eSocial compatibility check returns.
        ValidaCompatibilidadeVersoesExtratorEComunicador = eSocial_EhCompativelVersoesExtratorEComunicador()
    End Function

    Public Sub Resequencializar(PLimite As Short)
        ' Resequencializar os codigos de sequencia de calculo
        Dim locRs1 As DAORecordset
        Dim locRs2 As DAORecordset
        Dim locSequenciaCalculo As Short

        ' Renumbering below runs only when the highest sqCalculo is at least PLimite; otherwise
        ' the table is left as is.
        glbSQL = "SELECT Max(sqCalculo) as MaiorSequencia from Verba"
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, locRs1) Then
            Exit Sub
        End If

        If Not locRs1.EOF Then
            If locRs1![MaiorSequencia].Value >= PLimite Then
                locSequenciaCalculo = 0

                glbSQL = "SELECT * FROM Verba ORDER BY sqCalculo"
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, locRs2) Then
                    Exit Sub
                End If

                ' All updates share one transaction; a failed update rolls back every change so
                ' far and closes both recordsets before leaving.
                SULibrary.modSUSQL.supBeginTrans()
                While Not locRs2.EOF
                    ' Rows come in ascending sqCalculo and each gets its 1-based position, but a
                    ' row is updated only when that position is lower than its value. Sequences
                    ' therefore only shrink: 5, 9, 12 with PLimite 10 become 1, 2, 3.
                    locSequenciaCalculo = locSequenciaCalculo + 1
                    If locSequenciaCalculo < locRs2![SqCalculo].Value Then
                        glbSQL = "UPDATE Verba SET "
                        glbSQL = glbSQL & "sqCalculo = " & locSequenciaCalculo
                        glbSQL = glbSQL & " WHERE "
                        ' CdVerba is concatenated without quotes, so it is treated as a numeric
                        ' key.
                        glbSQL = glbSQL & "CdVerba = " & locRs2![cdVerba].Value
                        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
                            locRs1.Close()
                            locRs2.Close()
                            SULibrary.modSUSQL.supRollback()
                            Exit Sub
                        End If
                    End If
                    locRs2.MoveNext()
                End While
                SULibrary.modSUSQL.supCommitTrans()
                locRs2.Close()
            End If
        End If
        locRs1.Close()
    End Sub

    Public Sub PosicionaObjeto(ByVal pObjeto As Object, pVlTop As Short, pVlLeft As Short, pVlWidth As Short, pVlHeight As Short)
        ' Late binding under Option Strict Off lets any object exposing Top, Left, Width and
        ' Height be placed this way.
        pObjeto.Top = pVlTop
        pObjeto.Left = pVlLeft
        pObjeto.Width = pVlWidth
        pObjeto.Height = pVlHeight
    End Sub

    ' Gravar empresa escolhida como padrão 
    Public Sub GravaPreferenciadoUsuario()
        ' Gravar empresa default escolhida pelo Usuário 

        glbSQL = "UPDATE Usuario SET "
        ' Both codes are concatenated as numbers; the update runs on the general database, and a
        ' failure only ends the sub.
        glbSQL = glbSQL & "CdEmpresaPreferencia = " & glbCdEmpresa
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "CdUsuario = " & SULibrary.modSULIB.glbCdUsuario
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    'inicio-Spinner
    Public Sub InstanciaProgressoCria(Optional parTitulo As String = "", Optional parImagem As Short = 1, Optional parBotaCancela As Boolean = False, Optional parMsg1 As String = "", Optional parMsg2 As String = "", Optional parMsg3 As String = "", Optional parMsg4 As String = "", Optional parMostraBarra As Boolean = False)

        Dim msg As String

        ' A window reached only through lazy creation is dropped so that a new one is built with
        ' this call's title, image and buttons.
        If glbInstanciaProgresso_lazy IsNot Nothing AndAlso glbInstanciaProgresso_lazy.CreatedByLazy Then glbInstanciaProgresso_lazy = Nothing

        If glbInstanciaProgresso_lazy Is Nothing Then
            Dim titulo As String
            Dim imagem As frmWaitProgressImage = frmWaitProgressImage.wpiNone
            ' Code 1 selects the process image and 2 the printer image; any other number is used
            ' unchanged as the frmWaitProgressImage value.
            Select Case parImagem
                Case 1
                    imagem = frmWaitProgressImage.wpiProcess
                Case 2
                    imagem = frmWaitProgressImage.wpiPrinter
                Case Else
                    imagem = parImagem
            End Select

            titulo = "Aguarde..."
            ' A blank or space-only title falls back to "Aguarde..."; TitleEmpty below records
            ' that none was given.
            If parTitulo.Trim <> String.Empty Then titulo = parTitulo

            msg = ""
            ' Non-blank lines are joined with vbCr, and a blank first line leaves a leading vbCr:
            ' ("", "Lendo", "", "Fim") gives vbCr & "Lendo" & vbCr & "Fim".
            If Not String.IsNullOrEmpty(parMsg1.Trim) Then msg = parMsg1
            If Not String.IsNullOrEmpty(parMsg2.Trim) Then msg = msg & vbCr & parMsg2
            If Not String.IsNullOrEmpty(parMsg3.Trim) Then msg = msg & vbCr & parMsg3
            If Not String.IsNullOrEmpty(parMsg4.Trim) Then msg = msg & vbCr & parMsg4

            ' The progress bar appears only when parMostraBarra is True.
            glbInstanciaProgresso = New clsWait(mdiPrincipal, titulo, msg, parBotaCancela, IIf(parMostraBarra, frmWaitProgressType.wptSingle, frmWaitProgressType.wptNone), "", "", 0, 0, imagem)
            glbInstanciaProgresso.TitleEmpty = (parTitulo.Trim = String.Empty)
            LocJanelaInstanciaProgresso = True

        Else
            ' With a window already open only its messages change; title, image, cancel button and
            ' bar stay as first created.
            InstanciaProgressoAtualiza(parMsg1, parMsg2, parMsg3, parMsg4)
        End If
    End Sub

    ''' <summary>Shows the messages in the progress window (opening it when none is open); True
    ''' when its user has asked to cancel (modATOLEGAL's loop tests it).</summary>
    Public Function InstanciaProgressoAtualiza(Optional parMsg1 As String = "", Optional parMsg2 As String = "", Optional parMsg3 As String = "", Optional parMsg4 As String = "", Optional parValor As Double = 0) As Boolean
        Dim msg As String

        If glbInstanciaProgresso_lazy IsNot Nothing AndAlso glbInstanciaProgresso_lazy.CreatedByLazy Then glbInstanciaProgresso_lazy = Nothing

        If glbInstanciaProgresso_lazy Is Nothing Then
            ' Cria and Atualiza call each other only in opposite states, so the hand-off stops
            ' after one step. A window opened here has the default title, the process image, no
            ' cancel button and no bar.
            InstanciaProgressoCria("", 1, False, parMsg1, parMsg2, parMsg3, parMsg4)

        Else
            msg = ""
            If Not String.IsNullOrEmpty(parMsg1.Trim) Then msg = parMsg1
            If Not String.IsNullOrEmpty(parMsg2.Trim) Then msg = msg & vbCr & parMsg2
            If Not String.IsNullOrEmpty(parMsg3.Trim) Then msg = msg & vbCr & parMsg3
            If Not String.IsNullOrEmpty(parMsg4.Trim) Then msg = msg & vbCr & parMsg4

            glbInstanciaProgresso.Message = msg
        End If

        'fim-Spinner
        Return glbInstanciaProgresso_lazy IsNot Nothing AndAlso glbInstanciaProgresso_lazy.Cancelado
    End Function

    Public Sub InstanciaProgressoDestroi()
        If glbInstanciaProgresso IsNot Nothing Then
            ' Clearing the global after Finalize makes the next Cria open a fresh window; the flag
            ' is reset even when nothing was open.
            glbInstanciaProgresso.Finalize()
            glbInstanciaProgresso = Nothing
        End If
        LocJanelaInstanciaProgresso = False
    End Sub

    Public Sub Abre_Database()
        ' Esta funcao conecta o aplicativo contabil ao respectivo database dos valores contabeis.
        Dim temp As String
        Dim locResult As Short

        ' Errors in this routine are ignored; failure of the ODBC open is detected through its
        ' return value instead.
        On Error Resume Next

        ' Left(App6.Path, 2) is the drive part, such as "C:". Changing drive and folder makes
        ' relative paths resolve from the application folder.
        ChDrive(Left(App6.Path, 2))
        ChDir(App6.Path)

        DBEngine6.DefaultUser = "APPUSER"
        DBEngine6.DefaultPassword = "<DB_PASSWORD>"

        ' Clears any error left by the drive or folder change.
        Err.Number = 0

        If SULibrary.modSUSQL.supAbreBancoDadosODBC(glbCaminhoArquivoINI) = False Then
            ' Without the ODBC connection the application ends here.
            Call ApplicationExit6()
        Else
            ' In DAO a QueryTimeout of 0 removes the query time limit.
            SULibrary.modSUSQL.glbDataBaseODBC.QueryTimeout = 0
            ' Platform 1 skips the INI reads and leaves DSN, UID and PWD empty.
            If SULibrary.modSUSQL.glbPlataforma <> 1 Then
                temp = Space(128)

                ' GetPrivateProfileString fills the 128-space buffer and returns the count of
                ' characters copied, so Left(temp, locResult) drops the padding. A missing key
                ' yields 0 and an empty value.
                locResult = GetPrivateProfileString("ODBC", "DSN", "", temp, 128, glbCaminhoArquivoINI)

                If Left(temp, locResult) = "" Then
                    glbDSN = ""
                Else
                    glbDSN = Left(temp, locResult)
                End If
            Else
                glbDSN = ""
            End If

            If SULibrary.modSUSQL.glbPlataforma <> 1 Then
                temp = Space(128)

                ' UID is read before PWD because it is the key passed to the decryption below.
                locResult = GetPrivateProfileString("ODBC", "UID", "", temp, 128, glbCaminhoArquivoINI)

                If Left(temp, locResult) = "" Then
                    glbUID = ""
                Else
                    glbUID = Left(temp, locResult)
                End If
            Else
                glbUID = ""
            End If

            If SULibrary.modSUSQL.glbPlataforma <> 1 Then
                temp = Space(128)

                locResult = GetPrivateProfileString("ODBC", "PWD", "", temp, 128, glbCaminhoArquivoINI)

                If Left(temp, locResult) = "" Then
                    glbPWD = ""
                Else
                    glbPWD = SULibrary.modSUCRYPTO.supDescriptografaXOR(Left(temp, locResult), glbUID)
                End If
            Else
                glbPWD = ""
            End If

            ' The work database opens only after the main connection and the credentials are set.
            Abre_DataBase_Work()
        End If

    End Sub

End Module
