' Fills the report header fields with the company name and the address, district, postal code,
' municipality, state and phone of one branch, then takes the base month and number of owners for
' the year in locAnoBase from InstalacaoRais. It also resolves an employee's RAIS row from
' glbCdMatricula and handles the screen's filter, tab, key, union-membership and weekly-hours
' events. State flows through shared glb* variables. Consultar_Rais_Por_Matricula fills the lookup
' parameters before supConsultaTabela runs, and Consultar_Pela_Matricula then reads the chosen row
' back out of glbItemSelect through supRetiraRetorno, in glbRetorno order.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Comum

Partial Public Class clrAcertoRais
    Inherits SUControlador

#Region "Métodos Privados"
    ''' <summary>
    ''' Takes the branch number from the company registration. The L fields are reset first, so when
    ''' the branch or its address is not found they stay blank or 0 instead of keeping values from
    ''' an earlier call.
    ''' </summary>
    Private Sub Busca_Dados_EMpresa_Atual()
        'Busca Endereco Da Empresa Atual
        Dim SnpEmpresa As DAORecordset
        Dim SnpFilial As DAORecordset
        Dim SnpEndFilial As DAORecordset
        Dim SnpPosLogr As DAORecordset

        'Tenta Abrir o Recordset da Empresa
        If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEmpresa) Then Exit Sub

        LEmpresa.Value = SnpEmpresa.Field("nmEmpresa").Value
        LEndereco.Value = ""
        LBairro.Value = ""
        LCEP = 0
        LMunicipio.Value = ""
        LUF.Value = ""
        LFone.Value = ""
        LAtivEconom = Str6(SnpEmpresa.Field("CdAtividadeEconomica").Value)
        ' The legal-nature code is only overwritten when the column holds text, so a blank value
        ' leaves whatever LNatJuridica already had.
        If Not String.IsNullOrWhiteSpace(Trim(SnpEmpresa.Field("CdNaturezaJuridica").Value)) Then
            LNatJuridica.Value = Str6(SnpEmpresa.Field("CdNaturezaJuridica").Value)
        End If

        LDtMesBase = 0
        LNrProprietarios = 0
        LcdMunicipio = 0

        'Tenta Abrir o Recordset da Filial
        If Not supCreateRecordset("SELECT * FROM Filial" & _
            " WHERE nrInscricao = " & CShort(Mid(SnpEmpresa.Field("nrInscricao").Value, 9, 6)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpFilial) Then Exit Sub

        ' With no matching branch, control jumps to Final, which closes both recordsets but still
        ' reads InstalacaoRais, so the base month and owners can be filled even when the address
        ' is blank.
        If SnpFilial.EOF Then
            GoTo Final
        End If

        ' A street code of 0 means the branch has a free-text address in EnderecoFilial. Any other
        ' code means the address is built from the street segment in PosicaoLogradouro, keyed by
        ' country, state, municipality, street and segment.
        If SnpFilial.Field("cdLogradouro").Value = 0 Then
            'Tenta Abrir o Recordset de Endereco da Filial
            If Not supCreateRecordset("SELECT * FROM EnderecoFilial" & _
                                  " WHERE cdFilial = " & SnpFilial.Field("cdFilial").Value, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEndFilial) Then Exit Sub

            ' When no address row exists, LEndereco, LBairro and LCEP keep the empty values set at
            ' the top.
            If Not SnpEndFilial.EOF Then
                LEndereco.Value = SnpEndFilial.Field("dsEndereco").Value
                LBairro.Value = ProcuraBairro(SnpFilial.Field("cdPais").Value, _
                                        SnpFilial.Field("cdUF").Value, _
                                        SnpFilial.Field("cdMunicipio").Value, _
                                        SnpEndFilial.Field("cdBairro").Value)
                LCEP = SnpEndFilial.Field("cdCep").Value
            End If

            SnpEndFilial.Close()
        Else
            'Tenta Abrir o Recordset de Endereco de Logradouro
            If Not supCreateRecordset("SELECT * FROM PosicaoLogradouro" & _
                                  " WHERE cdPais = " & SnpFilial.Field("cdPais").Value & _
                                  " AND   cdUF = " & SnpFilial.Field("cdUF").Value & _
                                  " AND   cdMunicipio = " & SnpFilial.Field("cdMunicipio").Value & _
                                  " AND   cdLogradouro = " & SnpFilial.Field("cdLogradouro").Value & _
                                  " AND   NrSegmento = " & SnpFilial.Field("nrSegmento").Value, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpPosLogr) Then Exit Sub

            If Not SnpPosLogr.EOF Then
                ' Joins street type, trimmed street name and house number with single spaces, for
                ' example type "RUA", name "CENTRAL", number 100 gives "RUA CENTRAL 100".
                LEndereco.Value = ProcuraTpLogradouro(SnpPosLogr.Field("cdTipoLogradouro").Value) & " " & _
                            Trim(ProcuraLogradouro(SnpFilial.Field("cdPais").Value, _
                                SnpFilial.Field("cdUF").Value, _
                                SnpFilial.Field("cdMunicipio").Value, _
                                SnpFilial.Field("cdLogradouro").Value)) & " " & _
                            SnpFilial.Field("NrEndereco").Value

                LBairro.Value = ProcuraBairro(SnpFilial.Field("cdPais").Value, _
                                        SnpFilial.Field("cdUF").Value, _
                                        SnpFilial.Field("cdMunicipio").Value, _
                                        SnpPosLogr.Field("cdBairro").Value)
                LCEP = SnpPosLogr.Field("cdCep").Value
            End If
            SnpPosLogr.Close()
        End If
        LMunicipio.Value = ProcuraMunicipio(SnpFilial.Field("cdPais").Value, _
                SnpFilial.Field("cdUF").Value, _
                SnpFilial.Field("cdMunicipio").Value)
        ' ProcuraUF leaves its answer in glbItemSelect, and the next line pulls it out with
        ' supRetiraRetorno into LUF, so these two steps must stay together.
        glbItemSelect = ProcuraUF(SnpFilial.Field("cdPais").Value, _
                                  SnpFilial.Field("cdUF").Value)
        LUF.Value = supRetiraRetorno()
        LFone.Value = SnpFilial.Field("nrFone").Value
        LcdMunicipio = SnpFilial.Field("cdMunicipio").Value
Final:
        SnpFilial.Close()
        ' The SnpEmpresa variable is reused below for the InstalacaoRais query, after the company
        ' recordset has been closed.
        SnpEmpresa.Close()

        'Apanha o Valor do Mes_Base
        If Not supCreateRecordset("SELECT * FROM InstalacaoRais" & _
            " WHERE dtAnoBase = " & locAnoBase, _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEmpresa) Then
            ' Any earlier Exit Sub also skips this read, leaving LDtMesBase and LNrProprietarios
            ' at 0.
            Exit Sub
        End If

        ' Only the first row for the base year is used. If the year has no row, both values stay
        ' at the 0 set earlier.
        If Not SnpEmpresa.EOF Then
            LDtMesBase = SnpEmpresa.Field("DtMesDataBase").Value
            LNrProprietarios = SnpEmpresa.Field("nrProprietarios").Value
        End If

        SnpEmpresa.Close()
    End Sub

    ''' <summary>
    ''' Follows the same steps as Busca_Dados_EMpresa_Atual. The only difference is that the branch
    ''' number comes from the branch chosen in cboCGCImp.
    ''' </summary>
    Private Sub Busca_Dados_Filial()
        'Busca Endereco Da Empresa Atual ou da Filial Selecionado em cboCGCImp
        Dim SnpEmpresa As DAORecordset
        Dim SnpFilial As DAORecordset
        Dim SnpEndFilial As DAORecordset
        Dim SnpPosLogr As DAORecordset

        'Tenta Abrir o Recordset da Empresa
        If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEmpresa) Then Exit Sub

        LEmpresa.Value = SnpEmpresa.Field("nmEmpresa").Value
        LEndereco.Value = ""
        LBairro.Value = ""
        LCEP = 0
        LMunicipio.Value = ""
        LUF.Value = ""
        LFone.Value = ""
        LAtivEconom = Str6(SnpEmpresa.Field("CdAtividadeEconomica").Value)
        If Not String.IsNullOrWhiteSpace(Trim(SnpEmpresa.Field("CdNaturezaJuridica").Value)) Then
            LNatJuridica.Value = Str6(SnpEmpresa.Field("CdNaturezaJuridica").Value)
        End If


        LDtMesBase = 0
        LNrProprietarios = 0
        LcdMunicipio = 0

        'Tenta Abrir o Recordset da Filial
        If Not supCreateRecordset("SELECT * FROM Filial" & _
                        " WHERE nrInscricao = " & CShort(Right(cboCGCImp.Text, 3)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpFilial) Then Exit Sub

        ' The branch number is the last three characters of cboCGCImp.Text, so text ending in
        ' "002" selects branch 2. Text whose last three characters are not numeric makes CShort
        ' throw.
        If SnpFilial.EOF Then
            GoTo Final
        End If

        If SnpFilial.Field("cdLogradouro").Value = 0 Then
            'Tenta Abrir o Recordset de Endereco da Filial
            If Not supCreateRecordset("SELECT * FROM EnderecoFilial" & _
                                  " WHERE cdFilial = " & SnpFilial.Field("cdFilial").Value, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEndFilial) Then Exit Sub

            If Not SnpEndFilial.EOF Then
                LEndereco.Value = SnpEndFilial.Field("dsEndereco").Value
                LBairro.Value = ProcuraBairro(SnpFilial.Field("cdPais").Value, _
                                        SnpFilial.Field("cdUF").Value, _
                                        SnpFilial.Field("cdMunicipio").Value, _
                                        SnpEndFilial.Field("cdBairro").Value)
                LCEP = SnpEndFilial.Field("cdCep").Value
            End If

            SnpEndFilial.Close()
        Else
            'Tenta Abrir o Recordset de Endereco de Logradouro
            If Not supCreateRecordset("SELECT * FROM PosicaoLogradouro" & _
                                  " WHERE cdPais = " & SnpFilial.Field("cdPais").Value & _
                                  " AND   cdUF = " & SnpFilial.Field("cdUF").Value & _
                                  " AND   cdMunicipio = " & SnpFilial.Field("cdMunicipio").Value & _
                                  " AND   cdLogradouro = " & SnpFilial.Field("cdLogradouro").Value & _
                                  " AND   NrSegmento = " & SnpFilial.Field("nrSegmento").Value, _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpPosLogr) Then Exit Sub

            If Not SnpPosLogr.EOF Then
                LEndereco.Value = ProcuraTpLogradouro(SnpPosLogr.Field("cdTipoLogradouro").Value) & " " & _
                            Trim(ProcuraLogradouro(SnpFilial.Field("cdPais").Value, _
                                SnpFilial.Field("cdUF").Value, _
                                SnpFilial.Field("cdMunicipio").Value, _
                                SnpFilial.Field("cdLogradouro").Value)) & " " & _
                            SnpFilial.Field("NrEndereco").Value

                LBairro.Value = ProcuraBairro(SnpFilial.Field("cdPais").Value, _
                                        SnpFilial.Field("cdUF").Value, _
                                        SnpFilial.Field("cdMunicipio").Value, _
                                        SnpPosLogr.Field("cdBairro").Value)
                LCEP = SnpPosLogr.Field("cdCep").Value
            End If

            SnpPosLogr.Close()
        End If

        LMunicipio.Value = ProcuraMunicipio(SnpFilial.Field("cdPais").Value, _
                        SnpFilial.Field("cdUF").Value, _
                        SnpFilial.Field("cdMunicipio").Value)
        glbItemSelect = ProcuraUF(SnpFilial.Field("cdPais").Value, _
                                  SnpFilial.Field("cdUF").Value)
        LUF.Value = supRetiraRetorno()
        LFone.Value = SnpFilial.Field("nrFone").Value
        LcdMunicipio = SnpFilial.Field("cdMunicipio").Value

Final:
        SnpFilial.Close()
        SnpEmpresa.Close()

        'Apanha o Valor do Mes_Base
        If Not supCreateRecordset("SELECT * FROM InstalacaoRais" & _
                                  " WHERE dtAnoBase = " & locAnoBase, _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, SnpEmpresa) Then
            Exit Sub
        End If

        If Not SnpEmpresa.EOF Then
            LDtMesBase = SnpEmpresa.Field("DtMesDataBase").Value
            LNrProprietarios = SnpEmpresa.Field("nrProprietarios").Value
        End If

        SnpEmpresa.Close()
    End Sub

    ''' <summary>
    ''' Sets GlbDarExitSub to "S" when the caller should stop: the query failed, the employee has no
    ''' RAIS row, or no row was picked from the list. It is cleared to "" only when a row is picked
    ''' from the lookup.
    ''' </summary>
    Private Sub Consultar_Pela_Matricula()

        If Not supCreateRecordset("SELECT P.nmPessoa, R.NrMatricula, R.SqContrato, R.nrCGC, R.NrPrefixo" & _
                              "  FROM Rais R" & _
                              "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  " & _
                              "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa " & _
                              " WHERE R.NrMatricula = " & _
                              glbCdMatricula & " ORDER BY R.DtAdmissao", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODynaset, glbPlataforma, GlbSnpPessoa) Then
            GlbDarExitSub = "S"
            Exit Sub
        End If

        If GlbSnpPessoa.EOF Then
            supSMsgBox("Empregado não consta na RAIS!", vbExclamation)
            GlbDarExitSub = "S"
            GlbSnpPessoa.Close()
            Exit Sub
        End If

        ' Moving to the last row and back makes RecordCount reflect every returned row, not just
        ' those visited so far, before it is tested below.
        GlbSnpPessoa.MoveLast(0)
        GlbSnpPessoa.MoveFirst()

        ' With exactly one RAIS row the values are taken directly. With more rows, for example two
        ' contracts for the same matricula, the lookup is shown so the user can choose one.
        If GlbSnpPessoa.RecordCount = 1 Then
            locNrCGC = GlbSnpPessoa.Field("NrCGC").Value
            locNrPrefixo = GlbSnpPessoa.Field("NrPrefixo").Value
            glbCdMatricula = GlbSnpPessoa.Field("NrMatricula").Value
            glbSqContrato = GlbSnpPessoa.Field("sqContrato").Value
            glbnmFuncionario = GlbSnpPessoa.Field("NmPessoa").Value
            GlbSnpPessoa.Close()
            SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
            Exit Sub
        Else
            GlbSnpPessoa.Close()
            ' The lookup returns its selection through glbItemSelect.
            Consultar_Rais_Por_Matricula()
            ' An empty glbItemSelect means nothing was chosen, so the selection globals are
            ' cleared. Otherwise the values are read in glbRetorno order: CNPJ, prefix and
            ' matricula through supRetiraRetorno, then the contract number from what remains in
            ' glbItemSelect.
            If glbItemSelect <> "" Then
                locNrCGC = supRetiraRetorno()
                locNrPrefixo = supRetiraRetorno()
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = CShort(glbItemSelect)
                GlbDarExitSub = ""
                SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
            Else
                locNrCGC = 0
                locNrPrefixo = 0
                glbCdMatricula = ""
                glbSqContrato = 0
                glbnmFuncionario = ""
                GlbDarExitSub = "S"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares the shared globals that supConsultaTabela reads to show a selectable list of the
    ''' employee's RAIS rows. Consultar_Pela_Matricula depends on glbRetorno below to decode the
    ''' choice.
    ''' </summary>
    Private Sub Consultar_Rais_Por_Matricula()

        ' The V4 platform identifies the source by database name. Any other platform uses the ODBC
        ' connection string, and the unused one is blanked.
        If glbPlataforma = Plataforma.V4 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        glbTituloConsulta = "RAIS"
        glbNomeTabela = "Rais"

        ' glbCampo, glbNomeColunas and glbTamanhoColunas each list seven entries that match by
        ' position, so adding or removing a column means changing all three.
        glbCampo = "nmPessoa" & _
                   " NrMatricula" & _
                   " SqContrato" & _
                   " @DtAdmissao" & _
                   " NrCGC NrPrefixo" & _
                   " DtDMDesligamento"

        glbNomeColunas = "[Nome] [Matrícula] [Contrato] [Data Admissão] [CNPJ] [Prefixo] [Data Desligamento]"

        glbTamanhoColunas = CStr(60) & _
                            " 9 7 13 21 7 18"

        ' The order of these four fields is the order in which Consultar_Pela_Matricula reads them
        ' back. Changing it would misassign CNPJ, prefix, matricula and contract.
        glbRetorno = "nrCgc nrPrefixo" & _
                     " NrMatricula sqContrato"

        glbSQL = "SELECT P.nmPessoa, R.nrMatricula, R.sqContrato, R.DtAdmissao, R.nrCGC, R.nrPrefixo, R.DtDMDesligamento"
        glbSQL = glbSQL & "  FROM Rais R" & _
                          "  INNER JOIN Funcionario F on F.cdMatricula = R.NrMatricula and F.SqContrato = R.SqContrato  " & _
                          "  INNER JOIN Pessoa P on P.cdPessoa = F.cdPessoa "
        ' The matricula is appended without quotes, so it must be a value the database accepts as
        ' a bare literal.
        glbSQL = glbSQL & " WHERE R.nrMatricula = " & glbCdMatricula
        glbSQL = glbSQL & " ORDER BY R.DtAdmissao, R.NrCGC, R.NrPrefixo"
        supConsultaTabela("", Nothing)

    End Sub

#End Region

#Region "Métodos de Eventos"
    ''' <summary>
    ''' Once the filter combo passes validation, EscondeObjetoFiltro is called, then the start and
    ''' end fields matching the chosen filter are enabled and labelled, and focus moves to the start
    ''' field.
    ''' </summary>
    Public Sub cboFiltro_Leave()
        Try
            If Not supValidaCampo(cboFiltro) Then
                Exit Sub
            End If

            Call EscondeObjetoFiltro()

            DoEvents6()

            ' Indexes 1 and 5 share the PmskDt date pair, while index 6 uses its own PmskDem date
            ' pair. An index with no Case gets no fields enabled after EscondeObjetoFiltro.
            Select Case cboFiltro.ListIndex
                Case 0
                    lblInicio.Caption = "Nome Inicial:"
                    lblFinal.Caption = "Nome Final:"
                    PtxtnmInicio.Enabled = True
                    PtxtnmFinal.Enabled = True
                    supVoltaCampo(PtxtnmInicio)
                Case 1, 5
                    lblInicio.Caption = "Data Inicial:"
                    lblFinal.Caption = "Data Final:"
                    PmskDtInicio.Enabled = True
                    PmskDtFinal.Enabled = True
                    supVoltaCampo(PmskDtInicio)
                Case 2
                    lblInicio.Caption = "Pis Inicial:"
                    lblFinal.Caption = "Pis Final:"
                    PmskPisInicio.Enabled = True
                    PmskPisFinal.Enabled = True
                    supVoltaCampo(PmskPisInicio)
                Case 3
                    lblInicio.Caption = "CPF Inicial:"
                    lblFinal.Caption = "CPF Final:"
                    PmskCpfInicio.Enabled = True
                    PmskCpfFinal.Enabled = True
                    ' CPF bounds are limited to 11 characters.
                    PmskCpfInicio.MaxLength = 11
                    PmskCpfFinal.MaxLength = 11
                    supVoltaCampo(PmskCpfInicio)
                Case 4
                    lblInicio.Caption = "Matr/DV Inicial:"
                    lblFinal.Caption = "Matr/DV Final:"
                    PmskMatriculaInicio.Enabled = True
                    PmskMatriculaFinal.Enabled = True
                    supVoltaCampo(PmskMatriculaInicio)
                Case 6
                    lblInicio.Caption = "Data Inicial:"
                    lblFinal.Caption = "Data Final:"
                    PmskDemInicio.Enabled = True
                    PmskDemFinal.Enabled = True
                    supVoltaCampo(PmskDemInicio)
            End Select
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to tab 2 only when that tab is visible. Otherwise the click does nothing.
    ''' </summary>
    Public Sub cmdValoresAdic_Click()
        Try

            If Not picPrincipal.TabVisible(2) Then
                Exit Sub
            End If

            TrocaTab(picPrincipal, 2)

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Escape triggers cancel only while picPrincipal is hidden. When it is visible, the empty Then
    ''' branch ignores the key.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = System.Windows.Forms.Keys.Escape Then
                If picPrincipal.Visible = True Then
                Else
                    cmdCancela_Click()
                End If
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any value greater than 0 ticks the union-member box. A 0, blank or non-numeric value (Val
    ''' gives 0) leaves the box unchanged, so it is never cleared here.
    ''' </summary>
    Public Sub mskAssociativa1_Leave()
        Try
            If Not supValidaCampo(mskAssociativa1) Then
                Exit Sub
            End If
            If VB.Val(mskAssociativa1.Text) > 0 Then
                chkinSindicalizado.Value = System.Windows.Forms.CheckState.Checked
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskAssociativa2_Leave()
        Try
            If Not supValidaCampo(mskAssociativa2) Then
                Exit Sub
            End If
            If VB.Val(mskAssociativa2.Text) > 0 Then
                chkinSindicalizado.Value = System.Windows.Forms.CheckState.Checked
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks weekly hours, which must be between 1 and 44, and only while panPagina2 is enabled.
    ''' </summary>
    Private Sub ValidaHoras()
        Dim locValor As Short
        ' A blank field counts as 0, so it fails the range check. Non-numeric text makes CShort
        ' throw, which reaches the caller's Try.
        If Trim(mskqtHoras.Text) = "" Then
            locValor = 0
        Else
            locValor = CShort(mskqtHoras.Text)
        End If

        ' For example, 45 or a blank field shows the warning and returns focus to mskqtHoras,
        ' while 40 passes silently.
        If (locValor < 1 Or locValor > 44) And panPagina2.Enabled Then
            supSMsgBox("O valor da Quantidade de Horas Semanais deve ser entre 1 e 44.", vbExclamation)
            If panPagina2.Enabled Then
                supVoltaCampo(mskqtHoras)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the hours check on leaving the field. Any conversion error from ValidaHoras is passed
    ''' to supTrataErro.
    ''' </summary>
    Public Sub mskqtHoras_Leave()
        Try

            ValidaHoras()

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
