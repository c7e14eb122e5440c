' Builds the header record of a CNAB remittance file for the bank held in locBanco and writes it
' as one line to the open output file. GeraHeaderArquivo appends fixed-width positional fields, in
' order, to the shared string locRegistro. Each field is a per-bank constant, blanks, or a
' formatted value taken from the screen controls or from the company data in snpEmpresa. The mask
' controls declared here supply the convênio, debit agency, debit account and file sequence as
' text. Before the write, the record passes through glbParametro and TiraEnter, and the shared
' record counter locTotalRegistro is reset to 1.
#Region "Imports"
Imports Torravo.SULibrary.Componentes
Imports Torravo.SUControls.ISUControls
Imports Torravo.VBLibrary.Utils
Imports Torravo.VBLibrary
#End Region

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Screen inputs read only through their Text property. The convênio, agency and account are
    ''' zero-padded or blank-padded into fixed widths, and overlong agency and account values are
    ''' first cut to their rightmost digits for most banks.
    ''' </summary>
    Public WithEvents txtNrConvenioEmpresa As SUControls.ISUMask
    Public WithEvents txtNrAgenciadebito As SUControls.ISUMask
    Public WithEvents txtNrContaDebito As SUControls.ISUMask
    ''' <summary>
    ''' File sequence number, written as six digits in the header for every bank except
    ''' Banco_Santander_Maided, which gets zeros.
    ''' </summary>
    Public WithEvents txtNrSqArquivo As SUControls.ISUMask


    ''' <summary>
    ''' Each step appends a fixed-width piece, so a branch that writes a shorter piece in one field
    ''' is balanced by a longer piece in another. A step that appends the wrong width shifts every
    ''' later field. It reads locBanco, snpEmpresa and the file number locNumeroArquivo, so these
    ''' must be set before the call.
    ''' </summary>
    Private Sub GeraHeaderArquivo()

        ' Any runtime error skips only the failing statement and execution continues. A field
        ' whose expression fails is silently left out of the record, and the fields after it move
        ' left.
        On Error Resume Next

        locRegistro = Space(240)
        '1
        locRegistro = loccdBACEN(locBanco).Value
        ' Restarts the shared record count, so this header counts as record number one.
        locTotalRegistro = 1

        '2
        locRegistro = locRegistro + "0000"
        '3
        locRegistro = locRegistro + "0"
        '4
        If locBanco = eCNABBanco.Banco_Sicredi Then
            ' Sicredi gets nine blanks. Every other bank gets six blanks plus a three-character
            ' code below, so this field is nine characters either way.
            locRegistro = locRegistro + Space(9)
        Else
            locRegistro = locRegistro + Space(6)

            Select Case locBanco
                Case eCNABBanco.Banco_BEP
                    locRegistro = locRegistro + "040"

                Case eCNABBanco.Banco_Santander_Maided
                    locRegistro = locRegistro + "050"

                Case Else
                    ' Banks with no code here fill the three positions with blanks.
                    locRegistro = locRegistro + Space(3)
            End Select
        End If

        '5
        'Inicio da antiga '1
        If snpEmpresa("tpInscricao").Value = 1 Then locRegistro = locRegistro + "2" Else locRegistro = locRegistro + "1"
        '
        '6
        locRegistro = locRegistro + VB6Methods.Format6(snpEmpresa("nrInscricao").Value, "00000000000000", 0, 0)

        '7
        Select Case locBanco
            ' Field 7 is twenty characters wide in every branch. These banks leave it entirely
            ' blank.
            Case eCNABBanco.Banco_BEP, eCNABBanco.Banco_BEMGE, eCNABBanco.Banco_Santander_Maided, eCNABBanco.Banco_Geral_Do_Nordeste_BGN, eCNABBanco.Unibanco
                locRegistro = locRegistro + Space(20)
            Case eCNABBanco.Banco_Do_Estado_De_Santa_Catarina
                '3    Código do Convênio do Banco
                locRegistro = locRegistro + VB6Methods.Format6(Trim(txtNrConvenioEmpresa.Text), "00000000000000000000", 0, 0)
            ' Five-digit convênio plus "PPG" plus twelve blanks makes the same twenty characters.
            Case eCNABBanco.Banco_NOSSA_CAIXA
                '3    Código do Convênio do Banco
                locRegistro = locRegistro + VB6Methods.Format6(txtNrConvenioEmpresa.Text, "00000", 0, 0)
                '
                locRegistro = locRegistro + "PPG"
                locRegistro = locRegistro + Space(12)
            ' The fixed parts of this branch take 17 characters, so the transmission and
            ' client-environment texts must together be three characters long to match the twenty
            ' used by the other banks.
            Case eCNABBanco.Banco_Caixa
                '3    Código do Convênio do Banco
                locRegistro = locRegistro + VB6Methods.Format6(txtNrConvenioEmpresa.Text, "000000", 0, 0)
                '
                locRegistro = locRegistro + txtParTransmissao.Text
                locRegistro = locRegistro + txtAmbienteCliente.Text
                locRegistro = locRegistro + Space(4)
                locRegistro = locRegistro + "0000"
                locRegistro = locRegistro + Space(3)
            Case Else
                ' Pads the trimmed convênio to twenty. A convênio longer than twenty makes the
                ' Space count negative, which raises an error, so the whole statement is skipped
                ' and the field is missing.
                locRegistro = locRegistro + Trim(txtNrConvenioEmpresa.Text) + Space(20 - VB6Methods.Len6(Trim(txtNrConvenioEmpresa.Text)))
        End Select

        '8
        'Inicio da antiga '2
        'Agencia para debito
        Dim locNrAgencia As String = ""
        ' BGN formats the agency as typed, without the rightmost-five cut applied to the other
        ' banks.
        If locBanco = eCNABBanco.Banco_Geral_Do_Nordeste_BGN Then
            locRegistro = locRegistro + VB6Methods.Format6(txtNrAgenciadebito.Text, "00000", 0, 0)
        Else
            ' Keeps only the last five characters of a longer agency, so "123456" becomes "23456"
            ' before formatting.
            If VB6Methods.Len6(txtNrAgenciadebito.Text) > 5 Then
                locNrAgencia = Right(txtNrAgenciadebito.Text, 5)
                locRegistro = locRegistro + VB6Methods.Format6(locNrAgencia, "00000", 0, 0)
            Else
                locRegistro = locRegistro + VB6Methods.Format6(txtNrAgenciadebito.Text, "00000", 0, 0)
            End If
        End If

        '9    Digito da Agencia da Empresa para debito
        Select Case locBanco
            ' Agency check digit is a single position: blank for these banks, "0" for the next
            ' two, and the typed digit otherwise.
            Case eCNABBanco.Banco_BEP, eCNABBanco.HSBC_Bamerindus, eCNABBanco.Banco_Geral_Do_Nordeste_BGN, eCNABBanco.Unibanco, eCNABBanco.Banco_Mercantil_BMC
                locRegistro = locRegistro + Space(1)
            Case eCNABBanco.Santander_Meridional_S_A, eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul
                locRegistro = locRegistro + "0"
            Case Else
                locRegistro = locRegistro + txtDigitoAgencia.Text

        End Select

        '10   Complemento do Registro: Número da Conta Corrente da Empresa para Crédito
        'Inicio da antiga '3

        Dim locNrConta As String = ""
        ' Field 10 is twelve characters in every branch: 11 + 1 for Meridional, 4 + 8 for Caixa,
        ' 12 otherwise.
        Select Case locBanco
            Case eCNABBanco.Santander_Meridional_S_A
                locRegistro = locRegistro + VB6Methods.Format6(txtNrContaDebito.Text, "00000000000", 0, 0) + VB6Methods.Format6(txtDigitoConta.Text, "0", 0, 0)
            ' For Caixa the four-digit operation type comes first, then the account cut to its
            ' last eight characters, so "1234567890" is written as "34567890".
            Case eCNABBanco.Banco_Caixa
                locRegistro = locRegistro + VB6Methods.Format6(txtTpOperacaoConta.Text, "0000", 0, 0)
                If VB6Methods.Len6(txtNrContaDebito.Text) > 8 Then
                    locNrConta = Right(txtNrContaDebito.Text, 8)
                    locRegistro = locRegistro + VB6Methods.Format6(locNrConta, "00000000", 0, 0)
                Else
                    locRegistro = locRegistro + VB6Methods.Format6(txtNrContaDebito.Text, "00000000", 0, 0)
                End If

            Case Else
                locRegistro = locRegistro + VB6Methods.Format6(txtNrContaDebito.Text, "000000000000", 0, 0)
        End Select

        '11    Digito da conta da empresa
        Select Case locBanco
            ' The account check digit is the typed digit for these banks, "0" for the next three,
            ' and a blank for the rest.
            Case eCNABBanco.Banco_DO_Brasil,
                 eCNABBanco.Banco_BEMGE, eCNABBanco.Banco_Do_Estado_De_Santa_Catarina, eCNABBanco.Banco_NOSSA_CAIXA, eCNABBanco.HSBC_Bamerindus,
                 eCNABBanco.Banco_ABN_Amro_Real, eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul, eCNABBanco.Unibanco, eCNABBanco.Banco_Santander, eCNABBanco.Banco_Caixa,
                 eCNABBanco.Banco_Noroeste, eCNABBanco.Banco_da_Amazonia, eCNABBanco.Banco_Sicredi

                locRegistro = locRegistro + txtDigitoConta.Text
            Case eCNABBanco.Banco_Bank_Boston, eCNABBanco.Banco_Rural, eCNABBanco.Santander_Meridional_S_A
                locRegistro = locRegistro + "0"
            Case Else
                locRegistro = locRegistro + Space(1)
        End Select

        '12   Complemento do registro: Digito da Agencia/Digito da Conta Corrente da Empresa para Débito
        Select Case locBanco
            ' The combined agency/account digit is a special input only for ABN Amro Real. The
            ' other listed banks get a blank or "0", and unlisted banks repeat the account digit.
            Case eCNABBanco.Banco_ABN_Amro_Real
                locRegistro = locRegistro + txtDigitoAgenciaContaREAL.Text
            Case eCNABBanco.Banco_DO_Brasil,
                 eCNABBanco.Banco_BEMGE, eCNABBanco.Banco_Do_Estado_De_Santa_Catarina, eCNABBanco.Banco_NOSSA_CAIXA, eCNABBanco.HSBC_Bamerindus,
                 eCNABBanco.Unibanco, eCNABBanco.Banco_Santander, eCNABBanco.Banco_Caixa, eCNABBanco.Banco_Noroeste, eCNABBanco.Banco_Mercantil_BMC,
                 eCNABBanco.Banco_da_Amazonia, eCNABBanco.Banco_Sicredi

                locRegistro = locRegistro + Space(1)

            Case eCNABBanco.Banco_Bank_Boston, eCNABBanco.Banco_Rural, eCNABBanco.Santander_Meridional_S_A, eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul
                locRegistro = locRegistro + "0"
            Case Else
                locRegistro = locRegistro + txtDigitoConta.Text
        End Select


        '13   Nome do Cedente
        'Inicio da antiga '5
        locNome.Value = UCase(funTiraAcentuacao(snpEmpresa("nmEmpresa").Value))
        ' The accent-stripped, upper-cased company name is cleaned by LimpaDados with option 1,
        ' then cut to thirty characters and trimmed.
        locNome.Value = Trim(Left(ModComum.LimpaDados(locNome.Value, 1), 30))

        ' Writes the company name padded with blanks to exactly thirty positions.
        locRegistro = locRegistro + Mid(locNome.Value, 1, 30) + Space(30 - VB6Methods.Len6(Mid(locNome.Value, 1, 30)))

        ' The bank-name field reuses locNome. A bank matched by none of these conditions still has
        ' the company name in locNome, so that name is written a second time.
        If locBanco = eCNABBanco.Banco_DO_Brasil Then
            locNome.Value = "BANCO DO BRASIL S.A."
        End If
        If locBanco = eCNABBanco.Banco_BEP Then
            locNome.Value = "BANCO BANERJ S/A."
        End If
        If locBanco = eCNABBanco.Banco_BEMGE Then
            locNome.Value = "BANCO BEMGE S.A."
        End If
        If locBanco = eCNABBanco.Banco_Do_Estado_De_Santa_Catarina Then
            locNome.Value = "BANCO EST STA CATARINA SA"
        End If
        If locBanco = eCNABBanco.Banco_Santander_Maided Then
            locNome.Value = "BANCO ITAU S.A."
        End If
        If locBanco = eCNABBanco.Banco_NOSSA_CAIXA Then
            locNome.Value = "BANCO NOSSA CAIXA S A "
        End If
        If locBanco = eCNABBanco.Banco_Bank_Boston Then
            locNome.Value = "SANTANDER BRASIL"
        End If
        If locBanco = eCNABBanco.Banco_Rural Then
            locNome.Value = "SANTANDER NOROESTE"
        End If
        If locBanco = eCNABBanco.HSBC_Bamerindus Then
            locNome.Value = "BANCO HSBC BAMERINDUS"
        End If
        If locBanco = eCNABBanco.Santander_Meridional_S_A Then
            locNome.Value = "SANTANDER MERIDIONAL"
        End If
        If locBanco = eCNABBanco.Banco_Geral_Do_Nordeste_BGN Then
            locNome.Value = "BCN"
        End If
        If locBanco = eCNABBanco.Banco_ABN_Amro_Real Then
            locNome.Value = "Banco ABN Amro Real"
        End If
        If locBanco = eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul Then
            locNome.Value = "BANRISUL"
        End If
        If locBanco = eCNABBanco.Unibanco Then
            locNome.Value = "UNIBANCO UNIAO BCOS BRAS.S.A."
        End If
        If locBanco = eCNABBanco.Banco_Santander Then
            locNome.Value = "BANCO SANTANDER BANESPA"
            ' When the checkbox value is 1, the shorter Santander name replaces the one set just
            ' above.
            If chkGeraApenasBancoSantander.Value = 1 Then
                locNome.Value = "BANCO SANTANDER"
            End If
        End If
        If locBanco = eCNABBanco.Banco_Caixa Then
            locNome.Value = "CAIXA"
        End If
        If locBanco = eCNABBanco.Banco_Noroeste Then
            locNome.Value = "SUDAMERIS S.A."
        End If
        If locBanco = eCNABBanco.Banco_Mercantil_BMC Then
            locNome.Value = "BANCO MERCANTIL DO BRASIL"
        End If
        If locBanco = eCNABBanco.Banco_da_Amazonia Then
            locNome.Value = "Banco da Amazônia"
        End If
        If locBanco = eCNABBanco.Banco_Sicredi Then
            locNome.Value = "SICREDI"
        End If

        ' Pads the bank name to thirty. As with the convênio, a name over thirty characters raises
        ' an error and the statement is skipped.
        locRegistro = locRegistro + locNome.Value + Space(30 - VB6Methods.Len6(locNome.Value))
        locRegistro = locRegistro + Space(10)
        locRegistro = locRegistro + "1"
        ' Date and time come from two separate reads of Now, written as ddmmyyyy and then hhmmss.
        locRegistro = locRegistro + VB6Methods.Format6(Now, "ddmmyyyy", 0, 0)
        locRegistro = locRegistro + VB6Methods.Format6(Now, "hhmmss", 0, 0)

        ' Banco_Santander_Maided always gets "000000" instead of the sequence typed on screen.
        If locBanco = eCNABBanco.Banco_Santander_Maided Then
            locRegistro = locRegistro + VB6Methods.Format6(0, "000000", 0, 0)
        Else
            locRegistro = locRegistro + VB6Methods.Format6(txtNrSqArquivo.Text, "000000", 0, 0)
        End If

        ' Each listed bank appends a three-character layout code. A bank matching none of these
        ' conditions appends nothing here, and every later field moves three positions left.
        If locBanco = eCNABBanco.Banco_DO_Brasil Then
            locRegistro = locRegistro + "030"
        End If
        If locBanco = eCNABBanco.Banco_BEP Then
            locRegistro = locRegistro + "000"
        End If
        If locBanco = eCNABBanco.Banco_BEMGE Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Do_Estado_De_Santa_Catarina Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Santander_Maided Then
            locRegistro = locRegistro + "000"
        End If
        If locBanco = eCNABBanco.Banco_NOSSA_CAIXA Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Bank_Boston Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Rural Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.HSBC_Bamerindus Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Santander_Meridional_S_A Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Geral_Do_Nordeste_BGN Then
            locRegistro = locRegistro + "030"
        End If
        If locBanco = eCNABBanco.Banco_ABN_Amro_Real Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul Then
            locRegistro = locRegistro + "020"
        End If
        If locBanco = eCNABBanco.Unibanco Then
            locRegistro = locRegistro + "040"
        End If
        If locBanco = eCNABBanco.Banco_Santander Then
            locRegistro = locRegistro + "060"
        End If
        If locBanco = eCNABBanco.Banco_Caixa Then
            locRegistro = locRegistro + "080"
        End If
        If locBanco = eCNABBanco.Banco_Noroeste Then
            locRegistro = locRegistro + "040"
        End If
        If locBanco = eCNABBanco.Banco_Mercantil_BMC Then
            locRegistro = locRegistro + "050"
        End If
        If locBanco = eCNABBanco.Banco_da_Amazonia Then
            locRegistro = locRegistro + "030"
        End If
        If locBanco = eCNABBanco.Banco_Sicredi Then
            locRegistro = locRegistro + "082"
        End If

        'OBS: Este espaco destina-se ao codigo de transmissao, ha EDI, do banco,
        'mas em razao da maioria deste ambiente ser a contido por instituicoes
        'financeiras o mesmo nao sera contemplado.

        'Inicio da antiga '8
        '15 Código para identificação do serviço de tributos, vinculado ao
        '   convênioo empresa. (validos 41,42 e 43).

        '14   Identificação do Serviço
        Select Case locBanco
            ' The service identification is five characters: "01600" for the listed banks and
            ' "00000" for all others.
            Case eCNABBanco.Banco_Bank_Boston, eCNABBanco.HSBC_Bamerindus, eCNABBanco.Santander_Meridional_S_A, eCNABBanco.Banco_Geral_Do_Nordeste_BGN,
                 eCNABBanco.Banco_ABN_Amro_Real, eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul, eCNABBanco.Unibanco,
                 eCNABBanco.Banco_Caixa, eCNABBanco.Banco_Noroeste, eCNABBanco.Banco_Sicredi
                locRegistro = locRegistro + "01600"
            Case Else
                locRegistro = locRegistro + "00000"
        End Select

        ' Sicredi ends its record with 69 blanks, and every block below is skipped for it. For
        ' each other bank, fields 16 to 19 also total 69 characters.
        If locBanco = eCNABBanco.Banco_Sicredi Then
            locRegistro = locRegistro + Space(20)
            locRegistro = locRegistro + Space(20)
            locRegistro = locRegistro + Space(29)
        End If

        '16 Número do Convênio
        If locBanco <> eCNABBanco.Banco_Sicredi Then
            ' Meridional writes an eight-character credit date here instead of three characters.
            ' This is balanced below by an empty currency field and a 46-blank gap: 8 + 0 + 46
            ' equals the usual 3 + 1 + 50.
            Select Case locBanco
                Case eCNABBanco.Banco_Do_Estado_De_Santa_Catarina
                    locRegistro = locRegistro + "AGL"
                Case eCNABBanco.HSBC_Bamerindus
                    locRegistro = locRegistro + "CPG"
                Case eCNABBanco.Santander_Meridional_S_A
                    locRegistro = locRegistro + VB6Methods.Format6(mskdtCredito.Text, "ddmmyyyy", 0, 0)
                Case Else
                    locRegistro = locRegistro + Space(3)
            End Select
        End If


        If locBanco <> eCNABBanco.Banco_Sicredi Then
            Select Case locBanco
                '17  Sinal de Moeda utilizado na movimentação do arquivo "0" = Real
                Case eCNABBanco.Santander_Meridional_S_A
                ' Intentionally empty for Meridional; see the width balance above.
                Case eCNABBanco.Banco_Do_Estado_De_Santa_Catarina
                    locRegistro = locRegistro + "0"
                Case eCNABBanco.HSBC_Bamerindus
                    locRegistro = locRegistro + "Y"
                Case Else
                    locRegistro = locRegistro + Space(1)
            End Select
        End If

        '18  Código de Transmissão do Banco (VALIDO PARA TODOS OS BANCOS)
        '    I N A T I V O
        If locBanco <> eCNABBanco.Banco_Sicredi Then
            ' HSBC writes "2K" plus 48 blanks, which is the same fifty positions the default
            ' branch fills with blanks.
            If locBanco = eCNABBanco.HSBC_Bamerindus Then
                locRegistro = locRegistro + "2K"
                locRegistro = locRegistro + Space(48)
            ElseIf locBanco = eCNABBanco.Santander_Meridional_S_A Then
                locRegistro = locRegistro + Space(46)
            ElseIf locBanco = eCNABBanco.Banco_Geral_Do_Nordeste_BGN Or locBanco = eCNABBanco.Banco_DO_Brasil Then
                locRegistro = locRegistro + Space(47)
                ' BGN and Banco do Brasil take 47 blanks plus three characters: blanks when
                ' EhBBParticularidades() returns True, "CSP" otherwise.
                If EhBBParticularidades() Then
                    locRegistro = locRegistro + Space(3)
                Else
                    locRegistro = locRegistro + "CSP"
                End If
            ElseIf locBanco = eCNABBanco.Banco_Mercantil_BMC Then
                ' Mercantil writes only 16 blanks. Its field 19 below is correspondingly longer,
                ' so 3 + 1 + 16 + 49 still totals 69.
                locRegistro = locRegistro + Space(16)
            Else
                locRegistro = locRegistro + Space(50)
            End If
        End If


        If locBanco <> eCNABBanco.Banco_Sicredi Then
            Select Case locBanco
                '19  Complemento do Registro
                Case eCNABBanco.Banco_Mercantil_BMC
                    ' 4 + 1 + 15 + 29 = 49 characters, all written in place of the 3 + 12 used by
                    ' the other banks.
                    locRegistro = locRegistro + "0000"
                    locRegistro = locRegistro + Space(1)
                    locRegistro = locRegistro + Space(15)
                    locRegistro = locRegistro + Space(29)
                Case Else
                    Select Case locBanco
                        Case eCNABBanco.Banco_Santander_Maided, eCNABBanco.Banco_NOSSA_CAIXA, eCNABBanco.Banco_Bank_Boston, eCNABBanco.HSBC_Bamerindus,
                             eCNABBanco.Santander_Meridional_S_A, eCNABBanco.Banco_ABN_Amro_Real, eCNABBanco.Banco_Do_Estado_Do_Rio_Grande_Do_Sul, eCNABBanco.Unibanco,
                             eCNABBanco.Banco_Santander

                            locRegistro = locRegistro + Space(3)
                        Case Else
                            locRegistro = locRegistro + "000"
                    End Select
                    ' The trailing twelve positions are zeros when EhBBParticularidades() returns
                    ' True and blanks otherwise, matching the choice made for field 18.
                    If EhBBParticularidades() Then
                        locRegistro = locRegistro & New String("0"c, 12)
                    Else
                        locRegistro = locRegistro + Space(12)
                    End If
            End Select
        End If


        ' TiraEnter takes no argument and works on glbParametro. The record is therefore copied
        ' into that shared variable, and the copy back must come after the call, or the result
        ' would be lost.
        glbParametro = locRegistro
        TiraEnter()
        locRegistro = glbParametro

        ' Writes the header as one line to the file number held in locNumeroArquivo, which must
        ' already be open. A failed write is skipped silently because of the error handler above.
        VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub

End Class
