' Supports the settlement document screen held in glfFormulario. It reads commitment (Empenho) and
' supplier data from the movement ODBC database into form controls and ByRef outputs. It shows,
' hides and enables controls according to the settlement type and the state in glbUFPrefeitura,
' maps combo text to stored codes through shared clsContainer lists, checks NFe keys and document
' types, and checks for duplicate documents and deletes attachments through
' DocumentoLiquidacaoServico. Most methods share the module fields glfUnidadeGestora, glfEmpenho,
' glfAnoEmissao, glfSequencia, glfTipoDocumento and glfNumeroDocumento, so those must be filled
' before the duplicate check or the attachment deletion is called.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Data.Odbc
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modLIB_Recordset
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dominio.Core.Helpers
Imports GARMETIX.Financeira.Utils


Partial Public Class clsDoctoLiquidacao

#Region "VARIÁVEIS INTERNAS"

#End Region


    ''' <summary>
    ''' Takes one of two paths. When the type is 0, the state is SC and the exercise is 2016 or
    ''' later, it reads the commitment, derives the modality and element from category levels 3 and
    ''' 4, and fills the supplier code. Any other combination only fills the supplier code and name.
    ''' If the first path finds no commitment, it warns, returns focus to txtNrEmpenho and exits
    ''' with both outputs left at 0.
    ''' </summary>
    Public Sub subPegaDadosEmpenho(ByRef glfModalidadeAplicacao As Integer,
                                    ByRef glfElementoDespesa As Integer,
                                    parTipoLiquidacao As Integer,
                                    parCdUG As Integer,
                                    parNrEmpenho As String,
                                    parDtAnoEmissao As Integer)
        'O valor de empenho retorna antes por referencia, pois já e inicializado automaticamente, então quando a consulta nao retorna registros
        'O valor permanecia set no controle, por isso foi desta forma, para manter a mesma lógica, e consequentemente nao interagir com a alteração antes feita para setar os valores a null
        Dim rsTemp As DAORecordset
        Dim rsOBDespesa As DAORecordset
        Dim sqlTemp As AutoStringBuilder

        ' Assigning Nothing to an Integer gives 0, so callers get 0 when no row supplies values
        ' instead of whatever the variable held before the call.
        glfModalidadeAplicacao = Nothing
        glfElementoDespesa = Nothing

        'Pega dados do Empenho
        If parTipoLiquidacao = 0 AndAlso glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016 Then

            sqlTemp = "SELECT cdUnidadeGestora, cdDespesaSecundaria, cdDespesa, cdfornecedor FROM Empenho"
            sqlTemp &= " WHERE cdUnidadeGestora = " & CStr(parCdUG) & " AND dtAnoEmissao = " & CStr(parDtAnoEmissao)
            ' The trimmed number is left-padded with zeros to six characters, so "123" becomes
            ' "000123" and a six-character number gets nothing added. Single quotes are doubled so
            ' the value stays inside the SQL literal.
            sqlTemp &= " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'"

            If supConsultaSQL(CStr(sqlTemp), enuTipoCursor.CursorTipoPadrao, glbDatabaseMvtoODBC, rsTemp) Then

                ' No matching commitment: the record set is closed before the early exit, because
                ' the Close further down is never reached on this path.
                If rsTemp.EOF Then
                    '[ Empenho não Cadastrado | txtNrEmpenho]
                    supSMsgBox("Empenho não Cadastrado.", vbInformation)
                    supVoltaCampo(glfFormulario.txtNrEmpenho)

                    rsTemp.Close()
                    Exit Sub
                End If

                ' The category lookup runs only for commitments issued in the current exercise. A
                ' secondary expense code above zero takes precedence, so its categories win over
                ' those of the main expense.
                If parDtAnoEmissao = glbExercicio Then

                    If rsTemp("cdDespesaSecundaria").Value > CInt(0) Then
                        sqlTemp = "SELECT cdCategoriaNivel3, cdCategoriaNivel4 FROM DespesaSecundaria"
                        sqlTemp &= " WHERE cdUnidadeGestora = " & rsTemp("cdUnidadeGestora").Value
                        sqlTemp &= " AND cdDespesaSecundaria = " & rsTemp("cdDespesaSecundaria").Value
                    Else
                        sqlTemp = "SELECT cdCategoriaNivel3, cdCategoriaNivel4 FROM Despesa"
                        sqlTemp &= " WHERE cdUnidadeGestora = " & rsTemp("cdUnidadeGestora").Value
                        sqlTemp &= " AND cdDespesa = " & rsTemp("cdDespesa").Value
                    End If

                    If supConsultaSQL(CStr(sqlTemp), enuTipoCursor.CursorTipoPadrao, glbDatabaseMvtoODBC, rsOBDespesa) Then

                        ' When the expense row is missing, the outputs keep the 0 set at the
                        ' start, while the supplier code below is still written.
                        If Not rsOBDespesa.EOF Then
                            glfModalidadeAplicacao = rsOBDespesa("cdCategoriaNivel3").Value
                            glfElementoDespesa = rsOBDespesa("cdCategoriaNivel4").Value
                        End If

                        rsOBDespesa.Close()
                    End If
                ElseIf rsTemp("idPortaria42Restos").Value = 2 Then
                    glfModalidadeAplicacao = Val(Mid(rsTemp("cdCategoriaRestos").Value, 3, 2))
                    glfElementoDespesa = Val(Mid(rsTemp("cdCategoriaRestos").Value, 5, 2))
                End If

                ' This path sets only the supplier code, not the Description that the other path
                ' also fills.
                glfFormulario.mskCdFornecedor.Text = rsTemp("cdfornecedor").Value

                rsTemp.Close()
            End If

        Else

            ' Joins the commitment to QueryFornecedor so one query returns both the supplier code
            ' and its name. When no row matches, the controls keep their previous contents and
            ' both outputs stay 0.
            sqlTemp = "SELECT E.cdfornecedor, Q.nmFornecedor from empenho E, QueryFornecedor  Q " &
                             "where nrempenho =  '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(parNrEmpenho)), "0") & Replace(Trim(parNrEmpenho), "'", "''") & "'" &
                             " AND E.cdUnidadeGestora = " & CStr(parCdUG) & " AND E.dtAnoEmissao =  " & parDtAnoEmissao &
                             " AND E.cdFornecedor = Q.cdFornecedor"

            If supConsultaSQL(CStr(sqlTemp), enuTipoCursor.CursorTipoPadrao, glbDatabaseMvtoODBC, rsTemp) Then
                If Not rsTemp.EOF Then
                    glfFormulario.mskCdFornecedor.Text = rsTemp("cdfornecedor").Value
                    glfFormulario.mskCdFornecedor.Description = rsTemp("nmFornecedor").Value
                End If
                rsTemp.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Configures the form passed in. CBool(glfTipoDoctoLiquidacao) shows the year controls for any
    ''' nonzero type. The Verba type hides the sub-commitment, the expense labels and the settlement
    ''' date, and relabels the number field.
    ''' </summary>
    Public Sub ConfigFormByTipoLiquidacao(parFormulario As frmDocumentoLiquidacao, Optional ByVal parAjustarTamanhoForm As Boolean = False)
        Dim lRetorno As Boolean = (glbUFPrefeitura = "PR")
        parFormulario.mskCdDespesa.Visible = False
        parFormulario.SpndtAnoEmissao.Visible = CBool(glfTipoDoctoLiquidacao)
        parFormulario.mskdtAnoEmissao.Visible = CBool(glfTipoDoctoLiquidacao)

        'Item: 07 - 1251635 - Alterar os docs de crédito para respeitar a Tabela Financeira.
        parFormulario.mskNrSubempenho.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        parFormulario.lblDespesa.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        parFormulario.lblcdCategoria.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        parFormulario.lbldsContaDespesa.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)

        parFormulario.mskdtLiquidacao.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        parFormulario.txtnrLiquidacao.Caption = If(glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba, "Lançamento", "Número Liquidação:")

        ' Type 0 leaves the expense labels visible but disabled, so they can be read but not
        ' changed.
        If (glfTipoDoctoLiquidacao = 0) Then
            parFormulario.lblDespesa.Enabled = False
            parFormulario.lblcdCategoria.Enabled = False
            parFormulario.lbldsContaDespesa.Enabled = False
        Else
            parFormulario.lblDespesa.Enabled = True
            parFormulario.lblcdCategoria.Enabled = True
            parFormulario.lbldsContaDespesa.Enabled = True
        End If

        ' PR shows its series, fuel, tyre, object and responsible-person controls. Every other
        ' state gets the AIDF and due-date controls instead.
        parFormulario.cboTipoSerieDocFiscal.Visible = lRetorno
        parFormulario.lblSerie.Visible = lRetorno
        parFormulario.txtQtCombustivel.Visible = lRetorno
        parFormulario.mskQtdPneus.Visible = lRetorno
        parFormulario.cboTipoObjeto.Visible = lRetorno
        parFormulario.lblTipoObjeto.Visible = lRetorno
        parFormulario.mskResponsavelLiquidacao.Visible = lRetorno
        parFormulario.txtNrAIDF.Visible = Not lRetorno
        parFormulario.mskDtVencimento.Visible = Not lRetorno

        If Not lRetorno Then
            parFormulario.txtdsSerie.Caption = "Número de Série"
            ' The height is reduced from its current value, so each call with
            ' parAjustarTamanhoForm set to True outside PR shrinks the form again by the
            ' responsible control's height plus 420.
            If parAjustarTamanhoForm Then
                parFormulario.Height = parFormulario.Height - (parFormulario.mskResponsavelLiquidacao.Height + 420)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the same visibility rules to glfFormulario. Outside PR it also moves txtdsSerie to
    ''' (430, 42) and hides the reversal, NF model, authorization, ICMS, CST and series fields.
    ''' </summary>
    Public Sub ConfigFormByDoctoLiquidacao(Optional ByVal parAjustarTamanhoForm As Boolean = False)

        Dim lRetorno As Boolean = (glbUFPrefeitura = "PR")

        glfFormulario.mskCdDespesa.Visible = False
        glfFormulario.SpndtAnoEmissao.Visible = CBool(glfTipoDoctoLiquidacao)
        glfFormulario.mskdtAnoEmissao.Visible = CBool(glfTipoDoctoLiquidacao)

        'Item: 07 - 1251635 - Alterar os docs de crédito para respeitar a Tabela Financeira.
        glfFormulario.mskNrSubempenho.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        glfFormulario.lblDespesa.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        glfFormulario.lblcdCategoria.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        glfFormulario.lbldsContaDespesa.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)

        glfFormulario.mskdtLiquidacao.Visible = Not (glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba)
        glfFormulario.txtnrLiquidacao.Caption = If(glfTipoDoctoLiquidacao = TipoLiquidacaoEnum.Verba, "Lançamento", "Número Liquidação:")

        If (glfTipoDoctoLiquidacao = 0) Then
            glfFormulario.lblDespesa.Enabled = False
            glfFormulario.lblcdCategoria.Enabled = False
            glfFormulario.lbldsContaDespesa.Enabled = False
        Else
            glfFormulario.lblDespesa.Enabled = True
            glfFormulario.lblcdCategoria.Enabled = True
            glfFormulario.lbldsContaDespesa.Enabled = True
        End If

        glfFormulario.cboTipoSerieDocFiscal.Visible = lRetorno
        glfFormulario.lblSerie.Visible = lRetorno
        glfFormulario.txtQtCombustivel.Visible = lRetorno
        glfFormulario.mskQtdPneus.Visible = lRetorno
        glfFormulario.cboTipoObjeto.Visible = lRetorno
        glfFormulario.lblTipoObjeto.Visible = lRetorno
        glfFormulario.mskResponsavelLiquidacao.Visible = lRetorno
        glfFormulario.txtNrAIDF.Visible = Not lRetorno
        glfFormulario.mskDtVencimento.Visible = Not lRetorno

        If Not lRetorno Then
            glfFormulario.txtdsSerie.Caption = "Número de Série"
            glfFormulario.txtdsSerie.Location = New Point(430, 42)

            glfFormulario.cboEstorno.Visible = False
            glfFormulario.txtnrModeloNF.Visible = False
            glfFormulario.txtnrAutorizacaoNF.Visible = False
            glfFormulario.txtVlICMSRetido.Visible = False
            glfFormulario.txtVlICMSDestacado.Visible = False
            glfFormulario.mskcdCST.Visible = False
            glfFormulario.txtnrSerie.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Retorna o container de itens do combo informado
    ''' </summary>
    Private Function funGetContainerComboBox(ByVal parComboType As enumComboDoctoLiquidacao) As clsContainer
        ' Returns one of the shared module containers that back the combos. Any combo type not
        ' listed here returns Nothing.
        Select Case parComboType
            Case enumComboDoctoLiquidacao.enuComboOperacao : Return glfOperacoes
            Case enumComboDoctoLiquidacao.enuComboTipoDocumento : Return glfTiposDocumento
            Case enumComboDoctoLiquidacao.enuComboTipoSerieNF : Return glfSeriesNF
            Case enumComboDoctoLiquidacao.enuComboObjeto : Return glfObjetos
        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the row whose "Item" column equals the displayed combo text and returns its "Valor"
    ''' column. Returns -1 when no row has that text.
    ''' </summary>
    Public Function GetComboValue(ByVal parComboText As String, ByVal parComboType As enumComboDoctoLiquidacao) As Int16
        Dim lbContainer As clsContainer

        lbContainer = funGetContainerComboBox(parComboType)

        If lbContainer.Locate("Item", parComboText) Then
            Return lbContainer.FieldByName("Valor").AsInteger
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Checks the fields in a fixed order and reports only the first one missing. Val turns text
    ''' into a number, so "0" or text that does not start with digits counts as missing for the
    ''' sequence, type and series fields. For example, Val("abc") is 0. The series is required only
    ''' in PR.
    ''' </summary>
    Private Function ValidaPropriedades() As Boolean
        Dim lsParametroNulo As String = Nothing

        If glfUnidadeGestora = Nothing Then
            lsParametroNulo = "UnidadeGestora"
        ElseIf glfEmpenho = Nothing Then
            lsParametroNulo = "Empenho"
        ElseIf glfNumeroDocumento = Nothing Then
            lsParametroNulo = "NumeroDocumento"
        ElseIf VB.Val(glfSequencia) = Nothing Then
            lsParametroNulo = "Sequencia"
        ElseIf VB.Val(glfTipoDocumento) = Nothing Then
            lsParametroNulo = "TipoDocumento"
        ElseIf VB.Val(glfNumeroSerieNotaFiscal) = Nothing AndAlso glbUFPrefeitura = "PR" Then
            lsParametroNulo = "NumeroSerieNotaFiscal"
        End If

        If lsParametroNulo <> Nothing Then
            supSMsgBox("Não foi passado parâmetro para variável " & lsParametroNulo, vbInformation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Looks up the attachment id for the document identified by the current key fields.
    ''' ExcluirArquivoAnexado treats 0 as "no attachment".
    ''' </summary>
    Private Function ObterID_ArquivoAnexado() As Integer
        Dim cServico As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico

        Return CInt(cServico.ObterIDArquivoAnexado(CInt(glfUnidadeGestora), glfAnoEmissao, glfEmpenho, glfnrSubempenho, glfSequencia, glfTipoDocumento, glfNumeroDocumento, glbDatabaseMvtoODBC))
    End Function

    ''' <summary>
    ''' The id is read before anything is deleted. The document's attachment link is removed next,
    ''' then the stored file by that id, and finally the selection is cleared and a log entry is
    ''' written with "A". It returns False at the first step that fails, and the steps already done
    ''' stay done.
    ''' </summary>
    Public Function ExcluirArquivoAnexado() As Boolean
        Dim liIdArquivo As Integer = ObterID_ArquivoAnexado()
        Dim cServico As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico

        If liIdArquivo = 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Documento não possui arquivo anexado.")
            Return False
        End If

        If Not cServico.ExcluirArquivoAnexado(CInt(glfUnidadeGestora), glfAnoEmissao, glfEmpenho, glfnrSubempenho, glfSequencia, glfTipoDocumento, glfNumeroDocumento, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Dim cAnexo As AnexaDocumentoSRV = New AnexaDocumentoSRV

        If Not cAnexo.ExcluiArquivo(liIdArquivo) Then
            Return False
        End If

        glfArquivoSelecionado = ""
        glbFuncao = "Documento de Liquidação"
        ' Produces, for example, "Exclusão: Anexo do Documento: 15, Empenho: 000123, UG: 2, Ano:
        ' 2020, Lançamento: 1".
        glbServico = "Exclusão: Anexo do Documento: " & glfNumeroDocumento & ", Empenho: " & glfEmpenho & ", UG: " & glfUnidadeGestora & ", Ano: " & CStr(glfAnoEmissao) & ", Lançamento: " & CStr(glfSequencia)

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            Return False
        End If

        Return True
    End Function

    Public Function PermiteDocumentoLiquidacaoNoEmpenho() As Boolean
        Dim cServico As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico

        Try

            ' RS always allows the document, skipping both the field validation and the duplicate
            ' check.
            If glbUFPrefeitura = "RS" Then
                Return True
            End If

            If Not ValidaPropriedades() Then
                Return False
            Else
                ' The duplicate check includes the NF series, so the same number with a different
                ' series is not reported as existing.
                If cServico.ExisteDocumentoCadastrado(glfUnidadeGestora, glfEmpenho, glfAnoEmissao, glfSequencia, glfTipoDocumento, glfNumeroDocumento, glfNumeroSerieNotaFiscal, glbDatabaseMvtoODBC) Then
                    supSMsgBox("ATENÇÃO: Já existe um documento com mesmo número cadastrado para este empenho.", vbInformation)
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Metodo que deve retornar se e ou nao obrigatorio o preenchimento da chave no DL.
    ''' Para todos e UF ou TipoDocumento != NFe retornara falso, que sera verdadeiro apenas para regras utilizadas e definidas
    ''' </summary>
    Public Function ValidarChaveDeAcessoNFEObrigatorio(parTipoDocumento As Int16) As Boolean
        ' Other states always return False. For example, SC in exercise 2015 with type 1 returns
        ' False, and in 2016 with type 1 or 2 it returns True.
        Dim bRetorno As Boolean = False
        If (glbUFPrefeitura = "PR") Then
            bRetorno = parTipoDocumento = 42

        ElseIf (glbUFPrefeitura = "SC") Then
            bRetorno = glbExercicio >= 2016 AndAlso (parTipoDocumento = 1 Or parTipoDocumento = 2)

        ElseIf (glbUFPrefeitura = "PE") Then
            bRetorno = glbExercicio >= 2017 AndAlso parTipoDocumento = 1

        End If

        Return bRetorno

    End Function

    ''' <summary>
    ''' Spaces are removed before counting, and the count is handed back through parTamanho. An
    ''' empty key or a 44-character key returns False, and any other length returns True. For
    ''' example, "1234 5678" gives a length of 8 and returns True.
    ''' </summary>
    Public Function ValidarChaveNFeDiferentePadrao(ByVal parNrNotaFiscalEletronica As String, ByRef parTamanho As Int16) As Boolean
        Dim lsChaveNfe = Replace(parNrNotaFiscalEletronica, " ", vbNullString)
        Dim llRetorno As Boolean = True

        parTamanho = VB6Methods.Len6(lsChaveNfe)

        If parTamanho = 0 Or parTamanho = 44 Then
            llRetorno = False
        End If

        Return llRetorno
    End Function

    'Atualização - a consulta Link permite digitos e letras com qualquer caracterização.
    Public Function ValidarCaracteresAlfanumericosChaveNFe(ByRef parChaveNFe As String) As Boolean
        Dim lsAlfanum As String = ""

        parChaveNFe = Replace(parChaveNFe, " ", vbNullString)

        Dim tamanho As Int16 = VB6Methods.Len6(parChaveNFe)

        If tamanho = 0 Then
            Return True
        End If

        lsAlfanum = Replace(Space(tamanho), " ", "[0-9A-Za-z]")

        If tamanho > 60 OrElse Not parChaveNFe Like lsAlfanum Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Walks the shared glfTiposDocumento container from its first row, which moves the cursor
    ''' other code also uses. The cursor is left on the matching row, or at EOF when no row has
    ''' TipoValidoNFSe set together with the requested Valor.
    ''' </summary>
    Public Function TipoDocumentosValidoNFSe(parTpDocumento As Int16) As Boolean

        If (glfTiposDocumento.Count > 0) Then
            glfTiposDocumento.MoveFirst()
            Do While Not glfTiposDocumento.EOF
                If (glfTiposDocumento.FieldByName("TipoValidoNFSe").AsBoolean And
                    glfTiposDocumento.FieldByName("Valor").AsShort = parTpDocumento) Then
                    Return True
                End If
                glfTiposDocumento.MoveNext()
            Loop
        End If

        Return False
    End Function

    Public Function funObterIdFuncao(ByVal parUFPrefeitura As String) As Integer

        ' The result depends on glbUFPrefeitura: RO and PA each have their own id, and every other
        ' state gets 3227.
        If glbUFPrefeitura = "RO" Then
            Return 3243
        ElseIf glbUFPrefeitura = "PA" Then
            Return 3241
        End If

        Return 3227

    End Function

    ''' <summary>
    ''' Delegates to the service, passing ParametrosSistema.UFPrefeitura rather than
    ''' glbUFPrefeitura.
    ''' </summary>
    Public Function EhUf_PA_RO() As Boolean
        Dim fDocumentoLiquidacaoServico As New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico

        Return fDocumentoLiquidacaoServico.EhUf_PA_RO(ParametrosSistema.UFPrefeitura)
    End Function

    ''' <summary>
    ''' Enables or disables the header key controls together. The document type, number and lookup
    ''' button change only when parIncluiTipoNrDocumento is True, and otherwise keep their current
    ''' state.
    ''' </summary>
    Public Sub subHabilitaCamposCabecalho(ByVal parVal As Boolean, parIncluiTipoNrDocumento As Boolean)

        glfFormulario.mskcdUG.Enabled = parVal
        glfFormulario.cboEstorno.Enabled = parVal
        glfFormulario.mskdtAnoEmissao.Enabled = parVal
        glfFormulario.SpndtAnoEmissao.Enabled = parVal
        glfFormulario.txtNrEmpenho.Enabled = parVal
        glfFormulario.mskNrSubempenho.Enabled = parVal
        If parIncluiTipoNrDocumento Then
            glfFormulario.lblTipoDocumento.Enabled = parVal
            glfFormulario.cboTipoDocumento.Enabled = parVal
            glfFormulario.txtNrDocumento.Enabled = parVal
            glfFormulario.cmdConsultaDocumento.Enabled = parVal
        End If
    End Sub


End Class
