' Posts and reverses accounting entries by filling the data containers of the legacy
' clsLancamentoContabil object from the incoming DTOs and then calling its Executar method. After
' a successful Executar, both Lancar and Estornar pass the generated sequences to Autenticar,
' which asks AutenticadoraServico to print the document authentication. Estornar first reads the
' stored movement through clsMovimento, so that the reversal reuses the original document data.
' Both public methods report their outcome through the Boolean return value and the ByRef message,
' sequence and authentication arguments.
Imports Torravo.Aplicacao.Contabilidade
Imports VBLibrary

Public Class LancamentoContabilLegado
    Implements ILancamentoContabilAdapter

    ''' <summary>
    ''' Returns True only when execution and the authentication step both finish; on any failure it
    ''' returns False and leaves the reason in parMensagem.
    ''' </summary>
    Public Function Lancar(parLancamentoDTO As LancamentoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parMensagem As String, ByRef parAutenticou As Boolean) As Boolean Implements ILancamentoContabilAdapter.Lancar

        Dim objLancamento As New clsLancamentoContabil

        ' Any runtime error raised from here on jumps to L1, so a bad field name or conversion
        ' ends the method with a generic message instead of an exception.
        On Error GoTo L1

        ' The containers must be initialised before any FieldByName call below, because every
        ' later step writes into them.
        objLancamento.InicializaContainer()

        objLancamento.Data.FieldByName("cdUnidadeGestora").AsInteger = parLancamentoDTO.cdUnidadeGestora
        objLancamento.Data.FieldByName("dtMovimento").AsDate = parLancamentoDTO.dtMovimento
        objLancamento.Data.FieldByName("vlMovimento").AsCurrency = parLancamentoDTO.vlLancamento
        objLancamento.Data.FieldByName("nrArtigoCaixa").AsInteger = parLancamentoDTO.nrArtigoCaixa

        objLancamento.Data.FieldByName("dsComplementoHistorico").AsString = parLancamentoDTO.dsComplementoHistorico
        objLancamento.Data.FieldByName("idSistema").AsInteger = parLancamentoDTO.idSistema
        ' dtDocumento is written only when IsDate6 accepts the value, so an unparsable date leaves
        ' the field at its initial state rather than raising an error.
        If (VB6Methods.IsDate6(parLancamentoDTO.dtDocumento)) Then
            objLancamento.Data.FieldByName("dtDocumento").AsDate = parLancamentoDTO.dtDocumento
        End If

        objLancamento.Data.FieldByName("cdHistoricoPadraoTela").AsInteger = parLancamentoDTO.cdHistorico
        ' Only the exact text "0" (after trimming) yields 0; any other document number, including
        ' an empty one, yields 5.
        objLancamento.Data.FieldByName("idDocumentoPagto").AsInteger = If(Trim(parLancamentoDTO.nrDocumento) = "0", 0, 5)
        objLancamento.Data.FieldByName("nrDocumentoPagto").AsCurrency = parLancamentoDTO.nrDocumento

        ' A balance-implantation entry gets functionality 133 plus the manual-implantation flag,
        ' and a normal entry gets 86.
        If parLancamentoDTO.inImplantacaoSaldo Then
            objLancamento.Data.FieldByName("idFuncionalidade").AsInteger = 133
            objLancamento.Data.FieldByName("idImplantacaoSaldosManual").AsInteger = 1
        Else
            objLancamento.Data.FieldByName("idFuncionalidade").AsInteger = 86
        End If

        objLancamento.Data.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = parLancamentoDTO.indSuperavitDebito
        objLancamento.Data.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = parLancamentoDTO.indSupervitCredito
        objLancamento.Data.FieldByName("EstornoComRegra").Value = False

        ' A row is inserted into DataContasContabeis before the account fields are set, so the
        ' writes in the idLancamento = 0 branch land on that new row.
        objLancamento.DataContasContabeis.Insert()

        objLancamento.Data.FieldByName("idLancamento").AsInteger = parLancamentoDTO.idLancamento
        objLancamento.Data.FieldByName("cdFonteRecurso").AsInteger = parLancamentoDTO.cdFonteRecurso
        objLancamento.Data.FieldByName("cdAplicacao").AsInteger = parLancamentoDTO.cdAplicacao

        objLancamento.Data.FieldByName("cdFonteRecurso2").AsInteger = parLancamentoDTO.cdFonteRecurso2
        objLancamento.Data.FieldByName("cdAplicacao2").AsInteger = parLancamentoDTO.cdAplicacao2

        objLancamento.Data.FieldByName("cdHistoricoSistemaTela").AsInteger = parLancamentoDTO.cdHistoricoSistema

        ' With idLancamento = 0 the debit/credit accounts go on the DataContasContabeis row;
        ' otherwise only the resource-source fields are set again on Data.
        If (parLancamentoDTO.idLancamento = 0) Then

            objLancamento.DataContasContabeis.FieldByName("idLancamento").AsInteger = parLancamentoDTO.idLancamento
            objLancamento.DataContasContabeis.FieldByName("cdUnidadeGestora").AsInteger = parLancamentoDTO.cdUnidadeGestora
            objLancamento.DataContasContabeis.FieldByName("dtMovimento").AsDate = parLancamentoDTO.dtMovimento

            objLancamento.DataContasContabeis.FieldByName("cdContaDebito").AsInteger = parLancamentoDTO.cdContaContabilDebito
            objLancamento.DataContasContabeis.FieldByName("idTipoDebito").AsInteger = 1
            objLancamento.DataContasContabeis.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = parLancamentoDTO.indSuperavitDebito
            objLancamento.DataContasContabeis.FieldByName("cdContaDebitoLCP").AsInteger = parLancamentoDTO.cdContaContabilDebito
            objLancamento.DataContasContabeis.FieldByName("cdFonteRecurso").AsInteger = parLancamentoDTO.cdFonteRecurso
            objLancamento.DataContasContabeis.FieldByName("cdContaCredito").AsInteger = parLancamentoDTO.cdContaContabilCredito
            objLancamento.DataContasContabeis.FieldByName("idTipoCredito").AsInteger = 1
            objLancamento.DataContasContabeis.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = parLancamentoDTO.indSupervitCredito
            objLancamento.DataContasContabeis.FieldByName("cdContaCreditoLCP").AsInteger = parLancamentoDTO.cdContaContabilCredito
            objLancamento.DataContasContabeis.FieldByName("cdFonteRecurso2").AsInteger = parLancamentoDTO.cdFonteRecurso2
            objLancamento.DataContasContabeis.FieldByName("cdFonteRecurso2Informada").AsBoolean = True
        Else
            objLancamento.Data.FieldByName("cdFonteRecurso").AsInteger = parLancamentoDTO.cdFonteRecurso
            objLancamento.Data.FieldByName("cdFonteRecurso2").AsInteger = parLancamentoDTO.cdFonteRecurso2
            objLancamento.Data.FieldByName("cdFonteRecurso2Informada").AsBoolean = True
        End If

        ' DataAux is filled from Data first and then overwritten with the accounts, sources and
        ' surplus flags, so it carries them whichever branch ran above.
        objLancamento.DataAux.LoadFromContainer(objLancamento.Data, "", False)
        objLancamento.DataAux.FieldByName("cdContaDebito").AsInteger = parLancamentoDTO.cdContaContabilDebito
        objLancamento.DataAux.FieldByName("cdFonteRecurso").AsInteger = parLancamentoDTO.cdFonteRecurso
        objLancamento.DataAux.FieldByName("cdContaCredito").AsInteger = parLancamentoDTO.cdContaContabilCredito
        objLancamento.DataAux.FieldByName("cdFonteRecurso2").AsInteger = parLancamentoDTO.cdFonteRecurso2
        objLancamento.DataAux.FieldByName("cdFonteRecurso2Informada").AsBoolean = True
        objLancamento.DataAux.FieldByName("idSuperavitFinanceiroInformadoDebito").AsInteger = parLancamentoDTO.indSuperavitDebito
        objLancamento.DataAux.FieldByName("idSuperavitFinanceiroInformadoCredito").AsInteger = parLancamentoDTO.indSupervitCredito

        ' Executar fills parMensagem and parOutnrSequenciasGerada, and those generated sequences
        ' are what Autenticar receives.
        If Not objLancamento.Executar(parMensagem, parOutnrSequenciasGerada) Then

            If (parMensagem = "") Then
                parMensagem = "Não foi possível executar o lançamento contábil."
            End If

            ' Failure messages from Executar are reformatted for display, and a generic text
            ' replaces an empty one.
            parMensagem = funTrataMensagem(parMensagem)

            GoTo FuncaoSaida

        ElseIf Not Autenticar(objLancamento, parOutnrSequenciasGerada, parMensagem, parAutenticou) Then

            GoTo FuncaoSaida

        End If

        ' The result is set only on this path; every jump to FuncaoSaida or L1 leaves the default
        ' False.
        Lancar = True

FuncaoSaida:
        ' Errors during cleanup are suppressed so the exit path cannot fall into L1.
        On Error Resume Next

        objLancamento = Nothing

        Exit Function

' After the message is set, control reaches End Function and the method returns False.
L1:
        parMensagem = "Ocorreu problema ao executar o lançamento contábil."

    End Function

    ''' <summary>
    ''' Splits a semicolon-separated message into lines, e.g. "A;B" becomes "A", a line break, then
    ''' "B".
    ''' </summary>
    Private Function funTrataMensagem(parMensagem As String) As String

        funTrataMensagem = Replace(parMensagem, ";", vbCrLf)

    End Function

    ''' <summary>
    ''' Reverses the movement identified by cdUnidadeGestora and nrSequencia, using the same
    ''' Executar/Autenticar sequence as Lancar.
    ''' </summary>
    Public Function Estornar(parEstornoDTO As EstornoContabilDTO, ByRef parOutnrSequenciasGerada As String, ByRef parMensagem As String, ByRef parAutenticou As Boolean) As Boolean Implements ILancamentoContabilAdapter.Estornar

        On Error GoTo L1

        Dim objLancamento As New clsLancamentoContabil
        Dim objMovimento As New clsMovimento
        Dim objDtoMovimento As MovimentoDTO

        ' ObtemDados fills objDtoMovimento; if it fails, the method ends with False before any
        ' container is touched.
        If Not objMovimento.ObtemDados(parEstornoDTO.cdUnidadeGestora, parEstornoDTO.nrSequencia, objDtoMovimento) Then
            parMensagem = "Não foi possível recuperar dados do movimento."
            GoTo FuncaoSaida
        End If

        ' The document date, payment document number and cash article are taken from the stored
        ' movement and overwrite the values passed in parEstornoDTO.
        parEstornoDTO.dtDocumento = objDtoMovimento.dtDocumento
        parEstornoDTO.nrDocumentoPagto = objDtoMovimento.nrDocumentoPagto
        parEstornoDTO.nrArtigoCaixa = objDtoMovimento.nrArtigoCaixa

        objLancamento.InicializaContainer()

        objLancamento.Data.FieldByName("idSistema").AsInteger = 1
        objLancamento.Data.FieldByName("cdUnidadeGestora").AsInteger = parEstornoDTO.cdUnidadeGestora
        objLancamento.Data.FieldByName("dtMovimento").AsDate = parEstornoDTO.dtMovimento
        objLancamento.Data.FieldByName("vlMovimento").AsCurrency = parEstornoDTO.vlEstorno
        objLancamento.Data.FieldByName("nrArtigoCaixa").AsInteger = parEstornoDTO.nrArtigoCaixa
        objLancamento.Data.FieldByName("cdHistoricoPadraoTela").AsInteger = parEstornoDTO.cdHistorico
        objLancamento.Data.FieldByName("dsComplementoHistorico").AsString = parEstornoDTO.dsComplementoHistorico
        objLancamento.Data.FieldByName("cdFonteRecurso").AsInteger = parEstornoDTO.cdFonteRecurso
        objLancamento.Data.FieldByName("cdFonteRecurso2").AsInteger = parEstornoDTO.cdFonteRecurso2

        ' Application codes are copied only when the original movement has system history 883;
        ' other movements leave them unset.
        If objDtoMovimento.cdHistoricoSistema = 883 Then
            objLancamento.Data.FieldByName("cdAplicacao").AsInteger = parEstornoDTO.cdAplicacao
            objLancamento.Data.FieldByName("cdAplicacao2").AsInteger = parEstornoDTO.cdAplicacao2
        End If

        If VB6Methods.IsDate6(parEstornoDTO.dtDocumento) Then
            objLancamento.Data.FieldByName("dtDocumento").AsDate = parEstornoDTO.dtDocumento
        End If

        ' Here an empty (after trimming) document number yields 0 and any non-empty value yields
        ' 5.
        objLancamento.Data.FieldByName("idDocumentoPagto").AsInteger = If(Trim(parEstornoDTO.nrDocumentoPagto) = "", 0, 5)
        objLancamento.Data.FieldByName("nrDocumentoPagto").AsCurrency = parEstornoDTO.nrDocumentoPagto

        If parEstornoDTO.inImplantacaoSaldo Then
            objLancamento.Data.FieldByName("idFuncionalidade").AsInteger = 134
            objLancamento.Data.FieldByName("idImplantacaoSaldosManual").AsInteger = 1
        Else
            objLancamento.Data.FieldByName("idFuncionalidade").AsInteger = 95
        End If

        ' The reversal flag is set, and both sequence fields point at the movement being reversed.
        objLancamento.Data.FieldByName("idEstorno").AsInteger = 1
        objLancamento.Data.FieldByName("nrSequenciaSistema").AsInteger = parEstornoDTO.nrSequencia
        objLancamento.Data.FieldByName("nrSequenciaEstorno").AsInteger = parEstornoDTO.nrSequencia
        objLancamento.Data.FieldByName("EstornoComRegra").Value = False

        ' For a 883 movement the screen system history becomes 884, and a zero default history
        ' takes that value too, e.g. cdHistorico 0 ends as 884.
        If objDtoMovimento.cdHistoricoSistema = 883 Then
            objLancamento.Data.FieldByName("cdHistoricoSistemaTela").AsInteger = 884
            If objLancamento.Data.FieldByName("cdHistoricoPadraoTela").AsInteger = 0 Then
                objLancamento.Data.FieldByName("cdHistoricoPadraoTela").AsInteger = objLancamento.Data.FieldByName("cdHistoricoSistemaTela").AsInteger
            End If
        End If

        ' Unlike Lancar, the Executar message is not passed through funTrataMensagem, so any
        ' semicolons stay in it.
        If Not objLancamento.Executar(parMensagem, parOutnrSequenciasGerada) Then

            If (parMensagem = "") Then
                parMensagem = "Não foi possível executar o lançamento contábil."
            End If

            GoTo FuncaoSaida

        ElseIf Not Autenticar(objLancamento, parOutnrSequenciasGerada, parMensagem, parAutenticou) Then

            GoTo FuncaoSaida

        End If

        Estornar = True

' The same cleanup applies to all exits, and the movement object and DTO are released as well.
FuncaoSaida:
        On Error Resume Next

        objLancamento = Nothing
        objMovimento = Nothing
        objDtoMovimento = Nothing

        Exit Function

L1:
        parMensagem = "Ocorreu problema ao executar o estorno do lançamento contábil."

    End Function

    ''' <summary>
    ''' A printing problem only sets parMensagem, and the method still returns True, so callers see
    ''' success and must check parMensagem and parAutenticou to detect it.
    ''' </summary>
    Private Function Autenticar(parObjLancamento As clsLancamentoContabil, parSequencias As String, ByRef parMensagem As String, ByRef parAutenticou As Boolean) As Boolean

        Dim objAutenticadora As New AutenticadoraServico()

        ' The service sets parAutenticou directly through the ByRef argument.
        If (Not objAutenticadora.ImprimirAutenticacaoDocumento(parObjLancamento, parSequencias, parAutenticou)) Then
            parMensagem = "Autenticação de documento apresentou problemas."
        End If

        Return True
    End Function


End Class
