' Collects the parameters for generating the Deliberação 293 files and hands them to
' clsTCERJ_293_BLL. Form_Load fills the competence month, the power combo and, on desktop, the
' output folder. The toolbar's Gera event runs Gera, which builds the business object, stops if
' the constructor reports an error, and runs generation under a progress window fed by the
' object's Notifica event. On success the user is offered to open the destination folder.
Imports System.IO
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls

Public Class clrLANVILIX_293_Gera
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Private WithEvents glfclsTCERJ_293_BLL As clsTCERJ_293_BLL

    Public WithEvents mskdtCompetencia As ISUMask
    Public WithEvents cboPoder As ISUComboBox
    Public WithEvents DirArquivo As SUDirListBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkServidor As ISUCheckBox
    Public WithEvents chkFolha As ISUCheckBox
    Public WithEvents chkLancamento As ISUCheckBox
    Public WithEvents mskUnidadeAuditada As ISUMask

    Private dadosSelecaoFuncionario As New Seleciona

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)

            ' The competence field shows the month and year of glbDtRef.
            mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy")

            cboPoder.AddItem("E - Executivo")
            cboPoder.AddItem("J - Judiciário")
            cboPoder.AddItem("L - Legislativo")
            cboPoder.AddItem("P - MP")
            cboPoder.AddItem("T - TCE")
            cboPoder.AddItem("I - Indireta")


            If supAmbienteDesktop() Then
                ' The folder is the company code padded to four digits under glbPathDatabase; for
                ' example, company 7 gives subfolder 0007.
                DirArquivo.Path = Path.Combine(glbPathDatabase, Format6(glbCdEmpresa, "0000"))
            End If

        Catch
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub mskDtCompetencia_ButtonClick()
        Try

            ' The calendar is seeded with today's day number followed by the typed month/year, in
            ' dd/mm/yyyy form; only the month and year of its answer are kept.
            glbdtCalendario = Day(Now) & "/" & mskdtCompetencia.FormattedText

            If supAmbienteDesktop() Then
                glbTopCalendario = CType(Form, Object).Top + CType(mskdtCompetencia, Object).Top + 3200
                glbLeftCalendario = CType(Form, Object).Left + CType(mskdtCompetencia, Object).Left
            End If

            Call GPForms.frmCalendario.Show(1)

            If IsDate6(glbdtCalendario) Then
                mskdtCompetencia.Text = Format6(glbdtCalendario, "mm/yyyy")
                ' After a valid pick, TAB moves focus past the field; an invalid result sends
                ' focus back to it.
                SendKeys("{TAB}")
            Else
                Call supVoltaCampo(mskdtCompetencia)
            End If
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub


    Public Sub sbbButtonBar_Limpa()
        Try
            ' Only the three checkboxes are reset; competence, power, audited unit and folder keep
            ' their values.
            chkServidor.Value = 0
            chkFolha.Value = 0
            chkLancamento.Value = 0
        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    Call Gera()
            End Select

        Catch
            Call supTrataErro(Err)
        End Try
    End Sub

    Private Function Gera()
        If supFMsgBox("Confirma a geração dos arquivos?", 4) = vbNo Then
            Exit Function
        End If

        ' The power passed is the first letter of the chosen item, so "L - Legislativo" gives "L",
        ' and an empty string is passed when nothing is chosen. The folder is passed only on
        ' desktop.
        glfclsTCERJ_293_BLL = New clsTCERJ_293_BLL(CStr(IIf(cboPoder.ListIndex = -1, "", Mid(cboPoder.List(cboPoder.ListIndex), 1, 1))), _
                                             mskdtCompetencia.FormattedText, _
                                             mskUnidadeAuditada.Text, _
                                             chkServidor.Value, chkFolha.Value, chkLancamento.Value, _
                                             CStr(IIf(supAmbienteDesktop(), DirArquivo.Path, "")))
        If glfclsTCERJ_293_BLL.TemErro Then
            Call supSMsgBox(glfclsTCERJ_293_BLL.ObtemErro, 48)
            Exit Function
        End If

        Call InstanciaProgressoCria("Gera Arquivos Deliberação-293", 1)

        ' dadosSelecaoFuncionario is passed as it was created, since nothing in this form fills
        ' it. The progress window is destroyed on both outcomes before the result is shown.
        If Not glfclsTCERJ_293_BLL.Gera(dadosSelecaoFuncionario) Then
            Call supSMsgBox(glfclsTCERJ_293_BLL.ObtemErro, 48)
            Call InstanciaProgressoDestroi()
        Else
            Call InstanciaProgressoDestroi()

            If supFMsgBox("Processo de geração efetuado com sucesso!" & vbCrLf & "Deseja visualizar a pasta de destino?", 4) = vbYes Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                If supAmbienteDesktop() Then
                    ' ShellExecute is called with the business object's Pasta as the directory,
                    ' and its return value is kept in glbRetorno as text.
                    glbRetorno = CStr(ShellExecute(CType(Form, Object).hWnd, "open", "", "", glfclsTCERJ_293_BLL.Pasta, 1))
                End If
            End If

        End If
    End Function

    Private Declare Function ShellExecute _
    Lib "Shell32.dll" Alias "ShellExecuteA" _
    (ByVal hwnd As Integer, ByVal lpOperation As String, _
    ByVal lpFile As String, ByVal lpParameters As String, _
    ByVal lpDirectory As String, _
    ByVal nShowCmd As Integer) As Integer

    'Event do Business
    Public Sub glfclsTCERJ_293_BLL_Notifica(ByVal mensagem1 As String, _
                                    ByVal mensagem2 As String, _
                                    ByVal mensagem3 As String, _
                                    ByVal mensagem4 As String) Handles glfclsTCERJ_293_BLL.Notifica
        ' Forwards the four messages from the business object straight to the progress window
        ' created in Gera.
        Call InstanciaProgressoAtualiza(mensagem1, mensagem2, mensagem3, mensagem4)
    End Sub
End Class
