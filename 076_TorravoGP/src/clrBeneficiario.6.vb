' Loads one beneficiary of the selected employee contract into the form's controls and records its
' pay codes in a work table. Leitura empties that work table, reads the Beneficiario row for the
' current registration, contract and beneficiary code, and fills the fields. It uses LeituraBanco
' and LeituraAgencia to show bank and branch names next to the numbers. When no row exists, it
' hands over to LeituraFuncionario or returns focus to the name field.
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports LayoutsESocial
Imports Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrBeneficiario
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Declared WithEvents so the controller can handle events raised by these mask controls.
    ''' </summary>
    Public WithEvents mskcdTipoContaDOCOP As ISUMask
    Public WithEvents mskNrEndereco As ISUMask
    Public WithEvents txtDsEmail As ISUMask
    Public WithEvents txtDsEndereco As ISUMask
    Public WithEvents mskNrAgencia As ISUMask
    Public WithEvents txtNrContaCorrente As ISUMask
    Public WithEvents mskNrAgenciaCheque As ISUMask
    Public WithEvents MskDtLimite As ISUMask
    Public WithEvents mskcdTexto As ISUMask
    Public WithEvents MskCdIdadeLimite As ISUMask
    Public WithEvents txtNrDDD As ISUMask
    Public WithEvents txtNrFone As ISUMask
    Public WithEvents txtNrDigitoConta As ISUMask
    Public WithEvents mskCodCredor As ISUMask

    Private Sub Leitura()

        ' Clears every row of the work table before each read, so at most the row inserted further
        ' down describes the loaded beneficiary.
        If supCreateRecordset("DELETE * from " & locNomeTabela2,
                              128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Tabela,
                              glbPlataforma) Then
        End If

        ' Keys come through Val, so a blank or non-numeric beneficiary code is queried as 0; the
        ' code field is locked once the query runs, found or not.
        If supCreateRecordset("select * from Beneficiario where " & "CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and " & "SqContrato = " & SelecaoFuncionario.Contrato & " And " & "CdBeneficiario = " & Val(mskCdBeneficiario.Text), , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma, snpBeneficiario) Then
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            mskCdBeneficiario.Enabled = False
            If snpBeneficiario.EOF = False Then
                txtNmBeneficiario.Text = snpBeneficiario("nmBeneficiario").Value
                mskCdVerba.Text = snpBeneficiario("cdVerba").Value
                mskcdVerbaFerias.Text = snpBeneficiario("cdVerbaFerias").Value
                mskcdVerba13Slr.Text = snpBeneficiario("cdVerba13Slr").Value
                ' Each pay code's description is looked up with the "A" argument after all three
                ' codes are in place.
                mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "A")
                mskcdVerbaFerias.Description = Procuraverba(mskcdVerbaFerias.Text, "A")
                mskcdVerba13Slr.Description = Procuraverba(mskcdVerba13Slr.Text, "A")
                mskDtNascimento.Text = snpBeneficiario("DtNascimento").Value
                ' Cleared first so a null limit date leaves the field empty rather than showing
                ' the previous beneficiary's date.
                MskDtLimite.Clear()
                If Not IsNull(snpBeneficiario("dtLimite").Value) Then
                    MskDtLimite.Text = snpBeneficiario("dtLimite").Value
                End If
                MskCdIdadeLimite.Text = snpBeneficiario("nrIdadeLimite").Value
                MskDtInclusao.Text = snpBeneficiario("dtInclusao").Value
                ' An inclusion date of 2499-12-31 sets the Dirf flag; nothing in this method sets
                ' it back to False.
                If Format6(MskDtInclusao.Text, "YYYYMMDD") = "24991231" Then
                    glfBeneficiarioDirf_31122499 = True
                End If
                ' Any sex value other than "F", including blank, selects index 0.
                If snpBeneficiario("tpSexo").Value = "F" Then
                    CboTpSexo.ListIndex = 1
                Else
                    CboTpSexo.ListIndex = 0
                End If
                mskcdGrauDependencia.Text = snpBeneficiario("cdGrauDependencia").Value
                Call LeituraGrauDependencia()
                ' Assigned again after LeituraGrauDependencia, so the stored code is what remains
                ' in the field whatever that call did to it.
                mskcdGrauDependencia.Text = snpBeneficiario("cdGrauDependencia").Value
                ' Pads to eight digits; a stored 1310100 shows as "01310100". The CPF below is
                ' padded the same way to eleven digits.
                mskcdCep.Text = Format6(snpBeneficiario("cdCep").Value, "00000000")
                txtDsEndereco.Text = snpBeneficiario("DsEndereco").Value
                mskNrEndereco.Text = snpBeneficiario("NrEndereco").Value
                txtNrDDD.Text = snpBeneficiario("NrDDD").Value
                txtNrFone.Text = snpBeneficiario("NrFone").Value
                txtDsEmail.Text = snpBeneficiario("DsEmail").Value
                mskNrBanco.Text = snpBeneficiario("NrBanco").Value
                If mskNrBanco.Text <> "" Then
                    mskNrBanco.Description = LeituraBanco(mskNrBanco.Text)
                End If
                MskNrBancoCheque.Text = snpBeneficiario("nrBancoCheque").Value
                ' The cheque bank name is looked up only for a nonzero bank number, while the main
                ' bank only needs non-empty text.
                If snpBeneficiario("nrBancoCheque").Value <> 0 Then
                    MskNrBancoCheque.Description = LeituraBanco(MskNrBancoCheque.Text)
                End If

                mskNrCpf.Text = Format6(snpBeneficiario("nrCPF").Value, "00000000000")
                ' The stored payment mode is used directly as the list position, so it must fall
                ' within the combo's item range.
                cboPagamentoLiquido.ListIndex = snpBeneficiario("CdModoPagto").Value
                mskNrAgencia.Text = snpBeneficiario("NrAgencia").Value
                mskcdTexto.Text = snpBeneficiario("CdTexto").Value
                mskcdTexto.Description = ProcuraTexto(mskcdTexto.Text)
                mskNrAgencia.Description = LeituraAgencia(mskNrBanco.Text, mskNrAgencia.Text)

                mskNrAgenciaCheque.Text = snpBeneficiario("nrAgenciaCheque").Value
                ' The cheque branch name is looked up only when both the cheque branch and the
                ' cheque bank are nonzero.
                If snpBeneficiario("nrAgenciaCheque").Value <> 0 And snpBeneficiario("nrBancoCheque").Value Then _
                    mskNrAgenciaCheque.Description = LeituraAgencia(MskNrBancoCheque.Text, mskNrAgenciaCheque.Text)

                txtNrContaCorrente.Text = snpBeneficiario("NrConta").Value
                txtNrDigitoConta.Text = snpBeneficiario("nrDigito").Value
                mskcdTipoContaCorrente.Text = snpBeneficiario("TpConta").Value
                mskcdTipoContaCorrente.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente.Text)
                mskcdTipoContaDOCOP.Text = snpBeneficiario("cdTipoContaDOCOP").Value
                mskcdTipoContaDOCOP.Description = LeituraTipoContaCorrente(mskcdTipoContaDOCOP.Text)
                mskCodCredor.Text = snpBeneficiario("cdCredor").Value
                Call MoveEndereco()
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)

                ' Beneficiary code 0 keeps identity fields such as name, CPF, sex and dates
                ' read-only; other codes send focus back to the name.
                If Val(mskCdBeneficiario.Text) = 0 Then
                    txtNmBeneficiario.Enabled = False
                    mskNrCpf.Enabled = False
                    mskcdGrauDependencia.Enabled = False
                    CboTpSexo.Enabled = False
                    mskDtNascimento.Enabled = False
                    MskDtInclusao.Enabled = False
                Else
                    supVoltaCampo(txtNmBeneficiario)
                End If


                ' Saves the keys and the three pay codes as loaded into the freshly emptied work
                ' table.
                If Not supCreateRecordset("INSERT INTO " & locNomeTabela2 & " (" & "cdMatricula, " & "sqContrato, " & "cdBeneficiario, " & "CdVerba, " & "CdVerbaFerias, " & "CdVerba13Slr " & ") " & "VALUES (" & Val(SelecaoFuncionario.Matricula) & ", " & SelecaoFuncionario.Contrato & ", " & Val(mskCdBeneficiario.Text) & ", " & Val(mskCdVerba.Text) & ", " & Val(mskcdVerbaFerias.Text) & ", " & Val(mskcdVerba13Slr.Text) & ")",
                                          , glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Tabela,
                                          glbPlataforma) Then
                End If
            Else
                ' With no stored row, code 0 takes its data from LeituraFuncionario instead.
                If Val(mskCdBeneficiario.Text) = 0 Then
                    Call LeituraFuncionario()
                Else
                    supVoltaCampo(txtNmBeneficiario)
                End If
            End If
            snpBeneficiario.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the branch name for a bank and branch pair, or "" when the query fails or finds no
    ''' row; non-numeric inputs are queried as 0.
    ''' </summary>
    Private Function LeituraAgencia(PBanco, PAgencia) As String
        LeituraAgencia = ""
        ' The result is read through glbSnapShot, which is closed after use.
        If supCreateRecordset("SELECT * FROM Agencia where NrBanco = " & Val(PBanco) & " And NrAgencia = " & Val(PAgencia), , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
            If glbSnapShot.EOF = False Then
                LeituraAgencia = glbSnapShot("NmAgencia").Value
            End If
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the bank name for a bank number, or "" when nothing matches. Blank text is queried
    ''' as bank 0.
    ''' </summary>
    Private Function LeituraBanco(PBanco) As String
        LeituraBanco = ""
        If supCreateRecordset("SELECT NmBanco FROM Banco where NrBanco = " & Val(PBanco), , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
            If glbSnapShot.EOF = False Then
                LeituraBanco = glbSnapShot("NmBanco").Value
            End If
            glbSnapShot.Close()
        End If
    End Function

End Class
