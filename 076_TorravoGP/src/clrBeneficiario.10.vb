' Maintains beneficiary records for a selected employee and builds a per-employee work table of
' beneficiary and payroll-unit data. ProcessaFuncionarios empties the work table named by
' locNomeTabela, matches each row of snpFuncionario to a Lotacao row of the selected organogram
' and inserts one combined row, with all inserts inside one transaction. Sequencia proposes the
' next beneficiary code for the selected employee. The city field's Enter handler records the
' country, UF and city before editing. The Leave handler compares against those values so the city
' lookup only runs when something changed. The remaining handlers validate individual fields and
' unlock controls once an employee selection completes.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.DAOEnums
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUControles
Imports SUControls
Imports GP.Comum.modComum
Imports GP.DAO.modDAO
Imports SULibrary

Partial Public Class clrBeneficiario
      Inherits SUControlador

    ''' <summary>
    ''' Rebuilds the work table from snpFuncionario, which must already be open with at least one
    ''' row because it is moved to the first record unconditionally.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal parTodos As Short)
        Dim i As Short
        Dim rsADO As DAORecordset
        Dim TeSQL As String = ""
        LocRegLidos = 0

        ' Empties the work table first, so each run starts from scratch rather than adding to
        ' earlier results.
        TeSQL = "DELETE * from " & locNomeTabela
        If supCreateRecordset(TeSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, ptOutroSQL, glbPlataforma) Then
        End If
        snpFuncionario.MoveFirst()
        TeSQL = "Select * from Lotacao "
        TeSQL = TeSQL & " where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' Loads every Lotacao row of the selected organogram once; each employee is then matched
        ' by filtering this set in memory instead of querying per employee.
        If supCreateRecordset(TeSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, CType(1, TipoRecordset), glbPlataforma, rsADO) = True Then
            rsADO = rsADO.OpenRecordset(, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
            supBeginTrans()

            While Not snpFuncionario.EOF
                LocRegLidos = LocRegLidos + 1

                Call modComum.InstanciaProgressoAtualiza("Aguarde...", (VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & " - " & snpFuncionario("NmPessoa").Value & " => (" & LocRegLidos & " de " & snpFuncionario.RecordCount) & ")", "", "", 0)
                ' Organogram codes above 100 match on the text lotação code, quoted and passed
                ' through supDuplicaAspas. Lower codes match on the numeric local code, so no
                ' quotes are added.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    rsADO.Filter = " cdLotacao = " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & Chr(34)
                Else
                    rsADO.Filter = " cdLocal = " & snpFuncionario("cdlocal").Value
                End If

                ' Opens the filtered subset as its own snapshot. When several Lotacao rows match,
                ' only the first one supplies the organogram, lotação and level below.
                snpWork = rsADO.OpenRecordset(, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

                If Not snpWork.EOF Then
                    ' Moving to the last record and back makes the snapshot populate fully before
                    ' reading; the current row stays the first match.
                    snpWork.MoveLast()
                    snpWork.MoveFirst()

                    ' The job code is read into the Short i, so it must fit in that range.
                    i = snpFuncionario("cdCargo").Value
                    ' Column order here must match the VALUES order below. Text columns are
                    ' wrapped in double quotes after supDuplicaAspas, and numeric columns are
                    ' concatenated unquoted.
                    TeSQL = "INSERT INTO " & locNomeTabela & " ("
                    TeSQL = TeSQL & "cdMatricula, "
                    TeSQL = TeSQL & "sqContrato, "
                    TeSQL = TeSQL & "NmPessoa, "
                    TeSQL = TeSQL & "cdVinculoEmpregaticio, "
                    TeSQL = TeSQL & "dsVinculoEmpregaticio, "
                    TeSQL = TeSQL & "cdCargo, "
                    TeSQL = TeSQL & "dsCargo, "
                    TeSQL = TeSQL & "cdLocal, "
                    TeSQL = TeSQL & "CdModopagto, "
                    TeSQL = TeSQL & "TpConta, "
                    TeSQL = TeSQL & "nrConta, "
                    TeSQL = TeSQL & "NrDigito, "
                    TeSQL = TeSQL & "nrBanco, "
                    TeSQL = TeSQL & "nrAgencia, "
                    TeSQL = TeSQL & "NmBeneficiario, "
                    TeSQL = TeSQL & "CdBeneficiario, "
                    TeSQL = TeSQL & "NrCPF, "
                    TeSQL = TeSQL & "TpPensao, "
                    TeSQL = TeSQL & "CdVerba, "
                    TeSQL = TeSQL & "CdVerbaFerias, "
                    TeSQL = TeSQL & "CdVerba13Slr, "
                    TeSQL = TeSQL & "cdOrganograma, "
                    TeSQL = TeSQL & "cdLotacaoFunc, "
                    TeSQL = TeSQL & "cdLotacao, "
                    TeSQL = TeSQL & "nrNivel) "
                    TeSQL = TeSQL & "VALUES ("
                    TeSQL = TeSQL & snpFuncionario("cdMatricula").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("Sqcontrato").Value
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("NmPessoa").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & snpFuncionario("cdVinculoEmpregaticio").Value
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("DsVinculoEmpregaticio").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & i
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("dsCargo").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & snpFuncionario("cdlocal").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("CdModoPagto").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("TpConta").Value
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("NrConta").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nrDigito").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & snpFuncionario("NrBanco").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("NrAgencia").Value
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("nmBeneficiario").Value) & Chr(34)
                    TeSQL = TeSQL & ", " & snpFuncionario("cdBeneficiario").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("nrCPF").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("tpPensao").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("cdVerba").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("cdVerbaFerias").Value
                    TeSQL = TeSQL & ", " & snpFuncionario("cdVerba13Slr").Value
                    TeSQL = TeSQL & ", " & snpWork("cdOrganograma").Value
                    ' The full lotação code goes into cdLotacaoFunc.
                    TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
                    ' cdLotacao gets the code cut to the mask length. For example, with
                    ' LocTamanhoMascara 4, "0102030" becomes "0102"; with 0 or less the full code
                    ' is kept.
                    If LocTamanhoMascara > 0 Then
                        TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(Left(snpWork("cdLotacao").Value, LocTamanhoMascara)) & Chr(34)
                    Else
                        TeSQL = TeSQL & ", " & Chr(34) & supDuplicaAspas(snpWork("cdLotacao").Value) & Chr(34)
                    End If

                    TeSQL = TeSQL & ", " & snpWork("nrNivel").Value
                    TeSQL = TeSQL & ")"

                    ' A failed insert stops the loop immediately. The current snpWork is then left
                    ' open, and the remaining employees are not processed.
                    If Not supCreateRecordset(TeSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, ptOutroSQL, glbPlataforma) Then
                        Exit While
                    End If
                End If
                snpWork.Close()

                snpFuncionario.MoveNext()
            End While
        End If

        ' The progress display is removed and the transaction committed after the loop, whether it
        ' ended normally or through the early exit.
        Call modComum.InstanciaProgressoDestroi()
        supCommitTrans()
        rsADO.Close()
    End Sub

    ''' <summary>
    ''' Proposes the next beneficiary code for the selected employee as the highest existing
    ''' non-negative code plus one. The query result is read back through glbSnapShot.
    ''' </summary>
    Private Sub Sequencia()
        Dim TeSQL As String = ""
        TeSQL = "Select max(CdBeneficiario) as NrProxBeneficiario "
        TeSQL = TeSQL & "from Beneficiario where "
        TeSQL = TeSQL & "CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and "
        TeSQL = TeSQL & "CdBeneficiario >= 0"
        If supCreateRecordset(TeSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) = True Then
            ' MAX returns null when the employee has no beneficiaries yet, so numbering starts at
            ' 1; with an existing maximum of 3 the field shows 4.
            If IsNull(glbSnapShot("NrProxBeneficiario").Value) Then
                mskCdBeneficiario.Text = 1
            Else
                mskCdBeneficiario.Text = glbSnapShot("NrProxBeneficiario").Value + 1
            End If
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills in default country and UF from the company record. It then remembers the country, UF
    ''' and city before editing so the Leave handler can tell whether anything changed.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_Enter()

        Try

            'Pais e UF

            ' É apresentado o Pais
            If LocCdPaisLogradouro = 0 Then
                LocCdPaisLogradouro = snpEmpresa("cdPais").Value
            End If

            ' É apresentado a UF
            If LocCdUFLogradouro = 0 And snpEmpresa("cdUF").Value > 0 Then
                LocCdUFLogradouro = snpEmpresa("cdUF").Value
            End If

            loccdPaisAnt = LocCdPaisLogradouro
            loccdUFAnt = LocCdUFLogradouro
            loccdCidadeAnt = Val(txtCdCidadeLogradouro.Text) 'Antes da Consulta Especifica

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Because And binds tighter than Or, this accepts backspace or a digit 0–9. Any other
            ' key is discarded by zeroing KeyAscii.
            If Not (KeyAscii = Asc(vbBack) Or KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the typed city code through ConsultaCidade and refreshes the country/UF caption,
    ''' but only after validation passes and the field is filled.
    ''' </summary>
    Public Sub txtCdCidadeLogradouro_Leave()

        Try
            If Not supValidaCampo(txtCdCidadeLogradouro) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtCdCidadeLogradouro) Then
                Exit Sub
            End If

            ' Skips the lookup when country, UF and city still equal the values saved in the Enter
            ' handler, so leaving an untouched field does no query.
            If loccdPaisAnt = LocCdPaisLogradouro And loccdUFAnt = LocCdUFLogradouro And loccdCidadeAnt = Val(txtCdCidadeLogradouro.Text) Then
                Exit Sub
            End If

            If txtCdCidadeLogradouro.Text <> "" Then

                glbItemSelect = ConsultaCidade(txtCdCidadeLogradouro.Text)

                ' An empty lookup result means no city was chosen. The user is warned and sent
                ' back to the field.
                If glbItemSelect = "" Then
                    Call supSMsgBox("Indique qual Município que deseja.", 48)
                    Call supVoltaCampo(txtCdCidadeLogradouro)
                    Exit Sub
                Else
                    ' The successive supRetiraRetorno calls fill different targets in a fixed
                    ' order: text, description, UF, then country. Reordering these lines changes
                    ' which value lands where.
                    txtCdCidadeLogradouro.Text = supRetiraRetorno
                    txtCdCidadeLogradouro.Description = supRetiraRetorno

                    LocCdUFLogradouro = Val(supRetiraRetorno)
                    LocCdPaisLogradouro = Val(supRetiraRetorno)

                    lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
                    ' Of the two values taken after ProcuraUF, only the second is kept. It is
                    ' appended to the country name in the caption, separated by "  -  ".
                    glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro)
                    glbSQL = supRetiraRetorno

                    glbSQL = supRetiraRetorno
                    lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
                End If

            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmBeneficiario_Leave()

        Try

            If Not supValidaCampo(txtNmBeneficiario) Then
                Exit Sub
            End If

            ' The filled-field check runs only after validation succeeds; its result is not used
            ' here.
            Call supCampoPreenchido(txtNmBeneficiario)

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrContaCorrente_Leave()

        Try

            If Not supValidaCampo(txtNrContaCorrente) Then
                Exit Sub
            End If

            ' The account number is only required to be filled when the first payment option is
            ' selected.
            If cboPagamentoLiquido.ListIndex = 0 Then
                Call supCampoPreenchido(txtNrContaCorrente)
            End If

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrDDD_Leave()
        Try

            Call supValidaCampo(txtNrDDD)

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtNrDigitoConta_Leave()
        Try

            Call supValidaCampo(txtNrDigitoConta)

        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNrFone_Leave()
        Try
            Call supValidaCampo(txtNrFone)
        Catch ex As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs once an employee selection completes. It enables the beneficiary code, navigation
    ''' buttons, dependency degree and the three verba fields, then puts focus on the beneficiary
    ''' code.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        mskCdBeneficiario.Enabled = True

        cmdPrimeiroBeneficiario.Enabled = True
        cmdBeneficiarioAnterior.Enabled = True
        cmdProximoBeneficiario.Enabled = True
        cmdUltimoBeneficiario.Enabled = True

        mskcdGrauDependencia.Enabled = True

        mskCdVerba.Enabled = True
        mskcdVerbaFerias.Enabled = True
        mskcdVerba13Slr.Enabled = True

        Call supVoltaCampo(mskCdBeneficiario)
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub
    ''' <summary>
    ''' Passes the owning form to the SUControlador base.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Holds the selection whose cdOrganograma decides both the Lotacao query and the matching rule
    ''' in ProcessaFuncionarios.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Dim LocNmLogradouro As String = ""
    Dim LocMascara As String = ""

    Dim locTeste As String = ""
    Dim locRetorno As String = ""

    '/*Progress
    Dim locNomeTabela As String = ""
    Dim LocdsPensao As String = ""
    Dim LocdsModalidade As String = ""
    Dim locLinha As String = ""
    Dim locNomeTabela2 As String = ""

    Public WithEvents MskNrSegmento As ISUMask

End Class
