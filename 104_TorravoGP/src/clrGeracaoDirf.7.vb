' Collects company and employee data for the annual DIRF and prepares the screen options and
' containers a run needs. Stored DirfAcerto adjustments are added into shared monthly arrays, and
' the months they touch are flagged. Company and 13th-salary settings go into class fields that
' are read later. An older per-year DIRFValor table can be reshaped so its key includes cdVerba. A
' check for topic 6 rows across grouped companies decides whether the RRA containers are built.
' The methods pass data only through class-level fields, which must hold the right year, employee,
' contract and table before each call.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

#Region "Variáveis"
    ''' <summary>
    ''' Radio pair set by LEITURAPAGAMENTOSIMPORTADOSCP. Option 1 is hidden, disabled or unchecked
    ''' whenever third-party payments for the year cannot be offered, and option 0 then takes over.
    ''' </summary>
    Public WithEvents OptSelecionarTerceirosi1 As SUControls.ISUOptionButton
    Public WithEvents OptSelecionarTerceirosi0 As SUControls.ISUOptionButton
    ''' <summary>
    ''' Decides whether option 1 is shown when third-party payments exist, and its value is copied
    ''' to option 0 when none exist.
    ''' </summary>
    Public WithEvents ChkTerceirosCP As SUControls.ISUCheckBox
#End Region

#Region "Form"
    ''' <summary>
    ''' Adds the stored adjustments for employee glfMatriculaAnt, contract glfSqContrato and year
    ''' glfAnoBase into the monthly arrays. Each kind of adjustment has its own query, which runs
    ''' only when its glfTemAlgum... flag is set. Values are added with += onto what the arrays
    ''' already hold, so the arrays must be prepared for this employee before the call. A failed
    ''' query ends the whole method, and the kinds after it are not applied.
    ''' </summary>
    Private Sub ApuraValoresParte1()

        ' A zero glfMatriculaAnt means there is no employee to settle, and the method does
        ' nothing.
        If glfMatriculaAnt <> 0 Then

            If glfTemAlgumAcertoRend Then

                ' Topic 3 rows are placed by their own cdMes. Going by the arrays each loop writes
                ' to, subtopic 1 feeds income, 6 feeds deductions and 5 feeds tax.
                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 3" & _
                        "   and  DirfAcerto.cdSubTopico = 1))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                ' cdMes indexes the arrays directly. For example, a row with cdMes 4 and
                ' vlDirfAcerto 150 adds 150 to glfVlRendimento(4) and marks month 4. Several rows
                ' for the same month accumulate.
                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    glfVlRendimento(snpAcerto("cdMes").Value) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de rendimento marca como true para nao lançar os valores do folha.
                    glfTemAcertoRend(snpAcerto("cdMes").Value) = True
                    snpAcerto.MoveNext()
                Loop

                ' Every block reuses the same snpAcerto variable, so it is closed before the next
                ' query reopens it.
                snpAcerto.Close()

            End If

            If glfTemAlgumAcertoDeducao Then

                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 3" & _
                        "   and  DirfAcerto.cdSubTopico = 6))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    glfVlDeducao(snpAcerto("cdMes").Value) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de Deducao marca como true para nao lançar os valores do folha.
                    glfTemAcertoDeducao(snpAcerto("cdMes").Value) = True
                    snpAcerto.MoveNext()
                Loop

                snpAcerto.Close()

            End If

            If glfTemAlgumAcertoIR Then

                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 3" & _
                        "   and  DirfAcerto.cdSubTopico = 5))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    glfVlIR(snpAcerto("cdMes").Value) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de IR marca como true para nao lançar os valores do folha.
                    glfTemAcertoIR(snpAcerto("cdMes").Value) = True
                    snpAcerto.MoveNext()
                Loop

                snpAcerto.Close()

            End If

            If glfTemAlgumAcertoRend13 Then

                ' Topic 5 rows (subtopics 3, 4 and 5 in these three blocks) go to the 13th-salary
                ' slot. The query still selects cdMes, but these loops ignore it.
                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 5" & _
                        "   and  DirfAcerto.cdSubTopico = 3))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                ' Every row lands in slot 13 whatever its cdMes. Two rows of 100 and 50 add 150 to
                ' glfVlRendimento(13).
                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    '13o so tem 1 mes, isto eh, mes 13
                    glfVlRendimento(13) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de rendimento marca como true para nao lançar os valores do folha.
                    glfTemAcertoRend(13) = True
                    snpAcerto.MoveNext()
                Loop

                snpAcerto.Close()

            End If

            If glfTemAlgumAcertoDeducao13 Then

                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 5" & _
                        "   and  DirfAcerto.cdSubTopico = 4))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    '13o so tem um mes, isto eh, mes 13
                    glfVlDeducao(13) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de Deducao marca como true para nao lançar os valores do folha.
                    glfTemAcertoDeducao(13) = True
                    snpAcerto.MoveNext()
                Loop

                snpAcerto.Close()

            End If

            If glfTemAlgumAcertoIR13 Then

                If Not supCreateRecordset("SELECT vlDirfAcerto, cdMes FROM DirfAcerto " & _
                        " Where ((DirfAcerto.cdMatricula = " & glfMatriculaAnt & _
                        "   and DirfAcerto.sqContrato = " & glfSqContrato & ")" & _
                        "   and (DirfAcerto.dtAnoBase = " & glfAnoBase & _
                        "   and  DirfAcerto.cdTopico = 5" & _
                        "   and  DirfAcerto.cdSubTopico = 5))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpAcerto) Then Exit Sub

                Do While Not snpAcerto.EOF
                    'Atualiza o valor na tabela DirfValor
                    '13o so tem um mes, isto eh, mes 13
                    glfVlIR(13) += snpAcerto("vlDirfAcerto").Value
                    'Se ouver acerto de IR marca como true para nao lançar os valores do folha.
                    glfTemAcertoIR(13) = True
                    snpAcerto.MoveNext()
                Loop

                snpAcerto.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs when the year's DIRFValor table exists but has no cdVerba column, and makes cdVerba
    ''' part of the primary key. The steps must run in this order. The old key is dropped first. The
    ''' column is then added NOT NULL with DEFAULT 0, so existing rows get a value. Last, the key is
    ''' recreated with cdVerba among its columns. The results of the three statements are not
    ''' checked.
    ''' </summary>
    Private Sub AtualizaDirfAnoAnt()

        ' An empty column name only asks whether the table exists. The second call asks about
        ' cdVerba, so a table that already has it is left alone.
        If AuditaBaseDados("GP", "DIRFValor" & glfAnoBase, "", "", 0) Then
            If Not AuditaBaseDados("GP", "DIRFValor" & glfAnoBase, "cdVerba", "", 0) Then

                'excluí a chave primária e cria novamente
                supCreateRecordset("ALTER TABLE DIRFVALOR" & glfAnoBase & " DROP CONSTRAINT PK_DIRFVALOR" & glfAnoBase, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)
                supCreateRecordset("ALTER TABLE " & glfNomeTabelaDirf & " ADD " & _
                        "cdVerba smallint NOT NULL DEFAULT 0", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)
                supCreateRecordset("ALTER TABLE " & glfNomeTabelaDirf & " WITH NOCHECK ADD" & _
                        " CONSTRAINT PK_" & glfNomeTabelaDirf & " PRIMARY KEY CLUSTERED" & _
                        "(cdMatricula,sqContrato,CdPessoa,cdTopico,cdSubTopico,cdverba)", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the third-party option (OptSelecionarTerceirosi1) can be offered. The test
    ''' is whether ENTIDADEEXTERNAPAGAMENTOOUTROS has payments dated in the year typed into
    ''' mskdtAnoBase. Only control state changes here, and no payment values are read.
    ''' </summary>
    Private Sub LEITURAPAGAMENTOSIMPORTADOSCP()

        'utilizado para trazer as informacoes de pagamentos realizados atraves de terceiros (CP)
        ' A leitura sera apenas as informacoes feitas para o empregados, como folha de pagamento (Ja eh trazido atravás da parte 3) e alguns pagamentos
        ' sujeitos a IR que foram feitos a un outro tipo de autonomo (Outros fatores)

        Dim rs As VBLibrary.DAORecordset

        'se a base nao foi atualizada para versao que traz as informacoes passa direto
        If Not AuditaBaseDados("GP", "ENTIDADEEXTERNAPAGAMENTOOUTROS", "", "", 0) Then

            ' Without the table, the option is forced off and disabled and option 0 is selected,
            ' so option 1 cannot be used in this run.
            OptSelecionarTerceirosi1.Value = False
            OptSelecionarTerceirosi1.Enabled = False
            OptSelecionarTerceirosi0.Value = True

            Exit Sub

        End If

        'filtra para buscar apenas informacoes do ano
        If Not supCreateRecordset( _
            String.Format( _
                "SELECT * " & vbCrLf & _
                "            FROM ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbCrLf & _
                "            WHERE year(dtPagamento) = {0}", Val(mskdtAnoBase.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, rs) Then Exit Sub

        ' Val turns the year text into a number. Text that is not numeric becomes 0, no payment
        ' matches, and the EOF branch below runs.
        Try

            'se nao existe verbas pedidas sendo pago externamente, desmarana o checkbox e o desabilita
            If rs.EOF Then

                OptSelecionarTerceirosi1.Value = False
                OptSelecionarTerceirosi1.Enabled = False
                ' Option 0 mirrors the checkbox: a checked ChkTerceirosCP selects it, and an
                ' unchecked one leaves it unselected.
                OptSelecionarTerceirosi0.Value = ChkTerceirosCP.Value

            Else

                ' When payments exist, option 1 is always left unchecked. The checkbox only
                ' decides whether it is shown and clickable.
                If ChkTerceirosCP.Value Then
                    OptSelecionarTerceirosi1.Visible = True
                    OptSelecionarTerceirosi1.Value = False
                    OptSelecionarTerceirosi1.Enabled = True
                Else
                    OptSelecionarTerceirosi1.Visible = False
                    OptSelecionarTerceirosi1.Value = False
                    OptSelecionarTerceirosi1.Enabled = False
                End If

            End If

        Finally
            ' Closes the recordset on both branches, and also when a control assignment throws.
            rs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the data for branch PFilial into the glf fields: UF, city, country, inscription,
    ''' address, CEP and neighbourhood. Each field is assigned only when a row is found. For an
    ''' unknown branch or a missing address, the fields keep whatever values they held before.
    ''' </summary>
    Private Sub BuscaDadosEmpresa(ByVal PFilial As Int16)

        Dim Rs As VBLibrary.DAORecordset
        Dim RsEndereco As VBLibrary.DAORecordset

        ' The aliases EnrInscricao and FnrInscricao keep the company and branch nrInscricao apart,
        ' since Filial.* and Empresa.* both return a column of that name. Only the first row
        ' returned is read.
        If Not supCreateRecordset(String.Format("SELECT Filial.*" & vbCrLf & _
            "            " & vbTab & ",Empresa.*" & vbCrLf & _
            "            " & vbTab & ",Empresa.nrInscricao AS EnrInscricao" & vbCrLf & _
            "            " & vbTab & ",Filial.nrInscricao AS FnrInscricao" & vbCrLf & _
            "            FROM Filial" & vbCrLf & _
            "            " & vbTab & ",Empresa" & vbCrLf & _
            "            WHERE Filial.cdFilial = {0}", PFilial), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, Rs) Then Exit Sub

        Try

            If Not Rs.EOF Then

                ' ProcuraUF's result goes to glbItemSelect, and the UF text is then taken from
                ' supRetiraRetorno. These two calls must stay together and in this order.
                glbItemSelect = ProcuraUF(Rs("cdPais").Value, Rs("cdUF").Value)
                glfUF = supRetiraRetorno()
                glfCidade = ProcuraMunicipio(Rs("cdPais").Value, Rs("cdUF").Value, Rs("cdMunicipio").Value)
                glfPais = ProcuraPais(Rs("cdPais").Value)
                ' tpInscricao chooses the mask, and each result is prefixed with the type digit
                ' and "@". A value outside 1 to 4 leaves glfInscricao unchanged.
                If Rs("tpInscricao").Value = 1 Then
                    ' The company number is padded to 14 digits and its first 8 are kept. A slash
                    ' follows, then the first 6 characters of the branch number under the mask
                    ' 0000-00. For example, a company number of 12345678000190 contributes
                    ' "12345678" before the slash.
                    glfInscricao = "1@" & Mid(VB6Methods.Format6(Rs("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & "/" & VB6Methods.Format6(Mid(Rs("FnrInscricao").Value, 1, 6), "0000-00", 0, 0)
                ElseIf Rs("tpInscricao").Value = 2 Then
                    glfInscricao = "2@" & VB6Methods.Format6(Rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf Rs("tpInscricao").Value = 3 Then
                    glfInscricao = "3@" & VB6Methods.Format6(Rs("EnrInscricao").Value, "00000000000000", 0, 0)
                ElseIf Rs("tpInscricao").Value = 4 Then
                    ' Type 4 uses the 000,000,000-00 mask instead of 14 zeros.
                    glfInscricao = "4@" & VB6Methods.Format6(Rs("EnrInscricao").Value, "000,000,000-00", 0, 0)
                End If

                ' A positive cdLogradouro means the branch points into the shared street tables.
                ' Otherwise its address is free text in EnderecoFilial.
                If Rs("cdLogradouro").Value > 0 Then

                    ' Joins PosicaoLogradouro, Bairro, Logradouro and TipoLogradouro to Filial by
                    ' country, state, municipality and street codes, and only the first row is
                    ' used. An Exit Sub here still runs the outer Finally, so Rs is closed on that
                    ' path too.
                    If Not supCreateRecordset("SELECT " & vbCrLf & _
                        "                        " & vbTab & "Logradouro.nmLogradouro" & vbCrLf & _
                        "                        " & vbTab & ",nmTipoLogradouro" & vbCrLf & _
                        "                        " & vbTab & ",PosicaoLogradouro.dsSegmento" & vbCrLf & _
                        "                        " & vbTab & ",PosicaoLogradouro.cdCEP" & vbCrLf & _
                        "                        " & vbTab & ",Bairro.nmBairro" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdPais" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.cdUF" & vbCrLf & _
                        "                        " & vbTab & ",Filial.NrEndereco" & vbCrLf & _
                        "                        FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro" & vbCrLf & _
                        "                        WHERE Filial.cdPais = PosicaoLogradouro.cdPais" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdUF = PosicaoLogradouro.cdUF" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                        "                        " & vbTab & "AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdUF = Bairro.cdUF" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdMunicipio = Bairro.cdMunicipio" & vbCrLf & _
                        "                        " & vbTab & "AND PosicaoLogradouro.cdBairro = Bairro.cdBairro" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdPais = Logradouro.cdPais" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdUF = Logradouro.cdUF" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdMunicipio = Logradouro.cdMunicipio" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdLogradouro = Logradouro.cdLogradouro" & vbCrLf & _
                        "                        " & vbTab & "AND PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, RsEndereco) Then Exit Sub

                    Try

                        If Not RsEndereco.EOF Then

                            ' The street is built as the type name, a space, then the street name.
                            glfEndereco = RsEndereco("NmTipoLogradouro").Value & " " & RsEndereco("nmLogradouro").Value

                            glfCEP = RsEndereco("cdCep").Value

                            glfBairro = RsEndereco("NmBairro").Value

                        End If

                    Finally
                        ' Closes the address recordset before the outer Finally closes Rs.
                        RsEndereco.Close()
                    End Try

                Else

                    ' Matches EnderecoFilial to the branch by CdFilial, and to Bairro by
                    ' municipality, state, country and neighbourhood code. As in the other branch,
                    ' only the first row is used.
                    If Not supCreateRecordset("SELECT " & vbCrLf & _
                        "                        " & vbTab & "EnderecoFilial.dsEndereco" & vbCrLf & _
                        "                        " & vbTab & ",EnderecoFilial.cdCep" & vbCrLf & _
                        "                        " & vbTab & ",Bairro.nmBairro" & vbCrLf & _
                        "                        FROM Filial, EnderecoFilial, Bairro" & vbCrLf & _
                        "                        WHERE Filial.CdFilial = EnderecoFilial.CdFilial" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.CdMunicipio = Bairro.cdMunicipio" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdUF = Bairro.cdUF" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdPais = Bairro.cdPais" & vbCrLf & _
                        "                        " & vbTab & "AND EnderecoFilial.cdBairro = Bairro.cdBairro" & vbCrLf & _
                        "                        " & vbTab & "AND Filial.cdPais = Bairro.cdPais", _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, RsEndereco) Then Exit Sub

                    Try

                        If Not RsEndereco.EOF Then
                            glfEndereco = RsEndereco("dsEndereco").Value
                            glfCEP = RsEndereco("cdCep").Value
                            glfBairro = RsEndereco("NmBairro").Value
                        End If

                    Finally
                        RsEndereco.Close()
                    End Try

                End If

            End If

        Finally
            ' Closes Rs however the method leaves the Try, including the Exit Sub paths inside it.
            Rs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Reads the installation's inNaoTransita13Folha setting into glfNaoTransita13Folha.
    ''' </summary>
    Private Sub BuscaInstalacao13()

        Dim RsInstalarSalario As VBLibrary.DAORecordset

        ' The flag is reset first, so a failed query or an empty Instalacao13Salario leaves it
        ' False rather than holding an earlier value.
        glfNaoTransita13Folha = False

        If Not supCreateRecordset("SELECT * FROM Instalacao13Salario", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, RsInstalarSalario) Then Exit Sub

        Try

            If Not RsInstalarSalario.EOF Then
                ' Only the first row of the table is read.
                glfNaoTransita13Folha = RsInstalarSalario("inNaoTransita13Folha").Value
            End If

        Finally
            RsInstalarSalario.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as any record of glfSelecaoRRA has a positive value in one of
    ''' vlTotalMes01 to vlTotalMes13. Returns False when every such value is zero or less, or when
    ''' the container has no records.
    ''' </summary>
    Private Function funVerificaGeracaoRRAPessoa() As Boolean
        Dim viCont As Integer
        ' The scan always restarts from the first record. On True the cursor stays on the matching
        ' record, and on False it ends past the last one.
        glfSelecaoRRA.MoveFirst()
        While Not glfSelecaoRRA.EOF
            For viCont = 1 To 13
                ' Format6 with "00" builds the two-digit suffix, so viCont 3 reads vlTotalMes03
                ' and viCont 13 reads vlTotalMes13.
                If glfSelecaoRRA.FieldByName("vlTotalMes" & VB6Methods.Format6(viCont, "00", 0, 0)).AsCurrency > 0 Then
                    funVerificaGeracaoRRAPessoa = True
                    Exit Function
                End If

            Next viCont
            glfSelecaoRRA.MoveNext()
        End While
        funVerificaGeracaoRRAPessoa = False

    End Function

    ''' <summary>
    ''' Checks whether any grouped company has topic 6 data for the year and, if so, prepares the
    ''' containers used for RRA output. Returns False when only normal payroll records were
    ''' requested, when no company has such rows, or after supTrataErro has handled an error.
    ''' </summary>
    Private Function funVerificaGerarRRA() As Boolean
        Dim clTemRegistro As New SULibrary.clsContainer
        Dim liEmpresa As Integer

        Try
            'se veio selecionar apenas os normais do folha, entao nao verifica se tem RRA
            If glbSelecaoAutonomo.inOpcaoConsiderar = 1 Then
                funVerificaGerarRRA = False
                Exit Function
            End If
            ' glfArrayEmpresaAgrupada is walked from index 1, and an entry of 0 stands for the
            ' current company glbCdEmpresa. After the loop, glfCdEmpresaOutra holds the last
            ' company processed.
            For liEmpresa = 1 To VB6ArrayMethods.UBound6(glfArrayEmpresaAgrupada, 1)
                glfCdEmpresaOutra = glfArrayEmpresaAgrupada(liEmpresa)
                If glfCdEmpresaOutra = 0 Then
                    glfCdEmpresaOutra = glbCdEmpresa
                End If
                ' With a single company the current connection is used. With several,
                ' AbreEmpresaProcessa switches to each one, and an access error skips that
                ' company.
                If VB6ArrayMethods.UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                    AbreEmpresaProcessa()

                    If glfErroAcesso Then
                        GoTo ProximaEmpresa
                    End If
                End If

                ' TOP 1 over the UNION only tests whether a row exists. It looks for topic 6 in
                ' the year's DIRF table, named by glfNomeTabelaDirf, or in DirfAcerto for
                ' glfAnoBase.
                Call CarregaSQL_GPEmpresa(String.Format("SELECT TOP 1 *" & vbCrLf & _
                        "                    FROM (" & vbCrLf & _
                        "                    " & vbTab & "SELECT DirfValor.cdMatricula AS CdMatricula" & vbCrLf & _
                        "                    " & vbTab & "FROM {0} AS DirfValor" & vbCrLf & _
                        "                    " & vbTab & "WHERE cdTopico = 6" & vbCrLf & _
                        "                    " & vbTab & "UNION" & vbCrLf & _
                        "                    " & vbTab & "SELECT DIRFACERTO.cdMatricula AS CdMatricula" & vbCrLf & _
                        "                    " & vbTab & "FROM DIRFACERTO AS DIRFACERTO" & vbCrLf & _
                        "                    " & vbTab & "WHERE cdTopico = 6" & vbCrLf & _
                        "                    " & vbTab & vbTab & "AND dtAnoBase = {1}) tbSelecaoRRA", glfNomeTabelaDirf, glfAnoBase), clTemRegistro)

                ' The first company with a row stops the search. Reaching the last company without
                ' one returns False.
                If Not clTemRegistro.EOF Then
                    Exit For
                Else

                    If liEmpresa = VB6ArrayMethods.UBound6(glfArrayEmpresaAgrupada, 1) Then
                        clTemRegistro = Nothing
                        funVerificaGerarRRA = False
                        Exit Function
                    End If
                End If
ProximaEmpresa:
            Next liEmpresa

            ' glfDirf receives snpDirf's fields and rows, rewound first when there are any. It is
            ' then filtered down to rows whose sqContrato is not 9999.
            glfDirf = New SULibrary.clsContainer
            If snpDirf.RecordCount > 0 Then
                snpDirf.MoveFirst()
            End If
            glfDirf.LoadFieldsFromRecordset(snpDirf)
            glfDirf.LoadFromRecordset(snpDirf, False)
            glfDirf.FilterFields = "sqContrato"
            glfDirf.Filter.FieldByName("sqContrato").AsInteger = 9999
            glfDirf.FilterComparisonOperator("sqContrato") = SULibrary.enuContainerComparisonOperator.coNotEqualTo
            glfDirf.FilterApply()

            ' glfImpressaoRRA starts empty with a single string column, dsLinha.
            glfImpressaoRRA = New SULibrary.clsContainer
            glfImpressaoRRA.AddField("dsLinha", SULibrary.enuContainerDataType.dtString)

            funVerificaGerarRRA = True
        Catch
            supTrataErro(Err(), Nothing)
            funVerificaGerarRRA = False
        End Try
    End Function
#End Region
End Class
