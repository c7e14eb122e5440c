' Routes every control event of the employment-link form to a single controller object, so the
' form itself holds no logic. The controller is created lazily on first use of Controlador. It is
' given direct references to the form's combos, masked boxes, text boxes, tab strip, button bar
' and navigation buttons, and reads and writes the screen through them. Each handler below is a
' one-line pass-through, and by-reference arguments such as Cancel and KeyCode are forwarded
' unchanged. The cached field is the only state the form holds, so all handlers share one
' controller instance.
Partial Class frmVinculoEmpregaticio
    Implements SULibrary.ISUFormControlado(Of clrVinculoEmpregaticio)

    ''' <summary>
    ''' Cache for the controller. It stays Nothing until Controlador is first read, after which
    ''' every handler reuses the same instance.
    ''' </summary>
    Private glfControlador As clrVinculoEmpregaticio

    Public ReadOnly Property Controlador() As clrVinculoEmpregaticio Implements SULibrary.ISUFormControlado(Of clrVinculoEmpregaticio).Controlador
        Get
            ' The controller is created on first access rather than when the field is initialised,
            ' so the control references assigned in CriaAssociaControlador are read at that
            ' moment.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call and does not store it. Only Controlador caches the
    ''' result, so calling this directly yields a second, separate instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrVinculoEmpregaticio Implements ISUFormControlado(Of clrVinculoEmpregaticio).CriaAssociaControlador
        ' The form passes itself to the constructor and then hands over each control through the
        ' object initializer, so the controller works on these same control instances. A control
        ' added to the form must also be assigned here to be reachable through the controller's
        ' properties.
        Return New clrVinculoEmpregaticio(Me) With {.picTabs = picTabs,
                                                    .cboInFGTS = cboInFGTS,
                                                    .cboTipoINSS = cboTipoINSS,
                                                    .cboTpFGTS = cboTpFGTS,
                                                    .cbotpRegimeContrato = cbotpRegimeContrato,
                                                    .MskCdCategoria = MskCdCategoria,
                                                    .mskcdCategoriaTrabalhador_eSocial = mskcdCategoriaTrabalhador_eSocial,
                                                    .mskcdDirf = mskcdDirf,
                                                    .mskcdVinculoEmpregaticio = mskcdVinculoEmpregaticio,
                                                    .txtdsVinculoEmpregaticio = txtdsVinculoEmpregaticio,
                                                    .mskCdVinculoRais = mskCdVinculoRais,
                                                    .sbbButtonBar = sbbButtonBar,
                                                    .txtPiso = txtPiso,
                                                    .txtTeto = txtTeto,
                                                    .cmdPrimeiroVincEmpregaticio = cmdPrimeiroVincEmpregaticio,
                                                    .cmdVincEmpregaticioAnterior = cmdVincEmpregaticioAnterior,
                                                    .cmdProximoVincEmpregaticio = cmdProximoVincEmpregaticio,
                                                    .cmdUltimoVincEmpregaticio = cmdUltimoVincEmpregaticio,
                                                    .cboSujeitoTetoRGPS = cboSujeitoTetoRGPS
                                                   }
    End Function

    ''' <summary>
    ''' The four ButtonClick handlers for the masked code fields forward to like-named controller
    ''' methods, and the controller decides what each button does.
    ''' </summary>
    Private Sub MskCdCategoria_ButtonClick() Handles MskCdCategoria.ButtonClick
        Controlador.MskCdCategoria_ButtonClick()
    End Sub

    Private Sub mskcdCategoriaTrabalhador_eSocial_ButtonClick() Handles mskcdCategoriaTrabalhador_eSocial.ButtonClick
        Controlador.mskcdCategoriaTrabalhador_eSocial_ButtonClick()
    End Sub

    Private Sub mskcdVinculoEmpregaticio_ButtonClick() Handles mskcdVinculoEmpregaticio.ButtonClick
        Controlador.mskcdVinculoEmpregaticio_ButtonClick()
    End Sub

    Private Sub mskCdVinculoRais_ButtonClick() Handles mskCdVinculoRais.ButtonClick
        Controlador.mskCdVinculoRais_ButtonClick()
    End Sub

    ''' <summary>
    ''' Button bar actions for delete, save, print and clear are forwarded one-to-one, with no
    ''' checks on the form before the controller runs.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The four navigation buttons for first, previous, next and last each forward to a matching
    ''' controller method with no arguments.
    ''' </summary>
    Private Sub cmdPrimeiroVincEmpregaticio_Click() Handles cmdPrimeiroVincEmpregaticio.Click
        Controlador.cmdPrimeiroVincEmpregaticio_Click()
    End Sub

    Private Sub cmdVincEmpregaticioAnterior_Click() Handles cmdVincEmpregaticioAnterior.Click
        Controlador.cmdVincEmpregaticioAnterior_Click()
    End Sub

    Private Sub cmdProximoVincEmpregaticio_Click() Handles cmdProximoVincEmpregaticio.Click
        Controlador.cmdProximoVincEmpregaticio_Click()
    End Sub

    Private Sub cmdUltimoVincEmpregaticio_Click() Handles cmdUltimoVincEmpregaticio.Click
        Controlador.cmdUltimoVincEmpregaticio_Click()
    End Sub

    ''' <summary>
    ''' Form_Load and Form_Unload carry no Handles clause here. Cancel is received ByRef and passed
    ''' on, so a value the controller writes through its own by-reference parameter reaches this
    ''' method's caller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Each Leave handler forwards with no arguments, dropping the sender and EventArgs, so the
    ''' controller knows which field lost focus only by which method is called.
    ''' </summary>
    Private Sub mskcdVinculoEmpregaticio_Leave() Handles mskcdVinculoEmpregaticio.Leave
        Controlador.mskcdVinculoEmpregaticio_Leave()
    End Sub

    Private Sub txtdsVinculoEmpregaticio_Leave() Handles txtdsVinculoEmpregaticio.Leave
        Controlador.txtdsVinculoEmpregaticio_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so a change the controller makes to them through
    ''' by-reference parameters returns to the caller.
    ''' </summary>
    Private Sub txtPiso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.txtPiso_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtTeto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.txtTeto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboSujeitoTetoRGPS_Leave(sender As Object, e As EventArgs) Handles cboSujeitoTetoRGPS.Leave
        Controlador.cboSujeitoTetoRGPS_Leave()
    End Sub

    Private Sub mskcdDirf_Leave(sender As Object, e As EventArgs) Handles mskcdDirf.Leave
        Controlador.mskcdDirf_Leave()
    End Sub

    Private Sub cbotpRegimeContrato_Leave(sender As Object, e As EventArgs) Handles cbotpRegimeContrato.Leave
        Controlador.cbotpRegimeContrato_Leave()
    End Sub

    ''' <summary>
    ''' Piso and Teto each forward Enter and Leave separately, letting the controller act both when
    ''' editing of the value starts and when it ends.
    ''' </summary>
    Private Sub txtPiso_Enter(sender As Object, e As EventArgs) Handles txtPiso.Enter
        Controlador.txtPiso_Enter()
    End Sub

    Private Sub txtPiso_Leave(sender As Object, e As EventArgs) Handles txtPiso.Leave
        Controlador.txtPiso_Leave()
    End Sub

    Private Sub txtTeto_Enter(sender As Object, e As EventArgs) Handles txtTeto.Enter
        Controlador.txtTeto_Enter()
    End Sub

    Private Sub txtTeto_Leave(sender As Object, e As EventArgs) Handles txtTeto.Leave
        Controlador.txtTeto_Leave()
    End Sub

    Private Sub cboInFGTS_Leave(sender As Object, e As EventArgs) Handles cboInFGTS.Leave
        Controlador.cboInFGTS_Leave()
    End Sub

    Private Sub mskcdCategoria_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MskCdCategoria.Leave
        Controlador.mskcdCategoria_Leave()
    End Sub

    Private Sub mskCdVinculoRais_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdVinculoRais.Leave
        Controlador.mskCdVinculoRais_Leave()
    End Sub

    Private Sub cboTipoINSS_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTipoINSS.Leave
        Controlador.cboTipoINSS_Leave()
    End Sub

    Private Sub cboTpFGTS_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTpFGTS.Leave
        Controlador.cboTpFGTS_Leave()
    End Sub

    Private Sub mskcdCategoriaTrabalhador_eSocial_Leave(sender As Object, e As EventArgs) Handles mskcdCategoriaTrabalhador_eSocial.Leave
        Controlador.mskcdCategoriaTrabalhador_eSocial_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are forwarded ByRef, so values the controller sets through by-reference
    ''' parameters return to the tab control that raised Changing. That tab control decides how to
    ''' treat them.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
