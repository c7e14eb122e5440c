Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports VB = Microsoft.VisualBasic

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' Statement lines must all be built by GeraExtrato first, because this record carries their
    ''' count and writes them after itself. Widths: key 20, "00" 2, type 1, agency 4, account 11,
    ''' count 2, name 40, CPF 11, filler 9, for 100 in all.
    ''' </summary>
    Private Sub GeraDestinatario()
        On Error Resume Next
        Dim locContador As Object
        locTotalRegistro += 1
        locRegistro = Space(100)
        ' The key is cdMatricula followed by sqContrato, zero-filled to 20 digits. For example,
        ' 1234 and 1 give 00000000000000012341.
        locRegistro = VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value, "00000000000000000000", 0, 0)
        'Rotina 1 - Identificacao
        locRegistro = locRegistro & "00"
        'Tipo de registro
        locRegistro = locRegistro & "1"
        'Numero da Agencia
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(snpFuncionario("NrAgenciaContaCorrente").Value), 0, snpFuncionario("NrAgenciaContaCorrente").Value), "0000", 0, 0)
        'Conta Corrente do Participante
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(snpFuncionario("NrContaCorrente").Value), 0, snpFuncionario("NrContaCorrente").Value), "00000000000", 0, 0)
        'Numero de Extrato
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(VBLibrary.VB6ArrayMethods.UBound6(locExtrato, 1), "00", 0, 0)
        'Nome do Participante
        locNome = UCase(funTiraAcentuacao(snpFuncionario("nmFuncionario").Value))
        'limita 40 caracteres atendendo ao layout Edoc
        locNome = Trim(VB.Left(LimpaDados(locNome, 1), 40))
        ' Pads the name to exactly 40 characters so the CPF stays at its fixed position.
        locRegistro = locRegistro & Mid(locNome, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 40)))
        'CPF do Participante
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0)
        'Completar espaco ate o tamanho 100
        locRegistro = locRegistro & Space(9)
        ' TiraEnter takes its input from glbParametro, so the record goes in there and is read
        ' back afterwards.
        glbParametro = locRegistro
        Call TiraEnter()
        locRegistro = glbParametro
        'Imprime Primeira Linha do Destinatario
        VBLibrary.VB6FileMethods.FilePrintLine6(locArquivoSaida, locRegistro)
        'Imprime Linha dos extratos
        For locContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(locExtrato, 1)
            ' Index 0 is never written; statement lines run from 1 to the upper bound.
            VBLibrary.VB6FileMethods.FilePrintLine6(locArquivoSaida, locExtrato(locContador))
        Next locContador
    End Sub
    ''' <summary>
    ''' Appends one statement line built from locLinhaImpressao. Widths: key 20, line number 2, type
    ''' 1, text 48, control 1, filler 28, for 100 in all.
    ''' </summary>
    Private Sub GeraExtrato()
        On Error Resume Next
        locRegistro = Space(100)
        'Rotina 2 - Extrato
        locRegistro = VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value, "00000000000000000000", 0, 0)
        'Numero da Linha
        ReDim Preserve locExtrato(VBLibrary.VB6ArrayMethods.UBound6(locExtrato, 1) + 1)
        ' The line number is the new upper bound, so the first line is 01. It stays two digits
        ' only up to 99 lines.
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6((VBLibrary.VB6ArrayMethods.UBound6(locExtrato, 1)), "00", 0, 0)
        locRegistro = locRegistro & "2"
        locNome = UCase(funTiraAcentuacao(locLinhaImpressao))
        locRegistro = locRegistro & Mid(locNome, 1, 48) & Space(48 - VBLibrary.VB6Methods.Len6(Mid(locNome, 1, 48)))
        'Controle de Controle
        locRegistro = locRegistro & "0"
        'Completar espaços na linha 100
        locRegistro = locRegistro & Space(28)
        glbParametro = locRegistro
        Call TiraEnter()
        locRegistro = glbParametro
        locExtrato(VBLibrary.VB6ArrayMethods.UBound6(locExtrato, 1)) = locRegistro
    End Sub
    ''' <summary>
    ''' Widths: 20, 2, 1, 4, 11, 6, 12, 6, 5, 5, yyyymm 6, 2, ddmmyyyy 8, filler 12, for 100 in all.
    ''' </summary>
    Private Sub GeraHeader()
        'Rotina 0 - Header
        On Error Resume Next
        ' GeraDestinatario adds one per employee, and GeraTrailer writes the total.
        locTotalRegistro = 0
        locRegistro = Space(100)
        locRegistro = "00000000000000000000"
        locRegistro = locRegistro & "00"
        locRegistro = locRegistro & "0"
        'Numero da Agencia
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtNrAgencia.Text), 0, Val(txtNrAgencia.Text)), "0000", 0, 0)
        'Conta Corrente do Patrocinador
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtNrConta.Text), 0, Val(txtNrConta.Text)), "00000000000", 0, 0)
        'Codigo do Remetente Edoc
        locRegistro = locRegistro & "EDO001"
        'Numero do contrato Proveniente do Edoc
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtNrContrato.Text), 0, Val(txtNrContrato.Text)), "000000000000", 0, 0)
        'Numero Sequencial do Arquivo
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtNrSqArquivo.Text), 0, Val(txtNrSqArquivo.Text)), "000000", 0, 0)
        ' The number is written before it is advanced, so the next file gets the next value. It
        ' stops at 999999 to keep six digits.
        If Val(txtNrSqArquivo.Text) < 999999 Then
            txtNrSqArquivo.Text += 1
        End If
        'Codigo do Produto
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtCdProduto.Text), 0, Val(txtCdProduto.Text)), "00000", 0, 0)
        'Codigo da Modalidade
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtCdModalidade.Text), 0, Val(txtCdModalidade.Text)), "00000", 0, 0)
        'Ano e Mês de Competência do Envio do Arquivo
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "yyyy", 0, 0) & VBLibrary.VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "mm", 0, 0)
        'Número sequencial do extrato
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(If(IsNull(txtNrExtra.Text), 0, Val(txtNrExtra.Text)), "00", 0, 0)
        'Data efetiva de crédito formato (ddmmaaaa)
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(mskDtCredito(0).FormattedText, "ddmmyyyy", 0, 0)
        'Completar espaco ate o tamanho 100
        locRegistro = locRegistro & Space(12)
        glbParametro = locRegistro
        Call TiraEnter()
        locRegistro = glbParametro
        'Imprimir Primeira Linha Header
        VBLibrary.VB6FileMethods.FilePrintLine6(locArquivoSaida, locRegistro)
    End Sub
    Private Sub GeraTrailer()
        'Rotina - 9 Trailler
        On Error Resume Next
        locRegistro = Space(100)
        ' An all-nines key marks the trailer, as all zeros mark the header.
        locRegistro = "99999999999999999999"
        locRegistro = locRegistro & "99"
        locRegistro = locRegistro & "9"
        'Completar brancos
        locRegistro = locRegistro & "999999999999999"
        'Grava total de Registros
        locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locTotalRegistro, "00000000000", 0, 0)
        'Final de linha preenche com 51 espaços
        locRegistro = locRegistro & Space(51)
        VBLibrary.VB6FileMethods.FilePrintLine6(locArquivoSaida, locRegistro)
    End Sub
End Class
