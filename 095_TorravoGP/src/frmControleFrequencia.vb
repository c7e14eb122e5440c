' A form whose event handlers hold no logic of their own: each one passes its arguments unchanged
' to a controller of type clrControleFrequencia. The controller is created on the first read of
' Controlador. At creation it receives the form itself plus references to the employee grid,
' filter checkboxes and frame, occurrence-type combo, button bar, date mask, image list and
' registration and name fields, so it acts on those controls directly.
Imports SUControls
Imports SULibrary
Imports System.Windows.Forms
Imports Torravo.GP.CtrlGP
Imports System.ComponentModel
Imports System.Drawing

Partial Public Class frmControleFrequencia
    Implements ISUFormControlado(Of clrControleFrequencia)

#Region "Atributos"
    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and every later read
    ''' reuses that one instance.
    ''' </summary>
    Private glfControlador As clrControleFrequencia

#End Region

#Region "Propriedades"


#End Region

    Public ReadOnly Property Controlador As clrControleFrequencia Implements ISUFormControlado(Of clrControleFrequencia).Controlador
        Get

            ' Lazy creation means whichever event fires first builds the controller, so no handler
            ' depends on a separate setup call.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador

        End Get
    End Property

    Public Function CriaAssociaControlador() As clrControleFrequencia Implements ISUFormControlado(Of clrControleFrequencia).CriaAssociaControlador

        ' Control references are assigned once, here, through the object initializer; the
        ' controller keeps working on these exact instances.
        Return New clrControleFrequencia(Me) With {.trgGradeFuncionario = trgGradeFuncionario,
                                                        .chkSomenteRegistroNaoVerificado = chkSomenteRegistroNaoVerificado,
                                                        .chkSomenteMatriculacomlancamento = chkSomenteMatriculacomlancamento,
                                                        .cboTipoOcorrencia = cboTipoOcorrencia, .fraFiltro = fraFiltro,
                                                        .sbbButtonBar = sbbButtonBar, .mskDtRef = mskDtRef,
                                                        .LstImagens = LstImagens,
                                                        .txtcdMatricula = txtcdMatricula,
                                                        .txtnmPessoa = txtnmPessoa
                                                        }

    End Function

#Region "Trata eventos"

    ''' <summary>
    ''' Cancel is ByRef and forwarded as is; this form sets no value of its own, leaving any cancel
    ''' decision to the controller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) 
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Row, column, mouse button and the ByRef Cancel flag go through untouched, so any click
    ''' filtering happens in the controller.
    ''' </summary>
    Private Sub trgGradeFuncionario_ClickOnPoint(ByVal row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles trgGradeFuncionario.ClickOnPoint
        Controlador.trgGradeFuncionario_ClickOnPoint(row, Col, Button, Cancel)
    End Sub

    Private Sub trgGradeFuncionario_DblClick() Handles trgGradeFuncionario.DblClick
        Controlador.trgGradeFuncionario_DblClick()
    End Sub

    ''' <summary>
    ''' The form assigns nothing to ThePicture; whatever image the grid shows for this cell comes
    ''' from the controller call.
    ''' </summary>
    Private Sub trgGradeFuncionario_FetchPicture(ByVal row As Integer, ByVal Col As Short, ByRef ThePicture As Image) Handles trgGradeFuncionario.FetchPicture
        Controlador.trgGradeFuncionario_FetchPicture(row, Col, ThePicture)
    End Sub

    Private Sub txtcdmatricula_Change() Handles txtcdMatricula.Change
        Controlador.txtcdmatricula_Change()
    End Sub

    Private Sub txtCdMatricula_ButtonClick() Handles txtcdMatricula.ButtonClick
        Controlador.txtCdMatricula_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Reading Controlador here creates the controller if no earlier event has already done so.
    ''' </summary>
    Private Sub Form_Load() 
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() 
        Controlador.Form_Paint()
    End Sub

    Private Sub txtnmPessoa_Change() Handles txtnmPessoa.Change
        Controlador.txtnmPessoa_Change()
    End Sub
    Private Sub txtnmPessoa_ButtonClick() Handles txtnmPessoa.ButtonClick
        Controlador.txtnmPessoa_ButtonClick()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
