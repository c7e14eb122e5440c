' Supports a form that takes person data from a server portal and writes it into the local
' registers. It does this through global lookup settings, hand-built SQL strings and
' registry-stored user preferences. zzzConsultaTabela fills the shared glb* globals before
' zzzsupConsultaTabela opens the lookup. The update helpers read field values from
' glfPessoaDadosPessoa and run their statements through supCreateRecordset.
' zzzAtualizaGrauDeInstrucao calls supRollback on failure, while zzzExcluiAnexos opens and closes
' its own transaction. The attachment helpers work on PORTAL_PESSOA_ARQUIVO rows for the current
' glfPortalSevidorInstancia.InstanciaID.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPortalAtualizaCadastro

    Inherits Torravo.GP.frmBase



    ''' <summary>
    ''' Its BackColor holds the user's colour preference for the "Critica" entry, loaded by
    ''' zzzPreferenciaUsuarioLe and saved by zzzPreferenciaUsuarioGrava.
    ''' </summary>
    Public WithEvents picCritica As SUControls.SUPictureBox
    ''' <summary>
    ''' Its BackColor holds the user's colour preference for the "Divergencia" entry, handled by the
    ''' same pair of preference methods as picCritica.
    ''' </summary>
    Public WithEvents picDivergencia As SUControls.SUPictureBox

    ''' <summary>
    ''' Fills the global lookup descriptors for the table named by parTabela, then calls
    ''' zzzsupConsultaTabela to show the lookup. A non-empty parSql replaces the default query but
    ''' keeps that table's titles, columns and return fields. A name that matches no Case leaves the
    ''' globals as the previous call set them, and the lookup still runs. parTela is not read here.
    ''' </summary>
    Private Sub zzzConsultaTabela(ByVal parTabela As Object, Optional ByVal parTela As String = "", Optional ByVal parSql As String = "")

        VB6Methods.Screen6.MousePointer = ERROR_BAD_FORMAT

        ' While a lookup is already active the method returns at once and puts the pointer back to
        ' 0 first, so the cursor set just above is not left in place.
        If glfConsultaAtiva Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        Select Case parTabela
            Case "Municipio"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Município"
                glbNomeTabela = "Municipio"
                ' In each Case, glbTamanhoColunas and glbNomeColunas list one entry per field in
                ' glbCampo, here five of each. Adding a field means extending all three strings
                ' together.
                glbCampo = "[cdMunicipio] @[nmMunicipio] [sgMunicipio] [sgUF] [nmPais]"
                glbTamanhoColunas = "7 40 6 4 4"
                glbNomeColunas = "[Código] [Nome] [Sigla] [UF] [País]"
                glbRetorno = "cdMunicipio nmMunicipio cdUF sgUF cdPais nmPais"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, Pais.nmPais, sgUF, Municipio.cdUF, Municipio.cdPais"
                    glbSQL = glbSQL & " FROM Municipio, Pais, UnidadeFederacao Where Municipio.cdPais = Pais.cdPais and Municipio.cdUF = UnidadeFederacao.cdUF AND Pais.cdPais = UnidadeFederacao.cdPais "

                    ' The country/UF filter is added only when both parameters are numerically
                    ' positive. For example, glbParametro "1" with glbParametro1 "0" adds no
                    ' filter at all, and every municipality is listed.
                    If Val(glbParametro) > 0 And Val(glbParametro1) > 0 Then
                        glbSQL = glbSQL & " and Municipio.cdPais=" & glbParametro
                        glbSQL = glbSQL & " and Municipio.cdUF=" & glbParametro1
                    End If

                    glbSQL = glbSQL & " ORDER BY Municipio.nmMunicipio, sgUF"
                End If

            Case "UF"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Unidade da Federação"
                glbNomeTabela = "UnidadeFederacao"
                glbCampo = "[cdUF] @[sgUF] [nmPais]"
                glbTamanhoColunas = "7 4 30"
                glbNomeColunas = "[Código] [UF] [País]"
                glbRetorno = "cdUF sgUF cdPais nmPais"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT Pais.cdPais, Pais.nmPais, UF.sgUF, UF.cdUF"
                    glbSQL = glbSQL & " FROM Pais, UnidadeFederacao UF Where UF.cdPais = Pais.cdPais"
                    ' glbParametro is read through Val, so its default "0" or an empty value lists
                    ' the states of every country.
                    If Val(glbParametro) > 0 Then
                        glbSQL = glbSQL & " and UF.cdPais=" & glbParametro
                    End If
                    glbSQL = glbSQL & " ORDER BY UF.sgUF"
                End If

            Case "EstadoCivil"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Estado Civil"
                glbNomeTabela = "EstadoCivil"
                glbCampo = "[cdEstadoCivil] @[dsEstadoCivil]"
                glbTamanhoColunas = "7 30"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEstadoCivil dsEstadoCivil"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT *"
                    glbSQL = glbSQL & " FROM EstadoCivil"
                    glbSQL = glbSQL & " ORDER BY dsEstadoCivil"
                End If

            Case "RegimeCasamento"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Regime de Casamento"
                glbNomeTabela = "RegimeCasamento"
                glbCampo = "[cdRegimeCasamento] @[dsRegimeCasamento]"
                glbTamanhoColunas = "7 50"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdRegimeCasamento dsRegimeCasamento"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT *"
                    glbSQL = glbSQL & " FROM RegimeCasamento"
                    glbSQL = glbSQL & " ORDER BY dsRegimeCasamento"
                End If

            Case "GrauDeInstrucao"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Grau de Instrução"
                ' The education-level lookup reads EventoOcorrencia rather than a table of its
                ' own. It is limited to the occurrences of the event code held in
                ' glbcdEventoInstrucao.
                glbNomeTabela = "EventoOcorrencia"
                glbCampo = "[cdOcorrencia] @[dsOcorrencia]"
                glbTamanhoColunas = "7 30"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdOcorrencia dsOcorrencia"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT * FROM EventoOcorrencia"
                    glbSQL = glbSQL & " WHERE cdEvento = " & glbcdEventoInstrucao
                    glbSQL = glbSQL & " ORDER BY dsOcorrencia"
                End If

            Case "CursoGrauDeInstrucao"
                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Curso do Grau de Instrução"
                glbNomeTabela = "EventoOcorrenciaNivel"
                glbCampo = "[cdNivel] @[dsNivel]"
                glbTamanhoColunas = "7 30"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel dsNivel"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT * FROM EventoOcorrenciaNivel"
                    glbSQL = glbSQL & " WHERE cdEvento = " & glbcdEventoInstrucao
                    ' glbParametro is concatenated without Val here, so the caller must set it to
                    ' the chosen education occurrence code before calling. Otherwise the default
                    ' "0" reset at the end of the previous call is used.
                    glbSQL = glbSQL & "  AND cdOcorrencia = " & glbParametro
                    glbSQL = glbSQL & " ORDER BY dsNivel"
                End If

            Case "Nacionalidade"

                glbNomeDatabase = ""
                glbConnect = glbDataBaseODBC.Connect
                glbTituloConsulta = "Nacionalidade"
                glbNomeTabela = "Nacionalidade"
                glbCampo = "[cdNacionalidade] @[dsNacionalidade]"
                glbTamanhoColunas = "7 30"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNacionalidade dsNacionalidade"
                If parSql <> "" Then
                    glbSQL = parSql
                Else
                    glbSQL = "SELECT * FROM Nacionalidade"
                    glbSQL = glbSQL & " ORDER BY dsNacionalidade"
                End If
        End Select

        zzzsupConsultaTabela()
        ' Both parameters go back to "0" after every lookup, so a filter set for one call never
        ' carries over into the next.
        glbParametro = "0"
        glbParametro1 = "0"

    End Sub
    ''' <summary>
    ''' Writes the person's address from glfPessoaDadosPessoa into EnderecoPessoa. It inserts a row
    ''' when none exists for parcdPessoa and updates the existing one otherwise. It returns True
    ''' only when both the existence check and the write succeed.
    ''' </summary>
    Private Function zzzAtualizaEndereco(ByVal parcdPessoa As String, ByVal BaseDados As DAODatabase) As Boolean

        Dim rwRegistro As DAORecordset
        Dim STR As String

        STR = "SELECT dsEndereco FROM EnderecoPessoa"

        zzzAtualizaEndereco = False

        STR = STR & " where cdPessoa = " & parcdPessoa

        ' The read-only query decides between INSERT and UPDATE. Its recordset stays open until
        ' the end of the method.
        If Not supCreateRecordset(STR, 0, Nothing, BaseDados, TipoRecordset.CaminhoSomenteLeitura, glbPlataforma, rwRegistro) Then
            rwRegistro.Close()
            Exit Function
        End If

        If rwRegistro.EOF Then

            STR = "INSERT INTO EnderecoPessoa ("
            STR = STR & "cdPessoa, "
            STR = STR & "DsEndereco, "
            STR = STR & "CdCep, "
            STR = STR & "CdBairro, "
            STR = STR & "cdTipoLogradouro) "
            STR = STR & " VALUES ("
            STR = STR & parcdPessoa
            STR = STR & ", " & ASP & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NM_LOGRADOURO").AsString) & ASP
            ' Val turns the CEP, district and street-type fields into numbers, so an empty or
            ' non-numeric value is written as 0.
            STR = STR & ", " & VB.Val(glfPessoaDadosPessoa.FieldByName("NR_CEP").AsString)
            STR = STR & ", " & VB.Val(glfPessoaDadosPessoa.FieldByName("CD_BAIRRO").AsString)
            STR = STR & ", " & VB.Val(glfPessoaDadosPessoa.FieldByName("CD_TIPOLOGRADOURO").Value)
            STR = STR & ")"

        Else

            STR = "UPDATE EnderecoPessoa SET "
            STR = STR & "cdPessoa = " & parcdPessoa
            ' The street name is text, so it goes through supDuplicaAspas and is wrapped in ASP
            ' before being embedded in the SQL string.
            STR = STR & ", DsEndereco = " & ASP & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("NM_LOGRADOURO").AsString) & ASP
            STR = STR & ", CdCep = " & VB.Val(glfPessoaDadosPessoa.FieldByName("NR_CEP").AsString)
            STR = STR & ", CdBairro = " & VB.Val(glfPessoaDadosPessoa.FieldByName("CD_BAIRRO").AsString)
            STR = STR & ", cdTipoLogradouro = " & VB.Val(glfPessoaDadosPessoa.FieldByName("CD_TIPOLOGRADOURO").Value)
            STR = STR & " WHERE "
            STR = STR & "CdPessoa = " & parcdPessoa

        End If

        If Not supCreateRecordset(STR, 0, Nothing, BaseDados, TipoRecordset.CaminhoComInsert, glbPlataforma) Then
            rwRegistro.Close()
            Exit Function

        End If

        rwRegistro.Close()

        zzzAtualizaEndereco = True

    End Function

    ''' <summary>
    ''' Builds the query listing every contract of the CPF in glfnrCPF, across the companies in
    ''' glfPortalSevidorInstancia.empresas. Contracts rescinded before glfDataLimiteDemitidos are
    ''' left out, and the newest contracts come first.
    ''' </summary>
    Private Function zzzMontaSqlPessoas() As String

        Dim STR As String

        STR = "SELECT P.*, F.DtAdmissao , F.dtRescisao, F.cdMatricula, F.Sqcontrato, "
        ' A missing rescission date becomes 12/31/2999. This makes active contracts pass the
        ' cutoff filter and sort ahead of rescinded ones under ORDER BY rescisao DESC.
        STR = STR & " COALESCE (F.dtrescisao,'12/31/2999') AS rescisao"
        STR = STR & " FROM GPview_eSocial_EmpresaFuncionario F"
        STR = STR & " INNER JOIN GPview_eSocial_EmpresaPessoa P ON (p.cdempresa = f.cdempresa AND P.cdPessoa = F.cdPessoa AND  P.tpInscricao =  F.tpInscricao AND P.NrInscricao = F.NrInscricao)"
        STR = STR & " WHERE P.cdEmpresa IN ("

        ' With no companies the list becomes IN (0). With companies 3 and 7 the loop yields IN
        ' (3,7), because a comma is added only when another row follows.
        If glfPortalSevidorInstancia.empresas.Count = 0 Then
            STR = STR & "0"
        Else
            glfPortalSevidorInstancia.empresas.MoveFirst()
            While Not glfPortalSevidorInstancia.empresas.EOF
                STR = STR & glfPortalSevidorInstancia.empresas.FieldByName("cdEmpresa").AsInteger
                glfPortalSevidorInstancia.empresas.MoveNext()
                If Not glfPortalSevidorInstancia.empresas.EOF Then
                    STR = STR & ","
                End If
            End While
            ' The company recordset is moved back to its first row, so other code that walks it
            ' starts from the beginning.
            glfPortalSevidorInstancia.empresas.MoveFirst()
        End If

        STR = STR & ")"

        STR = STR & " AND P.NrCpf = " & glfnrCPF
        ' The cutoff is formatted MM/DD/YYYY inside # delimiters, so the date literal does not
        ' depend on the regional date format.
        STR = STR & " AND COALESCE(F.dtRescisao,'12/31/2999') >= #" & VB6Methods.Format6(glfDataLimiteDemitidos, "MM/DD/YYYY", 0, 0) & "#"
        ' Among contracts with the same rescission date, the latest admission comes first.
        STR = STR & " ORDER BY rescisao DESC, F.dtadmissao DESC"

        zzzMontaSqlPessoas = STR

    End Function
    ''' <summary>
    ''' Loads the two preference colours from the per-user registry key into picDivergencia and
    ''' picCritica. Values are stored as OLE colour numbers and converted with FromOleColor6. An
    ''' empty read falls back to a fixed default colour.
    ''' </summary>
    Private Sub zzzPreferenciaUsuarioLe()

        Dim STR As String
        Dim lngCor As Object
        Dim lngCorTela As Object

        ' Registry or conversion errors are skipped line by line, so a bad stored value leaves
        ' that box's colour unchanged instead of stopping the form.
        On Error Resume Next

        ' Preferences are stored per user under Software\TORRAVO\GP followed by the user code.
        lngCor = glbGenericas.LeEntradaRegistry(HKEY_CURRENT_USER, "Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorDivergencia", "")

        If lngCor = "" Then
            picDivergencia.BackColor = VB6Support.FromOleColor6(&HC0FFFF)
        Else
            picDivergencia.BackColor = VB6Support.FromOleColor6(lngCor)
        End If

        lngCorTela = glbGenericas.LeEntradaRegistry(HKEY_CURRENT_USER, "Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorCritica", "")

        If lngCorTela = "" Then
            picCritica.BackColor = VB6Support.FromOleColor6(&H80C0FF)
        Else
            picCritica.BackColor = VB6Support.FromOleColor6(lngCorTela)
        End If

    End Sub
    ''' <summary>
    ''' Saves the current BackColor of picDivergencia and picCritica as OLE colour numbers under the
    ''' per-user registry key. It is the counterpart of zzzPreferenciaUsuarioLe.
    ''' </summary>
    Private Sub zzzPreferenciaUsuarioGrava()

        Dim lngCor As String

        lngCor = ""

        ' Under Resume Next, a failure to create the key or write a value is ignored silently, and
        ' the method always returns normally.
        On Error Resume Next

        lngCor = ""

        lngCor = glbGenericas.LeEntradaRegistry(HKEY_CURRENT_USER, "Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorDivergencia", "")

        ' An empty read is taken to mean the key or value is absent, so the key is created before
        ' the value is written.
        If lngCor = "" Then
            Registry_CreateNewKey("Software\TORRAVO\GP" & glbCdUsuario, HKEY_CURRENT_USER)
        End If

        Registry_SetKeyValue("Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorDivergencia", VB6Support.ToOleColor6(picDivergencia.BackColor), 1)

        lngCor = ""

        lngCor = glbGenericas.LeEntradaRegistry(HKEY_CURRENT_USER, "Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorCritica", "")

        If lngCor = "" Then
            Registry_CreateNewKey("Software\TORRAVO\GP" & glbCdUsuario, HKEY_CURRENT_USER)
        End If
        Registry_SetKeyValue("Software\TORRAVO\GP" & glbCdUsuario, "PortalServidorCorCritica", VB6Support.ToOleColor6(picCritica.BackColor), 1)

    End Sub
    ''' <summary>
    ''' Maps the race/colour code to its label, for example 8 gives "Parda" and 9 gives "Não
    ''' Informado". Any code not listed, such as 1, yields an empty string.
    ''' </summary>
    Private Function zzzRacaCor(ByVal parValue As Short) As String

        Dim intLoop As Short

        intLoop = CShort(parValue)

        Select Case intLoop

            Case 6 : zzzRacaCor = "Amarela"
            Case 2 : zzzRacaCor = "Branca"
            Case 0 : zzzRacaCor = "Indígena"
            Case 8 : zzzRacaCor = "Parda"
            Case 4 : zzzRacaCor = "Negra"
            Case 9 : zzzRacaCor = "Não Informado"
            Case Else : zzzRacaCor = ""

        End Select

    End Function

    ''' <summary>
    ''' Deletes every EnderecoPessoa row of the person. It returns False when the statement fails,
    ''' and does no rollback of its own.
    ''' </summary>
    Private Function zzzRemoveEndereco(ByVal parcdPessoa As String, ByVal BaseDados As DAODatabase) As Boolean

        Dim STR As String

        zzzRemoveEndereco = False

        STR = "DELETE FROM EnderecoPessoa " & "WHERE cdPessoa =" & parcdPessoa

        If Not supCreateRecordset(STR, 0, Nothing, BaseDados, TipoRecordset.CaminhoComInsert, glbPlataforma) Then
            Exit Function
        End If

        zzzRemoveEndereco = True

    End Function
    ''' <summary>
    ''' Replaces the person's education-level event: it deletes all EventoFuncional rows for
    ''' glbcdEventoInstrucao, inserts one new row and writes a log entry. Every failure calls
    ''' supRollback without this method opening or committing a transaction, so the caller must hold
    ''' one open.
    ''' </summary>
    Private Function zzzAtualizaGrauDeInstrucao(ByVal parcdPessoa As String, ByVal parBaseDados As DAODatabase) As Boolean

        Dim wk_dtConclusaoInstrucao As String
        Dim STR As String
        Dim hist_anterior As String

        wk_dtConclusaoInstrucao = glfPessoaDadosPessoa.FieldByName("DT_CONCLUSAO_INSTRUCAO").AsString
        hist_anterior = ""

        STR = "DELETE  FROM EventoFuncional WHERE cdPessoa = " & parcdPessoa & " AND cdEvento = " & glbcdEventoInstrucao

        zzzAtualizaGrauDeInstrucao = False

        If Not supCreateRecordset(STR, 0, Nothing, parBaseDados, TipoRecordset.CaminhoComInsert, glbPlataforma) Then
            supRollback()
            Exit Function
        End If

        ' A missing or invalid completion date is stored as 01/01/1900, so the insert always
        ' carries a valid date.
        If Not VB6Methods.IsDate6(wk_dtConclusaoInstrucao) Then
            wk_dtConclusaoInstrucao = "01/01/1900"
        End If

        STR = "INSERT INTO EventoFuncional ("
        STR = STR & "cdPessoa, "
        STR = STR & "dtEventoOcorrencia, "
        STR = STR & "cdEvento, "
        STR = STR & "cdOcorrencia, "
        STR = STR & "cdNivel, "
        STR = STR & "cdMatricula, "
        STR = STR & "sqContrato, "
        STR = STR & "dsObservacao) "
        STR = STR & " VALUES ("
        ' Level, registration number and contract sequence are written as 0, so the event is tied
        ' to the person alone and not to any particular contract.
        STR = STR & supConverteNumeroFormatoAmericano(parcdPessoa)
        STR = STR & ", " & "#" & VB6Methods.Format6(wk_dtConclusaoInstrucao, "mm/dd/yyyy", 0, 0) & "#"
        STR = STR & ", " & glbcdEventoInstrucao
        STR = STR & ", " & VB.Val(glfPessoaDadosPessoa.FieldByName("CD_GRAUINSTRUCAO").AsString)
        STR = STR & ", " & 0
        STR = STR & ", " & 0
        STR = STR & ", " & 0
        STR = STR & ", " & ASP & supDuplicaAspas(" ") & ASP
        STR = STR & ")"

        If Not supCreateRecordset(STR, 0, Nothing, parBaseDados, TipoRecordset.CaminhoComInsert, glbPlataforma) Then
            supRollback()
            Exit Function
        End If

        ' The log text records the person code and name. A failed log write rolls back the delete
        ' and insert as well.
        hist_anterior = "ALT PESSOA PORTAL - Pessoa:" & parcdPessoa & " - " & ASP & supDuplicaAspas(glfPessoaDadosPessoa.FieldByName("nmPessoa").AsString) & ASP

        If Not supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(hist_anterior)) Then
            supRollback()
            Exit Function
        End If

        zzzAtualizaGrauDeInstrucao = True

    End Function

    ''' <summary>
    ''' Reloads the attachment grid with the files of one portal person in the current instance,
    ''' ordered by save date. It then selects the first row, or locks the grid for editing when the
    ''' grid is empty.
    ''' </summary>
    Private Sub CarregaAnexos(ByVal parID_PORTAL_PESSOA As Double)

        Dim RwAnexos As DAORecordset
        Dim STR As String

        STR = "SELECT ID, "

        ' The grid is cleared before the query, so rows from the previously shown person never
        ' remain.
        glfGridAnexos.Dados.DeleteAll()

        If Not supCreateRecordset(STR & _
                                " TP_ARQUIVO," & _
                                " NM_ARQUIVO," & _
                                " DS_EXTENSAO," & _
                                " NR_SIZE," & _
                                " DT_ARQUIVO," & _
                                " DS_ARQUIVO," & _
                                " IN_COMPACTADO," & _
                                " DT_GRAVACAO DATETIME" & _
                                " FROM PORTAL_PESSOA_ARQUIVO" & _
                                " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID & _
                                " AND ID_PORTAL_PESSOA = " & parID_PORTAL_PESSOA & _
                                " ORDER BY DT_GRAVACAO", _
                              0, Nothing, glbDataBaseODBC, TipoRecordset.CaminhoSomenteLeitura, glbPlataforma, RwAnexos) Then
        End If

        Do While Not RwAnexos.EOF

            glfGridAnexos.Dados.Insert()

            glfGridAnexos.Dados.FieldByName("Arquivo").AsString = RwAnexos("NM_ARQUIVO").Value

            glfGridAnexos.Dados.FieldByName("Data").AsDate = RwAnexos("DT_ARQUIVO").Value
            glfGridAnexos.Dados.FieldByName("ID").AsString = RwAnexos("ID").Value

            glfGridAnexos.Dados.FieldByName("Extensao").AsString = RwAnexos("DS_EXTENSAO").Value

            ' NR_SIZE is in bytes and is shown as whole KB with thousands grouping. For example,
            ' 2,560,000 bytes gives 2500, shown as "2,500 KB"; a null size shows "0 KB".
            If IsNull(RwAnexos("NR_SIZE").Value) Then
                glfGridAnexos.Dados.FieldByName("Tamanho").AsString = VB6Methods.Format6(0, "###,###,##0", 0, 0) & " KB"
            Else
                glfGridAnexos.Dados.FieldByName("Tamanho").AsString = VB6Methods.Format6(RwAnexos("NR_SIZE").Value / 1024, "###,###,##0", 0, 0) & " KB"
            End If
            ' The description column comes from zzzSecaoArquivo applied to the file type code, not
            ' from DS_ARQUIVO.
            glfGridAnexos.Dados.FieldByName("Descricao").AsString = zzzSecaoArquivo(RwAnexos("TP_ARQUIVO").Value)

            RwAnexos.MoveNext()

        Loop

        RwAnexos.Close()

        glfGridAnexos.Atualiza()

        ' Grid rows are one-based here. Setting RowIndex to 1 and copying it to Dados.Index keeps
        ' the grid selection and the data cursor on the same record.
        If trgAnexos.Rows > 0 Then
            trgAnexos.RowIndex = 1
            glfGridAnexos.Dados.Index = trgAnexos.RowIndex
        Else
            trgAnexos.Editable = False
        End If

    End Sub

    ''' <summary>
    ''' Deletes every attachment of the portal person with the given CPF in the current instance,
    ''' inside its own transaction. It commits and returns True on success, and rolls back and
    ''' returns False otherwise.
    ''' </summary>
    Private Function zzzExcluiAnexos(ByVal parCPF As Double) As Boolean

        Dim strSQL As String

        strSQL = "DELETE FROM PORTAL_PESSOA_ARQUIVO"
        zzzExcluiAnexos = False

        supBeginTrans()

        ' The subquery finds the PORTAL_PESSOA ID for the CPF, so callers need only the CPF and
        ' not the portal person ID.
        If Not supExecutaSQL(strSQL & " WHERE ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID & _
                                         " AND ID_PORTAL_PESSOA = (Select ID FROM PORTAL_PESSOA Where NR_CPF = " & parCPF & ")", 128, glbDataBaseODBC) Then
            zzzExcluiAnexos = False
            supRollback()
        Else
            supCommitTrans()
            zzzExcluiAnexos = True
        End If

    End Function
End Class
