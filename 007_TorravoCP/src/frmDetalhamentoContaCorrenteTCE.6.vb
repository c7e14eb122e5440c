' Sets up the editor of column 2 of the detail grid for one row, based on the kind of common
' element that row holds. Guard checks first confirm that the row exists in glfCampoValor, that
' the current cell is column 2 of that same row, and that a reload is not in progress. The dataset
' cursor then moves to the row so its element id can be read. The column is reset to a common
' baseline, and a Select Case on the element overrides data type, mask, length, lookup button,
' required flag or a fixed drop-down list. The method ends by right-aligning and redrawing the
' row.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.enumElementoComum
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports Torravo.CP.Module_Util
Imports pDominio = GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.DataModel
Imports SUControls
Imports SULibrary

Partial Public Class frmDetalhamentoContaCorrenteTCE
    Inherits SUForm

    ''' <summary>
    ''' parNrLinha is 1-based and matches both glfCampoValor.Index and the grid's RowIndex. The
    ''' column settings apply to the whole column, not to one row, so the editor always reflects
    ''' whichever row this method configured last.
    ''' </summary>
    Private Sub subConfiguraEdicaoCelulaGrid(ByVal parNrLinha As Short)
        Try

            ' Range guard placed before the Index assignment below. With 5 records, parNrLinha 0
            ' or 6 leaves at once, and the dataset cursor stays where it was. Both comparisons are
            ' plain values, so evaluating both sides with Or causes no side effect.
            If parNrLinha < 1 Or parNrLinha > glfCampoValor.Count Then Exit Sub
            ' Only reconfigures when the user is actually on column 2 of the row passed in. A call
            ' for any other cell or row changes nothing.
            If trgDetalhamento.ColumnIndex <> 2 Then Exit Sub
            If trgDetalhamento.RowIndex <> parNrLinha Then Exit Sub
            ' While glfCarregandoDadosRefaz is set the grid is being refilled, and the column is
            ' left untouched during that time.
            If glfCarregandoDadosRefaz Then Exit Sub

            ' Positions the dataset on the row. The FieldByName read below and the write in the
            ' D/C case both act on this record.
            glfCampoValor.Index = parNrLinha

            Dim EnuElementoComum As pDominio.enumElementoComum
            ' The stored integer id is taken as the enum value. An id that no Case below lists
            ' keeps the baseline settings from the next block.
            EnuElementoComum = glfCampoValor.FieldByName("idElementoComum").AsInteger

            ' Baseline block: the edit attribute at index 1 is off, the column is unlocked, the
            ' mask is five digits, there is no lookup button, the column is a combo, and the value
            ' list is emptied. Each call starts from here, so a previous row's button, list or
            ' required flag does not carry over. Data type and length are not part of the
            ' baseline.
            trgDetalhamento.ColumnEditAttributes(2, 1) = False
            trgDetalhamento.ColumnLocked(2) = False
            ' Required flag comes from funElementoObrigatorio for the element. A few cases below
            ' replace it: the resource source and the account identifier always set it explicitly,
            ' and receipt quota forces it to False.
            trgDetalhamento.ColumnRequired(2) = funElementoObrigatorio(EnuElementoComum)
            trgDetalhamento.ColumnMask(2) = "#####"
            trgDetalhamento.ColumnButton(2) = False
            trgDetalhamento.ColumnType(2) = SUGridColumnType.supCombo
            ' The list count is set to zero so no leftover combo entries remain. Only the NFE,
            ' SICONFI branch and D/C history cases fill the list again.
            trgDetalhamento.VListStyle = CDBLCombo_VListStyleSettings.supVListStyleStandard
            trgDetalhamento.VListDefault = 0
            trgDetalhamento.VListCount = 0

            ' caso queira tratar algum caso especifico para a TCE
            Select Case EnuElementoComum
                ' The resource source uses the mask held in glfMascaraFonteRecurso. It becomes
                ' optional when fugExisteFonteRecursoZero is True and is required otherwise.
                Case enumElementoComum.IdentificadorFonteRecurso
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = glfMascaraFonteRecurso
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnRequired(2) = Not fugExisteFonteRecursoZero
                Case enumElementoComum.IdentificadorProgramaGoverno
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' When the movement parameters use an application code, the column switches to
                    ' free alphanumeric text. Its length then equals the length of
                    ' glfMascaraAplicacao, in place of the numeric data type set just above.
                    If glfParametrosMovimento.UtilizaCodigoAplicacao Then
                        trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                        trgDetalhamento.ColumnMask(2) = ""
                        trgDetalhamento.ColumnLength(2) = glfMascaraAplicacao.Length
                    End If
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.NaturezaReceita, enumElementoComum.NaturezaReceitaAdicional
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' Dots are dropped from the edit mask, but the length on the following line
                    ' replaces each dot with the two characters "\.". For example, a mask "#.#.##"
                    ' gives the mask "####" and a length of 8.
                    trgDetalhamento.ColumnMask(2) = Replace(glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao, ".", "")
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnLength(2) = Len(Replace(glfNaturezaReceita.VigenciaNaturezaReceita.funRetornaMascaraEdicao, ".", "\."))
                Case enumElementoComum.NaturezaDespesa, enumElementoComum.NaturezaDespesaAdicional
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' Same pattern for expense nature, except the mask here is also trimmed. The
                    ' length below is computed from the untrimmed mask.
                    trgDetalhamento.ColumnMask(2) = Trim(Replace(glfNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao, ".", ""))
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnLength(2) = Len(Replace(glfNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao, ".", "\."))
                Case enumElementoComum.CodigoUG
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#####"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.IdentificadorTipoLicitacao, enumElementoComum.TipoInstituicao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "##"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.ViagemChapaEmpresa
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#########"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.NumeroLancamentoContabil
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "###"
                    trgDetalhamento.ColumnButton(2) = True
                ' These six elements share a four-position mask whose last position is "0", and
                ' each has a lookup button.
                Case enumElementoComum.IdentificadorOrigemFonte, enumElementoComum.IdentificadorOrgaoSuperior, enumElementoComum.IdentificadorOrgaoSubordato, enumElementoComum.TipoDestinatario, enumElementoComum.TipoCredor, enumElementoComum.ModalidadeLicitacao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "###0"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.TipoUsuario
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "0"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.SuperavitFinanceiro
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "0"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.Percentual
                    ' Only Percentual, ValorMonetario and NumeroLote turn on the index 1 edit
                    ' attribute that the baseline switched off. All three also use decimal masks
                    ' with two places.
                    trgDetalhamento.ColumnEditAttributes(2, 1) = True
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "##0.00"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.ValorMonetario
                    trgDetalhamento.ColumnEditAttributes(2, 1) = True
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#,###,###,##0.00"
                    trgDetalhamento.ColumnButton(2) = False
                ' Small counters without a lookup button. The "#0" mask shows at least one digit.
                Case enumElementoComum.Quantidade, enumElementoComum.IdentificadorCodigoOrgaoSIAFI
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#0"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.IdentificadorFinalidade, enumElementoComum.IdentificadorSubFuncao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "####"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.MascaraFuncao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnLength(2) = 10
                    trgDetalhamento.ColumnButton(2) = True
                ' These two use no mask, only a length limit of 6, plus a lookup button.
                Case enumElementoComum.ValorOD, enumElementoComum.ValorAP
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 6
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.IdentificadorSetor
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "####"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.CodigoOrgaoSuperior, enumElementoComum.CodigoGestora
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' A unit mask size of exactly 2 gives "#0". Any other value, for example 3,
                    ' gives "##0". The next case applies the same rule using the department mask
                    ' size.
                    trgDetalhamento.ColumnMask(2) = If(glbTamMascaraUnidade = 2, "#0", "##0")
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.CodigoUnidade
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = If(glbTamMascaraDepartamento = 2, "#0", "##0")
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.NumeroLote
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnEditAttributes(2, 1) = True
                    trgDetalhamento.ColumnMask(2) = "#,###,###,##0.00"
                    trgDetalhamento.ColumnButton(2) = False
                ' Every date element listed here shares one date editor with a day/month/year mask
                ' and no lookup button.
                Case enumElementoComum.DataFixa, enumElementoComum.DataBaixaCancelamento, enumElementoComum.DataRecebimento, enumElementoComum.DataVencimento, enumElementoComum.DataEmissao, enumElementoComum.DataCancelamento _
                , enumElementoComum.DataPagamento, enumElementoComum.DataProcesso, enumElementoComum.DataNumerario, enumElementoComum.DataConvenio, enumElementoComum.DataPrestacaoContas, enumElementoComum.DataTransferencia, enumElementoComum.DataConvenioAditamento _
                , enumElementoComum.DataProposta, enumElementoComum.DataApresentacao, enumElementoComum.DataChega, enumElementoComum.DataPrevistaSaida, enumElementoComum.DataSaida, enumElementoComum.DataChegada, enumElementoComum.DataEmpenho, enumElementoComum.DataContemp
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supData
                    trgDetalhamento.ColumnMask(2) = "DD/MM/YYYY"
                    trgDetalhamento.ColumnButton(2) = False
                ' Creditor codes and the beneficiary CPF are taken as free text of up to 16
                ' characters with no lookup button. The two municipality codes below differ only
                ' by having a button.
                Case enumElementoComum.CodigoCredor, enumElementoComum.CodigoCredorFavorecido, enumElementoComum.CpfBeneficiario
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnLength(2) = 16
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.CodigoMunicipioOrindaOrgao, enumElementoComum.CodigoMunicipioDestino
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnLength(2) = 16
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.CodigoUsoReceita
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnLength(2) = 16
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.IdentificadorRestoAPagar
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "##"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.HistoricoSigla
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnLength(2) = 25
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.IdentificadorCodigoEmpresa
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnMask(2) = ""

                ' These five elements take a single-position mask "#" and a lookup button.
                Case enumElementoComum.ControleOrigemRecursoUG, enumElementoComum.IdentificadorOperacaoCredito, enumElementoComum.CodigoEmpresa, enumElementoComum.CodigoInativoAtivo, enumElementoComum.CodigoClassificacao
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#"
                Case enumElementoComum.NumeroConvenioOriginal, enumElementoComum.NumeroConvenio, enumElementoComum.CodigoProjetoAtividade
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' Convention, original convention and project/activity numbers all reuse the
                    ' project/activity mask. Its dots are escaped and its "#" positions become
                    ' "0". For example, "##.###" becomes "00\.000".
                    trgDetalhamento.ColumnMask(2) = Replace(Replace(glfMascaraProjetoAtividade, ".", "\."), "#", "0")
                    trgDetalhamento.ColumnButton(2) = True
                ' Personal and reference codes use the same "#0" mask as the counters, but with a
                ' lookup button.
                Case enumElementoComum.CodigoPessoal, enumElementoComum.CodigoReferenciaDesbloqueio, enumElementoComum.CodigoReferenciaSaldo
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "#0"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.ValorMonetarioD_C
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnLength(2) = 1
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnButton(2) = False
                    ' The D/C value is not typed by the user. It is copied from idTipoValorDC of
                    ' the current accounting entry into this row's idValor. SendKeys then queues a
                    ' Tab without waiting, so focus moves on past the cell.
                    glfCampoValor.FieldByName("idValor").Value = glfLancamentoContabil.FieldByName("idTipoValorDC").AsString
                    Call SendKeys("{TAB}", False)
                ' These identifiers get an empty mask with no length limit and no lookup button.
                Case enumElementoComum.IdentificacaoCredorFornecedor, enumElementoComum.IdentificacaoUnidadeCompradora, enumElementoComum.IdentificacaoTabela, enumElementoComum.IdentificadorSerie, enumElementoComum.IdentificadorContrato
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.IdentificadorConta
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "####"
                    trgDetalhamento.ColumnButton(2) = False
                    ' The account identifier is always optional, whatever funElementoObrigatorio
                    ' returned above.
                    trgDetalhamento.ColumnRequired(2) = False

                Case enumElementoComum.IdentificadorCodigoBeneficio
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "##0"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.CodigoMoeda
                    ' When the prefecture's state is "SC", the currency code is free text of up to
                    ' 16 characters. Any other state gets a nine-digit numeric mask. The reference
                    ' table case below follows the same split, with sixteen digits outside "SC".
                    If glbUFPrefeitura = "SC" Then
                        trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                        trgDetalhamento.ColumnLength(2) = 16
                        trgDetalhamento.ColumnMask(2) = ""
                    Else
                        trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                        trgDetalhamento.ColumnMask(2) = "#########"
                    End If
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.CodigoTabelaReferencia
                    If glbUFPrefeitura = "SC" Then
                        trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                        trgDetalhamento.ColumnLength(2) = 16
                        trgDetalhamento.ColumnMask(2) = ""
                    Else
                        trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                        trgDetalhamento.ColumnMask(2) = "################"
                    End If
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.TipoAgenteRetencao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "##"
                    trgDetalhamento.ColumnButton(2) = True
                Case enumElementoComum.CodigoReceita
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnLength(2) = 16
                    trgDetalhamento.ColumnMask(2) = ""
                    trgDetalhamento.ColumnButton(2) = True
                ' IdentificadorRetencao is written without the enum prefix and resolves through
                ' the Imports of enumElementoComum. It is still compared as the same enum member.
                Case IdentificadorRetencao
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 2
                    trgDetalhamento.ColumnMask(2) = "@"
                    trgDetalhamento.ColumnButton(2) = True

                    ' The lookup button is removed again when the current movement has a non-blank
                    ' idSuperavitFinanceiro after trimming. Otherwise the button set just above
                    ' stays.
                    If Trim(glfMovimentosCC.FieldByName("idSuperavitFinanceiro").AsString) <> "" Then
                        trgDetalhamento.ColumnButton(2) = False
                    End If
                ' Budget unit code and material group both set an explicit length of 6 with
                ' shorter digit masks and no button.
                Case enumElementoComum.CodigoUnidadeOrcamentaria
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 6
                    trgDetalhamento.ColumnMask(2) = "#####"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.GrupoMaterial
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 6
                    trgDetalhamento.ColumnMask(2) = "####"
                    trgDetalhamento.ColumnButton(2) = False
                Case enumElementoComum.CodigoNFE
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnLength(2) = 1
                    trgDetalhamento.ColumnMask(2) = "@"
                    trgDetalhamento.ColumnButton(2) = False
                    ' Fixed two-entry list in icon style. VListData holds the stored value ("S" or
                    ' "N"), VListText holds the shown caption, and the entries are indexed from 1.
                    trgDetalhamento.VListColumn = 2
                    trgDetalhamento.VListStyle = CDBLCombo_VListStyleSettings.supVListStyleIcon
                    trgDetalhamento.VListDefault = 0
                    trgDetalhamento.VListCount = 2
                    trgDetalhamento.VListData(1) = "S"
                    trgDetalhamento.VListText(1) = "Sim"
                    trgDetalhamento.VListData(2) = "N"
                    trgDetalhamento.VListText(2) = "Não"
                Case enumElementoComum.MareCodigoRegiaoEstado
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    ' Level 1 of the SICONFI source/destination mask, with its dots removed, sets
                    ' both the length and the mask, and "#" positions become "0". For example,
                    ' "#.#.###" gives a length of 5 and the mask "00000".
                    trgDetalhamento.ColumnLength(2) = Len(Replace(modFuncoesGrid.fugObteMascaraFonteDestinacaoSICONFI(1), ".", ""))
                    trgDetalhamento.ColumnMask(2) = Replace(Replace(modFuncoesGrid.fugObteMascaraFonteDestinacaoSICONFI(1), ".", ""), "#", "0")
                    trgDetalhamento.ColumnButton(2) = True
                ' Expense type value allows five characters against a four-digit mask, and has a
                ' lookup button.
                Case enumElementoComum.ValorTipoDespesa
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnMask(2) = "####"
                    trgDetalhamento.ColumnLength(2) = 5
                    trgDetalhamento.ColumnButton(2) = True
                ' IdentificadorPoderSICONFI is also written without the enum prefix. It stores the
                ' single digits "1", "2" or "3" from a standard-style three-entry list instead of
                ' a lookup button.
                Case IdentificadorPoderSICONFI
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 1
                    trgDetalhamento.ColumnMask(2) = "0"
                    trgDetalhamento.ColumnButton(2) = False
                    trgDetalhamento.VListColumn = 2
                    trgDetalhamento.VListStyle = CDBLCombo_VListStyleSettings.supVListStyleStandard
                    trgDetalhamento.VListDefault = 0
                    trgDetalhamento.VListCount = 3
                    trgDetalhamento.VListData(1) = CStr(1)
                    trgDetalhamento.VListText(1) = "Executivo"
                    trgDetalhamento.VListData(2) = CStr(2)
                    trgDetalhamento.VListText(2) = "Legislativo"
                    trgDetalhamento.VListData(3) = CStr(3)
                    trgDetalhamento.VListText(3) = "Executivo – RPPS Municipal"
                ' State and foreign tribunal codes are limited to four digits, with a lookup
                ' button.
                Case enumElementoComum.CodigoUF, enumElementoComum.CodigoTribunalExterior
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnLength(2) = 4
                    trgDetalhamento.ColumnMask(2) = "####"
                Case enumElementoComum.NumeroRegistroEstadualMunicipal
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnLength(2) = 6
                    trgDetalhamento.ColumnMask(2) = "#####"
                    trgDetalhamento.ColumnButton(2) = False
                ' Debit/credit history uses the same two-entry icon list as the NFE case, storing
                ' "D" or "C".
                Case enumElementoComum.HistoricoD_C
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supAlfaNumerico
                    trgDetalhamento.ColumnLength(2) = 1
                    trgDetalhamento.ColumnMask(2) = "@"
                    trgDetalhamento.ColumnButton(2) = False
                    trgDetalhamento.VListColumn = 2
                    trgDetalhamento.VListStyle = CDBLCombo_VListStyleSettings.supVListStyleIcon
                    trgDetalhamento.VListDefault = 0
                    trgDetalhamento.VListCount = 2
                    trgDetalhamento.VListData(1) = "D"
                    trgDetalhamento.VListText(1) = "Débito"
                    trgDetalhamento.VListData(2) = "C"
                    trgDetalhamento.VListText(2) = " Crédito"
                ' Receipt quota is one digit with a lookup button, and it is never required.
                Case enumElementoComum.CodigoCotaRecebimento
                    trgDetalhamento.ColumnDataType(2) = SUGridColumnDataType.supMonetario
                    trgDetalhamento.ColumnButton(2) = True
                    trgDetalhamento.ColumnLength(2) = 1
                    trgDetalhamento.ColumnMask(2) = "#"
                    trgDetalhamento.ColumnRequired(2) = False

                ' The cases from here to End Select have no statements. Matching elements keep the
                ' baseline combo, the "#####" mask and no button. Data type and length stay as the
                ' column last had them, because the baseline does not set those two.
                Case enumElementoComum.IdentificadorLicitacao
                Case enumElementoComum.IdentificadorModalidadeLicitacao

                Case enumElementoComum.IdentificadorProcessoLicitatorio
                Case enumElementoComum.NumeroDocumento
                Case enumElementoComum.NumeroProcesso
                Case enumElementoComum.IdentificadorEmpenhoHistorico

                Case enumElementoComum.NaturezaReceitaDeducao
                Case enumElementoComum.NumeroConvenioNota
                Case enumElementoComum.RefAno, enumElementoComum.RefMes
                Case enumElementoComum.CadastroProdutoDARF, enumElementoComum.Chave
                Case enumElementoComum.IdentificadorTermoAcordoConvenio, enumElementoComum.DataConvenio, enumElementoComum.CodigoCredor
                Case enumElementoComum.MareCodigoConfiguracao, enumElementoComum.MareNumeroBem, enumElementoComum.MareCodigoContaAgrupadoraPatrimonial, enumElementoComum.MareCodigoDepartamento
                Case enumElementoComum.MareCodigoDivisao, enumElementoComum.MareCodigoBaixa, enumElementoComum.MareCodigoContaAgrupadora, enumElementoComum.MareCodigoUnidade
                Case enumElementoComum.MareCodigoSubGrupo, enumElementoComum.MareCodigoGrupo
                Case enumElementoComum.identificadorEmpresaV160
                Case enumElementoComum.IdentificadorCronograma


            End Select

            ' Placed after the Select so every element, including those not listed, is
            ' right-aligned. RefreshRow then redraws the row so the new editor settings are shown.
            trgDetalhamento.ColumnAlign(2) = SUGridAlignment.supRight
            trgDetalhamento.RefreshRow = parNrLinha
        Catch ex As Exception
            ' Any failure is translated and shown in a critical OK-only message and is not
            ' rethrown. The caller continues, and the column keeps whatever settings were applied
            ' before the error.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

End Class
