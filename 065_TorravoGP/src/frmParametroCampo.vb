' Edits one field of a report layout held in the shared glbParametroCampo object. Form_Load copies
' that object's values into the controls, shows or enables controls depending on glbTipoRelatorio,
' the table name and the field number, and looks up descriptions for level, Verba or indicator
' codes. The lookup buttons fill the shared glb query variables, call supConsultaTabela and read
' the pick back from glbItemSelect. The mask combo, the example box and locinMascaraCampo are kept
' in step through subColocaMascaraCampo. Closing reports the outcome in
' glbParametroCampo.inOperacao: ATUALIZA after cmdOK_Click copies the validated values back,
' EXCLUI for delete, and an empty string for cancel.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Dominio
Public Class frmParametroCampo
    Inherits frmBase
    ''' <summary>
    ''' Loaded from glbParametroCampo.inImprimeDescricao in Form_Load, where it sets the two option
    ''' buttons. cmdOK_Click recomputes it from optConteudo before storing it back.
    ''' </summary>
    Dim locinImprimeDescricao As Boolean
    ''' <summary>
    ''' Copy of the field number, taken in Form_Load. Fields 183 and 193 skip the 16-position check
    ''' and get a fixed mask, 1014 requires an indicator, and 9999 unlocks the free content text
    ''' box.
    ''' </summary>
    Dim locnrCampoBoletim As Short
    ''' <summary>
    ''' One-character field type. "N" enables the mask frame and the 16-position limit in
    ''' cmdOK_Click; any other type forces optConteudo and disables fraImprime at the end of
    ''' Form_Load.
    ''' </summary>
    Dim loctpCampo As New VBLibrary.VB6FixedString(1)
    ''' <summary>
    ''' Decimal places used by subColocaMascaraCampo to build the sample digits, for example 2
    ''' decimals giving a ",99" tail.
    ''' </summary>
    Dim locvlDecimaisCampo As Short
    ''' <summary>
    ''' Arrow key last seen by the combo's KeyDown: 38 for up, 40 for down. subColocaMascaraCampo
    ''' moves the list index one step in that direction before formatting. Click, Leave and
    ''' subProcuraMascara reset it to 0 so the current index is used unchanged.
    ''' </summary>
    Dim locKeyCode As Short
    ''' <summary>
    ''' Mask text currently chosen. It is seeded from glbParametroCampo in Form_Load and rewritten
    ''' by subColocaMascaraCampo. The optConteudo handlers use it to reselect the combo entry.
    ''' </summary>
    Dim locinMascaraCampo As String = ""
    ''' <summary>
    ''' Pointer captured during Form_Load and put back by Form_Unload.
    ''' </summary>
    Dim locSalvaCursor As VBLibrary.VBRUN.MousePointerConstants
    ''' <summary>
    ''' Values written to glbParametroCampo.inOperacao before unloading, so the caller can tell a
    ''' delete from an update; cancel writes an empty string.
    ''' </summary>
    Const CN_EXCLUI As String = "EXCLUI"
    Const CN_ATUALIZA As String = "ATUALIZA"

    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Short, ByVal x As Short, ByVal Y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short
    Const WM_USER As Short = 1024
    Const CB_FINDSTRING As Short = WM_USER + 12

    ''' <summary>
    ''' Any edit of the combo text redraws the example so that txtExemplo always reflects the mask
    ''' being typed.
    ''' </summary>
    Private Sub cboMascaraCampo_Change() Handles cboMascaraCampo.Change

        Try

            subColocaMascaraCampo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing locKeyCode makes subColocaMascaraCampo use the clicked item's index as is, without
    ''' an arrow shift.
    ''' </summary>
    Private Sub cboMascaraCampo_Click() Handles cboMascaraCampo.Click

        Try

            locKeyCode = 0

            subColocaMascaraCampo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cboMascaraCampo_Enter() Handles cboMascaraCampo.Enter

        Try

            subColocaMascaraCampo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the up and down arrows are handled. The key is stored so that subColocaMascaraCampo
    ''' shifts the current ListIndex by one in that direction; all other keys leave the example
    ''' untouched.
    ''' </summary>
    Private Sub cboMascaraCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboMascaraCampo.KeyDown

        Try

            If KeyCode <> 38 And KeyCode <> 40 Then
                Exit Sub
            End If

            locKeyCode = KeyCode

            cboMascaraCampo_Change()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reset before redrawing so a stale arrow code from KeyDown does not move the index again when
    ''' focus leaves.
    ''' </summary>
    Private Sub cboMascaraCampo_Leave() Handles cboMascaraCampo.Leave

        Try

            locKeyCode = 0

            subColocaMascaraCampo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkTipoVerba_Click(ByRef Index As Short)

    End Sub

    ''' <summary>
    ''' Lookup for the indicator field. Platform 1 passes the database name and clears the connect
    ''' string, other platforms pass the ODBC connect string instead; supConsultaTabela reads these
    ''' and the other glb variables set below. On a pick, the code is written to the box and TAB
    ''' moves focus on, so mskcdIndicador_Leave validates it and fills the description.
    ''' </summary>
    Private Sub mskcdIndicador_ButtonClick() Handles mskCdIndicador.ButtonClick
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "Select * from IndicadorFuncional "
            glbSQL += " order by dsIndicador"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskCdIndicador.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' "0" and empty both mean no indicator and are accepted without a query. An unknown code shows
    ''' a message, resets the box to "0" and returns focus to it; a known code puts dsIndicador into
    ''' the label. If the recordset cannot be created, nothing changes.
    ''' </summary>
    Private Sub mskcdIndicador_Leave() Handles mskCdIndicador.Leave

        Try

            If mskCdIndicador.Text = "0" Then
                Exit Sub
            End If

            If mskCdIndicador.Text = "" Then
                Exit Sub
            End If

            glbSQL = "Select * from IndicadorFuncional where cdIndicador = " & Val(mskCdIndicador.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF Then
                supSMsgBox("Código não cadastrado.", MsgBoxStyle.Exclamation)
                mskCdIndicador.Text = "0"
                supVoltaCampo(mskCdIndicador)
                snpWork.Close()
                Exit Sub
            Else
                lblDsIndicadorFuncional.Caption = snpWork("dsIndicador").Value
            End If

            snpWork.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Button bar events arrive by name; only "Cancela" and "OK" are acted on. Errors here are
    ''' shown as a translated message box rather than passed to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Cancela"
                    cmdCancela_Click()

                Case "OK"
                    cmdOK_Click()

            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' An empty inOperacao tells the caller that nothing was confirmed, even if cmdOK_Click had
    ''' already written some values before stopping on a validation message.
    ''' </summary>
    Private Sub cmdCancela_Click()

        Try
            glbParametroCampo.inOperacao = ""
            VBLibrary.VB6Methods.Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The query source depends on the field number: 201 lists the levels of the organogram in
    ''' glbcdOrganogramaPrincipal, 1014 lists functional indicators, and any other field lists Verba
    ''' rows linked in VerbaTipoProcesso to cdTipoProcesso 3, ordered by description. Focus is put
    ''' back on mskcdVerba before the TAB, so that leaving it runs mskCdVerba_Leave on the picked
    ''' code.
    ''' </summary>
    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            If glbParametroCampo.nrCampoBoletim = 201 Then
                glbTituloConsulta = "Niveis do Organograma"
                glbNomeTabela = "Nivel"
                glbCampo = "[cdNivel]@[dsNivel]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"
                glbSQL = "SELECT cdNivel, dsNivel FROM Nivel WHERE cdOrganograma =" & glbcdOrganogramaPrincipal
            ElseIf glbParametroCampo.nrCampoBoletim = 1014 Then
                glbTituloConsulta = "Indicador Funcional"
                glbNomeTabela = "IndicadorFuncional"
                glbCampo = "[cdIndicador]@[dsIndicador]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdIndicador"
                glbSQL = "SELECT cdIndicador, dsIndicador FROM IndicadorFuncional"
            Else
                glbTituloConsulta = "Verba"
                glbNomeTabela = "Verba"
                glbCampo = "Verba.cdVerba @Verba.dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdVerba"
                glbSQL = "SELECT Verba.cdVerba, Verba.dsVerba FROM Verba, VerbaTipoProcesso WHERE VerbaTipoProcesso.cdVerba = Verba.cdVerba and cdTipoProcesso = 3 order by Verba.dsVerba"
            End If

            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdVerba)

            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only the operation flag is set; no field values are copied back, so the caller acts on
    ''' EXCLUI alone.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Try

            glbParametroCampo.inOperacao = CN_EXCLUI

            VBLibrary.VB6Methods.Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the range setup modally; the Using block disposes it once it closes. Form_Load makes
    ''' this button visible only for field 70.
    ''' </summary>
    Private Sub cmdNiveisFaixa_Click() Handles cmdNiveisFaixa.Click

        Try
            Using display As New frmParametrizacaoFaixa
                display.Show(VBLibrary.VBRUN.FormShowConstants.Modal, Nothing)
            End Using

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates in order (header, size, the numeric 16-position limit, and the indicator for field
    ''' 1014), then copies every control back into glbParametroCampo and unloads. Any failed check
    ''' exits with the form still open.
    ''' </summary>
    Private Sub cmdOK_Click()

        Try

            If supCampoPreenchido(txtdsNovoCabecalho) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(mskvlTamanhoCampo) = False Then
                Exit Sub
            End If

            ' The limit applies only when the content option is chosen for an "N" field. For
            ' example, size 20 on a numeric content field is rejected, while the same size with
            ' optDescricao is accepted.
            If locnrCampoBoletim <> 183 And locnrCampoBoletim <> 193 Then
                If optConteudo.Value = True And Val(mskvlTamanhoCampo.Text) > 16 And loctpCampo.Value = "N" Then
                    supSMsgBox("Tamanho máximo para um campo numérico é 16 posições.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskvlTamanhoCampo)
                    Exit Sub
                End If
            End If

            If locnrCampoBoletim = 1014 Then
                If supCampoPreenchido(mskCdIndicador) = False Then
                    Exit Sub
                End If
            End If

            ' The content option maps to False and the description option maps to True, matching
            ' how Form_Load sets optDescricao from this flag.
            locinImprimeDescricao = CBool(If(optConteudo.Value = True, 0, 1))
            glbParametroCampo.inOperacao = CN_ATUALIZA
            glbParametroCampo.dsCabecalho = Trim(txtdsNovoCabecalho.Text)
            glbParametroCampo.vlTamanhoCampo = mskvlTamanhoCampo.Text
            glbParametroCampo.inImprimeDescricao = locinImprimeDescricao
            ' The free content is cut to the field size before trimming; for example, size "5"
            ' with "ABCDEFG" stores "ABCDE".
            glbParametroCampo.dsCampo = Trim(Strings.Left(txtdsConteudoInformado.Text, mskvlTamanhoCampo.Text))
            ' A blank combo keeps the mask already stored, so an untouched combo does not erase
            ' it.
            glbParametroCampo.inMascaraCampo = If(Trim(cboMascaraCampo.Text) = "", glbParametroCampo.inMascaraCampo, cboMascaraCampo.Text)

            ' Blank boxes store 0. CShort raises an error for non-numeric text or values over
            ' 32767; supTrataErro handles it and the form is not unloaded.
            If String.IsNullOrWhiteSpace(Me.mskNrRepeticoes.Text) Then
                glbParametroCampo.nrRepeticoes = 0
            Else
                glbParametroCampo.nrRepeticoes = CShort(mskNrRepeticoes.Text)
            End If

            If String.IsNullOrWhiteSpace(Me.mskcdVerba.Text) Then
                glbParametroCampo.cdVerbaEspecifica = 0
            Else
                glbParametroCampo.cdVerbaEspecifica = CShort(mskcdVerba.Text)
            End If
            If String.IsNullOrWhiteSpace(Me.mskCdIndicador.Text) Then
                glbParametroCampo.cdIndicador = 0
            Else
                glbParametroCampo.cdIndicador = CShort(mskCdIndicador.Text)
            End If

            ' For field 1014 the indicator code is also stored in cdVerbaEspecifica, replacing the
            ' Verba code. Form_Load reads it back from cdVerbaEspecifica for that field.
            If locnrCampoBoletim = 1014 Then
                If String.IsNullOrWhiteSpace(Me.mskCdIndicador.Text) Then
                    glbParametroCampo.cdVerbaEspecifica = 0
                Else
                    glbParametroCampo.cdVerbaEspecifica = CShort(mskCdIndicador.Text)
                End If
            End If

            ' cdTipoVerba encodes the checkbox combination: 1, 2 and 3 for boxes 0, 1 and 2 alone;
            ' 4 for 0+1, 5 for 0+2, 6 for 1+2, and 7 for all three. The all-three test comes first
            ' so a pair test cannot claim it. Form_Load decodes the same numbers.
            If chkTipoVerba(0).Value <> 0 And chkTipoVerba(1).Value <> 0 And chkTipoVerba(2).Value <> 0 Then
                glbParametroCampo.cdTipoVerba = 7
            ElseIf chkTipoVerba(0).Value <> 0 And chkTipoVerba(1).Value <> 0 Then
                glbParametroCampo.cdTipoVerba = 4
            ElseIf chkTipoVerba(0).Value <> 0 And chkTipoVerba(2).Value <> 0 Then
                glbParametroCampo.cdTipoVerba = 5
            ElseIf chkTipoVerba(1).Value <> 0 And chkTipoVerba(2).Value <> 0 Then
                glbParametroCampo.cdTipoVerba = 6
            ElseIf chkTipoVerba(0).Value Then
                glbParametroCampo.cdTipoVerba = 1
            ElseIf chkTipoVerba(1).Value Then
                glbParametroCampo.cdTipoVerba = 2
            ElseIf chkTipoVerba(2).Value Then
                glbParametroCampo.cdTipoVerba = 3
            Else
                ' With no box checked, FichaFinanceira and Verba fields other than 206 must have a
                ' Verba code when mskcdVerba is enabled, or an indicator otherwise. When they
                ' pass, cdTipoVerba keeps its previous value. Fields of other tables store 0.
                If glbParametroCampo.nmTabela = "FichaFinanceira" Or glbParametroCampo.nmTabela = "Verba" Then
                    If glbParametroCampo.nrCampoBoletim <> 206 Then
                        If mskcdVerba.Enabled = True Then
                            If Val(mskcdVerba.Text) = 0 Then
                                supSMsgBox("Tipo de Verba não informado.", MsgBoxStyle.Exclamation)
                                supVoltaCampo(chkTipoVerba(0))
                                ' This exit leaves glbParametroCampo partly updated, with
                                ' inOperacao already ATUALIZA, while the form stays open for
                                ' correction.
                                Exit Sub
                            End If
                        Else
                            If Val(mskCdIndicador.Text) = 0 Then
                                supSMsgBox("Tipo de Indicador não informado.", MsgBoxStyle.Exclamation)
                                supVoltaCampo(mskCdIndicador)
                                Exit Sub
                            End If
                        End If
                    End If
                Else
                    glbParametroCampo.cdTipoVerba = 0
                End If
            End If

            glbParametroCampo.dsCaracterInutil = txtCaracterInutil.Text
            ' "U" marks the checkbox as checked; Form_Load tests for the same letter.
            glbParametroCampo.idUltimoCcheque = If(chkImprimeUltimoCcheque.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked, "U", "")

            VBLibrary.VB6Methods.Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Command1_Click()

    End Sub

    ''' <summary>
    ''' Escape (27) behaves like the Cancel button.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown

        Try

            If 27 = KeyCode Then
                cmdCancela_Click()
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Loading runs in a fixed order: layout by report type and table, then copying the stored
    ''' values, then description lookups, then the checkbox decode, the mask list, the option
    ''' buttons and centering. A failed recordset creation exits early and skips every later step,
    ''' including the mask list and the option buttons.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim snpVerbas As VBLibrary.DAORecordset
        Try

            lblnmVerba.Caption = ""

            'Dt 02/09/15 - inicializar com 0
            mskcdVerba.Text = "0"
            mskCdIndicador.Text = "0"

            lblDsIndicadorFuncional.Caption = ""
            ' Report type 2 gets the short layout without the type frame. The indicator box is
            ' editable only when the table name contains IndicadorFuncional, compared in upper
            ' case.
            If glbTipoRelatorio = 2 Then
                supFormHeight(Me, 4940)
                fraTipoVerba.Visible = False
                chkImprimeUltimoCcheque.Visible = False
                txtCaracterInutil.Visible = False
                If InStr(UCase(glbParametroCampo.nmTabela), "INDICADORFUNCIONAL") > 0 Then
                    mskCdIndicador.Enabled = True
                    mskCdIndicador.Text = glbParametroCampo.cdIndicador.ToString
                Else
                    mskCdIndicador.Enabled = False
                End If
            End If
            ' Types other than 2, 3 and 10 get the same short layout. Type 2 fails this test and
            ' also runs the Else branch, which can make chkImprimeUltimoCcheque and
            ' txtCaracterInutil visible again; the glbTipoRelatorio = 2 block further down hides
            ' them once more.
            If glbTipoRelatorio <> 3 And glbTipoRelatorio <> 10 And glbTipoRelatorio <> 2 Then
                supFormHeight(Me, 4940)
                fraTipoVerba.Visible = False
                chkImprimeUltimoCcheque.Visible = False
                txtCaracterInutil.Visible = False
                If glbParametroCampo.nrCampoBoletim = 201 Then
                    mskcdVerba.Enabled = True
                End If

                ' The indicator box is editable for fields 1016 and 1018 or for any indicator
                ' table, and starts with the stored cdIndicador.
                If glbParametroCampo.nrCampoBoletim = 1016 Or glbParametroCampo.nrCampoBoletim = 1018 _
                        Or InStr(UCase(glbParametroCampo.nmTabela), "INDICADORFUNCIONAL") > 0 Then
                    mskCdIndicador.Enabled = True
                    mskCdIndicador.Text = glbParametroCampo.cdIndicador.ToString
                Else
                    mskCdIndicador.Enabled = False
                End If
            Else
                If glbParametroCampo.nmTabela = "FichaFinanceira" Or glbParametroCampo.nmTabela = "Verba" Then
                    fraTipoVerba.Enabled = True
                    chkTipoVerba(0).Enabled = True
                    chkTipoVerba(1).Enabled = True
                    chkTipoVerba(2).Enabled = True
                    mskcdVerba.Enabled = True
                    lblComum(6).Enabled = True
                    mskNrRepeticoes.Enabled = True
                    chkImprimeUltimoCcheque.Visible = True
                    txtCaracterInutil.Visible = True
                Else
                    ' Cheque tables and fields 201 and 1014 start with box 2 checked. Because the
                    ' later decode only checks boxes and never clears them, a stored cdTipoVerba
                    ' of 0 still saves as 3 on OK.
                    If glbParametroCampo.nmTabela = "Cheque" Or glbParametroCampo.nrCampoBoletim = 201 Or glbParametroCampo.nrCampoBoletim = 1014 Then
                        chkTipoVerba(2).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                        mskcdVerba.Enabled = True
                        chkImprimeUltimoCcheque.Visible = True
                        txtCaracterInutil.Visible = True
                    Else
                        fraTipoVerba.Enabled = False
                        chkTipoVerba(0).Enabled = False
                        chkTipoVerba(1).Enabled = False
                        chkTipoVerba(2).Enabled = False
                        mskcdVerba.Enabled = False
                        lblComum(6).Enabled = False
                        mskNrRepeticoes.Enabled = False
                        chkImprimeUltimoCcheque.Visible = True
                        txtCaracterInutil.Visible = True
                    End If
                End If
            End If

            ' The range button and its label appear only for field 70.
            If glbParametroCampo.nrCampoBoletim = 70 Then
                lblNiveisFaixa.Visible = True
                cmdNiveisFaixa.Visible = True
            Else
                lblNiveisFaixa.Visible = False
                cmdNiveisFaixa.Visible = False
            End If

            locnrCampoBoletim = glbParametroCampo.nrCampoBoletim
            txtdsNovoCabecalho.Text = glbParametroCampo.dsCabecalho
            mskvlTamanhoCampo.Text = glbParametroCampo.vlTamanhoCampo.ToString
            locvlDecimaisCampo = glbParametroCampo.vlDecimaisCampo
            locinImprimeDescricao = glbParametroCampo.inImprimeDescricao
            locinMascaraCampo = glbParametroCampo.inMascaraCampo
            loctpCampo.Value = glbParametroCampo.tpCampo
            ' The repetition count is editable only when idRepeticao is "S". This overrides any
            ' enabling done by the layout branches above.
            If glbParametroCampo.idRepeticao <> "S" Then
                mskNrRepeticoes.Enabled = False
                lblComum(6).Enabled = False
            Else
                mskNrRepeticoes.Enabled = True
                lblComum(6).Enabled = True
            End If
            mskNrRepeticoes.Text = glbParametroCampo.nrRepeticoes.ToString
            ' Replaces the initial "0" with the stored code, which the lookups below use.
            mskcdVerba.Text = glbParametroCampo.cdVerbaEspecifica.ToString
            ' The description source follows the field number. Field 201 shows the level's
            ' dsNivel. Field 1014 moves the code into the indicator box, syncs cdIndicador and
            ' hides mskcdVerba. Other fields show dsVerba only when the code is above 0, and they
            ' also reset cdIndicador to 0.
            If glbParametroCampo.nrCampoBoletim = 201 Then
                glbSQL = "Select * from Nivel where cdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " and cdNivel = " & glbParametroCampo.cdVerbaEspecifica

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpVerbas) Then
                    Exit Sub
                End If

                If Not snpVerbas.EOF Then
                    lblnmVerba.Caption = snpVerbas("dsNivel").Value
                End If
                snpVerbas.Close()
            ElseIf glbParametroCampo.nrCampoBoletim = 1014 Then
                mskCdIndicador.Text = glbParametroCampo.cdVerbaEspecifica
                glbParametroCampo.cdIndicador = glbParametroCampo.cdVerbaEspecifica

                glbSQL = "Select * from IndicadorFuncional where cdIndicador = " & mskCdIndicador.Text

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpVerbas) Then
                    Exit Sub
                End If

                If Not snpVerbas.EOF Then
                    lblDsIndicadorFuncional.Caption = snpVerbas("dsIndicador").Value
                End If

                mskcdVerba.Visible = False
                mskCdIndicador.Enabled = True

                snpVerbas.Close()
            Else
                If Val(mskcdVerba.Text) > 0 Then
                    glbSQL = "Select * from Verba where cdVerba = " & mskcdVerba.Text

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpVerbas) Then
                        Exit Sub
                    End If

                    glbParametroCampo.cdIndicador = 0
                    If Not snpVerbas.EOF Then
                        lblnmVerba.Caption = snpVerbas("dsVerba").Value
                    End If

                    snpVerbas.Close()
                End If
            End If

            ' A second lookup, for any non-zero indicator, fills or clears the indicator label.
            ' This covers codes set from cdIndicador by the layout branches as well as field 1014.
            If Val(mskCdIndicador.Text) <> 0 Then
                glbSQL = "Select * from IndicadorFuncional where cdIndicador = " & mskCdIndicador.Text

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                If Not snpWork.EOF Then
                    lblDsIndicadorFuncional.Caption = snpWork("dsIndicador").Value
                Else
                    lblDsIndicadorFuncional.Caption = ""
                End If
            End If

            txtCaracterInutil.Text = glbParametroCampo.dsCaracterInutil

            If glbParametroCampo.idUltimoCcheque = "U" Then
                chkImprimeUltimoCcheque.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            Else
                chkImprimeUltimoCcheque.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            End If

            ' Repeats the hiding for type 2 because the table branches above may have shown these
            ' controls.
            If glbTipoRelatorio = 2 Then
                chkImprimeUltimoCcheque.Visible = False
                txtCaracterInutil.Visible = False
            End If

            ' Reverse of the encoding in cmdOK_Click; for example, 5 checks boxes 0 and 2. Values
            ' outside 1 to 7 leave the boxes as the layout branches set them.
            If glbParametroCampo.cdTipoVerba = 7 Then
                chkTipoVerba(0).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkTipoVerba(1).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkTipoVerba(2).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 4 Then
                chkTipoVerba(0).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkTipoVerba(1).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 5 Then
                chkTipoVerba(0).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkTipoVerba(2).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 6 Then
                chkTipoVerba(1).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                chkTipoVerba(2).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 1 Then
                chkTipoVerba(0).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 2 Then
                chkTipoVerba(1).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            ElseIf glbParametroCampo.cdTipoVerba = 3 Then
                chkTipoVerba(2).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            End If

            ' Only field 9999 lets the user type free content, and it starts from the stored
            ' dsCampo.
            If locnrCampoBoletim = 9999 Then
                txtdsConteudoInformado.Text = glbParametroCampo.dsCampo
                txtdsConteudoInformado.Enabled = True
            End If

            ' Fixed list of Format6 patterns in this order. The arrow handling in
            ' subColocaMascaraCampo moves through this order, and subProcuraMascara appends any
            ' stored mask missing from it.
            cboMascaraCampo.AddItem("0", -1)
            cboMascaraCampo.AddItem("0.0", -1)
            cboMascaraCampo.AddItem("0.00", -1)
            cboMascaraCampo.AddItem("0.000", -1)
            cboMascaraCampo.AddItem("0.0000", -1)
            cboMascaraCampo.AddItem("#", -1)
            cboMascaraCampo.AddItem("#,#", -1)
            cboMascaraCampo.AddItem("#.0", -1)
            cboMascaraCampo.AddItem("#.00", -1)
            cboMascaraCampo.AddItem("#.000", -1)
            cboMascaraCampo.AddItem("#.0000", -1)
            cboMascaraCampo.AddItem("#0", -1)
            cboMascaraCampo.AddItem("#0.0", -1)
            cboMascaraCampo.AddItem("#0.00", -1)
            cboMascaraCampo.AddItem("#0.000", -1)
            cboMascaraCampo.AddItem("#0.0000", -1)
            cboMascaraCampo.AddItem("#,###.00", -1)
            cboMascaraCampo.AddItem("#,###.0000", -1)
            cboMascaraCampo.AddItem("0-0", -1)
            cboMascaraCampo.AddItem("#-0", -1)
            cboMascaraCampo.AddItem("#-00", -1)
            cboMascaraCampo.AddItem("#-000", -1)
            cboMascaraCampo.AddItem("@.@@@-@@", -1)
            cboMascaraCampo.AddItem("0%", -1)
            cboMascaraCampo.AddItem("0,00E+0", -1)
            cboMascaraCampo.AddItem("##0,0E+0", -1)
            cboMascaraCampo.AddItem("00000000/0000-00", -1)
            cboMascaraCampo.AddItem("000000000\-00", -1)
            ' Saved before the pointer is set to default below, so Form_Unload restores whatever
            ' pointer was active when the form opened.
            locSalvaCursor = VBLibrary.VB6Methods.Screen6.MousePointer

            ' The two options are set from opposite values of the flag, so exactly one of them
            ' starts selected.
            optConteudo.Value = Not locinImprimeDescricao
            optDescricao.Value = locinImprimeDescricao

            ' The content box cannot take more characters than the field size;
            ' mskvlTamanhoCampo_Leave keeps this in step later.
            txtdsConteudoInformado.MaxLength = mskvlTamanhoCampo.Text

            'Posicionando form no centro da tela
            Me.Top = (VBLibrary.VB6Methods.Screen6.Height - Me.ScaleHeight) / 2
            Me.Left = (VBLibrary.VB6Methods.Screen6.Width - Me.ScaleWidth) / 2

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Non-numeric fields can print only their content, so the print-choice frame is
            ' locked.
            If loctpCampo.Value <> "N" Then
                optConteudo.Value = True
                fraImprime.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the pointer saved in Form_Load so the caller's pointer state survives this form.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = locSalvaCursor
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the typed code against the table chosen by field number: Nivel for 201,
    ''' IndicadorFuncional for 1014, Verba otherwise. The description goes into lblnmVerba. "0"
    ''' means no code. An unknown code shows a message and returns focus, but the typed text stays.
    ''' </summary>
    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Dim snpVerbas As VBLibrary.DAORecordset
        Try

            mskcdVerba.Text = mskcdVerba.Text

            If mskcdVerba.Text = "0" Then
                Exit Sub
            End If

            If supValidaCampo(mskcdVerba) = False Then
                Exit Sub
            End If

            If glbParametroCampo.nrCampoBoletim = 201 Then
                glbSQL = "Select * from Nivel where cdOrganograma = " & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " and cdNivel =" & Val(mskcdVerba.Text)


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpVerbas) Then
                    Exit Sub
                End If

                If snpVerbas.EOF Then
                    supSMsgBox("Código do nível não cadastrado.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdVerba)
                    snpVerbas.Close()
                    Exit Sub
                Else
                    lblnmVerba.Caption = snpVerbas("dsNivel").Value
                End If

                snpVerbas.Close()

            Else
                If glbParametroCampo.nrCampoBoletim = 1014 Then
                    glbSQL = "Select * from IndicadorFuncional where cdIndicador = " & Val(mskcdVerba.Text)

                    ' This call does not return a recordset argument. The result is read from
                    ' glbSnapShot, cloned into snpVerbas, and the shared snapshot is closed before
                    ' use.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma) Then
                        Exit Sub
                    Else
                        snpVerbas = glbSnapShot.Clone
                    End If

                    glbSnapShot.Close()

                    If snpVerbas.EOF = True Then
                        supSMsgBox("Código não cadastrado.", MsgBoxStyle.Exclamation)
                        supVoltaCampo(mskcdVerba)
                        snpVerbas.Close()
                        Exit Sub
                    Else
                        lblnmVerba.Caption = snpVerbas("dsIndicador").Value
                    End If

                    snpVerbas.Close()
                Else
                    glbSQL = "Select * from Verba where cdVerba = " & Val(mskcdVerba.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_READONLY, glbPlataforma, snpVerbas) Then
                        Exit Sub
                    End If

                    If snpVerbas.EOF Then
                        supSMsgBox("Código não cadastrado.", MsgBoxStyle.Exclamation)
                        supVoltaCampo(mskcdVerba)
                        snpVerbas.Close()
                        Exit Sub
                    Else
                        ' This path shows dsAbreviada, while Form_Load fills the same label with
                        ' dsVerba.
                        lblnmVerba.Caption = snpVerbas("dsAbreviada").Value
                    End If

                    snpVerbas.Close()
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskNrRepeticoes_Leave() Handles mskNrRepeticoes.Leave

        Try

            If glbTipoRelatorio = 3 Or glbTipoRelatorio = 10 Then

                If Val(mskNrRepeticoes.Text) * Val(lblnrAlturaCampo.Caption) + glbParametroCampo.nrLinha > Val(lblnrAlturaRel.Caption) Then

                    supSMsgBox("Número de repetições ultrapassa a capacidade do contracheque.", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskNrRepeticoes)
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the content box within the new size. For example, size 3 turns "ABCDE" into "ABC" and
    ''' limits further typing to 3 characters.
    ''' </summary>
    Private Sub mskvlTamanhoCampo_Leave() Handles mskvlTamanhoCampo.Leave

        Try

            If supCampoPreenchido(mskvlTamanhoCampo) = False Then
                Exit Sub
            End If

            txtdsConteudoInformado.MaxLength = mskvlTamanhoCampo.Text

            txtdsConteudoInformado.Text = Strings.Left(txtdsConteudoInformado.Text, mskvlTamanhoCampo.Text)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The mask frame is usable only for content printing of numeric fields. Otherwise it is
    ''' disabled and the mask is left alone; when usable, the stored mask is reselected and the
    ''' example redrawn. Enter and MouseDown below repeat the same logic.
    ''' </summary>
    Private Sub optConteudo_Click() Handles optConteudo.Click

        Try

            If optConteudo.Value = True And loctpCampo.Value = "N" Then
                fraFormatoCampo.Enabled = True
            Else
                fraFormatoCampo.Enabled = False
                Exit Sub
            End If

            subProcuraMascara(locinMascaraCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optConteudo_Enter() Handles optConteudo.Enter

        Try

            If optConteudo.Value = True And loctpCampo.Value = "N" Then
                fraFormatoCampo.Enabled = True
            Else
                fraFormatoCampo.Enabled = False
                Exit Sub
            End If

            subProcuraMascara(locinMascaraCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optConteudo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles optConteudo.MouseDown

        Try

            If optConteudo.Value = True And loctpCampo.Value = "N" Then
                fraFormatoCampo.Enabled = True
            Else
                fraFormatoCampo.Enabled = False
                Exit Sub
            End If

            subProcuraMascara(locinMascaraCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Printing the description needs no number mask, so the frame is disabled whatever the field
    ''' type.
    ''' </summary>
    Private Sub optDescricao_Enter() Handles optDescricao.Enter

        Try

            fraFormatoCampo.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a sample number sized to the field and shows it formatted with the selected mask,
    ''' then records that mask in locinMascaraCampo. The sample has size minus (decimals + 1) nines,
    ''' then a comma and one nine per decimal; for example, size 8 with 2 decimals gives "99999,99".
    ''' </summary>
    Private Sub subColocaMascaraCampo()

        Dim inIndice As Integer
        Dim dsMascaraFormato As String

        ' Fields 183 and 193 always get this fixed mask, and the combo is ignored for them.
        If locnrCampoBoletim = 183 Or locnrCampoBoletim = 193 Then
            locinMascaraCampo = "99:99 99:99 99:99 99:99"
            Exit Sub
        End If

        ' A size above 16 leaves both the example and locinMascaraCampo unchanged.
        If Val(mskvlTamanhoCampo.Text) > 16 Then
            supSMsgBox("Tamanho máximo para um campo numérico é 16 posições.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Formata as mascaras
        Dim dsFormatacao As String = ""
        Dim inTamDsFormatacao As Integer

        If locvlDecimaisCampo > 0 Then
            inTamDsFormatacao = locvlDecimaisCampo + 1
        Else
            inTamDsFormatacao = 0
        End If
        dsFormatacao = VBLibrary.VB6Methods.String6(CInt(mskvlTamanhoCampo.Text) - inTamDsFormatacao, "9")

        If locvlDecimaisCampo > 0 Then
            dsFormatacao = dsFormatacao & "," & VBLibrary.VB6Methods.String6(locvlDecimaisCampo, "9")
        End If

        inIndice = cboMascaraCampo.ListIndex

        ' The arrow shift stops at the first and last items, so the index stays within 0 and
        ' ListCount - 1.
        If locKeyCode = 38 Then 'Seta acima
            If inIndice <> 0 Then
                inIndice = inIndice - 1
            End If
        ElseIf locKeyCode = 40 Then    'Seta abaixo
            If inIndice <> cboMascaraCampo.ListCount - 1 Then
                inIndice = inIndice + 1
            End If
        End If

        ' For size 16, which is the only size above 15 that gets past the check above, the sample
        ' goes through Val, which stops at the comma, and 10 is subtracted. For example, 16 with 2
        ' decimals gives 9999999999999 - 10 = 9999999999989. Smaller sizes pass the digit string
        ' as is.
        If Val(mskvlTamanhoCampo.Text) > 15 Then
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(Val(dsFormatacao) - 10, cboMascaraCampo.List(inIndice), 0, 0)
        Else
            txtExemplo.Text = VBLibrary.VB6Methods.Format6(dsFormatacao, cboMascaraCampo.List(inIndice), 0, 0)
        End If

        locinMascaraCampo = cboMascaraCampo.List(inIndice)

    End Sub

    ''' <summary>
    ''' Selects the combo entry that exactly matches the given mask. If none matches, the mask is
    ''' appended and selected so a stored custom mask is never lost. Then the example is redrawn
    ''' without an arrow shift. Type "M" fields are skipped entirely, and errors show as a
    ''' translated message.
    ''' </summary>
    Private Sub subProcuraMascara(ByVal parMascaraCampo As String)

        Try

            If glbParametroCampo.tpCampo = "M" Then
                Exit Sub
            End If

            Dim inIndice As Integer = -1
            For inContador As Integer = 0 To cboMascaraCampo.ListCount - 1
                If cboMascaraCampo.List(inContador) = parMascaraCampo Then
                    inIndice = inContador
                    Exit For
                End If
            Next

            If inIndice >= 0 Then
                cboMascaraCampo.ListIndex = inIndice
            Else
                cboMascaraCampo.AddItem(parMascaraCampo, -1)
                cboMascaraCampo.ListIndex = cboMascaraCampo.ListCount - 1
            End If

            locKeyCode = 0

            subColocaMascaraCampo()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Empty content is refused and focus goes back to the box. When the size is blank or "30", it
    ''' is replaced by the content length; for example, "ABC" sets the size to 3.
    ''' </summary>
    Private Sub txtdsConteudoInformado_Leave() Handles txtdsConteudoInformado.Leave

        Try

            If txtdsConteudoInformado.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo((txtdsConteudoInformado))
                Exit Sub
            End If

            If mskvlTamanhoCampo.Text = "" Or mskvlTamanhoCampo.Text = "30" Then
                'Corrige nr. de colunas do campo
                mskvlTamanhoCampo.Text = VBLibrary.VB6Methods.Len6(txtdsConteudoInformado.Text)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The header text is passed on only while glbControl holds a VB6Label; any other control type
    ''' is left alone.
    ''' </summary>
    Private Sub txtdsNovoCabecalho_Change() Handles txtdsNovoCabecalho.Change


        Try

            If TypeOf (glbControl) Is VBLibrary.VB6Label Then
                glbControl = txtdsNovoCabecalho.Text
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Only a warning; its result is ignored here, and cmdOK_Click checks the header again before
    ''' saving.
    ''' </summary>
    Private Sub txtdsNovoCabecalho_Leave() Handles txtdsNovoCabecalho.Leave

        Try

            supCampoPreenchido(txtdsNovoCabecalho)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A blank entry is ignored. Any other text is searched in the combo, or added to it, through
    ''' subProcuraMascara.
    ''' </summary>
    Private Sub txtMascaraCampo_Leave() Handles txtMascaraCampo.Leave

        Try

            If Trim(txtMascaraCampo.Text) = "" Then
                Exit Sub
            End If

            subProcuraMascara(txtMascaraCampo.Text)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Values reach glbParametroCampo only through cmdOK_Click, which the button bar raises through
    ''' its "OK" event.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


        'Nada.

    End Sub


End Class
