' Choosing a kind clears the pay items and lists its situations through CarregaSituacoes. Choosing
' a situation, or a kind whose only situation is 0, loads its first day-type row through
' LeInstalacao, which is the one place that sets glfStCalendario and glfCdSituacao to real codes.
' Those two fields are the screen's selection: Grava and Exclui exit while either is -1,
' HabilitaGravacao enables Grava only when both are set, and cbostCalendario_Click and LimpaCampos
' reset them. Grava checks all four items with ValidaVerba before its single UPDATE, and Exclui
' reloads the kind list because a deleted pair can take a kind's last rows with it.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports Torravo.GP.modComum

''' <summary>
''' Controller of the calendar pay items screen (frmInstalacaoCalendario, "Verbas Calendário"). It
''' edits the rows of InstalacaoCalendario that the calculation reads (065 modESCALA): for a calendar
''' kind (stCalendario, 065's TipoCalendario) and, where the kind has them, one of its situations
''' (cdSituacao: a leave reason for Afastamento and MovimentoCedencia, an absence for Falta and
''' DiasafastamentoParteEmpresa, as 124's clrMotivoFalta reads them), the four pay items of the hours (worked,
''' extra night, extra day, extra night excess) and the two day-count options. A kind's rows for
''' each day type (tpDia) share these values. The kinds and situations offered are the ones the
''' table holds; the screen changes and removes rows, it does not create them.
''' </summary>
Public Class clrInstalacaoCalendario
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' ItemData holds the bare cdSituacao. The text is that code, followed by " - " and the
    ''' description for kinds that have a description table.
    ''' </summary>
    Public cbocdSituacao As SUControls.ISUComboBox
    ''' <summary>
    ''' ItemData holds the stCalendario code, so the text can show the kind's name, or its number
    ''' when the code is unknown.
    ''' </summary>
    Public cbostCalendario As SUControls.ISUComboBox
    ''' <summary>
    ''' These boxes show 1 or 0 on screen, but Grava writes -1 or 0. LeInstalacao treats any nonzero
    ''' stored value as checked.
    ''' </summary>
    Public chkinContaAte31 As SUControls.ISUCheckBox
    Public chkinContaFevAte30 As SUControls.ISUCheckBox
    Public sbbButtonBar As SUControls.ISUButtonBar
    Public Label1 As SUControls.ISULabel
    Public Label3 As SUControls.ISULabel
    Public lblCategoria As SUControls.ISULabel
    Public fraVerba_000 As SUControls.ISUFrame
    Public fraVerba_001 As SUControls.ISUFrame
    Public fraVerba_002 As SUControls.ISUFrame
    Public fraVerba_003 As SUControls.ISUFrame
    ''' <summary>Horas trabalhadas (cdVerbaHorasDia).</summary>
    Public mskcdVerba_000 As SUControls.ISUMask
    ''' <summary>Horas adicionais noturnas (cdVerbaHorasNot).</summary>
    Public mskcdVerba_001 As SUControls.ISUMask
    ''' <summary>Horas excedentes diurnas (cdVerbaHorasExced).</summary>
    Public mskcdVerba_002 As SUControls.ISUMask
    ''' <summary>Horas excedentes noturnas (cdVerbaHorasNotExced).</summary>
    Public mskcdVerba_003 As SUControls.ISUMask

    ''' <summary>The kind and situation whose rows are on the screen; -1 while none is.</summary>
    Private glfStCalendario As Integer = -1
    Private glfCdSituacao As Integer = -1

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Form"

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            supTornaLabelTransparente(Me.Form)
            ' Kinds are loaded before LimpaCampos runs. Its ListIndex = -1 leaves no kind selected
            ' and keeps the situation controls hidden until one is picked.
            CarregaCalendarios()
            LimpaCampos()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        supTornaLabelTransparente(Me.Form)
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Closing is never held back, and nothing unsaved is checked first.
        Cancel = 0
    End Sub

#End Region

#Region "Kind and situation"

    Public Sub cbostCalendario_Click()
        Try
            ' The selection is dropped before the new kind is read. This stops Grava and Exclui
            ' from acting on the previous pair while a situation is being chosen, or when the read
            ' finds no row.
            glfStCalendario = -1
            glfCdSituacao = -1
            LimpaVerbas()
            If cbostCalendario.ListIndex < 0 Then Exit Sub
            CarregaSituacoes(CInt(cbostCalendario.ItemData(cbostCalendario.ListIndex)))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cbostCalendario_Leave()
        ' This covers leaving the combo with a kind selected but nothing loaded. Once the
        ' situation combo is visible the choice is left to it, so leaving does not rebuild the
        ' list again.
        If cbostCalendario.ListIndex >= 0 AndAlso glfStCalendario = -1 AndAlso Not cbocdSituacao.Visible Then
            cbostCalendario_Click()
        End If
    End Sub

    Public Sub cbocdSituacao_Click()
        Try
            ' Both codes come from ItemData. Without both a kind and a situation selected, nothing
            ' is read.
            If cbostCalendario.ListIndex < 0 OrElse cbocdSituacao.ListIndex < 0 Then Exit Sub
            LeInstalacao(CInt(cbostCalendario.ItemData(cbostCalendario.ListIndex)), CInt(cbocdSituacao.ItemData(cbocdSituacao.ListIndex)))
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cbocdSituacao_Leave()
        ' The pair is reloaded only while nothing is loaded. Leaving the combo after a load
        ' therefore keeps any pay items the user has typed.
        If cbocdSituacao.ListIndex >= 0 AndAlso glfCdSituacao = -1 Then cbocdSituacao_Click()
    End Sub

    Public Sub chkinContaAte31_Leave()
        ' This enables Grava only when a pair is loaded. The options themselves need no
        ' validation.
        HabilitaGravacao()
    End Sub

    Public Sub chkinContaFevAte30_Leave()
        HabilitaGravacao()
    End Sub

#End Region

#Region "Pay items"

    Public Sub mskcdVerba_000_ButtonClick()
        ' Opens the Verba lookup for this field. A code picked there is validated just as a typed
        ' one is.
        ConsultaVerba(mskcdVerba_000)
    End Sub

    Public Sub mskcdVerba_001_ButtonClick()
        ConsultaVerba(mskcdVerba_001)
    End Sub

    Public Sub mskcdVerba_002_ButtonClick()
        ConsultaVerba(mskcdVerba_002)
    End Sub

    Public Sub mskcdVerba_003_ButtonClick()
        ConsultaVerba(mskcdVerba_003)
    End Sub

    Public Sub mskCdVerba_000_Leave()
        ' The result is ignored here because a refused code has already shown its message and
        ' taken the focus back. Grava validates again before it writes.
        ValidaVerba(mskcdVerba_000)
    End Sub

    Public Sub mskCdVerba_001_Leave()
        ValidaVerba(mskcdVerba_001)
    End Sub

    Public Sub mskCdVerba_002_Leave()
        ValidaVerba(mskcdVerba_002)
    End Sub

    Public Sub mskCdVerba_003_Leave()
        ValidaVerba(mskcdVerba_003)
    End Sub

#End Region

#Region "Button bar"

    ''' <summary>
    ''' Writes the four pay items and the two options to every row (day type) of the kind and
    ''' situation on the screen; an empty item is stored as 0, as the calculation reads it.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            ' With nothing loaded there is no pair to write to.
            If glfStCalendario = -1 OrElse glfCdSituacao = -1 Then Exit Sub
            ' OrElse stops at the first refused code, so only one message appears and the focus
            ' stays on that field.
            If Not ValidaVerba(mskcdVerba_000) OrElse Not ValidaVerba(mskcdVerba_001) OrElse
               Not ValidaVerba(mskcdVerba_002) OrElse Not ValidaVerba(mskcdVerba_003) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            ' 11 is the hourglass pointer. It is reset to 0 on both the normal path and the error
            ' path.
            Screen6.MousePointer = 11
            ' The WHERE has no tpDia, so every day-type row of the pair gets the same values. A
            ' code above 32767 makes CShort throw, and the Catch reports it. Example: items "12",
            ' "", "", "7" with only the first box checked write 12, 0, 0, 7, -1, 0.
            If supExecutaSQLParametros("UPDATE InstalacaoCalendario SET cdVerbaHorasDia = ?, cdVerbaHorasNot = ?," &
                                       " cdVerbaHorasExced = ?, cdVerbaHorasNotExced = ?, inContaAte31 = ?, inContaFevAte30 = ?" &
                                       " WHERE stCalendario = ? AND cdSituacao = ?", glbDatabaseEmpresaODBC,
                                       CShort(Val(mskcdVerba_000.Text)), CShort(Val(mskcdVerba_001.Text)),
                                       CShort(Val(mskcdVerba_002.Text)), CShort(Val(mskcdVerba_003.Text)),
                                       CShort(If(chkinContaAte31.Value <> 0, -1, 0)), CShort(If(chkinContaFevAte30.Value <> 0, -1, 0)),
                                       glfStCalendario, glfCdSituacao) Then
                ' Only a successful write clears the screen and returns to the kind. On failure
                ' the values stay for another try.
                sbbButtonBar_Limpa()
            End If
            Screen6.MousePointer = 0
        Catch ex As Exception
            Screen6.MousePointer = 0
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>Removes the kind and situation on the screen (all its day types), after confirmation.</summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            ' Same gate as Grava: without a loaded pair there is nothing to delete.
            If glfStCalendario = -1 OrElse glfCdSituacao = -1 Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            ' Any answer other than Yes cancels.
            If supFMsgBox("Confirma a exclusão ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then Exit Sub

            If supExecutaSQLParametros("DELETE FROM InstalacaoCalendario WHERE stCalendario = ? AND cdSituacao = ?",
                                       glbDatabaseEmpresaODBC, glfStCalendario, glfCdSituacao) Then
                ' The kind list is read again because the pair may have held its kind's last rows.
                ' LimpaCampos then drops the deleted selection.
                CarregaCalendarios()
                LimpaCampos()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>Lists the table: kind, situation, day type and the four pay items.</summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim locLinha As String

        Try
            ' Reads every row, sorted in the order the lines are grouped: kind, then situation,
            ' then day type.
            If Not supConsultaSQLParametros("SELECT * FROM InstalacaoCalendario ORDER BY stCalendario, cdSituacao, tpDia",
                                            glbDatabaseEmpresaODBC, rs) Then Exit Sub
            ' An empty table gets a message and no report.
            If rs.EOF Then
                supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Screen6.MousePointer = 11
            ' The heading carries the company name, the title and the reference month from
            ' glbDtRef. The body is printed only if the report starts.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & " @>" &
                                      "<@ Verbas Calendário @>" &
                                      "<@" & Format6(glbDtRef, " mm/yyyy", 0, 0) & "@>" &
                                      "<@@>", Nothing) Then
                Do While Not rs.EOF
                    ' A cancelled report stops the loop, but it is still finalized below.
                    If glbRelatorioCancelado Then Exit Do
                    ' When glbSaltouPagina is set, the column heading is printed ahead of the row.
                    ' Its captions sit over the positions used below.
                    If glbSaltouPagina Then
                        supImprimeLinha("Situação                        Cód.  Dia  Hrs.Trab.  Adic.Not.  Exc.Diurnas  Exc.Noturnas", "")
                    End If
                    ' A line of 96 spaces is filled by supMontaLinha at fixed positions 1, 33, 39,
                    ' 45, 56, 69 and 83, under the heading's captions.
                    locLinha = Space(96)
                    ' The kind is printed by name, or by number when it is unknown.
                    supMontaLinha(locLinha, DescricaoCalendario(CInt(rs("stCalendario").Value)), 30, "E", 1)
                    supMontaLinha(locLinha, rs("cdSituacao").Value, 4, "D", 33)
                    supMontaLinha(locLinha, rs("tpDia").Value, 3, "D", 39)
                    ' CodigoVerba prints nothing for 0 or Null, so an unset item shows as a blank
                    ' column.
                    supMontaLinha(locLinha, CodigoVerba(rs("cdVerbaHorasDia").Value), 4, "D", 45)
                    supMontaLinha(locLinha, CodigoVerba(rs("cdVerbaHorasNot").Value), 4, "D", 56)
                    supMontaLinha(locLinha, CodigoVerba(rs("cdVerbaHorasExced").Value), 4, "D", 69)
                    supMontaLinha(locLinha, CodigoVerba(rs("cdVerbaHorasNotExced").Value), 4, "D", 83)
                    supImprimeLinha(locLinha, "")
                    rs.MoveNext()
                Loop
                supFinalizaRelatorio(Nothing)
            End If
            ' The recordset is closed whether or not the report started.
            rs.Close()
            Screen6.MousePointer = 0
        Catch ex As Exception
            Screen6.MousePointer = 0
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaCampos()
            ' Focus returns to the kind, the first step of a new selection.
            supVoltaCampo(cbostCalendario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Routines"

    ''' <summary>
    ''' The calendar kinds under 065's TipoCalendario (the codes the calculation gives stCalendario);
    ''' an unknown code by its number.
    ''' </summary>
    Private Function DescricaoCalendario(ByVal parStCalendario As Integer) As String
        ' CType does not check the value against the enum, so a code with no member reaches Case
        ' Else. For example, 99 is shown as "99".
        Select Case CType(parStCalendario, TipoCalendario)
            Case TipoCalendario.JornadaMensal : Return "Jornada Mensal"
            Case TipoCalendario.Trabalhado : Return "Trabalhado"
            Case TipoCalendario.RepousoPerdido : Return "Repouso Perdido"
            Case TipoCalendario.FeriasPeriodoAquisitivoAberto : Return "Férias - Período Aquisitivo Aberto"
            Case TipoCalendario.FeriasPeriodoAquisitivoFechado : Return "Férias - Período Aquisitivo Fechado"
            Case TipoCalendario.Afastamento : Return "Afastamento"
            Case TipoCalendario.Falta : Return "Falta"
            Case TipoCalendario.AvisoPrevio : Return "Aviso Prévio"
            Case TipoCalendario.MovimentoCedencia : Return "Movimento de Cedência"
            Case TipoCalendario.DiasafastamentoParteEmpresa : Return "Dias de Afastamento - Parte Empresa"
            Case Else : Return CStr(parStCalendario)
        End Select
    End Function

    Private Function CodigoVerba(ByVal parValor As Object) As String
        ' Null, 0, negative values and text whose Val is 0 all give "", so a stored 0 means no
        ' item. Example: 15 gives "15", and 0 gives "".
        If IsDBNull(parValor) OrElse Val(parValor) <= 0 Then Return ""
        Return CStr(parValor)
    End Function

    Private Sub CarregaCalendarios()
        Dim rs As VBLibrary.DAORecordset = Nothing
        ' The combo is cleared first so a reload after a delete does not duplicate kinds. If the
        ' query fails, the combo stays empty.
        cbostCalendario.Clear()
        If Not supConsultaSQLParametros("SELECT DISTINCT stCalendario FROM InstalacaoCalendario ORDER BY stCalendario",
                                        glbDatabaseEmpresaODBC, rs) Then Exit Sub
        Do While Not rs.EOF
            cbostCalendario.AddItem(DescricaoCalendario(CInt(rs("stCalendario").Value)))
            ' NewIndex is the position of the item just added, so each code stays paired with its
            ' own text.
            cbostCalendario.ItemData(cbostCalendario.NewIndex) = CInt(rs("stCalendario").Value)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' A kind with a single situation 0 is read at once; one with situations (leave reasons,
    ''' absences) shows them to choose from, with the day-count options that apply to them.
    ''' </summary>
    Private Sub CarregaSituacoes(ByVal parStCalendario As Integer)
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim locTabela As String = ""

        cbocdSituacao.Clear()
        If Not supConsultaSQLParametros("SELECT DISTINCT cdSituacao FROM InstalacaoCalendario WHERE stCalendario = ? ORDER BY cdSituacao",
                                        glbDatabaseEmpresaODBC, rs, parStCalendario) Then Exit Sub
        ' Only these four kinds have a description table. For any other kind locTabela stays empty
        ' and the situations show as bare codes.
        Select Case CType(parStCalendario, TipoCalendario)
            Case TipoCalendario.Afastamento, TipoCalendario.MovimentoCedencia : locTabela = "MotivoAfastamento"
            Case TipoCalendario.Falta, TipoCalendario.DiasafastamentoParteEmpresa : locTabela = "Ausencia"
        End Select
        Do While Not rs.EOF
            Dim locCodigo = CInt(rs("cdSituacao").Value)
            ' The text reads like "3 - description" when the table has the code, otherwise just
            ' "3".
            cbocdSituacao.AddItem(locCodigo & DescricaoSituacao(locTabela, locCodigo))
            cbocdSituacao.ItemData(cbocdSituacao.NewIndex) = locCodigo
            rs.MoveNext()
        Loop
        rs.Close()

        ' A kind counts as having situations unless its only one is 0. Examples: {0} hides the
        ' combo and loads at once; {0, 5} or {7} shows it for a choice; an empty list hides it and
        ' loads nothing.
        Dim locComSituacao = cbocdSituacao.ListCount > 1 OrElse (cbocdSituacao.ListCount = 1 AndAlso CInt(cbocdSituacao.ItemData(0)) <> 0)
        Label3.Visible = locComSituacao
        cbocdSituacao.Visible = locComSituacao
        ' The day-count options are hidden along with the combo. For those kinds Grava still
        ' writes the boxes, which hold the values LeInstalacao read.
        chkinContaAte31.Visible = locComSituacao
        chkinContaFevAte30.Visible = locComSituacao
        ' The ListCount = 1 check keeps an empty list from loading situation 0.
        If Not locComSituacao AndAlso cbocdSituacao.ListCount = 1 Then
            LeInstalacao(parStCalendario, 0)
        End If
    End Sub

    Private Function DescricaoSituacao(ByVal parTabela As String, ByVal parCodigo As Integer) As String
        Dim locDescricao As Object = Nothing
        ' Any other table name skips the query and gives no suffix.
        Select Case parTabela
            Case "MotivoAfastamento"
                locDescricao = supValorSQLParametros("SELECT dsAfastamento FROM MotivoAfastamento WHERE cdAfastamento = ?", glbDatabaseEmpresaODBC, parCodigo)
            Case "Ausencia"
                locDescricao = supValorSQLParametros("SELECT dsAusencia FROM Ausencia WHERE cdAusencia = ?", glbDatabaseEmpresaODBC, parCodigo)
        End Select
        ' A Nothing result adds no suffix, so the combo shows only the code.
        If locDescricao Is Nothing Then Return ""
        Return " - " & Trim(CStr(locDescricao))
    End Function

    ''' <summary>Shows the first day type's row of the kind and situation.</summary>
    Private Sub LeInstalacao(ByVal parStCalendario As Integer, ByVal parCdSituacao As Integer)
        Dim rs As VBLibrary.DAORecordset = Nothing

        ' The items are cleared first, so a failed or empty read leaves none of the previous
        ' pair's values on screen.
        LimpaVerbas()
        If Not supConsultaSQLParametros("SELECT * FROM InstalacaoCalendario WHERE stCalendario = ? AND cdSituacao = ? ORDER BY tpDia",
                                        glbDatabaseEmpresaODBC, rs, parStCalendario, parCdSituacao) Then Exit Sub
        ' The selection is set only when a row exists. Otherwise it stays -1, and Grava and Exclui
        ' stay off.
        If Not rs.EOF Then
            glfStCalendario = parStCalendario
            glfCdSituacao = parCdSituacao
            ' With ORDER BY tpDia the lowest day type's values are shown. Because Grava writes one
            ' set of values to every day type, the rows agree after a save.
            MostraVerba(mskcdVerba_000, rs("cdVerbaHorasDia").Value)
            MostraVerba(mskcdVerba_001, rs("cdVerbaHorasNot").Value)
            MostraVerba(mskcdVerba_002, rs("cdVerbaHorasExced").Value)
            MostraVerba(mskcdVerba_003, rs("cdVerbaHorasNotExced").Value)
            ' Any nonzero stored flag, such as -1, checks the box (1).
            chkinContaAte31.Value = CShort(If(Val(rs("inContaAte31").Value) <> 0, 1, 0))
            chkinContaFevAte30.Value = CShort(If(Val(rs("inContaFevAte30").Value) <> 0, 1, 0))
            lblCategoria.Text = DescricaoCalendario(parStCalendario)
            ' Exclui is enabled now. Grava waits until HabilitaGravacao runs, either on leaving an
            ' item or option or after a lookup pick.
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If
        rs.Close()
    End Sub

    Private Sub MostraVerba(ByVal parMascara As SUControls.ISUMask, ByVal parValor As Object)
        parMascara.Text = CodigoVerba(parValor)
        parMascara.Description = If(parMascara.Text = "", "", Procuraverba(parMascara.Text, "A"))
    End Sub

    Private Sub ConsultaVerba(ByVal parMascara As SUControls.ISUMask)
        Try
            ' supConsultaTabela is called with no setup of its own and takes it from these
            ' globals, so all of them are set before each call.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Verba"
            glbTamanhoColunas = "7 47"
            glbNomeTabela = "Verba"
            glbCampo = "[cdVerba][dsVerba]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdVerba"
            glbSQL = "SELECT cdVerba, dsVerba FROM Verba ORDER BY dsVerba"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen, and the field keeps its value.
            If Not glbItemSelect = String.Empty Then
                parMascara.Text = glbItemSelect
                ' glbItemSelect is reset after use so the chosen code is applied only once.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                ' Validation fills in the description and enables Grava when a pair is loaded.
                ValidaVerba(parMascara)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>An empty item is allowed; a code not in Verba is refused and the field gets the focus back.</summary>
    Private Function ValidaVerba(ByVal parMascara As SUControls.ISUMask) As Boolean
        ' Val gives 0 or less for an empty, "0" or non-numeric field, and all of these mean no
        ' item.
        If Val(parMascara.Text) <= 0 Then
            parMascara.Description = ""
            HabilitaGravacao()
            Return True
        End If
        Dim locDescricao = Procuraverba(parMascara.Text, "A")
        If locDescricao = "" Then
            supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
            supVoltaCampo(parMascara)
            Return False
        End If
        parMascara.Description = locDescricao
        HabilitaGravacao()
        Return True
    End Function

    Private Sub HabilitaGravacao()
        ' This depends only on the loaded selection. Each item's validity is checked again in
        ' Grava.
        sbbButtonBar.Buttons("Grava").Enabled = glfStCalendario <> -1 AndAlso glfCdSituacao <> -1
    End Sub

    Private Sub LimpaVerbas()
        ' Only on-screen values are cleared here. glfStCalendario and glfCdSituacao are left to
        ' the callers, which reset them when needed.
        For Each locMascara In {mskcdVerba_000, mskcdVerba_001, mskcdVerba_002, mskcdVerba_003}
            locMascara.Text = ""
            locMascara.Description = ""
        Next
        chkinContaAte31.Value = 0
        chkinContaFevAte30.Value = 0
        lblCategoria.Text = ""
        ' Both buttons stay off until LeInstalacao and HabilitaGravacao turn them on again.
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
    End Sub

    Private Sub LimpaCampos()
        ' Dropping the selection makes Grava and Exclui exit until a new pair is loaded.
        glfStCalendario = -1
        glfCdSituacao = -1
        ' No kind is selected and the situation controls are hidden, as they are just after
        ' Form_Load.
        cbostCalendario.ListIndex = -1
        cbocdSituacao.Clear()
        Label3.Visible = False
        cbocdSituacao.Visible = False
        chkinContaAte31.Visible = False
        chkinContaFevAte30.Visible = False
        LimpaVerbas()
    End Sub

#End Region

End Class
