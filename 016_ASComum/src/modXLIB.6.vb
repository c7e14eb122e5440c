' Works out where the CPODBC.INI integration file lives for the CM and PP systems, builds the
' inputs for development reports and TB publishing, and runs lookups and description checks on the
' TCE family, subfamily and unit-of-measure tables. Each database read goes through
' supCreateRecordset, which leaves its rows in the shared glbSnapShot, or through a local
' clsContainer. The lookups set the shared glb* query settings, call supConsultaTabela or
' supConsultaTabela2, and then read and clear glbItemSelect. Errors caught in the path and TCE
' routines are shown through supSMsgBox and not rethrown, so the caller gets an empty or Nothing
' result. The TB parameter builder re-raises its errors instead.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports System.IO

Partial Public Module modXLIB

    ''' <summary>
    ''' Starts from the IAES_CAMINHOCPINI parameter. Only when that is empty does it fall back to
    ''' the CAMINHOCPODBC key in the parametrosgerais table of the integrated partner base.
    ''' </summary>
    Public Function funVerificaCaminhoCPExistenteParaExecutavelIAES() As String

        Dim caminhoCP = ""

        Try

            caminhoCP = funLeParametro(IAES_CAMINHOCPINI)

            ' A CM system with PP integration reads the PP base, qualified as NomeBase.dbo. Both
            ' conditions are tested together because the fallback only makes sense when the
            ' parameter gave nothing and a partner base exists.
            If glbSistema.Sistema = enuSistemas.CM AndAlso (caminhoCP = String.Empty And glbSistema.IntegracaoPP.Integrado) Then
                glbSQL = "SELECT dsvalor FROM  " & glbSistema.IntegracaoPP.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'CAMINHOCPODBC'"
                ' If the query fails, the function leaves before its result is assigned, so it
                ' returns Nothing rather than an empty string.
                If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If

                ' A missing row leaves caminhoCP empty, and a null DsValor is turned into
                ' String.Empty.
                If Not glbSnapShot.EOF Then caminhoCP = If(IsNull(glbSnapShot("DsValor").Value), String.Empty, glbSnapShot("DsValor").Value)
            End If

            ' Mirror of the CM case: a PP system with CM integration reads the CM base. Only one
            ' of the two blocks can match a given system.
            If glbSistema.Sistema = enuSistemas.PP AndAlso (caminhoCP = String.Empty And glbSistema.IntegracaoCM.Integrado) Then
                glbSQL = "SELECT dsvalor FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'CAMINHOCPODBC'"
                If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then caminhoCP = If(IsNull(glbSnapShot("DsValor").Value), String.Empty, glbSnapShot("DsValor").Value)
            End If

            funVerificaCaminhoCPExistenteParaExecutavelIAES = caminhoCP

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Sends the call to the CM or PP resolver for the given year. Any other system gets the empty
    ''' string set first.
    ''' </summary>
    Public Function funVerificaCaminhoDeIntegracaoComCP(parAno As Short) As String

        Try
            funVerificaCaminhoDeIntegracaoComCP = ""

            If glbSistema.Sistema = enuSistemas.CM Then funVerificaCaminhoDeIntegracaoComCP = funVerificaCaminhoDeIntegracaoComCMCP(parAno)
            If glbSistema.Sistema = enuSistemas.PP Then funVerificaCaminhoDeIntegracaoComCP = funVerificaCaminhoDeIntegracaoComPPCP(parAno)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Looks up the PP-side path for parAno and, if that gives nothing, the CM base's entry with
    ''' idIntegracao = 2.
    ''' </summary>
    Private Function funVerificaCaminhoDeIntegracaoComPPCP(parAno As Short) As String

        Dim caminho = ""

        Try

            ' The year is joined into the SQL directly, so parAno must be a plain number.
            glbSQL = "select dsCaminho from ParametrosIntegracaoPPCP where DtExercicio = " & parAno
            If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                If IsNull(glbSnapShot("DsCaminho").Value) Then
                    caminho = String.Empty
                ElseIf Not supAmbienteDesktop() Then
                    caminho = Path.Combine(supCaminhoAplicacao(), parAno, "CPODBC.INI")
                Else
                    ' On the desktop the stored value is returned as it is, with no file name
                    ' added, unlike the CM fallback below.
                    caminho = glbSnapShot("DsCaminho").Value
                End If
            End If

            ' The fallback runs only when no local row matched or its DsCaminho was null, and only
            ' if CM integration is on.
            If glbSistema.IntegracaoCM.Integrado And caminho = String.Empty Then
                glbSQL = "SELECT dsCaminho FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.PARAMETROSINTEGRACAOCMCP WHERE idIntegracao = 2 and DtExercicio = " & parAno
                If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    If IsNull(glbSnapShot("DsCaminho").Value) Then
                        caminho = String.Empty & "\CPODBC.INI"
                    ElseIf Not supAmbienteDesktop() Then
                        caminho = Path.Combine(supCaminhoAplicacao(), parAno, "CPODBC.INI")
                    Else
                        ' Here the file name is added to the stored folder with a backslash.
                        caminho = glbSnapShot("DsCaminho").Value & "\CPODBC.INI"
                    End If
                End If
            End If

            funVerificaCaminhoDeIntegracaoComPPCP = caminho

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the PP resolver, seen from the CM side. It reads the local idIntegracao = 2
    ''' row for the year first, then the PP base's table.
    ''' </summary>
    Private Function funVerificaCaminhoDeIntegracaoComCMCP(parAno As Short) As String

        Dim caminho = ""

        Try
            glbSQL = "select dsCaminho from ParametrosIntegracaoCMCP where idIntegracao = 2 and DtExercicio = " & parAno

            If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                If IsNull(glbSnapShot("DsCaminho").Value) Then
                    caminho = String.Empty
                ElseIf Not supAmbienteDesktop() Then
                    caminho = Path.Combine(supCaminhoAplicacao(), parAno)
                Else
                    caminho = glbSnapShot("DsCaminho").Value
                End If

                ' The file name is added in every branch once a row exists, so caminho is then
                ' never empty. The PP fallback below therefore runs only when no local row
                ' matched.
                caminho = Path.Combine(caminho, "CPODBC.INI")

            End If

            If glbSistema.IntegracaoPP.Integrado And caminho = String.Empty Then
                glbSQL = "SELECT dsCaminho FROM " & glbSistema.IntegracaoPP.NomeBase & ".dbo.ParametrosIntegracaoPPCP WHERE dtExercicio = " & parAno
                If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If
                If Not glbSnapShot.EOF Then
                    If IsNull(glbSnapShot("DsCaminho").Value) Then
                        caminho = String.Empty
                    ElseIf Not supAmbienteDesktop() Then
                        ' In the fallback, a stored PP value is returned as it is on the desktop.
                        ' Outside it, the path is rebuilt under the application folder.
                        caminho = Path.Combine(supCaminhoAplicacao(), parAno, "CPODBC.INI")
                    Else
                        caminho = glbSnapShot("DsCaminho").Value
                    End If
                End If
            End If

            funVerificaCaminhoDeIntegracaoComCMCP = caminho

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Wraps the text in double quotes, so abc becomes "abc". Quotes already inside parStr are not
    ''' escaped.
    ''' </summary>
    Public Function QuoteStr(parStr As String) As String
        QuoteStr = """" & parStr & """"
    End Function

#Region "Funções para relatório de desenvolvimento"

    ''' <summary>
    ''' Builds a report object from a file in the application's Relatorios folder. The object gets
    ''' the ODBC connection, variables from the arguments, and, for a positive report code, that
    ''' report's PARAMETROSRELATORIO row.
    ''' </summary>
    Public Function fugCreateDevReport(parcdRelatorio As Short, parArquivo As String, _
                                        parCdUG As String, _
                                        parDtInicial As Date, _
                                        parDtFinal As Date) As clsRelatorioDesenvolvimento


        Dim xtrDadosRelatorioXML As New clsContainer


        ' When the file is missing, a warning is shown and Nothing is returned, so callers must
        ' test for Nothing before using the report.
        If Not New VBLibrary.VB6FileSystemObject().FileExists(supCaminhoAplicacao() & "\Relatorios\" & parArquivo) Then
            supSMsgBox("Arquivo " & supCaminhoAplicacao() & "\Relatorios\" & parArquivo & " não encontrado.", 48)
            Return Nothing
        End If

        fugCreateDevReport = New clsRelatorioDesenvolvimento

        fugCreateDevReport.CaminhoRelatorio = supCaminhoAplicacao() & "\Relatorios\" & parArquivo
        ' The connection is registered under the system identifier, which is also passed below as
        ' the dsSistema variable.
        fugCreateDevReport.AdicionaConexao(glbGenericas.CodigoIdentificadorSistema, glbDataBaseODBC.Connect)

        fugCreateDevReport.ConfiguraVariavel("cdRelatorio", parcdRelatorio)
        fugCreateDevReport.ConfiguraVariavel("dsSistema", glbGenericas.CodigoIdentificadorSistema)
        fugCreateDevReport.ConfiguraVariavel("nmBanco", glbSistema.NomeBase)
        fugCreateDevReport.ConfiguraVariavel("CDUG", parCdUG)
        ' Both dates are sent as YYYY-MM-DD followed by 00:00, so dtFinal marks the start of the
        ' final day, not its end.
        fugCreateDevReport.ConfiguraVariavel("dtInicial", VB6Methods.Format6(parDtInicial, "YYYY-MM-DD", 0, 0) & " 00:00")
        fugCreateDevReport.ConfiguraVariavel("dtFinal", VB6Methods.Format6(parDtFinal, "YYYY-MM-DD", 0, 0) & " 00:00")

        ' A code of zero or less skips the parameters query, and no XML container is added.
        If parcdRelatorio > 0 Then

            xtrDadosRelatorioXML.LoadFromSQL("SELECT nmRelatorio " & _
                                                 "       ,dsTextoFinal " & _
                                                 "       ,dsCaminhoFigura " & _
                                                 "  FROM PARAMETROSRELATORIO " & _
                                                 " WHERE cdRelatorio = " & parcdRelatorio, glbDataBaseODBC, 0, False)

            ' The container is named ParametrosRelatorio and added under the key XML, which is how
            ' the report gets its name, closing text and picture path.
            xtrDadosRelatorioXML.Name = "ParametrosRelatorio"

            fugCreateDevReport.AdicionaContainer("XML", xtrDadosRelatorioXML)

        End If
    End Function

    ''' <summary>
    ''' Builds a pipe-separated command wrapped in angle brackets. For example, base X, theme 3,
    ''' report 10, no validity dates and an empty unit code give
    ''' &lt;PUBLICA_TB|X||2|3|10|||9999&gt;.
    ''' </summary>
    Public Function funParametrosRelatorioTB(parcdRelatorio As Short, parcdTemaTorravoTB As Short,
                                             ByRef parcdUnidadeGestora As String, Optional parVigenciaInicial As String = "",
                                             Optional parVigenciaFinal As String = "") As String

        Dim parametroTB = ""

        Try

            funParametrosRelatorioTB = ""

            parametroTB = "<PUBLICA_TB|"

            parametroTB = parametroTB & glbSistema.NomeBase & "|"
            parametroTB = parametroTB & "|"
            parametroTB = parametroTB & "2|"
            parametroTB = parametroTB & parcdTemaTorravoTB & "|"
            parametroTB = parametroTB & parcdRelatorio & "|"

            ' Each validity date is optional. When it is absent, its field stays as an empty slot
            ' between pipes, so the positions of the fields never shift.
            If parVigenciaInicial <> "" Then
                parametroTB = parametroTB & VB6Methods.Format6(parVigenciaInicial, "DD/MM/YYYY", 0, 0) & "|"
            Else
                parametroTB = parametroTB & "|"
            End If

            If parVigenciaFinal <> "" Then
                parametroTB = parametroTB & VB6Methods.Format6(parVigenciaFinal, "DD/MM/YYYY", 0, 0) & "|"
            Else
                parametroTB = parametroTB & "|"
            End If

            ' Because parcdUnidadeGestora is ByRef, the caller's own variable is also changed to
            ' 9999 when it came in empty.
            If parcdUnidadeGestora = "" Then parcdUnidadeGestora = "9999"
            ' The 0000 pattern pads the unit code to four digits, for example 12 becomes 0012.
            parametroTB = parametroTB & VB6Methods.Format6(parcdUnidadeGestora, "0000", 0, 0)

            funParametrosRelatorioTB = parametroTB & ">"
        Catch ex As Exception
            ' Unlike the other routines here, the error goes back to the caller instead of being
            ' shown.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

#End Region

#Region "Tabelas Auxiliares"

#Region "TCE"

    ''' <summary>
    ''' Opens the lookup dialog on TIPO_FAMILIA_TCE for one country and state, and returns the
    ''' chosen CD_TIPO_FAMILIA.
    ''' </summary>
    Public Function funConsultaFamiliaTCE(parUF As String, parCdPais As Short, parCdUF As Short) As String

        Try

            glbTituloConsulta = "Família TCE/" & parUF
            glbNomeTabela = "TIPO_FAMILIA_TCE"
            glbCampo = "CD_TIPO_FAMILIA @DS_TIPO_FAMILIA"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "CD_TIPO_FAMILIA"
            glbConnect = glbDataBaseODBC.Connect

            glbSQL = "SELECT CD_TIPO_FAMILIA, DS_TIPO_FAMILIA FROM TIPO_FAMILIA_TCE "
            glbSQL = glbSQL & "WHERE CD_PAIS = " & parCdPais
            glbSQL = glbSQL & "AND CD_UF = " & parCdUF

            ' supConsultaTabela2 reads the glb* settings assigned above and receives the SQL
            ' explicitly. Those settings must be assigned before the call.
            Call supConsultaTabela2("", glbSQL)

            ' glbItemSelect is reset to null after being read so a later lookup cannot return this
            ' stale choice. If nothing was picked, the function returns without a value.
            If glbItemSelect <> "" Then funConsultaFamiliaTCE = glbItemSelect : glbItemSelect = VB6VariantMethods.Null6

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Same lookup as for families. It is limited to subfamilies whose FK_TIPO_FAMILIA_TCE matches
    ''' the family's key returned by funRetornaPKIDFamiliaTCE.
    ''' </summary>
    Public Function funConsultaSubFamiliaTCE(parCdFamilia As Short, parUF As String, parCdPais As Short, parCdUF As Short) As String

        Try
            glbTituloConsulta = "Subfamília TCE/" & parUF
            glbNomeTabela = "TIPO_SUBFAMILIA_TCE"
            glbCampo = "CD_SUBTIPO_FAMILIA @DS_SUBTIPO_FAMILIA"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "CD_SUBTIPO_FAMILIA"
            glbConnect = glbDataBaseODBC.Connect

            glbSQL = " SELECT CD_SUBTIPO_FAMILIA, DS_SUBTIPO_FAMILIA FROM TIPO_SUBFAMILIA_TCE "
            glbSQL = glbSQL & " WHERE CD_PAIS = " & parCdPais
            glbSQL = glbSQL & " AND CD_UF = " & parCdUF
            glbSQL = glbSQL & " AND FK_TIPO_FAMILIA_TCE = " & funRetornaPKIDFamiliaTCE(parCdFamilia)

            Call supConsultaTabela2("", glbSQL)

            If glbItemSelect <> "" Then funConsultaSubFamiliaTCE = glbItemSelect : glbItemSelect = VB6VariantMethods.Null6

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns the family's description, or an empty string when no row matches.
    ''' </summary>
    Public Function funRetornaDescricaoFamiliaTCE(parCdFamilia As Short, parCdPais As Short, parCdUF As Short) As String

        Dim vSQL As String = ""
        Dim vXTR As New clsContainer

        Try
            funRetornaDescricaoFamiliaTCE = ""

            vSQL = "SELECT DS_TIPO_FAMILIA FROM TIPO_FAMILIA_TCE "
            vSQL = vSQL & "WHERE CD_PAIS = " & parCdPais
            vSQL = vSQL & "AND CD_UF = " & parCdUF
            vSQL = vSQL & "AND CD_TIPO_FAMILIA = " & parCdFamilia

            vXTR.LoadFromSQL(vSQL)

            If Not vXTR.EOF Then

                funRetornaDescricaoFamiliaTCE = vXTR.FieldByName("DS_TIPO_FAMILIA").AsString

            Else
                ' A code of zero or less returns empty without a message, so a blank field does
                ' not raise a "not registered" warning.
                If parCdFamilia > 0 Then supSMsgBox("Família não cadastrada.", 48)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Finds the subfamily through country, state, code and parent family key, returning empty when
    ''' no row matches.
    ''' </summary>
    Public Function funRetornaDescricaoSubFamiliaTCE(parCdSubFamilia As Short, parCdFamilia As Short, parCdPais As Short, parCdUF As Short, Optional parGrava As Boolean = False) As String

        Dim vSQL As String = ""
        Dim vXTR As New clsContainer

        Try
            funRetornaDescricaoSubFamiliaTCE = ""

            vSQL = "SELECT DS_SUBTIPO_FAMILIA FROM TIPO_SUBFAMILIA_TCE "
            vSQL = vSQL & " WHERE CD_PAIS = " & parCdPais
            vSQL = vSQL & " AND CD_UF = " & parCdUF
            vSQL = vSQL & " AND CD_SUBTIPO_FAMILIA = " & parCdSubFamilia
            vSQL = vSQL & " AND FK_TIPO_FAMILIA_TCE = " & funRetornaPKIDFamiliaTCE(parCdFamilia)

            vXTR.LoadFromSQL(vSQL)

            If Not vXTR.EOF Then
                funRetornaDescricaoSubFamiliaTCE = vXTR.FieldByName("DS_SUBTIPO_FAMILIA").AsString
            Else
                ' The warning is shown only for a positive code, and is held back when parGrava is
                ' True.
                If parCdSubFamilia > 0 And Not parGrava Then supSMsgBox("Subfamília não cadastrada.", 48)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the subfamily exists under the given family's key. Otherwise it warns
    ''' and returns False, including when an error is caught.
    ''' </summary>
    Public Function funSubfamiliaTCEVinculadoFamiliaTCE(parCdSubFamilia As Short, parCdFamilia As Short, parCdPais As Short, parCdUF As Short, Optional parGrava As Boolean = False) As Boolean

        Dim vSQL As String = ""
        Dim vXTR As New clsContainer
        Dim vDescFamilia As String = ""
        Dim vDescSubfamilia As String = ""

        funSubfamiliaTCEVinculadoFamiliaTCE = False

        Try

            vSQL = " SELECT SF.DS_SUBTIPO_FAMILIA, SF.CD_SUBTIPO_FAMILIA, "
            vSQL = vSQL & " F.DS_TIPO_FAMILIA, F.CD_TIPO_FAMILIA "
            vSQL = vSQL & " FROM TIPO_SUBFAMILIA_TCE AS SF "
            vSQL = vSQL & " INNER JOIN TIPO_FAMILIA_TCE AS F ON F.CD_PAIS = SF.CD_PAIS "
            vSQL = vSQL & "                           AND F.CD_UF = SF.CD_UF "
            vSQL = vSQL & "                           AND F.PKID = SF.FK_TIPO_FAMILIA_TCE "
            vSQL = vSQL & " WHERE SF.CD_PAIS = " & parCdPais
            vSQL = vSQL & " AND SF.CD_UF = " & parCdUF
            vSQL = vSQL & " AND SF.CD_SUBTIPO_FAMILIA = " & parCdSubFamilia
            ' The join also requires the family and subfamily to share country and state, on top
            ' of the key link.
            vSQL = vSQL & " AND SF.FK_TIPO_FAMILIA_TCE = " & funRetornaPKIDFamiliaTCE(parCdFamilia)

            vXTR.LoadFromSQL(vSQL)

            If Not vXTR.EOF Then
                funSubfamiliaTCEVinculadoFamiliaTCE = True
                Exit Function
            Else
                vDescFamilia = String.Empty
                vDescSubfamilia = String.Empty

                ' These calls only build the message. The family call has no parGrava argument, so
                ' it may show its own "not registered" warning first.
                vDescFamilia = funRetornaDescricaoFamiliaTCE(parCdFamilia, parCdPais, parCdUF)
                vDescSubfamilia = funRetornaDescricaoSubFamiliaTCE(parCdSubFamilia, parCdFamilia, parCdPais, parCdUF, parGrava)

                ' A part with no description shows just the code. For example, subfamily 5
                ' described as X and family 2 with no description give A Subfamília (5 - X) não
                ' está vinculada à Família (2).
                supSMsgBox("A Subfamília (" & parCdSubFamilia & If(vDescSubfamilia <> String.Empty, " - " & vDescSubfamilia, "") & ") não está vinculada à Família (" & parCdFamilia & If(vDescFamilia <> String.Empty, " - " & vDescFamilia, "") & ").", 48)
                funSubfamiliaTCEVinculadoFamiliaTCE = False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Opens the lookup on UNIDADE_MEDIDA_TCE for the country and state, and returns the chosen
    ''' SG_UNIDADE_MEDIDA code.
    ''' </summary>
    Public Function funConsultaUnidadeMedidaTCE(parUF As String, parCdPais As Short, parCdUF As Short) As String

        Try

            glbTituloConsulta = "Unidade Medida TCE/" & parUF
            glbNomeTabela = "UNIDADE_MEDIDA_TCE"
            glbCampo = "SG_UNIDADE_MEDIDA @DS_UNIDADE_MEDIDA"
            glbNomeColunas = "[Sigla] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "SG_UNIDADE_MEDIDA"
            glbConnect = glbDataBaseODBC.Connect

            glbSQL = "SELECT SG_UNIDADE_MEDIDA, DS_UNIDADE_MEDIDA FROM UNIDADE_MEDIDA_TCE "
            glbSQL = glbSQL & "WHERE CD_PAIS = " & parCdPais
            glbSQL = glbSQL & "AND CD_UF = " & parCdUF

            ' Unlike the other lookups, the SQL is not passed as an argument. It is only left in
            ' glbSQL before supConsultaTabela is called.
            Call supConsultaTabela("")

            If glbItemSelect <> "" Then funConsultaUnidadeMedidaTCE = glbItemSelect : glbItemSelect = VB6VariantMethods.Null6

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

#End Region

#End Region

End Module
