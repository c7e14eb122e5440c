' Serves a person registration screen. It reads lookup descriptions (marital status, nationality,
' municipality, state, street type) into form fields, shows the current rows of snpPessoa and
' snpEnderecoPessoa, clears the form, records change history and deletes payslip passwords. The
' methods share class-level state: SQL text in locSQL, the person key loccdPessoa, the working row
' snpWk, the nationality flag and the country and state codes used to build address queries.
' LeituraPessoa reopens data before showing anything. limpa_form resets these working variables,
' so a lookup run after it sees zero codes and an empty nationality flag.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrPessoa
    Inherits SUControlador

    ''' <summary>
    ''' Runs only when UtilizaLogonIntranet is true. It lists every contract (cdMatricula,
    ''' sqContrato) of loccdPessoa from the company database, then removes the matching
    ''' SenhaContraCheque rows for glbCdEmpresa in glbDatabase. For example, a person with two
    ''' contracts gives two passes of the loop and up to two deletes.
    ''' </summary>
    Private Sub ExcluiSenhaContraCheque()
        Dim snpSenha As DAORecordset
        If UtilizaLogonIntranet() Then
            locSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato "
            locSQL = locSQL & " FROM Funcionario"
            locSQL = locSQL & " WHERE Funcionario.cdPessoa =" & loccdPessoa
            ' If the contract list cannot be opened, supRollback is called before leaving, so
            ' nothing is deleted.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncPessoa) Then
                Call supRollback()
                Exit Sub
            End If
            Do Until snpFuncPessoa.EOF
                locSQL = "SELECT * FROM SenhaContraCheque"
                locSQL = locSQL & " WHERE cdEmpresa = " & glbCdEmpresa
                locSQL = locSQL & " AND cdMatricula = " & snpFuncPessoa("cdMatricula").Value
                locSQL = locSQL & " AND sqContrato = " & snpFuncPessoa("Sqcontrato").Value
                ' Each contract is read first and deleted only when a row exists, so a contract
                ' without a password issues no DELETE.
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpSenha) Then
                    snpFuncPessoa.Close()
                    Exit Sub
                End If
                If Not snpSenha.EOF Then
                    locSQL = "DELETE FROM SenhaContraCheque"
                    locSQL = locSQL & " WHERE cdEmpresa = " & glbCdEmpresa
                    locSQL = locSQL & " AND cdMatricula = " & snpFuncPessoa("cdMatricula").Value
                    locSQL = locSQL & " AND sqContrato = " & snpFuncPessoa("Sqcontrato").Value
                    ' The DELETE passes mode 4 and no recordset, unlike the reads, which pass 2
                    ' and a recordset. A failure here closes both open recordsets and rolls back.
                    If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                        snpFuncPessoa.Close()
                        snpSenha.Close()
                        Call supRollback()
                        Exit Sub
                    End If
                End If
                ' The password recordset is reopened for every contract, so it must be closed on
                ' each pass before MoveNext.
                snpSenha.Close()
                snpFuncPessoa.MoveNext()
            Loop
            snpFuncPessoa.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless one of the two statements fails. Declining the prompt, or finding an
    ''' existing history row, also leaves the result True. The key is the snpWk row's cdMatricula
    ''' and sqContrato, the competence date locdtCOmpetencia and LocCdAlteraCadastro, so at most one
    ''' history row is written per key.
    ''' </summary>
    Private Function GravaHistoricoAlteracaoCadastral(parMsg As String) As Boolean
        Dim snpCadPropria As DAORecordset
        GravaHistoricoAlteracaoCadastral = True
        ' The date is formatted month first and wrapped in # delimiters as a date literal, so the
        ' day and month stay in that order whatever the locale.
        If Not supCreateRecordset("Select * From HistoricoAlteracaoCadastral where cdMatricula = " & snpWk("cdMatricula").Value & " AND sqContrato = " & snpWk("Sqcontrato").Value & " AND DtCompetencia = #" & VB6Methods.Format6(locdtCOmpetencia, "mm/dd/yyyy", 0, 0) & "#" & " AND CdAlteraCadastro = " & CStr(LocCdAlteraCadastro), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCadPropria) Then
            GravaHistoricoAlteracaoCadastral = False
            Exit Function
        End If
        If snpCadPropria.EOF Then
            ' Style 4 is the Yes/No button set, so only a Yes answer writes the history row.
            If supFMsgBox(parMsg, 4, 0) = vbYes Then
                ' Only the first 40 characters of LocDsConteudoAnterior are stored. A 55-character
                ' previous value keeps characters 1 to 40. It passes through TrataNulo and
                ' supDuplicaAspas, which doubles embedded quotes, before it is wrapped in double
                ' quotes.
                If Not supCreateRecordset("INSERT INTO historicoAlteracaoCadastral (" & "cdMatricula, " & "sqContrato, " & "DtCompetencia, " & "CdAlteraCadastro, " & "DsConteudoAnterior) " & " VALUES (" & snpWk("cdMatricula").Value & ", " & snpWk("Sqcontrato").Value & ", #" & VB6Methods.Format6(locdtCOmpetencia, "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(LocCdAlteraCadastro) & ", """ & supDuplicaAspas(TrataNulo(Mid(LocDsConteudoAnterior, 1, 40), "S")) & """" & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    snpCadPropria.Close()
                    GravaHistoricoAlteracaoCadastral = False
                End If
            End If
        End If
        snpCadPropria.Close()
    End Function

    ''' <summary>
    ''' The header text is split across columns 1 to 3, "D", "at" and "a de Nascimento", so it reads
    ''' as one caption only when those columns print side by side. Columns 4 and 6 are left
    ''' untouched. After the detail line is printed, an empty line follows.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        glbColunas(1).dsTexto = "Nome                                   D"
        glbColunas(2).dsTexto = "at"
        glbColunas(3).dsTexto = "a de Nascimento"

        glbColunas(5).dsTexto = "Nr. Identidade"

        glbColunas(7).dsTexto = "Nr. CPF"

        supMontaImprimeLinhaDetalhe()

        Dim varlinha As String
        varlinha = ""

        Call supImprimeLinha(varlinha, "")

    End Sub

    Private Sub LeituraEstadoCivil()

        ' The description is cleared first, so it stays blank when the query fails or no row
        ' matches. Val turns non-numeric text into 0.
        mskCdEstadoCivil.Description = ""
        Dim snpTabelas As DAORecordset
        If Not supCreateRecordset("SELECT DsEstadoCivil FROM EstadoCivil where cdEstadoCivil =" & Val(mskCdEstadoCivil.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabelas) Then
            Exit Sub
        End If
        If Not snpTabelas.EOF Then
            mskCdEstadoCivil.Description = snpTabelas("DSEstadoCivil").Value
        End If
        snpTabelas.Close()

    End Sub

    ''' <summary>
    ''' Returns the municipality name and state acronym joined by " - ", built from the Municipio
    ''' row joined to UnidadeFederacao on country and state. It returns an empty string when the
    ''' query fails or finds nothing.
    ''' </summary>
    Private Function LeituraMunicipio(PPais As Short, PUF As Short, PMunicipio As Integer) As String
        Dim snpMunicipio As DAORecordset
        Dim locDsCidade As String = ""
        If Not supCreateRecordset("SELECT UnidadeFederacao.sgUF, Municipio.* FROM Municipio, UnidadeFederacao" & " where Municipio.cdUF = UnidadeFederacao.cdUF" & " AND Municipio.cdPais = UnidadeFederacao.cdPais" & " and Municipio.cdPais = " & PPais & " and Municipio.cdUF = " & PUF & " and Municipio.cdMunicipio = " & PMunicipio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpMunicipio) Then
            locDsCidade = ""
            Return locDsCidade
        End If
        If Not snpMunicipio.EOF Then
            locDsCidade = snpMunicipio("nmMunicipio").Value & " - " & snpMunicipio("sgUF").Value
        End If
        snpMunicipio.Close()
        Return locDsCidade
    End Function

    Private Sub LeituraNacionalidade()

        mskcdNacionalidade.Description = ""
        Dim snpTabelas As DAORecordset

        If Not supCreateRecordset("SELECT * FROM Nacionalidade where cdNacionalidade = " & Val((mskcdNacionalidade.Text)), 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpTabelas) Then
            Exit Sub
        End If
        If Not snpTabelas.EOF Then
            mskcdNacionalidade.Description = snpTabelas("dsNacionalidade").Value
            ' The flag is set only when a row is found. On no match, the previous value of
            ' locIndicadorNacionalidade is kept.
            If (snpTabelas("InNacionalidadeBrasileira").Value = "S") Then
                locIndicadorNacionalidade = "S"
            Else
                locIndicadorNacionalidade = "N"
            End If
        End If
        snpTabelas.Close()

        ' The fields below are enabled only when the flag is exactly "N", meaning
        ' InNacionalidadeBrasileira was not "S". An empty flag, as left by LimpaVariaveisTrabalho,
        ' disables them. On a query failure the method exits before this point, so the fields keep
        ' their state.
        If locIndicadorNacionalidade <> "N" Then
            mskTpVisto.Enabled = False
            TxtNrCIde.Enabled = False
            MskDtValidadeCIEstrang.Enabled = False
            TxtNrCTPS.Enabled = False
            TxtSerieCTPS.Enabled = False
            MskDtValidadeCTPSEstrang.Enabled = False
            MskDtExpedicaoCTPSEstran.Enabled = False
            txtNmOrgaoEmissorRNE.Enabled = False
            mskDtExpedicaoRNE.Enabled = False
        Else
            mskTpVisto.Enabled = True
            TxtNrCIde.Enabled = True
            MskDtValidadeCIEstrang.Enabled = True
            TxtNrCTPS.Enabled = True
            TxtSerieCTPS.Enabled = True
            MskDtValidadeCTPSEstrang.Enabled = True
            MskDtExpedicaoCTPSEstran.Enabled = True
            txtNmOrgaoEmissorRNE.Enabled = True
            mskDtExpedicaoRNE.Enabled = True
        End If
    End Sub

    Private Sub LeituraPessoa()

        'COLOCADO EM ORDEM POR CAUSA PROCEDENCIA
        ReabreArquivo()

        CmdConsultaFoto.Enabled = True
        ' The Save permission is applied even when no person is found. Delete is enabled only when
        ' snpPessoa has a current row.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        If snpPessoa.EOF <> True Then
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)


            ' FotoLer's result is kept in the form's Tag, and on the desktop it is loaded as the
            ' picture. If nothing loads, the picture falls back to the ImagemVulto image.
            Me.Form.Tag = FotoLer(loccdPessoa)

            If supAmbienteDesktop() Then
                CObj(imgFuncionario).Picture = VB6Methods.LoadPicture6(Me.Form.Tag, Nothing, Nothing, Nothing, Nothing)
                If (CObj(imgFuncionario).Picture Is Nothing) Then
                    CObj(imgFuncionario).Picture = CObj(ImagemVulto).Picture
                End If
            End If

            MostraDadosPessoa()

            LocDtAdmissao = ProcuraMatricula(loccdPessoa)

            ' The address is shown from snpEnderecoPessoa only when that recordset has a row and
            ' the person's cdLogradouro is 0.
            If Not snpEnderecoPessoa.EOF And snpPessoa("cdLogradouro").Value = 0 Then
                MostraDadosEnderecoPessoa()
            End If

            locParametrosTCEE.FieldByName("CdPessoa").Value = Val(loccdPessoa)
            locFactoryTriggerTCEE.Ler(locParametrosTCEE)

            lstTabela.Clear()

            Dim vLoopLista As Short = 0
            ' ReDim takes Count as the upper bound, giving Count + 1 slots. Only some of them get
            ' filled.
            ReDim objCadastrosVariavelVisual(objTipoTab.Count)

            objTipoTab.MoveFirst()
            ' Only registration types whose grid has at least one field are added. lstTabela entry
            ' i and objCadastrosVariavelVisual(i) therefore refer to the same type. For example,
            ' with three types where the second has no fields, the list has two entries, slots 0
            ' and 1 are filled, and the rest stay Nothing.
            Do Until objTipoTab.EOF

                Dim objVariavelVisual As New clsCadastroVariavelPessoaVisual
                objVariavelVisual.MontarGrid(objTipoTab.FieldByName("cdTipoCadastro").AsInteger, glbCdUsuario, loccdPessoa)

                If objVariavelVisual.CadastroVariavel.Campos.Count > 0 Then
                    ' The abbreviated description is used when it is not empty; otherwise the full
                    ' description is used.
                    If objTipoTab.FieldByName("dsTipoCadastroAbreviado").AsString <> "" Then
                        lstTabela.AddItem(objTipoTab.FieldByName("dsTipoCadastroAbreviado").AsString, -1)
                    Else
                        lstTabela.AddItem(objTipoTab.FieldByName("dsTipoCadastro").AsString, -1)
                    End If
                    objCadastrosVariavelVisual(vLoopLista) = objVariavelVisual
                    vLoopLista = vLoopLista + 1
                End If

                ' The local is cleared, but the array still references the object. The Dim ... As
                ' New inside the loop creates a fresh instance on each pass.
                objVariavelVisual = Nothing

                objTipoTab.MoveNext()
            Loop

            If (lstTabela.ListCount) > 0 Then
                lstTabela.ListIndex = 0
            End If


        Else
            ' When no person row exists, the option buttons get their defaults instead of the
            ' data.
            optMasc.Value = True
            optNascimento.Value = True
        End If

    End Sub

    ''' <summary>
    ''' CEP and neighbourhood are cleared first, so a failed or empty lookup leaves them blank. The
    ''' query uses the country and state codes held in loccdPaisLogradouro and loccdUFLogradouro,
    ''' which must already be set for the current city.
    ''' </summary>
    Private Sub LeituraPosicaoLogradouro()
        mskcdCep.Clear()
        MskCdBairro.Clear()
        If Not supCreateRecordset("SELECT * FROM PosicaoLogradouro" & " where CdPais = " & CStr(loccdPaisLogradouro) & " and cdUf = " & loccdUFLogradouro & " and cdMunicipio = " & Val(txtCdCidadeLogradouro.Text) & " and CdLogradouro = " & Val(mskCdLogradouro.Text) & " and nrSegmento = " & CStr(locNrSegmento), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpPosicaoLograd) Then
            Exit Sub
        End If
        If Not snpPosicaoLograd.EOF Then
            MskCdBairro.Text = snpPosicaoLograd("cdBairro").Value
            MskCdBairro.Description = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdCidadeLogradouro.Text)), snpPosicaoLograd("cdBairro").Value)
            mskcdCep.Text = snpPosicaoLograd("cdCep").Value
        End If
    End Sub
    ''' <summary>
    ''' Accepts either a numeric state code or an acronym. "35" filters on cdUF=35, while "SP"
    ''' filters on sgUF='SP' with single quotes doubled. The selection window opens only after a
    ''' first query confirms that a match exists. The return value is glbItemSelect, or an empty
    ''' string when nothing matches or nothing is chosen.
    ''' </summary>
    Private Function LeUf(PUF As String) As String

        LeUf = ""

        glbSQL = "SELECT * FROM UnidadeFederacao WHERE "
        If VB6Methods.IsNumeric6(PUF) Then
            glbSQL = glbSQL & "cdUF=" & PUF
        Else
            glbSQL = glbSQL & "sgUF='" & Replace(PUF, "'", "''") & "'"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, SnpConsulta) Then
            Exit Function
        End If

        If SnpConsulta.EOF = False Then

            ' These shared globals describe the lookup for supConsultaTabela, so they must all be
            ' set before that call.
            glbTituloConsulta = "Unidades da Federação"
            glbNomeTabela = "UnidadeFederacao"

            glbCampo = "[cdUF] [sgUF] [nmUF] [sgPais]"
            glbTamanhoColunas = "7 5 40 4"
            glbNomeColunas = "[Código] [Sigla] [Nome] [País]"
            glbRetorno = "sgUF nmUF cdUF cdPais"

            glbSQL = "SELECT UnidadeFederacao.cdPais, UnidadeFederacao.cdUF, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, Pais.sgPais"

            glbSQL = glbSQL & " FROM UnidadeFederacao, Pais Where UnidadeFederacao.cdPais = Pais.cdPais "

            If VB6Methods.IsNumeric6(PUF) Then
                glbSQL = glbSQL & " and UnidadeFederacao.cduf=" & PUF
            Else
                glbSQL = glbSQL & " and UnidadeFederacao.sguf='" & Replace(PUF, "'", "''") & "'"
            End If
            glbSQL = glbSQL & " order by Pais.sgPais, nmUF"
            glbNomeDatabase = ""

            glbConnect = glbDataBaseODBC.Connect


            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                LeUf = CStr(glbItemSelect)
            End If

        End If

    End Function
    Private Sub Limpa_Eventos()
        Try
            ' Removes every row from the events grid's data and refreshes the display. Any error
            ' is reported through supTrataErro instead of being raised.
            glfGridEventos.Dados.DeleteAll()
            glfGridEventos.Atualiza()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub limpa_form()
        Try
            ' After the generic clear, screen-specific defaults are applied. Save and Delete stay
            ' disabled until LeituraPessoa enables them for a loaded person.
            Call LimpaFormNovo(CType(Me.Form, VB6Form))

            ' The list index selects the default entry, so it depends on the order of the combo's
            ' items.
            cboRacaCor.ListIndex = 5 'Não informado
            cboDeficiente.ListIndex = 1

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            TxtCdCidadeNascimento.Description = ""
            mskcdNacionalidade.Description = ""
            lblNmPais.Caption = ""
            lblNmPaisNascimento.Caption = ""
            mskCdEstadoCivil.Description = ""
            MskCdInstrucao.Description = ""
            txtCdCidadeLogradouro.Description = ""
            MskCdBairro.Description = ""
            txtSgEstadoIdentidade.Description = ""
            ' Resets the country, state and segment codes and the nationality flag that later
            ' lookups build their queries and field states from.
            LimpaVariaveisTrabalho()

            Limpa_Eventos()
            txtCdCidadeTituloEleitoral.Description = ""
            txtCdCidadeCartReservista.Description = ""
            txtCdCidadeTituloEleitoral.Clear()
            MskDtEmissaoTitEleitoral.Clear()
            txtSerieCarteiraReservista.Clear()

            lblMensagem.Caption = "Campos obrigatórios estão sublinhados."

            txtSgUFCNH.Clear()
            txtSgUFCNH.Description = ""
            txtNrRegistroObito.Clear()

            ' The photo button stays disabled until LeituraPessoa enables it again.
            CmdConsultaFoto.Enabled = False
            locFactoryTriggerTCEE.LimparForm()

            lstTabela.Clear()
            lstTabela.Enabled = True
            trgTabela.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub LimpaVariaveisTrabalho()
        ' Zero codes and an empty flag mark "nothing loaded". They feed the SQL in
        ' LeituraPosicaoLogradouro and the ProcuraBairro calls.
        locNrSegmento = 0
        locIndicadorNacionalidade = ""
        locLogradouroAnt = 0
        locCdPaisCarteira = 0
        locCdPaisIdentidade = 0
        locCdPaisNascimento = 0
        loccdPaisLogradouro = 0
        locCdUFNascimento = 0
        loccdUFLogradouro = 0
        loccdPaisCartEleitoral = 0
        loccdUFCartEleitoral = 0
        loccdPaisCartReservista = 0
        loccdUFCartReservista = 0
    End Sub

    ''' <summary>
    ''' Reads the current row of snpEnderecoPessoa, so the caller must make sure it is not at EOF.
    ''' The street text is also kept in LocDsEnderecoSefip.
    ''' </summary>
    Private Sub MostraDadosEnderecoPessoa()
        txtDsEndereco.Text = snpEnderecoPessoa("DsEndereco").Value
        LocDsEnderecoSefip = snpEnderecoPessoa("DsEndereco").Value
        ' A neighbourhood code of 0 shows "0" with no description. Any other code is described
        ' through ProcuraBairro using the current country, state and city codes.
        If snpEnderecoPessoa("cdBairro").Value <> 0 Then
            MskCdBairro.Text = snpEnderecoPessoa("cdBairro").Value
            MskCdBairro.Description = ProcuraBairro(CStr(loccdPaisLogradouro), CStr(loccdUFLogradouro), CStr(Val(txtCdCidadeLogradouro.Text)), MskCdBairro.Text)
        Else
            MskCdBairro.Text = "0"
            MskCdBairro.Description = ""
        End If
        mskcdCep.Text = snpEnderecoPessoa("cdCep").Value
        ' A null or zero street-type code shows "0" with a blank description. Otherwise the code
        ' is described by BuscaTipoLogradouro.
        If IsNullOrZero(snpEnderecoPessoa("CdTipoLogradouro").Value) Then
            mskCdTipoLogradouro.Text = "0"
            mskCdTipoLogradouro.Description = ""
        Else
            mskCdTipoLogradouro.Text = snpEnderecoPessoa("CdTipoLogradouro").Value
            mskCdTipoLogradouro.Description = BuscaTipoLogradouro(snpEnderecoPessoa("CdTipoLogradouro").Value)
        End If
        txtDsEndereco.Enabled = True
        mskCdTipoLogradouro.Enabled = True
        MskCdBairro.Enabled = True
        mskcdCep.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the eSocial street-type description for the PKID given. A blank or whitespace-only
    ''' argument returns an empty string without querying. The value is placed into the SQL
    ''' unquoted, as a number.
    ''' </summary>
    Private Function ProcuraTipoLogradouroeSocial(ByVal parTpLogradouro As String) As String

        Dim snpTipoLogradouro As DAORecordset
        ProcuraTipoLogradouroeSocial = ""
        If Trim(parTpLogradouro) <> "" Then
            If Not supCreateRecordset("SELECT DS_DESCRICAO FROM eSocial_TIPO_LOGRADOURO" & " where PKID = " & parTpLogradouro, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpTipoLogradouro) Then
                Exit Function
            End If

            If Not snpTipoLogradouro.EOF Then
                ProcuraTipoLogradouroeSocial = snpTipoLogradouro("DS_DESCRICAO").Value
            End If

            snpTipoLogradouro.Close()
        End If

    End Function

End Class
