' Loads one concurso, identified by the selected type and the number/year mask, into the form's
' fields, then loads its cargo rows into concursoCargos. Each cargo row gets its descriptions,
' salary band and salary value, then runs a state-specific hook chosen by the company's UF. Each
' row is then hashed, and the list is cloned for later comparison. The lookup functions each
' return one value from a single query, falling back to 0 or an empty string when the query fails,
' finds no row or reads null. mskConcurso_Leave checks the year range before it calls Leitura.
Imports System.Data.Odbc

Imports GP.DAO

Imports Torravo.GP.ModGPLIB
Imports Torravo.GP.Comum.ClrConcursoConsts
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConcurso
    Inherits SUControlador


    ''' <summary>
    ''' Fills the form from CONC_Concurso and the grid from CONC_Cargo. It also sets the glf IDs
    ''' that later steps and other methods in the class rely on, and it locks the key fields once a
    ''' lookup has run.
    ''' </summary>
    Private Sub Leitura()
        picTabs.Enabled = True
        Dim ra As DAORecordset
        Dim varstrsql As String

        ' The selected combo position is used directly as cdTipoConcurso. The mask text goes into
        ' the SQL as it stands, so it must be numeric for the query to run.
        varstrsql = $"SELECT * 
                         FROM CONC_Concurso
                        WHERE cdTipoConcurso = {cboTipo.ListIndex}
                          AND cdNroAno       = {mskConcurso.Text}"

        ' A nonzero return means the recordset could not be opened. The form is left as it was
        ' apart from picTabs being enabled and the mouse pointer being reset.
        If supCreateRecordset(varstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, ra) <> 0 Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        ' Both lists are emptied first so rows from a previously loaded concurso never survive. If
        ' no record is found, they stay empty.
        concursoCargos.Clear()
        concursoCargosClone.Clear()

        ' The type and number are disabled here, so the key cannot be changed after a lookup. The
        ' cargo and legal-act controls are opened up instead.
        cboTipo.Enabled = False
        lblTipo.Enabled = False

        cmdAtoLegal.Enabled = True
        btnAtoLegalProrrogacao.Enabled = True
        mskConcurso.Enabled = False
        trgCargo.Enabled = True

        ' No row means a new concurso. Only IncluirLinha runs, and the glf IDs and form fields
        ' keep whatever values they already had.
        If ra.EOF Then
            IncluirLinha()
            ra.Close()
            Exit Sub
        Else
            If Not IsNull(ra("cdLeiDecreto").Value) Then
                ' The mask is chosen from the stored length. For example, "12345678" has 8
                ' characters and gets "0000 / 0000". Lengths above 10 keep the previous mask.
                If Len(ra("cdLeiDecreto").Value) <= 4 Then mskLeiDecreto.Mask = "0000"
                If Len(ra("cdLeiDecreto").Value) = 5 Then mskLeiDecreto.Mask = "0000 / 0"
                If Len(ra("cdLeiDecreto").Value) = 6 Then mskLeiDecreto.Mask = "0000 / 00"
                If Len(ra("cdLeiDecreto").Value) = 7 Then mskLeiDecreto.Mask = "0000 / 000"
                If Len(ra("cdLeiDecreto").Value) = 8 Then mskLeiDecreto.Mask = "0000 / 0000"
                If Len(ra("cdLeiDecreto").Value) = 9 Then mskLeiDecreto.Mask = "0000 / 00000"
                If Len(ra("cdLeiDecreto").Value) = 10 Then mskLeiDecreto.Mask = "0000 / 000000"
                mskLeiDecreto.Text = ra("cdLeiDecreto").Value
            End If
            ' glfID_Concurso is passed to the UF hooks in the cargo loop below, so it must be set
            ' before that loop.
            glfID_Concurso = ra("ID").Value
            glfID_ConcursoExclui = ra("ID").Value
            ' Null foreign IDs are stored as 0, which the rest of the class can treat as "none".
            glfID_Arquivo = IIf(IsNull(ra("ID_ARQUIVO").Value), 0, ra("ID_ARQUIVO").Value)
            glfIdMovAtoLegalTab = IIf(IsNull(ra("ID_MOV_ATO_LEGAL_TAB").Value), 0, ra("ID_MOV_ATO_LEGAL_TAB").Value)
            glfIdMovAtoLegalProrrogacao = IIf(IsNull(ra("ID_MOV_ATO_LEGAL_PRORROGACAO").Value), 0, ra("ID_MOV_ATO_LEGAL_PRORROGACAO").Value)
            mskDataPublicacao.Text = IIf(IsNull(ra("dtPublicacao").Value), "", ra("dtPublicacao").Value)
            mskLocalPublicacao.Text = IIf(IsNull(ra("cdLocalPublicacao").Value), "", ra("cdLocalPublicacao").Value)
            mskLocalPublicacao.Description = BuscaInformacaoTabela("GP", "CONC_LocalPublicacao", " cdLocalPublicacao = " & ra("cdLocalPublicacao").Value, "dsLocalPublicacao")
            txtCaminhoArquivoPublicacao.Text = If(IsNull(ra("dsCaminhoDocumentoDigital").Value),
                "",
                Trim(ra("dsCaminhoDocumentoDigital").Value))

            ' The Tag keeps the file ID next to the displayed path, so both travel with the text
            ' box.
            txtCaminhoArquivoPublicacao.Tag = glfID_Arquivo

            mskDataHomologacao.Text = IIf(IsNull(ra("dtHomologacao").Value), "", ra("dtHomologacao").Value)
            mskDatavalidade.Text = IIf(IsNull(ra("dtValidade").Value), "", ra("dtValidade").Value)
            mskDataProrrogacao.Text = IIf(IsNull(ra("dtProrrogacao").Value), "", ra("dtProrrogacao").Value)
            mskQtDias.Text = IIf(IsNull(ra("qtDiasVigencia").Value), "", ra("qtDiasVigencia").Value)
            mskcdTipoDocumentoLegal.Text = IIf(IsNull(ra("nrTipoDocumentoLegal").Value), "", ra("nrTipoDocumentoLegal").Value)
            mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
            mskcdTipoCargo.Text = IIf(IsNull(ra("nrTipoCargo").Value), "", ra("nrTipoCargo").Value)

            ' A code of "0" gets no description lookup.
            If mskcdTipoCargo.Text <> "0" Then
                mskcdTipoCargo.Description = BuscaDescricao("TipoCargo", mskcdTipoCargo.Text, "cdTipoCargo", "dsTipoCargo", "")
            End If

            ' BuscaCodigoEntidadeExterna returns 0 when the ID has no match. That is why the next
            ' check skips the description when the text is "0".
            If IsNull(ra("ID_ENTIDADEEXTERNA").Value) Then
                mskcdEntidadeExterna.Clear()
            Else
                mskcdEntidadeExterna.Text = BuscaCodigoEntidadeExterna(ra("ID_ENTIDADEEXTERNA").Value)
            End If

            If mskcdEntidadeExterna.Text <> "0" Then
                mskcdEntidadeExterna.Description = BuscaDescricao("EntidadeExterna", mskcdEntidadeExterna.Text, "cdEntidade", "NmEntidade", "")
            End If

            txtCaminhoArquivoEspecial.Text = IIf(IsNull(ra("dsCaminhoTextoLeiEspecial").Value), "", ra("dsCaminhoTextoLeiEspecial").Value)
            txtLeiEspecial.Text = IIf(IsNull(ra("dsDescricaoTextoLeiEspecial").Value), "", ra("dsDescricaoTextoLeiEspecial").Value)
            txtCaminhoArquivoLDO.Text = IIf(IsNull(ra("dsCaminhoTextoLeiLDO").Value), "", ra("dsCaminhoTextoLeiLDO").Value)
            txtLeiLDO.Text = IIf(IsNull(ra("dsDescricaoTextoLeiLDO").Value), "", ra("dsDescricaoTextoLeiLDO").Value)
            txtCaminhoArquivoLOA.Text = IIf(IsNull(ra("dsCaminhoTextoLeiLOA").Value), "", ra("dsCaminhoTextoLeiLOA").Value)
            txtLeiLOA.Text = IIf(IsNull(ra("dsDescricaoTextoLeiLOA").Value), "", ra("dsDescricaoTextoLeiLOA").Value)
            txtCaminhoArquivoPPA.Text = IIf(IsNull(ra("dsCaminhoTextoLeiPPA").Value), "", ra("dsCaminhoTextoLeiPPA").Value)
            txtLeiPPA.Text = IIf(IsNull(ra("dsDescricaoTextoLeiPPA").Value), "", ra("dsDescricaoTextoLeiPPA").Value)
            DoEvents6()

            ' The header recordset is closed before the cargo query reuses varstrsql.
            ra.Close()

            ' Both dates come back as char(10) with style 126 (yyyy-mm-dd), and null becomes an
            ' empty string. The mapped objects therefore always receive text for these two
            ' columns.
            varstrsql = $"
SELECT
    Id,
    cdCargo,
    CdNivelCargo,
    ID_CARGOFUNCAO,
    cdEstruturaSalarial,
    cdGrupoFaixaSalarial,
    nrSequenciaFaixa,
    cdTipoProva,
    nrVagas,
    nrVagasDeficientes,
    pcVagasDeficientes,
    nrVagasCotaRacial,
    pcVagasCotaRacial,
    CASE WHEN dtHomologacao IS NULL
		THEN ''
		ELSE CONVERT(char(10), dtHomologacao, 126)
	END AS dtHomologacao,
    cdLeiDecreto,
    CASE WHEN dtResultado IS NULL
		THEN ''
		ELSE CONVERT(char(10), dtResultado, 126)
	END AS dtResultado,
    dsObs,
    cdVinculoEmpregaticio,
    TpQuadro
FROM CONC_Cargo
WHERE cdTipoConcurso = {cboTipo.ListIndex}
  AND cdNroAno       = {mskConcurso.Text}"

            ' Each result row is mapped to a ConcursoCargo and the whole result is materialised as
            ' a list, which the grid row count is later taken from.
            concursoCargos = supEnumeraSQL(Of ConcursoCargo)(varstrsql, 512, glbDatabaseEmpresaODBC).ToList

            Dim trigger As New clsContainer

            For Each concCargo In concursoCargos
                'CdNivel
                If concCargo.CdNivelCargo = 0 Then
                    concCargo.NivelDescricao = "Genérico"
                Else
                    concCargo.NivelDescricao = BuscaInformacaoTabela("GP", "SALARIOESTRUTURA", $" cdEstruturaSalarial = {concCargo.CdNivelCargo}", "dsEstruturaSalarial")
                End If

                concCargo.Descricao = BuscaInformacaoTabela("GP", "Cargo", $" cdCargo = {concCargo.CdCargo}", "dsCargo")

                ' The function code and its description are filled only for a positive
                ' Id_CargoFuncao. Otherwise they keep the values set by the mapping.
                If concCargo.Id_CargoFuncao > 0 Then
                    concCargo.Funcao = BuscaInformacaoTabela("GP", "CargoFuncao", $" ID = {concCargo.Id_CargoFuncao}", "cdFuncao")
                    concCargo.FuncaoDescricao = BuscaInformacaoTabela("GP", "CargoFuncao", $" ID = {concCargo.Id_CargoFuncao}", "dsFuncao")
                End If

                'Preenchimento de campos faixa
                concCargo.Faixa = MontaFaixa(concCargo.CdEstruturaSalarial, concCargo.CdGrupoFaixaSalarial, concCargo.NrSequenciaFaixa, 0, False, "")

                'Valor Salarial
                concCargo.ValorSalarial = ProcuraSalarioConc(concCargo.CdEstruturaSalarial, concCargo.CdGrupoFaixaSalarial, concCargo.NrSequenciaFaixa)

                ' Only "ES" and "SC" run a hook; any other UF skips straight to hashing. For SC,
                ' the local container gets one record holding the cargo and the concurso ID, which
                ' is deleted after Ler so the container is empty for the next cargo.
                Select Case RetornaSiglaUFEmpresa.ToUpper
                    Case "ES"
                        locParametrosTCE.Insert()
                        locParametrosTCE("objClassificado").AsObject = concCargo
                        locParametrosTCE.FieldByName("ID_Concurso").Value = glfID_Concurso

                        locFactoryTriggerTCE.Ler(locParametrosTCE)
                        trigger.Delete()
                    Case "SC"
                        trigger.Insert()
                        trigger("objCargo").AsObject = concCargo
                        trigger("ID_Concurso").AsInteger = glfID_Concurso

                        locFactoryTriggerTCE.Ler(trigger)
                        trigger.Delete()
                End Select

                ' The hash is taken last, so it covers the descriptions, band, salary and anything
                ' the UF hook filled in.
                concCargo.CalcularHash()
            Next

            ' The clone is taken after every row is hashed, giving a reference copy of the state
            ' just loaded.
            concursoCargosClone = concursoCargos.ClonarLista
            IncluirLinha()

            ' Deletion requires both the form permission and the TCE factory allowing rows to be
            ' added or removed in trgCargo.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = sbbButtonBar.Buttons("Exclui").Enabled And locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgCargo)
            trgCargo.Rows = concursoCargos.Count

            ' Grid rows are 1-based, so RowIndex is set to 1 only when at least one cargo exists.
            If concursoCargos.Count > 0 Then
                trgCargo.RowIndex = 1
            End If
            trgCargo.Refresh()

            TrocaTab(picTabs, 0)

            HabilitaDesabilitaVisualizarArquivo()
        End If
    End Sub

    ''' <summary>
    ''' Reads any one column of Conc_Concurso by ID. The column name is placed into the select list
    ''' and also used to read the value back. No row or a null value gives 0. Finally closes the
    ''' recordset even if reading throws.
    ''' </summary>
    Public Function BuscarIdMovAtoLegal(ByVal parID As Integer, ByVal campo As String) As Integer
        Dim ra As DAORecordset

        Try
            funConsultaSQLEx($"SELECT {campo}
                                     FROM Conc_Concurso
                                     WHERE Id = {parID}", 512, glbDatabaseEmpresaODBC, ra)

            If Not ra.EOF AndAlso Not IsNull(ra(campo).Value) Then
                Return ra(campo).Value
            Else
                Return 0
            End If
        Finally
            ra.FecharRecordSet
        End Try
    End Function

    ''' <summary>
    ''' Returns the concurso's ID_ARQUIVO. It returns 0 when the query fails, the ID has no row or
    ''' the column is null. The recordset is closed only when it was opened.
    ''' </summary>
    Function BuscaID_Arquivo(parID As Integer) As Integer
        Dim varstrsql As String
        Dim ra As DAORecordset
        BuscaID_Arquivo = 0

        varstrsql = "SELECT ID_ARQUIVO 
                                  FROM Conc_Concurso
                                 WHERE Id = " & parID

        If supCreateRecordset(varstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, ra) = 0 Then
            If Not ra.EOF AndAlso Not IsNull(ra("ID_ARQUIVO").Value) Then
                BuscaID_Arquivo = ra("ID_ARQUIVO").Value
            End If

            ra.Close()
        End If
    End Function
    ''' <summary>
    ''' Translates an external-entity code to its ID, the reverse of BuscaCodigoEntidadeExterna. It
    ''' gives 0 when there is no match.
    ''' </summary>
    Function BuscaIDEntidadeExterna(parcdEntidade As Integer) As Integer
        Dim varstrsql As String
        Dim ra As DAORecordset
        BuscaIDEntidadeExterna = 0

        varstrsql = "SELECT ID 
                                  FROM EntidadeExterna
                                 WHERE cdEntidade = " & parcdEntidade

        If supCreateRecordset(varstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, ra) = 0 Then
            If Not ra.EOF AndAlso Not IsNull(ra("ID").Value) Then
                BuscaIDEntidadeExterna = ra("ID").Value
            End If

            ra.Close()
        End If
    End Function
    ''' <summary>
    ''' The join returns a description only when the level is linked to the cargo in
    ''' CargoSalarioFaixa. DISTINCT collapses the repeated band rows, and the first row is used.
    ''' parcdNivel is concatenated as is, so it must hold a number.
    ''' </summary>
    Function BuscaDescricaoNivel(parCdCargo As Integer, parcdNivel As String) As String
        Dim varstrsql As String
        Dim ra As DAORecordset
        BuscaDescricaoNivel = ""

        varstrsql = "SELECT DISTINCT SALARIOESTRUTURA.dsEstruturaSalarial 
                                   FROM SALARIOESTRUTURA , CargoSalarioFaixa
                                  WHERE SALARIOESTRUTURA.cdEstruturaSalarial = CargoSalarioFaixa.cdEstruturaSalarial and 
                                        CargoSalarioFaixa.cdCargo            = " & parCdCargo & "
                                    AND SALARIOESTRUTURA.cdEstruturaSalarial = " & parcdNivel

        If supCreateRecordset(varstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, ra) = 0 Then
            If Not ra.EOF AndAlso Not IsNull(ra("dsEstruturaSalarial").Value) Then
                BuscaDescricaoNivel = ra("dsEstruturaSalarial").Value
            End If

            ra.Close()
        End If
    End Function

    Function BuscaCodigoEntidadeExterna(parID As Integer) As Integer
        Dim varstrsql As String
        Dim ra As DAORecordset
        BuscaCodigoEntidadeExterna = 0

        varstrsql = "SELECT cdEntidade 
                                  FROM EntidadeExterna
                                 WHERE ID = " & parID

        If supCreateRecordset(varstrsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynaset, glbPlataforma, ra) = 0 Then
            If Not ra.EOF AndAlso Not IsNull(ra("cdEntidade").Value) Then
                BuscaCodigoEntidadeExterna = ra("cdEntidade").Value
            End If

            ra.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the band's salary as text. It gives "0" when the query fails or no band row matches.
    ''' </summary>
    Private Function ProcuraSalarioConc(ByVal PcdEstruturaSalarial As Short, ByVal PGrupoFaixaSalarial As Short, ByVal PSequenciaFaixa As Short) As String
        ProcuraSalarioConc = "0"

        Dim salario As Double
        Dim ra As DAORecordset

        'Seleciona o Salario do Servidor Referente a faixa passada
        If supCreateRecordset($"SELECT vlFaixaSalarial 
                         FROM SalarioFaixa 
                        WHERE cdEstruturaSalarial  = {PcdEstruturaSalarial}
                          AND cdGrupoFaixaSalarial = {PGrupoFaixaSalarial}
                          AND nrSequenciaFaixa     = {PSequenciaFaixa}",
                            0,
                            glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC,
                            TipoRecordset.snpOpenDynaset,
                            glbPlataforma, ra) <> 0 Then

            Screen6.MousePointer = 0
            Exit Function
        End If

        ' The value is rounded to two decimals through Format, then stored in a Double. Trailing
        ' zeros are therefore lost on return: 1234.5 becomes "1234.50", then 1234.5, then "1234.5"
        ' in the current culture's separator.
        If Not ra.EOF Then
            salario = Format(ra("vlFaixaSalarial").Value, "0.00")
        End If

        'Fecha o Recordset
        ra.Close()

        'Atualizar salario da tabela dos cargos
        ProcuraSalarioConc = salario
    End Function

    ''' <summary>
    ''' Validates the concurso number when focus leaves the mask, then loads it and moves focus to
    ''' the legal-document type.
    ''' </summary>
    Public Sub mskConcurso_Leave()
        Dim varMens As String = ""

        Try
            ' Moving to the toolbar skips validation and loading, so toolbar buttons can act
            ' without triggering a lookup first.
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Not supValidaCampo(mskConcurso) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskConcurso) Then
                Exit Sub
            End If

            ' The year is the last four characters. For example, "12023" gives 2023, which passes;
            ' 1700 fails here and returns focus to the mask.
            If Val(Right(mskConcurso.Text, 4)) < 1753 Then
                varMens = "Ano Concurso não pode ser menor que 1753 "

                ' Short entries are shown padded through the "0000" format, so "15" appears as
                ' "(0015)". Longer ones show their last four characters.
                If Len6(mskConcurso.Text) <= 4 Then
                    varMens = varMens & "(" & Format6(mskConcurso.Text, "0000", 0, 0) & ")."
                Else
                    varMens = varMens & "(" & Right(mskConcurso.Text, 4) & ")."
                End If

                supSMsgBox(varMens, 48)
                supVoltaCampo(mskConcurso)
                Exit Sub
            ElseIf Val(Right(mskConcurso.Text, 4)) > 2513 Then
                varMens = "Ano Concurso não pode maior que 2513 "

                If Len6(mskConcurso.Text) <= 4 Then
                    varMens = varMens & "(" & Format6(mskConcurso.Text, "0000", 0, 0) & ")."
                Else
                    varMens = varMens & "(" & Right(mskConcurso.Text, 4) & ")."
                End If

                supSMsgBox(varMens, 48)
                supVoltaCampo(mskConcurso)
                Exit Sub
            End If

            ' Leitura runs only after every check above has passed.
            Leitura()

            supVoltaCampo(mskcdTipoDocumentoLegal)

        Catch ex As Exception
            ' Any error raised here or inside Leitura goes to supTrataErro instead of propagating.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the calendar picker for the homologation date. Errors are passed to supTrataErro.
    ''' </summary>
    Sub mskDataHomologacao_ButtonClick()
        Try
            DataCalendarioMsk(mskDataHomologacao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#Region "Binds Variaveis"

#End Region
End Class
