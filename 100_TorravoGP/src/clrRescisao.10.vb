' Sets up the rescission form's tabs and frames for either a normal or a complementary rescission,
' and tears the form down when it unloads. subconfiguraControles reads the in14Sal setting to
' decide whether tab 4 shows, creates the shared glfRescisaoComplementar object, and enables one
' group of frames while disabling the other. It also works out how many tabs fit per row and locks
' saving and deleting for a rescission already transferred. Form_Unload re-enables other
' rescission forms, stops early when the rescission installation has no records, and otherwise
' releases the shared objects and closes the recordsets.
Imports System.Math
Imports SULibrary.modSULIB
Imports VBLibrary.ConstantesDB
Imports SUControls
Imports LayoutsESocial

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

#Region "Recordsets Movidos"

#End Region
    ''' <summary>
    ''' Rescission date. It is compared by day with locdtTransfDestino to decide whether Grava and
    ''' Exclui stay enabled.
    ''' </summary>
    Private locdtResc As Object

    ''' <summary>
    ''' Frames that subconfiguraControles enables, disables or recolours. The nested frames
    ''' (frm13Salario, frm14Salario, fraFerias_000, fraFerias_001) are only passed to
    ''' subHabilitaDesabilitaCtrlFrame in the complementary case.
    ''' </summary>
    Public WithEvents frm14Salario As SUControls.ISUFrame
    Public WithEvents frm13Salario As SUControls.ISUFrame
    Public WithEvents fraGuiaGeral As SUControls.ISUFrame
    Public WithEvents fraGuiaFeriasVencidas As SUControls.ISUFrame
    Public WithEvents fraGuiaFeriasProporcionais As SUControls.ISUFrame
    Public WithEvents fraGuia13Salario As SUControls.ISUFrame
    Public WithEvents fraGuia14Salario As SUControls.ISUFrame
    Public WithEvents fraGuiaRescisaoComplementar As SUControls.ISUFrame
    Public WithEvents fraFerias_000 As SUControls.ISUFrame
    Public WithEvents fraFerias_001 As SUControls.ISUFrame

    Private Sub subconfiguraControles()

        Dim numAbas As Byte

        Try
            If supAmbienteDesktop() Then
                CType(fraGuiaGeral, Object).BackColor = CType(Me.Form, Object).BackColor
                CType(fraGuiaFeriasVencidas, Object).BackColor = CType(Me.Form, Object).BackColor
                CType(fraGuiaFeriasProporcionais, Object).BackColor = CType(Me.Form, Object).BackColor
                CType(fraGuia13Salario, Object).BackColor = CType(Me.Form, Object).BackColor
                CType(fraGuia14Salario, Object).BackColor = CType(Me.Form, Object).BackColor
                CType(fraGuiaRescisaoComplementar, Object).BackColor = CType(Me.Form, Object).BackColor
            End If

            ' Tab 4 is shown unless the in14Sal value stored in InstalacaoGeral is exactly "0".
            ' Its visibility also drives the tab count and SuTabAssist4 further down.
            tabRescisao.TabVisible(4) = BuscaInformacaoTabela("GP", "InstalacaoGeral", "", "in14Sal") <> "0"

            If supAmbienteDesktop() Then
                ' numAbas is read only on the desktop, so the tab count is only meaningful there.
                ' The only later use of numAbas is TabsPerRow, which is also set only on the
                ' desktop.
                numAbas = CType(tabRescisao, Object).Tabs
            End If

            glfRescisaoComplementar = New clsRescisaoCompl

            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then

                Me.Form.Text = "Registro e Cancelamento"
                tabRescisao.TabVisible(5) = False
                fraGuiaRescisaoComplementar.Enabled = False

                fraGuiaGeral.Enabled = True
                ' The notice-type combo is reopened with no selection only when it is currently
                ' disabled and locTemAvisoPrevio is 0.
                If cmbTipoAvisoPrevio.Enabled = False And locTemAvisoPrevio = 0 Then
                    cmbTipoAvisoPrevio.Enabled = True
                    cmbTipoAvisoPrevio.ListIndex = -1
                End If
                fraGuiaFeriasVencidas.Enabled = True
                fraGuiaFeriasProporcionais.Enabled = True
                fraGuia13Salario.Enabled = True
                fraGuia14Salario.Enabled = True

                ' This subtracts one for tab 5, which was just hidden, and one more if tab 4 is
                ' hidden. With 6 tabs and in14Sal "0", this gives 6-1-1 = 4 tabs per row.
                numAbas -= 1
                If Not tabRescisao.TabVisible(4) Then numAbas -= 1

                If supAmbienteDesktop() Then
                    CType(tabRescisao, Object).TabsPerRow = numAbas
                End If

            Else
                Me.Form.Text = "Rescisão Complementar"
                If supAmbienteDesktop() Then
                    CType(Me.Form, Object).HelpContextID = 791000
                End If
                tabRescisao.TabVisible(5) = True
                fraGuiaRescisaoComplementar.Enabled = True

                ' Tab 5 stays visible here, so only a hidden tab 4 is subtracted. With 6 tabs this
                ' gives 5 or 6 per row.
                If Not tabRescisao.TabVisible(4) Then numAbas -= 1
                fraGuiaGeral.Enabled = False
                fraGuiaFeriasVencidas.Enabled = False
                fraGuiaFeriasProporcionais.Enabled = False
                fraGuia13Salario.Enabled = False
                fraGuia14Salario.Enabled = False

                ' Disabling a frame alone does not change its child controls, so each frame and
                ' its nested frames are also passed to subHabilitaDesabilitaCtrlFrame. This leaves
                ' only the complementary frame editable.
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraGuiaGeral, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraGuiaFeriasVencidas, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraFerias_000, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraGuiaFeriasProporcionais, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraFerias_001, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraGuia13Salario, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(frm13Salario, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(fraGuia14Salario, Object), False)
                subHabilitaDesabilitaCtrlFrame(CType(Me.Form, VBLibrary.VB6Form), CType(frm14Salario, Object), False)

                If supAmbienteDesktop() Then
                    CType(tabRescisao, Object).TabsPerRow = numAbas
                End If

            End If

            If supAmbienteDesktop() Then
                ' SuTabAssist4 stays enabled while either tab 4 or tab 5 is visible. SuTabAssist5
                ' follows tab 5 alone.
                SuTabAssist4.Enabled = tabRescisao.TabVisible(4) Or tabRescisao.TabVisible(5)
                SuTabAssist5.Enabled = tabRescisao.TabVisible(5)
            End If

            'Não permitir gravar ou excluir uma rescisão que já foi transferida para a FAP.
            If Trim(locdtTransfDestino) > "" And UCase(Trim(locinServicoDestino)) = "L" And (VBLibrary.VB6Methods.IsDate6(locdtResc) And VBLibrary.VB6Methods.Format6(locdtTransfDestino, "yyyymmdd", 0, 0) = VBLibrary.VB6Methods.Format6(locdtResc, "yyyymmdd", 0, 0)) Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

        Catch objException As Exception
            ' Any failure during setup is reported with the translated error and message style 16,
            ' and the form is left as far as it got.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)

        ' supFechaForm runs first, before the other rescission forms are re-enabled and before any
        ' recordset is closed.
        supFechaForm(CType(Me.Form, Object))

        Dim lococ As Object

        ' Only in the individual legal-movement mode does the loop reach every open form, skip
        ' mdiPrincipal and re-enable any form named frmRescisao.
        If glbFrmMovimentoLegalIndividual Then
            For lococ = 0 To VBLibrary.VB6Methods.Forms6.Count - 1
                If CType(VBLibrary.VB6Methods.Forms6(CInt(lococ)), Object).Name = "mdiPrincipal" Then Continue For

                If CType(VBLibrary.VB6Methods.Forms6(CInt(lococ)), Object).Name = "frmRescisao" Then
                    CType(VBLibrary.VB6Methods.Forms6(CInt(lococ)), Object).Enabled = True
                End If
            Next
        End If

        If Not SnpInstalacaoRescisao Is Nothing Then
            ' When the rescission installation is empty, the user is warned, that recordset is
            ' closed and Ctrl+F4 is sent. The sub then returns without running the cleanup below.
            If SnpInstalacaoRescisao.RecordCount = 0 Then
                supSMsgBox("Falta a Instalação da Rescisão.", 48)
                SnpInstalacaoRescisao.Close()
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If
        End If

        'ROTINA FINALIZAÇÃO FORM
        On Error Resume Next

        ' From here on errors are ignored. A recordset that is Nothing or already closed therefore
        ' does not stop the remaining closes, the reset of glcRegistroResc or the
        ' SelecaoFuncionario.Finalize call.
        glfRescisaoComplementar = Nothing

        glfExameToxicologicoBLL = Nothing

        snpRescisao.Close()
        sncFuncionario.Close()
        SnpInstalacaoRescisao.Close()
        SnpInstalacao13Salario.Close()
        snpInstalacao14s.Close()
        snpTipoDesligamento.Close()
        snpIntervaloDesligamento.Close()
        snpPeriodoAquisicao.Close()
        snpPeriodoConcessao.Close()
        snpPeriodo13S.Close()
        snpPeriodo13SParcelas.Close()
        SnpCargo.Close()
        SnpMovtoAfastamento.Close()
        snpMovtoAusencia.Close()
        snpInstalacaoFerias.Close()
        snpAusencia.Close()
        snpMotivoAfastamento.Close()
        snpInstalacaoFerias.Close()

        snpInstalacaoGeral.Close()
        glcRegistroResc = 0

        SelecaoFuncionario.Finalize()

    End Sub

End Class
