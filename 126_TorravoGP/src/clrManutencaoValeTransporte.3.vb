' Maintains monthly transport-voucher movements for an employee contract on a form controller. The
' user can pick a reference month by typing it, through the calendar popup, or through a query
' listing employees with movements; the query's picked employee is loaded through
' SelecaoFuncionario. The chosen month is kept in glfDtRefDesconto as a "01/mm/yyyy" string, and
' the delete routine reuses it. Deletion checks FichaFinanceira first, then removes the movement,
' its filter result and optionally the calculation inside one transaction, logging the change
' before commit.
Partial Public Class clrManutencaoValeTransporte
    Inherits SULibrary.SUControlador


    Public WithEvents chkEmDias As SUControls.ISUCheckBox

    Public WithEvents chkExtra As SUControls.ISUCheckBox

    Public WithEvents chkMensal As SUControls.ISUCheckBox

    ''' <summary>
    ''' Each Leave handler runs the shared field validation for its check box, and any exception
    ''' goes to the common error routine instead of escaping the event.
    ''' </summary>
    Public Sub chkEmDias_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkEmDias)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkExtra_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkExtra)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkMensal_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkMensal)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is acted on; any other event name passes through without effect.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared query globals and opens the generic lookup; the globals must all be set
    ''' before supConsultaTabela runs because it reads them.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            SULibrary.modSULIB.glbNomeDatabase = ""
            SULibrary.modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            SULibrary.modSULIB.glbTituloConsulta = "Movimento Vale Transporte"
            SULibrary.modSULIB.glbNomeTabela = "Funcionario"
            ' The column list, captions and widths line up by position: five fields, five headers,
            ' five widths.
            SULibrary.modSULIB.glbCampo = "@DtRefDesconto Funcionario.CdMatricula Funcionario.sqContrato @nmFuncionario dtadmissao"
            SULibrary.modSULIB.glbNomeColunas = "[Dt.Ref.Desc.] [Matrícula] [Sq.] [Nome] [Admissão] "
            SULibrary.modSULIB.glbTamanhoColunas = "14 10 4 30 14"
            ' The three return fields are read back in this order after the lookup closes.
            SULibrary.modSULIB.glbRetorno = "cdMatricula sqContrato DtRefDesconto"
            SULibrary.modSULIB.glbMensagemConsulta = "Não foram encontrados dados no movimento com esta data referência!"
            SULibrary.modSULIB.glbSQL = "SELECT DISTINCT F.cdMatricula, F.sqContrato, P.nmFuncionario, F.dtAdmissao, MT.DtRefDesconto "
            SULibrary.modSULIB.glbSQL &= " FROM MovimentoTransporte MT"
            SULibrary.modSULIB.glbSQL &= " INNER JOIN Funcionario F ON F.cdMatricula = MT.cdMatricula "
            SULibrary.modSULIB.glbSQL &= "                         AND F.sqContrato = MT.sqContrato "
            SULibrary.modSULIB.glbSQL &= " INNER JOIN Pessoa P ON P.cdPessoa = F.cdPessoa"
            ' The mask holds only month and year, so "01/" is prepended to test a real date; if it
            ' is not valid, no WHERE is added and every reference month is listed.
            If VBLibrary.VB6Methods.IsDate6("01/" & mskDtRefDesconto.FormattedText) Then
                glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
                ' The date is written as mm/dd/yyyy between # signs, the date-literal form for the
                ' DAO/Jet SQL used here; for example, a mask of 03/2024 gives #03/01/2024#.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE MT.DtRefDesconto = #" & VBLibrary.VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0) & "# "
            End If
            SULibrary.modSULIB.glbSQL &= " order BY MT.DtRefDesconto DESC, P.NmFuncionario "
            modComum.glbParametro = "0"
            modComum.glbParametro1 = "0"
            SULibrary.modSULIB.supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means the lookup returned no selection, so the form is left
            ' unchanged.
            If SULibrary.modSULIB.glbItemSelect <> "" Then
                modComum.glbCdMatricula = SULibrary.modSULIB.supRetiraRetorno()
                modComum.glbSqContrato = CShort(SULibrary.modSULIB.supRetiraRetorno())
                ' After the two supRetiraRetorno calls, glbItemSelect is used as the reference
                ' date, matching the third return field.
                mskDtRefDesconto.Text = VBLibrary.VB6Methods.Format6(SULibrary.modSULIB.glbItemSelect, "mmyyyy", 0, 0)
                glfDtRefDesconto = SULibrary.modSULIB.glbItemSelect
                SelecaoFuncionario.CarregarFuncionario(modComum.glbCdMatricula, modComum.glbSqContrato)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The calendar is seeded with the first day of the masked month and, on the desktop, opened
    ''' modally near the mask field.
    ''' </summary>
    Public Sub mskDtRefDesconto_ButtonClick()
        Try
            modComum.glbdtCalendario = "01/" & mskDtRefDesconto.FormattedText
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                modComum.glbTopCalendario = CInt(MyBase.Form.Top + CObj(mskDtRefDesconto).Top + 3200)
                modComum.glbLeftCalendario = CInt(MyBase.Form.Left + CObj(mskDtRefDesconto).Left)
                CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
            End If
            ' Outside the desktop the calendar is not shown, so this tests the seeded "01/" value
            ' itself; a valid date rewrites the mask as mmyyyy and advances focus with TAB.
            If VBLibrary.VB6Methods.IsDate6(modComum.glbdtCalendario) Then
                mskDtRefDesconto.Text = VBLibrary.VB6Methods.Format6(modComum.glbdtCalendario, "mmyyyy", 0, 0)
                glfDtRefDesconto = "01/" & VBLibrary.VB6Methods.Format6(modComum.glbdtCalendario, "mm/yyyy", 0, 0)
                SULibrary.modSULIB.supVoltaCampo(mskDtRefDesconto)
                modRotinas.SendKeys("{TAB}", False)
            Else
                SULibrary.modSULIB.supVoltaCampo(mskDtRefDesconto)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Dim rs As VBLibrary.DAORecordset = Nothing
        Try
            ' Confirmation and authorization come first, so nothing is read or changed when either
            ' is refused.
            If Not SULibrary.modSULIB.supConfirmaExclusao() Then
                Exit Sub
            End If
            If Not SULibrary.modSULIB.supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            ' A formatted matrícula with a hyphen is rebuilt from everything before the last two
            ' characters plus the last one, e.g. "1234-5" becomes "12345", then passed through
            ' CDbl to drop leading zeros.
            If InStr(txtCdMatricula.Text, "-") <> 0 Then
                modComum.glbCdMatricula = CStr(CDbl(Trim(Mid(txtCdMatricula.Text, 1, VBLibrary.VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VBLibrary.VB6Methods.Len6(txtCdMatricula.Text), 1))))
            Else
                modComum.glbCdMatricula = CStr(CDbl(Trim(txtCdMatricula.Text)))
            End If
            modComum.glbSqContrato = CShort(mskSqContrato.Text)
            Dim excluiFicha As Boolean = False
            ' Looks for calculation type 9 entries in FichaFinanceira from the reference month
            ' onward.
            If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT tpcalculo" & vbCrLf &
                "                FROM FichaFinanceira" & vbCrLf &
                "                WHERE cdMatricula = {0}" & vbCrLf &
                "                " & vbTab & "AND sqContrato = {1}" & vbCrLf &
                "                " & vbTab & "AND tpCalculo = 9" & vbCrLf &
                "                " & vbTab & "AND dtCompetencia >= '{2}'", modComum.glbCdMatricula, modComum.glbSqContrato, VBLibrary.VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, rs) Then
                SULibrary.modSUSQL.supRollback()
                Exit Sub
            End If
            Try
                ' The ficha is marked for deletion only when such rows exist and the user answers
                ' Yes (6) to the Yes/No question prompt (36); the recordset is closed whether or
                ' not the prompt throws.
                excluiFicha = Not rs.EOF AndAlso SULibrary.modSULIB.supFMsgBox("M0002 - Funcionário com Ficha Financeira. Confirma a exclusão da Ficha Financeira?", 36, 0) = 6
            Finally
                rs.Close()
            End Try
            SULibrary.modSUSQL.supBeginTrans()
            Try
                ' With no loaded movement the transaction is opened and committed with no changes,
                ' and the form is still cleared.
                If glfTemMovimentoTransporte Then
                    If excluiFicha Then
                        modGPLIB.DeletaCalculoMatricula(modGPLIB.glbCdPessoa, modComum.glbCdMatricula, modComum.glbSqContrato, glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)
                    End If
                    ' The delete is matched on both the discount reference month and the period
                    ' date glfDtRef, so only that one movement row set is removed.
                    If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("DELETE" & vbCrLf &
                        "                        FROM MovimentoTransporte" & vbCrLf &
                        "                        WHERE cdMatricula = {0}" & vbCrLf &
                        "                        " & vbTab & "AND SqContrato = {1}" & vbCrLf &
                        "                        " & vbTab & "AND DtRefDesconto = '{2}'" & vbCrLf &
                        "                        " & vbTab & "AND DtRefPeriodo = '{3}'", modComum.glbCdMatricula, modComum.glbSqContrato, VBLibrary.VB6Methods.Format6(glfDtRefDesconto, "mm/dd/yyyy", 0, 0), VBLibrary.VB6Methods.Format6(glfDtRef, "mm/dd/yyyy", 0, 0)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If
                    modFILTRO.DeletaFiltroResultadoCod(modComum.glbCdMatricula, modComum.glbSqContrato, 39)
                    glfAviso = True
                    ' A failed log write rolls back the deletes too, so a removal is never kept
                    ' without its log entry.
                    If Not SULibrary.modSULIB.supLogAtualizacao(sbbButtonBar.Menu, "EXC  MovimentoTransporte  - Matrícula:" & modComum.glbCdMatricula) Then
                        SULibrary.modSUSQL.supRollback()
                        Exit Sub
                    End If
                End If
                SULibrary.modSUSQL.supCommitTrans()
            Catch ex As Exception
                SULibrary.modSUSQL.supRollback()
                Throw
            End Try
            ' The form is cleared only after a successful commit or the no-movement path.
            SULibrary.modSULIB.supLimpaForm(MyBase.Form)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
