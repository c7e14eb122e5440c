' Checks each external-entity payment method whose inRazaoSocial equals -1 and reports any that
' lack a required pay-item code. The rows come from ENTIDADEEXTERNAFORMAPAGAMENTO on the company
' ODBC database through supCreateRecordset and are read in a single pass. For each row, ten
' independent checks pair a rate or flag column with the verba column it demands. Each failed
' check writes one line to the clsRelatorioService report and adds one to the clsItemValidacao
' error count, so one row can produce several errors.
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Validar is Private, so callers reach it only through a clsRegra reference.
''' </summary>
Friend Class clsRegraFormaPagamentoEntidadeExterna
    Implements clsRegra
    ''' <summary>
    ''' Findings go to Relatorio and itemValidacao, and no check leaves the loop early, so every row
    ''' and every condition is examined.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim rs As DAORecordset
        Dim sbSQL As String

        sbSQL = "SELECT " & vbNewLine & _
                "* " & vbNewLine & _
                "FROM ENTIDADEEXTERNAFORMAPAGAMENTO " & vbNewLine & _
                "WHERE inRazaoSocial = -1" & vbNewLine

        ' If the recordset cannot be created, the rule leaves at once without reporting or
        ' counting anything.
        If Not supCreateRecordset(sbSQL, 0, Nothing, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rs) Then Exit Function

        ' An empty result skips the loop, so nothing is reported.
        Do Until rs.EOF
            ' This code is required on every fetched row, and both null and zero count as missing.
            ' Example: cdVerbaPagamentoTerceiro = 0 on form 7 adds a message whose detail starts
            ' "Código: 7 - " and raises the error count by 1.
            If IsNull(rs("cdVerbaPagamentoTerceiro").Value) Or rs("cdVerbaPagamentoTerceiro").Value = 0 Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Pagamento de Terceiro é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            ' From here on, each code is required only when its rate is positive. A rate of 0
            ' skips the check whatever the code holds, while a rate of 11 with a null code reports
            ' one error.
            If rs("vlAliquotaDescontoContribuicao").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoINSS").Value) Or rs("cdVerbaDescontoINSS").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto de Contribuição INSS é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            ' IRRF depends on a flag rather than a rate: only inDescontaIRRF = -1 makes
            ' cdVerbaDescontoIRRF mandatory.
            If rs("inDescontaIRRF").Value = -1 AndAlso (IsNull(rs("cdVerbaDescontoIRRF").Value) Or rs("cdVerbaDescontoIRRF").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do IRRF é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            ' A row with positive ISS, PIS and COFINS rates and none of their codes adds three
            ' messages and three errors.
            If rs("vlAliquotaISS").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoISS").Value) Or rs("cdVerbaDescontoISS").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do ISS é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("vlAliquotaPIS").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoPIS").Value) Or rs("cdVerbaDescontoPIS").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do PIS é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("vlAliquotaIRPJ").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoIRPJ").Value) Or rs("cdVerbaDescontoIRPJ").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do IRPJ é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("vlAliquotaCofins").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoCOFINS").Value) Or rs("cdVerbaDescontoCOFINS").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do COFINS é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("vlAliquotaCSLL").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoCSLL").Value) Or rs("cdVerbaDescontoCSLL").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto do CSLL é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("vlAliquotaOutrasEntidades").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoOutrasEntidades").Value) Or rs("cdVerbaDescontoOutrasEntidades").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto de Outras Entidades é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If rs("VlTxExpediente").Value > 0 AndAlso (IsNull(rs("cdVerbaDescontoTaxaExpediente").Value) Or rs("cdVerbaDescontoTaxaExpediente").Value = 0) Then
                Relatorio.AdicionarMensagemRelatorio("Verba de Desconto da Taxa de Expediente é obrigatória.", String.Format("Código: {0} - {1}", rs("cdFormaPagamento").Value, rs("dsFormaPagamento").Value))
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            ' Moving on only after all checks keeps each row's messages together; without this
            ' step the loop would never reach EOF.
            rs.MoveNext()
        Loop

    End Function
End Class
