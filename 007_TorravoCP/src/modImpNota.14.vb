' Builds the printable data for a liquidation note. MontaNotaLiquidacao reads the field layout of
' form 8 for a management unit and computes each field from the amounts, the due date and a newly
' drawn note number. It stores any value that is not yet present in MovimentoNota under form 12,
' then passes control to MontaNotaAImprimir. The helpers around it check for an existing
' NOTAAIMPRIMIR row, open a supplier's default bank account, fill operator fields and read one
' entry of the locRetencoes array by position. They share module-level state:
' snpConfiguracaoFormulario carries the current field row, snpMovimento the current movement and
' snpCtaCorrenteFornecedor the account result, while glbSQL and glbRetorno hold the last statement
' and the error text.
Imports System.Data.SqlClient
Imports SULibrary

Partial Public Module modImpNota
    '------------- VARIAVEIS GLOBAIS ---------------

#Region "FUNCOES AUXILIARES - Emissao Nota de Liquidacao"
    ''' <summary>
    ''' Returns True when NOTAAIMPRIMIR already holds a row with the same ten key values. It returns
    ''' False only when the query opens and comes back empty.
    ''' </summary>
    Private Function funVerificaRegistroRepetidoNota(ByVal parCdUnidadeGestora As Short,
                                                     ByVal paridFormularioGerador As Short,
                                                     ByVal parDtAnoEmissao As Short,
                                                     ByVal parnrEmpenho As String,
                                                     ByVal parnrSequenciaSubEmpenho As Short,
                                                     ByVal parnrPaginaCampoGerador As Short,
                                                     ByVal parnrLinhaCampoGerador As Short,
                                                     ByVal parnrColunaCampoGerador As Short,
                                                     ByVal parcdCampoGerador As Short,
                                                     ByVal parnrViaCampoGerador As Integer) As Boolean

        Dim locSQL As String
        Dim locRetono As Boolean
        Dim locRec As VBLibrary.DAORecordset

        locSQL = "SELECT 1 FROM NOTAAIMPRIMIR "
        ' The result starts as True and is cleared only inside the branch below, so a query that
        ' does not open is reported as a repeat.
        locRetono = True

        ' Numeric keys are concatenated straight into the text, and only the string nrEmpenho goes
        ' through funSQLAjustaString. The negated result compared to zero passes when the call
        ' returns success.
        If (Not SULibrary.modSUSQL.supCreateRecordset(locSQL +
                                              " WHERE cdUnidadeGestora = " & parCdUnidadeGestora &
                                              "   AND idFormularioGerador = " & paridFormularioGerador &
                                              "   AND dtAnoEmissao = " & parDtAnoEmissao &
                                              "   AND nrEmpenho = " & modFuncoesString.funSQLAjustaString(parnrEmpenho) &
                                              "   AND nrSequenciaSubempenho = " & parnrSequenciaSubEmpenho &
                                              "   AND nrPaginaCampoGerador = " & parnrPaginaCampoGerador &
                                              "   AND nrLinhaCampoGerador = " & parnrLinhaCampoGerador &
                                              "   AND nrColunaCampoGerador = " & parnrColunaCampoGerador &
                                              "   AND cdCampoGerador = " & parcdCampoGerador &
                                              "   AND nrViaCampoGerador = " & parnrViaCampoGerador,
                        0, Nothing,
                        modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpOpenForwardOnly, 2, locRec)) = 0 Then

            ' A forward-only recordset that is at EOF right after opening has no matching row. The
            ' recordset is closed in this branch, where it was opened.
            If locRec.EOF = True Then locRetono = False
            locRec.Close()
        End If

        funVerificaRegistroRepetidoNota = locRetono
    End Function

    ''' <summary>
    ''' Returns True only when every field write and MontaNotaAImprimir succeed. A failed query
    ''' makes it return False and leaves parMensagemErro unchanged; only a failure of
    ''' MontaNotaAImprimir copies glbRetorno into that message. parUGConfigFormulario chooses whose
    ''' form layout is used, while parCdUnidadeGestora and parNrSequencia key the stored values.
    ''' </summary>
    Public Function MontaNotaLiquidacao(ByVal parCdUnidadeGestora As Short,
                                        ByVal parNrSequencia As Integer,
                                        ByVal parnrSequencia2 As Integer,
                                        ByVal parNrSequenciaEstorno As Integer,
                                        ByVal parUGConfigFormulario As Short,
                                        ByVal parVlEmpenhado As Decimal,
                                        ByVal parVlLiquidado As Decimal,
                                        ByVal parValor As Decimal,
                                        ByVal parVlAnulado As Decimal,
                                        ByVal parVlPago As Decimal,
                                        ByVal parDtVencimento As String,
                                        ByVal parSistemaOrigem As GARMETIX.Financeira.Dominio.enumSistemaOrigem,
                                        ByRef parMensagemErro As String) As Boolean

        Dim locIdSequenciaEmpenhoUG As Short
        Dim locRecMovimentoNota As VBLibrary.DAORecordset
        Dim locNrNotaLiquidacao As Integer
        ' Numbering defaults to the note's own unit, and the branch below can switch it.
        Dim locCdUGNumeracao As Short = parCdUnidadeGestora
        Dim locUGServico As New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)

        SULibrary.modSULIB.glbRetorno = ""

        Dim locUGViewModel As GARMETIX.Financeira.Aplicacao.UnidadeGestoraViewModel

        ' For institution type 1, a unit whose idSequenciaEmpenhoUG is 1 numbers its notes under
        ' glbCdUgCriacao instead of its own code. If Obter returns Nothing, the flag stays 0 and
        ' the unit's own code is kept.
        If modConstantesGerais.glbTipoInstituicao = 1 Then
            locUGViewModel = locUGServico.Obter(parCdUnidadeGestora, modConstantesGerais.glbDatabaseMvtoODBC, False, False)
            If locUGViewModel IsNot Nothing Then
                locIdSequenciaEmpenhoUG = CShort(locUGViewModel.idSequenciaEmpenhoUG)
            End If
            If locIdSequenciaEmpenhoUG = 1 Then
                locCdUGNumeracao = CShort(Val(modConstantesGerais.glbCdUgCriacao))
            End If
        End If

        ' The next number for the exercise glbExercicio is drawn before any field is processed. It
        ' is taken even when field 601 is not in the layout or a later step fails.
        locNrNotaLiquidacao = modControleNumeracao.fugObterProximaNumeracao(GARMETIX.Financeira.Dominio.enumProximaNumeracao.NotaLiquidacao, CShort(modConstantesGerais.glbExercicio), locCdUGNumeracao)

        Dim locConteudo As String = ""

        ' Only these eighteen field codes are read, and each of them has a branch in the loop
        ' below.
        SULibrary.modSULIB.glbSQL = "Select * from ConfiguracaoFormulario where idFormularioGerador = 8 AND cdCampoGerador IN (278,279,286,287,289,291,293,294,295,296,297,48,49,325,326,327,328,601)"
        SULibrary.modSULIB.glbSQL &= " AND cdUnidadeGestora = " & parUGConfigFormulario

        ' The layout is loaded into the module-level snpConfiguracaoFormulario, and a failed open
        ' returns False.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 2048, modConstantesGerais.glbDatabaseCP, modConstantesGerais.glbDataBaseCPODBC, SULibrary.TipoRecordset.tpOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpConfiguracaoFormulario) Then
            Exit Function
        End If

        Do While Not snpConfiguracaoFormulario.EOF
            locConteudo = ""

            If snpConfiguracaoFormulario("cdCampoGerador").Value = 278 Then
                locConteudo = CStr(parVlLiquidado)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 279 Then
                ' Balance still to liquidate, counting the current amount parValor as already
                ' liquidated. Example: empenhado 1000, anulado 100, liquidado 300 and valor 200
                ' give 1000 - 100 - (300 + 200) = 400.
                locConteudo = CStr(parVlEmpenhado - parVlAnulado - (parVlLiquidado + parValor))
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 286 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 295 Then
                locConteudo = CStr(parVlEmpenhado)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 287 Then
                ' Balance still unpaid. With the same numbers and pago 150, this is 1000 - 100 -
                ' 150 = 750.
                locConteudo = CStr(parVlEmpenhado - parVlAnulado - parVlPago)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 289 Then
                ' Total liquidated after this note, which is 300 + 200 = 500 in the example.
                locConteudo = CStr(parVlLiquidado + parValor)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 291 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 297 Then
                locConteudo = CStr(parVlPago)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 293 Then
                ' Amount liquidated but not yet paid after this note: 300 + 200 - 150 = 350. Codes
                ' 291 and 297 both show parVlPago, just as 286 and 295 both show parVlEmpenhado.
                locConteudo = CStr(parVlLiquidado + parValor - parVlPago)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 294 Then
                locConteudo = CStr(parVlAnulado)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 296 Then
                ' Net value of the note. The module-level locTotalRetencoes must already hold the
                ' withholding total, so valor 200 with retentions of 30 gives 170.
                locConteudo = CStr(parValor - locTotalRetencoes)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 48 Then
                locConteudo = CStr(parnrSequencia2)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 49 Then
                locConteudo = CStr(parNrSequenciaEstorno)
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 325 Then
                ' Field 325 keeps the due-date text as it was given. Fields 326 to 328 split it
                ' with CDate under the current culture, and an empty date leaves them empty so
                ' they are skipped.
                locConteudo = parDtVencimento
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 326 Then
                If parDtVencimento <> "" Then
                    locConteudo = CStr(Day(CDate(parDtVencimento)))
                End If
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 327 Then
                If parDtVencimento <> "" Then
                    locConteudo = CStr(Month(CDate(parDtVencimento)))
                End If
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 328 Then
                If parDtVencimento <> "" Then
                    locConteudo = CStr(Year(CDate(parDtVencimento)))
                End If
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 601 Then
                locConteudo = CStr(locNrNotaLiquidacao)
            End If

            ' Empty or blank content is never written, so no MovimentoNota row exists for those
            ' fields.
            If Trim(locConteudo) <> "" Then
                SULibrary.modSULIB.glbSQL = "SELECT cdUnidadeGestora FROM MovimentoNota"
                SULibrary.modSULIB.glbSQL &= " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
                SULibrary.modSULIB.glbSQL &= " AND nrSequencia = " & parNrSequencia
                SULibrary.modSULIB.glbSQL &= " AND idFormularioGerador = 12"
                ' Stored values are keyed by unit, sequence, form 12 and field code, although the
                ' layout above was read from form 8.
                SULibrary.modSULIB.glbSQL &= " AND cdCampoGerador = " & snpConfiguracaoFormulario("cdCampoGerador").Value

                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 2048, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, locRecMovimentoNota) Then
                    ' A failed lookup returns False at once.
                    Exit Function
                End If

                ' A row that is already present is left as it is. A repeated call for the same
                ' sequence therefore does not overwrite earlier content, including the note number
                ' in field 601.
                If locRecMovimentoNota.EOF Then
                    SULibrary.modSULIB.glbSQL = "INSERT INTO MovimentoNota ("
                    SULibrary.modSULIB.glbSQL &= "cdUnidadeGestora"
                    SULibrary.modSULIB.glbSQL &= ", nrSequencia"
                    SULibrary.modSULIB.glbSQL &= ", idFormularioGerador"
                    SULibrary.modSULIB.glbSQL &= ", cdCampoGerador"
                    SULibrary.modSULIB.glbSQL &= ", dsConteudo) "
                    SULibrary.modSULIB.glbSQL &= "VALUES ("
                    SULibrary.modSULIB.glbSQL &= CStr(parCdUnidadeGestora)
                    SULibrary.modSULIB.glbSQL &= ", " & parNrSequencia
                    SULibrary.modSULIB.glbSQL &= ", 12"
                    SULibrary.modSULIB.glbSQL &= ", " & snpConfiguracaoFormulario("cdCampoGerador").Value
                    ' The content is wrapped in double quotes and passed through supDuplicaAspas.
                    ' Decimal values arrive here as CStr text in the current culture.
                    SULibrary.modSULIB.glbSQL &= ", """ & SULibrary.modSULIB.supDuplicaAspas(locConteudo) & """"
                    SULibrary.modSULIB.glbSQL &= ")"

                    ' When the insert fails, both open recordsets are closed before the function
                    ' returns False.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 2048, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.tpExecute, SULibrary.modSUSQL.glbPlataforma) Then
                        snpConfiguracaoFormulario.Close()
                        locRecMovimentoNota.Close()
                        Exit Function
                    End If
                End If

                locRecMovimentoNota.Close()
            End If

            snpConfiguracaoFormulario.MoveNext()
        Loop

        snpConfiguracaoFormulario.Close()

        SULibrary.modSULIB.glbRetorno = ""
        ' glbRetorno was cleared just before this call, so any text found afterwards comes from
        ' MontaNotaAImprimir, and that text becomes parMensagemErro.
        If Not MontaNotaAImprimir(GARMETIX.Financeira.Dominio.CodigoImpressaoNotaImprimir.NotaLiquidacao, GARMETIX.Financeira.Dominio.CodigoImpressaoFormularioConfiguracao.NotaLiquidacao, parCdUnidadeGestora, parNrSequencia, False, 0, False, False, 0, parSistemaOrigem) Then
            parMensagemErro = SULibrary.modSULIB.glbRetorno
        Else
            MontaNotaLiquidacao = True
        End If
    End Function

    ''' <summary>
    ''' Opens into snpCtaCorrenteFornecedor the supplier's default bank account (PADRAO = 'S') for
    ''' glbCdUgCriacao and the cdFornecedor of the current snpMovimento row, so that recordset must
    ''' be positioned first. It returns False only when supConsultaSQL fails, and an empty result
    ''' still returns True.
    ''' </summary>
    Private Function FunAbrirConsultaContaCorrenteFornecedor() As Boolean
        Dim locSQL As String

        locSQL = ""
        ' LEFT JOINs keep the account row when its bank, agency or account type is not registered,
        ' and COALESCE turns each missing name into an empty string.
        locSQL = locSQL & "SELECT Conta.cdBanco, COALESCE(Banco.nmBanco,'') nmBanco, "
        locSQL = locSQL & "      Conta.cdAgencia, Conta.dgAgencia, COALESCE(Agencia.nmAgencia, '') nmAgencia,"
        locSQL = locSQL & "      Conta.cdContaCorrente, Conta.dgContaCorrente,"
        locSQL = locSQL & "      Conta.cdTipoContaCorrente, COALESCE(TipoContaCorrente.dsTipoContaCorrente, '') dsTipoContaCorrente"
        locSQL = locSQL & " FROM ContaCorrenteFornecedor Conta"
        locSQL = locSQL & " LEFT JOIN Banco ON (Conta.cdBanco = Banco.cdBanco)"
        locSQL = locSQL & " LEFT JOIN Agencia ON (Conta.cdBanco = Agencia.cdBanco AND Conta.cdAgencia = Agencia.cdAgencia)"
        ' Account types are looked up per bank, matching the account's cdBanco to cdBancoBacen
        ' together with the type code.
        locSQL = locSQL & " LEFT JOIN TipoContaCorrente ON (Conta.cdBanco = TipoContaCorrente.cdBancoBacen AND Conta.cdTipoContaCorrente = TipoContaCorrente.cdTipoContaCorrente)"
        locSQL = locSQL & String.Format(" WHERE Conta.cdUnidadeGestora = {0}", glbCdUgCriacao)
        locSQL = locSQL & String.Format("   AND Conta.cdFornecedor = {0}", snpMovimento("cdFornecedor").Value)
        locSQL = locSQL & "    AND Conta.PADRAO = 'S'"

        If Not SULibrary.modSUSQL.supConsultaSQL(locSQL, 512, glbDataBaseCPODBC, snpCtaCorrenteFornecedor) Then
            funAbrirConsultaContaCorrenteFornecedor = False
            Exit Function
        End If

        ' VB names are case-insensitive, so this assignment sets the return value of
        ' FunAbrirConsultaContaCorrenteFornecedor.
        funAbrirConsultaContaCorrenteFornecedor = True

    End Function

#End Region
#Region "FUNCOES AUXILIARES - Emissao Nota de Liquidacao"

    ''' <summary>
    ''' Fills operator values for the current snpConfiguracaoFormulario row, so the caller must
    ''' position that recordset first. Code 901 goes to locvlCampo, and codes 902 to 905 go to
    ''' locDsConstante through funBuscaDadosOperador selectors 1 to 4. For 905 the value is padded
    ''' to eleven digits and then masked, so 1234567890 becomes 012.345.678-90.
    ''' </summary>
    Public Function MontaOperador() As Boolean
        If snpConfiguracaoFormulario("cdCampoGerador").Value = 901 Then
            '-- "Codigo do usuario logado no sistema"
            locvlCampo = glbCdUsuario
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 902 Then
            '-- "Nome do usuario logado no sistema"
            locDsConstante = funBuscaDadosOperador(1, glbCdUsuario, False)
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 903 Then
            '-- "Nome de guerra do usuario logado no sistema"
            locDsConstante = funBuscaDadosOperador(2, glbCdUsuario, False)
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 904 Then
            '-- "Telefone do usuario logado no sistema"
            locDsConstante = funBuscaDadosOperador(3, glbCdUsuario, False)
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 905 Then
            '-- "CPF do usuario logado no sistema"
            locDsConstante = VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(funBuscaDadosOperador(4, glbCdUsuario, False), "00000000000", 0, 0), "&&&.&&&.&&&-&&", 0, 0)
        End If

        ' Any other field code leaves both variables unchanged, and the function returns True in
        ' every case.
        MontaOperador = True
    End Function

    ''' <summary>
    ''' Describes the entry at one position of the module-level locRetencoes array. The value, type
    ''' and history helpers below use the same index, so together they describe one withholding row.
    ''' Positions past the upper bound give "".
    ''' </summary>
    Private Function FunObterDescricaoContaRetencao(ByVal parPosicaoArray As Short) As String

        If VBLibrary.VB6ArrayMethods.UBound6(locRetencoes, 1) < parPosicaoArray Then
            FunObterDescricaoContaRetencao = ""
        ElseIf Val(locRetencoes(parPosicaoArray).idContaContabil.Value) = 1 Then
            If Val(locRetencoes(parPosicaoArray).cdContaContabil.Value) = 0 Then
                FunObterDescricaoContaRetencao = ""
            Else
                FunObterDescricaoContaRetencao = Val(locRetencoes(parPosicaoArray).cdContaContabil.Value) & "-" & funBuscaContaContabil(CInt(locRetencoes(parPosicaoArray).cdContaContabil.Value), 9999, False, #12/30/1899#, False)
            End If
        ElseIf Val(locRetencoes(parPosicaoArray).cdContaContabil.Value) > 0 Then
            ' Other entries with a positive code show only the revenue description from
            ' funBuscadsReceita, without the code in front.
            FunObterDescricaoContaRetencao = funBuscadsReceita(CInt(locRetencoes(parPosicaoArray).cdContaContabil.Value), 9999, False)
        Else
            ' A code that is not positive yields a single space, which differs from the ""
            ' returned for an out-of-range position.
            FunObterDescricaoContaRetencao = " "
        End If

    End Function

    ''' <summary>
    ''' Returns the withheld amount only when the entry has a positive cdContaContabil, whatever its
    ''' idContaContabil.
    ''' </summary>
    Private Function FunObterValorRetencao(ByVal parPosicaoArray As Short) As Decimal

        If VBLibrary.VB6ArrayMethods.UBound6(locRetencoes, 1) < parPosicaoArray Then
            ' Nothing converts to 0 for a Decimal, so both an out-of-range position and an entry
            ' without an account return 0.
            FunObterValorRetencao = Nothing
        ElseIf Val(locRetencoes(parPosicaoArray).cdContaContabil.Value) > 0 Then
            FunObterValorRetencao = CDec(locRetencoes(parPosicaoArray).vlRetencao)
        Else
            FunObterValorRetencao = 0D
        End If

    End Function

    ''' <summary>
    ''' Classifies every entry within the bounds, including entries with no account code. Only an
    ''' idContaContabil of 1 counts as extra-budgetary.
    ''' </summary>
    Private Function FunObterDescricaoTipoRetencao(ByVal parPosicaoArray As Short) As String

        If VBLibrary.VB6ArrayMethods.UBound6(locRetencoes, 1) < parPosicaoArray Then
            FunObterDescricaoTipoRetencao = ""
        ElseIf Val(locRetencoes(parPosicaoArray).idContaContabil.Value) = 1 Then
            FunObterDescricaoTipoRetencao = "Extraorçamentária"
        Else
            FunObterDescricaoTipoRetencao = "Orçamentária"
        End If

    End Function

    ''' <summary>
    ''' Returns the entry's dsComplHistorico unchanged, or "" for a position past the upper bound.
    ''' </summary>
    Private Function FunObterComplementoHistoricoRetencao(ByVal parPosicaoArray As Short) As String

        If VBLibrary.VB6ArrayMethods.UBound6(locRetencoes, 1) < parPosicaoArray Then
            FunObterComplementoHistoricoRetencao = ""
        Else
            FunObterComplementoHistoricoRetencao = locRetencoes(parPosicaoArray).dsComplHistorico
        End If

    End Function
#End Region

End Module
