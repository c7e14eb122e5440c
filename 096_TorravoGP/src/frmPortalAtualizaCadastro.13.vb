' Opens a lookup list for the masked field whose button was clicked and copies the chosen value
' back into that field and into the person record being edited. One handler branches on the
' field's Tag. Most branches fill a set of shared glb globals (connection, title, table, columns,
' return columns, SQL) and call zzzsupConsultaTabela; others call ConsultaTabela with a named
' lookup, or ConsultaBairro. After the call the choice is read from glbItemSelect, where an empty
' string means nothing was chosen and multi-column results are split on "@". The globals are
' shared, so each branch must set everything its lookup reads before the call, and several
' branches rely on codes that earlier branches wrote into glfPessoaDadosEdicao.
Imports SULibrary
Imports VBLibrary


Partial Public Class frmPortalAtualizaCadastro
    Inherits frmBase

    ''' <summary>
    ''' Runs when the button of one element of the mskCampo control array is clicked; Index picks
    ''' the element. A Tag that matches no case opens nothing, and the handler only restores the
    ''' cursor.
    ''' </summary>
    Private Sub mskCampo_ButtonClick(ByRef Index As Short)
        ' Holds the clicked field's Tag. It is an Object, so each Case compares it with a string
        ' literal.
        Dim TagCampo As Object
        ' Receives the "@"-separated parts of a multi-column result. Each branch indexes it by the
        ' position its lookup returns, such as 0 for the first column.
        Dim vtConteudo() As String = Nothing
        Dim localCodigo As String = ""

        Try

            ' The hourglass is set before any lookup opens; the default cursor is restored before
            ' every normal exit.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' While glfConsultaAtiva is set, no new lookup is started. The cursor must be reset
            ' here because the early Exit Sub skips the reset at the end.
            If glfConsultaAtiva Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            TagCampo = mskCampo(Index).Tag
            ' Each Case follows the same shape: configure and run a lookup, then act only when
            ' glbItemSelect is non-empty, writing codes to glfPessoaDadosEdicao and display text
            ' to the clicked field.
            Select Case TagCampo
                Case "TipoSanguineo"
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Tipo Sanguíneo"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil]"
                    glbNomeColunas = "[Tipo Sanguíneo] "
                    glbRetorno = "cdEstadoCivil"
                    glbTamanhoColunas = "10"
                    ' Builds a fixed list from literal values with UNION. Each SELECT takes TOP 1
                    ' from EstadoCivil only to produce one row per literal, so the list is empty
                    ' if EstadoCivil has no rows. UNION also drops duplicate rows.
                    glbSQL = "Select top 1 'A' as cdEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'B' as cdEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'AB' as cdEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'O' as cdEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    ' With glbRetorno naming a single column, glbItemSelect is the bare letter, so
                    ' it is stored and shown unchanged.
                    If glbItemSelect <> "" Then

                        glfPessoaDadosEdicao.FieldByName("TipoSanguineo").AsString = glbItemSelect
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "FatorRh"
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Fator RH"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil]"
                    glbNomeColunas = "[Fator RH] "
                    glbRetorno = "cdEstadoCivil"
                    glbTamanhoColunas = "10"
                    ' Same literal-row technique as the blood-type list, here with two values.
                    glbSQL = "Select top 1 'P' as cdEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'N' as cdEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then

                        glfPessoaDadosEdicao.FieldByName("FatorRH").AsString = glbItemSelect
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "DS_ESTADO_CIVIL"

                    ' The named lookup sets its own globals; only the returned code is used
                    ' afterwards.
                    ConsultaTabela("Estado Civil", "")
                    If glbItemSelect <> "" Then
                        ' glbItemSelect is a string assigned to an integer field, so it is
                        ' converted implicitly. A non-numeric value raises an exception that goes
                        ' to the Catch block.
                        glfPessoaDadosEdicao.FieldByName("cdEstadoCivil").AsInteger = glbItemSelect
                        ' The field shows the description, not the code: BuscaDescricaoGPG reads
                        ' dsEstadoCivil from EstadoCivil for the chosen cdEstadoCivil.
                        mskCampo(Index).Text = BuscaDescricaoGPG("EstadoCivil", glbItemSelect, "cdEstadoCivil", "dsEstadoCivil", "")
                    End If
                Case "DS_REGIME_CASAMENTO"

                    ConsultaTabela("Regime Casamento", "")
                    If glbItemSelect <> "" Then
                        ' The same code is written under two field names, cdRegimeCasamento and
                        ' CD_REGIME_CASAMENTO, so both stay equal.
                        glfPessoaDadosEdicao.FieldByName("cdRegimeCasamento").AsInteger = glbItemSelect
                        glfPessoaDadosEdicao.FieldByName("CD_REGIME_CASAMENTO").AsInteger = glbItemSelect
                        mskCampo(Index).Text = BuscaDescricaoGPG("RegimeCasamento", glbItemSelect, "cdRegimeCasamento", "dsRegimeCasamento", "")
                    End If
                Case "SG_UF"

                    ConsultaTabela("Unidade Federação", "")
                    If glbItemSelect <> "" Then
                        ' For the "Unidade Federação" lookup this handler uses part 0 as display
                        ' text, part 2 as the state code and part 3 as the country code. For
                        ' example, a result with parts "SP", x, "25", "1" shows SP and stores cdUF
                        ' 25 and cdPais 1.
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger = vtConteudo(2)
                        glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger = vtConteudo(3)
                    End If
                Case "NM_MUNICIPIO"

                    ' The parameter globals are cleared because other branches here
                    ' (NM_LOGRADOURO, DS_GRAUINSTRUCAO, DS_CURSOINSTRUCAO) leave values in them,
                    ' and this lookup must not inherit those values.
                    glbParametro = ""
                    glbParametro1 = ""
                    ConsultaTabela("Municipio", "")
                    If glbItemSelect <> "" Then
                        ' For the "Municipio" lookup, part 0 is the municipality code, part 1 the
                        ' name, part 2 the state code and part 3 the country code.
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(1)
                        glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger = vtConteudo(2)
                        glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger = vtConteudo(3)

                        ' The three codes just stored are read back from the record to build a
                        ' query that returns the state abbreviation and country name for the
                        ' chosen municipality. In the UF join, cdUF is compared as a quoted
                        ' string.
                        glbSQL = "SELECT UF.sgUF, P.nmPais"
                        glbSQL &= " FROM Municipio M"
                        glbSQL &= " INNER JOIN Pais P ON (P.cdPais = " & glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger & ")"
                        glbSQL &= " INNER JOIN UnidadeFederacao UF" &
                            " ON (UF.cdPais = P.cdPais AND UF.cdUF = '" & glfPessoaDadosEdicao.FieldByName("cdUF").AsString & "')"
                        glbSQL &= " Where M.cdPais = P.cdPais"
                        glbSQL &= " and M.cdUF = UF.cdUF"
                        glbSQL &= " and M.cdMunicipio = " & glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger

                        ' glbItemSelect is overwritten here with the validation result, an
                        ' "@"-joined sgUF and nmPais pair. Code below this point no longer sees
                        ' the municipality choice.
                        glbItemSelect =
                            zzzValidaCodigo(glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger,
                            "Municipio", "cdMunicipio", "sgUF@nmPais", "", glbSQL, "")

                        If glbItemSelect <> "" Then
                            vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                            ' Fills the sibling fields tagged SG_UF and NM_PAIS, so picking a
                            ' municipality also updates the state and country shown on the form.
                            zzzCampoPorTagAtualizaConteudo("SG_UF", vtConteudo(0))
                            zzzCampoPorTagAtualizaConteudo("NM_PAIS", vtConteudo(1))
                        End If
                    End If
                Case "CD_LOGRADOURO"

                    glbTituloConsulta = "Logradouro"
                    glbNomeTabela = "Logradouro"
                    ' Columns are given in brackets, and the bracketed headers in glbNomeColunas
                    ' follow the same order.
                    glbCampo = "[CdLogradouro][NaLogradouro]"
                    glbNomeColunas = "[Codigo] [Nome]"
                    glbRetorno = "cdLogradouro"
                    ' Filters streets by the country, state and municipality already stored in the
                    ' record, so the municipality should be picked first. Unset codes make the
                    ' query match the stored values, for example 0.
                    glbSQL = "SELECT CdLogradouro, NaLogradouro FROM Logradouro" &
                        " WHERE cdPais = " & glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger &
                        " AND cdUF = " & glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger &
                        " AND cdMunicipio = " & glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger
                    glbNomeDatabase = ""
                    ' Streets come from the company database connection, not from glbDataBaseODBC
                    ' as most other lookups here.
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then
                        mskCampo(Index).Text = glbItemSelect

                        ' The same code is written under two field names so that both stay equal.
                        glfPessoaDadosEdicao.FieldByName("cdLogradouro").AsInteger = glbItemSelect
                        glfPessoaDadosEdicao.FieldByName("CD_LOGRADOURO").AsInteger = glbItemSelect
                    End If
                Case "DS_TIPOLOGRADOURO"

                    glbTituloConsulta = "Tipo de Logradouro"
                    glbNomeTabela = "TipoLogradouro"
                    glbCampo = "[CdTipoLogradouro][nmTipoLogradouro][naTipoLogradouro]"
                    glbNomeColunas = "[Codigo] [Nome] [Abreviatura]"
                    ' Three return columns give three "@"-separated parts. The indexes used below
                    ' follow this order: 0 code, 1 naTipoLogradouro, 2 nmTipoLogradouro.
                    glbRetorno = "CdTipoLogradouro naTipoLogradouro nmTipoLogradouro"
                    ' glbSQL is cleared so that query text left by an earlier branch does not
                    ' carry over into this lookup.
                    glbSQL = ""
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect

                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' The field shows part 1, the same value stored in DS_TIPOLOGRADOURO; part
                        ' 2 goes to NM_TIPOLOGRADOURO.
                        mskCampo(Index).Text = vtConteudo(1)

                        glfPessoaDadosEdicao.FieldByName("CD_TIPOLOGRADOURO").AsInteger = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("DS_TIPOLOGRADOURO").AsString = vtConteudo(1)
                        glfPessoaDadosEdicao.FieldByName("NM_TIPOLOGRADOURO").AsString = vtConteudo(2)
                    End If
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Case "NM_LOGRADOURO"

                    ' The country and state codes go through glbParametro and glbParametro1. These
                    ' globals keep those values after this branch, which is why the municipality
                    ' branches clear them.
                    glbParametro = glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger
                    glbParametro1 = glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger
                    localCodigo = glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger
                    glbTituloConsulta = "Logradouro"
                    glbNomeTabela = "Logradouro"
                    glbCampo = "[CdLogradouro][NmLogradouro]"
                    glbNomeColunas = "[Codigo] [Nome]"
                    glbRetorno = "CdLogradouro nmLogradouro"
                    ' The query mixes the parameter globals with the local municipality code,
                    ' building the same three-code filter as CD_LOGRADOURO but returning
                    ' NmLogradouro.
                    glbSQL = "SELECT CdLogradouro, NmLogradouro FROM Logradouro" &
                        " WHERE cdPais = " & glbParametro &
                        " AND cdUF = " & glbParametro1 &
                        " AND cdMunicipio = " & localCodigo
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Only the display text is updated here; unlike CD_LOGRADOURO, this branch
                        ' writes no street code into the record.
                        mskCampo(Index).Text = vtConteudo(0)
                    End If
                Case "NM_BAIRRO"

                    ' The neighbourhood lookup is scoped by the country, state and municipality
                    ' codes in the record, so those must be filled first.
                    Call ConsultaBairro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger)

                    If glbItemSelect <> "" Then
                        glfPessoaDadosEdicao.FieldByName("CD_BAIRRO").AsInteger = glbItemSelect
                        ' After CD_BAIRRO is stored, ProcuraBairro is called with the same three
                        ' codes plus the chosen code, and its result becomes the field's display
                        ' text.
                        mskCampo(Index).Text = ProcuraBairro(glfPessoaDadosEdicao.FieldByName("cdPais").AsInteger, glfPessoaDadosEdicao.FieldByName("cdUF").AsInteger, glfPessoaDadosEdicao.FieldByName("CdMunicipio").AsInteger, glbItemSelect)
                    End If
                Case "SgEstadoCarteira"

                    ConsultaTabela("Unidade Federação", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Same state lookup as SG_UF, but only the abbreviation (part 0) and the
                        ' country code (part 3) are kept, under the work-card field names.
                        mskCampo(Index).Text = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("CdPaisCarteira").AsInteger = vtConteudo(3)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoCarteira").AsString = vtConteudo(0)
                    End If
                Case "SgEstadoIdentidade"

                    ConsultaTabela("Unidade Federação", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Identical to the work-card branch, but the values go to the
                        ' identity-document fields.
                        mskCampo(Index).Text = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("CdPaisIdentidade").AsInteger = vtConteudo(3)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoIdentidade").AsString = vtConteudo(0)
                    End If
                Case "SG_UF_ELEITOR"

                    ConsultaTabela("Unidade Federação", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(0)
                        ' Unlike the document branches above, this stores the numeric state code
                        ' (part 2) rather than the abbreviation.
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartEleitor").AsInteger = vtConteudo(3)
                        glfPessoaDadosEdicao.FieldByName("cdUFCartEleitor").AsInteger = vtConteudo(2)
                    End If
                Case "NM_MUNICIPIO_ELEITOR"

                    ' The parameter globals are cleared before the municipality lookup, as in
                    ' NM_MUNICIPIO.
                    glbParametro = ""
                    glbParametro1 = ""
                    ConsultaTabela("Municipio", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(1)
                        ' Only the municipality code (part 0) is stored; the electoral state comes
                        ' from the separate SG_UF_ELEITOR field.
                        glfPessoaDadosEdicao.FieldByName("cdCidadeEleitoral").AsInteger = vtConteudo(0)
                    End If
                Case "SG_UF_RESERVISTA"

                    ConsultaTabela("Unidade Federação", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("cdPaisCartReservista").AsInteger = vtConteudo(3)
                        ' The state code (part 2) is written with AsString, while the country code
                        ' uses AsInteger.
                        glfPessoaDadosEdicao.FieldByName("cdUFCartReservista").AsString = vtConteudo(2)
                    End If
                Case "NM_MUNICIPIO_RESERVISTA"

                    glbParametro = ""
                    glbParametro1 = ""
                    ConsultaTabela("Municipio", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        mskCampo(Index).Text = vtConteudo(1)
                        ' The municipality code is stored through AsString on this field.
                        glfPessoaDadosEdicao.FieldByName("cdCidadeCartReservista").AsString = vtConteudo(0)
                    End If
                Case "DS_GRAUINSTRUCAO"

                    ConsultaTabela("Grau Instrucao", "")
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Step one stores the chosen education-grade code, part 0 of the lookup
                        ' result.
                        glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsInteger = vtConteudo(0)

                        ' Step two looks up the description for that code under the education
                        ' event glbcdEventoInstrucao. glbItemSelect is overwritten with that
                        ' result, and glbParametro keeps the code.
                        glbParametro = vtConteudo(0)
                        glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, glbParametro)

                        If glbItemSelect <> "" Then
                            vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                            ' The field and DS_GRAUINSTRUCAO are updated only when the second
                            ' lookup finds a description; otherwise only the code changes.
                            mskCampo(Index).Text = vtConteudo(0)
                            glfPessoaDadosEdicao.FieldByName("DS_GRAUINSTRUCAO").AsString = vtConteudo(0)
                        End If
                    End If
                Case "DS_CURSOINSTRUCAO"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Curso"
                    glbNomeTabela = "EventoOcorrenciaNivel"
                    glbCampo = "[cdNivel][dsNivel]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdOcorrencia dsNivel"
                    ' The course list is limited to the grade stored in CD_GRAUINSTRUCAO, so
                    ' DS_GRAUINSTRUCAO must be chosen first. An empty code leaves the condition
                    ' without a value.
                    glbParametro = glfPessoaDadosEdicao.FieldByName("CD_GRAUINSTRUCAO").AsString
                    glbSQL = "Select * from EventoOcorrenciaNivel where cdEvento = " & glbcdEventoInstrucao &
                        " AND cdOcorrencia = " & glbParametro
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Parts follow glbRetorno: 0 is cdOcorrencia and 1 is dsNivel. The
                        ' description is shown and stored, and part 0 is stored as the course
                        ' code.
                        mskCampo(Index).Text = vtConteudo(1)
                        glfPessoaDadosEdicao.FieldByName("CD_CURSOINSTRUCAO").AsString = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("DS_CURSOINSTRUCAO").AsString = vtConteudo(1)
                    End If
                Case "DS_CIDADE_NASCIMENTO"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Município"
                    glbNomeTabela = "Municipio"
                    glbCampo = "[cdMunicipio] @[nmMunicipio] [sgMunicipio] [sgUF] [sgPais]"
                    glbTamanhoColunas = "7 40 6 4 4"
                    glbNomeColunas = "[Código] [Nome] [Sigla] [UF] [País]"
                    ' Five return columns give five parts, read by index below: 0 code, 1 name, 2
                    ' state code, 3 country code, 4 state abbreviation.
                    glbRetorno = "cdMunicipio nmMunicipio cdUF cdPais sgUF"
                    ' Joins Municipio to Pais and UnidadeFederacao so each row carries the country
                    ' and state abbreviations, sorted by municipality name and then state.
                    glbSQL = "SELECT Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Pais.sgPais, sgUF, Municipio.cdUF, Municipio.cdPais "
                    glbSQL &= " FROM Municipio, Pais, UnidadeFederacao Where Municipio.cdPais = Pais.cdPais and Municipio.cdUF = UnidadeFederacao.cdUF AND Pais.cdPais = UnidadeFederacao.cdPais "
                    glbSQL &= " ORDER BY Municipio.nmMunicipio, sgUF"
                    zzzsupConsultaTabela()

                    If glbItemSelect <> "" Then
                        vtConteudo = VB6Methods.Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                        ' Part 3 (country code) and part 4 (state abbreviation) describe the
                        ' birthplace. Part 2 is returned but not used here.
                        glfPessoaDadosEdicao.FieldByName("CdPaisNascimento").AsInteger = vtConteudo(3)
                        glfPessoaDadosEdicao.FieldByName("SgEstadoNascimento").AsString = vtConteudo(4)
                        ' The municipality code is written under two field names so that both stay
                        ' equal.
                        glfPessoaDadosEdicao.FieldByName("CdCidadeNascimento").AsInteger = vtConteudo(0)
                        glfPessoaDadosEdicao.FieldByName("CD_CIDADE_NASCIMENTO").AsInteger = vtConteudo(0)
                        mskCampo(Index).Text = vtConteudo(1)

                    End If
                Case "TpSexo"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Tipo de Sexo"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil][dsEstadoCivil]"
                    glbNomeColunas = "[Código][Descrição]"
                    glbRetorno = "cdEstadoCivil"
                    glbTamanhoColunas = "6 10"
                    ' Two literal rows, built as in the blood-type list. Only cdEstadoCivil is
                    ' returned, so glbItemSelect is just M or F.
                    glbSQL = "Select top 1 'M' as cdEstadoCivil, 'Masculino' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'F' as cdEstadoCivil, 'Feminino' as dsEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then

                        glfPessoaDadosEdicao.FieldByName("TpSexo").AsString = glbItemSelect
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "DS_RACA_COR"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Raça/Cor"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil][dsEstadoCivil]"
                    glbNomeColunas = "[Código][Descrição]"
                    ' Two return columns are named, so the value stored in the record comes from
                    ' supRetiraRetorno instead of from glbItemSelect directly. The field text
                    ' shows glbItemSelect.
                    glbRetorno = "cdEstadoCivil dsEstadoCivil"
                    glbTamanhoColunas = "6 10"
                    ' The codes are fixed in this query text; UNION may not return them in the
                    ' order written.
                    glbSQL = "Select top 1 '6' as cdEstadoCivil, 'Amarela' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '2' as cdEstadoCivil, 'Branca' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '0' as cdEstadoCivil, 'Indígena' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '8' as cdEstadoCivil, 'Parda' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '4' as cdEstadoCivil, 'Negra' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '9' as cdEstadoCivil, 'Não Informado' as dsEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then

                        glfPessoaDadosEdicao.FieldByName("cdRacaCor").AsString = supRetiraRetorno()
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "DS_DEFICIENTE"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Deficiente"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil][dsEstadoCivil]"
                    glbNomeColunas = "[Código][Descrição]"
                    glbRetorno = "cdEstadoCivil dsEstadoCivil"
                    glbTamanhoColunas = "6 10"
                    glbSQL = "Select top 1 '1' as cdEstadoCivil, 'Sim' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '2' as cdEstadoCivil, 'Não' as dsEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then

                        ' As in the race list, the stored value comes from supRetiraRetorno, while
                        ' the field shows glbItemSelect.
                        glfPessoaDadosEdicao.FieldByName("cdDeficiente").AsString = supRetiraRetorno()
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "DS_TIPO_DEFICIENCIA"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Tipo de Deficiência"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[cdEstadoCivil][dsEstadoCivil]"
                    glbNomeColunas = "[Código][Descrição]"
                    glbRetorno = "cdEstadoCivil dsEstadoCivil"
                    glbTamanhoColunas = "6 10"
                    ' Eight literal options are built with the same UNION technique. Changing a
                    ' code here changes what is stored in cdTipoDeficiencia.
                    glbSQL = "Select top 1 '1' as cdEstadoCivil, 'Visual' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '2' as cdEstadoCivil, 'Auditivo' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '3' as cdEstadoCivil, 'Físico' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '4' as cdEstadoCivil, 'Mental' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '5' as cdEstadoCivil, 'Outros' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '6' as cdEstadoCivil, 'Reabilitado' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '7' as cdEstadoCivil, 'Mobilidade Reduzida' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 '8' as cdEstadoCivil, 'Intelectual' as dsEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()
                    If glbItemSelect <> "" Then

                        glfPessoaDadosEdicao.FieldByName("cdTipoDeficiencia").AsString = supRetiraRetorno()
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "TpVistoEstrangeiro"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Tipo de Visto"
                    glbNomeTabela = "eSocial_CampoItem"
                    glbCampo = "[CD_ITEM] [DS_ITEM]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CD_ITEM"
                    glbTamanhoColunas = "10 100"
                    ' The item list comes from eSocial_CampoItem rows linked to the eSocial_Campo
                    ' entry named classTrabEstrang. The "=" subquery fails in SQL Server if more
                    ' than one such entry exists.
                    glbSQL = "SELECT CD_ITEM, DS_ITEM FROM eSocial_CampoItem WHERE ID_CAMPO = (SELECT ID FROM eSocial_Campo WHERE NM_CAMPO = 'classTrabEstrang')"
                    zzzsupConsultaTabela()

                    If glbItemSelect <> "" Then
                        glfPessoaDadosEdicao.FieldByName("TpVistoEstrangeiro").AsString = glbItemSelect
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "CdUFCNH"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect

                    glbTituloConsulta = "Unidade da Federação"
                    glbNomeTabela = "UnidadeFederacao"
                    glbCampo = "[cdUF][nmUF]"
                    glbNomeColunas = "[Código] [Nome]"
                    ' Rows show code and name, but only the state abbreviation sgUF is returned
                    ' and stored.
                    glbRetorno = "sgUF"
                    glbSQL = "SELECT UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, UnidadeFederacao.cdPais, Pais.sgPais"
                    glbSQL &= " FROM UnidadeFederacao, Pais WHERE UnidadeFederacao.cdPais = Pais.cdPais"

                    ' The country filter is read from glfPessoaDadosPessoa, not from the edit
                    ' record. It is added only when that code is above zero; otherwise the states
                    ' of every country are listed.
                    If glfPessoaDadosPessoa.FieldByName("CdPaisIdentidade").AsInteger > 0 Then
                        glbSQL &= " AND UnidadeFederacao.cdPais = " & glfPessoaDadosPessoa.FieldByName("CdPaisIdentidade").AsInteger
                    End If

                    glbSQL &= " ORDER BY sgPais, UnidadeFederacao.nmUF"
                    zzzsupConsultaTabela()

                    If glbItemSelect <> "" Then
                        glfPessoaDadosEdicao.FieldByName("CdUFCNH").AsString = glbItemSelect
                        mskCampo(Index).Text = glbItemSelect
                    End If
                Case "DS_NACIONALIDADE"

                    ConsultaTabela("Nacionalidade", "")
                    If glbItemSelect <> "" Then
                        ' As with marital status, the code is stored and its description is looked
                        ' up for display.
                        glfPessoaDadosEdicao.FieldByName("cdNacionalidade").AsInteger = glbItemSelect
                        mskCampo(Index).Text = BuscaDescricaoGPG("Nacionalidade", glbItemSelect, "cdNacionalidade", "dsNacionalidade", "")
                    End If
                Case "inCertidao"

                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect
                    glbTituloConsulta = "Tipo de Certidão"
                    glbNomeTabela = "EstadoCivil"
                    glbCampo = "[dsEstadoCivil]"
                    glbNomeColunas = "[Descrição]"
                    glbRetorno = "dsEstadoCivil"
                    glbTamanhoColunas = "6 10"
                    glbSQL = "Select top 1 'Nascimento' as dsEstadoCivil from EstadoCivil"
                    glbSQL &= " Union"
                    glbSQL &= " Select top 1 'Casamento' as dsEstadoCivil from EstadoCivil"
                    zzzsupConsultaTabela()

                    If glbItemSelect <> "" Then
                        ' "Nascimento" is stored as "-1" and any other choice as "0", matching
                        ' VB's integer values for True and False.
                        If supRetiraRetorno() = "Nascimento" Then
                            glfPessoaDadosEdicao.FieldByName("inCertidao").AsString = "-1"
                        Else
                            glfPessoaDadosEdicao.FieldByName("inCertidao").AsString = "0"
                        End If
                        mskCampo(Index).Text = glbItemSelect
                    End If
            End Select

            ' Reached after every Case, including unmatched tags. The explicit reset inside
            ' DS_TIPOLOGRADOURO is repeated here.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Any exception from a lookup, a conversion or an index out of range in vtConteudo is
            ' passed to supTrataErro with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
