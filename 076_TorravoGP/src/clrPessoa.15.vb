' Validates the person form's date and document-number fields as each one loses focus. Almost
' every handler follows the same chain: supValidaCampo, a filled-in check when the field is
' Required, a format check, IsDate6, then range comparisons. Any failure shows a message and calls
' supVoltaCampo on the offending control. Many handlers compare against mskDtNascimento.Text, so
' their range checks depend on the birth date already holding a date. Some handlers also read or
' write the shared state locErro, LocdtInstrucao, glbDtRef, locIndicadorNacionalidade, glbSQL and
' glbSnapShot.
Imports VB = Microsoft.VisualBasic
Imports SU = SULibrary.modSULIB
Imports System.Text.RegularExpressions
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary.VB6Methods

Partial Public Class clrPessoa
    Inherits SULibrary.SUControlador



















    ''' <summary>
    ''' Accepts a blank optional field, because the empty-text exit comes before IsDate6. Rejects a
    ''' date strictly earlier than the birth date, while a date equal to it passes.
    ''' </summary>
    Public Sub MskDtEmisCartReservista_Leave()
        Try

            ' When supValidaCampo returns False the handler stops before any date logic, so none
            ' of the later messages can appear.
            If Not supValidaCampo(MskDtEmisCartReservista) Then Exit Sub

            If MskDtEmisCartReservista.Required Then
                If Not supCampoPreenchido(MskDtEmisCartReservista) Then Exit Sub
            End If

            ' modGPLIB.ValidaData runs before the empty-text exit, so it sees blank fields too.
            ' IsDate6 below still guards the CDate6 conversions.
            If Not modGPLIB.ValidaData(MskDtEmisCartReservista) Then Exit Sub


            If MskDtEmisCartReservista.Text = "" Then Exit Sub

            If Not IsDate6(MskDtEmisCartReservista.Text) Then
                supSMsgBox("Data inválida " & MskDtEmisCartReservista.Text & ".", 48)
                supVoltaCampo(MskDtEmisCartReservista)
                Exit Sub
            End If

            ' Reads the birth-date control directly, so the result depends on mskDtNascimento.Text
            ' holding a date. An exception raised by the conversion goes to the Catch block.
            If CDate6(MskDtEmisCartReservista.Text) < CDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data de Emissão da Carteira de Reservista menor do que a Data de Nascimento.", 48)
                supVoltaCampo(MskDtEmisCartReservista)
            End If


        Catch Ex As Exception
            ' supTrataErro receives the VB Err object, not the caught Ex, and every handler in
            ' this class reports errors the same way.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has the same birth-date lower bound as its siblings and adds an upper bound against the
    ''' validity-date field. locErro is raised around ValidaData and each message box, and cleared
    ''' again before supVoltaCampo runs.
    ''' </summary>
    Public Sub mskDtEmissaoHabilitacao_Leave()
        Try

            If Not supValidaCampo(mskDtEmissaoHabilitacao) Then Exit Sub

            If mskDtEmissaoHabilitacao.Required Then
                If Not supCampoPreenchido(mskDtEmissaoHabilitacao) Then Exit Sub
            End If

            ' Any code that reads locErro while ValidaData runs sees True. Both paths out of this
            ' block reset it to False.
            Me.locErro = True
            If Not modGPLIB.ValidaData(mskDtEmissaoHabilitacao) Then
                Me.locErro = False
                Exit Sub
            End If
            Me.locErro = False

            If mskDtEmissaoHabilitacao.Text = "" Then Exit Sub

            If Not IsDate6(mskDtEmissaoHabilitacao.Text) Then
                Me.locErro = True
                supSMsgBox("Data inválida " & mskDtEmissaoHabilitacao.Text & ".", 48)
                Me.locErro = False
                supVoltaCampo(mskDtEmissaoHabilitacao)
                Exit Sub
            End If

            If CDate6(mskDtEmissaoHabilitacao.Text) < CDate6(mskDtNascimento.Text) Then
                Me.locErro = True
                supSMsgBox("Data de Emissão da Carteira de Habilitação menor do que a Data de Nascimento.", 48)
                Me.locErro = False
                supVoltaCampo(mskDtEmissaoHabilitacao)
                Exit Sub
            End If


            ' Only an emission date strictly later than the validity date is rejected, so equal
            ' dates pass. The validity text is converted here without its own IsDate6 check.
            If CDate6(mskDtEmissaoHabilitacao.Text) > CDate6(mskDtValidadeHabilitacao.Text) Then
                Me.locErro = True
                supSMsgBox("A Data de emissão da habilitação deve ser menor que a data de validade.", 48)
                Me.locErro = False
                supVoltaCampo(mskDtEmissaoHabilitacao)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the handler at the top, with a birth-date lower bound and blank
    ''' accepted when not required.
    ''' </summary>
    Public Sub MskDtEmissaoTitEleitoral_Leave()
        Try

            If Not supValidaCampo(MskDtEmissaoTitEleitoral) Then Exit Sub

            If MskDtEmissaoTitEleitoral.Required Then
                If Not supCampoPreenchido(MskDtEmissaoTitEleitoral) Then Exit Sub
            End If


            If Not modGPLIB.ValidaData(MskDtEmissaoTitEleitoral) Then Exit Sub

            If MskDtEmissaoTitEleitoral.Text = "" Then Exit Sub

            If Not IsDate6(MskDtEmissaoTitEleitoral.Text) Then
                supSMsgBox("Data inválida " & MskDtEmissaoTitEleitoral.Text & ".", 48)
                supVoltaCampo(MskDtEmissaoTitEleitoral)
                Exit Sub
            End If

            If CDate6(MskDtEmissaoTitEleitoral.Text) < CDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data de Emissão do Título Eleitoral menor do que a Data de Nascimento.", 48)
                supVoltaCampo(MskDtEmissaoTitEleitoral)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike its siblings, this handler starts at the Required check with no supValidaCampo gate.
    ''' The rest of the chain matches and ends with the birth-date lower bound.
    ''' </summary>
    Public Sub MskDtExpedicaoCTPS_Leave()
        Try

            If MskDtExpedicaoCTPS.Required Then
                If Not supCampoPreenchido(MskDtExpedicaoCTPS) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(MskDtExpedicaoCTPS) Then Exit Sub

            If MskDtExpedicaoCTPS.Text = "" Then Exit Sub

            If Not IsDate6(MskDtExpedicaoCTPS.Text) Then
                supSMsgBox("Data inválida " & MskDtExpedicaoCTPS.Text & ".", 48)
                supVoltaCampo(MskDtExpedicaoCTPS)
                Exit Sub
            End If

            If CDate6(MskDtExpedicaoCTPS.Text) < CDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data de Expedição da CTPS menor que a Data de Nascimento.", 48)
                supVoltaCampo(MskDtExpedicaoCTPS)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the date against the reference date glbDtRef instead of the birth date. A date that
    ''' passes then triggers a nationality check.
    ''' </summary>
    Public Sub MskDtExpedicaoCTPSEstran_Leave()
        Try
            If Not supValidaCampo(MskDtExpedicaoCTPSEstran) Then Exit Sub

            If MskDtExpedicaoCTPSEstran.Required Then
                If Not supCampoPreenchido(MskDtExpedicaoCTPSEstran) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(MskDtExpedicaoCTPSEstran) Then Exit Sub

            If MskDtExpedicaoCTPSEstran.Text = "" Then Exit Sub

            If Not IsDate6(MskDtExpedicaoCTPSEstran.Text) Then
                supSMsgBox("Data inválida " & MskDtExpedicaoCTPSEstran.Text & ".", 48)
                supVoltaCampo(MskDtExpedicaoCTPSEstran)
                Exit Sub
            End If

            ' A date equal to glbDtRef passes. Only a strictly later one is rejected, with locErro
            ' raised while the message is shown.
            If CDate6(MskDtExpedicaoCTPSEstran.Text) > CDate6(glbDtRef) Then
                Me.locErro = True
                supSMsgBox("Data de Expedição da CTPS maior do que a Data da Folha.", 48)
                Me.locErro = False
                supVoltaCampo(MskDtExpedicaoCTPSEstran)
                Exit Sub
            End If

            ' This check is reached only after the date passed every check above. When
            ' locIndicadorNacionalidade is anything but "N", the message appears and focus
            ' handling goes to mskcdNacionalidade, not to this date field.
            If locIndicadorNacionalidade <> "N" Then
                supSMsgBox("Nacionalidade Brasileira não pode ser preenchida.", 48)
                supVoltaCampo(mskcdNacionalidade)
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the other document-date handlers: blank is allowed when not
    ''' required, and the date must not be earlier than the birth date.
    ''' </summary>
    Public Sub MskDtExpedicaoIdentidade_Leave()
        Try

            If Not supValidaCampo(MskDtExpedicaoIdentidade) Then Exit Sub

            If MskDtExpedicaoIdentidade.Required Then
                If Not supCampoPreenchido(MskDtExpedicaoIdentidade) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(MskDtExpedicaoIdentidade) Then Exit Sub

            If MskDtExpedicaoIdentidade.Text = "" Then Exit Sub

            If Not IsDate6(MskDtExpedicaoIdentidade.Text) Then
                supSMsgBox("Data inválida " & MskDtExpedicaoIdentidade.Text & ".", 48)
                supVoltaCampo(MskDtExpedicaoIdentidade)
                Exit Sub
            End If

            If CDate6(MskDtExpedicaoIdentidade.Text) < CDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data de Expedição da Carteira de Identidade menor do que a Data de Nascimento.", 48)
                supVoltaCampo(MskDtExpedicaoIdentidade)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has no IsDate6 test and no range check. Its job after format validation is to copy the field
    ''' into LocdtInstrucao.
    ''' </summary>
    Public Sub mskdtInstrucao_Leave()
        Try
            If Not supValidaCampo(mskdtInstrucao) Then Exit Sub

            If mskdtInstrucao.Required Then
                If Not supCampoPreenchido(mskdtInstrucao) Then Exit Sub
            End If


            Me.locErro = True
            ' Unlike the other handlers, a ValidaData failure here also calls supVoltaCampo before
            ' exiting.
            If Not modGPLIB.ValidaData(mskdtInstrucao) Then
                Me.locErro = False
                supVoltaCampo(mskdtInstrucao)
                Exit Sub
            End If
            Me.locErro = False

            If mskdtInstrucao.Text <> "" Then
                LocdtInstrucao = mskdtInstrucao.Text
            Else
                ' A blank field stores the fixed text "01/01/1900". After a normal run
                ' LocdtInstrucao is therefore never an empty string.
                LocdtInstrucao = "01/01/1900"
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Calls supCampoPreenchido unconditionally, ignoring Required, so this field is always treated
    ''' as mandatory. The only range rule is an upper bound of now.
    ''' </summary>
    Public Sub mskDtNascimento_Leave()
        Try

            If Not supValidaCampo(mskDtNascimento) Then Exit Sub

            If Not supCampoPreenchido(mskDtNascimento) Then Exit Sub

            If Not modGPLIB.ValidaData(mskDtNascimento) Then Exit Sub

            If mskDtNascimento.Text = "" Then Exit Sub

            If Not IsDate6(mskDtNascimento.Text) Then
                supSMsgBox("Data inválida " & mskDtNascimento.Text & ".", 48)
                supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If

            ' Now carries a time of day, so a birth date of today passes whether CDate6 keeps or
            ' drops the time. Only dates from tomorrow on are rejected.
            If CDate6(mskDtNascimento.Text) > CDate6(Now) Then
                supSMsgBox("Data de Nascimento maior que a Data Atual.", 48)
                supVoltaCampo(mskDtNascimento)
                Exit Sub
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies three bounds in order: no later than one month after glbDtRef, no later than today,
    ''' and no earlier than the birth date.
    ''' </summary>
    Public Sub mskDtObito_Leave()
        Try

            If Not supValidaCampo(mskDtObito) Then Exit Sub

            If mskDtObito.Required Then
                If Not supCampoPreenchido(mskDtObito) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(mskDtObito) Then Exit Sub
            If mskDtObito.Text = "" Then Exit Sub

            If Not IsDate6(mskDtObito.Text) Then
                supSMsgBox("Data inválida " & mskDtObito.Text & ".", 48)
                supVoltaCampo(mskDtObito)
                Exit Sub
            End If

            ' The limit is glbDtRef plus one calendar month through DateAdd6 with "M". A reference
            ' date in one month therefore allows death dates up to the same day of the following
            ' month.
            If CDate6(mskDtObito.Text) > CDate6(VBLibrary.VB6VariantMethods.DateAdd6("M", 1, glbDtRef)) Then
                supSMsgBox("Data de Óbito maior que a Data da Folha.", 48)
                supVoltaCampo(mskDtObito)
                Exit Sub
            End If

            ' Formatting Now as DD/MM/YYYY drops the time, so a death date of today passes and
            ' only later days are rejected.
            If CDate6(mskDtObito.Text) > CDate6(Format6(Now, "DD/MM/YYYY", 0, 0)) Then
                supSMsgBox("Data de Óbito maior que a data atual.", 48)
                supVoltaCampo(mskDtObito)
                Exit Sub
            End If

            If IsDate6(mskDtObito.Text) Then
                ' Reached only with a valid date. A death date equal to the birth date passes.
                If CDate6(mskDtObito.Text) < CDate6(mskDtNascimento.Text) Then
                    supSMsgBox("Data de Óbito é menor que data de nascimento.", 48)
                    supVoltaCampo(mskDtObito)
                    Exit Sub
                End If
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The empty-text exit comes before validation here, and the format check uses supValidaData
    ''' with the control passed twice, not modGPLIB.ValidaData.
    ''' </summary>
    Public Sub mskdtRegistro_Leave()
        Try

            If Not supValidaCampo(mskdtRegistro) Then Exit Sub

            If mskdtRegistro.Required Then
                If Not supCampoPreenchido(mskdtRegistro) Then Exit Sub
            End If

            If mskdtRegistro.Text = "" Then Exit Sub

            ' On failure this handler calls supVoltaCampo itself rather than just exiting.
            If Not supValidaData(mskdtRegistro, mskdtRegistro) Then
                supVoltaCampo(mskdtRegistro)
                Exit Sub
            End If

            ' An unparsable date exits silently here, without the invalid-date message the other
            ' handlers show.
            If Not IsDate6(mskdtRegistro.Text) Then
                Exit Sub
            End If

            ' Rejects dates strictly before the birth date, with locErro raised only while the
            ' message is shown.
            If CDate6(mskdtRegistro.Text) < CDate6(mskDtNascimento.Text) Then
                Me.locErro = True
                supSMsgBox("Data de Entrada da Certidão é menor que data de nascimento.", 48)
                Me.locErro = False
                supVoltaCampo(mskdtRegistro)
                Exit Sub
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks format only: there is no comparison with the birth date or with glbDtRef.
    ''' </summary>
    Public Sub MskDtValidadeCIEstrang_Leave()
        Try

            If Not supValidaCampo(MskDtValidadeCIEstrang) Then Exit Sub

            If MskDtValidadeCIEstrang.Required Then
                If Not supCampoPreenchido(MskDtValidadeCIEstrang) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(MskDtValidadeCIEstrang) Then Exit Sub

            If MskDtValidadeCIEstrang.Text = "" Then Exit Sub

            If Not IsDate6(MskDtValidadeCIEstrang.Text) Then
                supSMsgBox("Data inválida " & MskDtValidadeCIEstrang.Text & ".", 48)
                supVoltaCampo(MskDtValidadeCIEstrang)
                Exit Sub
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks format only. A valid date then triggers the same nationality check as the foreign
    ''' CTPS issue date, which sends focus handling to mskcdNacionalidade.
    ''' </summary>
    Public Sub MskDtValidadeCTPSEstrang_Leave()
        Try
            If Not supValidaCampo(MskDtValidadeCTPSEstrang) Then Exit Sub

            If MskDtValidadeCTPSEstrang.Required Then
                If Not supCampoPreenchido(MskDtValidadeCTPSEstrang) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(MskDtValidadeCTPSEstrang) Then Exit Sub

            If MskDtValidadeCTPSEstrang.Text = "" Then Exit Sub


            If Not IsDate6(MskDtValidadeCTPSEstrang.Text) Then
                supSMsgBox("Data inválida " & MskDtValidadeCTPSEstrang.Text & ".", 48)
                supVoltaCampo(MskDtValidadeCTPSEstrang)
                Exit Sub
            End If

            If locIndicadorNacionalidade <> "N" Then
                supSMsgBox("Nacionalidade Brasileira não pode ser preenchida.", 48)
                supVoltaCampo(mskcdNacionalidade)
            End If
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has no early exit on empty text. The inner test lets a blank field pass and reports only
    ''' non-empty text that IsDate6 rejects.
    ''' </summary>
    Public Sub mskDtValidadeHabilitacao_Leave()
        Try
            If Not supValidaCampo(mskDtValidadeHabilitacao) Then Exit Sub

            If mskDtValidadeHabilitacao.Required Then
                If Not supCampoPreenchido(mskDtValidadeHabilitacao) Then Exit Sub
            End If

            If Not modGPLIB.ValidaData(mskDtValidadeHabilitacao) Then Exit Sub


            If Not IsDate6(mskDtValidadeHabilitacao.Text) Then
                If mskDtValidadeHabilitacao.Text <> "" Then
                    supSMsgBox("Data inválida " & mskDtValidadeHabilitacao.Text & ".", 48)
                    supVoltaCampo(mskDtValidadeHabilitacao)
                    Exit Sub
                End If
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrCarteiraHabilitacao_Leave()
        Try
            If Not supValidaCampo(mskNrCarteiraHabilitacao) Then Exit Sub

            If mskNrCarteiraHabilitacao.Required Then
                ' The result of supCampoPreenchido is not used, and nothing follows it in the
                ' handler.
                supCampoPreenchido(mskNrCarteiraHabilitacao)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrCarteiraProf_Leave()
        Try
            If Not supValidaCampo(mskNrCarteiraprof) Then Exit Sub

            If mskNrCarteiraprof.Required Then
                ' As with the licence number, the result of the filled-in check is discarded and
                ' the handler ends.
                supCampoPreenchido(mskNrCarteiraprof)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Blank or zero input is normalised to "0" and accepted without further checks. Any other
    ''' value must pass modGPLIB.supValidaPis.
    ''' </summary>
    Public Sub mskNrci_Leave()
        Try
            If Not supValidaCampo(mskNrCI) Then Exit Sub

            If mskNrCI.Required Then
                If Not supCampoPreenchido(mskNrCI) Then Exit Sub
            End If

            ' Val returns 0 for blank, "000" or text that doesn't start with a digit. All of these
            ' are overwritten with "0". Or evaluates both operands.
            If mskNrCI.Text = "" Or Val(mskNrCI.Text) = 0 Then
                mskNrCI.Text = "0"
            End If


            If mskNrCI.Text = "0" Then Exit Sub


            If Not modGPLIB.supValidaPis(mskNrCI.Text) Then
                supSMsgBox("Número do CI inválido.", 48)
                supVoltaCampo(mskNrCI)
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskNrCpf_Leave()
        Try
            If Not supValidaCampo(mskNrCpf) Then Exit Sub

            If mskNrCpf.Required Then
                If Not supCampoPreenchido(mskNrCpf) Then Exit Sub
                ' String6 builds a run of "9" as long as the text, so "99999999999" is rejected
                ' when required. Masked text such as "999.999.999-99" does not match, because its
                ' punctuation differs.
                If mskNrCpf.Text = String6(Len6(mskNrCpf.Text), "9") Then
                    supSMsgBox("Número do CPF inválido! Conteúdo obrigatório.", 48)
                    supVoltaCampo(mskNrCpf)
                    Exit Sub
                End If

            Else
                ' When the field is optional, blank or zero-valued text ends the handler with no
                ' CPF checks at all.
                If String.IsNullOrEmpty(mskNrCpf.Text) OrElse Val(mskNrCpf.Text) = 0 Then Exit Sub
            End If

            ' ValidaCPFIgual runs before supValidaCPF, so a single repeated character gets its own
            ' rejection message.
            If Not Me.ValidaCPFIgual(mskNrCpf.Text) Then
                supSMsgBox("Número do CPF é inválido.", 48)
                supVoltaCampo(mskNrCpf)
                Exit Sub
            End If

            If Not supValidaCPF(mskNrCpf) Then
                supSMsgBox("Número do CPF inválido.", 48)
                supVoltaCampo(mskNrCpf)
                Exit Sub
            End If

            ' Strips every non-digit, so mask punctuation never reaches the query. The digits are
            ' compared unquoted, and the current person's cdPessoa is excluded so the record being
            ' edited never counts as a duplicate.
            glbSQL = "Select * from Pessoa where cdPessoa <> " & CStr(loccdPessoa) & " and nrCpf = " & Regex.Replace(mskNrCpf.Text, "[^0-9]", "")

            ' If the recordset can't be created the duplicate check is skipped. Otherwise its rows
            ' are read through glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                ' Style 4 asks Yes/No and 7 is the No answer. No clears the field and sends focus
                ' back, while Yes keeps the duplicate CPF.
                If supFMsgBox("CPF já informado, deseja duplicar?", 4, 0) = 7 Then
                    mskNrCpf.Clear()
                    supVoltaCampo(mskNrCpf)
                End If
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for empty input or when every character equals the first one. It works by
    ''' deleting all copies of the first character and checking what remains.
    ''' </summary>
    Private Function ValidaCPFIgual(ByVal nrCPF As String) As Boolean
        Dim Temp As String = ""
        Dim Temp2 As String = ""
        If nrCPF <> "" Then
            Temp = CStr(nrCPF)
            ' String6(1, Temp) yields one copy of Temp's first character, which is then removed
            ' everywhere with Replace.
            Temp2 = CStr(String6(1, Temp))
            Temp = Replace(Temp, Temp2, "")
            ' Trim lets a remainder of spaces count as nothing left. "11111111111" becomes empty
            ' and returns False, but "111.111.111-11" leaves "..-" and returns True.
            If Trim(Temp) = "" Then
                ValidaCPFIgual = False
            Else
                ValidaCPFIgual = True
            End If
        Else
            ValidaCPFIgual = False
        End If
    End Function

End Class
