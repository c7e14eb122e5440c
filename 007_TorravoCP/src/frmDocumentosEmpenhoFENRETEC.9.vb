' Writes a receipt record for an empenho to SC_DocumentoRecibo and handles leaving or clicking
' several fields on this form. GravaRecibo first looks up the receipt by year, month, empenho
' number, subempenho sequence, receipt number and management unit. If no row exists it builds an
' INSERT, otherwise an UPDATE, and sets the shared fields locUpdate, glbServico, locValorAnterior
' and locValorComprovado. When the movement date's year is before 2001, different columns are
' written. The item-code handlers open the ItemPadrao lookup and read the chosen code back through
' glbItemSelect. Their Leave handlers fill the item description from ItemPadrao, or by joining
' ItensEmpenho rows, capped at 120 characters.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Saves the receipt typed into the receipt fields. On any database failure it restores the
    ''' mouse pointer, calls sugRollback and stops without raising an error.
    ''' </summary>
    Private Sub GravaRecibo()

        ' These filters form the receipt's key. Val turns an empty mask into 0, so a blank month
        ' gives dtMesMovimento = 0. lblAno.Caption is inserted as it stands.
        glbSQL = "SELECT * FROM SC_DocumentoRecibo"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        ' A dynaset is opened into snpDocumentos and kept open, because the update branch reads
        ' the current stored value from it before the UPDATE runs. It is closed at the end.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Dinaset, glbPlataforma, snpDocumentos) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' No matching row means a new receipt, so the INSERT branch is taken.
        If snpDocumentos.EOF Then


            ' locUpdate records which statement was built: 2 for an insert, 1 for an update.
            locUpdate = 2

            glbSQL = "INSERT INTO SC_DocumentoRecibo ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrRecibo, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "idTipoJuridico, "
            glbSQL = glbSQL & "vlRecibo, "
            glbSQL = glbSQL & "dsRecibo, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "nmEmitente, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtLiquidacao, "
            glbSQL = glbSQL & "dtExigibilidade, "
            glbSQL = glbSQL & "dtJustificativa, "
            glbSQL = glbSQL & "tpRecibo, "
            glbSQL = glbSQL & "nmDestinatario) "
            glbSQL = glbSQL & "VALUES ("
            ' The values must follow the column list above in the same order; each If/Else below
            ' adds exactly one value so the positions stay aligned.
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & lblAno.Caption
            ' Text values here are wrapped in double quotes and passed through supDuplicaAspas,
            ' while the lookup's WHERE clause uses single quotes with Replace.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            ' idEmpenho is always 1, matching the fixed filter in the lookup and in the UPDATE's
            ' WHERE.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskCredorRecibo.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcRecibo.Text)
            glbSQL = glbSQL & ", " & Val(mskTipoFornecedor.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorRecibo.Text)
            ' An empty description is stored as a single space rather than as an empty string.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoRecibo.Text = "", " ", txtDescricaoRecibo.Text)) & Chr(34)
            ' Dates are written as #MM/DD/YYYY# literals, so a field holding 05/03 of a year
            ' becomes #03/05/...# in month/day order.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDataRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"

            ' The committed value is only taken from the form when the movement year is before
            ' 2001, and a blank field gives 0. From 2001 on the column always gets 0.
            If Year(glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", " & If(txtvlComprometidoRecibo.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoRecibo.Text))
            Else
                glbSQL = glbSQL & ", " & 0
            End If
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRazaoRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtComprovacaoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"

            ' Liquidation and exigibility dates are only stored before 2001; later years insert
            ' Null for both.
            If Year(glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLiquidacaoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtExigibilidadeRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", Null"
                glbSQL = glbSQL & ", Null"
            End If

            ' The justification date is optional; a blank mask stores Null.
            If mskDtJustificativaRecibo.Text = "" Then
                glbSQL = glbSQL & ", Null"
            Else
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtJustificativaRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If

            ' From 2001 the receipt type is the combo position plus one, so the first entry is 1
            ' and no selection (ListIndex -1) gives 0. Earlier years always store 0.
            If Year(glbDtMovimento) > 2000 Then
                glbSQL = glbSQL & ", " & cmbTipoRecibo.ListIndex + 1
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDestinatarioRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ")"

            ' glbServico describes the operation as an insert of this receipt number.
            glbServico = "Inclusão: Recibo " & Trim(txtRecibo.Text)

        Else

            locUpdate = 1

            ' Only non-key columns are set; the key values come unchanged from the WHERE clause
            ' below.
            glbSQL = "UPDATE SC_DocumentoRecibo SET "
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorRecibo.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcRecibo.Text)
            glbSQL = glbSQL & ", idTipoJuridico = " & Val(mskTipoFornecedor.Text)
            glbSQL = glbSQL & ", vlRecibo = " & supConverteNumeroFormatoAmericano(txtValorRecibo.Text)
            glbSQL = glbSQL & ", dsRecibo = " & Chr(34) & supDuplicaAspas(If(txtDescricaoRecibo.Text = "", " ", txtDescricaoRecibo.Text)) & Chr(34)
            glbSQL = glbSQL & ", dtEmissao = #" & VB6Methods.Format6(mskDataRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"

            ' Unlike the insert, years from 2001 on leave vlComprometido as stored instead of
            ' writing 0.
            If Year(glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoRecibo.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoRecibo.Text))
            End If
            glbSQL = glbSQL & ", nmEmitente = " & Chr(34) & supDuplicaAspas(txtRazaoRecibo.Text) & Chr(34)
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskDtComprovacaoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"

            ' Likewise, later years leave the liquidation and exigibility dates untouched rather
            ' than nulling them.
            If Year(glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", dtLiquidacao = #" & VB6Methods.Format6(mskDtLiquidacaoRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & ", dtExigibilidade = #" & VB6Methods.Format6(mskDtExigibilidadeRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If
            If mskDtJustificativaRecibo.Text = "" Then
                glbSQL = glbSQL & ", dtJustificativa = Null"
            Else
                glbSQL = glbSQL & ", dtJustificativa = #" & VB6Methods.Format6(mskDtJustificativaRecibo.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If

            If Year(glbDtMovimento) > 2000 Then
                glbSQL = glbSQL & ", tpRecibo = " & cmbTipoRecibo.ListIndex + 1
            Else
                glbSQL = glbSQL & ", tpRecibo = " & 0
            End If

            glbSQL = glbSQL & ", nmDestinatario = " & Chr(34) & supDuplicaAspas(txtDestinatarioRecibo.Text) & Chr(34)

            ' This WHERE repeats the lookup's filters, so the UPDATE targets the row found above.
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & lblAno.Caption
            glbSQL = glbSQL & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrRecibo = '" & Replace(txtRecibo.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' The previous amount is read from the still-open lookup row before the UPDATE
            ' executes. It uses the column that matches the era: the committed value before 2001,
            ' otherwise the receipt value.
            If Year(glbDtMovimento) < 2001 Then
                locValorAnterior = snpDocumentos("vlComprometido").Value
            Else
                locValorAnterior = snpDocumentos("vlRecibo").Value
            End If

            glbServico = "Alteração: Recibo " & Trim(txtRecibo.Text)

        End If

        ' The confirmed amount uses the same field the era writes. Before 2001 it is the
        ' committed-value text, or 0 when blank; from 2001 it is the receipt value converted with
        ' CDec.
        If Year(glbDtMovimento) < 2001 Then
            locValorComprovado = If(txtvlComprometidoRecibo.Text = "", 0, txtvlComprometidoRecibo.Text)
        Else
            locValorComprovado = CDec(txtValorRecibo.Text)
        End If

        ' dbExecute runs the INSERT or UPDATE without returning rows.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbExecute, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        snpDocumentos.Close()

    End Sub

    ''' <summary>
    ''' Validates the payroll year when focus leaves it. Moving to the tabs or to one of the listed
    ''' document fields, including this one, skips validation.
    ''' </summary>
    Private Sub mskAnoFolha_Leave() Handles mskAnoFolha.Leave
        If Me.ActiveControl6 Is picTabs Then Exit Sub
        If Me.ActiveControl6 Is txtnrNota Then Exit Sub
        If Me.ActiveControl6 Is txtRecibo Then Exit Sub
        If Me.ActiveControl6 Is txtBilhete Then Exit Sub
        If Me.ActiveControl6 Is mskAnoFolha Then Exit Sub
        If Me.ActiveControl6 Is txtMatriculaDiaria Then Exit Sub
        If Me.ActiveControl6 Is txtDocumento Then Exit Sub

        ' An invalid or empty field ends the check silently, without a message.
        If Not supValidaCampo(mskAnoFolha) Then Exit Sub
        If Not supCampoPreenchido(mskAnoFolha) Then Exit Sub

        ' Accepted years run from two years before the movement year up to the movement year. With
        ' a movement year of 2010, 2008 to 2010 pass, while 2007 and 2011 are rejected and focus
        ' returns to the field.
        If Val(mskAnoFolha.Text) > Year(glbDtMovimento) Then
            supSMsgBox("Ano inválido", vbCritical)
            supVoltaCampo(mskAnoFolha)
        ElseIf Val(mskAnoFolha.Text) < Year(glbDtMovimento) - 2 Then
            supSMsgBox("Ano inválido", vbCritical)
            supVoltaCampo(mskAnoFolha)
        Else
            ' A valid year locks the key fields through DesabilitaChave and enables the Grava
            ' button.
            DesabilitaChave()
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

    End Sub

    ''' <summary>
    ''' LocControle is set to -1 only while the ItemPadrao lookup runs and is cleared afterwards.
    ''' </summary>
    Private Sub mskCdItemBilhete_ButtonClick() Handles mskCdItemBilhete.ButtonClick

        LocControle = -1
        funConsultaTabela("ItemPadrao", True)
        LocControle = False

        ' A nonempty glbItemSelect means a code was chosen. It is copied and reset to Null so a
        ' later lookup cannot reuse it. The TAB keystroke moves focus away, which raises this
        ' field's Leave handler.
        If glbItemSelect <> "" Then
            mskCdItemBilhete.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Fills the ticket description. A known standard item code copies its dsItemPadrao1 text and
    ''' returns. An unknown code shows a message, clears the code and falls through to the default
    ''' below.
    ''' </summary>
    Private Sub mskCdItemBilhete_Leave() Handles mskCdItemBilhete.Leave

        Dim snpItemEmpenho As DAORecordset
        locDescricao = ""

        If mskCdItemBilhete.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemBilhete.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinaset, glbPlataforma, snpItemEmpenho) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpItemEmpenho.EOF Then
                ' The standard description is cut to 120 characters.
                txtDescricaoBilhete.Text = Strings.Left(snpItemEmpenho!dsItemPadrao1.Value, 120)
                snpItemEmpenho.Close()
                Exit Sub
            Else
                supSMsgBox("Item Padrao não cadastrado!", vbExclamation)
                mskCdItemBilhete.Text = ""
                snpItemEmpenho.Close()
            End If

        End If

        ' The default only applies when the description is still empty, so text the user typed is
        ' kept.
        If txtDescricaoBilhete.Text = "" Then
            'Formata a descrição do item
            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            ' The empenho number and subempenho sequence come from the globals glbNrEmpenho and
            ' glbSequenciaSubEmpenho, not from this form's masks.
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption)
            glbSQL = glbSQL & " AND idempenho = 1 and idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinaset, glbPlataforma, snpItemEmpenho) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpItemEmpenho.EOF = False Then
                ' Trimmed dsItem rows are joined until the text reaches 120 characters. For
                ' example, rows of 80 and 60 characters give 140, and the result is then cut to
                ' 120.
                While snpItemEmpenho.EOF = False
                    locDescricao = locDescricao & Trim(snpItemEmpenho!dsItem.Value)
                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit While
                    End If

                    snpItemEmpenho.MoveNext()
                End While

            End If

            txtDescricaoBilhete.Text = Strings.Left(locDescricao, 120)
            snpItemEmpenho.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow as the ticket item button, targeting the daily-allowance item code.
    ''' </summary>
    Private Sub mskCdItemDiaria_ButtonClick() Handles mskCdItemDiaria.ButtonClick

        LocControle = -1
        funConsultaTabela("ItemPadrao", True)
        LocControle = False

        If glbItemSelect <> "" Then
            mskCdItemDiaria.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Same description rules as the ticket item: the standard item text first, otherwise the first
    ''' 120 characters of the empenho's joined item rows.
    ''' </summary>
    Private Sub mskCdItemDiaria_Leave() Handles mskCdItemDiaria.Leave

        Dim snpItemEmpenho As DAORecordset
        locDescricao = ""

        If mskCdItemDiaria.Text <> "" Then

            glbSQL = "SELECT dsItemPadrao1 FROM ItemPadrao"
            glbSQL = glbSQL & " WHERE cdItemPadrao = " & Val(mskCdItemDiaria.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinaset, glbPlataforma, snpItemEmpenho) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpItemEmpenho.EOF Then
                txtDescricaoDiaria.Text = Strings.Left(snpItemEmpenho!dsItemPadrao1.Value, 120)
                snpItemEmpenho.Close()
                Exit Sub
            Else
                supSMsgBox("Item Padrao não cadastrado!", vbExclamation)
                mskCdItemDiaria.Text = ""
                snpItemEmpenho.Close()
            End If

        End If

        ' Only an empty daily-allowance description is replaced, so text typed by the user is
        ' kept.
        If txtDescricaoDiaria.Text = "" Then
            'Formata a descrição do item
            glbSQL = "SELECT dsItem FROM ItensEmpenho"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & glbNrEmpenho & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption)
            glbSQL = glbSQL & " AND idempenho = 1 and idItem = 1"
            glbSQL = glbSQL & " AND nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinaset, glbPlataforma, snpItemEmpenho) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpItemEmpenho.EOF = False Then
                While snpItemEmpenho.EOF = False
                    locDescricao = locDescricao & Trim(snpItemEmpenho!dsItem.Value)
                    If VB6Methods.Len6(locDescricao) >= 120 Then
                        Exit While
                    End If

                    snpItemEmpenho.MoveNext()
                End While

            End If

            txtDescricaoDiaria.Text = Strings.Left(locDescricao, 120)
            snpItemEmpenho.Close()

        End If
    End Sub

    ''' <summary>
    ''' Same lookup flow again, for the document item code; the chosen code is copied and focus
    ''' moves on with TAB.
    ''' </summary>
    Private Sub mskCdItemDoc_ButtonClick() Handles mskCdItemDoc.ButtonClick

        LocControle = -1
        funConsultaTabela("ItemPadrao", True)
        LocControle = False

        If glbItemSelect <> "" Then
            mskCdItemDoc.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

End Class
