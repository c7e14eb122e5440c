' The form holds no logic of its own: each event handler and Form_Load pass the call straight to
' one clrLogradouro controller, passing no arguments except the grid row index. The controller is
' created on first access and is given references to the form's controls, so it reads and changes
' the screen directly. Because every handler goes through the Controlador property, they all share
' that one instance and whatever state it keeps between events.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls


Partial Public Class frmLogradouro
    Inherits frmBase
    Implements ISUFormControlado(Of clrLogradouro)

    ''' <summary>
    ''' Backing field for the controller; it stays Nothing until Controlador is first read, so code
    ''' should use the property rather than this field.
    ''' </summary>
    Private glfControlador As clrLogradouro

    ''' <summary>
    ''' Implements the interface member, so code that knows only ISUFormControlado can still reach
    ''' this form's controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLogradouro Implements ISUFormControlado(Of clrLogradouro).Controlador
        Get
            ' The first access creates the controller and every later access returns the same
            ' object; a second instance would lose the state held by the first.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLogradouro Implements ISUFormControlado(Of clrLogradouro).CriaAssociaControlador
        ' Each initializer copies one form control into the matching controller member, at the
        ' moment the controller is created. If Controlador were read before the designer controls
        ' exist, those members would receive Nothing.
        CriaAssociaControlador = New clrLogradouro(Me) _
        With {.mskcdLogradouro = mskcdLogradouro, _
              .mskCdMunicipio = mskCdMunicipio, _
              .txtCdSgUF = txtCdSgUF, _
              .mskCdPais = mskCdPais, _
              .sbbButtonBar = sbbButtonBar, _
              .txtnmLogradouro = txtnmLogradouro, _
              .trgPosicaoLogradouro = trgPosicaoLogradouro, _
              .txtnaLogradouro = txtnaLogradouro, _
              .cmdLogradouroAnterior = cmdLogradouroAnterior, _
              .cmdPrimeiroLogradouro = cmdPrimeiroLogradouro, _
              .cmdProximoLogradouro = cmdProximoLogradouro, _
              .cmdUltimoLogradouro = cmdUltimoLogradouro}
    End Function

    ''' <summary>
    ''' Button clicks on the code fields are forwarded to the controller, which decides what each
    ''' button does.
    ''' </summary>
    Private Sub mskCdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub
    Private Sub MSkCdMunicipio_ButtonClick() Handles mskCdMunicipio.ButtonClick
        Controlador.MSkCdMunicipio_ButtonClick()
    End Sub
    Private Sub mskCdPais_ButtonClick() Handles mskCdPais.ButtonClick
        Controlador.mskCdPais_ButtonClick()
    End Sub
    Private Sub txtCdSgUF_ButtonClick() Handles txtCdSgUF.ButtonClick
        Controlador.txtCdSgUF_ButtonClick()
    End Sub
    ''' <summary>
    ''' The button bar's delete, save and clear events are forwarded unchanged to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdLogradouroAnterior_Click() Handles cmdLogradouroAnterior.Click
        Controlador.cmdLogradouroAnterior_Click()
    End Sub
    Private Sub cmdPrimeiroLogradouro_Click() Handles cmdPrimeiroLogradouro.Click
        Controlador.cmdPrimeiroLogradouro_Click()
    End Sub
    Private Sub cmdProximoLogradouro_Click() Handles cmdProximoLogradouro.Click
        Controlador.cmdProximoLogradouro_Click()
    End Sub
    Private Sub cmdUltimoLogradouro_Click() Handles cmdUltimoLogradouro.Click
        Controlador.cmdUltimoLogradouro_Click()
    End Sub
    ''' <summary>
    ''' Reaches the controller through Controlador, so this call creates it when no event has done
    ''' so first.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskCdLogradouro_Leave() Handles mskcdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub
    Private Sub MSkCdMunicipio_Leave() Handles mskCdMunicipio.Leave
        Controlador.MSkCdMunicipio_Leave()
    End Sub
    Private Sub mskCdPais_Leave() Handles mskCdPais.Leave
        Controlador.mskCdPais_Leave()
    End Sub
    Private Sub trgPosicaoLogradouro_CellChange() Handles trgPosicaoLogradouro.CellChange
        Controlador.trgPosicaoLogradouro_CellChange()
    End Sub
    Private Sub trgPosicaoLogradouro_Click() Handles trgPosicaoLogradouro.Click
        Controlador.trgPosicaoLogradouro_Click()
    End Sub
    Private Sub trgPosicaoLogradouro_ButtonClick() Handles trgPosicaoLogradouro.ButtonClick
        Controlador.trgPosicaoLogradouro_ButtonClick()
    End Sub
    Private Sub trgPosicaoLogradouro_Enter() Handles trgPosicaoLogradouro.Enter
        Controlador.trgPosicaoLogradouro_Enter()
    End Sub
    ''' <summary>
    ''' Row is passed through as the grid reports it; the controller interprets it.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_RowInsert(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowInsert
        Controlador.trgPosicaoLogradouro_RowInsert(Row)
    End Sub
    Private Sub trgPosicaoLogradouro_RowDelete(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowDelete
        Controlador.trgPosicaoLogradouro_RowDelete(Row)
    End Sub
    Private Sub txtCdSgUF_Leave() Handles txtCdSgUF.Leave
        Controlador.txtCdSgUF_Leave()
    End Sub
    ''' <summary>
    ''' Leaving the text fields hands control to the controller, which handles any checks on their
    ''' values.
    ''' </summary>
    Private Sub txtNaLogradouro_Leave() Handles txtnaLogradouro.Leave
        Controlador.txtNaLogradouro_Leave()
    End Sub
    Private Sub txtNmLogradouro_Leave() Handles txtnmLogradouro.Leave
        Controlador.txtNmLogradouro_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
