' Holds a container of commitments (empenhos) loaded by BuscaEmpenhos and answers questions about
' one of them at a time. Each public lookup loads the container only when it is empty. It then
' moves the cursor to the row matching a zero-padded number and an issue year, and reads fields
' from that current row. AbreConsulta shows the rows in the shared grid lookup, which is driven by
' global settings, and leaves the cursor on the picked row for FormataEmpenhoAnoSel to read.
' Limpar empties the container so the next call reloads it.
Imports SULibrary
Imports SULibrary.CetilInfra
Imports VBLibrary
Imports VBLibrary.VB6Methods


Partial Public Class clsConsultaEmpenhos

    ''' <summary>
    ''' Shared by every method; FieldByName reads come from wherever the cursor was last left.
    ''' </summary>
    Private glfEmpenhos As New clsContainer
    Private glfMsgRetorno As String = ""
    Private glfEmpenhoSelecionado As String = ""
    Private glfAnoEmpenhoSelecionado As String = ""

    ''' <summary>
    ''' Filled by BuscaSaldoEmpenho, which zeroes all three first; the a-pagar value has no public
    ''' property here.
    ''' </summary>
    Private glfSaldoaLiquidar As Decimal
    Private glfSaldoaPagar As Decimal
    Private glfSaldoEstornar As Decimal

    Public ReadOnly Property MsgRetorno() As String
        Get
            Return glfMsgRetorno
        End Get
    End Property

    Public ReadOnly Property EmpenhoSelecionado() As String
        Get
            Return glfEmpenhoSelecionado
        End Get
    End Property

    Public ReadOnly Property AnoEmpenhoSelecionado() As String
        Get
            Return glfAnoEmpenhoSelecionado
        End Get
    End Property

    Public ReadOnly Property SaldoALiquidar() As Decimal
        Get
            Return glfSaldoaLiquidar
        End Get
    End Property

    Public ReadOnly Property SaldoEstornar() As Decimal
        Get
            Return glfSaldoEstornar
        End Get
    End Property

    ''' <summary>
    ''' Val drops the stored number's leading zeros, so "000045" with issue year Y yields "45/Y".
    ''' The year comes from the current row, which is the picked row only after AbreConsulta found a
    ''' match.
    ''' </summary>
    Public Function FormataEmpenhoAnoSel() As String
        FormataEmpenhoAnoSel = ""
        If glfEmpenhoSelecionado <> "" Then FormataEmpenhoAnoSel = Val(Me.glfEmpenhoSelecionado) & "/" & glfEmpenhos.FieldByName("dtAnoEmissao").AsString
    End Function

    Public Function AbreConsulta(ByVal parAnoExericio As Short, ByVal parcdUG As Short, ByVal parcdFornecedor As Integer) As Boolean

        Const proides As String = "clsEmpenhos.AbreConsulta"

        AbreConsulta = False
        Try

            ' A failed load and an empty container give the same message and leave the result
            ' False.
            If Not Me.BuscaEmpenhos(parAnoExericio, parcdUG, parcdFornecedor, 0, 0D, "") Then
                glfMsgRetorno = "Não há Empenhos para consulta."
                Exit Function
            End If

            If glfEmpenhos.Count = 0 Then
                glfMsgRetorno = "Não há Empenhos para consulta."
                Exit Function
            End If

            ' These globals configure supConsultaTabelaContainer. Field list, captions and widths
            ' are parallel space-separated lists of eight entries each and must stay aligned.
            ' glbRetorno names the two values the pick hands back, in that order.
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Empenho"
            glbNomeTabela = ""
            glbCampo = "cdUnidadeGestora nrEmpenho dtEmissaoEmpenho cdDespesa dsNaturezaDespesa vlEmpenhadoLiquido vlAliquidar @nmFornecedor"
            glbNomeColunas = "[UG] [Empenho] [Emissão] [Despesa] [Natureza da Despesa] [Empenhado] [A Liquidar] [Fornecedor]"
            glbTamanhoColunas = "6 9 10 8 25 12 12 25"
            glbRetorno = "nrEmpenho dtEmissaoEmpenho"
            glbMensagemConsulta = "Empenho não cadastrado."
            supConsultaTabelaContainer(glfEmpenhos, 11000)

            If glbItemSelect <> "" Then
                ' Each supRetiraRetorno call takes the next value in glbRetorno order, so the
                ' number must be read before the date; only the date's year is kept.
                glfEmpenhoSelecionado = supRetiraRetorno() 'nrEmpenho
                glfAnoEmpenhoSelecionado = Year(supRetiraRetorno()) 'dtAnoEmissao
                ' Moves the cursor to the picked row so later field reads use it; with no match
                ' the loop ends at EOF.
                glfEmpenhos.MoveFirst()
                Do While Not glfEmpenhos.EOF
                    If (glfEmpenhos.FieldByName("nrEmpenho").AsString = glfEmpenhoSelecionado) AndAlso (glfEmpenhos.FieldByName("dtAnoEmissao").AsString = glfAnoEmpenhoSelecionado) Then Exit Do
                    glfEmpenhos.MoveNext()
                Loop
                glbItemSelect = VB6VariantMethods.Null6
            End If

            AbreConsulta = True

        Catch excErro As Exception
            ' Errors are shown to the user and the function returns False, the value set at the
            ' start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Turns each commitment with vlEmpenhadoLiquido above zero into a SELECT of literal values
    ''' joined by UNION. Zero or negative rows are skipped, and an empty string comes back when none
    ''' qualify. UNION drops duplicate rows, so identical literal rows appear once.
    ''' </summary>
    Private Function MontaSQLContainer() As String

        Const proides As String = "clsEmpenhos.MontaSQLContainer"

        MontaSQLContainer = ""

        Try

            Dim glfSQL As String = ""

            glfEmpenhos.MoveFirst()
            Do While Not glfEmpenhos.EOF

                If glfEmpenhos.FieldByName("vlEmpenhadoLiquido").AsCurrency > 0 Then

                    If glfSQL <> "" Then glfSQL = glfSQL & " UNION " & vbNewLine
                    glfSQL = glfSQL & "SELECT "
                    ' The SQL itself pads the UG code to four characters, so 12 becomes '0012'.
                    glfSQL = glfSQL & "( RIGHT ( '0000' + CAST ( " & glfEmpenhos.FieldByName("CdUnidadeGestora").AsInteger & " as VARCHAR ( 4 ) ) , 4 ) ) AS cdUnidadeGestora"
                    glfSQL = glfSQL & ", '" & glfEmpenhos.FieldByName("nrEmpenho").AsString & "' as nrEmpenho"
                    glfSQL = glfSQL & ", '" & glfEmpenhos.FieldByName("dtEmissaoEmpenho").AsString & "' as dtEmissaoEmpenho"
                    glfSQL = glfSQL & ", """ & supDuplicaAspas(glfEmpenhos.FieldByName("nmFornecedor").AsString) & """ as nmFornecedor"
                    glfSQL = glfSQL & ", " & glfEmpenhos.FieldByName("cdDespesa").AsInteger & " as cdDespesa"
                    glfSQL = glfSQL & ", '" & glfEmpenhos.FieldByName("dsNaturezaDespesa").AsString & "' as dsNaturezaDespesa"
                    glfSQL = glfSQL & ", '" & Format6(glfEmpenhos.FieldByName("vlEmpenhadoLiquido").AsCurrency, "0.00", 0, 0) & "' as vlEmpenhadoLiquido"
                    glfSQL = glfSQL & ", '" & Format6(glfEmpenhos.FieldByName("vlALiquidar").AsCurrency, "0.00", 0, 0) & "' as vlALiquidar"

                End If

                glfEmpenhos.MoveNext()
            Loop

            MontaSQLContainer = glfSQL

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Computes three balances for one commitment. The container is reloaded only when empty, so a
    ''' new supplier or year needs Limpar first.
    ''' </summary>
    Public Sub BuscaSaldoEmpenho(ByVal parAnoExericio As Short, ByVal parcdUG As Short, ByVal parcdFornecedor As Integer, _
                                 ByVal parnrEmpenho As String, ByVal parDtAnoEmpenho As Short, _
                                Optional ByVal parTipoFornecedor As Short = 0, Optional ByVal parNumeroCnpjCpf As Decimal = 0, _
                                Optional ByVal parNumeroDocumentoEstrangeiro As String = "")

        Const proides As String = "clsEmpenhos.BuscaSaldoEmpenho"

        Try

            Dim glfNrEmpenhoFormatado As String
            glfSaldoaLiquidar = 0
            glfSaldoaPagar = 0
            glfSaldoEstornar = 0
            Dim vlEfetivado As Decimal
            Dim vlEstornado As Decimal
            Dim vlEmLiquidacao As Decimal

            'carrega container de empenhos
            If glfEmpenhos.Count = 0 Then
                If Not Me.BuscaEmpenhos(parAnoExericio, parcdUG, parcdFornecedor, parTipoFornecedor, parNumeroCnpjCpf, parNumeroDocumentoEstrangeiro) Then Exit Sub
            End If

            'formata empenho
            glfNrEmpenhoFormatado = parnrEmpenho
            ' InStr returns a position, and any non-zero position counts as True. "45/" plus a
            ' year is padded to "000045"; a number without a slash is used unchanged, so it must
            ' already be in the stored form.
            If InStr(parnrEmpenho, "/") Then
                'empenho com ano
                glfNrEmpenhoFormatado = FormataEmpenho(parnrEmpenho)
            End If

            'localiza empenho no container
            glbSQL = "nrEmpenho = '" & glfNrEmpenhoFormatado & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parDtAnoEmpenho
            ' When no row matches the number and year, a pagar and em liquidação stay zero.
            If glfEmpenhos.LocateWhere(glbSQL, True) Then
                glfSaldoaPagar = glfEmpenhos.FieldByName("VlAPagar").AsCurrency
                vlEmLiquidacao = glfEmpenhos.FieldByName("vlEmLiquidacao").AsCurrency
            End If

            ' Example: VlALiquidar 1000 and vlALiquidarNaoEfetivado 200 give a saldo a liquidar of
            ' 800.
            glfSaldoaLiquidar = glfEmpenhos.FieldByName("VlALiquidar").AsCurrency - (glfEmpenhos.FieldByName("vlALiquidarNaoEfetivado").AsCurrency + (vlEfetivado - vlEstornado))

            'saldo a estornar:  (a pagar + em liquidação + liquidação não efetivada) + retencao
            glfSaldoEstornar = glfSaldoaPagar + vlEmLiquidacao + glfEmpenhos.FieldByName("vlALiquidarNaoEfetivado").AsCurrency + glfEmpenhos.FieldByName("vlRetencao").AsCurrency + (vlEfetivado - vlEstornado)
            'se for exercicio anterior, acrescenta o saldo a liquidar
            If parDtAnoEmpenho < parAnoExericio Then
                ' For a commitment issued before the exercise year with VlALiquidar 1000, the 650
                ' above becomes 1650.
                glfSaldoEstornar = glfSaldoEstornar + glfEmpenhos.FieldByName("VlALiquidar").AsCurrency 'padrao Siafi
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a row matches the formatted number and parAnoEmpenho; a load failure
    ''' or an error returns False. parAnoMovimento serves as the load's exercise year, and a match
    ''' leaves the cursor on the found row.
    ''' </summary>
    Public Function ExisteEmpenhoIntegrado(ByVal parAnoEmpenho As Short, ByVal parcdUG As Short, ByVal parcdFornecedor As Integer, _
                                         ByVal parnrEmpenho As String, ByVal parAnoMovimento As Short) As Boolean

        Const proides As String = "clsEmpenhos.ExisteEmpenhoIntegrado"

        ExisteEmpenhoIntegrado = False
        Try
            Dim nrEmpenhoFormatado As String

            'carrega containers de empenhos
            If glfEmpenhos.Count = 0 Then
                If Not Me.BuscaEmpenhos(parAnoMovimento, parcdUG, parcdFornecedor, 0, 0D, "") Then
                    If glfMsgRetorno <> "" Then supSMsgBox(glfMsgRetorno, vbExclamation)
                    Exit Function
                End If
            End If

            ' Always formatted, so the input needs a slash or must end with the four year
            ' characters that FormataEmpenho strips.
            nrEmpenhoFormatado = FormataEmpenho(parnrEmpenho)
           
            glbSQL = "nrEmpenho = '" & nrEmpenhoFormatado & "'"
            'ano do empenho
            glbSQL = glbSQL & " AND dtAnoEmissao = " & parAnoEmpenho

            ExisteEmpenhoIntegrado = glfEmpenhos.LocateWhere(glbSQL, True)

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Starts as True, so a failed load or an error lets the check pass. Only a missing commitment,
    ''' or one issued after the movement date, returns False with a message in MsgRetorno.
    ''' </summary>
    Public Function ValidaDataEmpenhoIntegrado(ByVal parAnoExericio As Short, ByVal parcdUG As Short, ByVal parcdFornecedor As Integer, ByVal parnrEmpenho As String, ByVal parDtMovimento As Date) As Boolean

        Const proides As String = "clsEmpenhos.ValidaDataEmpenhoIntegrado"

        ValidaDataEmpenhoIntegrado = True
        Try
            Dim nrEmpenhoFormatado As String
            Dim AnoEmpenho As Short

            'carrega containers de empenhos
            If glfEmpenhos.Count = 0 Then
                If Not Me.BuscaEmpenhos(parAnoExericio, parcdUG, parcdFornecedor, 0, 0D, "") Then Exit Function
            End If

            nrEmpenhoFormatado = FormataEmpenho(parnrEmpenho)
            ' Number and year both come from the same input: "45/" plus year Y gives "000045" and
            ' Y.
            AnoEmpenho = FormataAno(parnrEmpenho)

            glbSQL = "nrEmpenho = '" & nrEmpenhoFormatado & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & AnoEmpenho

            If glfEmpenhos.LocateWhere(glbSQL, True) Then
                ' Only a strictly earlier movement fails; a movement on the issue date passes.
                If parDtMovimento < glfEmpenhos.FieldByName("dtEmissaoEmpenho").AsDate Then
                    ValidaDataEmpenhoIntegrado = False
                    glfMsgRetorno = "A data de emissão do empenho (" & Format6(glfEmpenhos.FieldByName("dtEmissaoEmpenho").AsDate, "dd/mm/yyyy", 0, 0) & ") é maior que a data de movimento (" & Format6(parDtMovimento, "dd/mm/yyyy", 0, 0) & ")."
                End If
            Else
                glfMsgRetorno = "Empenho não encontrado (" & parnrEmpenho & ")."
                ValidaDataEmpenhoIntegrado = False
            End If

        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' With a slash, takes up to four characters after it; without one, takes the last four
    ''' characters. Blank input returns an empty string.
    ''' </summary>
    Public Function FormataAno(ByVal parnrEmpenho As String) As String

        Const proides As String = "clsEmpenhos.FormataAno"

        Try
            FormataAno = ""
            If Trim(parnrEmpenho) <> "" Then

                If InStr(parnrEmpenho, "/") > 0 Then
                    FormataAno = Mid(parnrEmpenho, InStr(parnrEmpenho, "/") + 1, 4)
                Else
                    FormataAno = Mid(parnrEmpenho, Len6(parnrEmpenho) - 3, 4)
                End If

            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    Public Function FormataEmpenho(ByVal parnrEmpenho As String) As String

        Const proides As String = "clsEmpenhos.FormataEmpenho"

        Try
            FormataEmpenho = ""
            If Trim(parnrEmpenho) <> "" Then

                If InStr(parnrEmpenho, "/") > 0 Then
                    ' The digits before the slash are left-padded to six characters. In "45/...",
                    ' the slash sits at position 3, so 6 - 2 = 4 zeros give "000045".
                    FormataEmpenho = String6(6 - (InStr(1, parnrEmpenho, "/") - 1), "0") & Mid(parnrEmpenho, 1, InStr(1, parnrEmpenho, "/") - 1)
                Else
                    ' Without a slash, the last four characters are treated as the year and
                    ' dropped. A seven-character input keeps its first three characters, padded
                    ' with three zeros.
                    FormataEmpenho = String6(6 - (Len6(parnrEmpenho) - 4), "0") & Mid(parnrEmpenho, 1, Len6(parnrEmpenho) - 4)
                End If

            End If
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Emptying the container makes the next lookup reload it; the selected year and SaldoEstornar
    ''' are not reset here.
    ''' </summary>
    Public Sub Limpar()

        Const proides As String = "clsEmpenhos.Limpar"

        Try
            glfEmpenhos.DeleteAll()
            glfMsgRetorno = ""
            glfEmpenhoSelecionado = ""
            glfSaldoaLiquidar = 0
            glfSaldoaPagar = 0
        Catch excErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub Class_Finalize()
        glfEmpenhos = Nothing
    End Sub

End Class
