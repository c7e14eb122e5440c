' Loads data for the beneficiary form of the selected employee (SelecaoFuncionario) and gives it
' record navigation. The employee read fills personal, banking and address fields, locks what
' comes from the employee record, and takes its address from one of two sources depending on the
' street code. Other methods look up the dependency-degree description, total the employee's
' custom pay items for the selected month, and fetch the first, previous, next or last
' beneficiary. When supCreateRecordset is called without a recordset argument, the code reads the
' result from the shared glbSnapShot. Each method closes that recordset before it returns, except
' after a successful navigation, where it is left open for the caller.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador

    Private Sub LeituraFuncionario()
        Dim strSql As String = ""

        ' Funcionario.cdPessoa is aliased as codPessoa so the address query can read it without
        ' relying on the ambiguous cdPessoa that both joined tables return.
        strSql = "Select Funcionario.*, Pessoa.*, Funcionario.cdPessoa as codPessoa "
        strSql = strSql & " from Funcionario,Pessoa"
        strSql = strSql & " where cdMatricula =" & Val(SelecaoFuncionario.Matricula)
        strSql = strSql & " and sqContrato =" & SelecaoFuncionario.Contrato
        strSql = strSql & " and Pessoa.cdPessoa = Funcionario.cdPessoa"

        ' Reads into snpFuncionario, not glbSnapShot, so the address queries below can reuse
        ' glbSnapShot while the employee row stays current.
        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetSomenteLeitura, glbPlataforma, snpFuncionario) Then Exit Sub

        If Not snpFuncionario.EOF Then

            ' A street code of 0 means the employee has no structured street, so the address comes
            ' from EnderecoPessoa; otherwise it is built from the street tables.
            If snpFuncionario!cdLogradouro.Value = 0 Then
                ' The empty naTipoLogradouro column gives this branch the same field name as the
                ' street-table branch, so the description at the end of the method can read it
                ' from either source.
                strSql = "Select EnderecoPessoa.*, """" as naTipoLogradouro from EnderecoPessoa"
                strSql &= " where cdPessoa =" & snpFuncionario!CodPessoa.Value
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetSomenteLeitura, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                End If

                ' The clone keeps the address row readable after glbSnapShot is closed.
                SnpEnderecoPessoa = glbSnapShot.Clone()
                glbSnapShot.Close()
            Else
                ' nmLogradouro is aliased as dsEndereco to match the EnderecoPessoa column that
                ' the other branch returns.
                strSql = "Select Logradouro.nmLogradouro as dsEndereco, PosicaoLogradouro.cdBairro, PosicaoLogradouro.cdCEP, TipoLogradouro.naTipoLogradouro,"
                strSql = strSql & " Logradouro.* from Logradouro, PosicaoLogradouro, TipoLogradouro"

                strSql &= " where Logradouro.cdPais =" & snpFuncionario!cdPais.Value
                strSql &= " and Logradouro.cdUf =" & snpFuncionario!cdUF.Value
                strSql &= " and Logradouro.cdMunicipio =" & snpFuncionario!cdMunicipio.Value
                strSql &= " and Logradouro.cdLogradouro =" & snpFuncionario!cdLogradouro.Value

                ' PosicaoLogradouro is matched on the same keys plus the employee's segment, which
                ' supplies the district, postal code and street type for that stretch of the
                ' street.
                strSql &= " and PosicaoLogradouro.cdPais =" & snpFuncionario!cdPais.Value
                strSql &= " and PosicaoLogradouro.cdUf =" & snpFuncionario!cdUF.Value
                strSql &= " and PosicaoLogradouro.cdMunicipio =" & snpFuncionario!cdMunicipio.Value
                strSql &= " and PosicaoLogradouro.cdLogradouro =" & snpFuncionario!cdLogradouro.Value
                strSql &= " and PosicaoLogradouro.nrSegmento =" & snpFuncionario!nrSegmento.Value

                strSql = strSql & " and TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"


                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetSomenteLeitura, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                End If

                SnpEnderecoPessoa = glbSnapShot.Clone()
                glbSnapShot.Close()
            End If

            Me.txtNmBeneficiario.Text = snpFuncionario!NmPessoa.Value
            Me.mskDtNascimento.Text = snpFuncionario!DtNascimento.Value
            Me.MskDtInclusao.Text = snpFuncionario!dtInicioPagtoAposent.Value

            ' Any sex value other than "F", including an empty one, selects index 0.
            If snpFuncionario!tpSexo.Value = "F" Then
                Me.CboTpSexo.ListIndex = 1
            Else
                Me.CboTpSexo.ListIndex = 0
            End If

            Me.txtNrDDD.Text = snpFuncionario!NrDDD.Value
            Me.txtNrFone.Text = snpFuncionario!NrFone.Value
            Me.txtDsEmail.Text = snpFuncionario!Email.Value

            ' "B" selects entry 0, "C" selects entry 1, and any other value falls through to entry
            ' 2.
            If snpFuncionario!InPagamentoLiquido.Value = "B" Then
                Me.cboPagamentoLiquido.ListIndex = 0
            ElseIf snpFuncionario!InPagamentoLiquido.Value = "C" Then
                Me.cboPagamentoLiquido.ListIndex = 1
            Else
                Me.cboPagamentoLiquido.ListIndex = 2
            End If

            Me.mskNrBanco.Text = snpFuncionario!NrBanco.Value
            Me.mskNrAgencia.Text = snpFuncionario!nrAgenciaContaCorrente.Value
            Me.mskNrBanco.Description = LeituraBanco(Me.mskNrBanco.Text)
            Me.mskNrAgencia.Description = LeituraAgencia(Me.mskNrBanco.Text, Me.mskNrAgencia.Text)

            Me.MskNrBancoCheque.Text = snpFuncionario!nrBancoCheque.Value
            Me.MskNrBancoCheque.Description = LeituraBanco(Me.MskNrBancoCheque.Text)
            Me.mskNrAgenciaCheque.Text = snpFuncionario!nrAgenciaCheque.Value
            Me.mskNrAgenciaCheque.Description = LeituraAgencia(Me.MskNrBancoCheque.Text, Me.mskNrAgenciaCheque.Text)

            ' The stored account number keeps its check digits as the last two characters, so
            ' "1234567" is split into "12345" and "67".
            Me.txtNrContaCorrente.Text = Mid(snpFuncionario!NrConta.Value, 1, Len6(snpFuncionario!NrConta.Value) - 2)
            Me.txtNrDigitoConta.Text = Right(snpFuncionario!NrConta.Value, 2)

            Me.mskcdTipoContaCorrente.Text = snpFuncionario!cdTipoContaCorrente.Value
            Me.mskcdTipoContaCorrente.Description = modGPLIB.LeituraTipoContaCorrente(Me.mskcdTipoContaCorrente.Text)


            Me.mskcdTipoContaDOCOP.Text = snpFuncionario!cdTipoContaDOCOP.Value
            Me.mskcdTipoContaDOCOP.Description = modGPLIB.LeituraTipoContaCorrente(Me.mskcdTipoContaDOCOP.Text)

            ' Pads the CPF to 11 digits with leading zeros, so 1234567890 is shown as
            ' "01234567890".
            Me.mskNrCpf.Text = Format6(snpFuncionario!nrCPF.Value, "00000000000", 0, 0)

            Me.mskcdCep.Text = SnpEnderecoPessoa!cdCep.Value
            Me.mskNrEndereco.Text = snpFuncionario!NrEndereco.Value
            Me.mskCdLogradouro.Text = snpFuncionario!cdLogradouro.Value

            Me.txtDsEndereco.Text = SnpEnderecoPessoa!NaTipoLogradouro.Value & " " & SnpEnderecoPessoa!DsEndereco.Value
            Me.mskcdCep.Text = SnpEnderecoPessoa!cdCep.Value

            LocCdUFLogradouro = snpFuncionario!cdUF.Value
            LocCdPaisLogradouro = snpFuncionario!cdPais.Value

            Me.lblNmPais.Caption = modGPLIB.ProcuraPais(LocCdPaisLogradouro)

            ' Only the second value returned by supRetiraRetorno is appended to the country
            ' caption after "  -  ".
            glbItemSelect = modComum.ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
            strSql = supRetiraRetorno()
            strSql = supRetiraRetorno()
            Me.lblNmPais.Caption &= "  -  " & strSql

            Me.MskCdBairro.Text = SnpEnderecoPessoa!cdBairro.Value
            Me.txtCdCidadeLogradouro.Text = snpFuncionario!cdMunicipio.Value

            Me.MskCdBairro.Description = modGPLIB.ProcuraBairro(LocCdPaisLogradouro, LocCdUFLogradouro, Val(Me.txtCdCidadeLogradouro.Text), Val(Me.MskCdBairro.Text))
            Me.txtCdCidadeLogradouro.Description = modGPLIB.LeituraMunicipio(LocCdPaisLogradouro, LocCdUFLogradouro, Val(Me.txtCdCidadeLogradouro.Text))

            Me.MskNrSegmento.Text = snpFuncionario!nrSegmento.Value
            ' LocNrSegmento keeps the segment number apart from the field's text.
            LocNrSegmento = Me.MskNrSegmento.Text
            Me.txtDsComplLogradouro.Text = snpFuncionario!DsComplLogradouro.Value
            Me.mskNrEndereco.Text = snpFuncionario!NrEndereco.Value

            ' Name, CPF, degree, sex, birth date and inclusion date come from the employee record,
            ' so they are locked against editing.
            Me.txtNmBeneficiario.Enabled = False
            Me.mskNrCpf.Enabled = False
            Me.mskcdGrauDependencia.Enabled = False

            Me.CboTpSexo.Enabled = False
            Me.mskDtNascimento.Enabled = False
            Me.MskDtInclusao.Enabled = False

            'Quando tiver endereço no cadastro de funcionário, desabilitar os campos abaixo
            If snpFuncionario!cdLogradouro.Value > 0 Then
                Me.txtDsEndereco.Enabled = False
                Me.MskCdBairro.Enabled = False
                Me.mskcdCep.Enabled = False
            End If
            SnpEnderecoPessoa.Close()
        End If

        ' Closed even when no employee row matched.
        snpFuncionario.Close()

    End Sub


    Private Sub LeituraGrauDependencia()
        ' Cleared first, so an unknown code or a failed query leaves the description blank.
        Me.mskcdGrauDependencia.Description = ""

        ' Queries glbDatabase, not the company database used by the other lookups in this class.
        If Not supCreateRecordset("SELECT DsGrauDependencia FROM GrauDependencia where cdGrauDependencia = " & Val(Me.mskcdGrauDependencia.Text), 0, glbDatabase, glbDataBaseODBC, tpRecordsetSomenteLeitura, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            Me.mskcdGrauDependencia.Description = glbSnapShot!DsGrauDependencia.Value
        End If

        glbSnapShot.Close()
    End Sub

    Private Sub LeituraVerbasPersonalizadas()
        Dim strSql As String = ""

        ' The total is reset so that each call sums only the rows it reads.
        LocVlVerba = 0

        ' The combo is loaded for the first day of dtDe's month, and its text is read again below
        ' as the sqHabilitacao filter.
        modGPLIB.cboSqCalculoCarregarTabela(Me.cbosqcalculo, locTpCalculo, Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0))

        strSql = "Select * from FichaFinanceira where cdMatricula = " & SnpRelatorio!cdMatricula.Value
        strSql &= " AND sqContrato = " & SnpRelatorio!Sqcontrato.Value

        strSql = strSql & " AND tpCalculo = " & locTpCalculo

        ' Calculation type 3 takes every sequence above 0; any other type takes only the sequence
        ' chosen in cbosqcalculo.
        If locTpCalculo = 3 Then
            strSql = strSql & " AND sqHabilitacao > 0 "
        Else
            strSql = strSql & " AND sqHabilitacao = " & Val(Me.cbosqcalculo.Text)
        End If

        ' The competence is the first day of dtDe's month, written between # signs as an
        ' mm/dd/yyyy date literal.
        strSql = strSql & " AND DtCompetencia = #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        strSql &= " AND (CdVerba = " & SnpRelatorio!cdVerba.Value
        strSql &= " or CdVerba = " & SnpRelatorio!cdVerba13Slr.Value
        ' Rows for the main verba and the 13th-salary verba are always counted. Vacation-verba
        ' rows are counted only when the EXISTS tests below allow them.
        strSql &= "   OR ( CdVerba = " & SnpRelatorio!cdVerbaFerias.Value

        strSql = strSql & "       and ( "
        ' For type 3 the vacation rows need both subqueries to find nothing; for any other type
        ' they need at least one to find a row.
        If locTpCalculo = 3 Then strSql = strSql & "  NOT "
        strSql = strSql & "           exists   (SELECT TOP 1 * FROM FICHAFINANCEIRA FF "
        strSql &= "                       Where cdMatricula = " & SnpRelatorio!cdMatricula.Value
        strSql &= "                       AND sqContrato = " & SnpRelatorio!Sqcontrato.Value

        ' Adding one month to the first day and then subtracting one day gives the last day of the
        ' month. For a dtDe in April, the range runs from the 1st to the 30th.
        strSql = strSql & "                       and DTPAGAMENTO between #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & "                       and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        ' The first subquery looks for a type-1 entry, or a type-3 entry with verba 1245, paid in
        ' dtDe's month.
        strSql = strSql & "                       AND ((TPCALCULO = 3 AND CDVERBA = 1245) or TPCALCULO = 1) )"
        If locTpCalculo = 3 Then
            strSql = strSql & "  AND  NOT "
        Else
            strSql = strSql & "  OR   "
        End If
        strSql = strSql & "                 exists (SELECT TOP 1 * FROM FICHAFINANCEIRA FF "
        strSql &= "                       Where cdMatricula = " & SnpRelatorio!cdMatricula.Value
        strSql &= "                       AND sqContrato = " & SnpRelatorio!Sqcontrato.Value

        strSql = strSql & "                       and dtCompetencia between #" & Format6("01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & "                       and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"

        ' The second subquery looks for an entry with its competence in dtDe's month, paid in the
        ' month that holds the day before dtDe. That month is the previous one only when dtDe is
        ' the first of the month.
        strSql = strSql & "                       and DTPAGAMENTO between #" & Format6("01/" & Format6(DateAdd6("D", -1, dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & "                       and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(DateAdd6("D", -1, dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & "                       AND ((TPCALCULO = 3 AND CDVERBA = 1245) or TPCALCULO = 1) )"

        ' Closes the group opened after the vacation verba test, then the vacation-verba group,
        ' and finally the verba list opened after the competence filter.
        strSql = strSql & "                              ) "
        strSql = strSql & "                       ) "

        strSql = strSql & "       )"

        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetSomenteLeitura, glbPlataforma) Then Exit Sub

        Do While Not glbSnapShot.EOF

            ' Each vlMensal is formatted to two decimals with thousands grouping, and the
            ' resulting text is converted back to a number when it is added to LocVlVerba.
            LocVlVerba += Format6(modGPLIB.funFormataValor(glbSnapShot!vlMensal.Value, 2), "###,##0.00", 0, 0)

            glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Returns -1 when a beneficiary of the selected employee and contract is found, leaving
    ''' glbSnapShot open on that row for the caller to read. Returns 0 when nothing is found or the
    ''' query fails.
    ''' </summary>
    Private Function MontaSQLBotoes(ByVal parBotao) As Short
        Dim strSql As String = ""

        MontaSQLBotoes = 0

        Select Case parBotao
            ' Button 4 selects the highest code, and button 1 the lowest.
            Case 4
                strSql = "Select * From Beneficiario Where cdBeneficiario in "
                strSql = strSql & "(Select max(cdBeneficiario) From Beneficiario"

                strSql = strSql & " Where (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and SqContrato = " & SelecaoFuncionario.Contrato & "))"

            Case 1
                strSql = "Select * From Beneficiario Where cdBeneficiario in "
                strSql = strSql & "(Select min(cdBeneficiario) From Beneficiario"

                strSql = strSql & " Where (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and SqContrato = " & SelecaoFuncionario.Contrato & "))"

            ' Button 2 selects the highest code below the one shown. With codes 3, 5 and 9 and 5
            ' on screen, it returns 3.
            Case 2
                strSql = "Select * From Beneficiario Where cdBeneficiario in "
                strSql = strSql & "(Select max(cdBeneficiario) From Beneficiario"

                strSql = strSql & " Where (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and SqContrato = " & SelecaoFuncionario.Contrato & ")"
                ' Val turns a blank code field into 0, so this finds nothing when the field is
                ' empty.
                strSql = strSql & " and cdBeneficiario < " & Val(Me.mskCdBeneficiario.Text) & ")"

            ' Button 3 selects the lowest code above the one shown. With codes 3, 5 and 9 and 5 on
            ' screen, it returns 9. A blank field counts as 0, which gives the first code.
            Case 3
                strSql = "Select * From Beneficiario Where cdBeneficiario in "
                strSql = strSql & "(Select min(cdBeneficiario) From Beneficiario"

                strSql = strSql & " Where (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and SqContrato = " & SelecaoFuncionario.Contrato & ")"
                strSql = strSql & " and cdBeneficiario > " & Val(Me.mskCdBeneficiario.Text) & ")"

        End Select

        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordsetSomenteLeitura, glbPlataforma) Then Exit Function

        ' With no earlier or later record, the recordset is closed and the result stays 0.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Function
        End If

        If parBotao = 1 Or parBotao = 4 Then
            MontaSQLBotoes = -1
        Else
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Function
            End If

            MontaSQLBotoes = -1
        End If

    End Function
End Class
