' A data-entry form for federation units (code, country, name, abbreviation) passes all of its
' event handling to a clrUnidadeFederacao controller. The controller is built the first time
' Controlador is read. It receives the form itself plus the masked code boxes, text boxes, button
' bar and four navigation buttons. Each handler below only forwards to the controller method of
' the same name, and all handlers share that one cached controller instance.
Imports Torravo.GP.Comum
Imports SULibrary

Partial Friend Class frmUnidadeFederacao
    Implements ISUFormControlado(Of clrUnidadeFederacao)

#Region "Atributos"

    ''' <summary>
    ''' Cached controller. It stays Nothing until the Controlador getter first runs.
    ''' </summary>
    Private WithEvents glfControlador As clrUnidadeFederacao

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#Region " Declarações de Propriedade"

    Public ReadOnly Property Controlador As clrUnidadeFederacao Implements SULibrary.ISUFormControlado(Of clrUnidadeFederacao).Controlador
        Get

            ' Lazy creation: whichever handler fires first builds the controller, and every later
            ' read returns the same instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador

        End Get
    End Property
#End Region

#Region "Métodos"

    Public Function CriaAssociaControlador() As clrUnidadeFederacao Implements SULibrary.ISUFormControlado(Of clrUnidadeFederacao).CriaAssociaControlador
        ' Each call builds a new controller wired to the current controls. Only the Controlador
        ' getter stores the result, so an instance obtained by calling this directly is not the
        ' one the handlers use.
        Return New clrUnidadeFederacao(Me) With
                {.mskCdPais = mskCdPais,
                 .mskCdUF = mskCdUF,
                 .sbbButtonBar = sbbButtonBar,
                 .txtNmUF = txtNmUF,
                 .txtSgUF = txtSgUF,
                 .cmdPrimeiroUF = cmdPrimeiroUF,
                 .cmdProximoUF = cmdProximoUF,
                 .cmdUFAnterior = cmdUFAnterior,
                 .cmdUltimoUf = cmdUltimoUf}
    End Function

#End Region


#Region "Manipulação de Eventos"

    Private Sub mskCdPais_ButtonClick() Handles mskCdPais.ButtonClick
        Controlador.mskCdPais_ButtonClick()
    End Sub

    Private Sub mskCdUF_ButtonClick() Handles mskCdUF.ButtonClick
        Controlador.mskCdUF_ButtonClick()
    End Sub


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

    Private Sub cmdPrimeiroUF_Click() Handles cmdPrimeiroUF.Click
        Controlador.cmdPrimeiroUF_Click()
    End Sub

    Private Sub cmdProximoUF_Click() Handles cmdProximoUF.Click
        Controlador.cmdProximoUF_Click()
    End Sub

    Private Sub cmdUFAnterior_Click() Handles cmdUFAnterior.Click
        Controlador.cmdUFAnterior_Click()
    End Sub

    Private Sub cmdUltimoUf_Click() Handles cmdUltimoUf.Click
        Controlador.cmdUltimoUf_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdPais_Leave() Handles mskCdPais.Leave
        Controlador.mskCdPais_Leave()
    End Sub

    Private Sub mskCdUF_Leave() Handles mskCdUF.Leave
        Controlador.mskCdUF_Leave()
    End Sub

    ''' <summary>
    ''' keyascii is ByRef, so a change made to the key code can flow back to the control that raised
    ''' KeyPress.
    ''' </summary>
    Private Sub txtNmUF_KeyPress(ByRef keyascii As Short) Handles txtNmUF.KeyPress
        Controlador.txtNmUF_KeyPress(keyascii)
    End Sub

    Private Sub TxtNmUF_Leave() Handles txtNmUF.Leave
        Controlador.TxtNmUF_Leave()
    End Sub

    ''' <summary>
    ''' The same ByRef pass-through applies to the abbreviation box's keystrokes.
    ''' </summary>
    Private Sub txtSgUF_KeyPress(ByRef keyascii As Short) Handles txtSgUF.KeyPress
        Controlador.txtSgUF_KeyPress(keyascii)
    End Sub

    Private Sub TxtSgUF_Leave() Handles txtSgUF.Leave
        Controlador.TxtSgUF_Leave()
    End Sub
#End Region

End Class
