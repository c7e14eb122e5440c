' Drives a payment-entry form for an external entity over the EntidadeExternaPagamento table: it
' sets control defaults on load, clears the screen, and steps between records with first, next and
' last buttons. The three navigation handlers follow one pattern. Each checks that its own button
' is the active control and disables it. It then builds a TOP 1 query from the entity code,
' payment date and sequence fields, runs it through supCreateRecordset and runs a second query
' when the first finds nothing. A record that is found is shown through MostraDados and then
' Leitura, after which the key fields are locked and glfInIncluir is set to 0. Their Finally
' blocks close the recordset, re-enable the button and restore the cursor.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Public Class clrEntidadeExternaPagto
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The value masks declared here are set to "0" in Form_Load; txtVlBruto is also disabled
    ''' there, so the user cannot edit it.
    ''' </summary>
    Public WithEvents txtVlBruto As SUControls.ISUMask
    Public WithEvents txtvlAdiantamento As SUControls.ISUMask
    Public WithEvents txtvlIRRF As SUControls.ISUMask
    Public WithEvents mskvlOutrasEntidades As SUControls.ISUMask
    ''' <summary>
    ''' Together with the other picture boxes below, this one has its BorderStyle set to 0 in
    ''' Form_Load, but only when supAmbienteDesktop reports a desktop environment.
    ''' </summary>
    Public WithEvents picIRRF As SUControls.ISUPictureBox
    Public WithEvents txtVlrISS As SUControls.ISUMask
    ''' <summary>
    ''' Form_Load hides tab index 5 before TrocaTab selects tab 0.
    ''' </summary>
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents mskNrContrato As SUControls.ISUMask
    Public WithEvents mskNumRPA As SUControls.ISUMask
    Public WithEvents mskVlTxExpediente As SUControls.ISUMask
    Public WithEvents txtAliquotaDescRAT As SUControls.ISUMask
    ''' <summary>
    ''' Each navigation handler compares Form.ActiveControl6 with its own button and returns at once
    ''' when they differ, so a click raised while focus is elsewhere does nothing.
    ''' </summary>
    Public WithEvents cmdPrimeiroForma As SUControls.ISUCommandButton
    Public WithEvents cmdProximoForma As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoForma As SUControls.ISUCommandButton
    Public WithEvents picCadastro As SUControls.ISUPictureBox
    Public WithEvents PicINSS As SUControls.ISUPictureBox
    Public WithEvents picFrete As SUControls.ISUPictureBox
    Public WithEvents picOutrosImpostos As SUControls.ISUPictureBox
    Public WithEvents PicDescriminacaoValores As SUControls.ISUPictureBox
    Public WithEvents mskvlAliquotaOutrasEntidades As SUControls.ISUMask
	
	''' <summary>
	''' Runs the generic supLimpaForm on the whole form and then the class's own LimpaForm, and
	''' resets the cursor to default whatever set it before.
	''' </summary>
	Private Sub SaidaGravacao()
        'Limpa a tela, pois no caso de haver erro, o usuario digita os dados novamente
        supLimpaForm(Me.Form)
        LimpaForm()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Errors from LimpaForm are reported through supTrataErro with the VB Err object, so no
    ''' exception escapes to the button bar.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            LimpaForm()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the lowest sequence on the typed date for the entity. If there is none, or that
    ''' row is the one already on screen, it takes the latest earlier date instead. Example: entity
    ''' 7 on 10/05 with sequences 1 and 2 and sequence 1 shown; the first query returns sequence 1,
    ''' which matches, so the second query picks the lowest sequence on the most recent date before
    ''' 10/05.
    ''' </summary>
    Public Sub cmdPrimeiroforma_Click()
        Dim objRsEntidadeExternaPagto As DAORecordset
        Dim strSQL As New System.Text.StringBuilder
        Try
            If Not Me.Form.ActiveControl6 Is Me.cmdPrimeiroForma Then
                Exit Sub
            End If

            ' The button stays disabled while the query runs, which blocks repeated clicks;
            ' Finally re-enables it even after an early Exit Sub.
            Me.cmdPrimeiroForma.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Val turns empty or non-numeric text into 0, so a blank entity code queries
            ' cdEntidade = 0. The date goes in as a #mm/dd/yyyy# literal and is omitted when the
            ' field holds no valid date.
            strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
            strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

            If IsDate6(mskDtPagamento.Text) Then
                strSQL.Append(String.Format(" AND dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
            End If

            strSQL.Append(" ORDER BY dtPagamento, sqPagamento")

            ' On a False return the handler exits and shows nothing; Finally still closes and
            ' restores state.
            If Not supCreateRecordset(strSQL.ToString, 0, _
               glbDataBaseEmpresa, _
               glbDatabaseEmpresaODBC, _
               TipoRecordset.Dynaset, _
               glbPlataforma, _
               objRsEntidadeExternaPagto) Then

                Exit Sub
            End If

            ' Fallback when the typed date has no rows: the earlier-date query is sorted by date
            ' descending and sequence ascending. With no valid date it has no date filter and
            ' returns the entity's latest row.
            If objRsEntidadeExternaPagto.EOF Then

                strSQL.Clear()

                strSQL.Append("SELECT Distinct TOP 1 * FROM EntidadeExternaPagamento ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If IsDate6(mskDtPagamento.Text) Then
                    strSQL.Append(String.Format(" AND dtPagamento < #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                strSQL.Append(" ORDER BY dtPagamento DESC, sqPagamento asc")

                If Not supCreateRecordset(strSQL.ToString, 0, _
                       glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, _
                       TipoRecordset.Dynaset, _
                       glbPlataforma, _
                       objRsEntidadeExternaPagto) Then

                    Exit Sub

                End If

            ElseIf Val(msksqPagamento.Text) = objRsEntidadeExternaPagto!sqPagamento.Value Then

                ' Reached only when the first row found has the same sequence as the one on
                ' screen, so the search moves back to an earlier date rather than redisplaying the
                ' current record.
                strSQL.Clear()

                strSQL.Append("SELECT Distinct TOP 1 * FROM EntidadeExternaPagamento ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If IsDate6(mskDtPagamento.Text) Then
                    strSQL.Append(String.Format(" AND dtPagamento < #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                strSQL.Append(" ORDER BY dtPagamento desc, sqPagamento asc")

                If Not supCreateRecordset(strSQL.ToString, 0, _
                       glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, _
                       TipoRecordset.Dynaset, _
                       glbPlataforma, _
                       objRsEntidadeExternaPagto) Then

                    Exit Sub

                End If

            End If

            ' Neither query found a row: focus returns to the entity code while it is still
            ' editable, otherwise to the description, and the screen is left unchanged.
            If objRsEntidadeExternaPagto.EOF Then

                If CType(Me.mskcdEntidade, ISUControl).Enabled = True Then
                    supVoltaCampo(Me.mskcdEntidade)
                Else
                    supVoltaCampo(Me.txtdsServico)
                End If

                Exit Sub

            End If

            ' Only this handler calls glfFactoryTriggerTCE.LimparForm before MostraDados; the next
            ' and last handlers go straight to MostraDados.
            Call glfFactoryTriggerTCE.LimparForm()

            ' MostraDados fills the controls from the recordset before Leitura runs, and both run
            ' before the recordset is closed in Finally.
            MostraDados(objRsEntidadeExternaPagto)

            Call Leitura()

            ' Once a record is shown, Limpa is enabled and the entity, date and sequence fields
            ' and their lookup buttons are disabled, so the displayed key cannot be edited.
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            CType(Me.mskcdEntidade, ISUControl).Enabled = False
            CType(Me.mskDtPagamento, ISUControl).Enabled = False
            CType(Me.msksqPagamento, ISUControl).Enabled = False

            CType(Me.cmdConsultaSequencia, ISUControl).Enabled = False
            CType(Me.cmdConsultaDataPagamento, ISUControl).Enabled = False

            Call supVoltaCampo(Me.txtdsServico)

            ' Set to 0 only after a record has been displayed; the early exits leave it unchanged.
            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        Finally

            ' The variable starts as Nothing, so this check covers exits before any recordset was
            ' assigned.
            If Not objRsEntidadeExternaPagto Is Nothing Then
                objRsEntidadeExternaPagto.Close()
            End If

            cmdPrimeiroForma.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Steps to the next sequence on the same date and, failing that, to a row with a later date.
    ''' Example: date 10/05 with sequence 2 shown gives sequence 3 on 10/05 if it exists, otherwise
    ''' a row after 10/05.
    ''' </summary>
    Public Sub cmdProximoforma_Click()

        Dim objRsEntidadeExternaPagto As DAORecordset
        Dim strSQL As New System.Text.StringBuilder

        Try

            If Not Me.Form.ActiveControl6 Is Me.cmdProximoForma Then
                Exit Sub
            End If

            Me.cmdProximoForma.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An invalid or blank date is replaced by 01/01/1900 in the field itself, so the user
            ' sees it and the date filter below always applies.
            If IsDate6(mskDtPagamento.Text) = False Then
                mskDtPagamento.Text = "01/01/1900"
            End If

            strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
            strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

            If IsDate6(mskDtPagamento.Text) Then
                strSQL.Append(String.Format(" AND dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
            End If

            ' A blank sequence gives Val = 0, so the query returns the first sequence above 0 on
            ' that date.
            strSQL.Append(String.Format(" AND sqPagamento > {0}", Val(msksqPagamento.Text)))
            strSQL.Append(" ORDER BY dtPagamento asc, sqPagamento asc")


            If Not supCreateRecordset(strSQL.ToString, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Dynaset, _
                                  glbPlataforma, _
                                  objRsEntidadeExternaPagto) Then

                Exit Sub

            End If

            ' No higher sequence exists on the date, so any row of the entity with a later date is
            ' taken.
            If objRsEntidadeExternaPagto.EOF Then
                strSQL.Clear()

                strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If IsDate6(mskDtPagamento.Text) Then
                    strSQL.Append(String.Format(" AND dtPagamento > #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                If Not supCreateRecordset(strSQL.ToString, 0, _
                                    glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.Dynaset, _
                                    glbPlataforma, _
                                    objRsEntidadeExternaPagto) Then

                    Exit Sub
                End If
            End If

            ' Same no-result handling as the other handlers: focus goes back and nothing is
            ' displayed.
            If objRsEntidadeExternaPagto.EOF Then

                If CType(Me.mskcdEntidade, ISUControl).Enabled = True Then
                    supVoltaCampo(Me.mskcdEntidade)
                Else
                    supVoltaCampo(Me.txtdsServico)
                End If
                Exit Sub
            End If

            ' The key fields are locked and glfInIncluir is reset exactly as in the first-record
            ' handler.
            MostraDados(objRsEntidadeExternaPagto)

            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            CType(Me.mskcdEntidade, ISUControl).Enabled = False
            CType(Me.mskDtPagamento, ISUControl).Enabled = False
            CType(Me.msksqPagamento, ISUControl).Enabled = False
            CType(Me.cmdConsultaSequencia, ISUControl).Enabled = False
            CType(Me.cmdConsultaDataPagamento, ISUControl).Enabled = False

            Call supVoltaCampo(Me.txtdsServico)

            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        Finally

            If Not objRsEntidadeExternaPagto Is Nothing Then
                objRsEntidadeExternaPagto.Close()
            End If

            cmdProximoForma.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Takes the highest sequence on the typed date. If there is none, or it is the record already
    ''' shown, it moves forward to the earliest later date and takes the highest sequence there.
    ''' Example: 10/05 has sequences 1 to 3 and 3 is shown; the first query returns 3, which
    ''' matches, so the row with the highest sequence on the next later date is loaded.
    ''' </summary>
    Public Sub cmdUltimoforma_Click()
        Dim objRsEntidadeExternaPagto As DAORecordset
        Dim strSQL As New System.Text.StringBuilder
        Try

            If Not Me.Form.ActiveControl6 Is Me.cmdUltimoForma Then
                Exit Sub
            End If

            Me.cmdUltimoForma.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
            strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

            If IsDate6(mskDtPagamento.Text) Then
                strSQL.Append(String.Format(" AND dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
            End If

            strSQL.Append(" ORDER BY dtPagamento DESC, sqPagamento DESC")

            If Not supCreateRecordset(strSQL.ToString, 0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Dynaset, _
                                  glbPlataforma, _
                                  objRsEntidadeExternaPagto) Then

                Exit Sub

            End If

            ' The first recordset is closed here before the variable receives the second query's
            ' result.
            If objRsEntidadeExternaPagto.EOF Then
                objRsEntidadeExternaPagto.Close()
                strSQL.Clear()

                strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If IsDate6(mskDtPagamento.Text) Then
                    strSQL.Append(String.Format(" AND dtPagamento > #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                strSQL.Append(" ORDER BY dtPagamento ASC, sqPagamento DESC")

                If Not supCreateRecordset(strSQL.ToString, 0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Dynaset, _
                                      glbPlataforma, _
                                      objRsEntidadeExternaPagto) Then

                    Exit Sub

                End If

            ElseIf Val(msksqPagamento.Text) = objRsEntidadeExternaPagto!sqPagamento.Value Then

                ' Reached when the highest sequence on the date is already on screen, so the
                ' search moves to a later date instead of redisplaying it.
                strSQL.Clear()

                strSQL.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
                strSQL.Append(String.Format(" where cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If IsDate6(mskDtPagamento.Text) Then
                    strSQL.Append(String.Format(" AND dtPagamento > #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                strSQL.Append(" ORDER BY dtPagamento ASC, sqPagamento DESC")

                If Not supCreateRecordset(strSQL.ToString, 0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.Dynaset, _
                                      glbPlataforma, _
                                      objRsEntidadeExternaPagto) Then

                    Exit Sub

                End If

            End If

            ' When both lookups are empty, focus is returned and the current screen is kept.
            If objRsEntidadeExternaPagto.EOF Then

                If CType(Me.mskcdEntidade, ISUControl).Enabled = True Then
                    supVoltaCampo(Me.mskcdEntidade)
                Else
                    supVoltaCampo(Me.txtdsServico)
                End If

                Exit Sub
            End If

            ' The display, field locking and flag reset that follow match the other navigation
            ' handlers.
            MostraDados(objRsEntidadeExternaPagto)

            Call Leitura()

            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            CType(Me.mskcdEntidade, ISUControl).Enabled = False
            CType(Me.mskDtPagamento, ISUControl).Enabled = False
            CType(Me.msksqPagamento, ISUControl).Enabled = False
            CType(Me.cmdConsultaSequencia, ISUControl).Enabled = False
            CType(Me.cmdConsultaDataPagamento, ISUControl).Enabled = False


            Call supVoltaCampo(txtdsServico)

            glfInIncluir = 0

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        Finally

            If Not objRsEntidadeExternaPagto Is Nothing Then
                objRsEntidadeExternaPagto.Close()
            End If

            cmdUltimoForma.Enabled = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the form in order: default properties, hidden tab 5, borderless panels on desktop,
    ''' tab 0, verbas loaded, zeroed value fields, one empty value-description line, trigger setup
    ''' and reset payment-method state.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(CType(Me.Form, VBLibrary.VB6Form))

            'SIAC GP - Solução 36979 - 15/07/2013 - Verificar visbilidade do tab de descrição de valores, antes carregar 
            picTabs.TabVisible(5) = False

            ' BorderStyle is reached through Object, late-bound, because the ISUPictureBox
            ' interface is used elsewhere without it.
            If supAmbienteDesktop() Then

                CType(Me.picCadastro, Object).BorderStyle = 0
                CType(Me.picIRRF, Object).BorderStyle = 0
                CType(Me.PicINSS, Object).BorderStyle = 0
                CType(Me.picFrete, Object).BorderStyle = 0
                CType(Me.picOutrosImpostos, Object).BorderStyle = 0
                CType(Me.PicDescriminacaoValores, Object).BorderStyle = 0

            End If

            Call TrocaTab(Me.picTabs, 0)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Runs under the hourglass cursor because loading the verbas tables comes before any
            ' field defaults.
            Call modTABELAS.CarregaVerbas()

            CType(Me.txtVlBruto, ISUControl).Text = "0"
            CType(Me.txtVlBruto, ISUControl).Enabled = False

            CType(Me.txtvlAdiantamento, ISUControl).Text = "0"
            CType(Me.txtVlDescontoContrib, ISUControl).Text = "0"

            CType(Me.txtvlIRRF, ISUControl).Text = "0"

            CType(Me.txtVlDescontoRAT, ISUControl).Text = "0"
            CType(Me.txtAliquotaDescRAT, ISUControl).Text = "0"

            CType(Me.txtVlrISS, ISUControl).Text = "0"

            CType(Me.mskvlOutrasEntidades, ISUControl).Text = "0"
            CType(Me.mskvlAliquotaOutrasEntidades, ISUControl).Text = "0"

            CType(Me.mskVlTxExpediente, ISUControl).Text = "0"
            CType(Me.mskNumRPA, ISUControl).Text = "0"

            ' The contract mask is cleared first and then given "0", so it starts from a known
            ' value.
            Me.mskNrContrato.Clear()
            CType(Me.mskNrContrato, ISUControl).Text = "0"

            ' ReDim to (0) leaves a single-element array, and IncluiLinhaDescricaoValor then adds
            ' the first editable description line.
            ReDim glfDescricaoValores(0)
            Call IncluiLinhaDescricaoValor()

            Call FactoryTriggerTCE_Initialize()

            ' The previous payment-method code and the individual-person flag are reset so the
            ' first payment-method choice starts from no prior state.
            glfCdFormaPagamentoAnterior = 0
            glfCdFormaPagamentoPessoaFisica = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Has an empty body: Cancel keeps the value it was passed and no cleanup runs on unload.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub

End Class
