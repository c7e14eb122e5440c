' A dialog lets the user pick or type a bulletin field code for the cadastro type in
' glfCdTipoCadastro, and hands the result back through the shared glbParametro. Load and Cancel
' clear glbParametro, so the caller receives a code only when OK succeeds. A lookup button fills
' the mask from glbItemSelect. Leaving the field and pressing OK both run the same check: blank or
' zero input is cleared, and any other value must be found by ProcuraCampo.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.Comum.modComum

Public Class clrNavegaCampoBoletim
    Inherits SULibrary.SUControlador

    Private Const GWW_HWNDPARENT As Short = -8
    ''' <summary>
    ''' The cadastro type that scopes both the lookup list and the ProcuraCampo check.
    ''' </summary>
    Friend glfCdTipoCadastro As String

    Public Sub cmdCancela_Click()
        Try

            glbParametro = ""
            modSULIB.supFechaForm(Form)

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrCampoBoletim_ButtonClick()
        Try

            VBLibrary.VB6Methods.DoEvents6()

            Call modVARIAVEL.ConsultaCampoBoletimUsuario(glfCdTipoCadastro)

            Call modSULIB.supVoltaCampo(msknrCampoBoletim)

            If glbItemSelect <> "" Then

                msknrCampoBoletim.Text = glbItemSelect
                ' Resetting the shared selection keeps a later lookup from reusing this pick.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                ' The Tab moves focus off the mask once it has been filled.
                Call modRotinas.SendKeys("{TAB}", False)

            End If

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdOK_Click()
        Try

            ' A blank entry becomes 0, and under Option Strict Off that equals "0". So "" and "0"
            ' are cleared rather than looked up.
            If (If(msknrCampoBoletim.Text = "", 0, msknrCampoBoletim.Text) = "0") Then
                msknrCampoBoletim.Clear()
            Else
                ' An empty result means the code is not registered, so the dialog stays open and
                ' focus returns to the field.
                If (modVARIAVEL.ProcuraCampo(glfCdTipoCadastro, msknrCampoBoletim.Text) = "") Then
                    Call modSULIB.supSMsgBox("Campo do boletim não cadastrado!", 48)
                    Call modSULIB.supVoltaCampo(msknrCampoBoletim)
                    Exit Sub
                End If
            End If
            glbParametro = msknrCampoBoletim.Text

            modSULIB.supFechaForm(Form)

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            modSULIB.supForm_KeyDown(KeyCode, Shift, Form)

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try

            glbContextIDFuncao = 9060000
            ' Clearing this at load means closing without OK returns an empty value.
            glbParametro = ""
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrCampoBoletim_Leave()
        Try

            ' Validation is skipped when focus goes to Cancel, so the user can still leave with an
            ' invalid code.
            If Form.ActiveControl6 Is cmdCancela Then Exit Sub

            If (If(msknrCampoBoletim.Text = "", 0, msknrCampoBoletim.Text) = "0") Then
                msknrCampoBoletim.Clear()
            Else
                If (modVARIAVEL.ProcuraCampo(glfCdTipoCadastro, msknrCampoBoletim.Text) = "") Then
                    Call modSULIB.supSMsgBox("Campo do boletim não cadastrado!", 48)
                    Call modSULIB.supVoltaCampo(msknrCampoBoletim)
                End If

            End If

        Catch excssupTrataErro As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents msknrCampoBoletim As SUControls.ISUMask
    Public WithEvents cmdOK As SUControls.ISUCommandButton
End Class
