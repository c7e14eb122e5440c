' Saves the person record edited on this form to the Pessoa table, then copies parts of it to the
' rows that depend on it. GravaDadosPessoa builds a single INSERT or UPDATE from the form controls
' and the loc* fields of the class. It then runs, in order: the Sefip and quota updates, a sync of
' pension beneficiary rows for each contract, an operation log entry, replacement of the
' instruction event, and the intranet logon in SenhaContraCheque. Every step shares the locSQL
' buffer and the loccdPessoa key. Almost every failure calls supRollback and leaves at once, so no
' later step runs.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrPessoa
    Inherits SUControlador

    ''' <summary>
    ''' Reads the whole form and writes it in one pass. The state of snpPessoa decides between
    ''' creating and changing the Pessoa row. After that, the same loccdPessoa key drives every
    ''' follow-up statement. Statements are run through supCreateRecordset. As used here, the calls
    ''' passing 4 run a statement that returns no rows, and the calls passing 2 fill the recordset
    ''' argument given last.
    ''' </summary>
    Private Sub GravaDadosPessoa()

        ' Holds the SenhaContraCheque lookup for one contract. It is opened and closed inside the
        ' final loop, once per contract.
        Dim locHSQL As VBLibrary.DAORecordset
        ' Used only as a flag. It is False on the insert path and True on the update path, and it
        ' picks "INC" or "ALT" for the log text. As a Short, False stores 0 and True stores -1.
        Dim locErro As Short
        Dim locRetorno As String = ""
        ' Set on entry. No exit path in this method clears it, so it stays True even when a later
        ' step rolls back.
        locGravouPessoa = True
        ' UCase makes the match ignore case. For example, "Pessoa Padrão" becomes "PESSOA PADRÃO",
        ' so the record is forced to code 0. The same test later skips AtualizaSefip for this
        ' record.
        If UCase(txtnmPessoa.Text) = "PESSOA PADRÃO" Then
            loccdPessoa = 0
        End If

        ' A snpPessoa recordset with no current row means the person is new and gets an INSERT.
        ' Otherwise the existing row is changed by an UPDATE keyed on loccdPessoa.
        If snpPessoa.EOF Then

            ' The INSERT names its columns, and the VALUES list below is matched to them by
            ' position only. Any column added here needs its value appended at exactly the same
            ' place below, or every later value shifts into the wrong column.
            locSQL = "INSERT INTO Pessoa ("
            locSQL = locSQL & "cdPessoa, "
            locSQL = locSQL & "nmFuncionario, "
            locSQL = locSQL & "nmPessoa, "
            locSQL = locSQL & "nmSocial,"
            locSQL = locSQL & "dsApelido, "
            locSQL = locSQL & "TpSexo, "
            locSQL = locSQL & "cdPais, "
            locSQL = locSQL & "cdUF, "
            locSQL = locSQL & "CdMunicipio, "
            locSQL = locSQL & "CdLogradouro, "
            locSQL = locSQL & "NrSegmento, "
            locSQL = locSQL & "DsComplLogradouro, "
            locSQL = locSQL & "DtNascimento, "
            locSQL = locSQL & "CdPaisNascimento, "
            locSQL = locSQL & "CdCidadeNascimento, "
            locSQL = locSQL & "SgEstadoNascimento, "
            locSQL = locSQL & "NrCarteiraProf, "
            locSQL = locSQL & "NrSerieCarteiraProf, "
            locSQL = locSQL & "SgEstadoCarteira, "
            locSQL = locSQL & "CdPaisCarteira, "
            locSQL = locSQL & "NrPis, "
            locSQL = locSQL & "NrCpf, "
            locSQL = locSQL & "CdEstadoCivil, "
            locSQL = locSQL & "CdNacionalidade, "
            locSQL = locSQL & "DtAnoChegada, "
            locSQL = locSQL & "NrIdentidade, "
            locSQL = locSQL & "NrTituloEleitoral, "
            locSQL = locSQL & "NrZonaEleitoral, "
            locSQL = locSQL & "NrSecaoEleitoral, "
            locSQL = locSQL & "NrCarteiraReservista, "
            locSQL = locSQL & "CategoriaReservista, "
            locSQL = locSQL & "NrCarteiraHabilitacao, "
            locSQL = locSQL & "DtValidadeHabilitacao, "
            locSQL = locSQL & "NmPai, "
            locSQL = locSQL & "NmMae, "
            locSQL = locSQL & "NmOrgaoIdentidade, "
            locSQL = locSQL & "SgEstadoIdentidade, "
            locSQL = locSQL & "CdPaisIdentidade, "
            locSQL = locSQL & "DtExpedicaoIdentidade, "
            locSQL = locSQL & "DtExpedicaoCartProf, "
            locSQL = locSQL & "NrIdentidadeEstrangeiro, "
            locSQL = locSQL & "DtValidadeIdentEstrang, "
            locSQL = locSQL & "TpVistoEstrangeiro, "
            locSQL = locSQL & "NrCartProfEstrangeiro, "

            ' These foreign work-card columns take their values from the TxtNrCTPS, TxtSerieCTPS
            ' and CTPS date controls further down.
            locSQL = locSQL & "NrSerieCartProfEstrang, "
            locSQL = locSQL & "DtExpedCartProfEstrang, "
            locSQL = locSQL & "DtValidadeCartProfEstrang, "

            locSQL = locSQL & "DtCadastroPisPasep, "
            locSQL = locSQL & "TipoSanguineo, "
            locSQL = locSQL & "FatorRh, "
            locSQL = locSQL & "cdRacaCor, "
            locSQL = locSQL & "cdDeficiente, "
            locSQL = locSQL & "NrEndereco, "
            locSQL = locSQL & "NrFone, "
            locSQL = locSQL & "NrDDD, "
            locSQL = locSQL & "Email, "
            locSQL = locSQL & "cdClone, "
            locSQL = locSQL & "nrCelular, "
            locSQL = locSQL & "nrTelefoneRecado, "
            locSQL = locSQL & "dsCategoriaHabilitacao, "

            ' From here on, several values come from combo indexes or constants, not from text.
            ' Each one is mapped below at the matching position.
            locSQL = locSQL & "cdTipoDeficiencia, "
            locSQL = locSQL & "nrCI, "
            locSQL = locSQL & "nmCartorio, "
            locSQL = locSQL & "nrRegistro, "
            locSQL = locSQL & "nrLivro, "
            locSQL = locSQL & "nrFolha, "
            locSQL = locSQL & "dtRegistro, "
            locSQL = locSQL & "dtObito, "
            locSQL = locSQL & "NrRegistroObito, "
            locSQL = locSQL & "InDependente, "
            locSQL = locSQL & "EmailPessoal, "
            locSQL = locSQL & "dsLogonIntranet, "
            locSQL = locSQL & "dtEmissaoEleitoral, "
            locSQL = locSQL & "cdCidadeEleitoral, "
            locSQL = locSQL & "nrSerieCartReservista, "
            locSQL = locSQL & "cdCidadeCartReservista, "
            locSQL = locSQL & "dtEmissaoCartreservista, "
            locSQL = locSQL & "dsOrgaoEmissoCartReserv,"
            locSQL = locSQL & "dtEmissaoCartHabilitacao, "
            locSQL = locSQL & "InCertidao, "

            ' These four country and state codes come from class fields, not from controls, and
            ' are written unquoted as numbers.
            locSQL = locSQL & "cdPaisCartEleitor, "
            locSQL = locSQL & "cdUFCartEleitor, "
            locSQL = locSQL & "cdPaisCartReservista, "
            locSQL = locSQL & "cdUFCartReservista,"
            locSQL = locSQL & "cdRegimeCasamento,"
            locSQL = locSQL & "inApresentouDeclaracaBens,"
            locSQL = locSQL & "inApresentouLaudoSaude,"
            locSQL = locSQL & "DsObservacaoDeficiencia,"
            locSQL = locSQL & "CdUFCNH,"
            locSQL = locSQL & "DtPrimeiraCNH,"
            locSQL = locSQL & "NrRegistroOC,"
            locSQL = locSQL & "DsOrgaoEmissorOC,"
            locSQL = locSQL & "DtExpedicaoOC,"
            locSQL = locSQL & "DtValidadeOC,"
            locSQL = locSQL & "NmOrgaoEmissorRNE,"
            locSQL = locSQL & "DtExpedicaoRNE, "
            ' The leading spaces inside these fragments do not matter to the SQL. They are only
            ' separators in the text.
            locSQL = locSQL & " inTemInvalidez, "
            locSQL = locSQL & " tpResidenciaEstrangeiro "
            locSQL = locSQL & " )"

            ' From here, each appended fragment starts with ", ", except the first value, so the
            ' commas line up with the column list.
            locSQL = locSQL & " VALUES ("
            ' cdPessoa goes through supConverteNumeroFormatoAmericano. For the default person it
            ' is 0, because of the check at the top.
            locSQL = locSQL & supConverteNumeroFormatoAmericano(loccdPessoa)
            ' nmFuncionario gets the abbreviated name box and nmPessoa gets the full name. Both
            ' are trimmed before Converte_Texto and quoting.
            locSQL = locSQL & ", """ & supDuplicaAspas(Converte_Texto(Trim(txtnmPessoaAbreviado.Text))) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(Converte_Texto(Trim(txtnmPessoa.Text))) & """"
            ' The social name is not trimmed, unlike the two names before it.
            locSQL = locSQL & "," & """" & supDuplicaAspas(Converte_Texto((ocxMasknmSocial.Text))) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtdsApelido.Text, "S")) & """"
            ' Only a selected optMasc gives "M". Any other state, including no option selected,
            ' writes "F".
            If (optMasc.Value = True) Then
                locSQL = locSQL & ", """ & supDuplicaAspas("M") & """"
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas("F") & """"
            End If
            ' A blank city code writes 0 to country, state and city together, so
            ' loccdPaisLogradouro and loccdUFLogradouro are ignored. Otherwise the city is Val of
            ' the text. For example, "123" gives 123 and "12a" gives 12.
            If (IsNull((txtCdCidadeLogradouro.Text)) Or (txtCdCidadeLogradouro.Text = "")) Then
                locSQL = locSQL & ", " & 0
                locSQL = locSQL & ", " & 0
                locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(0)
            Else
                locSQL = locSQL & ", " & loccdPaisLogradouro
                locSQL = locSQL & ", " & loccdUFLogradouro
                locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(txtCdCidadeLogradouro.Text))
            End If
            ' Val turns blank or non-numeric text into 0, so these numeric columns never receive
            ' an empty value.
            locSQL = locSQL & ", " & Val(mskCdLogradouro.Text)
            locSQL = locSQL & ", " & locNrSegmento
            locSQL = locSQL & ", """ & supDuplicaAspas(txtDsComplLogradouro.Text) & """"
            ' The birth date is always written, with no empty check. Format6 puts it in
            ' month-first order inside # delimiters, so 25 December 1980 becomes #12/25/1980#.
            locSQL = locSQL & ", #" & Format6(mskDtNascimento.Text, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & ", " & locCdPaisNascimento
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(TxtCdCidadeNascimento.Text))
            ' The result of ProcuraUF is kept in glbItemSelect, and a blank result becomes a
            ' single space. The SgEstadoNascimento value appended next is whatever
            ' modSULIB.supRetiraRetorno returns.
            glbItemSelect = ProcuraUF(locCdPaisNascimento, locCdUFNascimento)
            If glbItemSelect = "" Then
                glbItemSelect = " "
            End If
            locSQL = locSQL & ", """ & supDuplicaAspas(modSULIB.supRetiraRetorno()) & """"
            ' Blank work-card number and series are stored as a single space, not as an empty
            ' string.
            If mskNrCarteiraprof.Text = "" Then
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas(mskNrCarteiraprof.Text) & """"
            End If
            If txtNrSerieCarteiraProf.Text = "" Then
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas(txtNrSerieCarteiraProf.Text) & """"
            End If
            ' The space is written back into the control itself, so the form also shows the
            ' changed value after saving.
            If txtSgEstadoCarteira.Text = "" Then
                txtSgEstadoCarteira.Text = " "
            End If
            locSQL = locSQL & ", """ & supDuplicaAspas(txtSgEstadoCarteira.Text) & """"
            locSQL = locSQL & ", " & locCdPaisCarteira
            ' The PIS text goes to the converter as is, with no blank check. CPF, just below, is
            ' the only one of these numbers given an explicit 0 when empty.
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(mskNrPis.Text)


            ' An empty CPF mask writes the literal 0. Any other text goes through the converter.
            If (Not String.IsNullOrEmpty(mskNrCpf.Text)) Then
                locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(mskNrCpf.Text)
            Else
                locSQL = locSQL & ", 0"
            End If


            locSQL = locSQL & ", " & Val(mskCdEstadoCivil.Text)
            ' The nationality code is appended unquoted, so the value from TrataNulo must read as
            ' a number in SQL.
            locSQL = locSQL & ", " & TrataNulo(mskcdNacionalidade.Text, "V")
            ' Val of the arrival field decides the case. Blank or "0" gives 0 and writes null. Any
            ' positive value is formatted as a date literal.
            If Val(mskDtAnoChegada.Text) > 0 Then
                locSQL = locSQL & ", #" & Format6(mskDtAnoChegada.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            locSQL = locSQL & ", """ & supDuplicaAspas(txtNrIdentidade.Text) & """"
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(mskNrTituloEleitoral.Text)
            locSQL = locSQL & ", " & Val(mskNrZonaEleitoral.Text)
            locSQL = locSQL & ", " & Val(mskNrSecaoEleitoral.Text)
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtNrCarteiraReservista.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(txtCategoriaReservista.Text) & """"
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(mskNrCarteiraHabilitacao.Text)

            ' Optional dates follow one rule: non-empty text becomes a #mm/dd/yyyy# literal, and
            ' empty text becomes null. Only dtRegistro and dtObito below also check that the text
            ' is a real date.
            If (mskDtValidadeHabilitacao.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(mskDtValidadeHabilitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            'sup Formata Datas
            locSQL = locSQL & ", """ & supDuplicaAspas(Converte_Texto(TrataNulo(TxtNmPai.Text, "S"))) & """"
            ' The mother's name goes through TrataNulo and Converte_Texto. The update path trims
            ' it instead of using TrataNulo.
            locSQL = locSQL & ", """ & supDuplicaAspas(Converte_Texto(TrataNulo(TxtNmMae.Text, "S"))) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(TxtNmOrgaoIdentidade.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(txtSgEstadoIdentidade.Text) & """"
            locSQL = locSQL & ", " & locCdPaisIdentidade
            If (MskDtExpedicaoIdentidade.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(MskDtExpedicaoIdentidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            If (MskDtExpedicaoCTPS.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(MskDtExpedicaoCTPS.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' NrIdentidadeEstrangeiro is taken from the TxtNrCIde box.
            locSQL = locSQL & ", """ & supDuplicaAspas(TxtNrCIde.Text) & """"

            If (MskDtValidadeCIEstrang.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(MskDtValidadeCIEstrang.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' A visa type of exactly "0" writes a quoted single space. Any other text writes Val
            ' of it, so blank text gives 0. The update path always writes Val, so "0" is stored as
            ' 0 there.
            If mskTpVisto.Text <> "0" Then
                locSQL = locSQL & ", " & Val(mskTpVisto.Text)
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            End If
            ' These two values fill NrCartProfEstrangeiro and NrSerieCartProfEstrang, both taken
            ' from the CTPS boxes.
            locSQL = locSQL & ", """ & supDuplicaAspas(TxtNrCTPS.Text) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TxtSerieCTPS.Text) & """"

            If (MskDtExpedicaoCTPSEstran.Text = "") Then
                locSQL = locSQL & ", null"
            Else
                locSQL = locSQL & ", #" & Format6(MskDtExpedicaoCTPSEstran.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If

            If (MskDtValidadeCTPSEstrang.Text = "") Then
                locSQL = locSQL & ", null"
            Else
                locSQL = locSQL & ", #" & Format6(MskDtValidadeCTPSEstrang.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If


            If (MskDtCadastroPIS.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(MskDtCadastroPIS.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' A blood type that is empty after trimming is written as a single space. Otherwise
            ' the untrimmed text is written.
            locSQL = locSQL & ", """ & supDuplicaAspas(If(Not Trim(cboTipoSanguineo.Text) = "", cboTipoSanguineo.Text, " ")) & """"
            ' The Rh combo maps by position. Index 1 gives "P" and index 2 gives "N". Index 0, no
            ' selection (-1) or any other index gives a space.
            If cboFatorRh.ListIndex = 0 Then
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            ElseIf cboFatorRh.ListIndex = 1 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("P") & """"
            ElseIf cboFatorRh.ListIndex = 2 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("N") & """"
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            End If
            ' The list position becomes the stored code text: 0 gives "6", 1 gives "2", 2 gives
            ' "0", 3 gives "8", 4 gives "4", 5 gives "9", and anything else gives a space.
            ' Reordering the combo entries changes which code each choice stores.
            If cboRacaCor.ListIndex = 0 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("6") & """"
            ElseIf cboRacaCor.ListIndex = 1 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("2") & """"
            ElseIf cboRacaCor.ListIndex = 2 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("0") & """"
            ElseIf cboRacaCor.ListIndex = 3 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("8") & """"
            ElseIf cboRacaCor.ListIndex = 4 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("4") & """"
            ElseIf cboRacaCor.ListIndex = 5 Then
                locSQL = locSQL & ", """ & supDuplicaAspas("9") & """"
            Else
                locSQL = locSQL & ", """ & supDuplicaAspas(" ") & """"
            End If
            ' Index 0 stores 1 and index 1 stores 2. These values are unquoted numbers, followed
            ' by a trailing space that does no harm.
            If cboDeficiente.ListIndex = 0 Then
                locSQL = locSQL & ", 1 "
            ElseIf cboDeficiente.ListIndex = 1 Then
                locSQL = locSQL & ", 2 "
            End If
            locSQL = locSQL & ", " & Val(txtNrEndereco.Text)
            locSQL = locSQL & ", """ & supDuplicaAspas(txtNrTelefone.Text) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(txtNrDDD.Text) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(txtEmail.Text) & """"
            ' cdClone holds the value of locChaveClonePessoa, quoted as text.
            locSQL = locSQL & ", """ & supDuplicaAspas(Me.locChaveClonePessoa.Value) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtnrCelular.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtnrTelRecado.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtdsCategoriaHabilitacao.Text, "S")) & """"

            ' The raw ListIndex is stored, so a combo with nothing selected writes -1.
            locSQL = locSQL & ", " & cboTipoDeficiencia.ListIndex
            ' NrCI goes through TrataNulo with "V" before the converter. The update path passes
            ' the raw text instead.
            locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(TrataNulo(mskNrCI.Text, "V"))
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtnmCartorio.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(msknrRegistro.Text) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtnrLivro.Text, "S")) & """"
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtnrFolha.Text, "S")) & """"

            ' IsDate6 guards these two dates. Text that is not a valid date writes null, not a bad
            ' literal.
            If (IsDate6(mskdtRegistro.Text)) Then
                locSQL = locSQL & ", #" & Format6(mskdtRegistro.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ",null"
            End If

            If (IsDate6(mskDtObito.Text)) Then
                locSQL = locSQL & ", #" & Format6(mskDtObito.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ",null"
            End If
            locSQL = locSQL & ", """ & supDuplicaAspas(txtNrRegistroObito.Text) & """"
            ' InDependente always gets 0 on insert. The UPDATE below does not touch this column.
            locSQL = locSQL & ",0"
            ' These values are quoted with single quotes, and apostrophes are doubled inline. For
            ' example, d'Avila becomes 'd''Avila'. The other values use double-quoted literals
            ' through supDuplicaAspas.
            locSQL = locSQL & ",'" & Replace(CStr(TrataNulo(txtEmailPessoal.Text, "S")), "'", "''") & "'"
            locSQL = locSQL & ",'" & Replace(CStr(TrataNulo(Me.txtLogonIntranet.Text, "S")), "'", "''") & "'"

            If (MskDtEmissaoTitEleitoral.Text <> "") Then
                locSQL = locSQL & ", #" & Format6(MskDtEmissaoTitEleitoral.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' Electoral city and reservist city codes are stored as Val of their text boxes, so
            ' blank text gives 0.
            locSQL = locSQL & ", " & Val(txtCdCidadeTituloEleitoral.Text)
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(txtSerieCarteiraReservista.Text, "S")) & """"
            locSQL = locSQL & ", " & Val(txtCdCidadeCartReservista.Text)

            If MskDtEmisCartReservista.Text <> "" Then
                locSQL = locSQL & ", #" & Format6(MskDtEmisCartReservista.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If
            locSQL = locSQL & ", """ & supDuplicaAspas(TrataNulo(ocxOrgaoEmissoCartReserv.Text, "S")) & """"
            If mskDtEmissaoHabilitacao.Text <> "" Then
                locSQL = locSQL & ", #" & Format6(mskDtEmissaoHabilitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", null"
            End If

            ' This value fills InCertidao. optCasamento stores 0, and every other state, including
            ' neither option selected, stores -1.
            If optCasamento.Value Then
                locSQL = locSQL & ", " & 0
            Else
                locSQL = locSQL & ", " & -1
            End If
            locSQL = locSQL & ", " & loccdPaisCartEleitoral
            locSQL = locSQL & ", " & loccdUFCartEleitoral
            locSQL = locSQL & ", " & loccdPaisCartReservista
            locSQL = locSQL & ", " & loccdUFCartReservista
            locSQL = locSQL & ", " & Val(mskcdRegimeCasamento.Text)
            ' Index 0 stores 0. Index 1 and no selection (-1) both store -1. The health report
            ' combo below follows the same rule.
            Select Case CboDeclaracaoBens.ListIndex
                Case 0
                    locSQL = locSQL & ", " & 0
                Case 1, -1
                    locSQL = locSQL & ", " & -1
            End Select
            Select Case CboLaudoInspecao.ListIndex
                Case 0
                    locSQL = locSQL & ", " & 0
                Case 1, -1
                    locSQL = locSQL & ", " & -1
            End Select
            ' This deficiency note and the CNH state use the single-quote form with apostrophes
            ' doubled.
            locSQL = locSQL & ",'" & Replace(CStr(TrataNulo(txtDsObservacaoDeficiencia.Text, "S")), "'", "''") & "'"
            locSQL = locSQL & ",'" & Replace(CStr(TrataNulo(txtSgUFCNH.Text, "S")), "'", "''") & "'"
            If (mskDtPrimeiraHabilitacao.Text <> "") Then
                ' Here + joins only strings, so it gives the same text as the & used elsewhere.
                locSQL = locSQL & ", #" + Format6(mskDtPrimeiraHabilitacao.Text, "mm/dd/yyyy", 0, 0) + "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' The OC registration number is not passed through TrataNulo on this path. Its quotes
            ' are doubled directly.
            locSQL = locSQL & ",'" + Replace(txtNrRegistroOc.Text, "'", "''") + "'"
            locSQL = locSQL & ",'" & Replace(CStr(TrataNulo(txtDsOrgaoEmissorOC.Text, "S")), "'", "''") & "'"
            If (mskDtExpedicaoOC.Text <> "") Then
                locSQL = locSQL & ", #" + Format6(mskDtExpedicaoOC.Text, "mm/dd/yyyy", 0, 0) + "#"
            Else
                locSQL = locSQL & ", null"
            End If
            If (mskDtValidadeOC.Text <> "") Then
                locSQL = locSQL & ", #" + Format6(mskDtValidadeOC.Text, "mm/dd/yyyy", 0, 0) + "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' The RNE issuing body is taken raw, with apostrophes doubled. Its expedition date
            ' follows the optional-date rule.
            locSQL = locSQL & ",'" + Replace(txtNmOrgaoEmissorRNE.Text, "'", "''") + "'"
            If (mskDtExpedicaoRNE.Text <> "") Then
                locSQL = locSQL & ", #" + Format6(mskDtExpedicaoRNE.Text, "mm/dd/yyyy", 0, 0) + "#"
            Else
                locSQL = locSQL & ", null"
            End If
            ' The checkbox state is written as its numeric value, and the residence type as the
            ' combo's ListIndex.
            locSQL = locSQL & ", " & chkTemInvalidez.Value
            locSQL = locSQL & ", " & cbotmpResid.ListIndex

            ' Closes the VALUES list. The count of values appended above must equal the count of
            ' columns named at the start.
            locSQL = locSQL & ")"
            ' Marks the insert path, so the log line below is written as "INC PESSOA".
            locErro = False

        Else

            ' Runs only when EDUSoft integration is on, and only on the update path, before the
            ' UPDATE is even run. It records an alteration for this person when the check accepts
            ' them. CShort needs the code to fit Short, which is 32767 at most, or it throws an
            ' overflow.
            If (Me.locPossuiIntegracaoEDUSoft) Then
                If (Me.objEDUSoftIntegracao.EhFuncionarioValidoParaControleByPessoa(loccdPessoa)) Then
                    Me.objEDUSoftIntegracao.InserirControloleByPessoa(enuAlteracaoCadastralEduSoft.enuAlteracao, CShort(loccdPessoa))
                End If
            End If

            ' The UPDATE names every column it sets, so the order here does not matter, unlike in
            ' the INSERT. InDependente is not included, so an update keeps its stored value.
            locSQL = "UPDATE Pessoa SET "
            ' The same person fields as the insert, now written as "column = value" pairs.
            locSQL = locSQL & "nmPessoa = """ & supDuplicaAspas(Converte_Texto(Trim(txtnmPessoa.Text))) & """"
            locSQL = locSQL & ",nmSocial=""" & supDuplicaAspas(Converte_Texto(ocxMasknmSocial.Text)) & """"
            locSQL = locSQL & ", nmFuncionario = """ & supDuplicaAspas(Converte_Texto(Trim(txtnmPessoaAbreviado.Text))) & """"
            locSQL = locSQL & ", dsApelido =""" & supDuplicaAspas(TrataNulo(txtdsApelido.Text, "S")) & """"
            If optMasc.Value = True Then
                locSQL = locSQL & ", TpSexo = """ & supDuplicaAspas("M") & """"
            Else
                locSQL = locSQL & ", TpSexo = """ & supDuplicaAspas("F") & """"
            End If
            ' The same address rule as the insert: a blank city code zeroes country, state and
            ' city together.
            If (IsNull(txtCdCidadeLogradouro.Text)) Or (txtCdCidadeLogradouro.Text = "") Then
                locSQL = locSQL & ", cdPais = " & 0
                locSQL = locSQL & ", cdUF = " & 0
                locSQL = locSQL & ", CdMunicipio = " & supConverteNumeroFormatoAmericano(0)
            Else
                locSQL = locSQL & ", cdPais = " & loccdPaisLogradouro
                locSQL = locSQL & ", cdUF = " & loccdUFLogradouro
                locSQL = locSQL & ", CdMunicipio = " & supConverteNumeroFormatoAmericano(Val(txtCdCidadeLogradouro.Text))
            End If
            locSQL = locSQL & ", CdLogradouro = " & Val(mskCdLogradouro.Text)
            locSQL = locSQL & ", NrSegmento = " & locNrSegmento
            locSQL = locSQL & ", DsComplLogradouro = """ & supDuplicaAspas(CStr(txtDsComplLogradouro.Text)) & """"
            ' The birth date is again always written as a month-first literal, with no empty
            ' check.
            locSQL = locSQL & ", DtNascimento = #" & Format6(mskDtNascimento.Text, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & ", CdPaisNascimento = " & CStr(locCdPaisNascimento)
            locSQL = locSQL & ", CdCidadeNascimento = " & supConverteNumeroFormatoAmericano(Val(TxtCdCidadeNascimento.Text))
            ' The birth state is resolved exactly as on the insert path, through ProcuraUF and
            ' then supRetiraRetorno.
            glbItemSelect = ProcuraUF(locCdPaisNascimento, locCdUFNascimento)
            If glbItemSelect = "" Then
                glbItemSelect = " "
            End If
            locSQL = locSQL & ", SgEstadoNascimento = """ & supDuplicaAspas(modSULIB.supRetiraRetorno()) & """"
            If mskNrCarteiraprof.Text = "" Then
                locSQL = locSQL & ", NrCarteiraProf = """ & supDuplicaAspas(" ") & """"
            Else
                locSQL = locSQL & ", NrCarteiraProf = """ & supDuplicaAspas(CStr(mskNrCarteiraprof.Text)) & """"
            End If

            If txtNrSerieCarteiraProf.Text = "" Then
                locSQL = locSQL & ", NrSerieCarteiraProf = """ & supDuplicaAspas(" ") & """"
            Else
                locSQL = locSQL & ", NrSerieCarteiraProf = """ & supDuplicaAspas(CStr(txtNrSerieCarteiraProf.Text)) & """"
            End If

            ' This writes the space back into the control, as the insert path does.
            If txtSgEstadoCarteira.Text = "" Then
                txtSgEstadoCarteira.Text = " "
            End If

            locSQL = locSQL & ", SgEstadoCarteira = """ & supDuplicaAspas(CStr(txtSgEstadoCarteira.Text)) & """"
            locSQL = locSQL & ", CdPaisCarteira = " & locCdPaisCarteira
            locSQL = locSQL & ", NrPis = " & supConverteNumeroFormatoAmericano(mskNrPis.Text)
            ' An empty CPF stores 0. Otherwise the text goes through the converter.
            If (String.IsNullOrEmpty(mskNrCpf.Text)) Then
                locSQL = locSQL & ", NrCpf = 0 "
            Else
                locSQL = locSQL & ", NrCpf = " & supConverteNumeroFormatoAmericano(mskNrCpf.Text)
            End If
            locSQL = locSQL & ", CdEstadoCivil = " & Val(mskCdEstadoCivil.Text)
            locSQL = locSQL & ", CdNacionalidade = " & TrataNulo(mskcdNacionalidade.Text, "V")
            If Val(mskDtAnoChegada.Text) > 0 Then
                locSQL = locSQL & ", DtAnoChegada = #" & Format6(mskDtAnoChegada.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtAnoChegada = null"
            End If
            locSQL = locSQL & ", NrIdentidade = """ & supDuplicaAspas(CStr(txtNrIdentidade.Text)) & """"
            locSQL = locSQL & ", NrTituloEleitoral = " & supConverteNumeroFormatoAmericano(mskNrTituloEleitoral.Text)
            locSQL = locSQL & ", NrZonaEleitoral = " & Val(mskNrZonaEleitoral.Text)
            locSQL = locSQL & ", NrSecaoEleitoral = " & Val(mskNrSecaoEleitoral.Text)
            locSQL = locSQL & ", NrCarteiraReservista = """ & supDuplicaAspas(TrataNulo(txtNrCarteiraReservista.Text, "S")) & """"
            locSQL = locSQL & ", CategoriaReservista = """ & supDuplicaAspas(CStr(txtCategoriaReservista.Text)) & """"
            locSQL = locSQL & ", NrCarteiraHabilitacao = " & supConverteNumeroFormatoAmericano(mskNrCarteiraHabilitacao.Text)
            If mskDtValidadeHabilitacao.Text <> "" Then
                locSQL = locSQL & ", DtValidadeHabilitacao = #" & Format6(mskDtValidadeHabilitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtValidadeHabilitacao = null"
            End If
            ' Parents' names are trimmed here, with no TrataNulo call, unlike on the insert path.
            locSQL = locSQL & ", NmPai = """ & supDuplicaAspas(Converte_Texto(Trim(TxtNmPai.Text))) & """"
            locSQL = locSQL & ", NmMae = """ & supDuplicaAspas(Converte_Texto(Trim(TxtNmMae.Text))) & """"
            locSQL = locSQL & ", NmOrgaoIdentidade = """ & supDuplicaAspas(TrataNulo(TxtNmOrgaoIdentidade.Text, "S")) & """"
            locSQL = locSQL & ", SgEstadoIdentidade = """ & supDuplicaAspas(txtSgEstadoIdentidade.Text) & """"
            locSQL = locSQL & ", CdPaisIdentidade = " & locCdPaisIdentidade
            If MskDtExpedicaoIdentidade.Text <> "" Then
                locSQL = locSQL & ", DtExpedicaoIdentidade = #" & Format6(MskDtExpedicaoIdentidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtExpedicaoIdentidade = null"
            End If

            If (MskDtExpedicaoCTPS.Text <> "") Then
                locSQL = locSQL & ", DtExpedicaoCartProf = #" & Format6(MskDtExpedicaoCTPS.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtExpedicaoCartProf = null"
            End If
            locSQL = locSQL & ", NrIdentidadeEstrangeiro = """ & supDuplicaAspas(TxtNrCIde.Text) & """"

            If (MskDtValidadeCIEstrang.Text <> "") Then
                locSQL = locSQL & ", DtValidadeIdentEstrang = #" & Format6(MskDtValidadeCIEstrang.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtValidadeIdentEstrang = null"
            End If
            ' The visa type is always Val of the text, so blank and "0" both store 0.
            locSQL = locSQL & ", TpVistoEstrangeiro = " & Val(mskTpVisto.Text)
            locSQL = locSQL & ", NrCartProfEstrangeiro = """ & supDuplicaAspas(TxtNrCTPS.Text) & """"
            locSQL = locSQL & ", NrSerieCartProfEstrang = """ & supDuplicaAspas(TxtSerieCTPS.Text) & """"
            If MskDtExpedicaoCTPSEstran.Text = "" Then
                locSQL = locSQL & ", DtExpedCartProfEstrang = null"
            Else
                locSQL = locSQL & ", DtExpedCartProfEstrang = #" & Format6(MskDtExpedicaoCTPSEstran.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If MskDtValidadeCTPSEstrang.Text = "" Then
                locSQL = locSQL & ", DtValidadeCartProfEstrang = null"
            Else
                locSQL = locSQL & ", DtValidadeCartProfEstrang = #" & Format6(MskDtValidadeCTPSEstrang.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If


            If (MskDtCadastroPIS.Text <> "") Then
                locSQL = locSQL & ", DtCadastroPisPasep = #" & Format6(MskDtCadastroPIS.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtCadastroPisPasep = null"
            End If
            ' The untrimmed text is compared with a single space. In either case the result is the
            ' text or a space, so an empty combo writes an empty string here.
            locSQL = locSQL & ", TipoSanguineo = """ & supDuplicaAspas(If(cboTipoSanguineo.Text <> " ", cboTipoSanguineo.Text, " ")) & """"
            ' Index 0 gives a space and index 1 gives "P". Every other value, including -1, gives
            ' "N".
            If cboFatorRh.ListIndex = 0 Then
                locSQL = locSQL & ", FatorRh = """ & supDuplicaAspas(" ") & """"
            ElseIf cboFatorRh.ListIndex = 1 Then
                locSQL = locSQL & ", FatorRh = """ & supDuplicaAspas("P") & """"
            Else
                locSQL = locSQL & ", FatorRh = """ & supDuplicaAspas("N") & """"
            End If
            ' Same position-to-code mapping as the insert path. The two lists must stay in step
            ' with the combo.
            If cboRacaCor.ListIndex = 0 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("6") & """"
            ElseIf cboRacaCor.ListIndex = 1 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("2") & """"
            ElseIf cboRacaCor.ListIndex = 2 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("0") & """"
            ElseIf cboRacaCor.ListIndex = 3 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("8") & """"
            ElseIf cboRacaCor.ListIndex = 4 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("4") & """"
            ElseIf cboRacaCor.ListIndex = 5 Then
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas("9") & """"
            Else
                locSQL = locSQL & ", cdRacaCor = """ & supDuplicaAspas(" ") & """"
            End If
            ' Only indexes 0 and 1 set the column. Any other index leaves the stored cdDeficiente
            ' unchanged.
            If cboDeficiente.ListIndex = 0 Then
                locSQL = locSQL & ", cdDeficiente = 1 "
            ElseIf cboDeficiente.ListIndex = 1 Then
                locSQL = locSQL & ", cdDeficiente = 2 "
            End If
            locSQL = locSQL & ", NrEndereco = " & Val(txtNrEndereco.Text)
            locSQL = locSQL & ", NrFone = """ & supDuplicaAspas(txtNrTelefone.Text) & """"
            locSQL = locSQL & ", NrDDD = """ & supDuplicaAspas(txtNrDDD.Text) & """"
            locSQL = locSQL & ", Email = """ & supDuplicaAspas(txtEmail.Text) & """"
            locSQL = locSQL & ", cdClone = """ & supDuplicaAspas(Me.locChaveClonePessoa.Value) & """"
            locSQL = locSQL & ",nrCelular = """ & supDuplicaAspas(TrataNulo(txtnrCelular.Text, "S")) & """"
            locSQL = locSQL & ",nrTelefoneRecado = """ & supDuplicaAspas(TrataNulo(txtnrTelRecado.Text, "S")) & """"
            locSQL = locSQL & ",dsCategoriaHabilitacao = """ & supDuplicaAspas(TrataNulo(txtdsCategoriaHabilitacao.Text, "S")) & """"
            locSQL = locSQL & ", cdTipoDeficiencia =" & cboTipoDeficiencia.ListIndex
            ' NrCI passes the raw mask text to the converter, with no TrataNulo.
            locSQL = locSQL & ", NrCI = " & supConverteNumeroFormatoAmericano(mskNrCI.Text)
            locSQL = locSQL & ", nmCartorio =""" & supDuplicaAspas(TrataNulo(txtnmCartorio.Text, "S")) & """"
            locSQL = locSQL & ", nrRegistro =""" & supDuplicaAspas(msknrRegistro.Text) & """"
            locSQL = locSQL & ", nrLivro =""" & supDuplicaAspas(TrataNulo(txtnrLivro.Text, "S")) & """"
            locSQL = locSQL & ", nrFolha =""" & supDuplicaAspas(TrataNulo(txtnrFolha.Text, "S")) & """"
            ' Registration and death dates again need IsDate6. Invalid text clears them to null.
            If (IsDate6(mskdtRegistro.Text)) Then
                locSQL = locSQL & ", dtRegistro = #" & Format6(mskdtRegistro.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ",dtRegistro = null"
            End If
            If (IsDate6(mskDtObito.Text)) Then
                locSQL = locSQL & ", dtObito = #" & Format6(mskDtObito.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ",dtObito = null"
            End If
            locSQL = locSQL & ", NrRegistroObito =""" & supDuplicaAspas(txtNrRegistroObito.Text) & """"
            ' Personal email and intranet logon are double-quoted through supDuplicaAspas here.
            ' The insert path uses single quotes for them.
            locSQL = locSQL & ", EmailPessoal =""" & supDuplicaAspas(TrataNulo(txtEmailPessoal.Text, "S")) & """"
            locSQL = locSQL & ", dsLogonIntranet =""" & supDuplicaAspas(TrataNulo(txtLogonIntranet.Text, "S")) & """"

            If (MskDtEmissaoTitEleitoral.Text <> "") Then
                locSQL = locSQL & ", dtEmissaoEleitoral = #" & Format6(MskDtEmissaoTitEleitoral.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", dtEmissaoEleitoral = null"
            End If
            locSQL = locSQL & ", cdCidadeEleitoral =" & Val(txtCdCidadeTituloEleitoral.Text)
            locSQL = locSQL & ", nrSerieCartReservista =""" & supDuplicaAspas(TrataNulo(txtSerieCarteiraReservista.Text, "S")) & """"
            locSQL = locSQL & ", cdCidadeCartReservista =" & Val(txtCdCidadeCartReservista.Text)
            If MskDtEmisCartReservista.Text <> "" Then
                locSQL = locSQL & ", dtEmissaoCartreservista = #" & Format6(MskDtEmisCartReservista.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", dtEmissaoCartreservista = null"
            End If
            locSQL = locSQL & ",dsOrgaoEmissoCartReserv =""" & supDuplicaAspas(TrataNulo(ocxOrgaoEmissoCartReserv.Text, "S")) & """"
            If mskDtEmissaoHabilitacao.Text <> "" Then
                locSQL = locSQL & ", dtEmissaoCartHabilitacao = #" & Format6(mskDtEmissaoHabilitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", dtEmissaoCartHabilitacao = null"
            End If

            ' Birth certificate stores -1 and marriage certificate stores 0. If neither option is
            ' set, InCertidao is left as it is.
            If optNascimento.Value Then
                locSQL = locSQL & ", InCertidao = " & -1
            End If
            If optCasamento.Value Then
                locSQL = locSQL & ", InCertidao = " & 0
            End If

            locSQL = locSQL & ", cdPaisCartEleitor = " & loccdPaisCartEleitoral
            locSQL = locSQL & ", cdUFCartEleitor = " & loccdUFCartEleitoral
            locSQL = locSQL & ", cdPaisCartReservista = " & loccdPaisCartReservista
            locSQL = locSQL & ", cdUFCartReservista = " & loccdUFCartReservista
            locSQL = locSQL & ", cdRegimeCasamento = " & Val(mskcdRegimeCasamento.Text)
            ' Index 0 stores 0 and index 1 stores -1. With no selection the column is not changed,
            ' unlike on insert.
            Select Case CboDeclaracaoBens.ListIndex
                Case 0
                    locSQL = locSQL & ", inApresentouDeclaracaBens = " & 0
                Case 1
                    locSQL = locSQL & ", inApresentouDeclaracaBens = " & -1
            End Select
            Select Case CboLaudoInspecao.ListIndex
                Case 0
                    locSQL = locSQL & ", inApresentouLaudoSaude = " & 0
                Case 1
                    locSQL = locSQL & ", inApresentouLaudoSaude = " & -1
            End Select
            locSQL = locSQL & ", DsObservacaoDeficiencia =""" & supDuplicaAspas(TrataNulo(txtDsObservacaoDeficiencia.Text, "S")) & """"
            locSQL = locSQL & ", CdUFCNH =""" & supDuplicaAspas(TrataNulo(txtSgUFCNH.Text, "S")) & """"
            If (mskDtPrimeiraHabilitacao.Text <> "") Then
                locSQL = locSQL & ", DtPrimeiraCNH = #" & Format6(mskDtPrimeiraHabilitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtPrimeiraCNH = null"
            End If
            ' The OC and RNE text fields are quoted through supDuplicaAspas on this path.
            locSQL = locSQL & ", NrRegistroOC =""" & supDuplicaAspas(txtNrRegistroOc.Text) & """"
            locSQL = locSQL & ", DsOrgaoEmissorOC =""" & supDuplicaAspas(TrataNulo(txtDsOrgaoEmissorOC.Text, "S")) & """"
            If (mskDtExpedicaoOC.Text <> "") Then
                locSQL = locSQL & ", DtExpedicaoOC = #" & Format6(mskDtExpedicaoOC.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtExpedicaoOC = null"
            End If
            If (mskDtValidadeOC.Text <> "") Then
                locSQL = locSQL & ", DtValidadeOC = #" & Format6(mskDtValidadeOC.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtValidadeOC = null"
            End If
            locSQL = locSQL & ", NmOrgaoEmissorRNE =""" & supDuplicaAspas(txtNmOrgaoEmissorRNE.Text) & """"
            If (mskDtExpedicaoRNE.Text <> "") Then
                locSQL = locSQL & ", DtExpedicaoRNE = #" & Format6(mskDtExpedicaoRNE.Text, "mm/dd/yyyy", 0, 0) & "#"
            Else
                locSQL = locSQL & ", DtExpedicaoRNE = null"
            End If
            locSQL = locSQL & ", inTemInvalidez = " & chkTemInvalidez.Value
            ' The residence type is the combo's ListIndex, so no selection stores -1.
            locSQL = locSQL & ", tpResidenciaEstrangeiro = " & cbotmpResid.ListIndex

            ' The WHERE clause uses loccdPessoa only. For the default person that is 0, because of
            ' the check at the top.
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & "CdPessoa = " & loccdPessoa
            ' Marks the update path, so the log line below is written as "ALT PESSOA".
            locErro = True
        End If

        ' Runs the INSERT or UPDATE against the company database. If it fails, the method rolls
        ' back and leaves before any dependent step.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        ' The default person skips the Sefip update. Every other person must pass it, or the save
        ' is rolled back.
        If UCase(txtnmPessoa.Text) <> "PESSOA PADRÃO" Then

            If Not AtualizaSefip() Then
                supRollback()
                Exit Sub
            End If
        End If

        ' The quota update runs for every save, the default person included.
        If Not funAtualizaInfoCotaFuncionario() Then
            supRollback()
            Exit Sub
        End If

        ' Lists every contract of this person. Each pair of cdMatricula and sqContrato drives one
        ' pass of the beneficiary sync below.
        locSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato from Funcionario"
        locSQL = locSQL & " where Funcionario.cdPessoa =" & loccdPessoa

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncPessoa) Then
            supRollback()
            Exit Sub
        End If
        ' The loop goes once per contract row and ends when the recordset reaches EOF. With no
        ' contracts, no beneficiary is touched.
        While (snpFuncPessoa.EOF = False)
            ' Looks only for the beneficiary row with tpPensao 2 and cdBeneficiario 0 under this
            ' contract.
            locSQL = "Select * from Beneficiario"
            locSQL = locSQL & " Where cdMatricula =" & snpFuncPessoa("cdMatricula").Value
            locSQL = locSQL & " and sqContrato =" & snpFuncPessoa("Sqcontrato").Value
            locSQL = locSQL & " and tpPensao = 2"
            locSQL = locSQL & " and cdBeneficiario = 0"

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpBeneficiario) Then
                supRollback()
                Exit Sub
            End If
            ' Only an existing beneficiary row is refreshed from the person data. When none
            ' exists, nothing is inserted.
            If (snpBeneficiario.EOF = False) Then 'ATUALIZA
                locSQL = "UPDATE Beneficiario SET "
                locSQL = locSQL & "NmBeneficiario = """ & supDuplicaAspas(CStr(txtnmPessoa.Text)) & """"
                locSQL = locSQL & ", DtNascimento = #" & Format6(mskDtNascimento.Text, "mm/dd/yyyy", 0, 0) & "#"
                ' CPF is converted here without the empty check the Pessoa statements use.
                locSQL = locSQL & ", NrCpf = " & supConverteNumeroFormatoAmericano(mskNrCpf.Text)
                If optMasc.Value = True Then
                    locSQL = locSQL & ", TpSexo = """ & supDuplicaAspas("M") & """"
                Else
                    locSQL = locSQL & ", TpSexo = """ & supDuplicaAspas("F") & """"
                End If
                locSQL = locSQL & ", DsEmail = """ & supDuplicaAspas(txtEmail.Text) & """"
                locSQL = locSQL & ", NrDDD = """ & supDuplicaAspas(txtNrDDD.Text) & """"
                locSQL = locSQL & ", NrFone = """ & supDuplicaAspas(txtNrTelefone.Text) & """"
                ' The same blank-city rule as above. Here the city code is written as plain Val,
                ' without the converter.
                If (IsNull(txtCdCidadeLogradouro.Text)) Or (txtCdCidadeLogradouro.Text = "") Then
                    locSQL = locSQL & ", cdPais = " & 0
                    locSQL = locSQL & ", cdUF = " & 0
                    locSQL = locSQL & ", CdMunicipio = " & 0
                Else
                    locSQL = locSQL & ", cdPais = " & loccdPaisLogradouro
                    locSQL = locSQL & ", cdUF = " & loccdUFLogradouro
                    locSQL = locSQL & ", CdMunicipio = " & Val(txtCdCidadeLogradouro.Text)
                End If
                ' Neighbourhood, street text and CEP are copied only into Beneficiario. The Pessoa
                ' statements above do not write them.
                locSQL = locSQL & ", CdBairro = " & Val(MskCdBairro.Text)
                locSQL = locSQL & ", CdLogradouro = " & Val(mskCdLogradouro.Text)
                locSQL = locSQL & ", NrSegmento = " & locNrSegmento
                locSQL = locSQL & ", DsEndereco = """ & supDuplicaAspas(txtDsEndereco.Text) & """"
                locSQL = locSQL & ", CdCep = " & Val(mskcdCep.Text)
                locSQL = locSQL & ", DsComplemento = """ & supDuplicaAspas(txtDsComplLogradouro.Text) & """"
                locSQL = locSQL & ", NrEndereco = " & supConverteNumeroFormatoAmericano(Val(txtNrEndereco.Text))
                locSQL = locSQL & " WHERE "
                locSQL = locSQL & "CdMatricula = " & snpFuncPessoa("cdMatricula").Value
                locSQL = locSQL & " AND SqContrato = " & snpFuncPessoa("Sqcontrato").Value
                locSQL = locSQL & " AND CdBeneficiario = 0"
                locSQL = locSQL & " AND TpPensao = 2"
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

            End If
            ' snpBeneficiario is closed on every pass because the next contract reopens it with a
            ' new query.
            snpBeneficiario.Close()
            snpFuncPessoa.MoveNext()
        End While

        ' Closed here so that snpFuncPessoa can be reopened for the SenhaContraCheque pass below.
        snpFuncPessoa.Close()

        ' joga no log da operaçao informações sobre a pessoa com código , nome e outras informações
        If (locErro) Then
            ' For example, code 42 gives the text ALT PESSOA - Pessoa:42 followed by the quoted
            ' name. The whole text then goes through supDuplicaAspas a second time when it is
            ' passed to the log.
            locRetorno = "ALT PESSOA - Pessoa:" & loccdPessoa & " - """ & supDuplicaAspas(txtnmPessoa.Text) & """"
            ' The result of the log call is ignored, so a failed log entry does not undo the save.
            If Not supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(locRetorno)) Then
            End If
        Else
            ' The insert path writes the same text with "INC" as its prefix, and also ignores the
            ' result.
            locRetorno = "INC PESSOA - Pessoa:" & loccdPessoa & " - """ & supDuplicaAspas(txtnmPessoa.Text) & """"
            supLogAtualizacao(sbbButtonBar.Menu, supDuplicaAspas(locRetorno))
        End If
        ' The delete and the insert below together replace the person's instruction event. Any
        ' existing rows for this event code are removed first, so exactly one remains afterwards.
        locSQL = "DELETE  FROM EventoFuncional WHERE cdPessoa = " & loccdPessoa & " AND cdEvento = " & glbcdEventoInstrucao

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        ' A missing or invalid instruction date falls back to 01/01/1900, which becomes
        ' #01/01/1900# in the insert.
        If (Not IsDate6(LocdtInstrucao)) Then
            LocdtInstrucao = "01/01/1900"
        End If

        ' Writes the new instruction event, keyed to the person and not to any contract.
        locSQL = "INSERT INTO EventoFuncional ("
        locSQL = locSQL & "cdPessoa, "
        locSQL = locSQL & "dtEventoOcorrencia, "
        locSQL = locSQL & "cdEvento, "
        locSQL = locSQL & "cdOcorrencia, "
        locSQL = locSQL & "cdNivel, "
        locSQL = locSQL & "cdMatricula, "
        locSQL = locSQL & "sqContrato, "
        locSQL = locSQL & "dsObservacao) "

        locSQL = locSQL & " VALUES ("
        locSQL = locSQL & supConverteNumeroFormatoAmericano(loccdPessoa)
        locSQL = locSQL & ", #" & Format6(LocdtInstrucao, "mm/dd/yyyy", 0, 0) & "#"
        locSQL = locSQL & ", " & (glbcdEventoInstrucao)
        ' The occurrence code is Val of the instruction mask, so blank text stores 0. The level
        ' comes from locNivelInstrucao.
        locSQL = locSQL & ", " & Val(MskCdInstrucao.Text)
        locSQL = locSQL & ", " & (locNivelInstrucao)
        ' cdMatricula and sqContrato are both 0, so this event belongs to the person rather than
        ' to a specific contract.
        locSQL = locSQL & ", " & 0
        locSQL = locSQL & ", " & 0
        locSQL = locSQL & ", """ & supDuplicaAspas(locObserInstrucao) & """"
        locSQL = locSQL & ")"

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' grava no SenhaContraCheque o logon da intranet para senha da intranet contra-cheque
        locSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato "
        ' The contracts are read again, reusing snpFuncPessoa, which was closed after the
        ' beneficiary loop.
        locSQL = locSQL & " FROM Funcionario"
        locSQL = locSQL & " WHERE Funcionario.cdPessoa =" & loccdPessoa

        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpFuncPessoa) Then
            supRollback()
            Exit Sub
        End If
        While (snpFuncPessoa.EOF = False)
            'sup Acessa SenhaContraCheque
            locSQL = "SELECT * FROM SenhaContraCheque"
            ' SenhaContraCheque is queried in glbDataBase, not the company database, and is also
            ' filtered by glbCdEmpresa.
            locSQL = locSQL & " WHERE cdEmpresa = " & glbCdEmpresa
            locSQL = locSQL & " AND cdMatricula = " & snpFuncPessoa("cdMatricula").Value
            locSQL = locSQL & " AND sqContrato = " & snpFuncPessoa("Sqcontrato").Value

            ' If this lookup fails, the contracts recordset is closed and the method exits without
            ' calling supRollback, unlike every other failure path.
            If Not supCreateRecordset(locSQL, 0, glbDataBase, glbDataBaseODBC, 2, glbPlataforma, locHSQL) Then
                snpFuncPessoa.Close()
                Exit Sub
            End If
            ' Only an existing row gets the new intranet logon. Contracts with no row there are
            ' skipped.
            If (locHSQL.EOF = False) Then
                locSQL = "UPDATE SenhaContraCheque"
                locSQL = locSQL & " SET dsLogonIntranet =""" & supDuplicaAspas(TrataNulo(txtLogonIntranet.Text, "S")) & """"
                locSQL = locSQL & " WHERE cdEmpresa = " & glbCdEmpresa
                locSQL = locSQL & " AND cdMatricula = " & snpFuncPessoa("cdMatricula").Value
                locSQL = locSQL & " AND sqContrato = " & snpFuncPessoa("Sqcontrato").Value

                ' If the update fails, both open recordsets are closed, then the method rolls back
                ' and exits.
                If Not supCreateRecordset(locSQL, 0, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
                    snpFuncPessoa.Close()
                    locHSQL.Close()
                    supRollback()
                    Exit Sub
                End If
            End If
            ' locHSQL is closed on every pass before the next contract reopens it.
            locHSQL.Close()
            snpFuncPessoa.MoveNext()
        End While

        ' Closes the contracts recordset once the last contract has been processed.
        snpFuncPessoa.Close()

    End Sub
End Class
